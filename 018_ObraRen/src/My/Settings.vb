' The control's user settings (My.Settings): ShowInActiveCard, the "show inactive items" choice
' of the tree's menu, kept per user.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowInActiveCard() As Boolean
            Get
                Return CType(Me("ShowInActiveCard"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowInActiveCard") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.ObraRen.My.MySettings
            Get
                Return Global.ObraRen.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
