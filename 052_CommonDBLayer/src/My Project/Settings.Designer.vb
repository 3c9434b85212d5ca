Namespace My
    ''' <summary>The library's settings: the address of the CommonDB web service (DBInternet).</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/CommonDBWeb/Service.asmx")>
        Public ReadOnly Property CommonDBLayer_localhost_Service() As String
            Get
                Return CType(Me("CommonDBLayer_localhost_Service"), String)
            End Get
        End Property
    End Class
End Namespace
