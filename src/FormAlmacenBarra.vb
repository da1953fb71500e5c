''' <summary>
''' Asks for a reference code and hands it back through the public field codigo, which the caller
''' reads after the form closes. Aceptar stores the text and closes only when it is not blank, and
''' Cancelar empties codigo, so an empty value means no code. Mensajin shows a short message in a
''' label that the timer or a click hides.
''' </summary>
Public Class FormAlmacenBarra
    Inherits Form
    Public codigo As String = ""

    ''' <summary>
    ''' Red when Color is True, green-yellow otherwise. Disabling the timer before enabling it
    ''' restarts the interval for each new message.
    ''' </summary>
    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(sender As System.Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub
    Private Sub ButtonCancelar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancelar.Click
        codigo = ""
        Me.Close()
    End Sub
    Private Sub Aceptar_Click(sender As System.Object, e As System.EventArgs) Handles Aceptar.Click
        ' Text made only of spaces is rejected, but the stored code keeps its spaces.
        If TextBoxCodigo.Text.Trim.Length = 0 Then
            Mensajin("FALTA REFERENCIA", True)
            TextBoxCodigo.Focus()
            Exit Sub
        End If
        codigo = TextBoxCodigo.Text
        Me.Close()
    End Sub
End Class
