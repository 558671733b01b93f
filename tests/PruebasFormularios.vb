' Runs the program's forms on the test thread while their messages are pumped. It checks where
' frmBuscar sits and what each notice shows, and that every form closes by itself.
Imports Buscar_Actualizaciones

Public Class PruebasFormularios

    ' Pumps the form's messages until it closes by itself, and returns the greatest value that
    ' medir read while it was open.
    Private Shared Function EsperarCierre(form As Form, medir As Func(Of Integer)) As Integer
        Dim mayor As Integer = 0
        ' The 60-second limit turns a form that never closes into a failed assert instead of a
        ' hung run.
        Dim limite As Date = Date.Now.AddSeconds(60)
        form.Show()
        While Not form.IsDisposed AndAlso Date.Now < limite
            mayor = Math.Max(mayor, medir())
            ' DoEvents lets the form's timers fire on this thread; without it nothing moves and
            ' the form never closes.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(form.IsDisposed, "the form did not close by itself")
        Return mayor
    End Function

    <Fact>
    Public Sub ElInicioLlenaLaBarraYCierraTrasCompruebaAz()
        Global.Buscar_Actualizaciones.My.MySettings.Default.RutaBaseDatos = IO.Path.GetTempFileName()
        Dim form As New frmBuscar()
        Dim area As Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
        Assert.Equal(area.Height, form.Top + form.Height)
        Assert.Equal(area.Width, form.Left + form.Width)
        Assert.Equal(form.pgbProgreso.Maximum, EsperarCierre(form, Function() form.pgbProgreso.Value))
    End Sub

    <Fact>
    Public Sub LosAvisosMuestranSuTextoSubenYCierran()
        Dim registro As New frmMensajeRegistro("12345")
        Assert.Equal("12345", registro.Label4.Text)
        ' Height is counted only while tmrCerrar is enabled, so 246 is the greatest height seen
        ' during the closing timer.
        Assert.Equal(246, EsperarCierre(registro, Function() If(registro.tmrCerrar.Enabled, registro.Height, 0)))

        Dim renovacion As New frmMensajeRenovacion("31/12/2027")
        Assert.Equal("31/12/2027", renovacion.lblFecha.Text)
        Assert.Equal(246, EsperarCierre(renovacion, Function() If(renovacion.tmrCerrar.Enabled, renovacion.Height, 0)))
    End Sub

End Class
