Imports Xboxcontroller.XBoxAsMouse
Imports Xboxcontroller.Xbox360Controller

Namespace Plugins
    ''' <summary>
    ''' The plug-in UCCNC loads. The host calls the *_event members; Loop_event comes from a thread of
    ''' the host's own, and everything it does past reading the pad runs on the UI thread.
    ''' </summary>
    Public Class UCCNCplugin
        ''' <summary>How long a press must last to count as a hold.</summary>
        Friend Const HoldTimeMs As Integer = 2000
        ''' <summary>Loops a quick menu button is held before it repeats, about 400 ms.</summary>
        Friend Const MenuRepeatDelayLoops As Integer = 16

        Public UC As Plugininterface.Entry
        Public myform As XBoxForm
        Public controls As Xbox360Controller.XboxController

        ' The pad as read by the last loop. LS and RS are the bumpers LB and RB.
        Public A, B, X, Y, LS, RS, back, start, lstickClick, rstickClick, up, down, left, right As Boolean
        Public lstickx, lsticky, rstickx, rsticky, ltrig, rtrig As Single

        Public ControllerMode As XBoxEnums.ControlMode = XBoxEnums.ControlMode.PendantMode
        ''' <summary>True while no window of this program holds the keyboard focus.</summary>
        Public ActionsBlocked As Boolean
        Public MappingShown As Boolean

        ' The long press in progress, shown by the status bar and the timer form.
        Public HoldActive As Boolean
        Public HoldFunction As String = ""
        Public HoldTotalMs As Integer
        Public HoldStartTick As Integer

        Public Shared ReadOnly AxisAssignNames As String() = {"Xaxis", "Yaxis", "Zaxis", "Aaxis", "Baxis", "Caxis"}

        ''' <summary>What an axis combo's text stands for.</summary>
        Public Structure AxisAssign
            Public IsAxis As Boolean
            ''' <summary>Index into AxisAssignNames.</summary>
            Public Axis As Integer
            Public Reversed As Boolean
            ''' <summary>The host's maximum velocity of the axis.</summary>
            Public MaxVel As Double
        End Structure

        Friend overlay As MappingOverlayForm
        Friend statusBar As StatusBarForm
        Friend holdTimer As TimerForm
        Friend mouse As XBoxControllerAsMouse

        Private Enum Edge
            None
            Pressed
            Released
        End Enum

        ''' <summary>One pad button between loops.</summary>
        Private NotInheritable Class PadButton
            Friend IsDown As Boolean
            Friend Edge As Edge
            Friend DownSince As Integer
            Friend LoopsHeld As Integer
            ''' <summary>Set on a mode change while down, so its release belongs to no mode.</summary>
            Friend Swallow As Boolean

            Friend Sub Update(ByVal down As Boolean)
                Edge = If(down = IsDown, Edge.None, If(down, Edge.Pressed, Edge.Released))
                IsDown = down
                If Edge = Edge.Pressed Then
                    DownSince = Environment.TickCount
                    LoopsHeld = 0
                    Swallow = False
                ElseIf down Then
                    LoopsHeld += 1
                ElseIf Edge = Edge.Released AndAlso Swallow Then
                    Edge = Edge.None
                End If
            End Sub

            Friend ReadOnly Property HeldLong As Boolean
                Get
                    ' Taken as Long and kept to 32 bits, the difference stays right when TickCount wraps.
                    Return ((CLng(Environment.TickCount) - DownSince) And &HFFFFFFFFL) >= HoldTimeMs
                End Get
            End Property
        End Class

        Private ReadOnly mA As New PadButton, mB As New PadButton, mX As New PadButton, mY As New PadButton
        Private ReadOnly mLB As New PadButton, mRB As New PadButton, mBack As New PadButton, mStart As New PadButton
        Private ReadOnly mLClick As New PadButton, mRClick As New PadButton
        Private ReadOnly mUp As New PadButton, mDown As New PadButton, mLeft As New PadButton, mRight As New PadButton
        Private ReadOnly mButtons As PadButton() = {mA, mB, mX, mY, mLB, mRB, mBack, mStart, mLClick, mRClick, mUp, mDown, mLeft, mRight}

        ''' <summary>The button whose long press is shown.</summary>
        Private mHoldButton As PadButton
        ''' <summary>The button that shows the overlay while it is down.</summary>
        Private mOverlayButton As PadButton
        ''' <summary>Signed tenths of each axis's maximum speed last sent; 0 is stopped.</summary>
        Private ReadOnly mJogLevel As Integer() = New Integer(5) {}
        ''' <summary>-1, 0 or 1: where the right stick X stood for the jog-step pick.</summary>
        Private mJogStepPush As Integer
        ''' <summary>A quick menu on its first item, the jog step, steps it for the right stick.</summary>
        Private mJogStepMenu As QuickMenu

        Friend Shared ReadOnly Property Version As String
            Get
                Return GetType(UCCNCplugin).Assembly.GetName().Version.ToString()
            End Get
        End Property

#Region "Host events"

        Public Sub Init_event(ByVal UC As Plugininterface.Entry)
            Me.UC = UC
            controls = New Xbox360Controller.XboxController()
            myform = New XBoxForm(Me)
        End Sub

        Public Sub Startup_event()
            ButtonCatalog.Load(Application.StartupPath)
            ButtonCatalog.LoadMacros(Application.StartupPath, UC.ProfileName)
            myform.FillActionCombos()
            LoadSettings()
            overlay = New MappingOverlayForm(Me)
            statusBar = New StatusBarForm(Me)
            statusBar.ShowBar()
            holdTimer = New TimerForm(CShort(HoldTimeMs \ 1000), Me)
            mouse = New XBoxControllerAsMouse(Me)
            mouse.Start()
            MyVersionCheck.CheckInBackground(myform, Version, Paths.url, tellIfCurrent:=False)
        End Sub

        Public Sub Loop_event()
            controls.Update()
            myInvoke(myform, AddressOf RunLoop)
        End Sub

        Public Sub Configure_event()
            myform.Show()
            myform.Activate()
        End Sub

        Public Sub Shutdown_event()
            StopAllJogs()
            If mouse IsNot Nothing Then mouse.Enabled = False
            If Not SettingsFiles.mMainSettingsLoadFailed Then
                Try
                    myform.SaveSettings()
                Catch
                    ' SaveSafely has logged it; the host is closing either way.
                End Try
            End If
            If statusBar IsNot Nothing Then
                statusBar.HideBar()
                statusBar.Close()
            End If
            If overlay IsNot Nothing Then overlay.Close()
            If holdTimer IsNot Nothing Then holdTimer.Close()
            myform.Dispose()
        End Sub

#End Region

#Region "Settings load"

        ''' <summary>
        ''' The profile's settings file, or the plain one; with neither, the first-run choice.
        ''' </summary>
        Private Sub LoadSettings()
            Dim found = SettingsGuard.FindExistingSettings(UC.ProfileName)
            Dim chosen As String = Nothing
            If found IsNot Nothing Then
                chosen = SettingsGuard.ChooseLoadPath(myform, found)
            Else
                Select Case DefaultsFiles.AskFirstRunChoice(myform, "XBox Controller Pro", SettingsGuard.DEFAULTS_INCH, SettingsGuard.DEFAULTS_MM)
                    Case DefaultsFiles.FirstRunChoice.Inch
                        chosen = DefaultsFiles.ResolveDefaults(SettingsGuard.DEFAULTS_INCH)
                    Case DefaultsFiles.FirstRunChoice.Metric
                        chosen = DefaultsFiles.ResolveDefaults(SettingsGuard.DEFAULTS_MM)
                    Case DefaultsFiles.FirstRunChoice.ImportFile
                        Using dlg As New OpenFileDialog With {.Title = "Load settings from an XML file", .Filter = "Settings files (*.xml)|*.xml|All files (*.*)|*.*"}
                            If dlg.ShowDialog(myform) = DialogResult.OK Then chosen = SettingsGuard.ChooseLoadPath(myform, dlg.FileName)
                        End Using
                End Select
            End If
            If chosen IsNot Nothing Then SettingsFiles.LoadFormSettings(myform, chosen)
        End Sub

