Option Strict On
Option Explicit On


<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Friend NotInheritable Class Settings
    Inherits Global.System.Configuration.ApplicationSettingsBase
    
    Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()),Settings)
    
    Public Sub New()
        'Route these settings through the plugin settings provider.
        PluginSettingsProvider.Attach(Me, "XBoxControllerPro", "XBoxControllerPro.settings.xml", "Xboxcontroller.Settings")
    End Sub
    
    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("1234")>  _
    Public Property OpenCode() As Integer
        Get
            Return CType(Me("OpenCode"),Integer)
        End Get
        Set
            Me("OpenCode") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("600, 600")>  _
    Public Property windowSize() As Global.System.Drawing.Size
        Get
            Return CType(Me("windowSize"),Global.System.Drawing.Size)
        End Get
        Set
            Me("windowSize") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
    Public Property windowPos() As Global.System.Drawing.Point
        Get
            Return CType(Me("windowPos"),Global.System.Drawing.Point)
        End Get
        Set
            Me("windowPos") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
    Public Property OutputBoxSize() As Global.System.Drawing.Size
        Get
            Return CType(Me("OutputBoxSize"),Global.System.Drawing.Size)
        End Get
        Set
            Me("OutputBoxSize") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
    Public Property OutputBoxLocation() As Global.System.Drawing.Point
        Get
            Return CType(Me("OutputBoxLocation"),Global.System.Drawing.Point)
        End Get
        Set
            Me("OutputBoxLocation") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("Segoe UI Semibold, 120pt, style=Bold")>  _
    Public Property OverlayFont() As Global.System.Drawing.Font
        Get
            Return CType(Me("OverlayFont"),Global.System.Drawing.Font)
        End Get
        Set
            Me("OverlayFont") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property LStickXV1() As Integer
        Get
            Return CType(Me("LStickXV1"),Integer)
        End Get
        Set
            Me("LStickXV1") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property LStickXV2() As Integer
        Get
            Return CType(Me("LStickXV2"),Integer)
        End Get
        Set
            Me("LStickXV2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property LStickYV1() As Integer
        Get
            Return CType(Me("LStickYV1"),Integer)
        End Get
        Set
            Me("LStickYV1") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property LStickYV2() As Integer
        Get
            Return CType(Me("LStickYV2"),Integer)
        End Get
        Set
            Me("LStickYV2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property RStickXV1() As Integer
        Get
            Return CType(Me("RStickXV1"),Integer)
        End Get
        Set
            Me("RStickXV1") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property RStickXV2() As Integer
        Get
            Return CType(Me("RStickXV2"),Integer)
        End Get
        Set
            Me("RStickXV2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property RStickYV1() As Integer
        Get
            Return CType(Me("RStickYV1"),Integer)
        End Get
        Set
            Me("RStickYV1") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
    Public Property RStickYV2() As Integer
        Get
            Return CType(Me("RStickYV2"),Integer)
        End Get
        Set
            Me("RStickYV2") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property GUID() As String
        Get
            Return CType(Me("GUID"),String)
        End Get
        Set
            Me("GUID") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property OperatingSystem() As String
        Get
            Return CType(Me("OperatingSystem"),String)
        End Get
        Set
            Me("OperatingSystem") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property UserSettings() As String
        Get
            Return CType(Me("UserSettings"),String)
        End Get
        Set
            Me("UserSettings") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property Enable() As String
        Get
            Return CType(Me("Enable"),String)
        End Get
        Set
            Me("Enable") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("")>  _
    Public Property Version() As String
        Get
            Return CType(Me("Version"),String)
        End Get
        Set
            Me("Version") = value
        End Set
    End Property
    
    <Global.System.Configuration.UserScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
    Public Property MappingOverlayLocation() As Global.System.Drawing.Point
        Get
            Return CType(Me("MappingOverlayLocation"),Global.System.Drawing.Point)
        End Get
        Set
            Me("MappingOverlayLocation") = value
        End Set
    End Property
End Class
