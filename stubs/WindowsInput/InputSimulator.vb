' Stand-in for the InputSimulator library (WindowsInput), which is not served here. It holds only the
' members the plug-in calls and sends the input to this machine's X display (DISPLAY) through the
' XTest extension. Without a display every call does nothing. Calls may come from any thread.
Imports System.Runtime.InteropServices
Imports Xboxcontroller.WindowsInput.Native

Namespace WindowsInput.Native
    ''' <summary>Windows virtual key codes of the keys the plug-in sends.</summary>
    Public Enum VirtualKeyCode
        ''' <summary>
        ''' Only nine keys are listed here, with their Windows values; the library's VirtualKeyCode
        ''' holds the full Windows key set.
        ''' </summary>
        TAB = &H9
        [RETURN] = &HD
        SHIFT = &H10
        ESCAPE = &H1B
        SPACE = &H20
        LEFT = &H25
        UP = &H26
        RIGHT = &H27
        DOWN = &H28
    End Enum
End Namespace

Namespace WindowsInput
    Public Interface IMouseSimulator
        Sub MoveMouseBy(ByVal pixelDeltaX As Integer, ByVal pixelDeltaY As Integer)
        Sub LeftButtonDown()
        Sub LeftButtonUp()
        Sub RightButtonDown()
        Sub RightButtonUp()
        ''' <summary>Positive scrolls up.</summary>
        Sub VerticalScroll(ByVal scrollAmountInClicks As Integer)
        ''' <summary>Positive scrolls right.</summary>
        Sub HorizontalScroll(ByVal scrollAmountInClicks As Integer)
    End Interface

    Public Class InputSimulator
        Public ReadOnly Property Mouse As IMouseSimulator = New MouseSimulator()
        ''' <summary>
        ''' Keyboard is typed as the concrete class here, while the library exposes it as an
        ''' IKeyboardSimulator.
        ''' </summary>
        Public ReadOnly Property Keyboard As New KeyboardSimulator()
    End Class

    Public Class MouseSimulator
        Implements IMouseSimulator

        Public Sub MoveMouseBy(ByVal pixelDeltaX As Integer, ByVal pixelDeltaY As Integer) Implements IMouseSimulator.MoveMouseBy
            ' A zero move returns without sending anything in this stub; the library's MoveMouseBy
            ' sends the relative move whatever its size.
            If pixelDeltaX = 0 AndAlso pixelDeltaY = 0 Then Return
            XTest.Send(Sub(d) XTest.XTestFakeRelativeMotionEvent(d, pixelDeltaX, pixelDeltaY, 0))
        End Sub

        ''' <summary>
        ''' The mouse methods here return nothing; the library's return the mouse simulator so calls
        ''' can be chained.
        ''' </summary>
        Public Sub LeftButtonDown() Implements IMouseSimulator.LeftButtonDown
            XTest.Button(1, True)
        End Sub

        Public Sub LeftButtonUp() Implements IMouseSimulator.LeftButtonUp
            XTest.Button(1, False)
        End Sub

        Public Sub RightButtonDown() Implements IMouseSimulator.RightButtonDown
            XTest.Button(3, True)
        End Sub

        Public Sub RightButtonUp() Implements IMouseSimulator.RightButtonUp
            XTest.Button(3, False)
        End Sub

        ' X has no wheel events: each click is a press and release of button 4 (up), 5 (down),
        ' 6 (left) or 7 (right).
        Public Sub VerticalScroll(ByVal scrollAmountInClicks As Integer) Implements IMouseSimulator.VerticalScroll
            XTest.Clicks(If(scrollAmountInClicks > 0, 4, 5), Math.Abs(scrollAmountInClicks))
        End Sub

        Public Sub HorizontalScroll(ByVal scrollAmountInClicks As Integer) Implements IMouseSimulator.HorizontalScroll
            XTest.Clicks(If(scrollAmountInClicks > 0, 7, 6), Math.Abs(scrollAmountInClicks))
        End Sub
    End Class

    Public Class KeyboardSimulator
        ''' <summary>
        ''' KeyPress and ModifiedKeyStroke are Subs here; the library's versions return the keyboard
        ''' simulator for chaining.
        ''' </summary>
        Public Sub KeyPress(ByVal keyCode As VirtualKeyCode)
            XTest.Send(Sub(d)
                           XTest.Key(d, keyCode, True)
                           XTest.Key(d, keyCode, False)
                       End Sub)
        End Sub

        Public Sub ModifiedKeyStroke(ByVal modifierKeyCode As VirtualKeyCode, ByVal keyCode As VirtualKeyCode)
            XTest.Send(Sub(d)
                           XTest.Key(d, modifierKeyCode, True)
                           XTest.Key(d, keyCode, True)
                           XTest.Key(d, keyCode, False)
                           XTest.Key(d, modifierKeyCode, False)
                       End Sub)
        End Sub
    End Class

    ''' <summary>One X connection of its own, used under a lock.</summary>
    Friend NotInheritable Class XTest
        Private Shared ReadOnly Lock As New Object()
        Private Shared mDisplay As IntPtr
        Private Shared mOpened As Boolean

        <DllImport("libX11.so.6")>
        Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")>
        Private Shared Function XFlush(ByVal display As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")>
        Private Shared Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
        End Function
        <DllImport("libXtst.so.6")>
        Friend Shared Function XTestFakeRelativeMotionEvent(ByVal display As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal delay As UIntPtr) As Integer
        End Function
        <DllImport("libXtst.so.6")>
        Private Shared Function XTestFakeButtonEvent(ByVal display As IntPtr, ByVal button As UInteger, ByVal isPress As Boolean, ByVal delay As UIntPtr) As Integer
        End Function
        <DllImport("libXtst.so.6")>
        Private Shared Function XTestFakeKeyEvent(ByVal display As IntPtr, ByVal keycode As UInteger, ByVal isPress As Boolean, ByVal delay As UIntPtr) As Integer
        End Function

        ''' <summary>Runs the action on the display and flushes it; nothing without a display.</summary>
        Friend Shared Sub Send(ByVal action As Action(Of IntPtr))
            SyncLock Lock
                If Not mOpened Then
                    mOpened = True
                    Try
                        mDisplay = XOpenDisplay(IntPtr.Zero)
                    Catch ex As DllNotFoundException
                        mDisplay = IntPtr.Zero
                    End Try
                End If
                If mDisplay = IntPtr.Zero Then Return
                action(mDisplay)
                XFlush(mDisplay)
            End SyncLock
        End Sub

        Friend Shared Sub Button(ByVal button As UInteger, ByVal press As Boolean)
            Send(Sub(d) XTestFakeButtonEvent(d, button, press, UIntPtr.Zero))
        End Sub

        Friend Shared Sub Clicks(ByVal button As UInteger, ByVal count As Integer)
            If count = 0 Then Return
            Send(Sub(d)
                     For i As Integer = 1 To count
                         XTestFakeButtonEvent(d, button, True, UIntPtr.Zero)
                         XTestFakeButtonEvent(d, button, False, UIntPtr.Zero)
                     Next
                 End Sub)
        End Sub

        Friend Shared Sub Key(ByVal display As IntPtr, ByVal keyCode As VirtualKeyCode, ByVal press As Boolean)
            Dim code = XKeysymToKeycode(display, New IntPtr(Keysym(keyCode)))
            If code <> 0 Then XTestFakeKeyEvent(display, code, press, UIntPtr.Zero)
        End Sub

        ''' <summary>The X keysym of a virtual key.</summary>
        Private Shared Function Keysym(ByVal keyCode As VirtualKeyCode) As Integer
            Select Case keyCode
                Case VirtualKeyCode.TAB : Return &HFF09
                Case VirtualKeyCode.RETURN : Return &HFF0D
                Case VirtualKeyCode.SHIFT : Return &HFFE1
                Case VirtualKeyCode.ESCAPE : Return &HFF1B
                Case VirtualKeyCode.SPACE : Return &H20
                Case VirtualKeyCode.LEFT : Return &HFF51
                Case VirtualKeyCode.UP : Return &HFF52
                Case VirtualKeyCode.RIGHT : Return &HFF53
                Case Else : Return &HFF54 ' DOWN
            End Select
        End Function
    End Class
End Namespace
