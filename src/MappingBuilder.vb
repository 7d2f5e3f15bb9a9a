Imports Xboxcontroller.Plugins

''' <summary>
''' Builds the button-mapping overlay from the live controller state.
''' The layout mirrors the Xbox controller: a diagram of the pad with each
''' button's function written beside it. Pure data; the overlay form draws it.
''' </summary>
Friend NotInheritable Class MappingBuilder

    ' Label anchor points in diagram coordinates, so every label sits next to
    ' the control it belongs to.
    Private Shared ReadOnly BumperLeft As New PointF(-120, -70)
    Private Shared ReadOnly BumperRight As New PointF(120, -70)
    Private Shared ReadOnly StickLeft As New PointF(-110, -25)
    Private Shared ReadOnly StickRight As New PointF(70, 22)
    Private Shared ReadOnly DPadSpot As New PointF(-66, 22)
    Private Shared ReadOnly FaceSpot As New PointF(116, -26)
    Private Shared ReadOnly BackSpot As New PointF(-16, -28)
    Private Shared ReadOnly StartSpot As New PointF(16, -28)

    ''' <summary>
    ''' The class has only shared members, and this private constructor prevents creating
    ''' instances.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Shared Function ModeTitle(ByVal plugin As UCCNCplugin) As String
        Select Case plugin.ControllerMode
            Case XBoxEnums.ControlMode.PendantMode : Return "Pendant mode"
            Case XBoxEnums.ControlMode.MouseMode : Return "Mouse mode"
            Case XBoxEnums.ControlMode.SetupMode : Return "Setup mode"
            ' An unrecognised mode gives an empty title, while Build and BuildDiagram still
            ' produce the Setup content for it.
            Case Else : Return ""
        End Select
    End Function

    ' Build the mapping list for the current mode.
    Friend Shared Function Build(ByVal plugin As UCCNCplugin) As List(Of MappingSection)
        Select Case plugin.ControllerMode
            Case XBoxEnums.ControlMode.PendantMode
                Return BuildPendant(plugin)
            Case XBoxEnums.ControlMode.MouseMode
                Return BuildMouse(plugin)
            Case Else
                ' Every mode other than Pendant and Mouse, including any value ModeTitle
                ' leaves untitled, gets the Setup lists.
                Return BuildSetup(plugin)
        End Select
    End Function

    ' A short banner line for the overlay header when the machine is in an
    ' alarm state: E-Stop takes priority over Reset, empty when the machine
    ' is running normally.
    Friend Shared Function AlarmText(ByVal plugin As UCCNCplugin) As String
        ' Any exception from the LED reads falls through to the empty result, so the header
        ' shows no banner instead of failing the build.
        Try
            ' LED 36 is read first, so E-STOP is shown when both LEDs are lit.
            If plugin.UC.GetLED(36) Then Return "E-STOP"
            If plugin.UC.GetLED(25) Then Return "RESET"
        Catch
        End Try
        Return ""
    End Function

    ' A short status line shown beside the mode title: pad connection, and (in
    ' pendant mode) the current settings the mapping is labelled with — jog step,
    ' speed set and which sticks are live. Reads the live settings on purpose so
    ' the line tracks jog-step / speed-set changes even while the label layout
    ' itself is unchanged.
    Friend Shared Function StatusLine(ByVal plugin As UCCNCplugin) As String
        Dim f As XBoxForm = plugin.myform
        Dim parts As New List(Of String)
        If plugin.ActionsBlocked Then parts.Add("PAD ACTIONS BLOCKED")
        If plugin.ControllerMode = XBoxEnums.ControlMode.PendantMode Then
            Dim stepSize As String = CurrentStepSize(f)
            If stepSize.Length > 0 Then parts.Add("Step " + stepSize)
            If f.currentLSpdGrp = XBoxEnums.StickSpeedGroup.one Then parts.Add("Speed set 1")
            If f.currentLSpdGrp = XBoxEnums.StickSpeedGroup.two Then parts.Add("Speed set 2")
            ' The master switch overrides both per-stick boxes, so with it cleared the line
            ' reads "Sticks off" whatever the sticks are set to.
            If Not f.cbEnableMain.Checked OrElse (Not f.cbLeftStickEnab.Checked AndAlso
                                                  Not f.cbRightStickEnab.Checked) Then
                parts.Add("Sticks off")
            ElseIf f.cbLeftStickEnab.Checked AndAlso f.cbRightStickEnab.Checked Then
                parts.Add("Sticks on")
            ElseIf f.cbLeftStickEnab.Checked Then
                parts.Add("Left stick only")
            Else
                parts.Add("Right stick only")
            End If
        End If
        ' OtherGamepadPresent is only consulted when no pad is connected. It chooses between
        ' the two upper-case warnings.
        parts.Add(If(plugin.controls.Connected, "Pad connected",
                     If(plugin.controls.OtherGamepadPresent,
                        "PAD NOT IN XINPUT MODE", "PAD NOT CONNECTED")))
        Return String.Join("   ·   ", parts)
    End Function

    ' A compact fingerprint of everything the overlay draws, so it can notice
    ' when the layout must be rebuilt.
    Friend Shared Function Signature(ByVal plugin As UCCNCplugin,
                                     ByVal sections As List(Of MappingSection)) As String
        ' The mode title leads the string, so a mode switch changes the signature even when
        ' the rows match. Example: "Mouse mode|Sticks|Left stick=Move the mouse|…". StatusLine
        ' and AlarmText are not included, so step, speed-set and alarm changes do not force a
        ' rebuild.
        Dim sb As New System.Text.StringBuilder(ModeTitle(plugin))
        For Each sec As MappingSection In sections
            sb.Append("|"c).Append(sec.Title)
            For Each r As MappingRow In sec.Rows
                sb.Append("|"c).Append(r.Key).Append("="c).Append(r.Action)
            Next
        Next
        Return sb.ToString()
    End Function

