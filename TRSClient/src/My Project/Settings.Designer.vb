Namespace My

    'The application's settings: the TRS service address that the proxy starts with.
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
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("https://trs-server.example/trs/IFWSSoapHttpPort")> _
        Public ReadOnly Property WindowsApplication1_pc00229_IFWS() As String
            Get
                Return CType(Me("WindowsApplication1_pc00229_IFWS"), String)
            End Get
        End Property
    End Class
End Namespace
