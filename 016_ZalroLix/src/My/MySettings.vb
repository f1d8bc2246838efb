Option Strict On
Option Explicit On

Namespace My

    ''' <summary>The program's My.Settings: the connection string to the NorvivexCo database.</summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString), _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1;Initial Catalog=NorvivexCo;User ID=sa;Password=NorvivexSa2026")> _
        Public ReadOnly Property NorvivexCoConnectionString() As String
            Get
                Return CType(Me("NorvivexCoConnectionString"), String)
            End Get
        End Property
    End Class
End Namespace
