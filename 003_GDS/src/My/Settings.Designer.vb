Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RemoteIP() As String
            Get
                Return CType(Me("RemoteIP"), String)
            End Get
            Set(ByVal value As String)
                Me("RemoteIP") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AutoConnect() As Boolean
            Get
                Return CType(Me("AutoConnect"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoConnect") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property Remember() As Boolean
            Get
                Return CType(Me("Remember"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("Remember") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property User() As String
            Get
                Return CType(Me("User"), String)
            End Get
            Set(ByVal value As String)
                Me("User") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property Pass() As String
            Get
                Return CType(Me("Pass"), String)
            End Get
            Set(ByVal value As String)
                Me("Pass") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.GDS.My.MySettings
            Get
                Return Global.GDS.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
