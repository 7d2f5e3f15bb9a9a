''' <summary>The host events, the settings load at start and the pad.</summary>
Public Class StartupTests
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
            Dim backups = Directory.GetFiles(Paths.pathXMLSettings & "Backups", "xboxcontroller_*.xml")
            Assert.Single(backups)
            Assert.Equal(EnableOff, File.ReadAllText(backups(0)))
        End Using
    End Sub

    <Fact>
    Public Sub LoopMapsThePadIntoThePadFieldsAndAMissingFileIsNoPad()
        Using run As New PluginRun()
            Dim p = run.Plugin
            run.Loop_(Pad.A Or Pad.Up Or Pad.LB Or Pad.RightClick, lt:=255, lx:=Pad.Full, ly:=-Pad.Full, rx:=5000)
            Assert.True(p.controls.Connected)
            Assert.True(p.A AndAlso p.up AndAlso p.LS AndAlso p.rstickClick)
            Assert.False(p.B OrElse p.RS OrElse p.back OrElse p.down)
            Assert.Equal(1.0F, p.ltrig)
            Assert.Equal(0.0F, p.rtrig)
            Assert.InRange(p.lstickx, 0.7F, 0.71F) ' full right and full down: a diagonal of length 1
            Assert.InRange(p.lsticky, -0.71F, -0.7F)
            Assert.Equal(0.0F, p.rstickx) ' inside the dead zone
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
            File.WriteAllText(Path.Combine(Path.GetTempPath(), PluginRun.PadFile), "joystick")
            run.Plugin.Loop_event()
            Assert.EndsWith("PAD NOT IN XINPUT MODE", MappingBuilder.StatusLine(run.Plugin))
            File.Delete(Path.Combine(Path.GetTempPath(), PluginRun.PadFile))
            run.Plugin.Loop_event()
            Assert.EndsWith("PAD NOT CONNECTED", MappingBuilder.StatusLine(run.Plugin))
        End Using
    End Sub
End Class
