Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default] As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("BaseDatos.mdb")>
        Public Property RutaBaseDatos() As String
            Get
                Return CType(Me("RutaBaseDatos"), String)
            End Get
            Set(value As String)
                Me("RutaBaseDatos") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Buscar_Actualizaciones.My.MySettings
            Get
                Return Global.Buscar_Actualizaciones.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
