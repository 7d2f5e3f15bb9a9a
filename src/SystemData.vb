Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports Plugininterface
Imports System.Configuration

#Region "Settingsfiles"
Friend Module SettingsFiles


    ''' <summary>
    ''' How many dated backups to keep per settings file.
    ''' </summary>
    Private Const BACKUPS_TO_KEEP As Integer = 10

    ''' <summary>
    ''' Subfolder (next to the settings xml)
    ''' where automatic backups are kept.
    ''' </summary>
    Private Const BACKUP_FOLDER As String = "Backups"

    ''' <summary>
    ''' True when the last main settings load found a missing,
    ''' corrupt or empty file.
    ''' </summary>
    Friend mMainSettingsLoadFailed As Boolean
    ''' <summary>
    ''' Same flag for the viewer settings load.
    ''' </summary>
    Friend mViewerSettingsLoadFailed As Boolean

    ''' <summary>
    ''' Rolling diagnostic log written to the settings folder as
    ''' SettingsLoad.log. It records settings loads and saves,
    ''' including every save failure.
    ''' </summary>
    Private Const LOG_NAME As String = "SettingsLoad.log"

    ''' <summary>
    ''' When the log grows beyond this size the older half is cut
    ''' away, so it keeps roughly the most recent diagnostics.
    ''' </summary>
    Private Const LOG_MAX_BYTES As Long = 200 * 1024

    ' Structural validation of a settings file: it exists, parses
    ' as XML and its root element has at least one child node.
    Friend Function IsValidSettingsFile(ByVal path As String) As Boolean
        Try
            If Not File.Exists(path) Then Return False
            Dim doc As New XmlDocument()
            doc.Load(path)
            ' A root element with no children, such as an empty Settings element, counts as
            ' invalid.
            Return doc.DocumentElement IsNot Nothing AndAlso doc.DocumentElement.ChildNodes.Count > 0
        Catch
            Return False
        End Try
    End Function
    Friend Sub SaveSafely(ByVal path As String, ByVal writer As Action(Of String), Optional ByVal backup As Boolean = True, Optional ByVal log As Boolean = True)
        ' The temp file sits in the target's own folder, so the Replace or Move stays on the
        ' same volume.
        Dim tmp As String = path & ".tmp"
        Try
            ' A leftover temp file from an interrupted save is removed, so it can never be
            ' validated in place of output the writer did not produce.
            If File.Exists(tmp) Then File.Delete(tmp)
            writer(tmp)
            ' If validation fails, the throw comes before any backup or swap, so the live file
            ' stays untouched.
            If Not IsValidSettingsFile(tmp) Then
                Throw New IOException("The settings written to " & tmp & " failed validation, so " & path & " was left unchanged.")
            End If
            ' The backup runs after the new content has passed validation but before the swap,
            ' so it copies the file that is about to be replaced.
            If backup Then BackupIfValid(path)

            ' File.Replace requires the destination to exist, so a first save moves the temp
            ' file into place instead. Either way the temp file is used up.
            If File.Exists(path) Then
                File.Replace(tmp, path, vbNullString)
            Else
                File.Move(tmp, path)
            End If
            If log Then LogEvent($"saved {path}")
        Catch ex As Exception
            ' Failures are logged even when log is False. The temp file is then removed and
            ' the exception rethrown, so the caller still sees the failure.
            LogEvent($"SAVE FAILED {path}: {ex.Message}")
            Try
                If File.Exists(tmp) Then File.Delete(tmp)
            Catch
            End Try
            Throw
        End Try
    End Sub
    ' Copies the live settings file into the Backups subfolder as a
    ' dated copy, then prunes the oldest ones down to BACKUPS_TO_KEEP -
    ' unless the newest existing backup already has identical content,
    ' in which case the file on disk hasn't changed since and there is
    ' nothing new worth keeping.
    Friend Sub BackupIfValid(ByVal path As String)
        Try
            ' Only ever back up a file that currently loads and parses
            ' cleanly - a backup of something already damaged is worth
            ' nothing and would push the good ones down the list.
            If Not IsValidSettingsFile(path) Then Exit Sub

            Dim backupFolder As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), BACKUP_FOLDER)
            Directory.CreateDirectory(backupFolder)
            Dim baseName As String = IO.Path.GetFileNameWithoutExtension(path)
            ' Ordinal descending order on the names is newest first only because the
            ' yyyyMMdd_HHmmss stamp sorts the same as time. A different stamp format would
            ' break the pruning, the identical-copy check, ListBackups and NewestBackup.
            ' Each ? is one character, so another profile's backups (baseName_profile_stamp) stay out.
            Dim existing As List(Of String) = Directory.GetFiles(backupFolder, baseName & "_????????_??????.xml").OrderByDescending(Function(f) f, StringComparer.Ordinal).ToList()
            ' Same bytes as the newest backup already - skip binary-
            ' identical settings pile-ups.
            If existing.Count > 0 AndAlso File.ReadAllBytes(existing(0)).SequenceEqual(File.ReadAllBytes(path)) Then Exit Sub
            ' Overwrite is on, so a second backup within the same second replaces the first
            ' instead of throwing.
            File.Copy(path, IO.Path.Combine(backupFolder, baseName & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".xml"), True)
            ' existing was listed before the new copy was made, so keeping BACKUPS_TO_KEEP - 1
            ' of the old ones plus the new one leaves BACKUPS_TO_KEEP. With 10 old backups,
            ' Skip(9) deletes only the oldest, leaving 9 old plus the new one, so 10.
            For Each stale As String In existing.Skip(BACKUPS_TO_KEEP - 1)
                File.Delete(stale)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ' Loads settings into serialised controls silently and writes
    ' the attempt to the rolling diagnostic log.
    Friend Sub LoadFormSettings(ByVal target As System.Windows.Forms.Control, ByVal settingsPath As String)
        Dim fs As FormSerialisor = NewQuietSerialiser()
        ' If DeSerialise2 throws, no log line is written for this load.
        fs.DeSerialise2(target, settingsPath)
        LogLoad(settingsPath, fs)
    End Sub

    ' A FormSerialisor configured for silent loading.
    Friend Function NewQuietSerialiser() As FormSerialisor
        Dim fs As FormSerialisor = New FormSerialisor()
        fs.QuietLoad = True
        Return fs
    End Function

    ' Writes one diagnostic entry per settings load attempt: the file
    ' path, how many controls were applied and skipped, and one line
    ' for every load problem.
    Friend Sub LogLoad(ByVal settingsPath As String, ByVal fs As FormSerialisor)
        Dim detail As StringBuilder = New StringBuilder()
        ' Every load problem is counted as one skipped control.
        detail.Append($"loaded {settingsPath}: {fs.LoadedCount} controls applied, {fs.LoadProblems.Count} skipped")

        For Each problem As String In fs.LoadProblems
            detail.AppendLine().Append($"    {problem}")
        Next

        LogEvent(detail.ToString())
    End Sub

    ' Appends one timestamped line to the rolling SettingsLoad.log
    ' in the settings folder, trimming the oldest half when the
    ' log passes LOG_MAX_BYTES. Never throws - logging must not be
    ' able to break a load or a save.
    Friend Sub LogEvent(ByVal text As String)
        Try
            ' The settings folder is created first, because AppendAllText does not create
            ' directories.
            Dim logPath As String = Path.Combine(Paths.pathXMLSettings, LOG_NAME)
            Directory.CreateDirectory(Paths.pathXMLSettings)
            ' Trimming drops the first half of the lines by count. For example, 4001 lines
            ' skip 4001 \ 2 = 2000 and keep 2001. An entry from LogLoad spanning several lines
            ' can be cut in the middle.
            If File.Exists(logPath) AndAlso New FileInfo(logPath).Length > LOG_MAX_BYTES Then
                Dim lines As String() = File.ReadAllLines(logPath)
                File.WriteAllLines(logPath, lines.Skip(lines.Length \ 2).ToArray())
            End If
            File.AppendAllText(logPath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & text & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ' Lists the dated backups of a settings file newest first, each
    ' one checked with IsValidSettingsFile so no unreadable copy is
    ' ever offered for a restore.
    Friend Function ListBackups(ByVal path As String) As List(Of String)
        Dim backupFolder As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), BACKUP_FOLDER)
        If Not Directory.Exists(backupFolder) Then Return New List(Of String)()

        Dim baseName As String = IO.Path.GetFileNameWithoutExtension(path)
        Return Directory.GetFiles(backupFolder, baseName & "_????????_??????.xml").OrderByDescending(Function(f) f, StringComparer.Ordinal).Where(Function(f) IsValidSettingsFile(f)).ToList()
    End Function

    ' Path of the newest readable dated backup, or Nothing when there
    ' isn't one.
    Friend Function NewestBackup(ByVal path As String) As String
        Dim backupFolder As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), BACKUP_FOLDER)
        If Not Directory.Exists(backupFolder) Then Return Nothing

        Dim baseName As String = IO.Path.GetFileNameWithoutExtension(path)
        Return Directory.GetFiles(backupFolder, baseName & "_????????_??????.xml").OrderByDescending(Function(f) f, StringComparer.Ordinal).FirstOrDefault(Function(f) IsValidSettingsFile(f))
    End Function

End Module
#End Region
#Region "User.config isolation"
''' <summary>
''' Keeps each plugin's settings in its own settings file instead of
''' in the AppData\...\user.config the ApplicationSettingsBase store
''' writes. Plugins call PluginSettingsProvider.Attach with their
''' Settings object. On first load each setting falls back to the one
''' it had in the newest user.config that holds the plugin's own
''' settings (reading the old file is read-only - nothing is ever
''' changed in it).
''' </summary>
Friend Class PluginSettingsProvider
    Inherits SettingsProvider

    Private ReadOnly mAppName As String
    Private ReadOnly mFileName As String
    Private ReadOnly mUserConfigSection As String

    ' Only the first write of a session makes a dated backup of the
    ' previous settings file.
    Private mBackedUpThisSession As Boolean

    Public Sub New(ByVal appName As String, ByVal fileName As String, ByVal userConfigSection As String)
        mAppName = appName
        mFileName = fileName
        mUserConfigSection = userConfigSection
    End Sub

    ''' <summary>
    ''' The lock is Shared, so reads and writes of every plugin's provider in this process are
    ''' serialised. It does not coordinate separate processes.
    ''' </summary>
    Private Shared ReadOnly Lock As Object = New Object()

    ' Hooks a new provider into a plugin's Settings object and onto
    ' every one of its properties, so both My.Settings and any
    ' "Settings.Default" use land in the plugin's own settings file.

    Friend Shared Sub Attach(ByVal settings As ApplicationSettingsBase, ByVal appName As String, ByVal fileName As String, ByVal userConfigSection As String)
        Dim provider As New PluginSettingsProvider(appName, fileName, userConfigSection)
        ' Initialize runs before the provider is added, and a null or empty name is replaced
        ' because the base provider rejects one.
        provider.Initialize(Nothing, New Collections.Specialized.NameValueCollection())
        settings.Providers.Add(provider)
        ' Each property is pointed at this provider as well, since a property's own Provider
        ' decides where its value is read and written.
        For Each prop As SettingsProperty In settings.Properties
            prop.Provider = provider
        Next
    End Sub

    Private ReadOnly Property FilePath() As String
        Get
            ' This is plain concatenation, so Paths.pathXMLSettings must end with a directory
            ' separator.
            Return Paths.pathXMLSettings & mFileName
        End Get
    End Property

    Public Overrides Property ApplicationName() As String
        Get
            Return mAppName
        End Get
        Set(ByVal value As String)
            ' The file location is fixed per plugin, the name property
            ' is ignored.
        End Set
    End Property

    Public Overrides Sub Initialize(ByVal name As String, ByVal config As Collections.Specialized.NameValueCollection)
        ' The fallback name only applies when none is given, as in Attach.
        MyBase.Initialize(If(String.IsNullOrEmpty(name), "PluginSettingsProvider", name), config)
    End Sub

    Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
        Dim results As New SettingsPropertyValueCollection()
        SyncLock Lock
            Dim stored As Dictionary(Of String, String) = ReadStored()
            For Each prop As SettingsProperty In collection
                Dim value As New SettingsPropertyValue(prop)
                Dim found As String = Nothing
                If stored.TryGetValue(prop.Name, found) Then
                    value.SerializedValue = found
                Else
                    ' First run on this plugin (or a setting added in
                    ' a newer version): start from the designer default.
                    value.SerializedValue = If(prop.DefaultValue, "").ToString()
                End If
                ' A value taken from the file or from a default is not a change, so it must
                ' not be written back as one.
                value.IsDirty = False
                results.Add(value)
            Next
        End SyncLock
        Return results
    End Function

    Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyValueCollection)
        SyncLock Lock
            ' The file is re-read inside the lock and only dirty or new values are
            ' overwritten. Keys missing from this collection keep their stored values.
            Dim stored As Dictionary(Of String, String) = ReadStored()
            For Each value As SettingsPropertyValue In collection
                If value.IsDirty OrElse Not stored.ContainsKey(value.Name) Then
                    stored(value.Name) = If(value.SerializedValue, "").ToString()
                End If
            Next
            WriteStored(stored)
        End SyncLock
    End Sub

    Private Function ReadStored() As Dictionary(Of String, String)
        Dim stored As New Dictionary(Of String, String)()
        ' Any read error is swallowed, and the dictionary holds whatever was read before it,
        ' possibly nothing. A duplicate name keeps its last value.
        Try
            If File.Exists(FilePath) Then
                Dim doc As New XmlDocument()
                doc.Load(FilePath)
                For Each node As XmlNode In doc.SelectNodes("/Settings/Setting")
                    stored(node.Attributes("name").Value) = node.InnerText
                Next
            Else
                ' Import only happens when the file is missing, not when it is unreadable.
                stored = ImportOldUserConfig()
                ' Write the imported values to the plugin's own
                ' settings file right away.
                If stored.Count > 0 Then WriteStored(stored)
            End If
        Catch ex As Exception
        End Try
        Return stored
    End Function

    ''' <summary>
    ''' With an empty dictionary the root element has no children, so it fails
    ''' IsValidSettingsFile and the file on disk stays as it was.
    ''' </summary>
    Private Sub WriteStored(ByVal d As Dictionary(Of String, String))
        Try
            Directory.CreateDirectory(Paths.pathXMLSettings)
            ' No diagnostic log line per settings save. Failures
            ' still log.
            SaveSafely(FilePath, Sub(tmp As String)
                                     Dim xmlsettings As New XmlWriterSettings()
                                     xmlsettings.Indent = True
                                     Using writer As XmlWriter = XmlWriter.Create(tmp, xmlsettings)
                                         writer.WriteStartElement("Settings")
                                         For Each item As KeyValuePair(Of String, String) In d

                                             writer.WriteStartElement("Setting")
                                             writer.WriteAttributeString("name", item.Key)
                                             ' WriteString escapes markup characters, and
                                             ' ReadStored reads the value back through InnerText.
                                             writer.WriteString(item.Value)
                                             writer.WriteEndElement()
                                         Next
                                         writer.WriteEndElement()
                                     End Using

                                 End Sub, Not mBackedUpThisSession, log:=False)
            ' This is set only after SaveSafely returns. If the save throws, the next write
            ' tries the backup again.
            mBackedUpThisSession = True

        Catch ex As Exception
            ' A failed settings save must never throw into the app.
        End Try
    End Sub


    ' Reads the plugin's settings out of the <mUserConfigSection>
    ' sub section of the newest user.config of this application that
    ' holds it. This way the settings of the latest earlier version
    ' are carried over, so moving to the settings-file storage never
    ' loses the user's values.
    Private Function ImportOldUserConfig() As Dictionary(Of String, String)
        Dim results As New Dictionary(Of String, String)()
        Try
            Dim localAppData As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Dim newestFile As String = Nothing
            Dim newestTime As DateTime = DateTime.MinValue
            For Each companyFolder As String In Directory.GetDirectories(localAppData)
                Try
                    For Each appFolder As String In Directory.GetDirectories(companyFolder, "UCCNC.exe_Url_*")
                        ' AllDirectories also reaches the per-version subfolders below each
                        ' application folder.
                        For Each configFile As String In Directory.GetFiles(appFolder, "user.config", SearchOption.AllDirectories)
                            Dim write As DateTime = File.GetLastWriteTime(configFile)
                            ' The newest file by last write time wins, but only if its text
                            ' contains the opening tag of this plugin's section. On equal
                            ' times, the first one found is kept.
                            If DateTime.Compare(write, newestTime) > 0 AndAlso File.ReadAllText(configFile).Contains("<" & mUserConfigSection & ">") Then
                                newestFile = configFile
                                newestTime = write
                            End If
                        Next
                    Next
                Catch ex As UnauthorizedAccessException

                End Try
            Next
            If newestFile IsNot Nothing Then
                Dim doc As New XmlDocument()
                doc.Load(newestFile)
                ' The section name goes straight into the XPath, so it must be a plain XML
                ' element name.
                For Each setting As XmlNode In doc.SelectNodes("/configuration/userSettings/" & mUserConfigSection & "/setting")
                    Dim valueNode As XmlNode = setting.SelectSingleNode("value")
                    ' Entries without a value element are skipped.
                    If valueNode IsNot Nothing Then
                        results(setting.Attributes("name").Value) = valueNode.InnerText
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return results
    End Function

