Namespace My
    ''' <summary>QuickAdd's settings: the default address of the site's ResultsQuickAdd web service (the XML's WEBSERVICE replaces it).</summary>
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
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1/ResultsQuickAdd.asmx")>
        Public ReadOnly Property QuickAdd_QuickAdd_ResultsQuickAdd() As String
            Get
                Return CType(Me("QuickAdd_QuickAdd_ResultsQuickAdd"), String)
            End Get
        End Property
    End Class
End Namespace