#End Region

#Region "Axis assignment"

        ''' <summary>
        ''' "Xaxis" .. "Caxis", with "Rev_" before it for a reversed axis; anything else is no axis.
        ''' </summary>
        Public Function ParseAxisAssign(ByVal text As String) As AxisAssign
            Dim result As New AxisAssign()
            If text Is Nothing Then Return result
            result.Reversed = text.StartsWith("Rev_", StringComparison.Ordinal)
            result.Axis = Array.IndexOf(AxisAssignNames, If(result.Reversed, text.Substring(4), text))
            If result.Axis < 0 Then Return New AxisAssign()
            result.IsAxis = True
            result.MaxVel = UC.MaxVelocity(result.Axis)
            Return result
        End Function

        ''' <summary>
        ''' The setpoint when it is used and set, capped by the axis's own maximum (the rule of
        ''' StatusBarForm.AddMaxSpeed).
        ''' </summary>
        Private Shared Function MaxSpeed(ByVal a As AxisAssign, ByVal setpoint As Decimal, ByVal useSetpoint As Boolean) As Double
            If useSetpoint AndAlso setpoint > 0 Then Return If(a.MaxVel > 0, Math.Min(CDbl(setpoint), a.MaxVel), CDbl(setpoint))
            Return a.MaxVel
        End Function

#End Region

#Region "Loop"

        ''' <summary>
        ''' One loop on the UI thread: the pad into the fields, the focus check, then the mode.
        ''' </summary>
        Private Sub RunLoop()
            Dim c = controls
            A = c.A : B = c.B : X = c.X : Y = c.Y
            LS = c.LeftShoulder : RS = c.RightShoulder : back = c.Back : start = c.Start
            lstickClick = c.LeftThumbClick : rstickClick = c.RightThumbClick
            up = c.DPadUp : down = c.DPadDown : left = c.DPadLeft : right = c.DPadRight
            lstickx = c.LeftThumbStick.X : lsticky = c.LeftThumbStick.Y
            rstickx = c.RightThumbStick.X : rsticky = c.RightThumbStick.Y
            ltrig = c.LeftTrigger : rtrig = c.RightTrigger
            Dim states As Boolean() = {A, B, X, Y, LS, RS, back, start, lstickClick, rstickClick, up, down, left, right}
            For i As Integer = 0 To mButtons.Length - 1
                mButtons(i).Update(states(i))
            Next

            ActionsBlocked = Not ProgramHasFocus()
            If ActionsBlocked Then
                StopAllJogs()
                ClearHold()
                Return
            End If

            RunSlots(mStart, myform.CmbBox_StartPress, myform.CmbBox_StartRelease, myform.CmbBox_StartLongRelease)
            Select Case ControllerMode
                Case XBoxEnums.ControlMode.PendantMode
                    RunPendant()
                Case XBoxEnums.ControlMode.MouseMode
                    RunBack()
                Case Else
                    RunSetup()
            End Select
        End Sub

        ''' <summary>
        ''' True while a window of this program, the host's included, is the active window.
        ''' </summary>
        Private Shared Function ProgramHasFocus() As Boolean
            Return Form.ActiveForm IsNot Nothing
        End Function

        Private Sub RunPendant()
            Dim f = myform
            RunSticks()
            RunJogStepPick()
            If f.cbCustomDpad.Checked Then
                RunSlots(mUp, f.CmbBox_DUpPress, f.CmbBox_DUpRelease, f.CmbBox_DUpHold)
                RunSlots(mDown, f.CmbBox_DDnPress, f.CmbBox_DDnRelease, f.CmbBox_DDnHold)
                RunSlots(mLeft, f.CmbBox_DLPress, f.CmbBox_DLRelease, f.CmbBox_DLHold)
                RunSlots(mRight, f.CmbBox_DRPress, f.CmbBox_DRRelease, f.CmbBox_DRHold)
                RunSlots(mLB, f.CmbBox_LSPress, f.CmbBox_LSRelease, f.CmbBox_LSHold)
                RunSlots(mRB, f.CmbBox_RSPress, f.CmbBox_RSRelease, f.CmbBox_RSHold)
            Else
                StepJog(mUp, f.comboUDDpad.Text, False)
                StepJog(mDown, f.comboUDDpad.Text, True)
                StepJog(mLeft, f.comboLRDpad.Text, True)
                StepJog(mRight, f.comboLRDpad.Text, False)
                StepJog(mLB, f.comboLRShoulder.Text, False)
                StepJog(mRB, f.comboLRShoulder.Text, True)
            End If
            RunSlots(mA, f.CmbBox_APress, f.CmbBox_ARelease, f.CmbBox_ALongRelease)
            RunSlots(mB, f.CmbBox_BPress, f.CmbBox_BRelease, f.CmbBox_BLongRelease)
            RunSlots(mX, f.CmbBox_XPress, f.CmbBox_XRelease, f.CmbBox_XLongRelease)
            RunSlots(mY, f.CmbBox_YPress, f.CmbBox_YRelease, f.CmbBox_YLongRelease)
            RunSlots(mLClick, f.CmbBox_LSClickPress, f.CmbBox_LSClickRelease, f.CmbBox_LSClickLongRelease)
            RunSlots(mRClick, f.CmbBox_RSClickPress, f.CmbBox_RSClickRelease, f.CmbBox_RSClickLongRelease)
            RunBack()
        End Sub

        ''' <summary>
        ''' Back in pendant mode: tap = setup mode, hold = mouse mode. In mouse mode: hold = pendant
        ''' mode.
        ''' </summary>
        Private Sub RunBack()
            Dim pendant = ControllerMode = XBoxEnums.ControlMode.PendantMode
            Select Case mBack.Edge
                Case Edge.Pressed
                    StartHold(mBack, If(pendant, "Mouse mode", "Pendant mode"))
                Case Edge.Released
                    Dim held = mBack.HeldLong
                    ClearHold()
                    If held Then
                        SetMode(If(pendant, XBoxEnums.ControlMode.MouseMode, XBoxEnums.ControlMode.PendantMode))
                    ElseIf pendant Then
                        EnterSetupMode()
                    End If
            End Select
        End Sub

        Private Sub RunSetup()
            ' A double-click on the overlay hides it, and the menu with it.
            If Not MappingShown Then
                LeaveSetupMode(False)
                Return
            End If
            MenuPress(mUp, MenuInput.Up)
            MenuPress(mDown, MenuInput.Down)
            MenuRepeat(mLeft, MenuInput.Left)
            MenuRepeat(mRight, MenuInput.Right)
            MenuPress(mLB, MenuInput.BigLeft)
            MenuPress(mRB, MenuInput.BigRight)
            MenuPress(mA, MenuInput.Activate)
            MenuPress(mX, MenuInput.Display)
            MenuPress(mB, MenuInput.Close)
            MenuPress(mY, MenuInput.Close)
            MenuPress(mBack, MenuInput.Close)
        End Sub

        Private Sub MenuPress(ByVal button As PadButton, ByVal input As MenuInput)
            If button.Edge = Edge.Pressed Then overlay.HandleMenuInput(input, 0)
        End Sub

        ''' <summary>
        ''' Once on the press; held past the repeat delay, every loop, with the loops repeated so far.
        ''' </summary>
        Private Sub MenuRepeat(ByVal button As PadButton, ByVal input As MenuInput)
            If button.Edge = Edge.Pressed Then
                overlay.HandleMenuInput(input, 0)
            ElseIf button.IsDown AndAlso button.LoopsHeld >= MenuRepeatDelayLoops Then
                overlay.HandleMenuInput(input, button.LoopsHeld - MenuRepeatDelayLoops)
            End If
        End Sub

