''' <summary>
''' Runs an action on a control's owning thread, blocking through Control.Invoke when called from
''' another thread.
''' </summary>
Module InvokeModule
    Public Sub myInvoke(control As Windows.Forms.Control,
                        action As Action)
        If control.InvokeRequired Then
            control.Invoke(New Windows.Forms.MethodInvoker(Sub() action.Invoke()))
        Else
            action.Invoke()
        End If
    End Sub
End Module
