Option Explicit On
Imports System.Text

''' <summary>
''' The quick menu: a value editor that works on the plugin form's controls.
''' Rebuild reads the current values from the form. Apply writes changes back
''' to the live controls.
''' </summary>
Friend NotInheritable Class QuickMenu

    Private ReadOnly mPlugin As Plugins.UCCNCplugin
    Private ReadOnly mItems As New List(Of QuickItem)
    Friend Selected As Integer

    Friend Sub New(plugin As Plugins.UCCNCplugin)
        mPlugin = plugin
        Rebuild()
    End Sub

    Friend ReadOnly Property Items() As List(Of QuickItem)
        Get
            Return mItems
        End Get
    End Property

    ''' <summary>Refreshes the label and value of every item from the form.
    ''' The item list never changes after it is first built, so Selected stays
    ''' valid.</summary>
    Friend Sub Rebuild()
        Dim f As Plugins.XBoxForm = mPlugin.myform
        ' The list is built once: jog step, speed set, then stick 0..3 of set 1 and stick 0..3 of
        ' set 2, for 10 items in all. Later calls only refresh the text, so indices stay fixed.
        If mItems.Count = 0 Then
            mItems.Add(New QuickItem(QuickItemKind.JogStep, 0, 0))
            mItems.Add(New QuickItem(QuickItemKind.SpeedSet, 0, 0))
            For spd As Integer = 1 To 2
                For st As Integer = 0 To 3
                    mItems.Add(New QuickItem(QuickItemKind.Velocity, spd, st))
                Next
            Next
        End If
        For Each it As QuickItem In mItems
            Select Case it.Kind
                Case QuickItemKind.SpeedSet
                    it.Label = "Stick speed set"
                    it.Value = If(f.rbLSGrp2.Checked, "Set 1    [ Set 2 ]", "[ Set 1 ]    Set 2")
                Case QuickItemKind.Velocity
                    it.Label = "Set " & it.SpeedSet & "   " & StickLabel(f, it.Stick)
                    it.Value = VelocityBox(f, it).Value.ToString("0")
                Case QuickItemKind.JogStep
                    it.Label = "Jog step"
                    it.Value = JogStepText(f)
            End Select
        Next
        Selected = Math.Max(0, Math.Min(Selected, mItems.Count - 1))
    End Sub

    ''' <summary>A signature of the menu's state, used to detect changes.</summary>
    Friend Function Signature() As String
        Dim sb As New StringBuilder()
        ' Selected is written first, so moving the selection changes the signature even when no
        ' value does.
        sb.Append(Selected)
        For Each it As QuickItem In mItems
            sb.Append("|"c).Append(it.Label).Append("="c).Append(it.Value)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Applies one navigation or edit input. Returns True when the
    ''' menu should close. <paramref name="held">The number of consecutive ticks
    ''' the direction pad has been held. It selects the step size for Velocity
    ''' items.</paramref></summary>
    Friend Function Apply(input As MenuInput, Optional held As Integer = 0) As Boolean
        ' The item is taken before any Up/Down move, so edits always act on the entry shown as
        ' selected when the input arrived.
        Dim item As QuickItem = mItems(Selected)
        Select Case input
            Case MenuInput.Up
                ' Count is added before Mod because VB's Mod keeps the sign of the dividend. With
                ' Selected 0 and 10 items this gives 9 instead of -1.
                Selected = (Selected - 1 + mItems.Count) Mod mItems.Count
            Case MenuInput.Down
                Selected = (Selected + 1) Mod mItems.Count
            Case MenuInput.Close
                Return True
            Case MenuInput.Activate
                If item.Kind = QuickItemKind.SpeedSet Then
                    ' Activate toggles the set: with set 2 checked it picks set 1, otherwise set
                    ' 2.
                    ChooseSpeedSet(If(mPlugin.myform.rbLSGrp2.Checked, 1, 2))
                End If
            Case MenuInput.Left, MenuInput.BigLeft
                Change(item, -1, input = MenuInput.BigLeft, held)
            Case MenuInput.Right, MenuInput.BigRight
                Change(item, 1, input = MenuInput.BigRight, held)
        End Select
        ' Every input except Close changes the form, so the text is refreshed from the form each
        ' time.
        Rebuild()
        Return False
    End Function

    Private Sub Change(item As QuickItem, direction As Integer, big As Boolean, held As Integer)
        Dim f As Plugins.XBoxForm = mPlugin.myform
        Select Case item.Kind
            Case QuickItemKind.SpeedSet
                ChooseSpeedSet(If(direction < 0, 1, 2))
            Case QuickItemKind.Velocity
                Dim nud As NumericUpDown = VelocityBox(f, item)
                ' Held ticks pick the base step, and Big multiplies it by ten. For example, held
                ' 10 with Big gives 5 * 10 = 50.
                Dim stepSize As Decimal = StepFor(held) * If(big, 10, 1)
                ' NumericUpDown.Value throws when set outside Minimum..Maximum, so the sum is
                ' clamped first. For example, 95 + 10 with a Maximum of 100 gives 100.
                Dim newVal As Decimal = Math.Max(nud.Minimum, Math.Min(nud.Maximum, nud.Value + direction * stepSize))
                nud.Value = newVal
                ' If the item belongs to the active speed set, update the live
                ' MaxVel box as well.
                If (item.SpeedSet = 1 AndAlso f.rbLSGrp1.Checked) OrElse
                   (item.SpeedSet = 2 AndAlso f.rbLSGrp2.Checked) Then
                    ' Only the active set's edits reach the live MaxVel box. Editing the inactive
                    ' set changes only its stored value.
                    LiveVelocityBox(f, item.Stick).Value = newVal
                End If
            Case QuickItemKind.JogStep
                ' This is 0 when step 1 is checked or when none of steps 2 to 4 is checked.
                Dim cur As Integer = If(f.rbJogStep2.Checked, 1, If(f.rbJogStep3.Checked, 2, If(f.rbJogStep4.Checked, 3, 0)))
                ' The jog step is clamped, not wrapped. Left on step 1 or Right on step 4 leaves
                ' it unchanged.
                Select Case Math.Max(0, Math.Min(3, cur + direction))
                    Case 0 : f.rbJogStep1.Checked = True
                    Case 1 : f.rbJogStep2.Checked = True
                    Case 2 : f.rbJogStep3.Checked = True
                    Case Else : f.rbJogStep4.Checked = True
                End Select
        End Select
    End Sub

    ''' <summary>The step size grows the longer the direction pad is held:
    ''' small steps at first, then large jumps.</summary>
    Private Shared Function StepFor(held As Integer) As Decimal
        If held < 6 Then Return 1
        If held < 14 Then Return 5
        If held < 26 Then Return 10
        If held < 44 Then Return 50
        Return 100
    End Function

    ' Turns on max velocity for both sticks and checks the radio button of the
    ' chosen speed set.
    Private Sub ChooseSpeedSet(speedSet As Integer)
        Dim f As Plugins.XBoxForm = mPlugin.myform
        ' Choosing a set also turns on max velocity for both sticks.
        f.cbLSMaxVel.Checked = True
        f.cbRSMaxVel.Checked = True
        If speedSet = 1 Then f.rbLSGrp1.Checked = True Else f.rbLSGrp2.Checked = True
    End Sub

    ''' <summary>The velocity field for the item's speed set and stick.</summary>
    Private Shared Function VelocityBox(f As Plugins.XBoxForm, item As QuickItem) As NumericUpDown
        ' Any SpeedSet other than 1 maps to the set 2 boxes.
        If item.SpeedSet = 1 Then
            Select Case item.Stick
                Case 0 : Return f.nudLSX
                Case 1 : Return f.nudLSY
                Case 2 : Return f.nudRSX
                Case Else : Return f.nudRSY
            End Select
        End If
        Select Case item.Stick
            Case 0 : Return f.nudLSX2
            Case 1 : Return f.nudLSY2
            Case 2 : Return f.nudRSX2
            Case Else : Return f.nudRSY2
        End Select
    End Function

    ''' <summary>The live MaxVel field for each stick.</summary>
    Private Shared Function LiveVelocityBox(f As Plugins.XBoxForm, stick As Integer) As NumericUpDown
        Select Case stick
            Case 0 : Return f.nudMaxVelLSH
            Case 1 : Return f.nudMaxVelLSV
            Case 2 : Return f.nudMaxVelRSH
            Case Else : Return f.nudMaxVelRSV
        End Select
    End Function

    Private Shared Function StickLabel(f As Plugins.XBoxForm, stick As Integer) As String
        Select Case stick
            Case 0 : Return "L ←→  " & AxisName(f.comboBoxLXStick.Text)
            Case 1 : Return "L ↑↓  " & AxisName(f.comboBoxLYStick.Text)
            Case 2 : Return "R ←→  " & AxisName(f.comboBoxRXStick.Text)
            Case Else : Return "R ↑↓  " & AxisName(f.comboBoxRYStick.Text)
        End Select
    End Function

    Private Shared Function AxisName(assign As String) As String
        If String.IsNullOrEmpty(assign) Then Return "-"
        If assign = "JogStep" Then Return "jog step"
        Dim rev As Boolean = assign.StartsWith("Rev_", StringComparison.Ordinal)
        ' For example, "Rev_Xaxis" becomes "X (rev)". Replace removes every "axis", and it is
        ' case-sensitive.
        Dim name As String = If(rev, assign.Substring(4), assign).Replace("axis", "")
        Return name & If(rev, " (rev)", "")
    End Function

    Private Shared Function JogStepText(f As Plugins.XBoxForm) As String
        Dim vals() As String = {f.jog1.Text.Trim(), f.jog2.Text.Trim(), f.jog3.Text.Trim(), f.jog4.Text.Trim()}
        Dim sel() As Boolean = {f.rbJogStep1.Checked, f.rbJogStep2.Checked, f.rbJogStep3.Checked, f.rbJogStep4.Checked}
        Dim parts As New List(Of String)
        For i As Integer = 0 To 3
            parts.Add(If(sel(i), "[ " & vals(i) & " ]", vals(i)))
        Next
        Return String.Join("   ", parts)
    End Function

End Class
