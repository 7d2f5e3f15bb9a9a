' Reads an Xbox-style pad through XInput and turns its raw packet into scaled sticks, triggers and
' button flags. XboxController.Update asks XInputNative.GetState about user indices 0 to 3.
' GetState finds the first XInput DLL that loads and keeps that choice in a shared field, so later
' calls, SetState included, go straight to that DLL. The answering pad's button word is kept as a
' bit mask for the button properties, and its sticks and triggers are scaled to 0..1 past their
' dead zones through Saturate. When no XInput pad answers, JoystickProbe scans the winmm joystick
' slots to tell whether some other pad is plugged in.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Xboxcontroller.Xbox360Controller
Imports Plugininterface
Public Module Paths
    Friend url As String = "http://vendor.example/Downloads/VersionCheck/XBoxProVersion.txt"
    ''' <summary>
    ''' Each path is built from the one above it, so changing pathPluginDir also moves the settings
    ''' and defaults folders; all are computed once from Application.StartupPath.
    ''' </summary>
    Friend pathPluginDir As String = Application.StartupPath & "\plugins\XBoxControllerPro\"
    Friend pathXMLSettings As String = pathPluginDir & "Settings\"
    Friend pathXMLDefaults As String = pathXMLSettings & "Defaults\"
    Friend pathLegacySettings As String = Application.StartupPath & "\plugins\"
