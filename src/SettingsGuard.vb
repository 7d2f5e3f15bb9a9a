Imports System.IO

''' <summary>
''' Where settings files live and which one startup loads, in one place:
'''
'''   Startup:  the profile's own file; if that profile was never saved yet, the plain
'''             file - one dialog (ChooseLoadPath) when the file turns out to be damaged.
'''   Save:     always to the profile's own file.
''' </summary>
Friend Module SettingsGuard
    ''' <summary>The defaults file name.</summary>
    Friend Const DEFAULTS_FILE As String = "XBoxController-defaults.xml"
    ''' <summary>Defaults file names, one per unit system.</summary>
    Friend Const DEFAULTS_INCH As String = "XBoxController-defaults-inch.xml"
    Friend Const DEFAULTS_MM As String = "XBoxController-defaults-mm.xml"

    ''' <summary>The settings file name for a profile. The empty (default) profile is the
    ''' one plain file; other profiles add their name before the extension,
    ''' E.G. xboxcontroller_cnc.xml.</summary>
    Friend Function SettingsFileName(ByVal profile As String) As String
        ' Nothing and "" both map to the plain file.
        If String.IsNullOrEmpty(profile) Then Return "xboxcontroller.xml"
        Return "xboxcontroller_" & profile & ".xml"
    End Function

    ''' <summary>Full path of the active profile's settings file, for
    ''' SAVING: always the profile's own file.</summary>
    Friend Function SettingsSavePath(ByVal profile As String) As String
        Return Path.Combine(Paths.pathXMLSettings, SettingsFileName(profile))
    End Function

    ''' <summary>The settings file startup opens, or Nothing when there's nothing yet:
    ''' the profile's own file if on disk (legacy Documents location included), else the
    ''' plain file, else nothing.</summary>
    Friend Function FindExistingSettings(ByVal profile As String) As String
        Dim candidates As New List(Of String)
        ' The profile's own file is tried before the plain one, so an unsaved profile starts from
        ' the plain file's settings.
        If Not String.IsNullOrEmpty(profile) Then candidates.Add(SettingsFileName(profile))
        candidates.Add(SettingsFileName(Nothing))
        For Each fileName In candidates
            ' The settings folder is checked before the legacy one. When both hold the file, the
            ' settings folder wins.
            For Each folder In {Paths.pathXMLSettings, Paths.pathLegacySettings}
                Dim fullPath = Path.Combine(folder, fileName)
                If File.Exists(fullPath) Then Return fullPath
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>True for a settings file outside the settings folder (the legacy
    ''' Documents location) - such loads aren't auto backed up.</summary>
    Friend Function IsLegacyPath(ByVal path As String) As Boolean
        ' This is a plain prefix test, so it only holds for paths built from pathXMLSettings with
        ' its exact spelling (case aside).
        Return Not path.StartsWith(Paths.pathXMLSettings, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The chosen file simply opens when sound (backed up first unless it is a
    ''' legacy path); when damaged:
    ''' <list type="bullet">
    ''' <item>a backup exists -> the newest backup is offered (YES/NO)</item>
    ''' <item>otherwise -> defaults load with a notice; outside the legacy location the
    '''       "LoadFailed" flag is set so this session doesn't save over the file</item>
    ''' </list>
    ''' Returns the path to open, or Nothing to keep defaults.</summary>
    Friend Function ChooseLoadPath(ByVal owner As IWin32Window, ByVal xmlpath As String) As String
        If SettingsFiles.IsValidSettingsFile(xmlpath) Then
            ' The backup is taken at load, before anything this session saves over the file.
            If Not IsLegacyPath(xmlpath) Then SettingsFiles.BackupIfValid(xmlpath)
            Return xmlpath
        End If
        'Damaged (or empty) file.
        Dim newest = SettingsFiles.NewestBackup(xmlpath)
        ' With no backup there is no question. Answering No falls through to defaults.
        If newest IsNot Nothing AndAlso XBoxMsgBox.Show(owner,
                "The settings file " & xmlpath & " is damaged or empty." & vbCrLf & vbCrLf &
                "Load the newest backup instead?" & vbCrLf & newest,
                "XBox Controller Pro: settings file damaged", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ' The backup is opened where it lies; the damaged file is left untouched here.
            Return newest
        End If
        'The latch keeps this session's save away from the file: the
        'original content stays protected - and fixable - in the damaged file.
        If Not IsLegacyPath(xmlpath) Then SettingsFiles.mMainSettingsLoadFailed = True
        XBoxMsgBox.Show(owner,
                "The settings file " & xmlpath & " could not be read. Defaults are in use" &
                If(IsLegacyPath(xmlpath), ".", " and settings will NOT be auto-saved this session, so the file isn't overwritten." & vbCrLf &
                    "Backups are in the Backups folder beside it."),
                "XBox Controller Pro: settings not loaded")
        ' Nothing tells the caller to keep defaults.
        Return Nothing
    End Function
End Module