#Region "Pendant mode"

    Private Shared Function BuildPendant(ByVal plugin As UCCNCplugin) As List(Of MappingSection)
        Dim f As XBoxForm = plugin.myform
        Dim list As New List(Of MappingSection)

        ' Sticks
        Dim sticks As New MappingSection("Sticks")
        ' This keyless row is added before the axis rows, so it is listed first in the
        ' section.
        If Not f.cbEnableMain.Checked Then sticks.Add("", "Stick jogging is switched off")
        sticks.Add("Left stick  ←→", StickAxis(plugin, f.comboBoxLXStick.Text, f.cbLeftStickEnab.Checked))
        sticks.Add("Left stick  ↑↓", StickAxis(plugin, f.comboBoxLYStick.Text, f.cbLeftStickEnab.Checked))
        ' Only the right stick's horizontal axis gets the jog-step text. StickAxis shows it
        ' only when that axis is assigned "JogStep".
        sticks.Add("Right stick ←→", StickAxis(plugin, f.comboBoxRXStick.Text, f.cbRightStickEnab.Checked,
                                               JogStepText(f)))
        sticks.Add("Right stick ↑↓", StickAxis(plugin, f.comboBoxRYStick.Text, f.cbRightStickEnab.Checked))
        list.Add(sticks)

        ' Trigger gates — how stick jogging is enabled.
        Dim trig As New MappingSection("Triggers")
        ' These are read as a group: the first checked option wins. With none checked, no gate
        ' row is added.
        If f.rbDubTrigEnable.Checked Then
            trig.Add("LT + RT", "Hold both to allow stick jogging")
        ElseIf f.rbSingTrigEnable.Checked Then
            trig.Add("LT or RT", "Hold either to allow stick jogging")
        ElseIf f.rbVelTrigger.Checked Then
            trig.Add("LT / RT", "Pull to speed up the left / right stick")
        End If

        ' The jog-step trigger, when well defined
        If f.cbJSTrigEnab.Checked AndAlso f.comboBoxRXStick.Text = "JogStep" Then
            ' This tests the same condition TriggerText uses, so the list and the diagram
            ' agree on when the jog-step trigger is shown.
            trig.Add("LT or RT", "Hold to pick a jog step")
        End If
        ' The Triggers section is left out entirely rather than shown empty.
        If trig.Rows.Count > 0 Then list.Add(trig)

        ' D-pad, shoulders and buttons — the configured actions.
        Dim dpad As New MappingSection("D-pad")
        Dim shoulders As New MappingSection("Shoulders")
        ' The custom D-pad switch also decides the shoulders. LB and RB use configured actions
        ' or step jogs together with the D-pad.
        If f.cbCustomDpad.Checked Then
            dpad.Add("Up", Actions(f.CmbBox_DUpPress, f.CmbBox_DUpRelease, f.CmbBox_DUpHold))
            dpad.Add("Down", Actions(f.CmbBox_DDnPress, f.CmbBox_DDnRelease, f.CmbBox_DDnHold))
            dpad.Add("Left", Actions(f.CmbBox_DLPress, f.CmbBox_DLRelease, f.CmbBox_DLHold))
            dpad.Add("Right", Actions(f.CmbBox_DRPress, f.CmbBox_DRRelease, f.CmbBox_DRHold))
            shoulders.Add("LB", Actions(f.CmbBox_LSPress, f.CmbBox_LSRelease, f.CmbBox_LSHold))
            shoulders.Add("RB", Actions(f.CmbBox_RSPress, f.CmbBox_RSRelease, f.CmbBox_RSHold))
        Else
            dpad.Add("Up", JogText(plugin, f.comboUDDpad.Text, False))
            ' Down and Left pass invert True, so by default they jog in the negative
            ' direction. JogText flips this again for a reversed axis.
            dpad.Add("Down", JogText(plugin, f.comboUDDpad.Text, True))
            dpad.Add("Left", JogText(plugin, f.comboLRDpad.Text, True))
            dpad.Add("Right", JogText(plugin, f.comboLRDpad.Text, False))
            shoulders.Add("LB", JogText(plugin, f.comboLRShoulder.Text, False))
            shoulders.Add("RB", JogText(plugin, f.comboLRShoulder.Text, True))
        End If
        list.Add(dpad)
        list.Add(shoulders)

        Dim btn As New MappingSection("Buttons")
        btn.Add("A", Actions(f.CmbBox_APress, f.CmbBox_ARelease, f.CmbBox_ALongRelease))
        btn.Add("B", Actions(f.CmbBox_BPress, f.CmbBox_BRelease, f.CmbBox_BLongRelease))
        btn.Add("X", Actions(f.CmbBox_XPress, f.CmbBox_XRelease, f.CmbBox_XLongRelease))
        btn.Add("Y", Actions(f.CmbBox_YPress, f.CmbBox_YRelease, f.CmbBox_YLongRelease))
        btn.Add("Left stick click", Actions(f.CmbBox_LSClickPress, f.CmbBox_LSClickRelease, f.CmbBox_LSClickLongRelease))
        btn.Add("Right stick click", Actions(f.CmbBox_RSClickPress, f.CmbBox_RSClickRelease, f.CmbBox_RSClickLongRelease))
        list.Add(btn)

        ' Start / Back are fixed functions.
        Dim sys As New MappingSection("Start / Back")
        sys.Add("Start", Actions(f.CmbBox_StartPress, f.CmbBox_StartRelease, f.CmbBox_StartLongRelease))
        ' Back's text is fixed, not read from the form. The same text appears in
        ' DiagramPendant, and the two must be changed together.
        sys.Add("Back", "tap  Setup mode" + Chr(10) + "hold  Mouse mode")
        list.Add(sys)

        Return list
    End Function

    ' What a stick's axis assignment does (or would do while the gate allows).
    Private Shared Function StickAxis(ByVal plugin As UCCNCplugin, ByVal assign As String,
                                      ByVal stickOn As Boolean, Optional ByVal jogStep As String = "") As String
        Dim f As XBoxForm = plugin.myform
        Dim a As UCCNCplugin.AxisAssign = plugin.ParseAxisAssign(assign)
        Dim act As String
        Dim gate As String = ""
        If a.IsAxis Then
            ' The word "axis" is stripped from the name and " axis" is appended after it. For
            ' example, a name like "Xaxis" becomes "X axis".
            act = UCCNCplugin.AxisAssignNames(a.Axis).Replace("axis", "") + " axis" +
                  If(a.Reversed, " (reversed)", "")
            ' Only real axis assignments get a gate line. The jog-step branch sets its own
            ' gate, and unassigned axes get none.
            gate = JogGateText(f)
        ElseIf jogStep.Length > 0 AndAlso assign = "JogStep" Then
            act = jogStep
            If f.cbJSTrigEnab.Checked Then gate = "while holding LT or RT"
        Else
            act = "not assigned"
        End If
        ' The "(stick off)" suffix is added even to "not assigned".
        If Not stickOn Then act += "  (stick off)"
        ' The gate goes on a second line, joined with Chr(10) in the same way as the
        ' multi-slot action rows.
        If gate.Length > 0 Then Return act + Chr(10) + gate
        Return act
    End Function

    ' When the enable triggers let a stick move axes — how stick jogging is enabled.
    Private Shared Function JogGateText(ByVal f As XBoxForm) As String
        If f.rbDubTrigEnable.Checked Then Return "while holding LT + RT"
        If f.rbSingTrigEnable.Checked Then Return "while holding LT or RT"
        ' With velocity triggers, or with no enable option checked, sticks have no gate line.
        Return ""
    End Function

    ' The four jog-step slots, in one line — the step sizes pendant mode can switch
    ' between with the jog-step trigger.
    Private Shared Function JogStepText(ByVal f As XBoxForm) As String
        Return "Pick jog step: " + f.jog1.Text + " / " + f.jog2.Text + " / " +
               f.jog3.Text + " / " + f.jog4.Text
    End Function

    ' What a pendant step-jog shortcut (D-pad arrow, shoulder) does right now:
    ' a step jog on the assigned axis, carrying the currently selected step size
    ' when one is selected.
    Private Shared Function JogText(ByVal plugin As UCCNCplugin, ByVal assign As String,
                                    ByVal invert As Boolean) As String
        Dim a As UCCNCplugin.AxisAssign = plugin.ParseAxisAssign(assign)
        ' An unassigned shortcut shows no direction and no step size.
        If Not a.IsAxis Then Return "not assigned"
        ' Only the first character of the axis name is used as the axis letter.
        Dim axisLetter As String = UCCNCplugin.AxisAssignNames(a.Axis).Substring(0, 1)
        Dim stepSize As String = CurrentStepSize(plugin.myform)
        ' The sign is minus when exactly one of Reversed and invert is true. Example: Reversed
        ' False with invert True gives "−", and Reversed True with invert True gives "+".
        Return "Step jog " + axisLetter + If(a.Reversed Xor invert, "−", "+") +
               If(stepSize.Length > 0, "  (" + stepSize + ")", "")
    End Function

    ' The value of the selected jog-step slot, for the row annotations.
    Friend Shared Function CurrentStepSize(ByVal f As XBoxForm) As String
        ' The first checked slot wins, and its text is trimmed. With no slot checked the
        ' result is "", and callers then leave the step out.
        If f.rbJogStep1.Checked Then Return f.jog1.Text.Trim
        If f.rbJogStep2.Checked Then Return f.jog2.Text.Trim
        If f.rbJogStep3.Checked Then Return f.jog3.Text.Trim
        If f.rbJogStep4.Checked Then Return f.jog4.Text.Trim
        Return ""
    End Function

    ' Combine a button's action slots into one row: every slot the user actually
    ' configured, labelled by the condition it fires on.
    Private Shared Function Actions(ByVal press As ComboBox, ByVal release As ComboBox,
                                    ByVal hold As ComboBox) As String
        ' The labels follow the slot order: the first box is "press", the second "tap" and the
        ' third "hold". The third box is labelled "hold" even where the caller passes a
        ' long-release box.
        Dim lines As New List(Of String)
        AddAction(lines, "press", press.Text)
        AddAction(lines, "tap", release.Text)
        AddAction(lines, "hold", hold.Text)
        ' A button with no configured slot shows an em dash rather than an empty row.
        If lines.Count = 0 Then Return "—"
        Return String.Join(Chr(10), lines)
    End Function

    Private Shared Sub AddAction(ByVal lines As List(Of String), ByVal label As String,
                                 ByVal boxText As String)
        ' Nothing and whitespace-only text both count as unconfigured.
        If boxText Is Nothing OrElse boxText.Trim.Length = 0 Then Return
        lines.Add(label + "  " + boxText.Trim)
    End Sub

