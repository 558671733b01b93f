' Declares the SOAP contract of the remote licence service that the program calls through a WCF
' client. Each OperationContract member is one operation. A ByRef parameter is written into the
' request and read back from the reply, so the service can return results through those parameters
' as well as through the return value.
Namespace ActualizacionesAzure

    ''' <summary>
    ''' With no Name or Namespace given, the contract takes the interface's name and WCF's default
    ''' namespace. Client and service must agree on both, so renaming IService1 or any operation
    ''' changes what goes over the wire.
    ''' </summary>
    <System.ServiceModel.ServiceContract()>
    Public Interface IService1

        ''' <summary>
        ''' Of its 31 parameters, the 14 ByRef ones come back from the service: Licencia, the two
        ''' _anterior values, descuento, id, codMensaje and the eight ...Promocion values.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function ActualizarDemo(ByRef Licencia As String, ByVal disco As String, ByVal procesador As String, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal programa As Integer, ByVal email As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal mensaje As String, ByVal SitioDescarga As String, ByRef fechaCaducidad_anterior As Date, ByRef tipoLicencia_anterior As Integer, ByRef descuento As Double, ByRef id As Long, ByRef codMensaje As Integer, ByRef codigoPromocion As String, ByRef FechaPromocion As Date, ByRef FechaFinPromocion As Date, ByRef TipoPromocion As String, ByRef DescuentoPromocion As Double, ByRef HorasPromocion As Long, ByRef EstadoPromocion As String, ByRef NumCompradosPromocion As Long) As Boolean

        <System.ServiceModel.OperationContract()>
        Function EstaActivo() As Boolean

        ''' <summary>
        ''' Takes the same parameters as GenerarLicencia_SoloNumeros. The two are told apart on the
        ''' wire only by operation name, since WCF operations cannot share a name without an
        ''' explicit Name.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function GenerarLicencia(ByVal nroDias As Integer, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer) As String

        <System.ServiceModel.OperationContract()>
        Function GenerarLicencia_SoloNumeros(ByVal nroDias As Integer, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer) As String

        ''' <summary>
        ''' The three ByRef values DatoTPV, codMensaje and id are the service's results;
        ''' RegistrarLicenciaDevuelveLosValoresPorReferencia checks this round trip.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function RegistrarLicencia(ByVal registro As String, ByVal disco As String, ByVal procesador As String, ByVal programa As String, ByRef DatoTPV As String, ByRef codMensaje As Integer, ByRef id As Long) As Boolean

        ''' <summary>
        ''' Here programa is a String, as in RegistrarLicencia, while most other operations take it
        ''' as Integer, so callers must convert to match each signature.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function ComprobarLicencia(ByVal registro As String, ByVal disco As String, ByVal procesador As String, ByVal programa As String, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByRef DatoTPV As String, ByRef ID As Long, ByRef codMensaje As Integer, ByRef codigoPromocion As String, ByRef FechaPromocion As Date, ByRef FechaFinPromocion As Date, ByRef TipoPromocion As String, ByRef DescuentoPromocion As Double, ByRef HorasPromocion As Long, ByRef EstadoPromocion As String, ByRef NumCompradosPromocion As Long) As Boolean

        ''' <summary>
        ''' Its 18 parameters put Disco and proc after the ByRef pair DatoTPV and codMensaje, unlike
        ''' ComprobarLicencia, so positional calls must follow this exact order.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function GrabarLicencia(ByVal licencia As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nombre As String, ByVal telefono As String, ByRef DatoTPV As String, ByRef codMensaje As Integer, ByVal Disco As String, ByVal proc As String, ByVal version As String, ByVal nroAccesos As Long, ByVal nroVentas As Long, ByVal numLicenciaTemp As String) As Boolean

        ''' <summary>
        ''' Every parameter is ByVal, so the Boolean is the only result.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function LicenciaActiva(ByVal Licencia As String, ByVal disco As String, ByVal procesador As String, ByVal nroAccesos As Long, ByVal ciudad As String, ByVal pais As String, ByVal programa As Integer, ByVal email As String, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal mensaje As String) As Boolean

        <System.ServiceModel.OperationContract()>
        Function ActualizarInfoFacebook(ByVal registro As String, ByVal programa As Integer, ByVal tabla As String, ByVal nick As String, ByVal descuento As Double, ByVal fechaAltaFacebook As Date, ByVal email As String, ByVal nomPrograma As String) As Boolean

        <System.ServiceModel.OperationContract()>
        Function EliminarLicencia(ByVal licencia As String, ByVal programa As Integer) As Boolean

        <System.ServiceModel.OperationContract()>
        Function CambiarEstadoLicenciasCaducadas() As Integer

        <System.ServiceModel.OperationContract()>
        Function MostrarLicencias_Amarillo() As System.Data.DataTable

        <System.ServiceModel.OperationContract()>
        Function Pruebas() As Boolean

        ''' <summary>
        ''' As a Sub, its answer arrives only through the ByRef disco and procesador.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Sub ObtenerDiscoYProcesadorXNroLicencia_Programa(ByVal registro As String, ByVal codPrograma As Integer, ByRef disco As String, ByRef procesador As String)

        <System.ServiceModel.OperationContract()>
        Function ObtenerVersionNueva(ByVal codPrograma As Integer) As String

        <System.ServiceModel.OperationContract()>
        Function ObtenerLicencia_X_LicenciaTemporal(ByVal licTemporal As String, ByVal codPrograma As Integer) As String

        ''' <summary>
        ''' Unlike the other operations that have it, codMensaje is ByVal here, so nothing the
        ''' service puts in it reaches the caller.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function GenerarNuevaLicencia(ByVal licencia As String, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nombre As String, ByVal telefono As String, ByVal numLicenciaTemp As String, ByVal codMensaje As Integer) As Boolean

        <System.ServiceModel.OperationContract()>
        Function GuardarEstadoPromocion(ByVal estado As String, ByVal serie As String, ByVal codPromocion As Long) As Boolean

        <System.ServiceModel.OperationContract()>
        Function ObtenerMensaje(ByVal serie As String) As String

    End Interface

End Namespace
