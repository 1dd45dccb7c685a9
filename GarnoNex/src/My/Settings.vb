Namespace My

    ''' <summary>
    ''' The program's settings: the address of the IVRS data service proxy (Main.IVRSDataService.vb).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Serves one application-scoped web-service URL through a single shared settings object
        ''' that is wrapped by Synchronized for thread-safe access; callers read it through Default.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Application scope makes the value read-only at run time, so it comes from configuration
        ''' or else from this default.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8089/IVRS/IVRSDataService.asmx")>
        Public ReadOnly Property GarnoNex_info_syritra_www_IVRSDataService() As String
            Get
                ' The indexer key must match the property name exactly; the Object it returns is
                ' cast to String.
                Return CType(Me("GarnoNex_info_syritra_www_IVRSDataService"), String)
            End Get
        End Property
    End Class
End Namespace
