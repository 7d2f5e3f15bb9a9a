' Turns controller state read from the plugin object into simulated mouse and keyboard input on a
' 60 Hz timer. Start arms the timer, and each tick Update checks Enabled and the plugin's
' ActionsBlocked flag, then calls per-input routines that read Pluginmain's stick, trigger and
' button fields. The left stick moves the pointer, the right stick scrolls, and buttons are
' edge-detected through the _was...Down flags so a held button acts once. MenuMode stops pointer
' motion and mouse buttons, and A and B then send Return and Escape instead.
Imports Xboxcontroller.WindowsInput
Imports Xboxcontroller.WindowsInput.Native
Imports Xboxcontroller.Plugins


Namespace XBoxAsMouse
    Public Class XBoxControllerAsMouse
        Dim _Enabled As Boolean = False
        Dim _MenuMode As Boolean = False

        ''' <summary>
        ''' Movement divides the scaled stick value by this, so a larger value gives slower motion;
        ''' zero makes CInt in Movement throw, and Update discards that exception.
        ''' </summary>
        Private MovementDivider As Integer = 2000
        ''' <summary>
        ''' Scroll uses this divider the same way; zero makes CInt in Scroll throw, and the error is
        ''' shown through XBoxMsgBox.
        ''' </summary>
        Private ScrollDivider As Integer = 15000


        ''' <summary>
        ''' Returns and sets MovementDivider itself, so a higher MoveSpd means a slower pointer, and
        ''' no range check is made.
        ''' </summary>
        Public Property MoveSpd As Integer
            Get
                Return MovementDivider
            End Get
            Set(value As Integer)
                MovementDivider = value
            End Set
        End Property


        Public Property ScrollSpd As Integer
            Get
                Return ScrollDivider
            End Get
            Set(value As Integer)
                ScrollDivider = value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal value As Boolean)
                _Enabled = value
            End Set
        End Property


        Public Property MenuMode() As Boolean
            Get
                Return _MenuMode
            End Get
            Set(ByVal value As Boolean)
                _MenuMode = value
            End Set
        End Property


        ''' <summary>
        ''' Start turns this into a period of CInt(1000 / 60) = 17 ms.
        ''' </summary>
        Const RefreshRate As Integer = 60

        Private _timer As System.Threading.Timer
        Private _mouseSimulator As IMouseSimulator
        Private _KeySimulator As InputSimulator


        ''' <summary>
        ''' Each flag keeps a button's state from the previous tick, so a routine acts only on the
        ''' change from up to down. _wasADown and _wasBDown are shared by the mouse-button routines
        ''' and the menu-mode Return and Escape routines.
        ''' </summary>
        Private _wasADown As Boolean
        Private _wasBDown As Boolean
        Private _wasXDown As Boolean
        Private _wasYDown As Boolean
        Private _wasLSDown As Boolean
        Private _wasRSDown As Boolean
        Private _wasDpadUDown As Boolean
        Private _wasDpadDDown As Boolean
        Private _wasDpadLDown As Boolean
        Private _wasDpadRDown As Boolean
        Private _wasLStickClickDown As Boolean
        Private _wasRStickClickDown As Boolean


        Private UC As Plugininterface.Entry
        Private Pluginmain As UCCNCplugin


        ''' <summary>
        ''' Pluginmain supplies the UC entry and the controller fields read on every tick. The timer
        ''' is built with only a callback, so it stays idle until Start sets a schedule.
        ''' </summary>
        Public Sub New(ByVal Pluginmain As UCCNCplugin)
            UC = Pluginmain.UC
            Me.Pluginmain = Pluginmain
            _mouseSimulator = New InputSimulator().Mouse
            _KeySimulator = New InputSimulator()
            _timer = New System.Threading.Timer(Sub(obj) Update())
        End Sub

        Public Sub Start()
            ' The first tick comes after 1 ms, then one every 17 ms, and the callback runs on a
            ' thread-pool thread, not the UI thread.
            _timer.Change(1, CInt(1000 / RefreshRate))
        End Sub

        Private Sub Update()
            ' Nothing runs while disabled or while the plugin blocks actions. During that time the
            ' edge flags are not updated. Menu mode skips only the pointer and its buttons.
            If _Enabled AndAlso Pluginmain.ActionsBlocked = False Then
                ' An exception in any routine ends the tick silently, and the routines after it
                ' are skipped for that tick.
                Try
                    ' Skipping LeftButton and RightButton here leaves _wasADown and _wasBDown to
                    ' ReturnButton and EscButton, so each flag has one writer per tick.
                    If _MenuMode = False Then
                        Movement()
                        LeftButton()
                        RightButton()
                    End If
                    Scroll()
                    ReturnButton()
                    EscButton()
                    TabButton()
                    ShftTabButton()
                    SpaceButton()
                    LeftDPad()
                    RightDPad()
                    UpDPad()
                    DownDPad()

                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' B drives the right mouse button, with down on press and up on release, so holding B
        ''' keeps the button held.
        ''' </summary>
        Private Sub RightButton()
            Dim buttonState = Pluginmain.B
            'New press
            If buttonState AndAlso Not _wasBDown Then
                _mouseSimulator.RightButtonDown()
            End If
            'New release
            If Not buttonState AndAlso _wasBDown Then
                _mouseSimulator.RightButtonUp()
            End If
            _wasBDown = buttonState
        End Sub

        Private Sub LeftButton()
            Dim buttonState = Pluginmain.A
            'New press
            If buttonState AndAlso Not _wasADown Then
                _mouseSimulator.LeftButtonDown()
            End If
            'New release
            If Not buttonState AndAlso _wasADown Then
                _mouseSimulator.LeftButtonUp()
            End If
            _wasADown = buttonState
        End Sub

        ''' <summary>
        ''' KeyPress sends a full press and release, so holding X yields one Return and no repeats.
        ''' </summary>
        Private Sub ReturnButton()
            Dim buttonState = Pluginmain.X

            'New press
            If buttonState AndAlso Not _wasXDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.RETURN)
            End If
            'New release
            _wasXDown = buttonState

            ' In menu mode, A also sends Return and uses the same _wasADown flag that LeftButton
            ' uses outside menu mode.
            If _MenuMode Then
                Dim buttonStateA = Pluginmain.A
                'New press
                If buttonStateA AndAlso Not _wasADown Then
                    _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.RETURN)
                End If
                'New release
                _wasADown = buttonStateA
            End If

        End Sub


        Private Sub EscButton()
            Dim buttonState = Pluginmain.Y

            'New press
            If buttonState AndAlso Not _wasYDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.ESCAPE)
            End If
            'New release
            _wasYDown = buttonState

            ' In menu mode, B sends Escape and uses the _wasBDown flag that RightButton uses
            ' outside menu mode.
            If _MenuMode Then
                Dim buttonStateB = Pluginmain.B
                'New press
                If buttonStateB AndAlso Not _wasBDown Then
                    _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.ESCAPE)
                End If
                'New release
                _wasBDown = buttonStateB
            End If
        End Sub


        Private Sub ShftTabButton()
            Dim buttonState = Pluginmain.LS

            'New press
            If buttonState AndAlso Not _wasLSDown Then
                ' Holds Shift around a single Tab stroke.
                _KeySimulator.Keyboard.ModifiedKeyStroke(VirtualKeyCode.SHIFT, VirtualKeyCode.TAB)
            End If
            'New release
            _wasLSDown = buttonState
        End Sub


        Private Sub TabButton()
            Dim buttonState = Pluginmain.RS

            'New press
            If buttonState AndAlso Not _wasRSDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.TAB)
            End If
            'New release
            _wasRSDown = buttonState
        End Sub

        Private Sub SpaceButton()
            Dim buttonState = Pluginmain.rstickClick

            'New press
            If buttonState AndAlso Not _wasRStickClickDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.SPACE)
            End If
            'New release
            _wasRStickClickDown = buttonState
        End Sub

        Private Sub Scroll()
            Dim scrollHorizontal As Double
            Dim scrollVertical As Double

            Try
                ' With the default divider, a stick value of 0.5 gives 0.5 * 32768 / 15000 ≈ 1.09,
                ' which CInt rounds to 1 scroll unit per tick; values under about 0.23 round to 0
                ' and do not scroll.
                scrollHorizontal = Pluginmain.rstickx * 32768.0F / ScrollDivider
                scrollVertical = Pluginmain.rsticky * 32768.0F / ScrollDivider
                _mouseSimulator.HorizontalScroll(CInt(scrollHorizontal))
                _mouseSimulator.VerticalScroll(CInt(scrollVertical))
            Catch ex As Exception
                ' Scroll catches and shows its own errors, so they do not reach the silent catch
                ' in Update.
                XBoxMsgBox.Show(ex.ToString)
            End Try
        End Sub


        Private Sub Movement()
            Dim moveX As Double
            Dim moveY As Double
            ' With the default divider, stick 1 and trigger 0 give 0.5 * 1 * 32768 = 16384, and
            ' 16384 / 2000 = 8.192, which moves 8 units per tick; a trigger value of 1 doubles
            ' this to 16.
            moveX = CInt((Pluginmain.lstickx / 2.0F) * (Pluginmain.ltrig + 1.0F) * 32768.0F) / MovementDivider
            ' The Y amount is negated when moving, so a positive lsticky moves the pointer toward
            ' the top of the screen, where Y grows downward.
            moveY = CInt((Pluginmain.lsticky / 2.0F) * (Pluginmain.ltrig + 1.0F) * 32768.0F) / MovementDivider
            'TRIGGER To SPEED UP OR SLOW DOWN Movements

            _mouseSimulator.MoveMouseBy(CInt(moveX), CInt(-moveY))

        End Sub


        ''' <summary>
        ''' Each D-pad routine sends one arrow key per new press, edge-detected like the face
        ''' buttons.
        ''' </summary>
        Private Sub LeftDPad()

            Dim buttonState = Pluginmain.left

            'New press
            If buttonState AndAlso Not _wasDpadLDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.LEFT)
            End If

            'New release
            _wasDpadLDown = buttonState
        End Sub


        Private Sub RightDPad()

            Dim buttonState = Pluginmain.right

            'New press
            If buttonState AndAlso Not _wasDpadRDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.RIGHT)
            End If

            'New release
            _wasDpadRDown = buttonState
        End Sub

        Private Sub UpDPad()

            Dim buttonState = Pluginmain.up

            'New press
            If buttonState AndAlso Not _wasDpadUDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.UP)
            End If

            'New release
            _wasDpadUDown = buttonState
        End Sub


        Private Sub DownDPad()

            Dim buttonState = Pluginmain.down

            'New press
            If buttonState AndAlso Not _wasDpadDDown Then
                _KeySimulator.Keyboard.KeyPress(VirtualKeyCode.DOWN)
            End If

            'New release
            _wasDpadDDown = buttonState
        End Sub


    End Class

End Namespace
