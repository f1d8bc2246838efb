Namespace My
    ''' <summary>
    ''' The part's settings. Windows authentication isn't had, so the wizards connect with this SQL
    ''' login; the host program's .config can set other values (applicationSettings, EvmeRix.My.MySettings).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("sa")>
        Public ReadOnly Property SqlUserId() As String
            Get
                Return CType(Me("SqlUserId"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("NorvivexSa2026")>
        Public ReadOnly Property SqlPassword() As String
            Get
                Return CType(Me("SqlPassword"), String)
            End Get
        End Property
    End Class

    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.EvmeRix.My.MySettings
            Get
                Return Global.EvmeRix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
