''' <summary>
''' Notas públicas y privadas de un documento. Los llamadores leen publicas y privadas al cerrarse;
''' con Cancelar quedan como entraron. Con publicas = "NO_USAR" (FormDCompra) sólo se muestran las
''' privadas.
''' </summary>
Public Class FormNotas

    Public publicas As String = ""
    Public privadas As String = ""

    Private Sub FormNotas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelPublicas.ForeColor = My.Settings.ColorLabelPrincipal
        LabelPrivadas.ForeColor = My.Settings.ColorLabelPrincipal
        LabelPublicas.Visible = publicas <> "NO_USAR"
        TextBoxPublicas.Visible = publicas <> "NO_USAR"
        TextBoxPublicas.Text = publicas
        TextBoxPrivadas.Text = privadas
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click
        If publicas <> "NO_USAR" Then publicas = TextBoxPublicas.Text
        privadas = TextBoxPrivadas.Text
        Me.Close()
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

End Class