End Module
Namespace Xbox360Controller


    ''' <summary>
    ''' A two-part vector (X and Y) that can represent any sort of 2D scalar (position,
    ''' direction, rate, etc.). This is a readonly structure.
    ''' </summary>
    Public Structure Vector2

        ''' <summary>
        ''' The X component of the vector.
        ''' </summary>
        Public ReadOnly X As Single

        ''' <summary>
        ''' The Y component of the vector.
        ''' </summary>
        Public ReadOnly Y As Single

        ''' <summary>
        ''' Construct a vector from its X and Y components.
        ''' </summary>
        ''' <param name="x">The X component of the vector.</param>
        ''' <param name="y">The Y component of the vector.</param>
        Public Sub New(ByVal x As Single, ByVal y As Single)
            ' The fields are ReadOnly, so a vector never changes after construction; Update builds
            ' new ones on every poll.
            Me.X = x
            Me.Y = y
        End Sub


    End Structure

    ''' <summary>
    ''' This class holds the P/Invoke signatures.
    ''' </summary>
    Friend NotInheritable Class XInputNative

        ' -- Constants used in P/Invokes --
        Friend Const Success As UInteger = &H0UI

        ' -- Structures used in P/Invokes --

        <StructLayout(LayoutKind.Sequential)>
        Friend Structure XInputGamepad
            ''' <summary>
            ''' Sequential layout marshals these fields in declaration order, so order and types
            ''' must match the native gamepad record; reordering or resizing one would shift every
            ''' value read after it.
            ''' </summary>
            Friend Buttons As UShort
            Friend LeftTrigger As Byte
            Friend RightTrigger As Byte
            Friend ThumbLX As Short
            Friend ThumbLY As Short
            Friend ThumbRX As Short
            Friend ThumbRY As Short
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Friend Structure XInputState
            ''' <summary>
            ''' PacketNumber comes before Gamepad as in the native state record; Update reads only
            ''' Gamepad.
            ''' </summary>
            Friend PacketNumber As UInteger
            Friend Gamepad As XInputGamepad
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Friend Structure XInputVibration
            ''' <summary>
            ''' Motor speeds are passed unchanged to XInputSetState through SetState.
            ''' </summary>
            Friend LeftMotorSpeed As UShort
            Friend RightMotorSpeed As UShort
        End Structure

        ' -- Static methods used to call the P/Invokes --

        Private Shared mVersion As Integer = -1

        ''' <summary>
        ''' mVersion is -1 before the first call, then 14, 13 or 910 for the DLL in use, or 0 when
        ''' none loads. The first pass only sets 14 and loops. A missing DLL or entry point moves to
        ''' the next version and retries. For example, with only xinput1_3 present: -1 becomes 14,
        ''' GetState14 throws, 13 is tried and succeeds, and every later call goes straight to
        ''' GetState13. The choice is shared by all instances.
        ''' </summary>
        Friend Shared Function GetState(ByVal userIndex As UInteger, ByRef state As XInputState) As UInteger
            Do
                Try
                    Select Case mVersion
                        Case -1
                            mVersion = 14
                        Case 14
                            Return GetState14(userIndex, state)
                        Case 13
                            Return GetState13(userIndex, state)
                        Case 910
                            Return GetState910(userIndex, state)
                        Case 0
                            GoTo NotSupported
                    End Select
                Catch ex As DllNotFoundException
                    ' Moving to the next version here lets the loop end, because NextVersion
                    ' eventually returns 0 and Case 0 leaves the loop.
                    mVersion = NextVersion(mVersion)
                Catch ex As EntryPointNotFoundException
                    mVersion = NextVersion(mVersion)
                End Try
            Loop
NotSupported:
            ' 1167 is not Success, so when no DLL loads Update finds no index connected and
            ' reports a released pad.
            Return 1167UI
        End Function

        ''' <summary>
        ''' Uses only the version GetState already chose. If GetState has never run, mVersion is -1,
        ''' no case matches, and 1167 comes back without any DLL being tried. Load errors are
        ''' swallowed and also give 1167, and unlike GetState this never changes mVersion.
        ''' </summary>
        Friend Shared Function SetState(ByVal userIndex As UInteger, ByRef vibration As XInputVibration) As UInteger
            Try
                Select Case mVersion
                    Case 14
                        Return SetState14(userIndex, vibration)
                    Case 13
                        Return SetState13(userIndex, vibration)
                    Case 910
                        Return SetState910(userIndex, vibration)
                End Select
            Catch ex As DllNotFoundException

            Catch ex As EntryPointNotFoundException

            End Try
            Return 1167UI
        End Function

        ''' <summary>
        ''' Fallback order is 14, 13, 910, then 0 for 910 or any other value, which ends the search.
        ''' </summary>
        Private Shared Function NextVersion(ByVal current As Integer) As Integer
            Select Case current
                Case 14
                    Return 13
                Case 13
                    Return 910
                Case Else
                    Return 0
            End Select
        End Function

        ' -- P/Invoke signatures --

        <DllImport("xinput1_4.dll", EntryPoint:="XInputGetState")>
        Private Shared Function GetState14(ByVal userIndex As UInteger, ByRef state As XInputState) As UInteger
        End Function

        ''' <summary>
        ''' All three imports name the same entry point with the same signature; only the DLL
        ''' differs, so any of them can fill the same structure.
        ''' </summary>
        <DllImport("xinput1_3.dll", EntryPoint:="XInputGetState")>
        Private Shared Function GetState13(ByVal userIndex As UInteger, ByRef state As XInputState) As UInteger
        End Function

        <DllImport("xinput9_1_0.dll", EntryPoint:="XInputGetState")>
        Private Shared Function GetState910(ByVal userIndex As UInteger, ByRef state As XInputState) As UInteger
        End Function

        <DllImport("xinput1_4.dll", EntryPoint:="XInputSetState")>
        Private Shared Function SetState14(ByVal userIndex As UInteger, ByRef vibration As XInputVibration) As UInteger
        End Function

        <DllImport("xinput1_3.dll", EntryPoint:="XInputSetState")>
        Private Shared Function SetState13(ByVal userIndex As UInteger, ByRef vibration As XInputVibration) As UInteger
        End Function

        <DllImport("xinput9_1_0.dll", EntryPoint:="XInputSetState")>
        Private Shared Function SetState910(ByVal userIndex As UInteger, ByRef vibration As XInputVibration) As UInteger
        End Function

    End Class
    '-------------------------------------------------------------
    '                    Controller Probe
    '-------------------------------------------------------------
    Friend NotInheritable Class JoystickProbe
        ''' <summary>
        ''' The fields follow the winmm extended joystick record in order; Size must be filled in
        ''' before each call.
        ''' </summary>
        Private Structure JoyInfoEx
            Friend Size As UInteger
            Friend Flags As UInteger
            Friend XPos As UInteger
            Friend YPos As UInteger
            Friend ZPos As UInteger
            Friend RPos As UInteger
            Friend UPos As UInteger
            Friend VPos As UInteger
            Friend Buttons As UInteger
            Friend ButtonNumber As UInteger
            Friend Pov As UInteger
            Friend Reserved1 As UInteger
            Friend Reserved2 As UInteger
        End Structure

        <DllImport("winmm.dll", EntryPoint:="joyGetPosEx")>
        Private Shared Function joyGetPosEx(ByVal joyId As UInteger, ByRef info As JoyInfoEx) As UInteger
        End Function

        Private Const JoyReturnAll As UInteger = &HFFUI
        Private Const JoyErrNone As UInteger = &H0UI

        ''' <summary>
        ''' Tries joystick ids 0 to 15 and stops at the first that answers without error. Any
        ''' exception, for example winmm failing to load, is treated as no pad found.
        ''' </summary>
        Friend Shared Function AnyPresent() As Boolean
            Try
                For joyId As UInteger = 0 To 15
                    Dim joyInfo As New JoyInfoEx()
                    ' Size tells winmm which record version is passed, and JoyReturnAll asks it to
                    ' fill every field.
                    joyInfo.Size = CUInt(Marshal.SizeOf(GetType(JoyInfoEx)))
                    joyInfo.Flags = JoyReturnAll
                    If joyGetPosEx(joyId, joyInfo) = JoyErrNone Then
                        Return True
                    End If
                Next
            Catch
            End Try
            Return False
        End Function
    End Class


    Public Module MathHelper

        ''' <summary>
        ''' Clamps the specified value between zero and one.
        ''' </summary>
        ''' <param name="value">The value to saturate.</param>
        ''' <returns>The specified value clamped between zero and one.</returns>
        Public Function Saturate(ByVal value As Single) As Single
            ' A NaN input fails both comparisons and is returned unchanged.
            If value < 0.0F Then
                Return 0.0F
            End If
            Return If(value > 1.0F, 1.0F, value)
        End Function

    End Module
    ''' <summary>
    ''' The first XInput pad that answers, read by Update. While none is connected every input
    ''' reads released or zero.
    ''' </summary>
    Public Class XboxController
        ''' <summary>
        ''' Dead zones are radii in raw stick units (each axis is a Short); the trigger threshold is
        ''' in raw units of 0 to 255.
        ''' </summary>
        Private Const LeftThumbDeadZone As Integer = 7849
        Private Const RightThumbDeadZone As Integer = 8689
        Private Const TriggerThreshold As Integer = 30

        ''' <summary>
        ''' Holds the button word of the last Update; it is zero while no pad is connected.
        ''' </summary>
        Private mButtons As Integer
        Private mConnected As Boolean

        Public ReadOnly Property Connected As Boolean
            Get
                Return mConnected
            End Get
        End Property

        ''' <summary>
        ''' No XInput pad, but some other game pad, is plugged in.
        ''' </summary>
        Public ReadOnly Property OtherGamepadPresent As Boolean
            Get
                ' AndAlso skips the winmm scan while an XInput pad is connected; otherwise every
                ' read of this property scans again.
                Return Not mConnected AndAlso JoystickProbe.AnyPresent()
            End Get
        End Property

        ''' <summary>
        ''' These keep the values from the last Update until the next one; nothing updates them
        ''' between polls.
        ''' </summary>
        Public Property LeftThumbStick As Vector2
        Public Property RightThumbStick As Vector2
        Public Property LeftTrigger As Single
        Public Property RightTrigger As Single

        Public ReadOnly Property DPadUp As Boolean
            Get
                ' Each button property tests one bit of the last button word, so several can be
                ' true at once.
                Return IsDown(&H1)
            End Get
        End Property
        Public ReadOnly Property DPadDown As Boolean
            Get
                Return IsDown(&H2)
            End Get
        End Property
        Public ReadOnly Property DPadLeft As Boolean
            Get
                Return IsDown(&H4)
            End Get
        End Property
        Public ReadOnly Property DPadRight As Boolean
            Get
                Return IsDown(&H8)
            End Get
        End Property
        Public ReadOnly Property Start As Boolean
            Get
                Return IsDown(&H10)
            End Get
        End Property
        Public ReadOnly Property Back As Boolean
            Get
                Return IsDown(&H20)
            End Get
        End Property
        Public ReadOnly Property LeftThumbClick As Boolean
            Get
                Return IsDown(&H40)
            End Get
        End Property
        Public ReadOnly Property RightThumbClick As Boolean
            Get
                Return IsDown(&H80)
            End Get
        End Property
        Public ReadOnly Property LeftShoulder As Boolean
            Get
                Return IsDown(&H100)
            End Get
        End Property
        Public ReadOnly Property RightShoulder As Boolean
            Get
                Return IsDown(&H200)
            End Get
        End Property
        Public ReadOnly Property A As Boolean
            Get
                Return IsDown(&H1000)
            End Get
        End Property
        Public ReadOnly Property B As Boolean
            Get
                Return IsDown(&H2000)
            End Get
        End Property
        Public ReadOnly Property X As Boolean
            Get
                Return IsDown(&H4000)
            End Get
        End Property
        Public ReadOnly Property Y As Boolean
            Get
                Return IsDown(&H8000)
            End Get
        End Property

        Private Function IsDown(ByVal mask As Integer) As Boolean
            Return (mButtons And mask) <> 0
        End Function

        ''' <summary>
        ''' Polls user indices 0 to 3 and keeps the first pad that answers.
        ''' </summary>
        Public Sub Update()
            Dim state As New XInputNative.XInputState()
            mConnected = False
            ' Stops at the first index returning Success, so only the lowest-numbered pad is read
            ' and any others are ignored.
            For userIndex As UInteger = 0 To 3
                If XInputNative.GetState(userIndex, state) = XInputNative.Success Then
                    mConnected = True
                    Exit For
                End If
            Next
            ' A failed call on a lower index may have written into state, so it is reset and a
            ' disconnected pad reads fully released.
            If Not mConnected Then state = New XInputNative.XInputState()
            Dim pad = state.Gamepad
            ' The UShort widens to Integer without sign change, so the top bit used by Y reads as
            ' the positive mask.
            mButtons = pad.Buttons
            LeftThumbStick = Stick(pad.ThumbLX, pad.ThumbLY, LeftThumbDeadZone)
            RightThumbStick = Stick(pad.ThumbRX, pad.ThumbRY, RightThumbDeadZone)
            LeftTrigger = Trigger(pad.LeftTrigger)
            RightTrigger = Trigger(pad.RightTrigger)
        End Sub

        ''' <summary>
        ''' A stick inside its circular dead zone reads zero. Past it the length is scaled so that
        ''' the edge of the dead zone gives 0 and full deflection 1, keeping the direction.
        ''' </summary>
        Private Shared Function Stick(ByVal rawX As Short, ByVal rawY As Short, ByVal deadZone As Integer) As Vector2
            ' Squares are taken in Double, so the -32768 extreme cannot overflow. Example for the
            ' left stick at (20000, 0): length 20000, scaled = (20000 - 7849) / (32767 - 7849) ≈
            ' 0.488, giving (0.488, 0). At (-32768, 0) the length is 32768, the ratio is just
            ' above 1, and Saturate clamps it to 1.
            Dim length = Math.Sqrt(CDbl(rawX) * rawX + CDbl(rawY) * rawY)
            If length <= deadZone Then Return New Vector2(0, 0)
            Dim scaled = Saturate(CSng((length - deadZone) / (32767 - deadZone)))
            ' Dividing by length keeps the direction and multiplying by scaled sets the length, so
            ' a diagonal push stays inside the unit circle.
            Return New Vector2(CSng(rawX / length * scaled), CSng(rawY / length * scaled))
        End Function

        Private Shared Function Trigger(ByVal raw As Byte) As Single
            ' Example: raw 30 gives 0, raw 142 gives (142 - 30) / 225 ≈ 0.498, and raw 255 gives
            ' 1. Only values above the threshold reach the subtraction, so it is never negative.
            If raw <= TriggerThreshold Then Return 0
            Return Saturate(CSng((raw - TriggerThreshold) / (255 - TriggerThreshold)))
        End Function
    End Class
End Namespace
