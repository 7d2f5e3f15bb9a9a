Imports System.IO
Imports System.Net
Imports System.Net.Cache

Friend NotInheritable Class MyVersionCheck
    ' The version-decision core and its messages.

    Private Const Title As String = "Online Version Check"

    ''' <summary>
    ''' Only shared members, so no instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The real check, run off the UI thread - the version page is fetched over the
    ''' network, and a slow or half-dead connection must never freeze the form. The
    ''' outcome is reported back on `owner`'s thread: onStatus (when given) gets a
    ''' one-line status, and a message tells the user what happened.
    ''' </summary>
    Friend Shared Sub CheckInBackground(ByVal owner As Form, ByVal currentVersion As String,
                                        ByVal url As String, ByVal tellIfCurrent As Boolean,
                                        Optional ByVal onStatus As Action(Of String) = Nothing)
        Task.Run(Sub()
                     Dim webVersion As String = ""
                     Dim result = Compare(currentVersion, url, webVersion)
                     Try
                         ' BeginInvoke on a disposed form throws. The form can still close after
                         ' this test, which the Catch covers.
                         If owner.IsDisposed Then Return
                         ' BeginInvoke, not Invoke, so the worker never waits on the UI thread.
                         ' The lambda needs the Action cast because BeginInvoke takes a Delegate.
                         owner.BeginInvoke(CType(
                             Sub()
                                 'Always refresh the status line, even when no message follows.
                                 If onStatus IsNot Nothing Then onStatus(StatusText(result, webVersion))
                                 Report(owner, result, webVersion, tellIfCurrent)
                             End Sub, Action))
                     Catch
                         'The form went away while the (slow off-thread) check ran - fine.
                     End Try
                 End Sub)
    End Sub

    ''' <summary>The one line a version status box shows for a completed check.</summary>
    Private Shared Function StatusText(ByVal result As Outcome, ByVal webVersion As String) As String
        Select Case result
            Case Outcome.Newer : Return "newer version " & webVersion & " available"
            Case Outcome.UpToDate : Return "up to date (online: " & webVersion & ")"
            Case Outcome.NewerHere : Return "this version is newer than the online " & webVersion
            Case Outcome.Unreadable : Return "online version could not be read"
            ' This covers NotReached.
            Case Else : Return "could not reach the version file (offline?)"
        End Select
    End Function

    Private Shared Function Compare(ByVal currentVersion As String, ByVal url As String,
                                    ByRef webVersion As String) As Outcome
        Dim cur = Parse(currentVersion)
        ' An unreadable installed version ends here with no fetch, and webVersion stays "".
        If cur Is Nothing Then Return Outcome.Unreadable
        'ONLY the network leg can classify the reach-the-file failure as "offline?" - the
        'parse failures below mean the file WAS reached, it's just not readable.
        Dim web As String
        Try
            web = Download(url)
        Catch
            ' Any failure becomes NotReached: timeout, DNS, or an HTTP error status (GetResponse
            ' throws on those).
            Return Outcome.NotReached
        End Try
        webVersion = web.Trim().TrimStart(ChrW(&HFEFF)) 'drop a BOM so the parse (and the message) stay clean
        Dim remote = Parse(webVersion)
        If remote Is Nothing Then Return Outcome.Unreadable
        ' The comparison is numeric, major first. Online 2.3 against installed 2.10 gives 3 < 10,
        ' so NewerHere, where a string compare would say Newer.
        If remote(0) <> cur(0) Then Return If(remote(0) > cur(0), Outcome.Newer, Outcome.NewerHere)
        If remote(1) <> cur(1) Then Return If(remote(1) > cur(1), Outcome.Newer, Outcome.NewerHere)
        ' A third part never counts: 2.3.9 online against 2.3.1 installed is UpToDate.
        Return Outcome.UpToDate
    End Function

    ''' <summary>
    ''' A dot-version "A.B[.C]" as {first, second} - the trailing part is irrelevant.
    ''' Nothing when it won't read: a webserver can hand back a 200 with an HTML error
    ''' body, so "fetched OK" never means "the file reads OK".
    ''' </summary>
    Private Shared Function Parse(ByVal version As String) As Integer()
        If version Is Nothing Then Return Nothing
        ' "1.2.3" gives {1, 2}. "1" or "v1.2" gives Nothing.
        Dim parts = version.Trim().TrimStart(ChrW(&HFEFF)).Split("."c)
        If parts.Length < 2 Then Return Nothing
        Dim major As Integer
        Dim minor As Integer
        If Not Integer.TryParse(parts(0).Trim(), major) OrElse
           Not Integer.TryParse(parts(1).Trim(), minor) Then Return Nothing
        Return {major, minor}
    End Function

    Private Shared Function Download(ByVal url As String) As String
        Dim req = CType(WebRequest.Create(url), HttpWebRequest)
        ' In milliseconds: up to 6 s to get a response, plus up to 6 s per body read.
        req.Timeout = 6000
        req.ReadWriteTimeout = 6000
        req.UserAgent = "XBoxControllerPro" 'some servers answer a real User-Agent, not the library default
        'Never serve the file from a cache - a stale cached copy comparing equal to the
        'installed version would read as "up to date" while a newer version is live.
        req.CachePolicy = New RequestCachePolicy(RequestCacheLevel.NoCacheNoStore)
        Using response = req.GetResponse(),
              reader = New StreamReader(response.GetResponseStream())
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Shared Sub Report(ByVal owner As Form, ByVal result As Outcome,
                              ByVal webVersion As String, ByVal tellIfCurrent As Boolean)
        ' Newer is always told. Every other outcome speaks only when tellIfCurrent is set.
        Select Case result
            Case Outcome.Newer
                Tell(owner, "A newer version of XBox Controller Pro, ver " & webVersion & " is available for download." &
                            "  Please visit www.SelviVia.com for latest download.")
            Case Outcome.UpToDate
                If tellIfCurrent Then Tell(owner, "XBox Controller Pro is up to date!")
            Case Outcome.NewerHere
                If tellIfCurrent Then Tell(owner, "You have a version way newer than available...Test version ?! :) ")
            Case Outcome.Unreadable
                If tellIfCurrent Then Tell(owner, "The online version information could not be read.")
            Case Outcome.NotReached
                If tellIfCurrent Then Tell(owner, "Not online, or the version file could not be reached. Can't check for a new version.")
        End Select
    End Sub

    Private Shared Sub Tell(ByVal owner As Form, ByVal text As String)
        If owner.IsDisposed Then Return
        ' The box is centred on the owner only when the owner can be seen. A hidden or minimized
        ' owner gets an unowned box instead.
        If owner.Visible AndAlso owner.WindowState <> FormWindowState.Minimized Then
            Using New Centered_MessageBox(owner)
                XBoxMsgBox.Show(owner, text, Title)
            End Using
        Else
            XBoxMsgBox.Show(text, Title)
        End If
    End Sub

    Private Enum Outcome
        Newer 'server hosts a newer version
        UpToDate 'versions match
        NewerHere 'this copy is ahead of the server
        Unreadable 'the file was reached but a version won't read out of it
        NotReached 'the version file couldn't be reached (offline?)
    End Enum
End Class
