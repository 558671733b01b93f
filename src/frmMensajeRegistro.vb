' Slides a borderless confirmation up from the bottom-right corner, then blinks and closes. Load
' collapses it at the bottom edge, and tmrAbrir grows it to full height before handing over to
' tmrCerrar.
Public Class frmMensajeRegistro

    Dim cont As Integer = 1
    Dim contAlto As Integer = 246

    Public Sub New(id As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label4.Text = id

    End Sub

    Private Sub frmMensajeRegistro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Ubicación
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
        Me.Height = 0
    End Sub


    Private Sub tmrCerrar_Tick(sender As Object, e As EventArgs) Handles tmrCerrar.Tick
        cont += 1
        ' Since cont starts at 1, the panel alternates white and green each second, and the tenth
        ' tick, at cont 11, closes the form.
        If cont Mod 2 = 0 Then
            Panel1.BackColor = Color.White
        Else
            Panel1.BackColor = Color.YellowGreen
        End If
        If cont > 10 Then
            Me.Close()
            tmrCerrar.Enabled = False
        End If

    End Sub

    Private Sub tmrAbrir_Tick(sender As Object, e As EventArgs) Handles tmrAbrir.Tick

        ' Top rises as the height grows, which keeps the bottom on the screen edge, and any
        ' overshoot past 246 is clamped.
        If Me.Height > contAlto Then
            Me.Height = contAlto
            Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
            tmrAbrir.Enabled = False
            tmrCerrar.Enabled = True
        Else
            Me.Height = Me.Height + 20
            Me.Top = Me.Top() + -20
        End If
    End Sub
End Class
