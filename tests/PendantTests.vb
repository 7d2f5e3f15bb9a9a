''' <summary>Pendant mode: stick jogs, jog-step pick, step jogs and button actions.</summary>
Public Class PendantTests
    ''' <summary>
    ''' Half is a partial deflection, about 61% of Pad.Full. The test only needs a speed clearly
    ''' below the full 1000.
    ''' </summary>
    Private Const Half As Integer = 20000

    <Fact>
    Public Sub TheTriggerGatesOpenAndCloseStickJogging()
        Using run As New PluginRun()
            Dim f = run.Form
            ' With two-trigger enabling, LT alone sends nothing. Both triggers start the jog, and
            ' dropping LT while the stick is still pushed stops it.
            f.rbDubTrigEnable.Checked = True
            run.Loop_(0, lt:=255, ly:=Pad.Full)
            Assert.Empty(run.Commands())
            run.Loop_(0, lt:=255, rt:=255, ly:=Pad.Full)
            Assert.Equal({"JogOnSpeed Y + 1000"}, run.Commands())
            run.Loop_(0, rt:=255, ly:=Pad.Full)
            Assert.Equal({"StopJog Y"}, run.Commands())
            ' With single-trigger enabling, RT alone opens the gate and releasing it stops the
            ' jog. With cbEnableMain off, nothing is sent even with the trigger and the stick.
            f.rbSingTrigEnable.Checked = True
            run.Loop_(0, rt:=255, ly:=Pad.Full)
            Assert.Equal({"JogOnSpeed Y + 1000"}, run.Commands())
            run.Loop_(0, ly:=Pad.Full)
            Assert.Equal({"StopJog Y"}, run.Commands())
            f.cbEnableMain.Checked = False
            run.Loop_(0, rt:=255, ly:=Pad.Full)
            Assert.Empty(run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub VelocityTriggersHalveTheStickAndPullingThemDoublesIt()
        Using run As New PluginRun()
            ' In velocity-trigger mode the stick alone jogs at half of the 1000 maximum, and
            ' pulling LT raises it to the full 1000.
            run.Form.rbVelTrigger.Checked = True
            run.Loop_(0, lx:=Pad.Full)
            Assert.Equal({"JogOnSpeed X + 500"}, run.Commands())
            run.Loop_(0, lt:=255, lx:=Pad.Full)
            Assert.Equal({"JogOnSpeed X + 1000"}, run.Commands())
            ' The left stick back at rest stops the X jog. The right stick's X push with RT gives
            ' no jog line of its own.
            run.Loop_(0, rt:=255, rx:=-Pad.Full, ry:=0)
            Assert.Equal({"StopJog X"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub TheSpeedSetpointIsCappedByTheAxisMaximum()
        Using run As New PluginRun()
            Dim f = run.Form
            ' The 2000 setpoint is capped at Z's 1500 but passes on Y, whose maximum is 3000. With
            ' cbRSMaxVel off, the axis maximum of 3000 itself is used.
            f.rbVelTrigger.Checked = True
            f.comboBoxRYStick.Text = "Zaxis"
            f.nudMaxVelRSV.Value = 2000
            run.Loop_(0, rt:=255, ry:=Pad.Full)
            Assert.Equal({"JogOnSpeed Z + 1500"}, run.Commands())
            ' A rest loop stops the jog, and the Commands call throws its StopJog line away, so
            ' the next assertion sees only the new jog.
            run.Loop_(0)
            run.Commands()
            f.comboBoxRYStick.Text = "Yaxis"
            run.Loop_(0, rt:=255, ry:=Pad.Full)
            Assert.Equal({"JogOnSpeed Y + 2000"}, run.Commands())
            run.Loop_(0)
            run.Commands()
            f.cbRSMaxVel.Checked = False
            run.Loop_(0, rt:=255, ry:=Pad.Full)
            Assert.Equal({"JogOnSpeed Y + 3000"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub AReversedAxisJogsTheOtherWay()
        Using run As New PluginRun()
            ' A reversed assignment turns a full positive push into a minus jog of the same speed.
            run.Form.comboBoxLXStick.Text = "Rev_Xaxis"
            run.Loop_(0, lt:=255, lx:=Pad.Full)
            Assert.Equal({"JogOnSpeed X - 1000"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub JogOnSpeedIsSentOnlyWhenTheSpeedChangesByATenth()
        Using run As New PluginRun()
            run.Loop_(0, lt:=255, ly:=Half)
            Dim first = run.Commands()
            Assert.Single(first)
            Assert.StartsWith("JogOnSpeed Y + 4", first(0))
            ' A push 300 units further moves the speed too little to resend. A full push, a
            ' reversal and a rest each send a new line.
            run.Loop_(0, lt:=255, ly:=Half + 300)
            Assert.Empty(run.Commands())
            run.Loop_(0, lt:=255, ly:=Pad.Full)
            Assert.Equal({"JogOnSpeed Y + 1000"}, run.Commands())
            run.Loop_(0, lt:=255, ly:=-Pad.Full)
            Assert.Equal({"JogOnSpeed Y - 1000"}, run.Commands())
            run.Loop_(0, lt:=255)
            Assert.Equal({"StopJog Y"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub DPadAndBumpersStepJogWithTheSelectedStep()
        Using run As New PluginRun()
            ' By default Up/Down jog Y plus/minus, Left/Right jog X minus/plus, and LB/RB jog Z
            ' plus/minus. Each move is a relative G91 G0 by jog step 1's 0.01, then G90 to return
            ' to absolute mode.
            For Each button In {Pad.Up, Pad.Down, Pad.Left, Pad.Right, Pad.LB, Pad.RB}
                run.Click(button)
            Next
            Assert.Equal({"Code G91 G0 Y0.01", "Code G90", "Code G91 G0 Y-0.01", "Code G90",
                          "Code G91 G0 X-0.01", "Code G90", "Code G91 G0 X0.01", "Code G90",
                          "Code G91 G0 Z0.01", "Code G90", "Code G91 G0 Z-0.01", "Code G90"}, run.Commands())
            ' With cbCustomDpad checked, the d-pad runs the button number typed in its box instead
            ' of a step jog.
            run.Form.cbCustomDpad.Checked = True
            run.Form.CmbBox_DUpPress.Text = "128"
            run.Click(Pad.Up)
            Assert.Equal({"Callbutton 128"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub TheRightStickPicksTheJogStepWithinOneToFour()
        Using run As New PluginRun()
            Dim f = run.Form
            ' A push counts only after a rest loop, one notch per push. Four pushes from 1 would
            ' pass 4, yet the step stays at 4.
            For i As Integer = 1 To 4
                run.Loop_(0, rx:=Pad.Full)
                run.Loop_(0)
            Next
            Assert.True(f.rbJogStep4.Checked)
            run.Loop_(0, rx:=-Pad.Full)
            Assert.True(f.rbJogStep3.Checked)
            run.Loop_(0, rx:=-Pad.Full)
            Assert.True(f.rbJogStep3.Checked) ' still the same push
            ' Three more pushes from 3 would go below 1, and the step stops at 1.
            For i As Integer = 1 To 3
                run.Loop_(0)
                run.Loop_(0, rx:=-Pad.Full)
            Next
            Assert.True(f.rbJogStep1.Checked)
            ' With cbJSTrigEnab checked, a push without LT does nothing. A push already under way
            ' when LT is pulled still doesn't count; it needs a rest with LT held, then a new
            ' push.
            f.cbJSTrigEnab.Checked = True
            run.Loop_(0)
            run.Loop_(0, rx:=Pad.Full)
            Assert.True(f.rbJogStep1.Checked)
            run.Loop_(0, lt:=255, rx:=Pad.Full)
            Assert.True(f.rbJogStep1.Checked) ' still the same push
            run.Loop_(0, lt:=255)
            run.Loop_(0, lt:=255, rx:=Pad.Full)
            Assert.True(f.rbJogStep2.Checked)
            ' Picking the jog step sends nothing to the machine.
            Assert.Empty(run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub AReleaseRunsTheTapActionBeforeTheHoldTimeAndTheHoldActionAfter()
        Using run As New PluginRun()
            Dim f = run.Form
            ' A tap runs the release action (100). With cbSbHold off, which PluginRun's default
            ' settings turn on, holding A shows holdTimer counting down the long-release action. A
            ' release after HoldTimeMs runs 200 and hides the timer.
            f.CmbBox_ARelease.Text = "100"
            f.CmbBox_ALongRelease.Text = "200"
            run.Click(Pad.A)
            Assert.Equal({"Callbutton 100"}, run.Commands())
            f.cbSbHold.Checked = False ' the timer form counts down instead of the status bar
            run.Loop_(Pad.A)
            Assert.True(run.Plugin.HoldActive)
            Assert.True(run.Plugin.holdTimer.Visible)
            Assert.Equal("200", run.Plugin.HoldFunction)
            Assert.Equal(UCCNCplugin.HoldTimeMs, run.Plugin.HoldTotalMs)
            Threading.Thread.Sleep(UCCNCplugin.HoldTimeMs + 100)
            run.Loop_(0)
            Assert.False(run.Plugin.HoldActive)
            Assert.False(run.Plugin.holdTimer.Visible)
            Assert.Equal({"Callbutton 200"}, run.Commands())
            ' B has no long-release action, so a hold still runs its plain release action.
            f.CmbBox_BRelease.Text = "300"
            run.Click(Pad.B, hold:=True)
            Assert.Equal({"Callbutton 300"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub ATypedNumberACatalogLabelAndANameAllReachCallbutton()
        Using run As New PluginRun()
            Dim f = run.Form
            ' A typed number, a catalog label with the number in parentheses and a bare catalog
            ' name all resolve to 128. An unknown name sends nothing, hence only three lines.
            f.CmbBox_XPress.Text = "128"
            f.CmbBox_YPress.Text = "Cycle start (128)"
            f.CmbBox_StartPress.Text = "Cycle start"
            f.CmbBox_BPress.Text = "no such button"
            run.Click(Pad.X)
            run.Click(Pad.Y)
            run.Click(Pad.Start)
            run.Click(Pad.B)
            Assert.Equal({"Callbutton 128", "Callbutton 128", "Callbutton 128"}, run.Commands())
        End Using
    End Sub

    <Fact>
    Public Sub NothingActsWhileAnotherProgramIsActive()
        Using run As New PluginRun()
            run.Form.CmbBox_APress.Text = "128"
            run.Loop_(0, lt:=255, ly:=Pad.Full)
            Assert.Equal({"JogOnSpeed Y + 1000"}, run.Commands())
            ' Another X client's window is clicked, as a user would.
            Using other = Diagnostics.Process.Start("xmessage", "-name OtherProgram another program")
                Diagnostics.Process.Start("xdotool", "search --sync --onlyvisible --classname OtherProgram mousemove --window %1 200 200 click 1").WaitForExit(10000)
                ' From here Loop_event is called directly, because run.Loop_ would wait for a
                ' window of this program to be active.
                PluginRun.WaitFor(Function() Form.ActiveForm Is Nothing)
                ' While another program is active, the plug-in sets ActionsBlocked, stops the
                ' running jog and ignores A. The next loop sends nothing, though the trigger and
                ' stick are still held.
                PluginRun.SetPad(Pad.A, lt:=255, ly:=Pad.Full)
                run.Plugin.Loop_event()
                Assert.True(run.Plugin.ActionsBlocked)
                Assert.Equal({"StopJog Y"}, run.Commands())
                PluginRun.SetPad(0, lt:=255, ly:=Pad.Full)
                run.Plugin.Loop_event()
                Assert.Empty(run.Commands())
                other.Kill()
            End Using
            ' The window manager gives the focus back to the host's window, and Click waits for it.
            run.Click(Pad.A)
            Assert.False(run.Plugin.ActionsBlocked)
            Assert.Equal({"Callbutton 128"}, run.Commands())
        End Using
    End Sub
End Class