#End Region

#Region "Diagram boxes"

    Friend Shared Function BuildDiagram(ByVal plugin As UCCNCplugin) As List(Of DiagramBox)
        Select Case plugin.ControllerMode
            Case XBoxEnums.ControlMode.PendantMode
                Return DiagramPendant(plugin)
            Case XBoxEnums.ControlMode.MouseMode
                Return DiagramFixed(plugin, True)
            Case Else
                Return DiagramFixed(plugin, False)
        End Select
    End Function

    ' Pendant mode: every part of the controller carries something, so all seven
    ' boxes are filled with live content.
    Private Shared Function DiagramPendant(ByVal plugin As UCCNCplugin) As List(Of DiagramBox)
        Dim f As XBoxForm = plugin.myform
        Dim boxes As New List(Of DiagramBox)

        ' Left bumper: the left trigger and the bumper are two slots of one box.
        Dim lb As New MappingSection("Left trigger / bumper")
        lb.Add("LT", TriggerText(f, True))
        ' LB follows the custom D-pad switch, the same as in BuildPendant, so the diagram and
        ' the list show the same binding.
        lb.Add("LB", If(f.cbCustomDpad.Checked,
                        Actions(f.CmbBox_LSPress, f.CmbBox_LSRelease, f.CmbBox_LSHold),
                        JogText(plugin, f.comboLRShoulder.Text, False)))
        ' The left-side boxes pass -1, the right-side boxes pass 1, and the Back/Start box
        ' passes 0.
        boxes.Add(New DiagramBox(PadPart.LeftBumper, -1, lb, {BumperLeft}))

        ' Left stick: the two axes and the stick click are three slots of one box.
        Dim ls As New MappingSection("Left stick")
        ' This notice is added only to the left stick box. The right stick box has no such
        ' row.
        If Not f.cbEnableMain.Checked Then ls.Add("", "Stick jogging is switched off")
        ls.Add("←→", StickAxis(plugin, f.comboBoxLXStick.Text, f.cbLeftStickEnab.Checked))
        ls.Add("↑↓", StickAxis(plugin, f.comboBoxLYStick.Text, f.cbLeftStickEnab.Checked))
        ls.Add("click", Actions(f.CmbBox_LSClickPress, f.CmbBox_LSClickRelease,
                                 f.CmbBox_LSClickLongRelease))
        boxes.Add(New DiagramBox(PadPart.LeftStick, -1, ls, {StickLeft}))

        ' D-pad: the four directions are four slots of one box.
        Dim dp As New MappingSection("D-pad")
        If f.cbCustomDpad.Checked Then
            dp.Add("Up", Actions(f.CmbBox_DUpPress, f.CmbBox_DUpRelease, f.CmbBox_DUpHold))
            dp.Add("Down", Actions(f.CmbBox_DDnPress, f.CmbBox_DDnRelease, f.CmbBox_DDnHold))
            dp.Add("Left", Actions(f.CmbBox_DLPress, f.CmbBox_DLRelease, f.CmbBox_DLHold))
            dp.Add("Right", Actions(f.CmbBox_DRPress, f.CmbBox_DRRelease, f.CmbBox_DRHold))
        Else
            dp.Add("Up", JogText(plugin, f.comboUDDpad.Text, False))
            dp.Add("Down", JogText(plugin, f.comboUDDpad.Text, True))
            dp.Add("Left", JogText(plugin, f.comboLRDpad.Text, True))
            dp.Add("Right", JogText(plugin, f.comboLRDpad.Text, False))
        End If
        boxes.Add(New DiagramBox(PadPart.DPad, -1, dp, {DPadSpot}))

        ' Right trigger and bumper.
        Dim rb As New MappingSection("Right trigger / bumper")
        rb.Add("RT", TriggerText(f, False))
        rb.Add("RB", If(f.cbCustomDpad.Checked,
                        Actions(f.CmbBox_RSPress, f.CmbBox_RSRelease, f.CmbBox_RSHold),
                        JogText(plugin, f.comboLRShoulder.Text, True)))
        boxes.Add(New DiagramBox(PadPart.RightBumper, 1, rb, {BumperRight}))

        ' Face buttons.
        Dim face As New MappingSection("Buttons")
        face.Add("A", Actions(f.CmbBox_APress, f.CmbBox_ARelease, f.CmbBox_ALongRelease))
        face.Add("B", Actions(f.CmbBox_BPress, f.CmbBox_BRelease, f.CmbBox_BLongRelease))
        face.Add("X", Actions(f.CmbBox_XPress, f.CmbBox_XRelease, f.CmbBox_XLongRelease))
        face.Add("Y", Actions(f.CmbBox_YPress, f.CmbBox_YRelease, f.CmbBox_YLongRelease))
        boxes.Add(New DiagramBox(PadPart.Face, 1, face, {FaceSpot}))

        ' Right stick: two axes and the click as three slots of one box.
        Dim rs As New MappingSection("Right stick")
        ' As in BuildPendant, only the right horizontal axis carries the jog-step text.
        rs.Add("←→", StickAxis(plugin, f.comboBoxRXStick.Text, f.cbRightStickEnab.Checked,
                                JogStepText(f)))
        rs.Add("↑↓", StickAxis(plugin, f.comboBoxRYStick.Text, f.cbRightStickEnab.Checked))
        rs.Add("click", Actions(f.CmbBox_RSClickPress, f.CmbBox_RSClickRelease,
                                 f.CmbBox_RSClickLongRelease))
        boxes.Add(New DiagramBox(PadPart.RightStick, 1, rs, {StickRight}))

        ' Start / Back sit in a small box, their two rows split into two label slots.
        Dim ss As New MappingSection("Back / Start")
        ss.Add("Back", "tap  Setup mode" + Chr(10) + "hold  Mouse mode")
        ss.Add("Start", Actions(f.CmbBox_StartPress, f.CmbBox_StartRelease, f.CmbBox_StartLongRelease))
        ' This is the only box with two anchors. BackSpot and StartSpot are listed in the same
        ' order as the Back and Start rows.
        boxes.Add(New DiagramBox(PadPart.BackStart, 0, ss, {BackSpot, StartSpot}))

        Return boxes
    End Function

    ' The trigger-enable role of a trigger.
    Private Shared Function TriggerText(ByVal f As XBoxForm, ByVal left As Boolean) As String
        Dim t As String = ""
        If f.rbDubTrigEnable.Checked Then
            ' In two-trigger mode each trigger's text names the other trigger it must be held
            ' with.
            t = "hold with " + If(left, "RT", "LT") + " to allow jogging"
        ElseIf f.rbSingTrigEnable.Checked Then
            t = "hold to allow jogging"
        ElseIf f.rbVelTrigger.Checked Then
            t = "pull to speed up the " + If(left, "left", "right") + " stick"
        End If
        ' The jog-step trigger.
        If f.cbJSTrigEnab.Checked AndAlso f.comboBoxRXStick.Text = "JogStep" Then
            ' Jog-step selection is added after any enable role, joined with " + ". For
            ' example: "hold to allow jogging + jog step select".
            t += If(t.Length > 0, " + ", "") + "jog step select"
        End If
        ' A trigger with no role shows an em dash, matching Actions.
        If t.Length <= 0 Then Return "—"
        Return t
    End Function

    ' Mouse and Setup mode: the controller's functions are fixed, only Start
    ' shows its configured actions.
    Private Shared Function DiagramFixed(ByVal plugin As UCCNCplugin,
                                         ByVal mouse As Boolean) As List(Of DiagramBox)
        Dim f As XBoxForm = plugin.myform
        Dim boxes As New List(Of DiagramBox)

        ' The left trigger accelerates the mouse in Mouse mode, the bumper is Shift+Tab.
        Dim lb As New MappingSection("Left trigger / bumper")
        ' The LT row exists only in Mouse mode. In Setup mode this box holds just LB.
        If mouse Then lb.Add("LT", "move the mouse faster")
        lb.Add("LB", If(mouse, "Shift+Tab",
                        "change in big steps"))
        boxes.Add(New DiagramBox(PadPart.LeftBumper, -1, lb, {BumperLeft}))

        ' The left stick moves the mouse in Mouse mode.
        Dim ls As New MappingSection("Left stick")
        ls.Add("move", If(mouse, "move the mouse", "not used"))
        boxes.Add(New DiagramBox(PadPart.LeftStick, -1, ls, {StickLeft}))

        ' The D-pad is the arrow keys in Mouse mode, otherwise up/down pick menu
        ' items and left/right change their values.
        Dim dp As New MappingSection("D-pad")
        If mouse Then
            dp.Add("↑↓←→", "arrow keys")
        Else
            dp.Add("↑↓", "select a menu item")
            dp.Add("←→", "change its value")
        End If
        boxes.Add(New DiagramBox(PadPart.DPad, -1, dp, {DPadSpot}))

        ' The right bumper is Tab in Mouse mode, otherwise it changes values in big steps.
        Dim rb As New MappingSection("Right bumper")
        rb.Add("RB", If(mouse, "Tab",
                        "change in big steps"))
        boxes.Add(New DiagramBox(PadPart.RightBumper, 1, rb, {BumperRight}))

        ' The face buttons are mouse clicks, Enter and Esc in Mouse mode, otherwise
        ' they handle the menu.
        Dim face As New MappingSection("Buttons")
        If mouse Then
            face.Add("A", "left click")
            face.Add("B", "right click")
            face.Add("X", "Enter")
            face.Add("Y", "Esc")
        Else
            face.Add("A", "switch speed set")
            face.Add("B", "close menu")
            face.Add("X", "display only (leave the menu)")
            face.Add("Y", "close menu")
        End If
        boxes.Add(New DiagramBox(PadPart.Face, 1, face, {FaceSpot}))

        ' The right stick scrolls in Mouse mode, its click is Space; otherwise it does nothing.
        Dim rs As New MappingSection("Right stick")
        rs.Add("move", If(mouse, "scroll", "not used"))
        rs.Add("click", If(mouse, "Space", "not used"))
        boxes.Add(New DiagramBox(PadPart.RightStick, 1, rs, {StickRight}))

        ' Start / Back are system functions, not plugin bindings.
        Dim ss As New MappingSection("Back / Start")
        ss.Add("Back", If(mouse, "hold  Pendant mode", "tap  close menu"))
        ' Start shows its configured actions in every mode. The other controls in Mouse and
        ' Setup mode use fixed text.
        ss.Add("Start", Actions(f.CmbBox_StartPress, f.CmbBox_StartRelease, f.CmbBox_StartLongRelease))
        boxes.Add(New DiagramBox(PadPart.BackStart, 0, ss, {BackSpot, StartSpot}))

        Return boxes
    End Function

