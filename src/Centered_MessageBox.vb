Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text

''' <summary>
''' The search is posted with BeginInvoke. It runs when the owner's thread next pumps messages, for
''' example inside a modal box's loop.
''' </summary>
Class Centered_MessageBox
    Implements IDisposable
    ''' <summary>
    ''' Centers MessageBoxes over the owner form
    ''' </summary>
    Private Delegate Function EnumThreadWndProc(ByVal hWnd As IntPtr, ByVal lp As IntPtr) As Boolean
    Private Declare Function EnumThreadWindows Lib "user32.dll" (ByVal tid As Integer, ByVal callback As EnumThreadWndProc, ByVal lp As IntPtr) As Boolean
    Private Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Integer
    Private Declare Function GetClassName Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal buffer As StringBuilder, ByVal buflen As Integer) As Integer
    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef rc As RECT) As Boolean
    Private Declare Function MoveWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal repaint As Boolean) As Boolean

    ''' <summary>
    ''' Counts search attempts. Dispose sets it to -1, which stops further searches.
    ''' </summary>
    Private mTries As Integer = 0
    Private mOwner As Form

    ' Constructor.  Pass the owner form.
    Public Sub New(ByVal owner As Form)
        mOwner = owner
        owner.BeginInvoke(New MethodInvoker(AddressOf findDialog))
    End Sub
    Private Sub findDialog()
        If mTries < 0 Then Exit Sub
        '--------------------------------------
        'enumerate windows in this thread and return the handel and pointers to checkwindow if message box class found 
        '--------------------------------------
        Dim enumFn As New EnumThreadWndProc(AddressOf checkWindow) 'keep a reference to the delegate so that the garbage collector does not collect it
        ' True means the callback never returned False, so no dialog was found yet. The search is
        ' re-posted, for at most 10 attempts.
        If EnumThreadWindows(GetCurrentThreadId(), enumFn, IntPtr.Zero) Then
            'no new MessageBox detected - retry until 10 attempts
            If Interlocked.Increment(mTries) < 10 Then
                mOwner.BeginInvoke(New MethodInvoker(AddressOf findDialog))
            End If
        End If
    End Sub
    Private Function checkWindow(ByVal hWnd As IntPtr, ByVal lp As IntPtr) As Boolean
        Dim sb As New StringBuilder(260)
        GetClassName(hWnd, sb, sb.Capacity)
        ' "#32770" is the Win32 dialog window class used by message boxes.
        If sb.ToString() <> "#32770" Then Return True ' Not a dialog
        '--------------------------------------
        Dim frmRect = New Rectangle(mOwner.Location, mOwner.Size)
        Dim dlgRect As RECT
        GetWindowRect(hWnd, dlgRect)
        'Center relative to the owner form
        MoveWindow(hWnd,
                    frmRect.Left + (frmRect.Width - dlgRect.Right + dlgRect.Left) \ 2, frmRect.Top + (frmRect.Height - dlgRect.Bottom + dlgRect.Top) \ 2,
                    dlgRect.Right - dlgRect.Left, dlgRect.Bottom - dlgRect.Top, True)
        ' Returning False stops the enumeration, and EnumThreadWindows then returns False, so no
        ' retry is posted.
        Return False
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        ' An already queued search exits at the mTries check.
        mTries = -1
    End Sub
End Class
