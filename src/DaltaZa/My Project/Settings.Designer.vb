'Written by hand from Settings.settings (the SDK does not run the Visual Studio settings designer).
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ProxyAddress() As String
            Get
                Return CType(Me("ProxyAddress"), String)
            End Get
            Set(value As String)
                Me("ProxyAddress") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("8080")>
        Public Property ProxyPort() As Integer
            Get
                Return CType(Me("ProxyPort"), Integer)
            End Get
            Set(value As Integer)
                Me("ProxyPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ProxyUserName() As String
            Get
                Return CType(Me("ProxyUserName"), String)
            End Get
            Set(value As String)
                Me("ProxyUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ProxyPassword() As String
            Get
                Return CType(Me("ProxyPassword"), String)
            End Get
            Set(value As String)
                Me("ProxyPassword") = value
            End Set
        End Property
    End Class

    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.DaltaZa.My.MySettings
            Get
                Return Global.DaltaZa.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
