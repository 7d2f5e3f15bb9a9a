Imports System.IO

Namespace Plugins
    ''' <summary>
    ''' The plug-in's settings window. Every control with a name is saved by FormSerialisor; closing
    ''' the window only hides it.
    ''' </summary>
    Partial Public Class XBoxForm
        ''' <summary>
        ''' The caption of every message box this window shows, and the start of the restore
        ''' picker's and the defaults prompt's titles.
        ''' </summary>
        Private Const Title As String = "XBox Controller Pro"

        ''' <summary>
        ''' The speed set whose velocities are in the live MaxVel boxes.
        ''' </summary>
        Friend currentLSpdGrp As XBoxEnums.StickSpeedGroup = XBoxEnums.StickSpeedGroup.one

        ''' <summary>
        ''' Velocities belong to one machine, so they stay out of a defaults file.
        ''' </summary>
        Private Shared ReadOnly MachineSpecificControls As String() = {
            "nudLSX", "nudLSY", "nudRSX", "nudRSY", "nudLSX2", "nudLSY2", "nudRSX2", "nudRSY2",
            "nudMaxVelLSH", "nudMaxVelLSV", "nudMaxVelRSH", "nudMaxVelRSV"}

        ''' <summary>
        ''' The owning plug-in; its UC supplies the profile name that every settings path here is
        ''' built from.
        ''' </summary>
        Private ReadOnly mPlugin As UCCNCplugin

        Friend Sub New(ByVal plugin As UCCNCplugin)
            mPlugin = plugin
            InitializeComponent()
            ' The handlers are added after InitializeComponent, because ActionCombos can only find
            ' combos that already exist.
            For Each combo In ActionCombos()
                AddHandler combo.Leave, AddressOf ActionCombo_Leave
                AddHandler combo.TextChanged, AddressOf ActionCombo_TextChanged
            Next
            ' The handle is made now, on the host's UI thread, so myInvoke from the loop thread
            ' finds its way back here.
            Dim hndl = Handle
        End Sub

        ''' <summary>
        ''' The 39 press, tap and hold combos of the buttons.
        ''' </summary>
        Friend Function ActionCombos() As List(Of ComboBox)
            ' The search walks the whole control tree, so combos inside group boxes or tabs are
            ' found too, in tree order.
            Dim result As New List(Of ComboBox)
            AddActionCombos(Me, result)
            Return result
        End Function

        Private Shared Sub AddActionCombos(ByVal parent As Control, ByVal result As List(Of ComboBox))
            For Each ctrl As Control In parent.Controls
                ' A matching combo is still searched for children. The "CmbBox_" prefix alone
                ' decides, so any combo named that way gets the Leave normalising, the tooltip and
                ' the catalog items.
                If TypeOf ctrl Is ComboBox AndAlso ctrl.Name.StartsWith("CmbBox_", StringComparison.Ordinal) Then result.Add(DirectCast(ctrl, ComboBox))
                AddActionCombos(ctrl, result)
            Next
        End Sub

        ''' <summary>
        ''' Lists "", the three overlay actions and every catalog button in each action combo.
        ''' </summary>
        Friend Sub FillActionCombos()
            ' The empty entry comes first so an unused slot can be picked. The three overlay
            ' action texts follow, ahead of the catalog labels.
            Dim choices As New List(Of Object) From {"", MappingOverlayForm.HoldText, MappingOverlayForm.ToggleText, MappingOverlayForm.MenuText}
            For Each entry In ButtonCatalog.Entries
                choices.Add(entry.Label)
            Next
            ' One array serves every combo's AddRange, so the list is built only once per fill.
            Dim items = choices.ToArray()
            For Each combo In ActionCombos()
                ' Clearing Items can also clear the text, so the action typed or loaded from
                ' settings is saved here and written back after the refill.
                Dim text = combo.Text
                combo.Items.Clear()
                combo.Items.AddRange(items)
                combo.Text = text
            Next
            ' The catalog entries include the profile's macros, so the plain button count is the
            ' entries less the macros; 300 entries with 12 macros reads "288 UCCNC buttons", then
            ' "12 macros".
            lblCatalog.Text = ButtonCatalog.Entries.Count - ButtonCatalog.MacroCount & " UCCNC buttons from " &
                If(ButtonCatalog.FromUccncDocumentation, "the UCCNC documentation", "the built-in list") &
                ", " & ButtonCatalog.MacroCount & " macros of this profile. Type a button number or a name, or pick one."
        End Sub

        Private Sub ActionCombo_Leave(ByVal sender As Object, ByVal e As EventArgs)
            Dim combo = DirectCast(sender, ComboBox)
            ' Whatever was typed is replaced by what ButtonCatalog.Normalize returns, and that
            ' text is what RunAction later looks up.
            combo.Text = ButtonCatalog.Normalize(combo.Text)
        End Sub

        Private Sub ActionCombo_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim combo = DirectCast(sender, ComboBox)
            ' The tooltip follows every text change, including the ones made by code during a
            ' refill or a settings load.
            ttActions.SetToolTip(combo, ButtonCatalog.Describe(combo.Text))
        End Sub

        Private Sub rbLSGrp_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbLSGrp1.CheckedChanged, rbLSGrp2.CheckedChanged
            ' A switch raises CheckedChanged on both radio buttons, once for the one unchecked and
            ' once for the one checked; only the checked one acts, so the copy runs once.
            If Not DirectCast(sender, RadioButton).Checked Then Return
            If sender Is rbLSGrp2 Then
                currentLSpdGrp = XBoxEnums.StickSpeedGroup.two
                ' The chosen set's four stored speeds go into the live MaxVel boxes, which are the
                ' ones RunSticks reads.
                UseSpeeds(nudLSX2, nudLSY2, nudRSX2, nudRSY2)
            Else
                currentLSpdGrp = XBoxEnums.StickSpeedGroup.one
                UseSpeeds(nudLSX, nudLSY, nudRSX, nudRSY)
            End If
        End Sub

        Private Sub UseSpeeds(ByVal lsx As NumericUpDown, ByVal lsy As NumericUpDown, ByVal rsx As NumericUpDown, ByVal rsy As NumericUpDown)
            ' Setting Value throws if the stored speed lies outside the live box's Minimum and
            ' Maximum.
            nudMaxVelLSH.Value = lsx.Value
            nudMaxVelLSV.Value = lsy.Value
            nudMaxVelRSH.Value = rsx.Value
            nudMaxVelRSV.Value = rsy.Value
        End Sub

        Private Sub ColorButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResultBackColor.Click, btnResultTextColor.Click
            Dim button = DirectCast(sender, Button)
            ' The dialog opens on the button's current back colour, and the button itself keeps
            ' the picked colour as its BackColor.
            Using dlg As New ColorDialog With {.Color = button.BackColor}
                If dlg.ShowDialog(Me) = DialogResult.OK Then button.BackColor = dlg.Color
            End Using
        End Sub

        Private Sub XBoxForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
            ' Only a close by the user becomes a hide; any other close reason, such as Windows
            ' shutting down, lets the form close.
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
        End Sub

        Private Sub Serialise(ByVal path As String)
            ' This method has the delegate shape SaveSafely and SaveAsDefaults take: they pick the
            ' path, and this writes the form to it.
            Call New FormSerialisor().Serialise(Me, path)
        End Sub

        ''' <summary>
        ''' Saves the window to the profile's settings file; the existing code keeps the backups.
        ''' </summary>
        Friend Sub SaveSettings()
            ' CreateDirectory does nothing when the folder already exists, so it is safe to call
            ' on every save.
            Directory.CreateDirectory(Paths.pathXMLSettings)
            ' A failure throws. Shutdown_event swallows it, while btnSave_Click shows it to the
            ' user.
            SettingsFiles.SaveSafely(SettingsGuard.SettingsSavePath(mPlugin.UC.ProfileName), AddressOf Serialise)
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
            Try
                SaveSettings()
                lblStatus.Text = "Settings saved to " & SettingsGuard.SettingsSavePath(mPlugin.UC.ProfileName)
            Catch ex As Exception
                XBoxMsgBox.Show(Me, "The settings could not be saved: " & ex.Message, Title)
            End Try
        End Sub

        Private Sub btnRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestore.Click
            Dim settingsPath = SettingsGuard.SettingsSavePath(mPlugin.UC.ProfileName)
            Dim items As New List(Of BackupItem)
            SettingsBackupPicker.AddBackupItems(items, settingsPath, settingsPath, Path.GetFileName(settingsPath))
            Dim chosen = SettingsBackupPicker.PickBackup(Me, Title & ": restore a backup", items)
            ' With no backup picked, neither the form nor the file changes.
            If chosen Is Nothing Then Return
            Try
                ' Loading comes first, so a backup that fails to load never reaches the file. The
                ' values are then saved to the path in the item's Tag, which makes them the live
                ' settings.
                SettingsFiles.LoadFormSettings(Me, chosen.Path)
                SettingsFiles.SaveSafely(chosen.Tag, AddressOf Serialise)
                lblStatus.Text = "Restored " & chosen.Text
            Catch ex As Exception
                XBoxMsgBox.Show(Me, "The backup could not be restored: " & ex.Message, Title)
            End Try
        End Sub

        Private Sub btnSaveDefaults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveDefaults.Click
            ' Yes and No choose the unit set, so this one box stands in for a separate unit
            ' question; Cancel stops here.
            Dim answer = XBoxMsgBox.Show(Me, "Save the current settings as the defaults a new install starts from." & vbCrLf & vbCrLf &
                                         "Yes: metric (mm) defaults" & vbCrLf & "No: inch defaults" & vbCrLf & vbCrLf &
                                         "The stick speeds are left out: they belong to this machine.",
                                         Title & ": save as defaults", MessageBoxButtons.YesNoCancel)
            If answer = DialogResult.Cancel Then Return
            Dim fileName = If(answer = DialogResult.Yes, SettingsGuard.DEFAULTS_MM, SettingsGuard.DEFAULTS_INCH)
            Try
                ' MachineSpecificControls lists the twelve speed boxes that are left out, so a new
                ' install keeps its own machine's values.
                DefaultsFiles.SaveAsDefaults(fileName, AddressOf Serialise, MachineSpecificControls)
                lblStatus.Text = "Defaults saved to " & Path.Combine(Paths.pathXMLDefaults, fileName)
            Catch ex As Exception
                XBoxMsgBox.Show(Me, "The defaults could not be saved: " & ex.Message, Title)
            End Try
        End Sub

        Private Sub btnCheckUpdates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheckUpdates.Click
            ' The label is set at once because the check runs in the background and only reports
            ' later.
            lblStatus.Text = "Checking for a newer version..."
            ' Unlike the check at startup, tellIfCurrent is True here, so an up-to-date result is
            ' reported as well; each status lands in lblStatus.
            MyVersionCheck.CheckInBackground(Me, UCCNCplugin.Version, Paths.url, True, Sub(status) lblStatus.Text = "Version check: " & status)
        End Sub
    End Class
End Namespace
