Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property Connections() As Global.System.Collections.ArrayList
            Get
                Return CType(Me("Connections"), Global.System.Collections.ArrayList)
            End Get
            Set(ByVal value As Global.System.Collections.ArrayList)
                Me("Connections") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute()> _
        Public Property Modems() As Global.System.Collections.ArrayList
            Get
                Return CType(Me("Modems"), Global.System.Collections.ArrayList)
            End Get
            Set(ByVal value As Global.System.Collections.ArrayList)
                Me("Modems") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AutoLogin() As Boolean
            Get
                Return CType(Me("AutoLogin"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoLogin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property ReRouteLength() As Integer
            Get
                Return CType(Me("ReRouteLength"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("ReRouteLength") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("RSAHelperService")> _
        Public ReadOnly Property HelperServiceName() As String
            Get
                Return CType(Me("HelperServiceName"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2000")> _
        Public ReadOnly Property ModemInitTimerInterval() As Double
            Get
                Return CType(Me("ModemInitTimerInterval"), Double)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.NorveTia.My.MySettings
            Get
                Return Global.NorveTia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
