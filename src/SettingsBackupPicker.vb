Imports System.Globalization
Imports System.IO

''' <summary>
''' The backup picker dialog: the list of a settings file's backups and the dialog
''' that lets the user choose one to restore.
''' </summary>
Friend Module SettingsBackupPicker
    ''' <summary>
    ''' How a backup's timestamp reads in the restore list, from a file name that
    ''' carries the stamp at the end (name_profile_yyyyMMdd_HHmmss.xml). The bare file
    ''' name when no stamp reads out of it.
    ''' </summary>
    Friend Function BackupStamp(ByVal path As String) As String
        Dim fileBase = System.IO.Path.GetFileNameWithoutExtension(path)
        ' Second-to-last underscore, so the tail is "yyyyMMdd_HHmmss". With only one underscore
        ' the search gives -1, the whole name is tried, the parse fails and the bare name is
        ' shown.
        Dim lastUnderscore = fileBase.LastIndexOf("_"c, fileBase.LastIndexOf("_"c) - 1)
        Dim stamp As DateTime
        ' Invariant culture, so the stamp reads the same under any user locale.
        If Date.TryParseExact(fileBase.Substring(lastUnderscore + 1), "yyyyMMdd_HHmmss", CultureInfo.InvariantCulture,
                                DateTimeStyles.None, stamp) Then
            Return stamp.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Return fileBase
    End Function

    ''' <summary>Adds every backup in settingsPath to the list under
    ''' tag (the settings path a restore will go back to) labelled label.</summary>
    Friend Sub AddBackupItems(ByVal items As List(Of BackupItem), ByVal settingsPath As String, ByVal tag As String, ByVal label As String)
        ' Items keep the order ListBackups returns them in, and the picker preselects the first
        ' one.
        For Each backup In SettingsFiles.ListBackups(settingsPath)
            items.Add(New BackupItem With {
                    .Path = backup,
                    .Tag = tag,
                    .Text = label & "  -  " & BackupStamp(backup)})
        Next
    End Sub

    ''' <summary>
    ''' The backup picker. Returns the chosen item (Path is the backup, Tag the
    ''' settings file it restores to), or Nothing if the user cancelled or there are no
    ''' backups.
    ''' </summary>
    Friend Function PickBackup(ByVal owner As IWin32Window, ByVal title As String, ByVal items As List(Of BackupItem)) As BackupItem
        Using dlg As New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                    .StartPosition = FormStartPosition.CenterParent, .MaximizeBox = False,
                                    .MinimizeBox = False, .ShowInTaskbar = False, .TopMost = True,
                                    .ClientSize = New Size(440, 330)}
            Dim info As New Label With {.Location = New Point(14, 10), .Size = New Size(412, 36),
                                        .Text = If(items.Count = 0,
                                                    "No backups exist yet. One is made automatically whenever a settings file changes.",
                                                    "Choose the backup to put back (newest first):")}
            Dim list As New ListBox With {.Location = New Point(14, 50), .Size = New Size(412, 220), .IntegralHeight = False}
            list.Items.AddRange(items.ToArray())
            ' An empty list leaves no selection, and Restore is disabled below, so OK can't close
            ' the dialog without an item.
            If list.Items.Count > 0 Then list.SelectedIndex = 0
            Dim openFolder As New Button With {.Text = "Open folder", .Location = New Point(14, 288), .Size = New Size(96, 28)}
            AddHandler openFolder.Click, Sub()
                                             Dim folder = Paths.pathXMLSettings & "Backups"
                                             ' The quotes keep a folder path with spaces as one
                                             ' argument to explorer. A missing folder does
                                             ' nothing.
                                             If Directory.Exists(folder) Then Process.Start("explorer.exe", """" & folder & """")
                                         End Sub
            Dim restore As New Button With {.Text = "Restore", .DialogResult = DialogResult.OK,
                                            .Location = New Point(248, 288), .Size = New Size(86, 28),
                                            .Enabled = items.Count > 0}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel,
                                           .Location = New Point(340, 288), .Size = New Size(86, 28)}
            ' Setting DialogResult on a modal form closes it. An empty spot with nothing selected
            ' leaves the dialog open.
            AddHandler list.DoubleClick, Sub() If list.SelectedItem IsNot Nothing Then dlg.DialogResult = DialogResult.OK
            dlg.Controls.AddRange(New Control() {info, list, openFolder, restore, cancel})
            dlg.AcceptButton = restore
            dlg.CancelButton = cancel
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
            ' Nothing when the selection isn't a BackupItem.
            Return TryCast(list.SelectedItem, BackupItem)
        End Using
    End Function
End Module
