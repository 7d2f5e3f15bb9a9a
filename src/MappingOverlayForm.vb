' Shows an always-on-top window that does not take focus and displays the plugin's controller
' mapping in one of two ways: two balanced columns of key/action rows, or label boxes wired to a
' live drawing of a gamepad. ShowMapping reads colours, opacity and fonts from the main form's
' controls, then starts three timers. mRefresh rebuilds the content every 300 ms through Reload,
' mLive polls the pad every 40 ms for the diagram, and mAutoHide hides the overlay. Reload
' compares a signature string, so Relayout or RelayoutDiagram, ApplyMenuExtent and a repaint run
' only when the visible content changed. OnPaint then draws from the layout fields those methods
' fill in, and a quick settings panel beside the content is driven by HandleMenuInput.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

''' <summary>
''' Borderless always-on-top overlay that shows the controller's button mapping
''' as a list or as a gamepad diagram, with a quick settings menu.
''' </summary>
''' <remarks></remarks>
Public Class MappingOverlayForm
    Inherits Form

    Friend Const HoldText As String = "Mapping Overlay (hold)"
    Friend Const ToggleText As String = "Mapping Overlay (toggle)"
    Friend Const MenuText As String = "Mapping Overlay (menu)"

    ''' <summary>
    ''' Win32 extended window styles, which are fixed when the handle is created. They give no
    ''' activation when shown or clicked, a tool window kept out of the taskbar and Alt+Tab list,
    ''' and hit-test transparency for click-through. The two message constants after them let a
    ''' client-area press start a native caption drag.
    ''' </summary>
    Private Const WS_EX_TRANSPARENT As Integer = &H20
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HT_CAPTION As Integer = 2
    ''' <summary>
    ''' Layout metrics in pixels. MaxActionWidth caps each action line: WrapAction breaks text to
    ''' it, list and box widths are clamped to it, and drawing clips wider lines with an ellipsis.
    ''' </summary>
    Private Const Pad As Integer = 12
    Private Const ColumnGap As Integer = 26
    Private Const KeyGap As Integer = 12
    Private Const MaxActionWidth As Integer = 300

    Private Shared ReadOnly AlarmColor As Color = Color.FromArgb(255, 75, 58)
    Private Shared ReadOnly HighlightColor As Color = Color.FromArgb(255, 140, 26)

    Private ReadOnly mPlugin As Plugins.UCCNCplugin
    Private ReadOnly mMain As Plugins.XBoxForm
    Private WithEvents mRefresh As New Timer With {.Interval = 300}
    Private WithEvents mAutoHide As New Timer
    Private mSections As New List(Of MappingSection)
    ''' <summary>
    ''' mAlarmNow caches the polled alarm text for 250 ms, timed from mAlarmAt, a TickCount value.
    ''' mAlarm is the value the current layout and paint use, and it is taken only when the
    ''' signature changed.
    ''' </summary>
    Private mAlarm As String = ""
    Private mAlarmNow As String = ""
    Private mAlarmAt As Integer
    Private mStatus As String = ""
    ''' <summary>
    ''' Text summary of the content last laid out. Reload skips relayout and repaint while it is
    ''' unchanged, and callers clear it to force one.
    ''' </summary>
    Private mSignature As String = ""
    ''' <summary>
    ''' Mirrors the click-through choice built into the current handle. CreateParams reads it, so
    ''' changing it takes a handle recreation.
    ''' </summary>
    Private mClickThrough As Boolean
    Private mTitleFont As Font
    Private mSectionFont As Font
    Private mKeyFont As Font
    Private mActionFont As Font
    Private mDiagram As Boolean
    ''' <summary>
    ''' In diagram mode mBoxes, mBoxRects and mBoxKeyWidth are parallel by index: the box, its
    ''' client rectangle and the widest key in it. mPadCenter is the client point the pad's design
    ''' origin maps to, and mPadScale is the design-to-pixel factor.
    ''' </summary>
    Private mBoxes As List(Of DiagramBox)
    Private mBoxRects As New List(Of Rectangle)
    Private mBoxKeyWidth As New List(Of Integer)
    Private mPadCenter As PointF
    Private mPadScale As Single = 1.0F
    ''' <summary>
    ''' List-mode layout: each section with its column (0 or 1) and its top offset below the title.
    ''' The two-element arrays hold per-column key width and left edge.
    ''' </summary>
    Private mPlaced As New List(Of Placed)
    Private mKeyWidth(1) As Integer
    Private mColumnLeft(1) As Integer
    Private mTitleHeight As Integer
    Private mLineHeight As Integer

    Private Const BoxPad As Integer = 8
    Private Const BoxGap As Integer = 10
    ' Width of the gap between the diagram and the label boxes.
    Private Const LeaderGap As Integer = 44

    ' Design-unit geometry of the drawn pad. The diagram scales with the
    ' font size, 11 being its natural size.
    Private Const PadHalfWidth As Single = 135
    ''' <summary>
    ''' Vertical extent of the drawing around its origin. The trigger outlines start at -94, and the
    ''' grips (ellipses from -2 with height 120) end at 118; the grips likewise reach ±134 against
    ''' the half width. Layout uses these bounds to reserve room for the pad.
    ''' </summary>
    Private Const PadTop As Single = -95
    Private Const PadBottom As Single = 118

    Private mSnap As PadSnapshot
    ''' <summary>
    ''' Polls the controller every 40 ms for the diagram's live state, and mSnap holds the last
    ''' frame painted. mPanelRect is the quick menu panel in client coordinates, and PaintMenu draws
    ''' nothing while it is empty.
    ''' </summary>
    Private WithEvents mLive As New Timer With {.Interval = 40}
    Private mMenu As QuickMenu
    Private mMenuActive As Boolean
    Private mPanelRect As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' One section's slot in the two-column list: Column is 0 or 1, and Top is its pixel offset
    ''' from the top of the list area.
    ''' </summary>
    Private NotInheritable Class Placed
        Friend Section As MappingSection
        Friend Column As Integer
        Friend Top As Integer
    End Class

    ''' <summary>
    ''' One frame of the controller inputs, analog values quantised to tenths
    ''' so the overlay only repaints when something visible moved.
    ''' </summary>
    Private Structure PadSnapshot
        Friend A As Boolean
        Friend B As Boolean
        Friend X As Boolean
        Friend Y As Boolean
        Friend LB As Boolean
        Friend RB As Boolean
        Friend Back As Boolean
        Friend Start As Boolean
        Friend LClick As Boolean
        Friend RClick As Boolean
        Friend DUp As Boolean
        Friend DDown As Boolean
        Friend DLeft As Boolean
        Friend DRight As Boolean
        ''' <summary>
        ''' Stick axes after Quantise, in -1 to 1 by tenths. DrawPad moves the stick dot up for a
        ''' positive Y, since it subtracts Y from the screen coordinate.
        ''' </summary>
        Friend LX As Single
        Friend LY As Single
        Friend RX As Single
        Friend RY As Single
        ''' <summary>
        ''' Triggers use the same scale. Only values above 0.05 are drawn or count as active, which
        ''' after quantising means 0.1 and up.
        ''' </summary>
        Friend LT As Single
        Friend RT As Single
    End Structure

    ''' <summary>
    ''' Needs the plugin's main form, whose controls supply every display option read later. The
    ''' form is borderless, placed by code, kept off the taskbar and double buffered, and
    ''' ResizeRedraw repaints it whenever relayout changes ClientSize.
    ''' </summary>
    Friend Sub New(ByVal plugin As Plugins.UCCNCplugin)
        mPlugin = plugin
        mMain = plugin.myform
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        TopMost = True
        DoubleBuffered = True
        SetStyle(ControlStyles.ResizeRedraw, True)
        Text = "Button mapping"
        ' Reading Handle creates the window now, before any show. IsHandleCreated is then already
        ' true, so ShowMapping recreates the window when the click-through choice changes.
        Dim hndl = Handle
    End Sub

    ''' <summary>
    ''' Together with WS_EX_NOACTIVATE, this keeps Show from taking focus away from the window the
    ''' user is working in.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Read by Windows Forms when the handle is created, so mClickThrough takes effect only at
    ''' creation or after RecreateHandle.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or WS_EX_NOACTIVATE Or WS_EX_TOOLWINDOW
            If mClickThrough Then cp.ExStyle = cp.ExStyle Or WS_EX_TRANSPARENT
            Return cp
        End Get
    End Property

    Friend ReadOnly Property IsShown As Boolean
        Get
            Return Visible
        End Get
    End Property

    ''' <summary>
    ''' Can be called while already shown: it re-reads all options, forces a relayout and restarts
    ''' the timers. autoHide arms the countdown, and movable turns click-through off for this show
    ''' so the overlay can be dragged.
    ''' </summary>
    Friend Sub ShowMapping(ByVal autoHide As Boolean, Optional ByVal movable As Boolean = False)
        Dim clickThrough As Boolean = mMain.cbMappingClickThrough.Checked AndAlso Not movable
        If clickThrough <> mClickThrough Then
            mClickThrough = clickThrough
            ' The extended styles are set only through CreateParams, so a changed choice rebuilds
            ' the window.
            If IsHandleCreated Then RecreateHandle()
        End If
        BackColor = mMain.btnResultBackColor.BackColor
        ForeColor = mMain.btnResultTextColor.BackColor
        ' Converts percent to a fraction clamped to 0.2–1.0. A value of 5 becomes 0.05 and is
        ' raised to 0.2, so the overlay cannot fade below 20 %.
        Opacity = Math.Max(0.2, Math.Min(1.0, CDbl(mMain.nudMappingOpacity.Value) / 100))
        BuildFonts()
        ' Force a full relayout, an earlier show may have left the signature matching.
        mSignature = ""
        Reload()
        ' PlaceOnScreen runs after Reload because it centres and overlap-tests using the size the
        ' relayout just set.
        PlaceOnScreen()
        If Not Visible Then Show()
        TopMost = True
        mPlugin.MappingShown = True
        mRefresh.Start()
        ' Taking a snapshot before mLive starts makes the first tick compare against the current
        ' pad state rather than an all-default frame.
        mSnap = ReadSnapshot()
        mLive.Start()
        ' Stopping first restarts the countdown on every show, and a setting of 0 leaves auto-hide
        ' off. A setting of 4, for example, gives a 4000 ms interval, and the first tick hides the
        ' overlay.
        mAutoHide.Stop()
        If autoHide AndAlso mMain.nudMappingAutoHide.Value > 0 Then
            mAutoHide.Interval = CInt(mMain.nudMappingAutoHide.Value) * 1000
            mAutoHide.Start()
        End If
    End Sub

    ''' <summary>
    ''' Also ends an open quick menu. The position is saved only while visible, so a repeated hide
    ''' does not rewrite the setting.
    ''' </summary>
    Friend Sub HideMapping()
        mMenuActive = False
        mPlugin.MappingShown = False
        mRefresh.Stop()
        mLive.Stop()
        mAutoHide.Stop()
        If Visible Then
            SavePosition()
            Hide()
        End If
    End Sub

    ''' <summary>
    ''' Showing from here always arms auto-hide.
    ''' </summary>
    Friend Sub ToggleMapping()
        If Visible Then
            HideMapping()
        Else
            ShowMapping(True)
        End If
    End Sub

    Private Sub mAutoHide_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mAutoHide.Tick
        HideMapping()
    End Sub

    Private Sub mRefresh_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mRefresh.Tick
        Reload()
    End Sub

    ''' <summary>
    ''' Put the form where it was last dragged, or on the primary screen when
    ''' it was never dragged or the screen layout changed since.
    ''' </summary>
    Private Sub PlaceOnScreen()
        ' Point.Empty doubles as "never saved". The saved point counts as on screen if the
        ' overlay, at its current size placed there, overlaps any monitor's working area by even
        ' one pixel; otherwise the overlay is centred on the primary monitor.
        Dim loc As Point = My.Settings.MappingOverlayLocation
        Dim area As New Rectangle(loc, Size)
        Dim onScreen As Boolean = False
        For Each scr In Screen.AllScreens
            If scr.WorkingArea.IntersectsWith(area) Then onScreen = True
        Next
        If loc = Point.Empty OrElse Not onScreen Then
            Dim wa = Screen.PrimaryScreen.WorkingArea
            Location = New Point(wa.Left + (wa.Width - Width) \ 2, wa.Top + (wa.Height - Height) \ 2)
        Else
            Location = loc
        End If
    End Sub

    Private Sub SavePosition()
        Try
            My.Settings.MappingOverlayLocation = Location
            My.Settings.Save()
        Catch
            ' Not fatal, the setting is only used for position convenience.
        End Try
    End Sub

    ''' <summary>
    ''' Unless the overlay is click-through it can be dragged with the left
    ''' mouse button; the new position is saved.
    ''' </summary>
    Private Sub MappingOverlayForm_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' ReleaseCapture drops the mouse capture the form took for this press. Sending
        ' WM_NCLBUTTONDOWN with HT_CAPTION then makes Windows run its own move loop, as if the
        ' caption were dragged. SendMessage returns only when the drag ends, so SavePosition
        ' stores the final location.
        If e.Button = MouseButtons.Left AndAlso Not mClickThrough Then
            ReleaseCapture()
            SendMessage(Handle, WM_NCLBUTTONDOWN, HT_CAPTION, 0)
            SavePosition()
        End If
    End Sub

    Private Sub MappingOverlayForm_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        HideMapping()
    End Sub

    ''' <summary>
    ''' Disposes the previous fonts before replacing them, because every show calls this. The title
    ''' is 3 points larger and section headers 1 point smaller than the chosen size; a size of 11
    ''' gives 14, 10 and 11 point.
    ''' </summary>
    Private Sub BuildFonts()
        If mTitleFont IsNot Nothing Then mTitleFont.Dispose()
        If mSectionFont IsNot Nothing Then mSectionFont.Dispose()
        If mKeyFont IsNot Nothing Then mKeyFont.Dispose()
        If mActionFont IsNot Nothing Then mActionFont.Dispose()
        Dim fontSize As Single = CSng(mMain.nudMappingFontSize.Value)
        mTitleFont = New Font("Segoe UI Semibold", fontSize + 3, FontStyle.Regular, GraphicsUnit.Point)
        mSectionFont = New Font("Segoe UI Semibold", fontSize - 1, FontStyle.Regular, GraphicsUnit.Point)
        mKeyFont = New Font("Segoe UI Semibold", fontSize, FontStyle.Regular, GraphicsUnit.Point)
        mActionFont = New Font("Segoe UI", fontSize, FontStyle.Regular, GraphicsUnit.Point)
    End Sub

    ''' <summary>
    ''' Runs on each refresh tick and after menu changes. The content is rebuilt and wrapped every
    ''' time, but the layout fields and Invalidate change only when the signature differs.
    ''' </summary>
    Private Sub Reload()
        Try
            Dim diagram = mMain.cbMappingDiagram.Checked
            Dim boxes As List(Of DiagramBox) = Nothing
            Dim sections As List(Of MappingSection)
            If diagram Then
                ' In diagram mode each box carries its section, so the section list is taken from
                ' the boxes in the same order.
                boxes = MappingBuilder.BuildDiagram(mPlugin)
                sections = New List(Of MappingSection)
                For Each box In boxes
                    sections.Add(box.Section)
                Next
            Else
                sections = MappingBuilder.Build(mPlugin)
            End If
            ' Wrapping happens before the signature, so the layout methods see the final line
            ' breaks. It measures with mActionFont, so BuildFonts must have run first.
            For Each section In sections
                For Each row In section.Rows
                    row.Action = WrapAction(row.Action)
                Next
            Next
            Dim status As String = MappingBuilder.StatusLine(mPlugin)
            If mMenuActive Then mMenu.Rebuild()
            ' The alarm text is re-polled at most every 250 ms. The subtraction is done in Long,
            ' and a negative result, which occurs when TickCount wraps to negative values, also
            ' triggers a poll.
            Dim elapsed As Long = CLng(Environment.TickCount) - mAlarmAt
            If elapsed >= 250 OrElse elapsed < 0 Then
                mAlarmNow = MappingBuilder.AlarmText(mPlugin)
                mAlarmAt = Environment.TickCount
            End If
            ' A change in any of these forces a relayout: the mode letter, the builder's signature
            ' of the sections, the font size, the status line, the alarm and, while the menu is
            ' open, the menu's own signature. Colours and opacity are not included; ShowMapping
            ' clears mSignature so each show lays out again.
            Dim signature As String = If(diagram, "D", "L") & MappingBuilder.Signature(mPlugin, sections) & "|" & mMain.nudMappingFontSize.Value & "|" & status & "|" & mAlarmNow &
                If(mMenuActive, "|M" & mMenu.Signature(), "")
            If signature = mSignature Then Return
            mSignature = signature
            mStatus = status
            mAlarm = mAlarmNow
            mSections = sections
            mDiagram = diagram
            mBoxes = boxes
            If diagram Then
                RelayoutDiagram()
            Else
                Relayout()
            End If
            ' ApplyMenuExtent must follow the relayout, because it widens the ClientSize that the
            ' relayout just set.
            ApplyMenuExtent()
            Invalidate()
        Catch
            ' Repainting the overlay must never break the plugin.
        End Try
    End Sub

    ''' <summary>
    ''' Measures on a single unbounded line with the same NoPrefix and NoPadding flags used when
    ''' drawing, so measured widths match the drawn text.
    ''' </summary>
    Private Shared Function Measure(ByVal value As String, ByVal textFont As Font) As Size
        Return TextRenderer.MeasureText(value, textFont, New Size(Integer.MaxValue, Integer.MaxValue),
            TextFormatFlags.NoPrefix Or TextFormatFlags.NoPadding)
    End Function

    ''' <summary>
    ''' Word wraps an action text to fit the action column width, continuation
    ''' lines indented.
    ''' </summary>
    Private Function WrapAction(ByVal action As String) As String
        ' Existing line feeds are kept. A line that is too wide is cut at the last space whose
        ' prefix still fits MaxActionWidth, and the rest continues with a three-space indent and
        ' is measured again. For example, a 420-pixel line whose space prefixes measure 120, 260
        ' and 340 pixels is cut at the 260 one.
        Dim lines As New List(Of String)
        For Each line In action.Split(ControlChars.Lf)
            Do While Measure(line, mActionFont).Width > MaxActionWidth
                Dim split As Integer = -1
                Dim at As Integer = line.IndexOf(" "c)
                While at >= 0 AndAlso Measure(line.Substring(0, at), mActionFont).Width <= MaxActionWidth
                    split = at
                    at = line.IndexOf(" "c, at + 1)
                End While
                ' With no usable space past the line's leading spaces (a continuation line's
                ' indent), the line is left as it is; drawing clips it at MaxActionWidth with an
                ' ellipsis.
                If split <= line.Length - line.TrimStart(" "c).Length Then Exit Do
                lines.Add(line.Substring(0, split))
                line = "   " & line.Substring(split + 1)
            Loop
            lines.Add(line)
        Next
        Return String.Join(ControlChars.Lf, lines)
    End Function

    ''' <summary>
    ''' Counts the segments between line feeds, so an empty action still counts as one line.
    ''' </summary>
    Private Shared Function LineCount(ByVal value As String) As Integer
        Return value.Split(ControlChars.Lf).Length
    End Function

    ''' <summary>
    ''' List-mode height of one section: a header line plus 6, each row's wrapped lines plus 4, and
    ''' BoxPad as spacing before the next section. With a line height of 20 and rows of 1 and 2
    ''' lines, that is 26 + 24 + 44 + 8 = 102.
    ''' </summary>
    Private Function SectionHeight(ByVal section As MappingSection) As Integer
        Dim sectionTotal As Integer = mLineHeight + 6
        For Each row In section.Rows
            sectionTotal += LineCount(row.Action) * mLineHeight + 4
        Next
        Return sectionTotal + BoxPad
    End Function

    ''' <summary>
    ''' Distributes the sections over the columns and computes the client size.
    ''' </summary>
    Private Sub Relayout()
        ' The line height is one measured line plus a pixel. The title band adds BoxGap below the
        ' title text, and OnPaint draws its rule 4 pixels above the end of that band.
        mLineHeight = Measure("Ag", mActionFont).Height + 1
        mTitleHeight = Measure("Ag", mTitleFont).Height + BoxGap
        Dim total As Integer = 0
        For Each section In mSections
            total += SectionHeight(section)
        Next
        mPlaced.Clear()
        Dim column As Integer = 0
        Dim y As Integer = 0
        Dim columnHeight(1) As Integer
        For Each section In mSections
            Dim h As Integer = SectionHeight(section)
            ' Start the second column once the first would pass the middle.
            If column = 0 AndAlso y > 0 AndAlso y + h / 2.0 > total / 2.0 Then
                columnHeight(0) = y
                column = 1
                y = 0
            End If
            mPlaced.Add(New Placed With {.Section = section, .Column = column, .Top = y})
            y += h
        Next
        ' The last column's height is set after the loop; with a single column, columnHeight(1)
        ' stays 0.
        columnHeight(column) = y
        Dim actionWidth(1) As Integer
        mKeyWidth(0) = 0
        mKeyWidth(1) = 0
        ' Key and action widths are measured per column, with action lines capped at
        ' MaxActionWidth because drawing clips them there.
        For Each entry In mPlaced
            For Each row In entry.Section.Rows
                mKeyWidth(entry.Column) = Math.Max(mKeyWidth(entry.Column), Measure(row.Key, mKeyFont).Width)
                For Each line In row.Action.Split(ControlChars.Lf)
                    actionWidth(entry.Column) = Math.Max(actionWidth(entry.Column), Math.Min(MaxActionWidth, Measure(line, mActionFont).Width))
                Next
            Next
        Next
        Dim column0Width As Integer = mKeyWidth(0) + KeyGap + actionWidth(0)
        Dim column1Width As Integer = If(column = 1, mKeyWidth(1) + KeyGap + actionWidth(1), 0)
        mColumnLeft(0) = Pad
        mColumnLeft(1) = Pad + column0Width + ColumnGap
        ' Width is the largest of three: the columns plus padding, the title with room kept for
        ' the alarm, and the status line. Height adds the taller column and the status band below
        ' it.
        Dim formWidth As Integer = Pad + column0Width + If(column = 1, ColumnGap + column1Width, 0) + Pad
        formWidth = Math.Max(formWidth, Measure(MappingBuilder.ModeTitle(mPlugin) & "  ·  button map", mTitleFont).Width + AlarmReserve() + Pad * 2)
        Dim formHeight As Integer = Pad + mTitleHeight + Math.Max(columnHeight(0), columnHeight(1)) + Pad
        formWidth = Math.Max(formWidth, Measure(mStatus, mActionFont).Width + Pad * 2)
        ClientSize = New Size(formWidth, formHeight + StatusHeight())
    End Sub

    ''' <summary>
    ''' Lays out the label boxes on both sides of the drawn gamepad and below
    ''' it, and computes the client size. The diagram scales with the font size.
    ''' </summary>
    Private Sub RelayoutDiagram()
        mLineHeight = Measure("Ag", mActionFont).Height + 1
        mTitleHeight = Measure("Ag", mTitleFont).Height + BoxGap
        ' Scale follows the font size against the natural 11 points: 13.2 gives 1.2. Every design
        ' unit of the pad, its anchors and PadHalfWidth is multiplied by it.
        mPadScale = CSng(mMain.nudMappingFontSize.Value) / 11.0F
        Dim sizes As New List(Of Size)
        mBoxKeyWidth.Clear()
        ' Each box is sized from its upper-cased title and its widest key and action line, the
        ' same metrics PaintDiagram uses to place the text.
        For Each box In mBoxes
            Dim keyWidth As Integer = 0
            Dim actionWidth As Integer = 0
            Dim bodyHeight As Integer = mLineHeight + 6
            For Each row In box.Section.Rows
                keyWidth = Math.Max(keyWidth, Measure(row.Key, mKeyFont).Width)
                For Each line In row.Action.Split(ControlChars.Lf)
                    actionWidth = Math.Max(actionWidth, Math.Min(MaxActionWidth, Measure(line, mActionFont).Width))
                Next
                bodyHeight += LineCount(row.Action) * mLineHeight + 4
            Next
            Dim titleWidth As Integer = Measure(box.Section.Title.ToUpperInvariant(), mSectionFont).Width
            mBoxKeyWidth.Add(keyWidth)
            ' The height drops the trailing 4 of the last row.
            sizes.Add(New Size(BoxPad * 2 + Math.Max(titleWidth, keyWidth + KeyGap + actionWidth), BoxPad * 2 + bodyHeight - 4))
        Next
        ' Only the widest box on each side matters, so all boxes on one side share one edge next
        ' to the pad.
        Dim leftWidth As Integer = 0
        Dim rightWidth As Integer = 0
        For i As Integer = 0 To mBoxes.Count - 1
            If mBoxes(i).Side < 0 Then leftWidth = Math.Max(leftWidth, sizes(i).Width)
            If mBoxes(i).Side > 0 Then rightWidth = Math.Max(rightWidth, sizes(i).Width)
        Next
        Dim padHalf As Single = PadHalfWidth * mPadScale
        ' Layout first puts the pad origin at y 0 and x padCenterX. With left boxes 150 wide at
        ' scale 1, padCenterX is 150 + 44 + 135 = 329, so left boxes end at 329 − 135 − 44 = 150
        ' and right boxes start at 508. Without left boxes, the pad starts at x 0.
        Dim padCenterX As Single = (leftWidth + If(leftWidth > 0, LeaderGap, 0)) + padHalf
        Dim rects As New List(Of Rectangle)
        For i As Integer = 0 To mBoxes.Count - 1
            rects.Add(Rectangle.Empty)
        Next
        For Each side As Integer In {-1, 1}
            Dim nextTop As Single = Single.MinValue
            For i As Integer = 0 To mBoxes.Count - 1
                If mBoxes(i).Side <> side Then Continue For
                ' A side box is centred on its first anchor's height, then pushed down to at least
                ' BoxGap below the previous box on that side, in mBoxes order. Side boxes
                ' therefore need at least one anchor.
                Dim boxTop As Single = mBoxes(i).Anchors(0).Y * mPadScale - sizes(i).Height / 2.0F
                If nextTop > Single.MinValue Then boxTop = Math.Max(boxTop, nextTop + BoxGap)
                Dim boxLeft As Single = If(side >= 0, padCenterX + padHalf + LeaderGap, padCenterX - padHalf - LeaderGap - sizes(i).Width)
                rects(i) = New Rectangle(CInt(boxLeft), CInt(boxTop), sizes(i).Width, sizes(i).Height)
                nextTop = boxTop + sizes(i).Height
            Next
        Next
        ' Bottom boxes (Side 0) go 22 pixels below the lower of the pad and the side boxes,
        ' centred under the pad.
        Dim diagramBottom As Single = PadBottom * mPadScale
        For i As Integer = 0 To mBoxes.Count - 1
            If mBoxes(i).Side <> 0 Then diagramBottom = Math.Max(diagramBottom, rects(i).Bottom)
        Next
        For i As Integer = 0 To mBoxes.Count - 1
            If mBoxes(i).Side = 0 Then
                rects(i) = New Rectangle(CInt(padCenterX - sizes(i).Width / 2.0F), CInt(diagramBottom + 22.0), sizes(i).Width, sizes(i).Height)
            End If
        Next
        ' The bounding box of the pad and all boxes is shifted so its top-left lands at (Pad, Pad
        ' plus the title band). Boxes reaching above the pad, with negative tops, push everything
        ' down accordingly.
        Dim minX As Single = padCenterX - padHalf
        Dim maxX As Single = padCenterX + padHalf
        Dim minY As Single = PadTop * mPadScale
        Dim maxY As Single = PadBottom * mPadScale
        For Each r In rects
            minX = Math.Min(minX, r.Left)
            maxX = Math.Max(maxX, r.Right)
            minY = Math.Min(minY, r.Top)
            maxY = Math.Max(maxY, r.Bottom)
        Next
        Dim reserve As Integer = Measure(MappingBuilder.ModeTitle(mPlugin) & "  ·  button map", mTitleFont).Width + AlarmReserve()
        Dim offsetX As Single = Pad - minX
        Dim offsetY As Single = Pad + mTitleHeight - minY
        mBoxRects.Clear()
        For Each r In rects
            mBoxRects.Add(New Rectangle(CInt(r.Left + offsetX), CInt(r.Top + offsetY), r.Width, r.Height))
        Next
        ' The pad origin was at y 0, so its client y is just offsetY.
        mPadCenter = New PointF(padCenterX + offsetX, offsetY)
        Dim formWidth As Integer = Math.Max(CInt(maxX - minX) + Pad * 2, reserve + Pad * 2)
        formWidth = Math.Max(formWidth, Measure(mStatus, mActionFont).Width + Pad * 2)
        ClientSize = New Size(formWidth, CInt(maxY - minY) + Pad * 2 + mTitleHeight + StatusHeight())
    End Sub

    ''' <summary>
    ''' Draws the pad first, then for each box its leader lines, the box itself and its text, so
    ''' each box covers the ends of its own lines. A box whose part is active gets its outline and
    ''' leaders in the highlight colour.
    ''' </summary>
    Private Sub PaintDiagram(ByVal g As Graphics, ByVal textColor As Color, ByVal dimColor As Color, ByVal flags As TextFormatFlags)
        g.SmoothingMode = SmoothingMode.AntiAlias
        DrawPad(g)
        For i As Integer = 0 To mBoxes.Count - 1
            Dim box = mBoxes(i)
            Dim r As Rectangle = mBoxRects(i)
            Dim active As Boolean = IsActive(box.Part)
            Using line As New Pen(If(active, HighlightColor, Blend(textColor, BackColor, 0.3)), 1.5F)
                Using dot As New SolidBrush(If(active, HighlightColor, textColor))
                    For Each anchor As PointF In box.Anchors
                        Dim onPad As New PointF(mPadCenter.X + anchor.X * mPadScale, mPadCenter.Y + anchor.Y * mPadScale)
                        Dim onBox As PointF
                        ' The leader meets the box's near edge at the anchor's height, clamped to
                        ' stay BoxGap inside the box's top and bottom. Bottom boxes are met on
                        ' their top edge at the anchor's x, clamped the same way.
                        If box.Side < 0 Then
                            onBox = New PointF(r.Right, Math.Max(r.Top + BoxGap, Math.Min(r.Bottom - BoxGap, onPad.Y)))
                        ElseIf box.Side > 0 Then
                            onBox = New PointF(r.Left, Math.Max(r.Top + BoxGap, Math.Min(r.Bottom - BoxGap, onPad.Y)))
                        Else
                            onBox = New PointF(Math.Max(r.Left + BoxGap, Math.Min(r.Right - BoxGap, onPad.X)), r.Top)
                        End If
                        g.DrawLine(line, onBox, onPad)
                        g.FillEllipse(dot, onPad.X - 3, onPad.Y - 3, 6, 6)
                    Next
                End Using
            End Using
            Using back As New SolidBrush(Blend(BackColor, textColor, 0.1))
                Using edge As New Pen(If(active, HighlightColor, Blend(textColor, BackColor, 0.5)), If(active, 2.0F, 1.0F))
                    g.FillRectangle(back, r)
                    g.DrawRectangle(edge, r)
                End Using
            End Using
            Dim x As Integer = r.Left + BoxPad
            Dim y As Integer = r.Top + BoxPad
            TextRenderer.DrawText(g, box.Section.Title.ToUpperInvariant(), mSectionFont, New Point(x, y), dimColor, flags)
            y += mLineHeight + 6
            ' mBoxKeyWidth(i) comes from RelayoutDiagram, so action text starts at the same x for
            ' every row in this box. The clip width never drops below BoxGap.
            Dim actionLeft As Integer = x + mBoxKeyWidth(i) + KeyGap
            For Each row In box.Section.Rows
                TextRenderer.DrawText(g, row.Key, mKeyFont, New Point(x, y), FaceColor(row.Key, textColor), flags)
                Dim lines = row.Action.Split(ControlChars.Lf)
                For j As Integer = 0 To lines.Length - 1
                    Dim rect As New Rectangle(actionLeft, y + j * mLineHeight, Math.Max(BoxGap, r.Right - BoxPad - actionLeft), mLineHeight)
                    TextRenderer.DrawText(g, lines(j), mActionFont, rect, textColor, flags)
                Next
                y += lines.Length * mLineHeight + 4
            Next
        Next
    End Sub

    ''' <summary>
    ''' A/B/X/Y faces in their usual green, red, blue and yellow.
    ''' </summary>
    Private Shared Function FaceColor(ByVal key As String, ByVal normal As Color) As Color
        ' Only the exact single letters A, B, X and Y are coloured; any other key, including lower
        ' case, keeps the given colour.
        Select Case key
            Case "A"
                Return Color.FromArgb(107, 192, 63)
            Case "B"
                Return Color.FromArgb(227, 75, 58)
            Case "X"
                Return Color.FromArgb(63, 141, 227)
            Case "Y"
                Return Color.FromArgb(242, 194, 48)
            Case Else
                Return normal
        End Select
    End Function

    ''' <summary>
    ''' Draws the gamepad the labels point at, with the live state of buttons,
    ''' sticks and triggers. Design units centered on mPadCenter.
    ''' </summary>
    Private Sub DrawPad(ByVal g As Graphics)
        ' All shapes below are in design units around the origin. Saving the graphics state and
        ' restoring it at the end keeps the translate and scale out of the later text and box
        ' drawing.
        Dim state As GraphicsState = g.Save()
        g.TranslateTransform(mPadCenter.X, mPadCenter.Y)
        g.ScaleTransform(mPadScale, mPadScale)
        ' Body and outline colours are blends of the text colour into the background, so the pad
        ' follows the chosen colours.
        Dim body As Color = Blend(ForeColor, BackColor, 0.8)
        Dim edge As Color = Blend(ForeColor, BackColor, 0.45)
        Dim s = mSnap
        ' Uniting the rounded bar and the two grip ellipses into one region fills their overlaps
        ' only once.
        Using bar As New GraphicsPath(), leftGrip As New GraphicsPath(), rightGrip As New GraphicsPath()
            AddRoundedRect(bar, -128, -62, 256, 104, 48)
            leftGrip.AddEllipse(-134, -2, 84, 120)
            rightGrip.AddEllipse(50, -2, 84, 120)
            Using padRegion As New Region(bar)
                Using brush As New SolidBrush(body)
                    padRegion.Union(leftGrip)
                    padRegion.Union(rightGrip)
                    g.FillRegion(brush, padRegion)
                End Using
            End Using
        End Using
        Using line As New SolidBrush(edge), accent As New SolidBrush(HighlightColor)
            ' Trigger outlines.
            FillRounded(g, line, -112, -94, 50, 12, 5)
            FillRounded(g, line, 62, -94, 50, 12, 5)
            ' Triggers, the inside grows with the amount pulled.
            If s.LT > 0.05F Then FillRounded(g, accent, -112, -94, 50 * s.LT, 12, 5)
            If s.RT > 0.05F Then FillRounded(g, accent, 62, -94, 50 * s.RT, 12, 5)
            ' Bumpers.
            FillRounded(g, If(s.LB, accent, line), -120, -77, 70, 14, 6)
            FillRounded(g, If(s.RB, accent, line), 50, -77, 70, 14, 6)
            ' D-pad.
            FillRounded(g, line, -63, 16, 34, 12, 3)
            FillRounded(g, line, -52, 5, 12, 34, 3)
            If s.DUp Then g.FillRectangle(accent, -52, 5, 12, 17)
            If s.DDown Then g.FillRectangle(accent, -52, 22, 12, 17)
            If s.DLeft Then g.FillRectangle(accent, -63, 16, 17, 12)
            If s.DRight Then g.FillRectangle(accent, -46, 16, 17, 12)
            ' Back and Start.
            g.FillEllipse(If(s.Back, accent, line), -21, -33, 10, 10)
            g.FillEllipse(If(s.Start, accent, line), 11, -33, 10, 10)
            Using thin As New Pen(edge, 2.0F)
                g.DrawEllipse(thin, -11, -49, 22, 22)
            End Using
        End Using
        ' Sticks with their click state and deflection.
        Using thick As New Pen(edge, 2.5F), dot As New SolidBrush(edge), clickBrush As New SolidBrush(HighlightColor)
            g.DrawEllipse(thick, -108, -51, 52, 52)
            ' The left stick dot moves up to 9 units per axis and the right one up to 8. For
            ' example, an LX of 0.5 shifts the left dot 4.5 units right.
            g.FillEllipse(If(s.LClick, clickBrush, dot), -96 + s.LX * 9, -39 - s.LY * 9, 28, 28)
            g.DrawEllipse(thick, 24, 0, 44, 44)
            g.FillEllipse(If(s.RClick, clickBrush, dot), 34 + s.RX * 8, 10 - s.RY * 8, 24, 24)
        End Using
        ' Face buttons, pressed ones solid with a focus ring.
        Using faceFont As New Font("Segoe UI", 8.0F, FontStyle.Bold, GraphicsUnit.Point), center As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Dim names() As String = {"A", "B", "X", "Y"}
            Dim down() As Boolean = {s.A, s.B, s.X, s.Y}
            Dim where() As PointF = {New PointF(84, -6), New PointF(104, -26), New PointF(64, -26), New PointF(84, -46)}
            For i As Integer = 0 To 3
                ' Released face buttons are blended 55 % toward the body colour. Pressed ones use
                ' the full colour plus a ring in the text colour.
                Dim fill As Color = If(down(i), FaceColor(names(i), edge), Blend(FaceColor(names(i), edge), body, 0.55))
                Using back As New SolidBrush(fill), letter As New SolidBrush(Color.FromArgb(40, 40, 40))
                    g.FillEllipse(back, where(i).X - 10, where(i).Y - 10, 20, 20)
                    g.DrawString(names(i), faceFont, letter, where(i).X, where(i).Y, center)
                End Using
                If down(i) Then
                    Using ring As New Pen(ForeColor, 2.0F)
                        g.DrawEllipse(ring, where(i).X - 12, where(i).Y - 12, 24, 24)
                    End Using
                End If
            Next
        End Using
        g.Restore(state)
    End Sub

    ''' <summary>
    ''' Reads the current controller state from the plugin.
    ''' </summary>
    Private Function ReadSnapshot() As PadSnapshot
        ' The bumper fields come from the plugin's LS and RS flags. Every analog input passes
        ' through Quantise, so SameSnapshot can compare the values exactly.
        Dim p = mPlugin
        Return New PadSnapshot With {
            .A = p.A, .B = p.B, .X = p.X, .Y = p.Y, .LB = p.LS, .RB = p.RS,
            .Back = p.back, .Start = p.start, .LClick = p.lstickClick, .RClick = p.rstickClick,
            .DUp = p.up, .DDown = p.down, .DLeft = p.left, .DRight = p.right,
            .LX = Quantise(p.lstickx), .LY = Quantise(p.lsticky),
            .RX = Quantise(p.rstickx), .RY = Quantise(p.rsticky),
            .LT = Quantise(p.ltrig), .RT = Quantise(p.rtrig)}
    End Function

    ''' <summary>
    ''' Clamps to -1..1, then rounds to one decimal: 0.437 gives 0.4 and 1.7 gives 1.0. Math.Round
    ''' rounds halves to even, so 0.25 gives 0.2.
    ''' </summary>
    Private Shared Function Quantise(ByVal value As Single) As Single
        Return CSng(Math.Round(Math.Max(-1.0F, Math.Min(1.0F, value)) * 10.0F) / 10.0)
    End Function

    ''' <summary>
    ''' Compares field by field. Because the analog values are quantised, movement that stays within
    ''' the same tenth compares equal and causes no repaint.
    ''' </summary>
    Private Shared Function SameSnapshot(ByVal a As PadSnapshot, ByVal b As PadSnapshot) As Boolean
        Return a.A = b.A AndAlso a.B = b.B AndAlso a.X = b.X AndAlso a.Y = b.Y AndAlso
            a.LB = b.LB AndAlso a.RB = b.RB AndAlso a.Back = b.Back AndAlso a.Start = b.Start AndAlso
            a.LClick = b.LClick AndAlso a.RClick = b.RClick AndAlso
            a.DUp = b.DUp AndAlso a.DDown = b.DDown AndAlso a.DLeft = b.DLeft AndAlso a.DRight = b.DRight AndAlso
            a.LX = b.LX AndAlso a.LY = b.LY AndAlso a.RX = b.RX AndAlso a.RY = b.RY AndAlso
            a.LT = b.LT AndAlso a.RT = b.RT
    End Function

    ''' <summary>
    ''' Whether the given part of the pad is pressed or deflected.
    ''' </summary>
    Private Function IsActive(ByVal part As PadPart) As Boolean
        ' Thresholds act on quantised values: a trigger counts from 0.1 up, and a stick axis from
        ' 0.2 in magnitude, so an axis at ±0.1 does not light its box. The bumper parts also light
        ' for their trigger.
        Dim s = mSnap
        Select Case part
            Case PadPart.LeftBumper
                Return s.LB OrElse s.LT > 0.05F
            Case PadPart.RightBumper
                Return s.RB OrElse s.RT > 0.05F
            Case PadPart.LeftStick
                Return s.LClick OrElse Math.Abs(s.LX) > 0.15F OrElse Math.Abs(s.LY) > 0.15F
            Case PadPart.RightStick
                Return s.RClick OrElse Math.Abs(s.RX) > 0.15F OrElse Math.Abs(s.RY) > 0.15F
            Case PadPart.DPad
                Return s.DUp OrElse s.DDown OrElse s.DLeft OrElse s.DRight
            Case PadPart.Face
                Return s.A OrElse s.B OrElse s.X OrElse s.Y
            Case PadPart.BackStart
                Return s.Back OrElse s.Start
            Case Else
                Return False
        End Select
    End Function

    Private Sub mLive_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mLive.Tick
        ' List mode shows no live state, so polling is skipped there. In diagram mode, a repaint
        ' happens only when the quantised frame changed.
        If Not mDiagram Then Return
        Try
            Dim current = ReadSnapshot()
            If SameSnapshot(current, mSnap) Then Return
            mSnap = current
            Invalidate()
        Catch
            ' Repainting the overlay must never break the plugin.
        End Try
    End Sub

    ''' <summary>
    ''' Four quarter arcs of diameter 2r, clockwise from the top-left corner; CloseFigure joins them
    ''' with the straight edges.
    ''' </summary>
    Private Shared Sub AddRoundedRect(ByVal path As GraphicsPath, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal r As Single)
        Dim d As Single = r * 2.0F
        path.AddArc(x, y, d, d, 180, 90)
        path.AddArc(x + w - d, y, d, d, 270, 90)
        path.AddArc(x + w - d, y + h - d, d, d, 0, 90)
        path.AddArc(x, y + h - d, d, d, 90, 90)
        path.CloseFigure()
    End Sub

    Private Shared Sub FillRounded(ByVal g As Graphics, ByVal brush As Brush, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal r As Single)
        Using path As New GraphicsPath()
            AddRoundedRect(path, x, y, w, h, r)
            g.FillPath(brush, path)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Fonts exist only after the first ShowMapping, so a paint before that draws only the
        ' background. Drawing order is frame, title rule, title, alarm, status band, menu panel,
        ' then either the diagram or the list.
        If mActionFont Is Nothing Then Return
        Dim g = e.Graphics
        Dim textColor = ForeColor
        Dim dimColor = Blend(textColor, BackColor, 0.35)
        Dim titleColor = Blend(textColor, BackColor, 0.15)
        Dim flags = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or
            TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding
        Using frame As New Pen(dimColor)
            g.DrawRectangle(frame, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            g.DrawLine(frame, Pad, Pad + mTitleHeight - 4, ClientSize.Width - Pad, Pad + mTitleHeight - 4)
        End Using
        TextRenderer.DrawText(g, MappingBuilder.ModeTitle(mPlugin) & "  ·  button map", mTitleFont, New Point(Pad, Pad), titleColor, flags)
        If mAlarm.Length > 0 Then
            Dim alarmWidth As Integer = Measure(mAlarm, mTitleFont).Width
            ' The alarm is right-aligned by its measured width; AlarmReserve kept room for it in
            ' the layout width.
            TextRenderer.DrawText(g, mAlarm, mTitleFont, New Point(ClientSize.Width - Pad - alarmWidth, Pad), AlarmColor, flags)
        End If
        PaintStatus(g, dimColor, flags)
        PaintMenu(g, textColor, dimColor, flags)
        If mDiagram Then
            PaintDiagram(g, textColor, dimColor, flags)
            Return
        End If
        Dim listTop As Integer = Pad + mTitleHeight
        For Each entry In mPlaced
            ' Each section is drawn at its column's left edge and its Top offset below the title
            ' band, with actions starting after the column's widest key.
            Dim colLeft As Integer = mColumnLeft(entry.Column)
            Dim y As Integer = listTop + entry.Top
            TextRenderer.DrawText(g, entry.Section.Title.ToUpperInvariant(), mSectionFont, New Point(colLeft, y), dimColor, flags)
            y += mLineHeight + 6
            Dim actionLeft As Integer = colLeft + mKeyWidth(entry.Column) + KeyGap
            For Each row In entry.Section.Rows
                TextRenderer.DrawText(g, row.Key, mKeyFont, New Point(colLeft, y), textColor, flags)
                Dim lines = row.Action.Split(ControlChars.Lf)
                For i As Integer = 0 To lines.Length - 1
                    Dim rect As New Rectangle(actionLeft, y + i * mLineHeight, MaxActionWidth, mLineHeight)
                    TextRenderer.DrawText(g, lines(i), mActionFont, rect, textColor, flags)
                Next
                y += lines.Length * mLineHeight + 4
            Next
        Next
    End Sub

    ''' <summary>
    ''' Opens the quick settings menu on the overlay.
    ''' </summary>
    Friend Sub ShowMenu()
        ' The menu object is created once and reused, and each opening resets the selection to the
        ' first item. ShowMapping(False) keeps auto-hide off while the menu is open.
        If mMenu Is Nothing Then mMenu = New QuickMenu(mPlugin)
        mMenu.Selected = 0
        mMenu.Rebuild()
        mMenuActive = True
        ShowMapping(False)
    End Sub

    ''' <summary>
    ''' Closes the quick menu. With keepOverlay the mapping overlay stays up.
    ''' </summary>
    Friend Sub HideMenu(Optional ByVal keepOverlay As Boolean = False)
        ' With keepOverlay, the timers started by ShowMapping keep running. Clearing the signature
        ' makes Reload lay out without the menu panel, so the form shrinks back, and PlaceOnScreen
        ' re-checks the position at the new size.
        mMenuActive = False
        If keepOverlay Then
            mPlugin.MappingShown = True
            mSignature = ""
            Reload()
            PlaceOnScreen()
            Return
        End If
        HideMapping()
    End Sub

    ''' <summary>
    ''' Applies a menu input from the controller; held is the held button combination.
    ''' </summary>
    Friend Sub HandleMenuInput(ByVal input As MenuInput, ByVal held As Integer)
        ' Ignored while the menu is closed. Display calls LeaveSetupMode(True). Any other input
        ' goes to the menu: when Apply returns True, the plugin's LeaveSetupMode is called with
        ' False; otherwise Reload shows the changed value at once rather than on the next refresh
        ' tick.
        If Not mMenuActive OrElse mMenu Is Nothing Then Return
        Try
            If input = MenuInput.Display Then
                mPlugin.LeaveSetupMode(True)
                Return
            End If
            If mMenu.Apply(input, held) Then
                mPlugin.LeaveSetupMode(False)
            Else
                Reload()
            End If
        Catch
            ' Changing a setting must never break the plugin.
        End Try
    End Sub

    ''' <summary>
    ''' The menu paints beyond the actions, the form grows to fit it.
    ''' </summary>
    Private Sub ApplyMenuExtent()
        ' Panel width fits the title, the widest label plus a double KeyGap plus the widest value,
        ' and both help lines, with 8 pixels on each side. Height covers 8 above and below, the
        ' title row, one mLineHeight + 8 row per item, an 8-pixel gap and two help lines. With a
        ' line height of 20 and 5 items, that is 16 + 26 + 140 + 8 + 40 = 230.
        mPanelRect = Rectangle.Empty
        If Not mMenuActive OrElse mMenu Is Nothing Then Return
        Dim keyWidth As Integer = 0
        Dim actionWidth As Integer = 0
        For Each item In mMenu.Items
            keyWidth = Math.Max(keyWidth, Measure(item.Label, mKeyFont).Width)
            actionWidth = Math.Max(actionWidth, Measure(item.Value, mActionFont).Width)
        Next
        ' These help strings must match the ones PaintMenu draws, or the measured panel width will
        ' not fit the text.
        Dim help1 = "↑↓ select    ←→ change    LB/RB big steps"
        Dim help2 = "A speed set    X display only    B or Back: close"
        Dim titleWidth As Integer = Measure("QUICK SETTINGS", mSectionFont).Width
        Dim panelWidth As Integer = 16 + Math.Max(Math.Max(titleWidth, keyWidth + KeyGap * 2 + actionWidth),
            Math.Max(Measure(help1, mActionFont).Width, Measure(help2, mActionFont).Width))
        Dim panelHeight As Integer = 8 * 2 + (mLineHeight + 6) + mMenu.Items.Count * (mLineHeight + 8) + 8 + 2 * mLineHeight
        ' The panel starts ColumnGap to the right of where the content's right padding began, and
        ' the form grows to cover it. This reads the ClientSize set by the preceding relayout, so
        ' a second call without a relayout would widen the form again.
        Dim panelLeft As Integer = ClientSize.Width - Pad + ColumnGap
        Dim panelTop As Integer = Pad + mTitleHeight
        mPanelRect = New Rectangle(panelLeft, panelTop, panelWidth, panelHeight)
        ClientSize = New Size(panelLeft + panelWidth + Pad, Math.Max(ClientSize.Height, panelTop + panelHeight + Pad + StatusHeight()))
    End Sub

    Private Sub PaintMenu(ByVal g As Graphics, ByVal textColor As Color, ByVal dimColor As Color, ByVal flags As TextFormatFlags)
        If Not mMenuActive OrElse mMenu Is Nothing OrElse mPanelRect.IsEmpty Then Return
        Using back As New SolidBrush(Blend(BackColor, textColor, 0.1))
            Using edge As New Pen(Blend(textColor, BackColor, 0.5))
                g.FillRectangle(back, mPanelRect)
                g.DrawRectangle(edge, mPanelRect)
            End Using
        End Using
        ' Uses the same 8-pixel inset, row pitch and key gap as ApplyMenuExtent, so the text fits
        ' the measured panel. The selected row's band sits 3 pixels in from the panel edges.
        Dim x = mPanelRect.Left + 8
        Dim y = mPanelRect.Top + 8
        TextRenderer.DrawText(g, "QUICK SETTINGS", mSectionFont, New Point(x, y), dimColor, flags)
        y += mLineHeight + 6
        Dim keyWidth As Integer = 0
        For Each item In mMenu.Items
            keyWidth = Math.Max(keyWidth, Measure(item.Label, mKeyFont).Width)
        Next
        ' The same gap ApplyMenuExtent measured.
        Dim valueX As Integer = x + keyWidth + KeyGap * 2
        For i As Integer = 0 To mMenu.Items.Count - 1
            Dim item = mMenu.Items(i)
            Dim row As New Rectangle(mPanelRect.Left + 3, y - 2, mPanelRect.Width - 6, mLineHeight + 6)
            If i = mMenu.Selected Then
                Using selection As New SolidBrush(Blend(BackColor, HighlightColor, 0.55))
                    g.FillRectangle(selection, row)
                End Using
            End If
            TextRenderer.DrawText(g, item.Label, mKeyFont, New Point(x, y), textColor, flags)
            If item.Value.Length > 0 Then TextRenderer.DrawText(g, item.Value, mActionFont, New Point(valueX, y), textColor, flags)
            y += mLineHeight + 8
        Next
        y += 8
        TextRenderer.DrawText(g, "↑↓ select    ←→ change    LB/RB big steps", mActionFont, New Point(x, y), dimColor, flags)
        TextRenderer.DrawText(g, "A speed set    X display only    B or Back: close", mActionFont, New Point(x, y + mLineHeight), dimColor, flags)
    End Sub

    ''' <summary>
    ''' Width to keep free for the alarm banner.
    ''' </summary>
    Private Function AlarmReserve() As Integer
        ' Both layouts add this to the title width whether or not an alarm is showing, so the
        ' overlay width does not depend on an alarm being present.
        Return Measure("E-STOP", mTitleFont).Width + 40
    End Function

    Private Function StatusHeight() As Integer
        ' Both layouts reserve this band below the content even when the status is empty;
        ' PaintStatus then leaves it blank.
        Return mLineHeight + 14
    End Function

    Private Sub PaintStatus(ByVal g As Graphics, ByVal dimColor As Color, ByVal flags As TextFormatFlags)
        If mStatus.Length = 0 Then Return
        ' The status text switches to the highlight colour while the plugin reports its actions as
        ' blocked.
        Dim blocked As Boolean = mPlugin.ActionsBlocked
        Dim statusTop As Integer = ClientSize.Height - StatusHeight()
        Using rule As New Pen(dimColor)
            g.DrawLine(rule, Pad, statusTop + 2, ClientSize.Width - Pad, statusTop + 2)
        End Using
        TextRenderer.DrawText(g, mStatus, mActionFont, New Point(Pad, statusTop + 8),
            If(blocked, HighlightColor, dimColor), flags)
    End Sub

    ''' <summary>
    ''' Mixes each channel linearly toward b, and the result is opaque. Blend(white, black, 0.3)
    ''' gives 255 − 76.5 = 178.5 per channel, which CInt rounds to the even 178.
    ''' </summary>
    Private Shared Function Blend(ByVal a As Color, ByVal b As Color, ByVal amountOfB As Double) As Color
        Return Color.FromArgb(Mix(a.R, b.R, amountOfB), Mix(a.G, b.G, amountOfB), Mix(a.B, b.B, amountOfB))
    End Function

    Private Shared Function Mix(ByVal from As Integer, ByVal toward As Integer, ByVal amount As Double) As Integer
        ' Clamping keeps amounts outside 0 to 1 within a valid channel value.
        Return Math.Max(0, Math.Min(255, CInt(from + (toward - from) * amount)))
    End Function

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Stopping the timers keeps their ticks from calling Reload or Invalidate on a closing
        ' form.
        mRefresh.Stop()
        mLive.Stop()
        mAutoHide.Stop()
        MyBase.OnFormClosing(e)
    End Sub

    <DllImport("user32.dll")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function
End Class
