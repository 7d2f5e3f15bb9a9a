' Saves the values of a Windows Forms control tree to an XML file and loads them back. Serialise
' walks the controls recursively through AddChildControls and writes one nested "Control" element
' per control, with Type and Name attributes and value children such as Text, Checked, Value,
' SelectedIndex or Color. Deserialise, SetControlProperties and GetImmediateChildControl read that
' file by following its nesting and matching each control to its parent container. DeSerialise2
' and ProcesNode instead look every node up by name across the whole form, optionally through
' aliases, and record failures in LoadProblems. Both readers share errTrig, so at most one warning
' box is shown per instance.
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms

Public Class FormSerialisor
    ''' <summary>
    ''' Set after the first load warning and never reset here, so any later load through the same
    ''' instance shows no further message boxes.
    ''' </summary>
    Dim errTrig As Boolean = False
    Public Sub Serialise(ByVal [c] As Control, ByVal [XmlFileName] As String)
        Dim xmlSerialisedForm As XmlTextWriter
        xmlSerialisedForm = New XmlTextWriter(XmlFileName, System.Text.Encoding.Default)
        xmlSerialisedForm.Formatting = System.Xml.Formatting.Indented
        ' The XML declaration written here becomes the document's first child node, which is why
        ' Deserialise takes ChildNodes(1) as the ChildForm root.
        xmlSerialisedForm.WriteStartDocument()
        xmlSerialisedForm.WriteStartElement("ChildForm")
        AddChildControls(xmlSerialisedForm, c)
        xmlSerialisedForm.WriteEndElement()
        xmlSerialisedForm.WriteEndDocument()
        xmlSerialisedForm.Flush()
        xmlSerialisedForm.Close()
    End Sub
    ''' <summary>
    ''' Recursive: child controls are written between this control's WriteStartElement and its
    ''' WriteEndElement, so the element nesting in the file mirrors the container nesting on the
    ''' form.
    ''' </summary>
    Private Sub AddChildControls(ByVal xmlSerialisedForm As XmlTextWriter, ByVal [c] As Control)
        For Each ctrl As Control In [c].Controls()
            ' Labels produce no element at all, so they are never restored.
            If TypeOf ctrl Is Label Then
                Continue For
            End If
            If TypeOf ctrl Is Button Then
                ' Only buttons whose name contains "Color" (case-sensitive) are kept, e.g.
                ' "btnColorGrid" is written and "btnSave" is skipped; their colour is the only
                ' value stored.
                If ctrl.Name.Contains("Color") = False Then Continue For
            End If
            Try
                xmlSerialisedForm.WriteStartElement("Control")
                If Not ctrl.Tag Is Nothing Then
                    xmlSerialisedForm.WriteAttributeString("Tag", ctrl.Tag.ToString())
                End If
                ' The full runtime type name, e.g. "System.Windows.Forms.TextBox", is compared as
                ' a string on load, so a subclass of TextBox is written under its own name and
                ' gets no value applied by either reader's Select Case.
                xmlSerialisedForm.WriteAttributeString("Type", ctrl.GetType().ToString())
                xmlSerialisedForm.WriteAttributeString("Name", ctrl.Name)
            Catch ex As Exception
                MessageBox.Show("serializer: " & ex.ToString())
            End Try
            Try
                If TypeOf ctrl Is TextBox Then
                    ' These named text boxes still get a Control element but no Text child, so on
                    ' load node("Text") is Nothing and the assignment throws a
                    ' NullReferenceException that both readers swallow.
                    If Not (ctrl.Name = "txtVKClientName" Or ctrl.Name = "txtKeyToValidate" _
                    Or ctrl.Name = "rtbAboutPlugin" Or ctrl.Name = "tbDemoCount") Then
                        xmlSerialisedForm.WriteElementString("Text", DirectCast(ctrl, TextBox).Text)
                    End If
                ElseIf TypeOf ctrl Is ComboBox Then
                    If ctrl.Name <> "comboxLayer" Then
                        xmlSerialisedForm.WriteElementString("Text", DirectCast(ctrl, ComboBox).Text)
                        ' SelectedIndex is written for combo boxes, but both readers in this class
                        ' restore only their Text.
                        xmlSerialisedForm.WriteElementString("SelectedIndex", DirectCast(ctrl, ComboBox).SelectedIndex.ToString())
                    End If
                ElseIf TypeOf ctrl Is ListBox Then
                    Dim lst As ListBox = DirectCast(ctrl, ListBox)
                    ' No selection is stored as a single "-1"; otherwise there is one
                    ' SelectedIndex element per selected item, e.g. selected indices 1 and 3 give
                    ' two elements "1" and "3".
                    If lst.SelectedIndex = -1 Then
                        xmlSerialisedForm.WriteElementString("SelectedIndex", "-1")
                    Else
                        For idx As Integer = 0 To lst.SelectedIndices.Count - 1
                            xmlSerialisedForm.WriteElementString("SelectedIndex", lst.SelectedIndices(idx).ToString())
                        Next
                    End If
                ElseIf TypeOf ctrl Is CheckBox Then
                    If ctrl.Name <> "cbZAutoOnOff" Then
                        xmlSerialisedForm.WriteElementString("Checked", DirectCast(ctrl, CheckBox).Checked.ToString())
                    End If
                ElseIf TypeOf ctrl Is NumericUpDown Then
                    xmlSerialisedForm.WriteElementString("Value", DirectCast(ctrl, NumericUpDown).Value.ToString())
                ElseIf TypeOf ctrl Is RadioButton Then
                    xmlSerialisedForm.WriteElementString("Checked", DirectCast(ctrl, RadioButton).Checked.ToString())
                ElseIf TypeOf ctrl Is TrackBar Then
                    xmlSerialisedForm.WriteElementString("Value", DirectCast(ctrl, TrackBar).Value.ToString())
                ElseIf TypeOf ctrl Is Button Then
                    If ctrl.Name.Contains("Color") Then
                        ' ToArgb yields a signed 32-bit value (opaque white is -1), which
                        ' Color.FromArgb turns back into the same colour on load.
                        xmlSerialisedForm.WriteElementString("Color", DirectCast(ctrl, Button).BackColor.ToArgb.ToString())
                    End If
                End If
            Catch ex1 As Exception

            End Try
            Try
                ' NumericUpDown and DataGridView report HasChildren because of their internal
                ' parts, so they are excluded to keep those inner controls out of the file.
                If ctrl.HasChildren = True AndAlso TypeOf ctrl Is NumericUpDown = False AndAlso TypeOf ctrl Is DataGridView = False Then
                    If TypeOf ctrl Is SplitContainer Then
                        ' The panels themselves get no element: children of both panels nest
                        ' directly under the SplitContainer's element, which
                        ' GetImmediateChildControl handles by checking the grandparent.
                        AddChildControls(xmlSerialisedForm, DirectCast(ctrl, SplitContainer).Panel1)
                        AddChildControls(xmlSerialisedForm, DirectCast(ctrl, SplitContainer).Panel2)
                    ElseIf TypeOf ctrl Is TabPage Then
                        'this prevents an exception due to a duplicate control name on the autolevel tab
                        If ctrl.Name <> "tabAutoLvl" Then
                            AddChildControls(xmlSerialisedForm, ctrl)
                        End If
                    Else
                        AddChildControls(xmlSerialisedForm, ctrl)
                    End If
                End If
            Catch ex1 As Exception

            End Try
            Try
                ' Closes the element opened at the top of the loop, after all of the control's
                ' children have been written inside it.
                xmlSerialisedForm.WriteEndElement()
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' A missing file returns silently without a warning.
    ''' </summary>
    Public Sub Deserialise(ByVal [c] As Control, ByVal [XmlFileName] As String)
        If File.Exists(XmlFileName) = False Then Return
        Dim x As New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' while loading.
        x.XmlResolver = Nothing
        x.Load(XmlFileName)
        Dim xnode As XmlNode = x.ChildNodes(1) ' root node is ChildForm
        Dim currentCtrl As Control = [c]
        For Each node As XmlNode In xnode.ChildNodes
            Try
                ' The root control is passed both as the starting scope and as the whole-form
                ' fallback; any failure on one top-level node is swallowed so the remaining nodes
                ' still load.
                SetControlProperties([c], currentCtrl, node)
            Catch
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Finds every control with the node's name below currentCtrl, then keeps the one whose parent
    ''' matches currentCtrl, so duplicate names in different containers resolve according to the XML
    ''' nesting.
    ''' </summary>
    Private Sub SetControlProperties(ByVal currentCtrl As Control, ByVal mainFormCtrl As Control, ByVal n As XmlNode)
        Dim name As String = n.Attributes("Name").Value
        Dim type As String = n.Attributes("Type").Value
        Dim ctrl() As Control = currentCtrl.Controls.Find(name, True)

        ' The name is absent under the expected container, so the first match anywhere on the form
        ' is taken and its parent becomes the new scope.
        If ctrl.Length = 0 Then
            ' -- Match not found at current level; expand search to entire form
            ctrl = mainFormCtrl.Controls.Find(name, True)
            If ctrl.Length <> 0 Then
                currentCtrl = ctrl(0).Parent
            Else
                ' -- Match not found anywhere on form; ignore this node and its children
                If errTrig = False Then
                    MessageBox.Show("During loading of settings XML:  can't find control.  After plugin loads, please hit save settings to update settings file.")
                    errTrig = True
                End If
                Exit Sub
            End If
        End If

        ' Runs at most twice in practice: after a miss, currentCtrl is set to ctrl(0).Parent,
        ' which GetImmediateChildControl then matches on the next pass.
        While True
            ' -- Try to find searched-for control at immediate control level
            Dim ctrlImmediate As Control = GetImmediateChildControl(ctrl, currentCtrl)
            If ctrlImmediate IsNot Nothing Then
                ' -- Found control
                If ctrlImmediate.GetType().ToString() = type Then
                    Try
                        Select Case type
                            Case "System.Windows.Forms.TextBox"
                                DirectCast(ctrlImmediate, TextBox).Text = n("Text").InnerText
                            Case "System.Windows.Forms.ComboBox"
                                DirectCast(ctrlImmediate, ComboBox).Text = n("Text").InnerText
                            Case "System.Windows.Forms.ListBox"
                                Dim lst As ListBox = DirectCast(ctrlImmediate, ListBox)
                                Dim xselNode As XmlNodeList = n.SelectNodes("SelectedIndex")
                                For idx As Integer = 0 To xselNode.Count - 1
                                    ' Each stored index is assigned in turn, so a single-selection
                                    ' list ends with the last one and "-1" clears the selection.
                                    lst.SelectedIndex = Convert.ToInt32(xselNode(idx).InnerText)
                                Next
                            Case "System.Windows.Forms.CheckBox"
                                DirectCast(ctrlImmediate, CheckBox).Checked = Convert.ToBoolean(n("Checked").InnerText)
                            Case "System.Windows.Forms.NumericUpDown"
                                DirectCast(ctrlImmediate, NumericUpDown).Value = Convert.ToDecimal(n("Value").InnerText)
                            Case "System.Windows.Forms.RadioButton"
                                DirectCast(ctrlImmediate, RadioButton).Checked = Convert.ToBoolean(n("Checked").InnerText)
                            Case "System.Windows.Forms.TrackBar"
                                DirectCast(ctrlImmediate, TrackBar).Value = Convert.ToInt32(n("Value").InnerText)
                            Case "System.Windows.Forms.Button"
                                If ctrlImmediate.Name.Contains("Color") = True Then
                                    DirectCast(ctrlImmediate, Button).BackColor = Color.FromArgb(Convert.ToInt32(n("Color").InnerText))
                                End If
                        End Select
                    Catch
                    End Try
                    ' Child Control elements are applied with this control as their scope, while
                    ' mainFormCtrl stays the root for fallback searches.
                    If n.HasChildNodes AndAlso ctrlImmediate.HasChildren Then
                        Dim xnodeChildren As XmlNodeList = n.SelectNodes("Control")
                        For Each nChild As XmlNode In xnodeChildren
                            SetControlProperties(ctrlImmediate, mainFormCtrl, nChild)
                        Next
                    End If
                Else
                    ' -- Can't cast control to proper type; bad formatting in XML file.
                    If errTrig = False Then
                        MessageBox.Show("During loading of settings XML:  wrong type.  After plugin loads, please hit save settings to update settings file.")
                        errTrig = True
                    End If
                End If
                ' Leaves after the first matching control whether or not its type matched; a type
                ' mismatch therefore also skips that node's children.
                Exit Sub
            End If

            ' -- Can't find control at immediate control level; look at next level.
            ctrl = mainFormCtrl.Controls.Find(name, True)
            If ctrl.Length = 0 Then Exit While
            currentCtrl = ctrl(0).Parent
        End While

        ' -- Can't find control; bad settings XML file.
        If errTrig = False Then
            MessageBox.Show("During loading of settings XML:  can't find control. After plugin loads, please hit save settings to update settings file.")
            errTrig = True
        End If
    End Sub
    ''' <summary>
    ''' Matches parents by Name rather than by reference, so any container sharing the scope's name
    ''' counts; returns Nothing when no candidate qualifies.
    ''' </summary>
    Private Function GetImmediateChildControl(ByVal ctrl() As Control, ByVal currentCtrl As Control) As Control
        For i As Integer = 0 To ctrl.Length - 1
            If ctrl(i).Parent.Name = currentCtrl.Name Then Return ctrl(i)
            ' Controls inside a SplitContainer have a SplitterPanel as parent, so the grandparent
            ' is compared to match the flattened layout Serialise writes.
            If TypeOf currentCtrl Is SplitContainer AndAlso ctrl(i).Parent.Parent.Name = currentCtrl.Name Then Return ctrl(i)
        Next i
        Return Nothing
    End Function
#Region "Replacement XML serialiation"
    ''' <summary>
    ''' Unlike Deserialise, there is no file-existence check, so Load throws for a missing file;
    ''' DocumentElement is the root regardless of the declaration.
    ''' </summary>
    Public Sub DeSerialise2(mainform As Control, fname As String)
        Dim doc As New System.Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(fname)
        For Each node As XmlNode In doc.DocumentElement.ChildNodes
            ProcesNode(node, doc.DocumentElement.Name, mainform)
        Next
    End Sub

    ''' <summary>
    ''' When True, problems are still added to LoadProblems but no message box is shown.
    ''' </summary>
    Public Property QuietLoad As Boolean = False
    ''' <summary>
    ''' Nothing here clears the list, so entries from successive loads through the same instance
    ''' accumulate.
    ''' </summary>
    Public ReadOnly Property LoadProblems As New List(Of String)
    ''' <summary>
    ''' Incremented whenever the type matches and no exception occurs, including types with no Case
    ''' (such as a Panel) where nothing is actually set.
    ''' </summary>
    Public Property LoadedCount As Integer
    ''' <summary>
    ''' Resolves each node by name anywhere on the form and takes the first match, so file nesting
    ''' only drives traversal; parentPath is built up but only passed on.
    ''' </summary>
    Public Sub ProcesNode(node As Xml.XmlNode, parentPath As String, mainform As Control)
        Dim nodename As String = ""
        Dim nodetype As String = ""
        Dim frmctrl As Control() = Nothing
        Try
            'in normal load the control is fetched with "Dim frmctrl As Control() = mainform.Controls.Find(nodename, True)"
            nodename = node.Attributes("Name").Value
            nodetype = node.Attributes("Type").Value
            ' For example, if the file names "txtOld" and the form's alias map contains txtOld to
            ' txtNew, txtNew is looked up, and any problem message uses the aliased name.
            Dim ialias As IFormSerialiserAliases = TryCast(mainform, IFormSerialiserAliases)
            Dim alt As String = Nothing
            If ialias IsNot Nothing AndAlso ialias.SettingsNameAliases IsNot Nothing _
                AndAlso ialias.SettingsNameAliases.TryGetValue(nodename, alt) Then
                nodename = alt
            End If
            ' Value elements such as Text, and text nodes, have no Name attribute; the lookup
            ' throws, nodename stays empty, and the node is skipped without logging before its
            ' children are visited.
            If nodename.Length > 0 Then
                frmctrl = mainform.Controls.Find(nodename, True)
            End If
        Catch ex As Exception
            'attribute(s) missing

        End Try
        If nodename.Length <> 0 Then

            ' Controls.Find returns an empty array, never Nothing, on a miss; the Nothing check
            ' covers the case where the lookup above threw.
            If frmctrl Is Nothing OrElse frmctrl.Length = 0 Then
                'the control in the formreferenced by the node is not present
                LoadProblems.Add("Control not found: " + nodename + " (" + nodetype + ")") 'violates some DRY principles
                If errTrig = False AndAlso QuietLoad = False Then
                    MessageBox.Show("During loading of settings XML:  can't find control.  After plugin loads, please hit save settings to update settings file to latest version.")
                    errTrig = True
                End If
            Else

                Try

                    Dim formctrl As Control = frmctrl(0)
                    'we have a matching control
                    If formctrl IsNot Nothing Then
                        If formctrl.GetType.ToString = nodetype Then
                            'from here down it is "SetControlProperties()"
                            Select Case nodetype
                                Case "System.Windows.Forms.TextBox"
                                    CType(formctrl, TextBox).Text = node("Text").InnerText
                                Case "System.Windows.Forms.ComboBox"
                                    CType(formctrl, ComboBox).Text = node("Text").InnerText
                                Case "System.Windows.Forms.ListBox"
                                    Dim lst As ListBox = DirectCast(formctrl, ListBox)
                                    Dim xselNode As XmlNodeList = node.SelectNodes("SelectedIndex")
                                    For idx As Integer = 0 To xselNode.Count - 1
                                        lst.SelectedIndex = Convert.ToInt32(xselNode(idx).InnerText)
                                    Next
                                Case "System.Windows.Forms.CheckBox"
                                    CType(formctrl, CheckBox).Checked = Convert.ToBoolean(node("Checked").InnerText)
                                Case "System.Windows.Forms.NumericUpDown"
                                    CType(formctrl, NumericUpDown).Value = Convert.ToDecimal(node("Value").InnerText)
                                Case "System.Windows.Forms.RadioButton"
                                    CType(formctrl, RadioButton).Checked = Convert.ToBoolean(node("Checked").InnerText)
                                Case "System.Windows.Forms.TrackBar"
                                    CType(formctrl, TrackBar).Value = Convert.ToInt32(node("Value").InnerText)
                                Case "System.Windows.Forms.Button"
                                    If formctrl.Name.Contains("Color") = True Then
                                        CType(formctrl, Button).BackColor = Color.FromArgb(Convert.ToInt32(node("Color").InnerText))
                                    End If

                            End Select
                            LoadedCount += 1
                        Else
                            'the form controls and nodes do not match
                            LoadProblems.Add("Wrong type for " + nodename + ": file has " + nodetype + ", form has " + formctrl.GetType.ToString()) 'violates some DRY principles
                            If errTrig = False AndAlso QuietLoad = False Then
                                MessageBox.Show("During loading of settings XML:  wrong type.  After plugin loads, please hit save settings to update settings file.")
                                errTrig = True
                            End If
                        End If
                    Else
                        'the control in the formreferenced by the node is not present
                        LoadProblems.Add("Control not found: " + nodename) 'violates some DRY principles
                        If errTrig = False AndAlso QuietLoad = False Then
                            MessageBox.Show("During loading of settings XML:  can't find control. After plugin loads, please hit save settings to update settings file.")
                            errTrig = True
                        End If
                    End If

                Catch ex As NullReferenceException

                Catch ex As Exception
                    ' Other failures are logged, e.g. a FormatException from a bad number or an
                    ' out-of-range NumericUpDown or TrackBar value.
                    LoadProblems.Add("Could not apply value for " + nodename + ": " + ex.Message)
                End Try
            End If
        End If
        'To here is "set control properties()"
        'fall thru to calling child nodes no matter what happened before.
        For Each child As Xml.XmlNode In node.ChildNodes
            Try
                ' Every child node is visited whatever happened above, so nested controls still
                ' load when their parent failed; failures in one child do not stop its siblings.
                ProcesNode(child, parentPath & "/" & child.Name, mainform)
            Catch ex As Exception

            End Try

        Next
    End Sub

#End Region
End Class
