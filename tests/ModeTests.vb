''' <summary>Mode changes with Back, and the quick menu on the pad in setup mode.</summary>
Public Class ModeTests
    <Fact>
    Public Sub BackTapAndHoldChangeTheModes()
        Using run As New PluginRun()
            Dim p = run.Plugin
            ' Click presses in one loop and releases in the next. A tap of Back enters setup mode
            ' with the mapping overlay shown, and a second tap leaves it.
            run.Click(Pad.Back)
            Assert.Equal(XBoxEnums.ControlMode.SetupMode, p.ControllerMode)
            Assert.True(p.MappingShown)
            run.Click(Pad.Back)
            Assert.Equal(XBoxEnums.ControlMode.PendantMode, p.ControllerMode)
            Assert.False(p.MappingShown)
            ' Holding Back only starts the countdown. The mode changes on the release loop after
            ' HoldTimeMs has passed, so the sleep adds 100 ms of margin.
            run.Loop_(Pad.Back)
            Assert.True(p.HoldActive)
            Assert.Equal("Mouse mode", p.HoldFunction)
            Threading.Thread.Sleep(UCCNCplugin.HoldTimeMs + 100)
            run.Loop_(0)
            Assert.Equal(XBoxEnums.ControlMode.MouseMode, p.ControllerMode)
            Assert.True(p.mouse.Enabled)
            ' In menu mode A sends Enter to the active window instead of a left click.
            Dim enterSeen = False
            ' KeyPreview lets each form's KeyDown see Enter even when a child control has the
            ' focus. The key comes through the X display, not straight from the call, so WaitFor
            ' pumps messages until it arrives.
            For Each open In Application.OpenForms.Cast(Of Form)().ToList()
                open.KeyPreview = True
                AddHandler open.KeyDown, Sub(sender, e) enterSeen = enterSeen OrElse e.KeyCode = Keys.Enter
            Next
            p.mouse.MenuMode = True
            run.Loop_(Pad.A)
            PluginRun.WaitFor(Function() enterSeen)
            run.Loop_(0)
            p.mouse.MenuMode = False
            Assert.True(enterSeen)
            ' In mouse mode a tap of Back leaves the mode alone. Only a hold brings pendant mode
            ' back, and it turns the mouse off.
            run.Click(Pad.Back)
            Assert.Equal(XBoxEnums.ControlMode.MouseMode, p.ControllerMode)
            run.Click(Pad.Back, hold:=True)
            Assert.Equal(XBoxEnums.ControlMode.PendantMode, p.ControllerMode)
            Assert.False(p.mouse.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheMenuButtonsSelectChangeAndClose()
        Using run As New PluginRun()
            Dim f = run.Form
            run.Click(Pad.Back)
            ' In setup mode the d-pad and A drive the quick menu instead of jogging. Down moves
            ' the selection to the speed set, and A then checks set 2.
            run.Click(Pad.Right) ' jog step 1 -> 2
            Assert.True(f.rbJogStep2.Checked)
            run.Click(Pad.Left)
            Assert.True(f.rbJogStep1.Checked)
            run.Click(Pad.Down) ' the speed set
            run.Click(Pad.A)
            Assert.True(f.rbLSGrp2.Checked)
            run.Click(Pad.Up)
            run.Click(Pad.Up) ' wraps to set 2, right stick Y
            ' RB raises the selected value by 10, from 200 to 210. Set 2 is active after A, so its
            ' live box follows, and LB takes it back down.
            run.Click(Pad.RB)
            Assert.Equal(210D, f.nudRSY2.Value)
            Assert.Equal(210D, f.nudMaxVelRSV.Value)
            run.Click(Pad.LB)
            Assert.Equal(200D, f.nudRSY2.Value)
            ' B, Y and Back each close the menu, back to pendant mode with the overlay hidden. The
            ' tap of Back at the end reopens it for the next button.
            For Each close In {Pad.B, Pad.Y, Pad.Back}
                Assert.Equal(XBoxEnums.ControlMode.SetupMode, run.Plugin.ControllerMode)
                run.Click(close)
                Assert.Equal(XBoxEnums.ControlMode.PendantMode, run.Plugin.ControllerMode)
                Assert.False(run.Plugin.MappingShown)
                run.Click(Pad.Back)
            Next
            ' No line reached the host, so no menu button turned into a machine command.
            Assert.Empty(run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub ATapMovesOneNotchAndHoldingRepeatsWithAGrowingStep()
        Using run As New PluginRun()
            run.Click(Pad.Back)
            ' Four loops stay under MenuRepeatDelayLoops, so the press counts once and the jog
            ' step goes from 1 to 2.
            For i As Integer = 1 To 4 ' a tap of 0.1 s
                run.Loop_(Pad.Right)
            Next
            run.Loop_(0)
            Assert.True(run.Form.rbJogStep2.Checked)
            run.Click(Pad.Down)
            run.Click(Pad.Down) ' set 1, left stick X
            ' Holding for ten loops past the delay starts repeating, and the repeat step grows
            ' from 1 to 5. From 1000 this gives 1000 − 1 − 6×1 − 4×5 = 973.
            For i As Integer = 1 To UCCNCplugin.MenuRepeatDelayLoops + 10
                run.Loop_(Pad.Left)
            Next
            run.Loop_(0)
            ' the press, then past the delay six loops of 1 and four of 5
            Assert.Equal(973D, run.Form.nudLSX.Value)
        End Using
    End Sub

    <Fact>
    Public Sub HidingTheOverlayGivesPendantModeBack()
        Using run As New PluginRun()
            run.Click(Pad.Back)
            ' The xdotool call waits for the visible "Button mapping" window and double-clicks
            ' inside it, which hides the overlay. One loop after IsShown turns false, the plug-in
            ' is back in pendant mode, as Up's step jog shows.
            Diagnostics.Process.Start("xdotool", "search --sync --onlyvisible --name ""^Button mapping$"" mousemove --window %1 20 20 click --repeat 2 --delay 80 1").WaitForExit(10000)
            PluginRun.WaitFor(Function() Not run.Plugin.overlay.IsShown)
            run.Loop_(0)
            Assert.Equal(XBoxEnums.ControlMode.PendantMode, run.Plugin.ControllerMode)
            run.Click(Pad.Up)
            Assert.Equal({"Code G91 G0 Y0.01", "Code G90"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub DisplayOnlyLeavesTheOverlayShown()
        Using run As New PluginRun()
            ' An action word wider than the action column is left whole on its continuation line.
            run.Form.CmbBox_APress.Text = "Go " & New String("W"c, 80)
            ' A wrap that never ends would freeze this thread; the watchdog ends the run instead.
            Using New Threading.Timer(Sub(state) Environment.FailFast("The overlay's word wrap never ended."), Nothing, 30000, Threading.Timeout.Infinite)
                run.Click(Pad.Back)
                ' X in setup mode returns to pendant mode but leaves the overlay on screen. It
                ' sends nothing to the machine.
                run.Click(Pad.X)
            End Using
            Assert.Equal(XBoxEnums.ControlMode.PendantMode, run.Plugin.ControllerMode)
            Assert.True(run.Plugin.MappingShown)
            Assert.True(run.Plugin.overlay.IsShown)
            Assert.Empty(run.Commands())
        End Using
    End Sub
End Class
