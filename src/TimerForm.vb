Imports System.Runtime.InteropServices

''' <summary>
''' A borderless, semi-transparent, topmost bar that counts down a long-press hold. ShowTimer starts
''' it, and it hides itself at zero or when KillTimer is called.
''' </summary>
Public Class TimerForm
    Private Const WS_EX_TOOLWINDOW As Integer = &H80 ' don't show in alt-tab
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000 ' Don't activate window when shown
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HT_CAPTION As Integer = &H2

    Public UC As Plugininterface.Entry
    <System.Runtime.InteropServices.DllImportAttribute("user32.dll")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Int32
    End Function
    <System.Runtime.InteropServices.DllImportAttribute("user32.dll")>
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim params As CreateParams = MyBase.CreateParams
            ' NOACTIVATE together with ShowWithoutActivation keeps keyboard focus in the main
            ' window when the bar appears.
            params.ExStyle = params.ExStyle Or WS_EX_NOACTIVATE Or WS_EX_TOOLWINDOW
            Return params
        End Get
    End Property

    ' Form1_MouseDown() will be called when the user
    ' left clicks on the form
    Friend Pluginmain As Plugins.UCCNCplugin
    Private MainForm As Plugins.XBoxForm
    Public Sub New(holdTime As Short, Pluginmain As Plugins.UCCNCplugin, Optional opacity As Integer = 40)
        UC = Pluginmain.UC
        Me.Pluginmain = Pluginmain
        MainForm = Pluginmain.myform

        timerDuration = holdTime * 1000     'timer duration in seconds
        InitializeComponent()
        ' ShowTimer resets closetime before the timer is started, so this value is replaced on
        ' every showing.
        closetime = holdTime * 10000
        Me.Opacity = opacity / 100
        Dim temp As IntPtr = Me.Handle     'FORCES windows to create a handle for the form even if hidden !!!!!!

    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Called when the user clicks-and-holds and moves the form....
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Releasing capture and then sending a caption hit makes Windows drag the borderless
            ' form as if by its title bar.
            Call ReleaseCapture()
            Call SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Dim i As Short = 0
    Dim closetime As Single

    Private WithEvents timer As New System.Windows.Forms.Timer
    Private Sub StartTimer()

        timer.Start()
    End Sub


    Private Sub StopTimer()
        timer.Stop()
    End Sub

    Private Sub ResetTimer()
        ProgressBar1.Value = 0
    End Sub

    Private Sub ResultForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        saveState()
    End Sub
    Private Sub saveState()
        ' A maximized size is never saved as the normal size. The location is still saved whenever
        ' centring is off.
        If Me.WindowState <> FormWindowState.Maximized Then
            My.Settings.OutputBoxSize = Me.Size
            My.Settings.OutputBoxLocation = Me.Location
        End If
        If MainForm.cbCenterResult.Checked = False Then
            My.Settings.OutputBoxLocation = Me.Location
        End If

        My.Settings.Save()
    End Sub

    Private Sub ResultForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = MainForm.btnResultBackColor.BackColor
        Me.Opacity = MainForm.nudOverlayOpacity.Value / 100
    End Sub

    ''' <summary>
    ''' closetime is in milliseconds and drops by 50 on each 50 ms tick. Value is clamped at Minimum
    ''' because a ProgressBar rejects values below it.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        closetime -= 50

        If closetime >= ProgressBar1.Minimum Then
            ProgressBar1.Value = closetime
        Else
            ProgressBar1.Value = ProgressBar1.Minimum
        End If
        lblInfo.Text = "Long Press Hold In: " & Helpers.fn(ProgressBar1.Value / 1000, 2) & If(mWhat.Length > 0, "   >   " & mWhat, "")

        If ProgressBar1.Value = ProgressBar1.Minimum Then
            StopTimer()
            [Hide]()
        End If

    End Sub

    Dim mWhat As String = ""
    Friend Sub ShowTimer(time As Single, Optional ByVal opacity As Integer = 40, Optional ByVal what As String = "")
        ' Turns Nothing into an empty string, because Timer_Tick reads mWhat.Length.
        mWhat = If(what, "")
        Me.BackColor = MainForm.btnResultBackColor.BackColor
        lblInfo.ForeColor = MainForm.btnResultTextColor.BackColor
        Me.Opacity = MainForm.nudOverlayOpacity.Value / 100
        lblInfo.Text = ""
        ProgressBar1.Minimum = 0
        ' The bar covers 80% of the requested time in milliseconds. For example, time 2.5 gives
        ' 2000, which is 40 ticks, or about 2 s.
        ProgressBar1.Maximum = CInt(time * 1000 * 0.8)
        ProgressBar1.Value = CInt(time * 1000 * 0.8)
        closetime = time * 1000 * 0.8
        ' This must match the 50 subtracted in Timer_Tick, or the shown seconds drift from real
        ' time.
        timer.Interval = 50

        Me.BackColor = MainForm.btnResultBackColor.BackColor
        Me.Opacity = MainForm.nudOverlayOpacity.Value / 100

        Me.Show()
        ' The last assignment wins: the percent argument overrides the overlay setting above and
        ' the one that the first Show's Load sets, so 40 gives 0.4.
        Me.Opacity = opacity / 100
        Me.TopMost = True

        ' Get the Width of the primary screen of the user.
        Dim ScreenWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width

        ' Get the Height of the primary screen of the user.
        Dim ScreenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height

        ' Set the width of the form to the width of the screen.
        Me.Width = ScreenWidth

        ' Set the height of the form to a quarter of the height of the screen.
        Me.Height = CInt(ScreenHeight / 4)
        ' Get the X location where the form should be placed.
        Dim xCoord As Integer
        Dim yCoord As Integer

        ' The form is as wide as the screen, so xCoord is 0 either way. Centred on a 1080-pixel
        ' working area, the height is 270 and y is 405.
        If MainForm.cbCenterResult.Checked Then

            ' Get the Y location where the form should be placed.
            yCoord = CInt((ScreenHeight / 2) - (Me.Height / 2))
            xCoord = CInt((ScreenWidth / 2) - (Me.Width / 2))

            ' Position the form manually.
            Me.StartPosition = FormStartPosition.Manual

            ' And set the form's new location.  
            Me.Location = New Point(xCoord, yCoord)
        Else
            xCoord = CInt((ScreenWidth / 2) - (Me.Width / 2))
            ' Position the form manually.
            Me.StartPosition = FormStartPosition.Manual


            ' And set the form's new location.  
            Me.Location = New Point(xCoord, 0)
        End If


        StartTimer()
    End Sub

    Dim timerDuration As Integer

    ''' <summary>
    ''' Leaves the bar's value as it is; the next ShowTimer resets it.
    ''' </summary>
    Friend Sub KillTimer()
        timer.Stop()
        Me.Hide()
    End Sub

End Class
