Namespace My
    
    ''' <summary>
    ''' Application settings of the library; the endpoint of Service is read from here and can
    ''' be changed in the applicationSettings section of the calling program's .config.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        ''' <summary>
        ''' The web service's URL; the default is the stand-in licence server on this machine.
        ''' </summary>
        <System.Configuration.ApplicationScopedSettingAttribute(),  _
         System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         System.Configuration.SpecialSettingAttribute(System.Configuration.SpecialSetting.WebServiceUrl),  _
         System.Configuration.DefaultSettingValueAttribute("http://localhost:8080/Service.asmx")>  _
        Public ReadOnly Property DalraLor_RegLicenses_Service() As String
            Get
                Return CType(Me("DalraLor_RegLicenses_Service"),String)
            End Get
        End Property
    End Class
End Namespace