End Class


#End Region
#Region "Settings defaults files"
''' <summary>
''' Default values used when a control has no settings of its own
''' yet. The defaults files live in the defaults folder; when one is
''' missing or unreadable, a temporary copy of the embedded resource
''' of the same name is used instead.
''' </summary>
Friend Module DefaultsFiles

    ''' <summary>
    ''' Resolves the current defaults file of a given type, falling
    ''' back to a temporary copy of the embedded resource, and returns
    ''' its path or Nothing when none is available.
    ''' </summary>
    Friend Function ResolveDefaults(ByVal fileName As String) As String
        Dim defaultsPath As String = Path.Combine(Paths.pathXMLDefaults, fileName)
        ' A defaults file that fails validation is treated the same as a missing one.
        If IsValidSettingsFile(defaultsPath) Then Return defaultsPath

        Dim thisAssembly As Assembly = GetType(DefaultsFiles).Assembly
        ' This takes the first resource whose name ends with fileName, ignoring case, so the
        ' namespace prefix on resource names doesn't matter.
        Dim resourceName As String = thisAssembly.GetManifestResourceNames().FirstOrDefault(Function(n) n.EndsWith(fileName, StringComparison.OrdinalIgnoreCase))
        If resourceName Is Nothing Then Return Nothing

        Dim tempFolder As String = Path.Combine(Path.GetTempPath(), thisAssembly.GetName().Name & "_defaults")
        Directory.CreateDirectory(tempFolder)
        Dim seedPath As String = Path.Combine(tempFolder, fileName)
        Using source As Stream = thisAssembly.GetManifestResourceStream(resourceName)
            ' File.Create overwrites, so the temp copy is refreshed from the resource on every
            ' call. The resource itself is not validated.
            Using dest As FileStream = File.Create(seedPath)
                source.CopyTo(dest)
            End Using
        End Using

        Return seedPath
    End Function

    ''' <summary>
    ''' Whether a default settings file of the given type is available.
    ''' </summary>
    Friend Function HasDefaults(ByVal fileName As String) As Boolean
        ' Each call may extract the embedded resource to the temp folder again.
        Return ResolveDefaults(fileName) IsNot Nothing
    End Function

    ''' <summary>
    ''' Saves the active settings as plugin default. Optionally
    ''' removes the controls with machine specific settings.
    ''' </summary>
    Friend Sub SaveAsDefaults(ByVal fileName As String, ByVal writer As Action(Of String), Optional ByVal machineSpecificControls As String() = Nothing)
        Directory.CreateDirectory(Paths.pathXMLDefaults)
        SaveSafely(Path.Combine(Paths.pathXMLDefaults, fileName), Sub(tmp As String)
                                                                      writer(tmp)
                                                                      ' Remove the machine specific controls settings
                                                                      Dim doc As New XmlDocument()
                                                                      doc.Load(tmp)
                                                                      For Each controlname As String In If(machineSpecificControls, New String() {})
                                                                          ' Matches are copied to a list before any are
                                                                          ' removed, so removals cannot disturb the
                                                                          ' enumeration. A control name containing an
                                                                          ' apostrophe would break this XPath.
                                                                          For Each ControlNode As XmlNode In doc.SelectNodes("//Control[@Name='" & controlname & "']").Cast(Of XmlNode).ToList()
                                                                              ControlNode.ParentNode.RemoveChild(ControlNode)
                                                                          Next
                                                                      Next
                                                                      ' The trimmed document is saved back to the temp
                                                                      ' file before SaveSafely validates it. If every
                                                                      ' child was removed, validation fails and the old
                                                                      ' defaults stay.
                                                                      doc.Save(tmp)
                                                                  End Sub)
    End Sub

    ''' <summary>
    ''' Result of the first-startup inch/metric selection dialog.
    ''' </summary>
    Friend Enum FirstRunChoice
        Inch
        Metric
        ImportFile
        Skip
    End Enum

    ''' <summary>
    ''' Shows the first-startup dialog, where the user selects the
    ''' defaults units. Metric is only offered when the metric
    ''' defaults file is available.
    ''' </summary>
    Friend Function AskFirstRunChoice(ByVal owner As IWin32Window, ByVal appName As String, ByVal inchFile As String, ByVal mmFile As String) As FirstRunChoice
        Dim hasInch As Boolean = HasDefaults(inchFile)
        Dim hasMetric As Boolean = HasDefaults(mmFile)
        Using dlg As New Form With {.Text = appName & ": Welcome - first-time setup",
                                    .FormBorderStyle = FormBorderStyle.FixedDialog,
                                    .StartPosition = FormStartPosition.CenterScreen,
                                    .MaximizeBox = False,
                                    .MinimizeBox = False,
                                    .ShowInTaskbar = False,
                                    .TopMost = True,
                                    .ClientSize = New Size(440, 250)}
            Dim text As New Label With {.Location = New Point(14, 12), .Size = New Size(412, 54),
                                        .Text = "No saved settings were found, so this looks like a new install. Choose the starting values for your machine's units. You can change any setting afterwards and press Save Settings."}
            Dim rbInch As New RadioButton With {.Text = "Inch defaults", .Location = New Point(24, 74), .AutoSize = True, .Checked = hasInch, .Enabled = hasInch}
            ' Metric is preselected only when inch defaults are missing, and the file option
            ' only when neither set exists, so one enabled button always starts checked.
            Dim rbMetric As New RadioButton With {.Text = "Metric (mm) defaults", .Location = New Point(24, 100), .AutoSize = True, .Enabled = hasMetric, .Checked = hasInch = False AndAlso hasMetric}
            Dim rbImportFile = New RadioButton With {.Text = "Load settings from an existing XML file...", .Location = New Point(24, 126), .AutoSize = True, .Checked = Not hasInch AndAlso Not hasMetric}
            Dim rbSkipDefaults = New RadioButton With {.Text = "Skip - start with the built-in control values", .Location = New Point(24, 152), .AutoSize = True}
            Dim hintNoMetric As New Label With {.Location = New Point(40, 176), .Size = New Size(386, 32),
                                                .ForeColor = SystemColors.GrayText,
                                                .Text = If(hasMetric, "", "Metric defaults aren't available yet. Choose Skip, set up by hand, then use 'Save current settings as defaults'.")}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(262, 212), .Size = New Size(80, 26)}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(350, 212), .Size = New Size(80, 26)}
            dlg.Controls.AddRange(New Control() {text, rbInch, rbMetric, rbImportFile, rbSkipDefaults, hintNoMetric, btnOK, btnCancel})
            dlg.AcceptButton = btnOK
            dlg.CancelButton = btnCancel
            ' Cancel or closing the dialog gives the same result as choosing Skip.
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return FirstRunChoice.Skip
            If rbInch.Checked Then Return FirstRunChoice.Inch
            If rbMetric.Checked Then Return FirstRunChoice.Metric
            If rbImportFile.Checked Then Return FirstRunChoice.ImportFile
            Return FirstRunChoice.Skip
        End Using
    End Function

End Module
#End Region
#Region "Backup items"
''' <summary>
''' One dated backup file as listed for a restore.
''' </summary>
Friend Class BackupItem
    Public Path As String
    Public Tag As String
    Public Text As String

    ''' <summary>
    ''' List controls display an item's ToString, so restore lists show Text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
#End Region
