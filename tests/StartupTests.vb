Public Class StartupTests
    <Fact>
    Public Sub StartupLoadsTheSettingsFileAndPolls()
        Using run As New PluginRun("<ChildForm><Control Type=""System.Windows.Forms.CheckBox"" Name=""cbEnableMain""><Checked>False</Checked></Control></ChildForm>")
            Assert.False(run.Form.cbEnableMain.Checked)
            run.Loop_(Pad.A)
            Assert.True(run.Plugin.A)
            Assert.False(run.Plugin.ActionsBlocked)
        End Using
    End Sub
End Class
