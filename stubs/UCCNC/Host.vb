' Stand-in for the host program UCCNC, doing the host's part for the plug-in and no more: it makes
' the plug-in interface Entry (profile and lit LEDs from the command line, fixed axis velocities),
' loads the plug-in, shows a host window whose button opens the plug-in's settings, runs the plug-in's
' loop on a background thread every 25 ms, and shuts the plug-in down when the window closes.
'
'   mono UCCNC.exe [profile=NAME] [led=NUMBER ...]
Imports System.Threading

Module Host
    ''' <summary>Maximum velocities of X Y Z A B C, in units per minute.</summary>
    Private ReadOnly AxisMaxVelocity As Double() = {3000, 3000, 1500, 3600, 3600, 3600}

    <STAThread>
    Sub Main(ByVal args As String())
        Dim uc As New Plugininterface.Entry()
        AxisMaxVelocity.CopyTo(uc.MaxVelocity, 0)
        For Each arg In args
            If arg.StartsWith("profile=", StringComparison.OrdinalIgnoreCase) Then uc.ProfileName = arg.Substring(8)
            If arg.StartsWith("led=", StringComparison.OrdinalIgnoreCase) Then uc.LitLEDs.Add(CInt(arg.Substring(4)))
        Next

        Application.EnableVisualStyles()
        Dim plugin As New Xboxcontroller.Plugins.UCCNCplugin()
        plugin.Init_event(uc)

        Dim window As New Form With {.Text = "UCCNC stand-in host" & If(uc.ProfileName.Length > 0, " - profile " & uc.ProfileName, ""),
                                     .ClientSize = New Size(380, 110), .StartPosition = FormStartPosition.CenterScreen}
        Dim configure As New Button With {.Text = "Plug-in settings (Configure)", .Location = New Point(20, 20), .Size = New Size(340, 32)}
        Dim info As New Label With {.Text = "The host writes each machine command to standard output.", .Location = New Point(20, 66), .AutoSize = True}
        AddHandler configure.Click, Sub() plugin.Configure_event()
        window.Controls.Add(configure)
        window.Controls.Add(info)

        Dim running As Boolean = True
        Dim loopThread As New Thread(Sub()
                                         While running
                                             plugin.Loop_event()
                                             Thread.Sleep(25)
                                         End While
                                     End Sub) With {.IsBackground = True}
        AddHandler window.Shown, Sub()
                                     plugin.Startup_event()
                                     loopThread.Start()
                                 End Sub
        AddHandler window.FormClosing, Sub()
                                           running = False
                                           ' The loop may be waiting for this thread, so messages
                                           ' are pumped until it ends.
                                           While loopThread.IsAlive
                                               Application.DoEvents()
                                           End While
                                           plugin.Shutdown_event()
                                       End Sub
        Application.Run(window)
    End Sub
End Module
