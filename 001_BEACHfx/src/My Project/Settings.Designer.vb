Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The user's settings (Settings.settings), kept per user by My.Settings.Save.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DatabasePath() As String
            Get
                Return CType(Me("DatabasePath"), String)
            End Get
            Set(ByVal value As String)
                Me("DatabasePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property GraphicsPanePinned() As String
            Get
                Return CType(Me("GraphicsPanePinned"), String)
            End Get
            Set(ByVal value As String)
                Me("GraphicsPanePinned") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property NavigationPanePinned() As String
            Get
                Return CType(Me("NavigationPanePinned"), String)
            End Get
            Set(ByVal value As String)
                Me("NavigationPanePinned") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LastSelectedNode() As String
            Get
                Return CType(Me("LastSelectedNode"), String)
            End Get
            Set(ByVal value As String)
                Me("LastSelectedNode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property MapTransparency() As Integer
            Get
                Return CType(Me("MapTransparency"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MapTransparency") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.BEACHfx.My.MySettings
            Get
                Return Global.BEACHfx.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
