''' <summary>
''' The plug-in's message box.
''' </summary>
Friend NotInheritable Class XBoxMsgBox
    ''' <summary>
    ''' Private: the class is used only through its shared Show overloads.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Shared Function Show(ByVal text As String, Optional ByVal title As String = "XBox Controller Pro") As DialogResult
        Return MessageBox.Show(text, title)
    End Function

    ''' <summary>
    ''' Here the title must be given and the buttons may be chosen; OK by default.
    ''' </summary>
    Friend Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal title As String,
                                Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK) As DialogResult
        Return MessageBox.Show(owner, text, title, buttons)
    End Function
End Class
