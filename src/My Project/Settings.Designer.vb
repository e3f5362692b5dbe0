Option Strict On
Option Explicit On

Namespace My

    '''<summary>The settings of Settings.settings (user name, SQL login, paths, provider, language of the translations, web-service addresses).</summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("001")> _
        Public Property _gsUporabnikNaz() As String
            Get
                Return CType(Me("_gsUporabnikNaz"), String)
            End Get
            Set(ByVal value As String)
                Me("_gsUporabnikNaz") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("User ID=sa;Password=sa")> _
        Public Property _gsUserSQL() As String
            Get
                Return CType(Me("_gsUserSQL"), String)
            End Get
            Set(ByVal value As String)
                Me("_gsUserSQL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute(".")> _
        Public Property _gsPotDoIzpisov() As String
            Get
                Return CType(Me("_gsPotDoIzpisov"), String)
            End Get
            Set(ByVal value As String)
                Me("_gsPotDoIzpisov") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("SQL")> _
        Public Property _gsProvider() As String
            Get
                Return CType(Me("_gsProvider"), String)
            End Get
            Set(ByVal value As String)
                Me("_gsProvider") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute(".")> _
        Public Property _gsPotDoSlik() As String
            Get
                Return CType(Me("_gsPotDoSlik"), String)
            End Get
            Set(ByVal value As String)
                Me("_gsPotDoSlik") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property _gsTipPrevoda() As String
            Get
                Return CType(Me("_gsTipPrevoda"), String)
            End Get
            Set(ByVal value As String)
                Me("_gsTipPrevoda") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/TempConvert.asmx")> _
        Public ReadOnly Property POTNI_NET_WebReference_TempConvert() As String
            Get
                Return CType(Me("POTNI_NET_WebReference_TempConvert"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8732/unit_get_xml.asmx")> _
        Public ReadOnly Property POTNI_NET_com_lorrodex_webservices_unit_get_xml() As String
            Get
                Return CType(Me("POTNI_NET_com_lorrodex_webservices_unit_get_xml"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.CynoTia.My.MySettings
            Get
                Return Global.CynoTia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
