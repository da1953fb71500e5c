''' <summary>
''' El usuario de la aplicación cambia su contraseña: la actual es obligatoria y la nueva se escribe
''' dos veces. Se graba con ClassUsuario y se recargan los usuarios.
''' </summary>
Public Class FormCambiaClave

    Private Sub FormCambiaClave_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is Label And ctrl IsNot LabelMensajin Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click
        If CambiarClave(TextBoxClaveActual.Text, TextBoxClaveNueva.Text, TextBoxClaveRepita.Text) Then
            MsgBox("CONTRASEÑA CAMBIADA", MsgBoxStyle.Information)
            Me.Close()
        End If
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Devuelve True si la contraseña quedó cambiada; si no, deja el motivo en LabelMensajin.
    ''' </summary>
    Public Function CambiarClave(ByVal actual As String, ByVal nueva As String, ByVal repetida As String) As Boolean
        Dim cUsuario As New ClassUsuario
        cUsuario.eUsuario = FormClave.ComprobarClave(UsuarioApp.Id, actual)
        If cUsuario.eUsuario Is Nothing Then
            LabelMensajin.Text = "LA CONTRASEÑA ACTUAL NO ES CORRECTA"
            Return False
        End If
        If nueva.Trim.Length = 0 Then
            LabelMensajin.Text = "USAR CONTRASEÑA OBLIGATORIO"
            Return False
        End If
        If String.Compare(nueva, repetida) <> 0 Then
            LabelMensajin.Text = "LAS CONTRASEÑAS NO COINCIDEN"
            Return False
        End If
        cUsuario.eUsuario.Clave = nueva
        cUsuario.eUsuario.FechaClave = Now.Date
        If Not cUsuario.ActualizarUsuario() Then
            LabelMensajin.Text = "LA CONTRASEÑA NO SE GRABÓ"
            Return False
        End If
        CargaUsuarios()
        UsuarioApp = cUsuario.eUsuario
        Return True
    End Function

End Class
