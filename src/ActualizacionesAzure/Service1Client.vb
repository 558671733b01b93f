' Client proxy for a remote licensing service over WCF. Service1Client derives from ClientBase
' over the IService1 contract, and every method passes its arguments unchanged to MyBase.Channel
' and returns the reply. The constructors only choose how the endpoint is found: by name in the
' application configuration, or by an explicit binding and address. ByRef parameters are how the
' service hands back extra results such as message codes, record ids and promotion details.
' Callers must pass variables to read them, because a literal passed ByRef only fills a discarded
' temporary. Service and network errors reach the caller as exceptions, and after a fault this
' client object can no longer be used, so a new one is needed.
Option Strict On
Option Explicit On

Imports System.Data

Namespace ActualizacionesAzure

    ''' <summary>
    ''' Implements IService1 directly, so callers can hold either the class or the interface. Each
    ''' member is a one-line pass-through with no local state, retries or validation.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class Service1Client
        Inherits System.ServiceModel.ClientBase(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)
        Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1
        
        ''' <summary>
        ''' Uses the endpoint for IService1 from the application configuration, which must define
        ''' exactly one such endpoint for this overload to work.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the endpoint element with this name, which is needed when the configuration
        ''' defines several endpoints for the contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the named endpoint's binding and behaviours but replaces its address with the
        ''' given string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all; the binding and address must match what the service
        ''' expects.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Sends installation, machine, contact and licence details. Through ByRef it gets back the
        ''' previous expiry date and licence type, a discount, a record id, a message code and eight
        ''' promotion fields. Licencia is ByRef too, so the service can replace the licence string
        ''' the caller holds.
        ''' </summary>
        Public Function ActualizarDemo(ByRef Licencia As String, ByVal disco As String, ByVal procesador As String, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal programa As Integer, ByVal email As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal mensaje As String, ByVal SitioDescarga As String, ByRef fechaCaducidad_anterior As Date, ByRef tipoLicencia_anterior As Integer, ByRef descuento As Double, ByRef id As Long, ByRef codMensaje As Integer, ByRef codigoPromocion As String, ByRef FechaPromocion As Date, ByRef FechaFinPromocion As Date, ByRef TipoPromocion As String, ByRef DescuentoPromocion As Double, ByRef HorasPromocion As Long, ByRef EstadoPromocion As String, ByRef NumCompradosPromocion As Long) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ActualizarDemo
            Return MyBase.Channel.ActualizarDemo(Licencia, disco, procesador, nroAccesos, direccion, ciudad, pais, programa, email, fechaInstalacion, fechaCaducidad, tipoLicencia, version, nroFacturas, Nombre, telefono, mensaje, SitioDescarga, fechaCaducidad_anterior, tipoLicencia_anterior, descuento, id, codMensaje, codigoPromocion, FechaPromocion, FechaFinPromocion, TipoPromocion, DescuentoPromocion, HorasPromocion, EstadoPromocion, NumCompradosPromocion)
        End Function
        
        ''' <summary>
        ''' Takes no arguments. A False comes only from the service itself; an unreachable service
        ''' raises an exception instead.
        ''' </summary>
        Public Function EstaActivo() As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.EstaActivo
            Return MyBase.Channel.EstaActivo()
        End Function
        
        ''' <summary>
        ''' This and GenerarLicencia_SoloNumeros take the same four arguments and both return the
        ''' licence as a String; they differ only in which service operation is called.
        ''' </summary>
        Public Function GenerarLicencia(ByVal nroDias As Integer, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer) As String Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.GenerarLicencia
            Return MyBase.Channel.GenerarLicencia(nroDias, fechaCaducidad, programa, Tipolicencia)
        End Function
        
        Public Function GenerarLicencia_SoloNumeros(ByVal nroDias As Integer, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer) As String Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.GenerarLicencia_SoloNumeros
            Return MyBase.Channel.GenerarLicencia_SoloNumeros(nroDias, fechaCaducidad, programa, Tipolicencia)
        End Function
        
        ''' <summary>
        ''' programa is a String here, while several other operations take it as an Integer.
        ''' DatoTPV, codMensaje and id are overwritten from the reply.
        ''' </summary>
        Public Function RegistrarLicencia(ByVal registro As String, ByVal disco As String, ByVal procesador As String, ByVal programa As String, ByRef DatoTPV As String, ByRef codMensaje As Integer, ByRef id As Long) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.RegistrarLicencia
            Return MyBase.Channel.RegistrarLicencia(registro, disco, procesador, programa, DatoTPV, codMensaje, id)
        End Function
        
        ''' <summary>
        ''' Identifies the licence by registro and takes programa as a String. Through ByRef it
        ''' returns DatoTPV, ID, codMensaje and the same eight promotion fields as ActualizarDemo.
        ''' </summary>
        Public Function ComprobarLicencia(ByVal registro As String, ByVal disco As String, ByVal procesador As String, ByVal programa As String, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByRef DatoTPV As String, ByRef ID As Long, ByRef codMensaje As Integer, ByRef codigoPromocion As String, ByRef FechaPromocion As Date, ByRef FechaFinPromocion As Date, ByRef TipoPromocion As String, ByRef DescuentoPromocion As Double, ByRef HorasPromocion As Long, ByRef EstadoPromocion As String, ByRef NumCompradosPromocion As Long) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ComprobarLicencia
            Return MyBase.Channel.ComprobarLicencia(registro, disco, procesador, programa, nroAccesos, direccion, ciudad, pais, email, version, nroFacturas, Nombre, telefono, fechaInstalacion, fechaCaducidad, tipoLicencia, DatoTPV, ID, codMensaje, codigoPromocion, FechaPromocion, FechaFinPromocion, TipoPromocion, DescuentoPromocion, HorasPromocion, EstadoPromocion, NumCompradosPromocion)
        End Function
        
        ''' <summary>
        ''' The parameter order here differs from the neighbouring operations: ByRef DatoTPV and
        ''' codMensaje sit between telefono and Disco, so positional calls must follow this list
        ''' exactly.
        ''' </summary>
        Public Function GrabarLicencia(ByVal licencia As String, ByVal fechaInstalacion As Date, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nombre As String, ByVal telefono As String, ByRef DatoTPV As String, ByRef codMensaje As Integer, ByVal Disco As String, ByVal proc As String, ByVal version As String, ByVal nroAccesos As Long, ByVal nroVentas As Long, ByVal numLicenciaTemp As String) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.GrabarLicencia
            Return MyBase.Channel.GrabarLicencia(licencia, fechaInstalacion, fechaCaducidad, programa, Tipolicencia, ciudad, pais, email, nombre, telefono, DatoTPV, codMensaje, Disco, proc, version, nroAccesos, nroVentas, numLicenciaTemp)
        End Function
        
        ''' <summary>
        ''' All parameters are ByVal, so the Boolean is the only result.
        ''' </summary>
        Public Function LicenciaActiva(ByVal Licencia As String, ByVal disco As String, ByVal procesador As String, ByVal nroAccesos As Long, ByVal ciudad As String, ByVal pais As String, ByVal programa As Integer, ByVal email As String, ByVal fechaCaducidad As Date, ByVal tipoLicencia As Integer, ByVal version As String, ByVal nroFacturas As Long, ByVal Nombre As String, ByVal telefono As String, ByVal mensaje As String) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.LicenciaActiva
            Return MyBase.Channel.LicenciaActiva(Licencia, disco, procesador, nroAccesos, ciudad, pais, programa, email, fechaCaducidad, tipoLicencia, version, nroFacturas, Nombre, telefono, mensaje)
        End Function
        
        ''' <summary>
        ''' Sends the values straight through; nothing comes back but the Boolean.
        ''' </summary>
        Public Function ActualizarInfoFacebook(ByVal registro As String, ByVal programa As Integer, ByVal tabla As String, ByVal nick As String, ByVal descuento As Double, ByVal fechaAltaFacebook As Date, ByVal email As String, ByVal nomPrograma As String) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ActualizarInfoFacebook
            Return MyBase.Channel.ActualizarInfoFacebook(registro, programa, tabla, nick, descuento, fechaAltaFacebook, email, nomPrograma)
        End Function
        
        ''' <summary>
        ''' Passes the licence string together with the program code.
        ''' </summary>
        Public Function EliminarLicencia(ByVal licencia As String, ByVal programa As Integer) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.EliminarLicencia
            Return MyBase.Channel.EliminarLicencia(licencia, programa)
        End Function
        
        ''' <summary>
        ''' Unlike most operations it returns an Integer, passed through unchanged.
        ''' </summary>
        Public Function CambiarEstadoLicenciasCaducadas() As Integer Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.CambiarEstadoLicenciasCaducadas
            Return MyBase.Channel.CambiarEstadoLicenciasCaducadas()
        End Function
        
        ''' <summary>
        ''' This return type is why System.Data is imported. The table is built from the reply
        ''' message, so changes made to it stay on the client.
        ''' </summary>
        Public Function MostrarLicencias_Amarillo() As System.Data.DataTable Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.MostrarLicencias_Amarillo
            Return MyBase.Channel.MostrarLicencias_Amarillo()
        End Function
        
        Public Function Pruebas() As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.Pruebas
            Return MyBase.Channel.Pruebas()
        End Function
        
        ''' <summary>
        ''' A Sub whose only results are disco and procesador, written back through ByRef for the
        ''' given registro and codPrograma.
        ''' </summary>
        Public Sub ObtenerDiscoYProcesadorXNroLicencia_Programa(ByVal registro As String, ByVal codPrograma As Integer, ByRef disco As String, ByRef procesador As String) Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ObtenerDiscoYProcesadorXNroLicencia_Programa
            MyBase.Channel.ObtenerDiscoYProcesadorXNroLicencia_Programa(registro, codPrograma, disco, procesador)
        End Sub
        
        ''' <summary>
        ''' Returns whatever string the service reports for codPrograma, with no parsing or
        ''' comparison done here.
        ''' </summary>
        Public Function ObtenerVersionNueva(ByVal codPrograma As Integer) As String Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ObtenerVersionNueva
            Return MyBase.Channel.ObtenerVersionNueva(codPrograma)
        End Function
        
        ''' <summary>
        ''' Takes the temporary licence string and program code and returns the service's String
        ''' reply unchanged.
        ''' </summary>
        Public Function ObtenerLicencia_X_LicenciaTemporal(ByVal licTemporal As String, ByVal codPrograma As Integer) As String Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ObtenerLicencia_X_LicenciaTemporal
            Return MyBase.Channel.ObtenerLicencia_X_LicenciaTemporal(licTemporal, codPrograma)
        End Function
        
        ''' <summary>
        ''' codMensaje is ByVal here, unlike in the other operations that carry it, so it is only an
        ''' input and the caller never sees a value from the service.
        ''' </summary>
        Public Function GenerarNuevaLicencia(ByVal licencia As String, ByVal fechaCaducidad As Date, ByVal programa As Integer, ByVal Tipolicencia As Integer, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nombre As String, ByVal telefono As String, ByVal numLicenciaTemp As String, ByVal codMensaje As Integer) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.GenerarNuevaLicencia
            Return MyBase.Channel.GenerarNuevaLicencia(licencia, fechaCaducidad, programa, Tipolicencia, ciudad, pais, email, nombre, telefono, numLicenciaTemp, codMensaje)
        End Function
        
        ''' <summary>
        ''' estado and serie are strings and codPromocion is a Long, all passed straight through.
        ''' </summary>
        Public Function GuardarEstadoPromocion(ByVal estado As String, ByVal serie As String, ByVal codPromocion As Long) As Boolean Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.GuardarEstadoPromocion
            Return MyBase.Channel.GuardarEstadoPromocion(estado, serie, codPromocion)
        End Function
        
        ''' <summary>
        ''' Returns the service's string for serie unchanged, including an empty or Nothing reply.
        ''' </summary>
        Public Function ObtenerMensaje(ByVal serie As String) As String Implements Buscar_Actualizaciones.ActualizacionesAzure.IService1.ObtenerMensaje
            Return MyBase.Channel.ObtenerMensaje(serie)
        End Function
    End Class
End Namespace
