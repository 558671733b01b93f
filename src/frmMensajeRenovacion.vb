' Slides a borderless window up from the bottom-right corner of the primary screen's working area,
' then flashes it and closes it. tmrAbrir starts enabled and grows the window each tick; when it
' is fully open it stops and starts tmrCerrar. tmrCerrar toggles the panel colour once a second,
' and cont counts those ticks.
Public Class frmMensajeRenovacion
    Dim cont As Integer = 1
    Sub New(caducidad As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        lblFecha.Text = caducidad
    End Sub

    Private Sub frmMensajeRenovacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
        Me.Height = 0
    End Sub

    Dim alturaAlcanzar As Integer = 246
    Private Sub tmrCerrar_Tick(sender As Object, e As EventArgs) Handles tmrCerrar.Tick
        cont += 1
        If cont Mod 2 = 0 Then
            Panel1.BackColor = Color.White
        Else
            Panel1.BackColor = Color.YellowGreen
        End If
        ' cont starts at 1, so the form closes on the tenth tick (cont = 11), about ten seconds
        ' after opening, after five white and five green phases.
        If cont > 10 Then
            Me.Close()
            tmrCerrar.Enabled = False
        End If
    End Sub

    Private Sub tmrAbrir_Tick(sender As Object, e As EventArgs) Handles tmrAbrir.Tick
        'añadimos al formulario la posicion de la pantalla menos la altura de la ventana
        If Me.Height > alturaAlcanzar Then
            ' Height grows 0, 20, … 240, 260. On the tick it first exceeds 246 it is cut back, and
            ' Top is recomputed so the bottom edge sits exactly on the working area's bottom.
            Me.Height = alturaAlcanzar
            Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height)
            tmrAbrir.Enabled = False
            tmrCerrar.Enabled = True
        Else
            Me.Height += 20
            Me.Top -= 20
        End If
    End Sub
End Class
