''' <summary>The host events, the settings load at start and the pad.</summary>
Public Class StartupTests
    ''' <summary>
    ''' This is a minimal settings document with only cbEnableMain unchecked, so a load shows up as
    ''' that box turning off.
    ''' </summary>
    Private Const EnableOff As String = "<ChildForm><Control Type=""System.Windows.Forms.CheckBox"" Name=""cbEnableMain""><Checked>False</Checked></Control></ChildForm>"

    <Fact>
    Public Sub StartupLoadsTheSettingsFile()
        Using run As New PluginRun(EnableOff)
            Assert.False(run.Form.cbEnableMain.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ASoundSettingsFileGetsADatedBackupAtLoad()
        Using run As New PluginRun(EnableOff)
            ' Exactly one dated backup matching xboxcontroller_*.xml must exist, holding the
            ' loaded text unchanged.
            Dim backups = Directory.GetFiles(Paths.pathXMLSettings & "Backups", "xboxcontroller_*.xml")
            Assert.Single(backups)
            Assert.Equal(EnableOff, File.ReadAllText(backups(0)))
        End Using
    End Sub

    <Fact>
    Public Sub AFirstRunImportOfADamagedFileKeepsTheBuiltInValuesWithANotice()
        Dim damaged = Path.Combine(Path.GetTempPath(), "damaged-settings.xml")
        ' The XML stops before its closing tags, so it cannot be parsed as a whole document.
        File.WriteAllText(damaged, "<ChildForm><Control Type=""System.Windows.Forms.TextBox"" Name=""jog1""><Text>0.5</Text>")
        Dim captions As New List(Of String)
        ' The dialogs shown during startup are modal, so a 100 ms timer answers them; each tick
        ' walks every open modal form.
        Using driver As New Timer With {.Interval = 100}
            ' The welcome dialog: import a file; the file dialog: the damaged file; any other box: OK.
            AddHandler driver.Tick, Sub()
                                        ' ToList takes a copy first, because closing a box changes
                                        ' Application.OpenForms during the loop.
                                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            captions.Add(box.Text)
                                            Dim all = Descendants(box)
                                            ' A radio button whose text starts with "Load
                                            ' settings" marks the welcome dialog, and a combo box
                                            ' in DropDown style marks the file dialog's name box.
                                            Dim import = all.OfType(Of RadioButton)().FirstOrDefault(Function(r) r.Text.StartsWith("Load settings"))
                                            Dim fileName = all.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                            If import IsNot Nothing Then
                                                import.Checked = True
                                                box.DialogResult = DialogResult.OK
                                            ElseIf fileName IsNot Nothing Then
                                                fileName.Text = damaged
                                                all.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                            Else
                                                box.DialogResult = DialogResult.OK
                                            End If
                                        Next
                                    End Sub
            driver.Start()
            ' With no settings XML there is no settings file, which brings up the welcome dialog
            ' the timer answers.
            Using run As New PluginRun(settingsXml:=Nothing)
                ' jog1 keeps the built-in 0.01 because the import failed, and a status bar exists,
                ' so startup still ran to the end.
                Assert.Equal("0.01", run.Form.jog1.Text)
                Assert.NotNull(run.Plugin.statusBar)
            End Using
        End Using
        ' Every modal caption the timer saw is collected, and the notice about the unloaded
        ' settings must be among them.
        Assert.Contains("XBox Controller Pro: settings not loaded", captions)
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first, adding each control before its own children.
    ''' </summary>
    Private Shared Function Descendants(ByVal parent As Control) As List(Of Control)
        Dim result As New List(Of Control)
        For Each child As Control In parent.Controls
            result.Add(child)
            result.AddRange(Descendants(child))
        Next
        Return result
    End Function

    <Fact>
    Public Sub LoopMapsThePadIntoThePadFieldsAndAMissingFileIsNoPad()
        Using run As New PluginRun()
            Dim p = run.Plugin
            ' The buttons are combined as flags, and lt of 255 is read as a full trigger of 1.0;
            ' lx at Pad.Full and ly at -Pad.Full make a diagonal of length 1, each axis about
            ' 0.707; rx of 5000 is expected to fall inside the dead zone.
            run.Loop_(Pad.A Or Pad.Up Or Pad.LB Or Pad.RightClick, lt:=255, lx:=Pad.Full, ly:=-Pad.Full, rx:=5000)
            Assert.True(p.controls.Connected)
            ' The LB flag is expected in p.LS and RightClick in rstickClick.
            Assert.True(p.A AndAlso p.up AndAlso p.LS AndAlso p.rstickClick)
            Assert.False(p.B OrElse p.RS OrElse p.back OrElse p.down)
            Assert.Equal(1.0F, p.ltrig)
            Assert.Equal(0.0F, p.rtrig)
            Assert.InRange(p.lstickx, 0.7F, 0.71F) ' full right and full down: a diagonal of length 1
            Assert.InRange(p.lsticky, -0.71F, -0.7F)
            Assert.Equal(0.0F, p.rstickx) ' inside the dead zone
            ' With the pad file gone, the next Loop_event finds no pad, so Connected turns false
            ' and the button and stick fields fall back to off and 0.
            File.Delete(Path.Combine(Path.GetTempPath(), PluginRun.PadFile))
            p.Loop_event()
            Assert.False(p.controls.Connected)
            Assert.False(p.A)
            Assert.Equal(0.0F, p.lstickx)
        End Using
    End Sub

    <Fact>
    Public Sub TheStatusLineTellsPadConnectedNotInXInputModeOrNotConnected()
        Using run As New PluginRun()
            run.Loop_(0)
            Assert.EndsWith("Pad connected", MappingBuilder.StatusLine(run.Plugin))
            ' The pad file holding "joystick" instead of pad data is what turns the status line to
            ' the not-in-XInput-mode text.
            File.WriteAllText(Path.Combine(Path.GetTempPath(), PluginRun.PadFile), "joystick")
            run.Plugin.Loop_event()
            Assert.EndsWith("PAD NOT IN XINPUT MODE", MappingBuilder.StatusLine(run.Plugin))
            File.Delete(Path.Combine(Path.GetTempPath(), PluginRun.PadFile))
            run.Plugin.Loop_event()
            Assert.EndsWith("PAD NOT CONNECTED", MappingBuilder.StatusLine(run.Plugin))
        End Using
    End Sub
End Class
