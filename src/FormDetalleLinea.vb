''' <summary>
''' Texto libre de detalles de una línea de albarán. FormDAlbaran lee detalles al cerrarse; con
''' Cancelar queda como entró.
''' </summary>
Public Class FormDetalleLinea

    Public detalles As String = ""

    Private Sub FormDetalleLinea_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelDetalles.ForeColor = My.Settings.ColorLabelPrincipal
        TextBoxDetalles.Text = detalles
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click
        detalles = TextBoxDetalles.Text
        Me.Close()
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

End Class
