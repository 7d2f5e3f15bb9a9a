' Draws a borderless, topmost status bar along one screen edge that never takes focus, showing
' plugin state as a row of coloured chips. Every 250 ms mTick lifts the bar back to the top,
' toggles the alarm flash and calls RefreshContent. RefreshContent rebuilds the item list from the
' plugin and the settings controls on mMain, and re-applies appearance and layout only when a
' signature string of texts and settings changes. Every 50 ms mHoldTick follows the plugin's
' button-hold state so that OnPaint can draw a progress sweep and countdown, or swap the chips for
' a single hold message. On the Left and Right edges the bar is laid out as if it were horizontal
' and is rotated when painted.
Imports System.Text

Public Class StatusBarForm
    Inherits Form

    Private ReadOnly mPlugin As Plugins.UCCNCplugin
    Private ReadOnly mMain As Plugins.XBoxForm
    ''' <summary>
    ''' Besides refreshing content, each tick flips mFlash, so an alarm chip alternates between its
    ''' two reds every 250 ms.
    ''' </summary>
    Private WithEvents mTick As New Timer With {.Interval = 250}
    '------------------------
    ' STATUS ITEMS RENDERED ON THE BAR
    '------------------------
    Private Enum ItemKind
        Name
        Plain
        Mode
        ''' <summary>
        ''' Plain is the only kind measured and drawn in the regular font; Alarm, Warning and Hold
        ''' chips also get 8 px of padding on each side, for their filled backgrounds.
        ''' </summary>
        Alarm
        Warning
        Hold
    End Enum
    Private Class Item
        Friend Text As String
        Friend Kind As ItemKind
        ''' <summary>
        ''' Set by Relayout in bar coordinates, with X running along the bar's length even when the
        ''' bar is vertical.
        ''' </summary>
        Friend Bounds As Rectangle
    End Class
    ''' <summary>
    ''' Replaced only when RefreshContent sees a changed signature, so OnPaint always draws the list
    ''' that the last layout measured.
    ''' </summary>
    Private mItems As New List(Of Item)
    ''' <summary>
    ''' An empty value never matches a built signature, so clearing it forces the next
    ''' RefreshContent to rebuild, restyle and lay out again.
    ''' </summary>
    Private mSignature As String = ""
    ''' <summary>
    ''' Read by CreateParams, so it takes effect only when the window handle is created or
    ''' recreated.
    ''' </summary>
    Private mClickThrough As Boolean
    Private mFont As Font
    ''' <summary>
    ''' Both fonts stay Nothing until the first ApplyAppearance, and OnPaint draws nothing until
    ''' then.
    ''' </summary>
    Private mBoldFont As Font
    Private mFlash As Boolean
    'ALARM CACHED TO DOWNSAMPLE GETMESSAGES
    Private mAlarmText As String = ""
    ''' <summary>
    ''' TickCount of the last alarm read. RefreshContent compares against it so that AlarmText is
    ''' called at most once per 500 ms.
    ''' </summary>
    Private mAlarmAt As Integer
    Private mBackground As Color = Color.FromArgb(35, 35, 35)
    '------------------------
    'ORIENTATION AND GEOMETRY
    '------------------------
    Private mVertical As Boolean
    Private mLeftEdge As Boolean
    ''' <summary>
    ''' Bar length and thickness in pixels from the last Relayout; the hold sweep and hold message
    ''' use them because they paint without going through chip bounds.
    ''' </summary>
    Private mLength As Integer
    Private mThickness As Integer
    'TIMER FOR DISPLAYING HOLD PROGRESS
    Private WithEvents mHoldTick As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Lets one more Invalidate run on the tick after a hold ends, so the last sweep frame is
    ''' cleared.
    ''' </summary>
    Private mHoldWasActive As Boolean
    ''' <summary>
    ''' Holds the plugin's hold-function text while a hold is active and hold display is on, and is
    ''' empty otherwise; a non-empty value widens the bar and replaces the chips with one message.
    ''' </summary>
    Private mHoldMessage As String = ""
    'PADDING IN AND BETWEEN CHIPS
    Private Const PadX As Integer = 12
    Private Const PadY As Integer = 3
    ''' <summary>
    ''' Gap is the space between chips; PadX is the margin at each end of the bar; PadY is the space
    ''' above and below each chip.
    ''' </summary>
    Private Const Gap As Integer = 18

    ''' <summary>
    ''' Reading Handle at the end creates the window at once, so IsHandleCreated is already true
    ''' when mTick_Tick and ApplyAppearance check it.
    ''' </summary>
    Friend Sub New(ByVal plugin As Plugins.UCCNCplugin)
        MyBase.New()
        mPlugin = plugin
        mMain = plugin.myform
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        TopMost = True
        DoubleBuffered = True
        Text = "XBox Controller Pro status bar"
        'EAGERLY CREATE HANDLE
        Dim d = Handle
    End Sub

    '===============
    ' WIN32 API
    '===============
    'SWP_NOACTIVATE - this is the most important bit
    'without them the Pendant form will lose focus and render it non Pendanty!!
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    ''' <summary>
    ''' HWND_TOPMOST (-1) with SWP_NOMOVE and SWP_NOSIZE only changes Z-order and keeps the current
    ''' position and size.
    ''' </summary>
    Private Shared ReadOnly HWND_TOPMOST As New IntPtr(-1)
    Private Const SWP_NOSIZE As UInteger = &H1
    Private Const SWP_NOMOVE As UInteger = &H2
    Private Const SWP_NOACTIVATE As UInteger = &H10
    ''' <summary>
    ''' WS_EX_TRANSPARENT lets mouse clicks pass to the windows below, WS_EX_TOOLWINDOW keeps the
    ''' bar off the taskbar and Alt+Tab, and WS_EX_NOACTIVATE stops a click from activating it.
    ''' </summary>
    Private Const WS_EX_TRANSPARENT As Integer = &H20
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000

    ''' <summary>
    ''' Makes Show() display the bar without taking focus from the active window.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Read only when the handle is created, which is why ApplyAppearance calls RecreateHandle
    ''' after changing mClickThrough.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim Params = MyBase.CreateParams
            Params.ExStyle = Params.ExStyle Or WS_EX_NOACTIVATE Or WS_EX_TOOLWINDOW
            'CLICK THROUGH ON THE EXTENDED MODE SETTING
            If mClickThrough Then Params.ExStyle = Params.ExStyle Or WS_EX_TRANSPARENT
            Return Params
        End Get
    End Property

    '===============
    ' SHOW AND HIDE
    '===============
    Friend Sub ShowBar()
        ' Forces a full rebuild even if nothing changed while the bar was hidden, because
        ' ApplyAppearance and Relayout run only on a signature change.
        mSignature = ""
        RefreshContent()
        If Not Visible Then Show()
        TopMost = True
        mTick.Start()
        mHoldTick.Start()
    End Sub
    Friend Sub HideBar()
        ' Both timers stop, so a hidden bar does not poll the plugin or repaint.
        mTick.Stop()
        mHoldTick.Stop()
        If Visible Then Hide()
    End Sub

    Private Sub mHoldTick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mHoldTick.Tick
        Dim active = mPlugin.HoldActive
        ' The message stays empty when hold display is unchecked, so unchecking it while a hold is
        ' active also counts as a change.
        Dim message = If(active AndAlso mMain.cbSbHold.Checked, mPlugin.HoldFunction, "")
        If message <> mHoldMessage Then
            mHoldMessage = message
            Try
                ' Clearing the signature forces Relayout, which sizes the bar for the new message
                ' even though no chip text changed; any exception from the rebuild is dropped and
                ' the next tick tries again.
                mSignature = ""
                RefreshContent()
            Catch : End Try
        End If
        ' Repaints every 50 ms while a hold lasts, to animate the sweep and countdown.
        If active OrElse mHoldWasActive Then Invalidate()
        mHoldWasActive = active
    End Sub
    Private Sub mTick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTick.Tick
        mFlash = Not mFlash
        If IsHandleCreated AndAlso Me.Visible Then
            ' Puts the bar back at the top of the topmost group on each tick, without moving,
            ' sizing or activating it.
            SetWindowPos(Handle, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOACTIVATE Or SWP_NOMOVE Or SWP_NOSIZE)
        End If
        Try
            RefreshContent()
            ' mFlash is not part of the signature, so a visible alarm needs this explicit repaint
            ' for its colour to alternate.
            If mAlarmText.Length > 0 Then Invalidate()
        Catch : End Try
    End Sub

    '===============
    ' CONTENT BUILD
    '===============
    Private Sub RefreshContent()
        '------------------------
        ' REFRESH ALARM TEXT EVERY 500MS - DOWNSAMPLING THE GETMESSAGES API CALL
        '------------------------
        If mMain.cbSbAlarm.Checked Then
            ' The difference is taken as Long, so it cannot overflow. The second test forces a
            ' reread when TickCount is below the stored value, as after TickCount wraps.
            If CLng(Environment.TickCount) - mAlarmAt >= 500 OrElse Environment.TickCount < mAlarmAt Then
                ' For example, with mAlarmAt at 10000, calls at TickCount 10400 keep the cached
                ' text and a call at 10500 reads it again.
                mAlarmText = MappingBuilder.AlarmText(mPlugin)
                mAlarmAt = Environment.TickCount
            End If
        Else
            ' With alarm display off, the cache is emptied so BuildItems adds no alarm chip and
            ' mTick_Tick stops the flash repaints.
            mAlarmText = ""
        End If

        Dim items = BuildItems()
        Dim signature As New StringBuilder()
        For Each it In items : signature.Append(it.Text).Append("|"c) : Next
        ' Besides the chip texts, the signature holds every setting that ApplyAppearance or
        ' Relayout reads, and the controller mode because it picks the background colour.
        signature.Append(mMain.nudSbTextSize.Value).Append("|"c).Append(mMain.cboSbEdge.Text).Append("|"c).Append(mMain.cbSbFit.Checked).Append("|"c).Append(mMain.cbSbColour.Checked).Append("|"c).Append(mMain.cbSbClickThrough.Checked).Append("|"c).Append(mMain.nudSbOpacity.Value).Append("|"c).Append(CInt(mPlugin.ControllerMode))
        ' Comparing against the last signature means fonts are rebuilt and the bar is resized only
        ' when the text or settings change, not on every tick.
        If signature.ToString() <> mSignature Then
            mSignature = signature.ToString()
            mItems = items
            ApplyAppearance()
            Relayout()
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' The order of the Add calls sets the order of the chips along the bar, starting at the left
    ''' end or at the start of the rotated bar.
    ''' </summary>
    Private Function BuildItems() As List(Of Item)
        Dim result As New List(Of Item)()
        Dim mode = mPlugin.ControllerMode
        '-------------------------------
        'plugin name
        '-------------------------------
        If mMain.cbSbName.Checked Then result.Add(New Item With {.Text = "XBoxControllerPro", .Kind = ItemKind.Name})
        '-------------------------------
        'prompt alarm if present in the Gecko plugin - pin is present in getmessages
        '-------------------------------
        If mAlarmText.Length > 0 Then
            result.Add(New Item With {.Text = mAlarmText, .Kind = ItemKind.Alarm})
        End If

        '-------------------------------
        'MODE
        'step size and all setpoint fields hidden in Mouse mode
        '-------------------------------
        If mMain.cbSbMode.Checked Then
            ' Any mode other than Pendant or Mouse is shown as SETUP.
            Dim mmode = If(mode = XBoxEnums.ControlMode.PendantMode, "PENDANT", If(mode = XBoxEnums.ControlMode.MouseMode, "MOUSE", "SETUP"))
            result.Add(New Item With {.Text = mmode, .Kind = ItemKind.Mode})
        End If


        '-------------------------------
        ' add in step and all jogvariable speed setpoints
        '-------------------------------
        If mode <> XBoxEnums.ControlMode.MouseMode Then
            'step size not in mouse mode
            If mMain.cbSbStep.Checked Then
                Dim setsize = MappingBuilder.CurrentStepSize(mMain)
                ' An empty step size adds no step chip.
                If setsize.Length > 0 Then
                    result.Add(New Item With {.Text = "Step: " & setsize, .Kind = ItemKind.Plain})
                End If
            End If
            'add in speed setpoint number and the max speeds per axis
            If mMain.cbSbSpeed.Checked Then
                Dim spdtext As String = ""
                If mMain.currentLSpdGrp = XBoxEnums.StickSpeedGroup.one Then spdtext = "1"
                If mMain.currentLSpdGrp = XBoxEnums.StickSpeedGroup.two Then spdtext = "2"
                ' Only speed groups one and two produce a chip; any other group value adds
                ' nothing.
                If spdtext.Length > 0 Then
                    result.Add(New Item With {.Text = "Speed set: " & spdtext & MaxSpeedsText(), .Kind = ItemKind.Plain})
                End If
            End If
        End If

        '-------------------------------
        ' pendant mouse sticks only
        '-------------------------------
        If mMain.cbSbSticks.Checked AndAlso mode = XBoxEnums.ControlMode.PendantMode Then
            ' OFF if the main enable is off or neither stick is enabled, ON if both sticks are
            ' enabled, otherwise LEFT ONLY or RIGHT ONLY.
            Dim stxt = If(Not mMain.cbEnableMain.Checked OrElse Not (mMain.cbLeftStickEnab.Checked OrElse mMain.cbRightStickEnab.Checked), "Sticks: OFF", If(mMain.cbLeftStickEnab.Checked AndAlso mMain.cbRightStickEnab.Checked, "Sticks: ON", If(mMain.cbLeftStickEnab.Checked, "Sticks: LEFT ONLY", "Sticks: RIGHT ONLY")))
            ' Only the OFF text is shown as a yellow warning chip.
            result.Add(New Item With {.Text = stxt, .Kind = If(stxt = "Sticks: OFF", ItemKind.Warning, ItemKind.Plain)})
        End If

        '-------------------------------
        ' GAMEPAD STATUS
        '-------------------------------
        If mMain.cbSbPad.Checked Then
            If mPlugin.controls.Connected Then
                result.Add(New Item With {.Text = "Pad connected", .Kind = ItemKind.Plain})
            Else
                ' A disconnected pad reads NO XINPUT PAD when the plugin reports some other
                ' gamepad, and NO PAD otherwise.
                result.Add(New Item With {.Text = If(mPlugin.controls.OtherGamepadPresent, "NO XINPUT PAD", "NO PAD"), .Kind = ItemKind.Warning})
            End If
        End If

        '-------------------------------
        'Are Pendant movement commands blocked
        '-------------------------------
        If mMain.cbSbBlocked.Checked AndAlso mPlugin.ActionsBlocked Then
            result.Add(New Item With {.Text = "ACTIONS BLOCKED", .Kind = ItemKind.Warning})
        End If

        '-------------------------------
        'Function name of held button
        '-------------------------------
        If mMain.cbSbHold.Checked Then
            ' Added whenever hold display is on; PaintHoldChip decides when it is painted, and
            ' whether as HOLD, a countdown or RELEASE.
            result.Add(New Item With {.Text = "RELEASE", .Kind = ItemKind.Hold})
        End If
        Return result
    End Function

    ' BUILD MAX SPEEDS STRING FROM INPUT CONTROLS
    '------------------- 
    Private Function MaxSpeedsText() As String
        ' Axes are kept in the order first seen across the four stick assignments; when several
        ' sticks drive the same axis, the highest speed is kept.
        Dim axes As New List(Of String)
        Dim best As New Dictionary(Of String, Double)
        AddMaxSpeed(axes, best, mMain.comboBoxLXStick.Text, mMain.nudMaxVelLSH.Value, mMain.cbLSMaxVel.Checked)
        AddMaxSpeed(axes, best, mMain.comboBoxLYStick.Text, mMain.nudMaxVelLSV.Value, mMain.cbLSMaxVel.Checked)
        AddMaxSpeed(axes, best, mMain.comboBoxRXStick.Text, mMain.nudMaxVelRSH.Value, mMain.cbRSMaxVel.Checked)
        AddMaxSpeed(axes, best, mMain.comboBoxRYStick.Text, mMain.nudMaxVelRSV.Value, mMain.cbRSMaxVel.Checked)
        If axes.Count = 0 Then Return ""
        Dim parts As New List(Of String)
        For Each a In axes : parts.Add(a & " " & best(a).ToString("0")) : Next
        ' For example, LX on X at 1000, RX on X at 1500 and LY on Y at 800 give " (X 1500, Y 800
        ' unit/min)".
        Return " (" & String.Join(", ", parts) & " unit/min)"
    End Function

    ''' <summary>
    ''' The speed is the axis MaxVel, capped by the setpoint when the setpoint is enabled and above
    ''' zero. With MaxVel 2000 and setpoint 1500 the result is 1500; with MaxVel 0 the setpoint is
    ''' used alone; a result of 0 or less adds nothing.
    ''' </summary>
    Private Sub AddMaxSpeed(ByVal axes As List(Of String), ByVal best As Dictionary(Of String, Double), ByVal assign As String, ByVal setpoint As Decimal, ByVal useSetpoint As Boolean)
        Dim az = mPlugin.ParseAxisAssign(assign)
        If Not az.IsAxis Then Return
        Dim val = az.MaxVel
        If useSetpoint AndAlso setpoint > 0 Then val = If(az.MaxVel > 0, Math.Min(CDbl(setpoint), az.MaxVel), CDbl(setpoint))
        If val <= 0 Then Return
        ' Axes are grouped by the first character of the axis's assign name.
        Dim key = Plugins.UCCNCplugin.AxisAssignNames(az.Axis).Substring(0, 1)
        If best.ContainsKey(key) Then
            best(key) = Math.Max(best(key), val)
        Else
            axes.Add(key) : best(key) = val
        End If
    End Sub

    '===============
    ' APPEARANCE AND LAYOUT
    '===============
    Private Sub ApplyAppearance()
        Dim clickThrough = mMain.cbSbClickThrough.Checked
        If clickThrough <> mClickThrough Then
            'REC REATE HANDLE WITH DIFFERNET EX_STYLES NEEDS TO BE CREATED BEFORE SHOW
            mClickThrough = clickThrough
            If IsHandleCreated Then RecreateHandle()
        End If
        ' The percentage setting is clamped to 20–100 %, so 10 gives 0.2 and 150 gives 1.0; the
        ' bar can never be made invisible this way.
        Opacity = Math.Max(0.2, Math.Min(1.0, CDbl(mMain.nudSbOpacity.Value) / 100.0))
        ' The old fonts are disposed before they are replaced, since this runs on every signature
        ' change.
        If mFont IsNot Nothing Then mFont.Dispose()
        If mBoldFont IsNot Nothing Then mBoldFont.Dispose()
        Dim size = CSng(mMain.nudSbTextSize.Value)
        mFont = New Font("Segoe UI", size, FontStyle.Regular, GraphicsUnit.Point)
        mBoldFont = New Font("Segoe UI Semibold", size, FontStyle.Bold, GraphicsUnit.Point)
        If mMain.cbSbColour.Checked Then
            Select Case mPlugin.ControllerMode
                Case XBoxEnums.ControlMode.MouseMode : mBackground = Color.FromArgb(32, 92, 150)
                Case XBoxEnums.ControlMode.PendantMode : mBackground = Color.FromArgb(28, 105, 58)
                Case Else : mBackground = Color.FromArgb(176, 112, 16)
            End Select
        Else
            mBackground = Color.FromArgb(35, 35, 35)
        End If
        BackColor = mBackground
    End Sub

    ''' <summary>
    ''' Horizontal text is measured with TextRenderer and vertical text with Graphics.MeasureString,
    ''' the same pair that DrawLabel draws with, so measured widths match the painted text.
    ''' </summary>
    Private Function TextSize(ByVal text As String, ByVal font As Font) As Size
        If Not mVertical Then
            Return TextRenderer.MeasureText(text, font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix Or TextFormatFlags.NoPadding)
        End If
        Using g = CreateGraphics()
            Dim sz = g.MeasureString(text, font, Integer.MaxValue, StringFormat.GenericTypographic)
            Return New Size(CInt(Math.Ceiling(sz.Width)), CInt(Math.Ceiling(sz.Height)))
        End Using
    End Function

    Private Sub Relayout()
        Dim edge = mMain.cboSbEdge.Text
        ' mVertical is set before any TextSize call in this method, because TextSize picks its
        ' measuring method by it; any edge text other than Left, Right or Bottom gives a top bar.
        mVertical = (edge = "Left" OrElse edge = "Right")
        mLeftEdge = (edge = "Left")
        ' Bar thickness is the bold line height plus PadY above and below, plus 2; a height of 20
        ' gives 28, and chips are then 22 high.
        Dim th = TextSize("Ag", mBoldFont).Height + (2 * PadY) + 2
        Dim max = PadX

        '===============
        'frst pass to set basic sizes
        '===============
        For Each chip In mItems
            Dim sz = TextSize(chip.Text, If(chip.Kind = ItemKind.Plain, mFont, mBoldFont))
            Dim w = sz.Width
            ' For example, starting at PadX 12, a plain chip 100 wide sits at X 12 and the next
            ' start is 130; a warning chip with text 80 wide is then 96 wide and the next start is
            ' 244.
            Dim pad = If(chip.Kind = ItemKind.Alarm OrElse chip.Kind = ItemKind.Warning OrElse chip.Kind = ItemKind.Hold, 8, 0)
            chip.Bounds = New Rectangle(max, PadY, w + (pad * 2), th - (2 * PadY))
            max += w + (pad * 2) + Gap
        Next

        '===============
        '2nd pass to adjust for bar length including hold progress message
        '===============
        Dim length = Math.Max(24, max - Gap + PadX)
        ' The length drops the last Gap and adds the PadX end margin (244 − 18 + 12 = 238 in that
        ' example), with 24 as the minimum; an active hold message can make the bar longer still.
        If mHoldMessage.Length > 0 Then length = Math.Max(length, TextSize("RELEASE   >   " & mHoldMessage, mBoldFont).Width + 24)
        Dim screenBounds = Screen.PrimaryScreen.Bounds
        Dim available = If(mVertical, screenBounds.Height, screenBounds.Width)
        ' With Fit checked the bar is as long as its content, up to the full screen; otherwise it
        ' always spans the whole screen edge.
        Dim longLen = If(mMain.cbSbFit.Checked, Math.Min(available, length), available)
        '---------------
        ' change offsets if not auto expanding with text
        '---------------
        If Not mMain.cbSbFit.Checked Then
            ' Centres the chips in a full-length bar: on a 1920 px screen with content 238 long,
            ' every chip moves right by 841.
            Dim offset = (longLen - length) \ 2
            For Each chip In mItems
                chip.Bounds = New Rectangle(chip.Bounds.X + offset, chip.Bounds.Y, chip.Bounds.Width, chip.Bounds.Height)
            Next
        End If
        '---------------

        mLength = longLen
        mThickness = th
        If mVertical Then
            Dim x = If(mLeftEdge, screenBounds.Left, screenBounds.Right - th)
            ' Both placements centre the bar along its edge of the primary screen, flush with that
            ' edge.
            Bounds = New Rectangle(x, screenBounds.Top + ((available - longLen) \ 2), th, longLen)
        Else
            Dim y = If(edge = "Bottom", screenBounds.Bottom - th, screenBounds.Top)
            Bounds = New Rectangle(screenBounds.Left + ((available - longLen) \ 2), y, longLen, th)
        End If
    End Sub

    '===============
    ' PAINT
    '===============
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        '======
        'Gate out paint during setup phase with null fonts
        '======
        If mFont IsNot Nothing Then

            ' Transforms are applied before any drawing, so chip bounds worked out in horizontal
            ' bar coordinates land along the rotated bar.
            Dim g = e.Graphics
            If mVertical Then
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                If mLeftEdge Then
                    ' On the left edge, text reads bottom to top; on the right edge it reads top
                    ' to bottom.
                    g.TranslateTransform(0, ClientSize.Height) : g.RotateTransform(-90)
                Else
                    g.TranslateTransform(ClientSize.Width, 0) : g.RotateTransform(90)
                End If
            End If
            'Hold progress sweep drawn over the bar background
            PaintHoldSweep(g)

            'Either return a hold message or a series of statu chips
            If PaintHoldMessage(g) Then Return

            For Each ch In mItems
                Select Case ch.Kind
                    Case ItemKind.Alarm
                        'red plugin text alarm background
                        FillChip(g, ch.Bounds, If(mFlash, Color.FromArgb(215, 35, 35), Color.FromArgb(120, 10, 10)))
                        DrawLabel(g, ch.Text, mBoldFont, ChipText(ch.Bounds), Color.White)
                    Case ItemKind.Warning
                        'yellow pad warning
                        FillChip(g, ch.Bounds, Color.FromArgb(235, 165, 30))
                        DrawLabel(g, ch.Text, mBoldFont, ChipText(ch.Bounds), Color.FromArgb(30, 30, 30))
                    Case ItemKind.Name
                        'bar name text
                        DrawLabel(g, ch.Text, mBoldFont, ch.Bounds, Color.FromArgb(190, 215, 255))
                    Case ItemKind.Mode
                        'mode chip bold text
                        DrawLabel(g, ch.Text, mBoldFont, ch.Bounds, Color.White)
                    Case ItemKind.Hold
                        PaintHoldChip(g, ch)
                    Case Else
                        'all other text chips
                        DrawLabel(g, ch.Text, mFont, ch.Bounds, Color.FromArgb(235, 235, 235))
                End Select
            Next

        End If
    End Sub

    ''' <summary>
    ''' Insets the text 8 px to the right, matching the padding Relayout adds to filled chips; text
    ''' is left-aligned, so the right padding still shows.
    ''' </summary>
    Private Shared Function ChipText(ByVal bounds As Rectangle) As Rectangle
        Return New Rectangle(bounds.X + 8, bounds.Y, bounds.Width - 8, bounds.Height)
    End Function
    Private Shared Sub FillChip(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal colour As Color)
        Using b As New SolidBrush(colour)
            g.FillRectangle(b, bounds)
        End Using
    End Sub
    '===============
    'Draw a text using TextRenderer for horizontal or g.DrawString for rotated vertical
    '===============
    Private Sub DrawLabel(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal bounds As Rectangle, ByVal colour As Color)
        ' Rotated text goes through Graphics.DrawString, because TextRenderer draws through GDI
        ' and does not follow the Graphics rotation.
        If mVertical Then
            Using fmt = New StringFormat(StringFormat.GenericTypographic) With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip}
                Using b As New SolidBrush(colour)
                    g.DrawString(text, font, b, New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height), fmt)
                End Using
            End Using
        Else
            TextRenderer.DrawText(g, text, font, bounds, colour, TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End If
    End Sub

    '===============
    'hold sweep and countdowm bar - active while the plugin reports a held button
    '===============
    Private Function HoldFraction(ByRef remainingMs As Integer) As Double
        ' Returns -1 when no hold is active, otherwise the completed share of the hold time. For
        ' example, total 2000 ms with 500 ms elapsed gives 0.25 and 1500 ms remaining.
        remainingMs = 0
        If Not mPlugin.HoldActive Then Return -1
        ' A total of 0 or less is treated as 1 ms, so the division cannot be by zero and the hold
        ' shows as complete at once.
        Dim total = Math.Max(1, mPlugin.HoldTotalMs)
        ' Taken as Long and kept to 32 bits, the difference stays right when TickCount wraps.
        Dim elapsed = Math.Max(0L, (CLng(Environment.TickCount) - mPlugin.HoldStartTick) And &HFFFFFFFFL)
        remainingMs = Math.Max(0, total - elapsed)
        Return Math.Min(1.0, elapsed / total)
    End Function

    'color coded progress rectangle and hold progress UI
    Private Sub PaintHoldSweep(ByVal g As Graphics)
        Dim remaining As Integer
        Dim fraction = HoldFraction(remaining)
        If fraction < 0 OrElse Not mMain.cbSbHold.Checked Then Return
        ' Translucent white while the hold is running, and translucent green once the hold time
        ' has passed.
        Dim fill = If(fraction >= 1.0, Color.FromArgb(120, 60, 200, 95), Color.FromArgb(70, 255, 255, 255))
        Using fb As New SolidBrush(fill)
            ' The sweep grows from the start of the bar to fraction × length across the full
            ' thickness.
            g.FillRectangle(fb, 0, 0, CInt(mLength * fraction), mThickness)
        End Using
    End Sub

    Private Function PaintHoldMessage(ByVal g As Graphics) As Boolean
        Dim remaining As Integer
        Dim fraction = HoldFraction(remaining)
        ' Returns False so that the chips are painted instead.
        If fraction < 0 OrElse mHoldMessage.Length = 0 OrElse Not mMain.cbSbHold.Checked Then Return False

        'number is fractions of secs to 1 dp
        Dim message = If(fraction >= 1.0, "RELEASE", "HOLD " & (remaining / 1000).ToString("0.0")) & "   >   " & mHoldMessage
        ' Centres the message in the bar, but never starts it closer than PadX to the start.
        Dim x = Math.Max(PadX, (mLength - TextSize(message, mBoldFont).Width) \ 2)
        DrawLabel(g, message, mBoldFont, New Rectangle(x, PadY, Math.Max(10, mLength - x), mThickness - (2 * PadY)), Color.White)
        Return True
    End Function

    Private Sub PaintHoldChip(ByVal g As Graphics, ByVal it As Item)
        Dim remaining As Integer
        Dim fraction = HoldFraction(remaining)
        ' Three states: dim regular HOLD with no background while idle, a dark chip with a
        ' countdown during a hold, and a green RELEASE chip once the time has passed.
        If fraction < 0 Then
            DrawLabel(g, "HOLD", mFont, it.Bounds, Color.FromArgb(160, 175, 160))
        ElseIf fraction >= 1.0 Then
            FillChip(g, it.Bounds, Color.FromArgb(40, 160, 80))
            DrawLabel(g, "RELEASE", mBoldFont, ChipText(it.Bounds), Color.White)
        Else
            FillChip(g, it.Bounds, Color.FromArgb(25, 25, 25))
            DrawLabel(g, "HOLD " & (remaining / 1000).ToString("0.0"), mBoldFont, ChipText(it.Bounds), Color.White)
        End If
    End Sub

    ''' <summary>
    ''' Timers are stopped before closing so that no tick runs against a window that is closing.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        mTick.Stop()
        mHoldTick.Stop()
        MyBase.OnFormClosing(e)
    End Sub
End Class
