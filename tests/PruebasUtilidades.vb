' Checks ConexionBD on a fresh temporary database file and checks Utilidades1's registry state
' under a throwaway key for each test. The tests show that what is written is read back, that
' errors reach the caller, and that no stored licence means demo.
Imports Utilidades

Public Class PruebasUtilidades

    Private Shared Function Abrir() As ConexionBD
        ' The setting is changed before AbrirConexion reads it. Path.Combine keeps this absolute
        ' path and ignores StartupPath, and each call gives a new empty file.
        Global.Buscar_Actualizaciones.My.MySettings.Default.RutaBaseDatos = IO.Path.GetTempFileName()
        Return ConexionBD.AbrirConexion()
    End Function

    <Fact>
    Public Sub LoQueGrabaLaBaseSeLeeDespues()
        Dim bd As ConexionBD = Abrir()
        bd.GrabacionBD("CREATE TABLE avisos (id INTEGER, mensaje TEXT)")
        bd.GrabacionBD("INSERT INTO avisos VALUES (1, 'uno')")
        bd.GrabacionBD("INSERT INTO avisos VALUES (2, 'dos')")
        Dim dt As DataTableReader = bd.ConsultaBD_DataTableReader("SELECT id, mensaje FROM avisos ORDER BY id")
        Assert.True(dt.Read())
        Assert.Equal("uno", dt("mensaje"))
        Assert.True(dt.Read())
        ' The test expects a Long back for the INTEGER column, hence 2L.
        Assert.Equal(2L, dt(0))
        Assert.False(dt.Read())
        dt.Close()
    End Sub

    <Fact>
    Public Sub UnaConsultaErroneaLlegaAlQueLlama()
        Dim bd As ConexionBD = Abrir()
        Assert.ThrowsAny(Of Exception)(Function() bd.ConsultaBD_DataTableReader("SELECT * FROM no_existe"))
        Assert.ThrowsAny(Of Exception)(Sub() bd.GrabacionBD("NO ES SQL"))
    End Sub

    ' Each test keeps its licence state under a key of its own, deleted afterwards.
    Private Shared Sub ConEstado(prueba As Action(Of Utilidades1))
        ' 32 hex digits without hyphens give a key that no other run shares.
        Dim nombre As String = "Pruebas_" & Guid.NewGuid().ToString("N")
        Try
            ' The constructor reads only nombre and rutaPrograma, so Nothing and empty strings are
            ' enough for the rest.
            prueba(New Utilidades1(Nothing, "", "", nombre, IO.Path.GetTempPath()))
        Finally
            ' False keeps a key that was never created from throwing here.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\" & nombre, False)
        End Try
    End Sub

    <Fact>
    Public Sub ElEstadoGrabadoSeLeeDespues()
        ConEstado(Sub(ut)
                      Dim caducidad As Date = Date.Today.AddDays(30)
                      ut.RegOk("27-1-12-ABC", "K1", "")
                      ut.ModificarCad("K1", caducidad)
                      ut.RegOkWin()
                      Assert.Equal(1, ut.ObtenerTipoLic())
                      Assert.Equal(caducidad, ut.ObtenerFechaCaducidad())
                      Assert.Equal(1, ut.numeroActual("K1"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub SinLicenciaVigenteElProgramaEsDemo()
        ConEstado(Sub(ut)
                      Assert.Equal(0, ut.ObtenerTipoLic())
                      ' A fresh key has no Caducidad, so the date is 1900-01-01.
                      Assert.True(ut.ObtenerFechaCaducidad() < Date.Today)
                      Assert.Equal(0, ut.numeroActual("K1"))
                      ut.RegOk("20-1-12-ABC", "K1", "")
                      ut.ModificarCad("K1", Date.Today.AddDays(-1))
                      ut.RegOkWin()
                      Assert.Equal(0, ut.ObtenerTipoLic())
                  End Sub)
    End Sub

End Class
