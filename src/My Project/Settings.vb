Namespace My

    ''' <summary>
    ''' My.Settings: the user's login name and theme choice (user scope), and the addresses of the
    ''' music server, its stream and the login service (application scope, from TITAN.exe.config).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' A single shared instance for the whole program. The Synchronized wrapper serializes
        ''' reads and writes that come from different threads, such as the tests' thread and the
        ''' window's thread.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Empty by default. frmLogin fills its login field from this value. A change reaches disk
        ''' only through a Save, such as the one MyApplication runs at shutdown.
        ''' </summary>
        <Configuration.UserScopedSetting(), Configuration.DefaultSettingValue("")>
        Public Property UserLogin As String
            Get
                Return CType(Me("UserLogin"), String)
            End Get
            Set(value As String)
                Me("UserLogin") = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as text, so the default "False" is converted to a Boolean when it is read.
        ''' GetSetAppTheme saves a new value at once rather than waiting for shutdown.
        ''' </summary>
        <Configuration.UserScopedSetting(), Configuration.DefaultSettingValue("False")>
        Public Property DarkTheme As Boolean
            Get
                Return CType(Me("DarkTheme"), Boolean)
            End Get
            Set(value As Boolean)
                Me("DarkTheme") = value
            End Set
        End Property

        ''' <summary>
        ''' Application-scoped, so there is no setter. The value comes from the config file, or from
        ''' this default when the file does not set it.
        ''' </summary>
        <Configuration.ApplicationScopedSetting(), Configuration.DefaultSettingValue("wss://mod.server.example")>
        Public ReadOnly Property ServerUrl As String
            Get
                Return CType(Me("ServerUrl"), String)
            End Get
        End Property

        <Configuration.ApplicationScopedSetting(), Configuration.DefaultSettingValue("https://stream.media.example/")>
        Public ReadOnly Property StreamUrl As String
            Get
                Return CType(Me("StreamUrl"), String)
            End Get
        End Property

        <Configuration.ApplicationScopedSetting(), Configuration.DefaultSettingValue("https://login.server.example/")>
        Public ReadOnly Property LoginUrl As String
            Get
                Return CType(Me("LoginUrl"), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' HideModuleName lets code write My.Settings without naming this module.
    ''' </summary>
    <HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module

End Namespace
