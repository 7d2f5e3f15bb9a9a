Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A plug-in started the way the host starts it, with a host window holding the focus, a pad state
''' file and the host's command lines captured.
''' </summary>
Friend NotInheritable Class PluginRun
    Implements IDisposable

    Friend Const PadFile As String = "xboxpad-state.txt"
    Friend ReadOnly Plugin As New UCCNCplugin()
    Friend ReadOnly Entry As New Plugininterface.Entry()
    Friend ReadOnly Window As New Form With {.Text = "host"}
    Private ReadOnly mLog As New StringWriter()
    Private ReadOnly mOldOut As TextWriter = Console.Out

    ''' <summary>
    ''' settingsXml, when given, is the profile's settings file before the start; without it the
    ''' plug-in starts on a file that sets nothing.
    ''' </summary>
    Friend Sub New(Optional ByVal settingsXml As String = "<ChildForm><Control Type=""System.Windows.Forms.CheckBox"" Name=""cbSbHold""><Checked>True</Checked></Control></ChildForm>",
                   Optional ByVal startup As Boolean = True)
        ResetFolder()
        If settingsXml IsNot Nothing Then File.WriteAllText(Paths.pathXMLSettings & "xboxcontroller.xml", settingsXml)
        Environment.SetEnvironmentVariable("XBOXPAD_STATE", Path.Combine(Path.GetTempPath(), PadFile))
        SetPad(0)
        Dim velocities As Double() = {3000, 3000, 1500, 3600, 3600, 3600}
        velocities.CopyTo(Entry.MaxVelocity, 0)
        ' The version check asks this machine, where nothing answers on port 9.
        Paths.url = "http://127.0.0.1:9/XBoxProVersion.txt"
        Console.SetOut(mLog)
        Plugin.Init_event(Entry)
        Window.Show()
        Window.Activate()
        Application.DoEvents()
        If startup Then Plugin.Startup_event()
    End Sub

    ''' <summary>An empty settings folder and no saved state left over from another test.</summary>
    Friend Shared Sub ResetFolder()
        If Directory.Exists(Paths.pathPluginDir) Then Directory.Delete(Paths.pathPluginDir, True)
        Directory.CreateDirectory(Paths.pathXMLSettings)
        SettingsFiles.mMainSettingsLoadFailed = False
    End Sub

    Friend ReadOnly Property Form As XBoxForm
        Get
            Return Plugin.myform
        End Get
    End Property

    ''' <summary>Writes the pad state file: buttons, triggers and sticks in XInput's raw numbers.</summary>
    Friend Shared Sub SetPad(ByVal buttons As Integer, Optional ByVal lt As Integer = 0, Optional ByVal rt As Integer = 0,
                             Optional ByVal lx As Integer = 0, Optional ByVal ly As Integer = 0,
                             Optional ByVal rx As Integer = 0, Optional ByVal ry As Integer = 0)
        File.WriteAllText(Path.Combine(Path.GetTempPath(), PadFile), String.Join(" ", buttons, lt, rt, lx, ly, rx, ry))
    End Sub

    ''' <summary>
    ''' Sets the pad and runs one host loop once a window of the program is active: the window manager
    ''' activates a window a moment after it is shown, or after the active one is hidden.
    ''' </summary>
    Friend Sub Loop_(ByVal buttons As Integer, Optional ByVal lt As Integer = 0, Optional ByVal rt As Integer = 0,
                     Optional ByVal lx As Integer = 0, Optional ByVal ly As Integer = 0,
                     Optional ByVal rx As Integer = 0, Optional ByVal ry As Integer = 0)
        SetPad(buttons, lt, rt, lx, ly, rx, ry)
        WaitFor(Function() System.Windows.Forms.Form.ActiveForm IsNot Nothing)
        Plugin.Loop_event()
    End Sub

    ''' <summary>Presses and releases the buttons, holding them past the hold time when hold is set.</summary>
    Friend Sub Click(ByVal buttons As Integer, Optional ByVal hold As Boolean = False)
        Loop_(buttons)
        If hold Then Thread.Sleep(UCCNCplugin.HoldTimeMs + 100)
        Loop_(0)
    End Sub

    ''' <summary>The host's command lines since the last call.</summary>
    Friend Function Commands() As String()
        Dim lines = mLog.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Trim()).ToArray()
        mLog.GetStringBuilder().Clear()
        Return lines
    End Function

    ''' <summary>Pumps the window messages until the condition holds, 10 s at most.</summary>
    Friend Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(10)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Plugin.Shutdown_event()
        Window.Dispose()
        Console.SetOut(mOldOut)
        File.Delete(Path.Combine(Path.GetTempPath(), PadFile))
    End Sub
End Class

''' <summary>XInput button bits.</summary>
Friend Module Pad
    Friend Const Up As Integer = &H1, Down As Integer = &H2, Left As Integer = &H4, Right As Integer = &H8
    Friend Const Start As Integer = &H10, Back As Integer = &H20, LeftClick As Integer = &H40, RightClick As Integer = &H80
    Friend Const LB As Integer = &H100, RB As Integer = &H200, A As Integer = &H1000, B As Integer = &H2000, X As Integer = &H4000, Y As Integer = &H8000
    Friend Const Full As Integer = 32767
End Module

''' <summary>
''' While it lives, every modal window that opens on this thread is answered with the given result,
''' so no test leaves a box waiting.
''' </summary>
Friend NotInheritable Class ModalAnswer
    Implements IDisposable
    Private ReadOnly mTimer As New System.Windows.Forms.Timer With {.Interval = 100}

    Friend Sub New(ByVal answer As DialogResult)
        AddHandler mTimer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                        box.DialogResult = answer
                                    Next
                                End Sub
        mTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub
End Class