#End Region

#Region "Fixed modes"

    Private Shared Function BuildMouse(ByVal plugin As UCCNCplugin) As List(Of MappingSection)
        Dim f As XBoxForm = plugin.myform
        Dim list As New List(Of MappingSection)

        Dim sticks As New MappingSection("Sticks")
        sticks.Add("Left stick", "Move the mouse")
        sticks.Add("LT", "Pull to move faster")
        sticks.Add("Right stick", "Scroll")
        sticks.Add("Right stick click", "Space")
        list.Add(sticks)

        Dim btn As New MappingSection("Buttons")
        btn.Add("A", "Left click")
        btn.Add("B", "Right click")
        btn.Add("X", "Enter")
        btn.Add("Y", "Esc")
        btn.Add("LB", "Shift+Tab")
        btn.Add("RB", "Tab")
        list.Add(btn)

        Dim dp As New MappingSection("D-pad")
        dp.Add("D-pad", "Arrow keys")
        list.Add(dp)

        ' Start / Back are system functions (not plugin bindings).
        Dim sys As New MappingSection("Start / Back")
        ' This row repeats the Start binding used by the pendant and Setup lists, so all three
        ' must read the same form boxes.
        sys.Add("Start", Actions(f.CmbBox_StartPress, f.CmbBox_StartRelease, f.CmbBox_StartLongRelease))
        sys.Add("Back", "hold  Pendant mode")
        list.Add(sys)
        Return list
    End Function

    Private Shared Function BuildSetup(ByVal plugin As UCCNCplugin) As List(Of MappingSection)
        Dim f As XBoxForm = plugin.myform
        Dim list As New List(Of MappingSection)

        Dim menu As New MappingSection("Menu")
        menu.Add("D-pad ↑↓", "Select a menu item")
        menu.Add("D-pad ←→", "Change its value")
        menu.Add("LB / RB", "Change it in big steps")
        menu.Add("A", "Switch the stick speed set")
        menu.Add("X", "Display only: leave the menu, keep this overlay up")
        menu.Add("B or Y", "Close the menu")
        list.Add(menu)

        Dim sys As New MappingSection("Start / Back")
        sys.Add("Start", Actions(f.CmbBox_StartPress, f.CmbBox_StartRelease, f.CmbBox_StartLongRelease))
        sys.Add("Back", "tap  close the menu")
        list.Add(sys)
        Return list
    End Function

#End Region

End Class
