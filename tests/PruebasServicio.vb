' Opens a real WCF host in the test process on a free loopback port. The host implements IService1
' with a class that answers only RegistrarLicencia, and the test calls it through Service1Client
' over BasicHttpBinding. The check is that the three ByRef values set on the service side come
' back in the reply and overwrite the caller's variables. The host is opened before the client is
' made and closed in Finally, so a failed assert still releases the port.
Imports System.ServiceModel
Imports Buscar_Actualizaciones.ActualizacionesAzure

Public Class PruebasServicio

    ' The service side, inside the tests: only RegistrarLicencia answers.
    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
    Private Class ServicioPrueba
        Implements IService1

        ''' <summary>
        ''' Every IService1 member must be implemented. The ones this test does not call throw
        ''' NotImplementedException, which WCF would hand to the client as a fault rather than a
        ''' result.
        ''' </summary>
        Public Function ActualizarDemo(ByRef Licencia As String, ByVal disco As String, ByVal procesador As String, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal programa As Integer, ByVal email As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal mensaje As String, ByVal SitioDescarga As String, ByRef fechaCaducidad_anterior As Date, ByRef tipoLicencia_anterior As Integer, ByRef descuento As Double, ByRef id As Long, ByRef codMensaje As Integer, ByRef codigoPromocion As String, ByRef FechaPromocion As Date, ByRef FechaFinPromocion As Date, ByRef TipoPromocion As String, ByRef DescuentoPromocion As Double, ByRef HorasPromocion As Long, ByRef EstadoPromocion As String, ByRef NumCompradosPromocion As Long) As Boolean Implements IService1.ActualizarDemo
            Throw New NotImplementedException()
        End Function

        Public Function EstaActivo() As Boolean Implements IService1.EstaActivo
            Throw New NotImplementedException()
        End Function

        Public Function GenerarLicencia(ByVal nroDias As Integer, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer) As String Implements IService1.GenerarLicencia
            Throw New NotImplementedException()
        End Function

        Public Function GenerarLicencia_SoloNumeros(ByVal nroDias As Integer, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer) As String Implements IService1.GenerarLicencia_SoloNumeros
            Throw New NotImplementedException()
        End Function

        Public Function ComprobarLicencia(ByVal registro As String, ByVal disco As String, ByVal procesador As String, ByVal programa As String, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByRef DatoTPV As String, ByRef ID As Long, ByRef codMensaje As Integer, ByRef codigoPromocion As String, ByRef FechaPromocion As Date, ByRef FechaFinPromocion As Date, ByRef TipoPromocion As String, ByRef DescuentoPromocion As Double, ByRef HorasPromocion As Long, ByRef EstadoPromocion As String, ByRef NumCompradosPromocion As Long) As Boolean Implements IService1.ComprobarLicencia
            Throw New NotImplementedException()
        End Function

        Public Function GrabarLicencia(ByVal licencia As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nombre As String, ByVal telefono As String, ByRef DatoTPV As String, ByRef codMensaje As Integer, ByVal Disco As String, ByVal proc As String, ByVal version As String, ByVal nroAccesos As Long, ByVal nroVentas As Long, ByVal numLicenciaTemp As String) As Boolean Implements IService1.GrabarLicencia
            Throw New NotImplementedException()
        End Function

        Public Function LicenciaActiva(ByVal Licencia As String, ByVal disco As String, ByVal procesador As String, ByVal nroAccesos As Long, ByVal ciudad As String, ByVal pais As String, ByVal programa As Integer, ByVal email As String, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal mensaje As String) As Boolean Implements IService1.LicenciaActiva
            Throw New NotImplementedException()
        End Function

        Public Function ActualizarInfoFacebook(ByVal registro As String, ByVal programa As Integer, ByVal tabla As String, ByVal nick As String, ByVal descuento As Double, ByVal fechaAltaFacebook As Date, ByVal email As String, ByVal nomPrograma As String) As Boolean Implements IService1.ActualizarInfoFacebook
            Throw New NotImplementedException()
        End Function

        Public Function EliminarLicencia(ByVal licencia As String, ByVal programa As Integer) As Boolean Implements IService1.EliminarLicencia
            Throw New NotImplementedException()
        End Function

        Public Function CambiarEstadoLicenciasCaducadas() As Integer Implements IService1.CambiarEstadoLicenciasCaducadas
            Throw New NotImplementedException()
        End Function

        Public Function MostrarLicencias_Amarillo() As System.Data.DataTable Implements IService1.MostrarLicencias_Amarillo
            Throw New NotImplementedException()
        End Function

        Public Function Pruebas() As Boolean Implements IService1.Pruebas
            Throw New NotImplementedException()
        End Function

        Public Sub ObtenerDiscoYProcesadorXNroLicencia_Programa(ByVal registro As String, ByVal codPrograma As Integer, ByRef disco As String, ByRef procesador As String) Implements IService1.ObtenerDiscoYProcesadorXNroLicencia_Programa
            Throw New NotImplementedException()
        End Sub

        Public Function ObtenerVersionNueva(ByVal codPrograma As Integer) As String Implements IService1.ObtenerVersionNueva
            Throw New NotImplementedException()
        End Function

        Public Function ObtenerLicencia_X_LicenciaTemporal(ByVal licTemporal As String, ByVal codPrograma As Integer) As String Implements IService1.ObtenerLicencia_X_LicenciaTemporal
            Throw New NotImplementedException()
        End Function

        Public Function GenerarNuevaLicencia(ByVal licencia As String, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nombre As String, ByVal telefono As String, ByVal numLicenciaTemp As String, ByVal codMensaje As Integer) As Boolean Implements IService1.GenerarNuevaLicencia
            Throw New NotImplementedException()
        End Function

        Public Function GuardarEstadoPromocion(ByVal estado As String, ByVal serie As String, ByVal codPromocion As Long) As Boolean Implements IService1.GuardarEstadoPromocion
            Throw New NotImplementedException()
        End Function

        Public Function ObtenerMensaje(ByVal serie As String) As String Implements IService1.ObtenerMensaje
            Throw New NotImplementedException()
        End Function

        ''' <summary>
        ''' WCF serialises the ByRef parameters of the implementation into the reply, so assigning
        ''' them is how the results get back to the client.
        ''' </summary>
        Public Function RegistrarLicencia(ByVal registro As String, ByVal disco As String, ByVal procesador As String, ByVal programa As String, ByRef DatoTPV As String, ByRef codMensaje As Integer, ByRef id As Long) As Boolean Implements IService1.RegistrarLicencia
            ' Joining the four inputs in order lets one assert prove that each arrived in its
            ' place: "L1", "D2", "P3" and "25" give "L1D2P325".
            DatoTPV = registro & disco & procesador & programa
            ' 2 and 77 differ from the caller's -1, so the asserts show that the reply carried
            ' them.
            codMensaje = 2
            id = 77
            Return True
        End Function
    End Class

    <Fact>
    Public Sub RegistrarLicenciaDevuelveLosValoresPorReferencia()
        ' Port 0 makes the system pick a free port. The listener is stopped again only to learn
        ' that number and free it for the host.
        Dim libre As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        libre.Start()
        ' The path /Service1 has no meaning of its own; host and client only need the same full
        ' address.
        Dim direccion As String = "http://localhost:" & CType(libre.LocalEndpoint, Net.IPEndPoint).Port & "/Service1"
        libre.Stop()
        ' A ServiceHost given an object instance requires InstanceContextMode.Single on that
        ' class, or Open throws; this one instance serves every call.
        Dim host As New ServiceHost(New ServicioPrueba())
        ' The client must use the same binding and address. BasicHttpBinding here is plain SOAP
        ' over HTTP with no security.
        host.AddServiceEndpoint(GetType(IService1), New BasicHttpBinding(), direccion)
        host.Open()
        Try
            ' Binding and address are given in code, so no configuration file is read for this
            ' client.
            Dim cliente As New Service1Client(New BasicHttpBinding(), New EndpointAddress(direccion))
            Dim dato As String = ""
            Dim codMensaje As Integer = -1
            Dim id As Long = -1
            ' programa travels as the String "25", matching the contract's String parameter.
            Assert.True(cliente.RegistrarLicencia("L1", "D2", "P3", "25", dato, codMensaje, id))
            Assert.Equal("L1D2P325", dato)
            Assert.Equal(2, codMensaje)
            Assert.Equal(77L, id)
            ' Close sits inside Try, so after a failed assert only the host is closed.
            cliente.Close()
        Finally
            host.Close()
        End Try
    End Sub

End Class
