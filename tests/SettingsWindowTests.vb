''' <summary>The settings window's buttons and the save at shutdown.</summary>
Public Class SettingsWindowTests
    ''' <summary>
    ''' Every test in this class reads back this one path, which is the settings folder from Paths
    ''' joined with the file name.
    ''' </summary>
    Private Shared ReadOnly SettingsFile As String = Paths.pathXMLSettings & "xboxcontroller.xml"

    <Fact>
    Public Sub SaveWritesAFileThatLoadsBackAndBacksUpThePreviousOne()
        Using run As New PluginRun()
            run.Plugin.Configure_event()
            ' The text is captured before the save so that, after the save, the newest backup can
            ' be compared with exactly what the file held.
            Dim before = File.ReadAllText(SettingsFile)
            Dim f = run.Form
            f.cbEnableMain.Checked = False
            f.jog2.Text = "0.5"
            f.nudLSX.Value = 1234
            f.comboBoxRYStick.Text = "Rev_Caxis"
            f.CmbBox_APress.Text = "Cycle start (128)"
            f.btnSave.PerformClick()
            ' A second XBoxForm is filled from the file so the checks prove the values went
            ' through the file and back, not merely that the live form kept them.
            Dim loaded As New XBoxForm(run.Plugin)
            SettingsFiles.LoadFormSettings(loaded, SettingsFile)
            Assert.False(loaded.cbEnableMain.Checked)
            Assert.Equal("0.5", loaded.jog2.Text)
            Assert.Equal(1234D, loaded.nudLSX.Value)
            Assert.Equal("Rev_Caxis", loaded.comboBoxRYStick.Text)
            Assert.Equal("Cycle start (128)", loaded.CmbBox_APress.Text)
            loaded.Dispose()
            ' The save is expected to back up the previous file first, so the newest backup must
            ' equal the text captured before the change.
            Dim backup = SettingsFiles.NewestBackup(SettingsFile)
            Assert.Equal(before, File.ReadAllText(backup))
        End Using
    End Sub

    <Fact>
    Public Sub ShutdownSavesUnlessTheLoadFoundADamagedFile()
        Using run As New PluginRun()
            ' No save button is clicked here; the check after the block finds the control's name
            ' in the file, so the file was written while the run was disposed.
            run.Form.cbEnableMain.Checked = False
        End Using
        Assert.Contains("cbEnableMain", File.ReadAllText(SettingsFile))
        ' ModalAnswer encloses the whole run, from the load of the damaged text to its disposal.
        Using New ModalAnswer(DialogResult.OK)
            Using run As New PluginRun("<ChildForm>damaged")
                Assert.True(SettingsFiles.mMainSettingsLoadFailed)
            End Using
        End Using
        ' The file still holds the damaged text after disposal, so a load that set
        ' mMainSettingsLoadFailed leaves the file as it was rather than saving over it at
        ' shutdown.
        Assert.Equal("<ChildForm>damaged", File.ReadAllText(SettingsFile))
    End Sub

    <Fact>
    Public Sub RestoreLoadsTheChosenBackupAndSavesItBack()
        Using run As New PluginRun()
            run.Plugin.Configure_event()
            Dim f = run.Form
            f.cbSbHold.Checked = False
            ' Saving the unchecked box makes the save back up the earlier file, in which cbSbHold
            ' was still checked; that backup is what the restore is answered with OK for.
            f.btnSave.PerformClick()
            Using New ModalAnswer(DialogResult.OK)
                f.btnRestore.PerformClick()
            End Using
            ' The restored value shows on the live form, and the next check shows it was also
            ' written back to the settings file.
            Assert.True(f.cbSbHold.Checked)
            Assert.Contains("<Checked>True</Checked>", File.ReadAllText(SettingsFile))
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsDefaultsLeavesTheVelocitiesOutAndOffersThatUnit()
        Using run As New PluginRun()
            run.Plugin.Configure_event()
            run.Form.jog1.Text = "0.05"
            ' The Yes answer goes to the prompt the button raises, and the defaults file checked
            ' below is the DEFAULTS_MM one.
            Using New ModalAnswer(DialogResult.Yes)
                run.Form.btnSaveDefaults.PerformClick()
            End Using
            Dim defaults = File.ReadAllText(Paths.pathXMLDefaults & SettingsGuard.DEFAULTS_MM)
            ' The names are searched with their quotes, as in the Name attributes, so jog1 must be
            ' stored while the velocity controls nudLSX and nudMaxVelLSH must not.
            Assert.Contains("""jog1""", defaults)
            Assert.DoesNotContain("""nudLSX""", defaults)
            Assert.DoesNotContain("""nudMaxVelLSH""", defaults)
            Assert.True(DefaultsFiles.HasDefaults(SettingsGuard.DEFAULTS_MM))
        End Using
    End Sub

    <Fact>
    Public Sub AnActionComboTurnsATypedNumberIntoTheCatalogLabel()
        Using run As New PluginRun()
            Dim f = run.Form
            run.Plugin.Configure_event()
            ' The Buttons tab is shown and focus is moved into the combo and then out to another
            ' one; the label is checked right after focus leaves.
            f.tabMain.SelectedTab = f.tabButtons
            f.CmbBox_APress.Focus()
            f.CmbBox_APress.Text = "128"
            f.CmbBox_ARelease.Focus()
            Assert.Equal("Cycle start (128)", f.CmbBox_APress.Text)
            Assert.Equal("Cycle start (128)", f.ttActions.GetToolTip(f.CmbBox_APress))
            Assert.Contains("the built-in list", f.lblCatalog.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheCatalogLineCountsTheMacrosApartFromTheButtons()
        ' The macro folder is Macro_ plus the profile name under StartupPath\Profiles; the single
        ' file M20001.txt gives the "1 macros" in the expected catalog line.
        Dim macros = Path.Combine(Application.StartupPath, "Profiles", "Macro_mill")
        Directory.CreateDirectory(macros)
        File.WriteAllText(Path.Combine(macros, "M20001.txt"), "// Probe Z")
        Try
            ' Startup is held back so the profile name can be set before Startup_event builds the
            ' catalog line.
            Using run As New PluginRun(startup:=False)
                run.Entry.ProfileName = "mill"
                run.Plugin.Startup_event()
                Assert.StartsWith("1 UCCNC buttons from the built-in list, 1 macros", run.Form.lblCatalog.Text)
            End Using
        Finally
            ' The whole Profiles tree is removed even on failure, so the macro file cannot show up
            ' in other tests.
            Directory.Delete(Path.Combine(Application.StartupPath, "Profiles"), True)
        End Try
    End Sub

    <Fact>
    Public Sub RestoreOffersOnlyTheFilesOwnBackupsNotAnotherProfiles()
        Using run As New PluginRun()
            ' This backup belongs to a profile named mill and sets jog1 to 0.5; after the restore
            ' jog1 keeps 0.01 and this file still exists.
            Dim mill = Paths.pathXMLSettings & "Backups\xboxcontroller_mill_20991231_235959.xml"
            File.WriteAllText(mill, "<ChildForm><Control Type=""System.Windows.Forms.TextBox"" Name=""jog1""><Text>0.5</Text></Control></ChildForm>")
            run.Plugin.Configure_event()
            Using New ModalAnswer(DialogResult.OK)
                run.Form.btnRestore.PerformClick()
            End Using
            Assert.Equal("0.01", run.Form.jog1.Text)
            Assert.True(File.Exists(mill))
        End Using
    End Sub

    <Fact>
    Public Sub CheckForUpdatesReportsOnTheStatusLine()
        ' A local listener stands in for the version server and answers with the body 99.1.
        Using run As New PluginRun(), server As New Net.HttpListener()
            server.Prefixes.Add("http://127.0.0.1:18731/")
            server.Start()
            ' BeginGetContext is called once, so the listener serves a single request.
            server.BeginGetContext(Sub(result)
                                       Dim context = server.EndGetContext(result)
                                       Dim body = Text.Encoding.ASCII.GetBytes("99.1")
                                       context.Response.OutputStream.Write(body, 0, body.Length)
                                       context.Response.Close()
                                   End Sub, Nothing)
            Paths.url = "http://127.0.0.1:18731/XBoxProVersion.txt"
            run.Plugin.Configure_event()
            Using New ModalAnswer(DialogResult.OK)
                run.Form.btnCheckUpdates.PerformClick()
                ' The status line does not change by the time the click returns, so the UI is
                ' pumped with DoEvents for up to 20 seconds until the label starts with the
                ' version-check text.
                Dim until = DateTime.Now.AddSeconds(20)
                While Not run.Form.lblStatus.Text.StartsWith("Version check:") AndAlso DateTime.Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
            End Using
            Assert.Equal("Version check: newer version 99.1 available", run.Form.lblStatus.Text)
        End Using
    End Sub
End Class
