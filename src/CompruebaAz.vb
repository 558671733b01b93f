' Runs a licence and promotion check for this installation against a remote web service when the
' machine is online, and mirrors the answers into the local database, the licence store in
' `c_error` and a message file. All work happens inside the constructor. `ProcesaDecisionesAz`
' gathers local data (access and invoice counts, owner details, version) and sends it through one
' of three paths: `VerifyLicense` for a stored licence, `SaveLicense` for a first registration, or
' `UpdateDemoLicense` otherwise. `AvisoAzure` then fetches a notice text. Every service call
' builds its own `ChannelFactory` with a `BasicHttpBinding`. Most local rows are keyed by
' `disco_num & procAzure` and rewritten as a delete followed by an insert.
Imports System.IO
Imports System.Data.OleDb
Imports Resources

''' <summary>
''' Does its whole job when constructed; callers only read `DescuentoAz` or the values written into
''' the `Utilidades1` instance afterwards.
''' </summary>
Public Class CompruebaAz

#Region "Declaraciones"


    ''' <summary>
    ''' Discount returned by the service's demo update; stays 0 unless `UpdateDemoLicense` reaches
    ''' the service call.
    ''' </summary>
    Public DescuentoAz As Double = 0

    ''' <summary>
    ''' Set to True after a successful demo update and to False when the check branch is not
    ''' entered.
    ''' </summary>
    Dim sw_err As Boolean = False
    Dim c_error As Utilidades.Utilidades1
    Dim CBase As Utilidades.ConexionBD
    ''' <summary>
    ''' Program type code copied from `ut.cod_tipo_programa`; the -1 default is replaced in the
    ''' constructor before any use.
    ''' </summary>
    Dim vcod_tip_prog As Integer = -1
    Dim tip_programa As String = ""
    Dim disco_num As String = ""
    ''' <summary>
    ''' Machine identifier used by `GetAccessCount` and the version query in `LoadProgramInfo`;
    ''' every other query uses `procAzure` instead.
    ''' </summary>
    Dim proc As String = ""
    Dim procAzure As String = ""
    ''' <summary>
    ''' Download site passed through unchanged to the service's `ActualizarDemo` call.
    ''' </summary>
    Dim sitioDescarga As String

#End Region

    ''' <summary>
    ''' The order matters: the licence and promotion exchange runs first, then the notice. The
    ''' constructor blocks on network calls and can show modal dialogs before it returns.
    ''' </summary>
    Sub New(bd As Utilidades.ConexionBD, ut As Utilidades.Utilidades1, sitioDescarga As String)

        CBase = bd
        c_error = ut
        ' Identity values are copied once from `ut`. Later changes to `ut` are not seen, except
        ' where `c_error` is read directly, as in `registroActualizacionAzure` and
        ' `formateaVersion`.
        disco_num = ut.disco_num
        proc = ut.proc
        Me.procAzure = ut.procAzure
        vcod_tip_prog = ut.cod_tipo_programa
        tip_programa = ut.tipo_programa
        Me.sitioDescarga = sitioDescarga
        ProcesaDecisionesAz()

        AvisoAzure()

    End Sub

    ''' <summary>
    ''' Sends a locally stored text to the service and writes the reply over a file in the
    ''' application folder. Any failure, including a database error, is swallowed and only aborts
    ''' the factory.
    ''' </summary>
    Private Sub AvisoAzure()
        Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
        Try
            Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
            Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
            factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)

            Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
            Dim resultproxy As ServiceModel.IClientChannel

            ' `EstaActivo` is the service's own availability flag. When it is False, nothing is
            ' queried or written, but the channel is still closed below.
            If proxy.EstaActivo Then
                Dim resultado As String = ""
                Dim mensaje As String = ""
                ' Uses the same query as the `serie` lookup in `actualizaEstadoPromocionAzure`. A
                ' missing row or a null column leaves `mensaje` empty, and the service still
                ' receives the call.
                Dim consulta As String = StringPool.GetString(183) & Me.disco_num & Me.procAzure & StringPool.GetString(333)
                Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
                If dt.Read Then
                    If Not IsDBNull(dt(StringPool.GetString(336))) Then
                        mensaje = CStr(dt(StringPool.GetString(336)))
                    End If
                End If
                dt.Close()
                resultado = proxy.ObtenerMensaje(mensaje)
                If resultado.Length > 0 Then
                    ' The `False` argument makes the writer overwrite the file instead of
                    ' appending, so only the latest notice is kept.
                    Dim file As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(
                    Application.StartupPath & StringPool.GetString(347), False)
                    file.WriteLine(resultado)
                    file.Close()
                Else
                    ' When the reply to the stored text is empty, the service is asked a second
                    ' time with a fixed pooled request. The file is left untouched if that reply
                    ' is also empty.
                    resultado = proxy.ObtenerMensaje(StringPool.GetString(372))
                    If resultado.Length > 0 Then
                        Dim file As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(
                        Application.StartupPath & StringPool.GetString(347), False)
                        file.WriteLine(resultado)
                        file.Close()
                    End If
                End If
            End If
            ' The generated proxy also implements `IClientChannel`, so it is cast to close the
            ' channel before the factory is closed.
            resultproxy = proxy
            resultproxy.Close()
            factory.Close()
        Catch ex As Exception
            If factory IsNot Nothing Then factory.Abort()

        End Try
    End Sub

    ''' <summary>
    ''' Main decision path. With no connection it does nothing at all, not even resetting `sw_err`.
    ''' </summary>
    Private Sub ProcesaDecisionesAz()

        If Me.TieneConexionAInternet = True Then

            Dim version As String = ""
            Dim pais As String = ""
            Dim telefono As String = ""
            Dim nroFacturas As Long = 0
            Dim direccion As String = ""
            Dim nombre As String = ""
            Dim email As String = ""
            Dim nroAccesos As Long = 0
            Dim ciudad As String = ""
            ' Licence type comes from the local licence store. Types 1, 4 and 5 get special
            ' treatment below.
            Dim tip_lic_act As Integer = Me.c_error.ObtenerTipoLic()
            Dim consultaP As String = ""
            Dim dt As DataTableReader
            Dim hayQconsultar As Boolean = True
            ' When there are more than 30 accesses, a stored date is compared with today's short
            ' date string to see whether a check already ran today.
            nroAccesos = GetAccessCount()
            If nroAccesos > 30 Then
                consultaP = StringPool.GetString(379) & disco_num & procAzure & StringPool.GetString(333)
                dt = Me.CBase.ConsultaBD_DataTableReader(consultaP)
                If dt.Read Then
                    If dt(StringPool.GetString(336)) = Date.Now.ToShortDateString Then
                        hayQconsultar = False
                    End If
                End If
                dt.Close()
            End If
            hayQconsultar = True
            ' Because of the `Or`, licence types 4 and 5 always enter this branch, whatever the
            ' daily-check flag says.
            If hayQconsultar = True Or tip_lic_act = 4 Or tip_lic_act = 5 Then 'Solo se comprueba si no se ha verificado ya hoy
                ' `CDbl` turns the pooled text into a number for the comparison against the
                ' integer licence type.
                If tip_lic_act <> CDbl(StringPool.GetString(529)) Then
                    Dim param As String = Me.obtenerVersionNueva()
                    ' Clears the stored version value, then inserts the version text returned by
                    ' the service. If the service is unreachable, `obtenerVersionNueva` returns
                    ' its pooled default, and that default is what gets stored.
                    Me.CBase.GrabacionBD(StringPool.GetString(532))

                    Me.CBase.GrabacionBD(StringPool.GetString(649) & param & StringPool.GetString(787))
                End If

                Me.actualizaEstadoPromocionAzure()
                nroFacturas = GetInvoiceCount()
                ' `LoadProgramInfo` fills these locals through `ByRef`. They must be loaded before
                ' any of the three licence paths below, because each path forwards them to the
                ' service.
                Me.LoadProgramInfo(nombre, email, telefono, ciudad, pais, direccion, version)
                consultaP = StringPool.GetString(792) & disco_num & procAzure & StringPool.GetString(333)
                dt = Me.CBase.ConsultaBD_DataTableReader(consultaP)
                ' A stored licence row selects verification. Otherwise, licence type 1 with a
                ' counter above 2 is registered as a new licence, and every other case goes
                ' through the demo update.
                If dt.Read Then
                    Dim licencia As String = CStr(dt(StringPool.GetString(336)))
                    Me.VerifyLicense(Me.c_error, licencia, vcod_tip_prog, nroAccesos, direccion, ciudad, pais, email, nroFacturas, nombre, telefono, version)
                Else
                    If tip_lic_act = 1 AndAlso Me.c_error.numeroActual(StringPool.GetString(938)) > 2 Then
                        Me.SaveLicense(Me.c_error, vcod_tip_prog, nroAccesos, direccion, ciudad, pais, email, nroFacturas, nombre, telefono, version)
                    Else
                        Me.UpdateDemoLicense(Me.c_error, tip_lic_act, nroAccesos, direccion, ciudad, pais, email, Me.c_error.ObtenerFechaCaducidad(), nroFacturas, nombre, telefono, vcod_tip_prog, version)
                    End If
                End If
                dt.Close()

            Else
                Me.sw_err = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reports the local promotion state to the service. `serie` comes from the same column and
    ''' query as the notice text in `AvisoAzure`.
    ''' </summary>
    Private Sub actualizaEstadoPromocionAzure()

        Dim serie As String = ""
        Dim consulta As String = StringPool.GetString(183) & disco_num & procAzure & StringPool.GetString(333)
        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
        If dt.Read Then
            If Not IsDBNull(dt(StringPool.GetString(336))) Then
                serie = CStr(dt(StringPool.GetString(336)))
            End If
        End If
        dt.Close()
        ' This default is the same pooled value that `VerifyLicense` treats as "no promotion
        ' code".
        Dim cuerpo As String = StringPool.GetString(951)
        Dim estado As String = StringPool.GetString(956)
        consulta = StringPool.GetString(973) & disco_num & procAzure & StringPool.GetString(333)
        dt = Me.CBase.ConsultaBD_DataTableReader(consulta)

        If dt.Read Then
            If Not IsDBNull(dt(StringPool.GetString(1143))) Then
                cuerpo = CStr(dt(StringPool.GetString(1143)))

                ' Two pooled substrings are stripped so that what remains can be parsed by `CLng`
                ' below.
                cuerpo = cuerpo.Replace(StringPool.GetString(1156), "")
                cuerpo = cuerpo.Replace(StringPool.GetString(1177), "")

                If Not IsDBNull(dt(StringPool.GetString(1188))) Then
                    ' Status mapping: a value of 50 keeps the default state, 100 selects the
                    ' alternative state, and any other value also keeps the default.
                    If dt(StringPool.GetString(1188)) = 50 Then
                        estado = StringPool.GetString(956)
                    ElseIf dt(StringPool.GetString(1188)) = 100 Then
                        estado = StringPool.GetString(1199)
                    End If
                End If
            End If
        End If
        dt.Close()
        Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
        Try
            Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
            Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
            factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)

            Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
            Dim resultproxy As ServiceModel.IClientChannel

            If proxy.EstaActivo Then
                ' If `cuerpo` is not numeric after stripping, `CLng` throws inside the Try. The
                ' report is then skipped and the factory is aborted silently.
                proxy.GuardarEstadoPromocion(estado, serie, CLng(cuerpo))
            End If
            resultproxy = proxy
            resultproxy.Close()
            factory.Close()
        Catch ex As Exception
            If factory IsNot Nothing Then factory.Abort()

        End Try

    End Sub

    ''' <summary>
    ''' Returns the stored access count for this machine, keyed with `proc` rather than `procAzure`.
    ''' A missing row or a null value gives 0.
    ''' </summary>
    Friend Function GetAccessCount() As Long
        Dim nroAccesos As Long = 0

        Dim consulta As String = StringPool.GetString(1216) & disco_num & proc & StringPool.GetString(333)

        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
        If dt.Read Then
            If Not IsDBNull(dt(StringPool.GetString(1321))) Then
                nroAccesos = CLng(dt(StringPool.GetString(1321)))
            End If
        End If
        dt.Close()
        Return nroAccesos
    End Function

    ''' <summary>
    ''' Invoice count from a query that takes no machine key. A missing row or a null value gives 0.
    ''' </summary>
    Friend Function GetInvoiceCount() As Long
        Dim nroFacturas As Long = 0

        Dim consulta As String = StringPool.GetString(1336)

        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
        If dt.Read Then
            If Not IsDBNull(dt(StringPool.GetString(1445))) Then
                nroFacturas = CLng(dt(StringPool.GetString(1445)))
            End If
        End If
        dt.Close()
        Return nroFacturas
    End Function

    ''' <summary>
    ''' All outputs are reset before any query runs, so a missing row returns empty strings instead
    ''' of the caller's earlier values. Three separate queries supply the owner details, the country
    ''' and the version.
    ''' </summary>
    Friend Sub LoadProgramInfo(ByRef nombre As String, ByRef email As String, ByRef telefono As String, ByRef ciudad As String, ByRef pais As String, ByRef direccion As String, ByRef version As String)
        nombre = ""
        email = ""
        telefono = ""
        ciudad = ""
        pais = ""
        direccion = ""

        Dim consultas As String = StringPool.GetString(1462)
        Dim dta As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consultas)
        If dta.Read Then
            ' `IIf` evaluates both branches, so the column is read even when it is null. The null
            ' test only decides which value is returned.
            nombre = IIf(IsDBNull(dta(StringPool.GetString(1587))), "", dta(StringPool.GetString(1587)))
            email = IIf(IsDBNull(dta(StringPool.GetString(1600))), "", dta(StringPool.GetString(1600)))
            telefono = IIf(IsDBNull(dta(StringPool.GetString(1611))), "", dta(StringPool.GetString(1611)))
            ciudad = IIf(IsDBNull(dta(StringPool.GetString(1628))), "", dta(StringPool.GetString(1628)))
            direccion = IIf(IsDBNull(dta(StringPool.GetString(1647))), "", dta(StringPool.GetString(1647)))
        End If
        dta.Close()
        consultas = StringPool.GetString(1666)
        dta = Me.CBase.ConsultaBD_DataTableReader(consultas)
        If dta.Read Then
            ' The country is read by column ordinal 0 rather than by name.
            pais = IIf(IsDBNull(dta(0)), "", dta(0))
        End If
        dta.Close()

        version = ""

        consultas = StringPool.GetString(1747) & disco_num & proc & StringPool.GetString(333)
        dta = Me.CBase.ConsultaBD_DataTableReader(consultas)
        If dta.Read Then
            version = CStr(dta(StringPool.GetString(1870)))
            ' A version that already contains the separator is kept as stored. Only bare digit
            ' strings are reformatted.
            If Not version.Contains(StringPool.GetString(1885)) Then
                version = formateaVersion(version)
            End If
        End If
        dta.Close()
    End Sub

    ''' <summary>
    ''' Inserts the pooled separator (written S here) into a bare version string. For example, "123"
    ''' becomes 1S2S3, and "12345" becomes 12S34S5. For longer strings only the first four
    ''' characters and the last one are used, so "123456" becomes 12S34S6. Strings shorter than 3
    ''' characters return "".
    ''' </summary>
    Private Function formateaVersion(ByVal version As String) As String
        Dim result As String = ""
        If version.Length = 3 Then
            result = version.Substring(0, 1) & StringPool.GetString(1885) & version.Substring(1, 1) & StringPool.GetString(1885) & version.Substring(version.Length - 1, 1)
        ElseIf version.Length = 4 Then
            ' Four digits split 1-2-1 by default, so "1234" becomes 1S23S4.
            result = version.Substring(0, 1) & StringPool.GetString(1885) & version.Substring(1, 2) & StringPool.GetString(1885) & version.Substring(version.Length - 1, 1)
            ' For the pooled program type, or for type codes 50 and above, four digits split 2-1-1
            ' instead, so "1234" becomes 12S3S4.
            If Me.c_error.tipo_programa = StringPool.GetString(1888) Or Me.c_error.cod_tipo_programa >= 50 Then
                result = version.Substring(0, 2) & StringPool.GetString(1885) & version.Substring(2, 1) & StringPool.GetString(1885) & version.Substring(version.Length - 1, 1)
            End If
        ElseIf version.Length > 4 Then
            result = version.Substring(0, 2) & StringPool.GetString(1885) & version.Substring(2, 2) & StringPool.GetString(1885) & version.Substring(version.Length - 1, 1)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Checks a stored licence with the service. A licence obtained by exchanging a temporary key
    ''' takes priority: when the exchange succeeds, `GrabarLicencia` registers it and the service
    ''' check is skipped.
    ''' </summary>
    Friend Sub VerifyLicense(ByRef c_error As Utilidades.Utilidades1, ByVal licencia As String, ByVal cod_tip_prog As Integer, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nroFacturas As Long, ByVal nombre As String, ByVal telefono As String, ByVal version As String)
        Dim sw_actualizar As Boolean = True

        ' The primary stored key is tried first. The alternative one is used only when the primary
        ' is blank or whitespace.
        Dim cLicencia As String = GetLicenseKey(False)
        If Trim(cLicencia).Length = 0 Then
            cLicencia = GetLicenseKey(True)
        End If
        Dim cAvisoLic As String = obtenerLicencia_X_LicenciaTemporal(cLicencia, cod_tip_prog)


        If cAvisoLic.Length > 0 Then
            GrabarLicencia(cAvisoLic, cod_tip_prog)
            sw_actualizar = False
        End If


        If sw_actualizar Then
            Dim resultado As String = ""
            Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
            Try
                Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
                Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
                factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)

                ' The local expiry date is captured before the service call. It is the baseline
                ' for deciding whether the server changed the date and whether to show the renewal
                ' dialog.
                Dim fcad As Date = c_error.ObtenerFechaCaducidad
                Dim tip_licem As Integer = c_error.ObtenerTipoLic()
                Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
                Dim resultproxy As ServiceModel.IClientChannel
                If proxy.EstaActivo Then
                    Dim id As Long = -1
                    Dim codMensaje As Integer = -1
                    Dim codigoPromocion As String = StringPool.GetString(951)
                    Dim fechaPromocion As Date = New Date(1900, 1, 1)
                    Dim fechaFinPromocion As Date = New Date(1900, 1, 1)
                    Dim tipoPromocion As String = ""
                    Dim descuentoPromocion As Double = 0
                    Dim horasPromocion As Long = 0
                    Dim estadoPromocion As String = ObtenerEstadoPromocion()
                    Dim numCompradosPromocion As Long = 0

                    ' Besides returning `terminar`, the call fills `resultado`, `id`, `codMensaje`
                    ' and all the promotion variables. The preset defaults are what remain if the
                    ' service leaves them unchanged.
                    Dim terminar As Boolean = proxy.ComprobarLicencia(licencia, Me.disco_num, Me.procAzure, CStr(cod_tip_prog), nroAccesos, direccion, ciudad, pais, email, version, nroFacturas, nombre, telefono, c_error.obtenerF_Instalacion(), c_error.ObtenerFechaCaducidad(), c_error.ObtenerTipoLic(), resultado, id, codMensaje, codigoPromocion, fechaPromocion, fechaFinPromocion, tipoPromocion, descuentoPromocion, horasPromocion, estadoPromocion, numCompradosPromocion)

                    If terminar Then
                        ' The raw result is stored before it is parsed. If parsing fails below,
                        ' the row is already written and the remaining steps are skipped by the
                        ' Catch.
                        Me.CBase.GrabacionBD(StringPool.GetString(1907) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                        Me.CBase.GrabacionBD(StringPool.GetString(2043) & resultado & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))

                        ' The result has the form `<hex>P<state>`. The part before the first 'P'
                        ' is a hexadecimal tick count that becomes the expiry date, and the part
                        ' after it is the integer state. A result with no 'P' throws at
                        ' `Split(...)(1)` and ends up in the Catch.
                        Dim cCadena As String = resultado.Split("P"c)(0)
                        Dim fcadena As Date = New Date(Convert.ToInt64(cCadena, 16))
                        Dim estado As Integer = CInt(resultado.Split("P"c)(1))
                        c_error.fCadAz = fcadena
                        c_error.EstadoAz = estado
                        ' State 3 makes both terminal entries get repaired and re-registered, and
                        ' it ignores the returned date.
                        If estado = 3 Then
                            c_error.RepararDatosTerminal(StringPool.GetString(938))
                            c_error.RepararDatosTerminal(StringPool.GetString(2198))
                            c_error.RegOkWin()
                        Else
                            If fcadena <> fcad Then
                                ' A server date more than 13 months ahead is not applied. Setting
                                ' `codMensaje` to -1 also suppresses the dialogs for that reply.
                                If fcadena <= Date.Now.AddMonths(13) Then
                                    c_error.ModificarCad(StringPool.GetString(938), fcadena)
                                    c_error.ModificarCad(StringPool.GetString(2198), fcadena)
                                    c_error.RegOkWin()
                                    ' After a date change is applied, runs the same pooled command
                                    ' as `borraPendienteAz`.
                                    Me.CBase.GrabacionBD(StringPool.GetString(2215) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                                Else
                                    codMensaje = -1
                                End If
                            End If
                        End If
                        terminar = True
                        ' Records today's date and the returned id for this machine as
                        ' delete-then-insert pairs, whether or not the expiry date changed.
                        Me.CBase.GrabacionBD(StringPool.GetString(2365) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                        Me.CBase.GrabacionBD(StringPool.GetString(2503) & Date.Now.ToShortDateString & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))
                        Me.CBase.GrabacionBD(StringPool.GetString(2655) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                        Me.CBase.GrabacionBD(StringPool.GetString(2776) & CStr(id) & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))

                        If codMensaje > -1 Then
                            Select Case codMensaje
                                Case 1
                                    Dim F_registro As New frmMensajeRegistro(StringPool.GetString(2920) & CStr(id))
                                    F_registro.ShowDialog()
                                Case 2
                                    ' The renewal dialog appears only when the server date is
                                    ' later than the local date captured before the call.
                                    If fcad < fcadena Then
                                        Dim F_renovacion As New frmMensajeRenovacion(fcadena.ToShortDateString)
                                        F_renovacion.ShowDialog()
                                    End If
                            End Select
                        End If
                        ' The promotion is stored only when the service replaced the "no
                        ' promotion" default, and `grabaPromocionAz` ignores codes that are
                        ' already stored.
                        If codigoPromocion <> StringPool.GetString(951) Then
                            Me.grabaPromocionAz(codigoPromocion, tipoPromocion, fechaPromocion, fechaFinPromocion, descuentoPromocion, horasPromocion)
                        End If
                        If numCompradosPromocion > 0 Then
                            Me.ActualizarBD_NumCompradosPromocion(numCompradosPromocion)
                        End If
                    End If
                End If
                resultproxy = proxy
                resultproxy.Close()
                factory.Close()
            Catch ex As Exception
                If factory IsNot Nothing Then factory.Abort()

            End Try


        End If


    End Sub

    ''' <summary>
    ''' Replaces the stored purchase count for this machine with the value from the service.
    ''' </summary>
    Private Sub ActualizarBD_NumCompradosPromocion(ByVal numCompradosPromocion As Long)
        Me.CBase.GrabacionBD(StringPool.GetString(2931) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
        Me.CBase.GrabacionBD(StringPool.GetString(3097) & CStr(numCompradosPromocion) & StringPool.GetString(3263) & Me.disco_num & Me.procAzure & StringPool.GetString(787))
    End Sub

    ''' <summary>
    ''' Sends demo-licence data to the service and applies the licence type, expiry date and
    ''' discount it returns. Whether to call the service is decided by licence type and program
    ''' type, and a temporary-key exchange can still override that decision.
    ''' </summary>
    Friend Sub UpdateDemoLicense(ByRef c_error As Utilidades.Utilidades1, ByVal tip_lic_act As Integer, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal fechaCad As Date, ByVal nroFacturas As Long, ByVal nombre As String, ByVal telefono As String, ByVal cod_tip_prog As Integer, ByVal version As String)
        Dim sw_actualizar As Boolean = False
        ' Licence types 0, 4, 5 and 8 always qualify. Type 1 qualifies only for the two pooled
        ' program-type markers when the counter is 2 or less. Every other type skips the service
        ' call.
        If tip_lic_act = 0 Or tip_lic_act = 4 Or tip_lic_act = 8 Or tip_lic_act = 5 Then
            sw_actualizar = True
        ElseIf tip_lic_act = 1 Then
            If UCase(tip_programa).Contains(StringPool.GetString(3270)) Or UCase(tip_programa).Contains(StringPool.GetString(3277)) Then
                If Not (c_error.numeroActual(StringPool.GetString(938)) > 2) Then
                    sw_actualizar = True
                End If
            End If
        End If

        Dim cLicencia As String = GetLicenseKey(False)
        If Trim(cLicencia).Length = 0 Then
            cLicencia = GetLicenseKey(True)
        End If
        Dim cAvisoLic As String = obtenerLicencia_X_LicenciaTemporal(cLicencia, cod_tip_prog)
        ' A successful temporary-key exchange registers the real licence and turns the demo update
        ' off, even for types that qualified above.
        If cAvisoLic.Length > 0 Then
            GrabarLicencia(cAvisoLic, cod_tip_prog)
            sw_actualizar = False
        End If

        If sw_actualizar Then
            Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
            Try
                Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
                Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
                factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)

                Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
                Dim resultproxy As ServiceModel.IClientChannel
                If proxy.EstaActivo Then
                    ' The demo key sent is always the alternative stored key, regardless of which
                    ' key was used for the exchange above.
                    Dim clave As String = GetLicenseKey(True)
                    Dim fcad As Date = fechaCad
                    Dim tipoLic As Integer = tip_lic_act
                    Dim descuento As Double = 0
                    Dim id As Long = -1
                    Dim codMensaje As Integer = -1
                    Dim codigoPromocion As String = StringPool.GetString(951)
                    Dim fechaPromocion As Date = New Date(1900, 1, 1)
                    Dim fechaFinPromocion As Date = New Date(1900, 1, 1)
                    Dim tipoPromocion As String = ""
                    Dim descuentoPromocion As Double = 0
                    Dim horasPromocion As Long = 0
                    Dim estadoPromocion As String = ObtenerEstadoPromocion()
                    Dim numCompradosPromocion As Long = 0

                    proxy.ActualizarDemo(clave, Me.disco_num, Me.procAzure, nroAccesos, direccion, ciudad, pais, cod_tip_prog, email, c_error.obtenerF_Instalacion(), fechaCad, tip_lic_act, version, nroFacturas, nombre, telefono, "", Me.sitioDescarga, fcad, tipoLic, descuento, id, codMensaje, codigoPromocion, fechaPromocion, fechaFinPromocion, tipoPromocion, descuentoPromocion, horasPromocion, estadoPromocion, numCompradosPromocion)
                    ' The service returns the type, expiry date and discount. They are written
                    ' into `c_error` and `DescuentoAz` without any range check.
                    c_error.TipoLicAz = tipoLic
                    c_error.fCadAz = fcad
                    Me.DescuentoAz = descuento
                    Me.registroActualizacionAzure(Me.DescuentoAz)
                    ' Returned type 4 repairs both terminal entries, the same way state 3 does in
                    ' `VerifyLicense`.
                    If tipoLic = 4 Then
                        c_error.RepararDatosTerminal(StringPool.GetString(938))
                        c_error.RepararDatosTerminal(StringPool.GetString(2198))
                        c_error.RegOkWin()
                    End If
                    Me.sw_err = True
                    Me.grabaClaveDemo(clave)
                    Me.CBase.GrabacionBD(StringPool.GetString(2365) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                    Me.CBase.GrabacionBD(StringPool.GetString(2503) & Date.Now.ToShortDateString & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))
                    Me.CBase.GrabacionBD(StringPool.GetString(2655) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                    ' The id is stored with a different pooled command than the one
                    ' `VerifyLicense` and `GrabarLicencia` use.
                    Me.CBase.GrabacionBD(StringPool.GetString(3288) & CStr(id) & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))

                    If codMensaje > -1 Then
                        Select Case codMensaje
                            Case 1
                                Dim F_registro As New frmMensajeRegistro(StringPool.GetString(3432) & CStr(id))
                                F_registro.ShowDialog()
                            Case 2
                                ' Unlike `VerifyLicense`, the renewal dialog appears for code 2
                                ' without comparing dates.
                                Dim F_renovacion As New frmMensajeRenovacion(fcad.ToShortDateString)
                                F_renovacion.ShowDialog()
                        End Select
                    End If
                    If codigoPromocion <> StringPool.GetString(951) Then
                        Me.grabaPromocionAz(codigoPromocion, tipoPromocion, fechaPromocion, fechaFinPromocion, descuentoPromocion, horasPromocion)
                    End If
                    If numCompradosPromocion > 0 Then
                        Me.ActualizarBD_NumCompradosPromocion(numCompradosPromocion)
                    End If
                End If
                resultproxy = proxy
                resultproxy.Close()
                factory.Close()
            Catch ex As Exception
                If factory IsNot Nothing Then factory.Abort()

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same 50/100 mapping as in `actualizaEstadoPromocionAzure`, except that a missing row, a null
    ''' value or any other number returns "" instead of the default state.
    ''' </summary>
    Private Function ObtenerEstadoPromocion() As String
        Dim estado As String = ""
        Dim consulta As String = StringPool.GetString(3443) & Me.disco_num & Me.procAzure & StringPool.GetString(333)
        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
        If dt.Read Then
            If Not IsDBNull(dt(StringPool.GetString(1188))) Then
                If dt(StringPool.GetString(1188)) = 50 Then
                    estado = StringPool.GetString(956)
                ElseIf dt(StringPool.GetString(1188)) = 100 Then
                    estado = StringPool.GetString(1199)
                End If
            End If
        End If
        dt.Close()
        Return estado
    End Function

    ''' <summary>
    ''' Stores a promotion only when no row with this code exists for the machine. The existence
    ''' test reads the same count column as `GetInvoiceCount`.
    ''' </summary>
    Private Sub grabaPromocionAz(ByVal codigoPromocion As String, ByVal tipoPromocion As String, ByVal fechaPromocion As Date, ByVal fechaFinPromocion As Date, ByVal descuentoPromocion As Double, ByVal horasPromocion As Long)

        Dim existe As Long = 0
        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(StringPool.GetString(3621) & codigoPromocion & StringPool.GetString(3781) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
        If dt.Read Then
            existe = CLng(dt(StringPool.GetString(1445)))
        End If
        dt.Close()
        If existe = 0 Then
            ' Before inserting the new code, this runs the same pooled command as
            ' `borraPendienteAz`.
            Me.CBase.GrabacionBD(StringPool.GetString(2215) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
            Me.CBase.GrabacionBD(StringPool.GetString(3814) & codigoPromocion & StringPool.GetString(3972) & tipoPromocion & StringPool.GetString(4001) & CStr(fechaPromocion) & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))
            ' Discount, end date and hours are stored only for promotion types other than the
            ' pooled one. For that type, only the code, type and start date are written.
            If tipoPromocion <> StringPool.GetString(4006) Then
                Me.CBase.GrabacionBD(StringPool.GetString(4009) & codigoPromocion & StringPool.GetString(4153) & CStr(descuentoPromocion) & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))
                Me.CBase.GrabacionBD(StringPool.GetString(4172) & codigoPromocion & StringPool.GetString(4330) & CStr(fechaFinPromocion) & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(4357) & CStr(horasPromocion) & StringPool.GetString(4364))
            End If
        End If

    End Sub

    ''' <summary>
    ''' The flag selects one of two pooled column fragments, giving a primary key and an alternative
    ''' key. Returns "" when there is no row or the value is null.
    ''' </summary>
    Friend Function GetLicenseKey(ByVal alternativa As Boolean) As String
        Dim clave As String = ""
        Dim consulta As String = StringPool.GetString(4367) & IIf(alternativa, StringPool.GetString(4470), StringPool.GetString(4491)) & StringPool.GetString(4512) & Me.disco_num & Me.procAzure & StringPool.GetString(333)
        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
        If dt.Read Then
            clave = IIf(IsDBNull(dt(StringPool.GetString(336))), "", dt(StringPool.GetString(336)))
        End If
        dt.Close()
        Return clave
    End Function

    ''' <summary>
    ''' Replaces the stored demo key for this machine with a delete followed by an insert.
    ''' </summary>
    Private Sub grabaClaveDemo(ByVal clave As String)

        Me.CBase.GrabacionBD(StringPool.GetString(4543) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
        Me.CBase.GrabacionBD(StringPool.GetString(4685) & Me.disco_num & Me.procAzure & StringPool.GetString(2189) & clave & StringPool.GetString(787))

    End Sub

    ''' <summary>
    ''' Registers a new licence. The service generates a key from the local expiry date and types,
    ''' records it with the owner data, and the answer is mirrored locally.
    ''' </summary>
    Friend Sub SaveLicense(ByRef c_error As Utilidades.Utilidades1, ByVal cod_tip_prog As Integer, ByVal nroAccesos As Long, ByVal direccion As String, ByVal ciudad As String, ByVal pais As String, ByVal email As String, ByVal nroFacturas As Long, ByVal nombre As String, ByVal telefono As String, ByVal version As String)
        Dim resultado As String = ""
        Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
        Try

            Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
            Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
            factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)
            Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
            Dim resultproxy As ServiceModel.IClientChannel
            If proxy.EstaActivo Then
                Dim fcad As Date = c_error.ObtenerFechaCaducidad
                Dim tip_lic_act As Integer = c_error.ObtenerTipoLic
                ' Passes 0 as the first argument, as `obtenerVersionNueva` also does.
                Dim clave As String = proxy.GenerarLicencia(0, fcad, vcod_tip_prog, tip_lic_act)

                Dim codMensaje As Integer = -1
                ' Fills `resultado` and `codMensaje`. The final empty string is passed unchanged.
                Dim todoBien As Boolean = proxy.GrabarLicencia(clave, c_error.obtenerF_Instalacion, fcad, vcod_tip_prog, tip_lic_act,
                                                               ciudad, pais, email, nombre, telefono, resultado, codMensaje, Me.disco_num, Me.procAzure, version, nroAccesos, nroFacturas, "")
                If todoBien Then
                    Me.actualizaLicEn_Aplic_Aux(clave)
                    Me.CBase.GrabacionBD(StringPool.GetString(1907) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                    Me.CBase.GrabacionBD(StringPool.GetString(2043) & resultado & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))

                    ' Parses the result with the same `<hex>P<state>` format as `VerifyLicense`.
                    ' Here the parsed date replaces `fcad`, so the renewal dialog shows the server
                    ' date.
                    Dim cCadena As String = resultado.Split("P"c)(0)
                    fcad = New Date(Convert.ToInt64(cCadena, 16))
                    Dim estado As Integer = CInt(resultado.Split("P"c)(1))
                    c_error.EstadoAz = estado
                    c_error.fCadAz = fcad

                    todoBien = True
                    Me.CBase.GrabacionBD(StringPool.GetString(2365) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                    Me.CBase.GrabacionBD(StringPool.GetString(2503) & Date.Now.ToShortDateString & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))

                    If codMensaje > -1 Then
                        Select Case codMensaje
                            Case 1
                                ' Code 1 shows the registration dialog with empty text, since no
                                ' id is returned on this path.
                                Dim F_registro As New frmMensajeRegistro("")
                                F_registro.ShowDialog()
                            Case 2
                                Dim F_renovacion As New frmMensajeRenovacion(fcad.ToShortDateString)
                                F_renovacion.ShowDialog()
                        End Select
                    End If

                End If
            End If
            resultproxy = proxy
            resultproxy.Close()
            factory.Close()
        Catch ex As Exception
            If factory IsNot Nothing Then factory.Abort()
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same delete command as `grabaLicencia`, then inserts the key after the machine key.
    ''' The argument order differs from that method's insert.
    ''' </summary>
    Private Sub actualizaLicEn_Aplic_Aux(ByVal clave As String)

        Me.CBase.GrabacionBD(StringPool.GetString(4837) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
        Me.CBase.GrabacionBD(StringPool.GetString(4979) & Me.disco_num & Me.procAzure & StringPool.GetString(2189) & clave & StringPool.GetString(787))

    End Sub

    ''' <summary>
    ''' Any exception from the availability test or the ping is skipped by `On Error Resume Next`,
    ''' so every failure returns False. A ping gets a one-second timeout.
    ''' </summary>
    Public Function TieneConexionAInternet() As Boolean
        Dim resultado As Boolean = False
        On Error Resume Next
        If My.Computer.Network.IsAvailable = True Then
            resultado = My.Computer.Network.Ping("www.google.com", 1000)
        End If
        On Error GoTo 0
        Return resultado
    End Function

    ''' <summary>
    ''' Reads the machine key from `c_error` directly, unlike the rest of the class. Records the
    ''' discount for this machine as a delete followed by an insert.
    ''' </summary>
    Private Sub registroActualizacionAzure(ByVal descuento As Double)

        Me.CBase.GrabacionBD(StringPool.GetString(5158) & Me.c_error.disco_num & Me.c_error.procAzure & StringPool.GetString(333))
        Me.CBase.GrabacionBD(StringPool.GetString(5314) & Me.c_error.disco_num & Me.c_error.procAzure & StringPool.GetString(2189) & CStr(descuento) & StringPool.GetString(787))

    End Sub

    ''' <summary>
    ''' Returns the service's newest version for the program type. When the service is inactive or
    ''' any call fails, it returns the pooled default.
    ''' </summary>
    Private Function obtenerVersionNueva() As String
        Dim result As String = StringPool.GetString(5480)
        Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
        Try
            Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
            Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
            factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)

            Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
            Dim resultproxy As ServiceModel.IClientChannel
            If proxy.EstaActivo Then
                Dim fcad As Date = c_error.ObtenerFechaCaducidad
                Dim tip_lic_act As Integer = c_error.ObtenerTipoLic
                Dim clave As String = proxy.GenerarLicencia(0, fcad, vcod_tip_prog, tip_lic_act)
                result = proxy.ObtenerVersionNueva(Me.vcod_tip_prog)
            End If
            resultproxy = proxy
            resultproxy.Close()
            factory.Close()
        Catch ex As Exception
            If factory IsNot Nothing Then factory.Abort()

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Registers a licence that passes the local format and date check. An invalid licence does
    ''' nothing, and no channel is opened for it.
    ''' </summary>
    Private Sub GrabarLicencia(ByVal licencia As String, ByVal cod_tip_prog As Integer)
        Dim cadena As String = ""
        Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
        Try
            If validaLicencia(licencia) Then
                Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
                Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
                factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)

                Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
                Dim codMensaje As Integer = -1
                Dim id As Long = -1

                ' On success, `cadena` is filled in the same `<hex>P<number>` format. The number
                ' after 'P' is read into `ncliente`.
                Dim todoBien As Boolean = proxy.RegistrarLicencia(licencia, Me.disco_num, Me.procAzure, CStr(cod_tip_prog), cadena, codMensaje, id)
                Dim resultproxy As ServiceModel.IClientChannel
                If todoBien Then
                    ' The licence and the raw reply are stored before parsing. A malformed reply
                    ' still leaves those rows written and then falls into the Catch.
                    grabaLicencia(licencia, cadena)
                    Dim cCadena As String = cadena.Split("P"c)(0)
                    Dim fcadena As Date = New Date(Convert.ToInt64(cCadena, 16))
                    Dim ncliente As Integer = cadena.Split("P"c)(1)

                    Dim _serieExterna As String = obtenerseriesEx(licencia)

                    ' The registry text is built from the last two digits of the year, then the
                    ' day and the month without zero padding, then the series character, each
                    ' joined by a pooled separator. For example, day 5 and month 3 appear as "5"
                    ' and "3".
                    Dim cad As String = CStr(fcadena.Year).Substring(2) & StringPool.GetString(5491) & CStr(fcadena.Day) & StringPool.GetString(5491) & CStr(fcadena.Month) & StringPool.GetString(5491) & _serieExterna
                    c_error.RegOk(cad, StringPool.GetString(938), "")
                    c_error.RegOk(cad, StringPool.GetString(5494), "")

                    c_error.RegOkWin()
                    ' Two files in the application folder are deleted when they exist, followed by
                    ' the stored keys and the pending mark for this machine.
                    If File.Exists(Application.StartupPath & StringPool.GetString(5511)) Then
                        Kill(Application.StartupPath & StringPool.GetString(5511))
                    End If
                    If File.Exists(Application.StartupPath & StringPool.GetString(5556)) Then
                        Kill(Application.StartupPath & StringPool.GetString(5556))
                    End If
                    borraClavesRegistro()
                    borraPendienteAz()

                    If codMensaje > -1 Then
                        Select Case codMensaje
                            Case 1
                                Dim F_registro As New frmMensajeRegistro(StringPool.GetString(2920) & CStr(id))
                                F_registro.ShowDialog()
                            Case 2
                                Dim F_renovacion As New frmMensajeRenovacion(fcadena.ToShortDateString)
                                F_renovacion.ShowDialog()
                        End Select
                    End If
                    ' The id is recorded only when the service supplied one, since -1 is the
                    ' preset default.
                    If id > -1 Then
                        Me.CBase.GrabacionBD(StringPool.GetString(2655) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
                        Me.CBase.GrabacionBD(StringPool.GetString(2776) & CStr(id) & StringPool.GetString(2189) & Me.disco_num & Me.procAzure & StringPool.GetString(787))
                    End If
                    Me.CBase.GrabacionBD(StringPool.GetString(2215) & Me.disco_num & Me.procAzure & StringPool.GetString(333))

                End If

                resultproxy = proxy
                resultproxy.Close()
                factory.Close()
            End If
        Catch ex As Exception
            If factory IsNot Nothing Then factory.Abort()

        End Try

    End Sub

    ''' <summary>
    ''' One pooled command for this machine. `VerifyLicense`, `grabaPromocionAz` and
    ''' `GrabarLicencia` also run it directly.
    ''' </summary>
    Private Sub borraPendienteAz()
        Me.CBase.GrabacionBD(StringPool.GetString(2215) & Me.disco_num & Me.procAzure & StringPool.GetString(333))
    End Sub

    ''' <summary>
    ''' Runs straight on `CBase._conexion` instead of through `GrabacionBD`, so `ExecuteNonQuery`
    ''' needs that connection to be open.
    ''' </summary>
    Private Sub borraClavesRegistro()
        Dim consulta As String = StringPool.GetString(5571) & disco_num & procAzure & StringPool.GetString(333)
        Dim consultSQL As New OleDbCommand(consulta, Me.CBase._conexion)
        consultSQL.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Four commands on the raw connection: delete and insert the licence, then delete and insert
    ''' the service reply. The two delete-insert pairs must stay in that order so each insert
    ''' replaces the row just removed.
    ''' </summary>
    Private Sub grabaLicencia(ByVal licencia As String, ByVal cadena As String)
        Dim consulta As String = StringPool.GetString(4837) & Me.disco_num & Me.procAzure & StringPool.GetString(333)
        Dim consultSql As New OleDbCommand(consulta, CBase._conexion)
        consultSql.ExecuteNonQuery()
        consulta = StringPool.GetString(5731) & licencia & StringPool.GetString(5877) & Me.disco_num & Me.procAzure & StringPool.GetString(5884)
        consultSql = New OleDbCommand(consulta, CBase._conexion)
        consultSql.ExecuteNonQuery()
        consulta = StringPool.GetString(5891) & Me.disco_num & Me.procAzure & StringPool.GetString(333)
        consultSql = New OleDbCommand(consulta, Me.CBase._conexion)
        consultSql.ExecuteNonQuery()

        consulta = StringPool.GetString(6027) & cadena & StringPool.GetString(5877) & Me.disco_num & Me.procAzure & StringPool.GetString(5884)
        consultSql = New OleDbCommand(consulta, Me.CBase._conexion)
        consultSql.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Asks the service to exchange a temporary licence for a real one. Unlike the other calls, it
    ''' skips the `EstaActivo` check. Any failure returns "", which callers read as "no exchange".
    ''' </summary>
    Private Function obtenerLicencia_X_LicenciaTemporal(ByVal licencia As String, ByVal cod_tip_prog As Integer) As String
        Dim cadena As String = ""

        Dim factory As ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1) = Nothing
        Try
            Dim binding As ServiceModel.BasicHttpBinding = New ServiceModel.BasicHttpBinding
            Dim endpoint As ServiceModel.EndpointAddress = New ServiceModel.EndpointAddress(StringPool.GetString(66))
            factory = New ServiceModel.ChannelFactory(Of Buscar_Actualizaciones.ActualizacionesAzure.IService1)(binding, endpoint)
            Dim proxy As ActualizacionesAzure.IService1 = factory.CreateChannel
            Dim resultproxy As ServiceModel.IClientChannel
            cadena = proxy.ObtenerLicencia_X_LicenciaTemporal(licencia, cod_tip_prog)
            resultproxy = proxy
            resultproxy.Close()
            factory.Close()
        Catch ex As Exception
            If factory IsNot Nothing Then factory.Abort()
            cadena = ""
        End Try
        Return cadena

    End Function

    ''' <summary>
    ''' True when the stored date for this machine is less than 30 whole days before now. Returns
    ''' False when there is no row.
    ''' </summary>
    Private Function hayPedido() As Boolean
        Dim result As Boolean = False
        Dim consulta As String = StringPool.GetString(6167) & Me.disco_num & Me.procAzure & StringPool.GetString(333)
        Dim dt As DataTableReader = Me.CBase.ConsultaBD_DataTableReader(consulta)
        If dt.Read Then
            Dim fechaInst As Date = CDate(dt(StringPool.GetString(336)))
            If DateDiff(DateInterval.Day, fechaInst, Date.Now) < 30 Then
                result = True
            End If
        End If
        dt.Close()
        Return result
    End Function

    ''' <summary>
    ''' Returns the third character of the second dash-separated part. For example, "X0112-AB7C-..."
    ''' gives "7". Too few parts or a part that is too short falls back to the pooled default.
    ''' </summary>
    Private Function obtenerseriesEx(ByVal licencia As String) As String
        Dim result As String = StringPool.GetString(4006)

        Try
            Dim data As String
            data = licencia.Split("-"c)(1)
            result = data.Substring(2, 1)
        Catch ex As Exception


        End Try

        Return result
    End Function

    ''' <summary>
    ''' Parses the expiry date out of the licence text. In "X0112-....-ab15-abc24", the month comes
    ''' from "12" (part 0 from index 3), the day from "15" (part 2, characters 2–3), and the year
    ''' from the pooled prefix followed by "24" (part 3 from index 3).
    ''' </summary>
    Private Function validaLicencia(ByVal licencia As String) As Boolean
        Dim result As Boolean = False
        If licencia.Length > 0 Then
            Try
                Dim partes As String() = licencia.Split("-"c)
                ' The type is parsed but only serves to reject text that is not numeric, because a
                ' failed `CInt` throws.
                Dim tipo As Integer = CInt(partes(0).Substring(1, 2))
                Dim mes As Integer = CInt(partes(0).Substring(3))
                Dim dia As Integer = CInt(partes(2).Substring(2, 2))
                Dim anio As Integer = CInt(StringPool.GetString(6335) & partes(3).Substring(3))
                Dim fecha As New Date(anio, mes, dia)

                ' Dates more than 13 months ahead are rejected, matching the limit in
                ' `VerifyLicense`. An empty string, too few parts, non-numeric fields or an
                ' impossible date all give False.
                If fecha > Date.Now.AddMonths(13) Then
                    result = False
                Else
                    result = True
                End If
            Catch ex As Exception
                result = False
            End Try
        End If
        Return result
    End Function

End Class