#End Region

#Region "Modes"

        Private Sub SetMode(ByVal mode As XBoxEnums.ControlMode)
            StopAllJogs()
            ClearHold()
            For Each button In mButtons
                If button.IsDown Then button.Swallow = True
            Next
            ControllerMode = mode
            mouse.Enabled = mode = XBoxEnums.ControlMode.MouseMode
        End Sub

        Private Sub EnterSetupMode()
            SetMode(XBoxEnums.ControlMode.SetupMode)
            overlay.ShowMenu()
        End Sub

        ''' <summary>
        ''' Back to pendant mode from the quick menu; displayOnly leaves the overlay up.
        ''' </summary>
        Friend Sub LeaveSetupMode(ByVal displayOnly As Boolean)
            SetMode(XBoxEnums.ControlMode.PendantMode)
            overlay.HideMenu(displayOnly)
        End Sub

#End Region

#Region "Buttons"

        ''' <summary>
        ''' Press runs on the press; on the release, hold runs after the hold time and tap before it,
        ''' or tap at any release when no hold action is set.
        ''' </summary>
        Private Sub RunSlots(ByVal button As PadButton, ByVal press As ComboBox, ByVal tap As ComboBox, ByVal hold As ComboBox)
            Dim holdAction = hold.Text.Trim()
            Select Case button.Edge
                Case Edge.Pressed
                    If holdAction.Length > 0 Then StartHold(button, holdAction)
                    RunAction(press.Text, button)
                Case Edge.Released
                    Dim held = button.HeldLong
                    If mHoldButton Is button Then ClearHold()
                    RunAction(If(held AndAlso holdAction.Length > 0, holdAction, tap.Text), button)
                    If mOverlayButton Is button Then
                        mOverlayButton = Nothing
                        overlay.HideMapping()
                    End If
            End Select
        End Sub

        Private Sub RunAction(ByVal action As String, ByVal button As PadButton)
            Select Case action.Trim()
                Case ""
                Case MappingOverlayForm.HoldText
                    mOverlayButton = button
                    overlay.ShowMapping(False)
                Case MappingOverlayForm.ToggleText
                    overlay.ToggleMapping()
                Case MappingOverlayForm.MenuText
                    EnterSetupMode()
                Case Else
                    Dim number As Integer
                    If ButtonCatalog.TryGetNumber(action.Trim(), number) Then UC.Callbutton(number)
            End Select
        End Sub

        Private Sub StartHold(ByVal button As PadButton, ByVal what As String)
            mHoldButton = button
            HoldFunction = what
            HoldTotalMs = HoldTimeMs
            HoldStartTick = Environment.TickCount
            HoldActive = True
            ' The timer bar runs over 80% of the time it is given.
            If Not myform.cbSbHold.Checked Then holdTimer.ShowTimer(CSng(HoldTimeMs / 1000 / 0.8), CInt(myform.nudOverlayOpacity.Value), what)
        End Sub

        Private Sub ClearHold()
            If Not HoldActive Then Return
            HoldActive = False
            mHoldButton = Nothing
            holdTimer.KillTimer()
        End Sub

#End Region

#Region "Jogging"

        ''' <summary>
        ''' One step jog per press on the assigned axis, by the selected jog step.
        ''' </summary>
        Private Sub StepJog(ByVal button As PadButton, ByVal assign As String, ByVal invert As Boolean)
            If button.Edge <> Edge.Pressed Then Return
            Dim a = ParseAxisAssign(assign)
            Dim stepSize = MappingBuilder.CurrentStepSize(myform)
            If Not a.IsAxis OrElse stepSize.Length = 0 Then Return
            UC.Code("G91 G0 " & AxisAssignNames(a.Axis).Substring(0, 1) & If(a.Reversed Xor invert, "-", "") & stepSize)
            UC.Code("G90")
        End Sub

        ''' <summary>
        ''' Right stick X set to "JogStep": each push past half way picks the next or previous step.
        ''' </summary>
        Private Sub RunJogStepPick()
            Dim f = myform
            Dim wasPushed = mJogStepPush
            mJogStepPush = If(rstickx > 0.5F, 1, If(rstickx < -0.5F, -1, 0))
            If f.comboBoxRXStick.Text <> "JogStep" OrElse Not f.cbRightStickEnab.Checked Then Return
            If mJogStepPush = 0 OrElse mJogStepPush = wasPushed Then Return
            If f.cbJSTrigEnab.Checked AndAlso Not (ltrig > 0.5F OrElse rtrig > 0.5F) Then Return
            If mJogStepMenu Is Nothing Then mJogStepMenu = New QuickMenu(Me)
            mJogStepMenu.Selected = 0
            mJogStepMenu.Apply(If(mJogStepPush > 0, MenuInput.Right, MenuInput.Left))
        End Sub

        Private Function StickGateOpen() As Boolean
            If myform.rbDubTrigEnable.Checked Then Return ltrig > 0.5F AndAlso rtrig > 0.5F
            If myform.rbSingTrigEnable.Checked Then Return ltrig > 0.5F OrElse rtrig > 0.5F
            Return True
        End Function

        ''' <summary>
        ''' Jogs each axis a stick is assigned to, at deflection times its maximum speed; a command
        ''' goes out only when an axis starts, turns, changes by a tenth or stops.
        ''' </summary>
        Private Sub RunSticks()
            Dim f = myform
            Dim wanted(5) As Double
            Dim speed(5) As Double
            If f.cbEnableMain.Checked AndAlso StickGateOpen() Then
                If f.cbLeftStickEnab.Checked Then
                    AddStick(wanted, speed, f.comboBoxLXStick.Text, lstickx, ltrig, f.nudMaxVelLSH.Value, f.cbLSMaxVel.Checked)
                    AddStick(wanted, speed, f.comboBoxLYStick.Text, lsticky, ltrig, f.nudMaxVelLSV.Value, f.cbLSMaxVel.Checked)
                End If
                If f.cbRightStickEnab.Checked Then
                    AddStick(wanted, speed, f.comboBoxRXStick.Text, rstickx, rtrig, f.nudMaxVelRSH.Value, f.cbRSMaxVel.Checked)
                    AddStick(wanted, speed, f.comboBoxRYStick.Text, rsticky, rtrig, f.nudMaxVelRSV.Value, f.cbRSMaxVel.Checked)
                End If
            End If
            For axis As Integer = 0 To 5
                Dim level = CInt(Math.Round(wanted(axis) * 10))
                If level = mJogLevel(axis) Then Continue For
                If level = 0 Then
                    UC.StopJog(axis)
                Else
                    UC.JogOnSpeed(axis, level > 0, Math.Abs(wanted(axis)) * speed(axis))
                End If
                mJogLevel(axis) = level
            Next
        End Sub

        ''' <summary>
        ''' The stick's signed deflection for its axis, where it is the largest on that axis. With
        ''' velocity triggers the deflection counts half, up to whole with the trigger pulled.
        ''' </summary>
        Private Sub AddStick(ByVal wanted As Double(), ByVal speed As Double(), ByVal assign As String, ByVal stick As Single,
                             ByVal trigger As Single, ByVal setpoint As Decimal, ByVal useSetpoint As Boolean)
            Dim a = ParseAxisAssign(assign)
            If Not a.IsAxis Then Return
            Dim deflection As Double = stick
            If myform.rbVelTrigger.Checked Then deflection = stick / 2.0 * (trigger + 1.0)
            If a.Reversed Then deflection = -deflection
            If Math.Abs(deflection) <= Math.Abs(wanted(a.Axis)) Then Return
            wanted(a.Axis) = deflection
            speed(a.Axis) = MaxSpeed(a, setpoint, useSetpoint)
        End Sub

        Private Sub StopAllJogs()
            For axis As Integer = 0 To 5
                If mJogLevel(axis) <> 0 Then
                    UC.StopJog(axis)
                    mJogLevel(axis) = 0
                End If
            Next
        End Sub

#End Region

    End Class
End Namespace
