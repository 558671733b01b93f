' Shows a small progress window at the bottom-right of the primary screen's working area, then
' hands over to the update check. Showing the form starts the timer, and each tick fills the bar
' one step. Once the bar is full, the timer stops, CompruebaAz receives the connection, utilities
' and download site, and the form closes.
Imports System.ServiceModel
Imports Utilidades

Public Class frmBuscar
    Dim c_BD As ConexionBD
    Dim c_Ut As Utilidades1
    Dim b_hayparamLinea As Integer
    Dim c_rutaPrograma_Actual As String
    Dim c_rutaProgama_Servidor As String
    Dim c_sitioDescargas As String = ""

    ''' <summary>
    ''' Opens its own connection and utilities settings, whereas the overload below reuses the
    ''' caller's, keeping an omitted download site as an empty string.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        'Conexiones BD
        c_BD = ConexionBD.AbrirConexion
        'Utilidades
        c_Ut = New Utilidades1(c_BD, "c:\Prevision ", "ActualizadorMiteNia.exe", "DInstituciones_NautaIIII", Application.StartupPath)
        c_Ut.cod_tipo_programa = 25
        c_Ut.tipo_programa = "Buscar actualizaciones del Programa de gestión de proyectos"
        c_Ut.procAzure = "pr_buscar_actualizacionesinst_tbl"
        c_sitioDescargas = "www.miteniadescargas.com"

        'Parametro 
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
    End Sub
    Public Sub New(_bd As ConexionBD, _ut As Utilidades1, Optional _sitioDescarga As String = "")

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        c_BD = _bd
        c_Ut = _ut
        c_sitioDescargas = _sitioDescarga
        'Parametro
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
    End Sub
    Private Sub UpdateTimer_Tick(sender As Object, e As EventArgs) Handles UpdateTimer.Tick
        ' With Maximum 5 and a 500 ms interval, ticks one to five raise the bar to 5 and the sixth
        ' tick hands over, about three seconds after showing.
        If pgbProgreso.Value = pgbProgreso.Maximum Then
            pgbProgreso.Value = 0
            UpdateTimer.Enabled = False
            Dim Actualizaciones As New CompruebaAz(c_BD, c_Ut, c_sitioDescargas)
            Me.Close()
        Else
            pgbProgreso.Value = pgbProgreso.Value + 1

        End If
    End Sub

    Private Sub frmBuscar_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        UpdateTimer.Enabled = True

    End Sub
End Class
