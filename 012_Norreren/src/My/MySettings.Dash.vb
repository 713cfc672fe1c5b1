Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Address of the report upload service. The default points at this machine, where the
        ''' replacement service in stubs/ReportService listens; the program's .config can set another.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8731/ReportUploader.asmx")>
        Public ReadOnly Property Dashboard_ReportService_ReportUploader() As String
            Get
                Return CType(Me("Dashboard_ReportService_ReportUploader"), String)
            End Get
        End Property

    End Class

End Namespace
