Namespace My
    ''' <summary>
    ''' HideModuleName lets code write My.Settings straight away, without naming the module between
    ''' My and Settings.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.Xboxcontroller.Settings
            Get
                Return Global.Xboxcontroller.Settings.Default
            End Get
        End Property
    End Module
End Namespace
