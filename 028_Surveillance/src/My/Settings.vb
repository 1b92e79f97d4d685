Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's application settings (what the screens read through My.Settings /
    ''' My.MySettings.Default). The defaults point at this machine: MariaDB (schema
    ''' FLIP_SURVEILLANCE) through the MySQL driver, no web service; the .exe.config may override them.
    ''' </summary>
    <Global.System.Configuration.SettingsProvider(GetType(Global.System.Configuration.LocalFileSettingsProvider))> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' The settings object is wrapped by ApplicationSettingsBase.Synchronized, so reads and
        ''' writes through this one shared instance are serialized across threads. The feed and
        ''' order threads can therefore read settings alongside the window's thread.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Each call returns the same shared instance. The Settings module below also goes through
        ''' here, so both access paths see the same values.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>"Y" reaches the database through the web service, anything else directly.</summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("N")> _
        Public ReadOnly Property UseService() As String
            Get
                ' The indexer looks the value up by the setting's name, so the string must match
                ' the property name exactly. The stored object is then cast back to String; no
                ' check against "Y" happens here.
                Return CType(Me("UseService"), String)
            End Get
        End Property

        ''' <summary>
        ''' Application-scoped settings have no setter and cannot be saved at runtime. Pointing the
        ''' program at another database server means editing the config file.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("127.0.0.1")> _
        Public ReadOnly Property Server() As String
            Get
                Return CType(Me("Server"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("FLIP_SURVEILLANCE")> _
        Public ReadOnly Property Database() As String
            Get
                Return CType(Me("Database"), String)
            End Get
        End Property

        ''' <summary>
        ''' The login name and password used for the database connection are read from the config
        ''' like every other setting here.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("flip")> _
        Public ReadOnly Property UserID() As String
            Get
                Return CType(Me("UserID"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("flip")> _
        Public ReadOnly Property Password() As String
            Get
                Return CType(Me("Password"), String)
            End Get
        End Property

        ''' <summary>
        ''' The port is kept as text rather than a number, so any caller that needs a number has to
        ''' convert it. The default is the usual MySQL port.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("3306")> _
        Public ReadOnly Property DBPortNo() As String
            Get
                Return CType(Me("DBPortNo"), String)
            End Get
        End Property

        ''' <summary>MYSQL, ORACLE or SQLSERVER.</summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("MYSQL")> _
        Public ReadOnly Property DriverName() As String
            Get
                ' The stored text is returned unchanged; nothing here checks that it is one of the
                ' three driver names.
                Return CType(Me("DriverName"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public ReadOnly Property Datasource() As String
            Get
                Return CType(Me("Datasource"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public ReadOnly Property Description() As String
            Get
                Return CType(Me("Description"), String)
            End Get
        End Property

        ''' <summary>True when buying-power updates (BPUPD) carry the admin deposit and withdrawal fields.</summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("True")> _
        Public ReadOnly Property BPUpdationProductORVenue() As Boolean
            Get
                ' Unlike the other settings this one is typed Boolean. The settings system
                ' converts the default text "True" to a Boolean before CType unboxes it.
                Return CType(Me("BPUpdationProductORVenue"), Boolean)
            End Get
        End Property

        ''' <summary>
        ''' The WebServiceUrl marking makes this the endpoint a web-service proxy reads. By default
        ''' it points at the local machine.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.SpecialSetting(Global.System.Configuration.SpecialSetting.WebServiceUrl), Global.System.Configuration.DefaultSettingValue("http://127.0.0.1/FinixAdminWebService/Service.asmx")> _
        Public ReadOnly Property FINIXAdminSystem_FinixAdminWebService_Service() As String
            Get
                Return CType(Me("FINIXAdminSystem_FinixAdminWebService_Service"), String)
            End Get
        End Property

        ''' <summary>
        ''' The SMS bulk-push proxy reads its endpoint from this setting, which also defaults to the
        ''' local machine.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.SpecialSetting(Global.System.Configuration.SpecialSetting.WebServiceUrl), Global.System.Configuration.DefaultSettingValue("http://127.0.0.1:8095/BulkPush.asmx")> _
        Public ReadOnly Property Surveillance_om_com_nawras_sms_BulkPush() As String
            Get
                Return CType(Me("Surveillance_om_com_nawras_sms_BulkPush"), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' HideModuleName lets code write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        ''' <summary>
        ''' Returns Default, so My.Settings and My.MySettings.Default are one and the same object.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.Surveillance.My.MySettings
            Get
                Return Global.Surveillance.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
