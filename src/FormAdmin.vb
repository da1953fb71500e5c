''' <summary>
''' Collects a name and a repeated password, validates them and asks cUsuario to create an
''' administrator from them. On a successful save it sets the public seGrabo flag and closes, so the
''' code that opened the form can read seGrabo and cUsuario afterwards. Validation and save failures
''' appear in a message label that the timer or a click hides again, and the focused text box is
''' highlighted yellow.
''' </summary>
Public Class FormAdmin
    Public cUsuario As New ClassUsuario
    ''' <summary>
    ''' Stays False unless CrearAdministrador succeeded, including when the form is closed without
    ''' saving.
    ''' </summary>
    Public seGrabo As Boolean = False
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color = True Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.Visible = True
        ' No interval is set here, so the timer keeps whatever interval it already has.
        TimerMensajin.Enabled = True
    End Sub

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        ' Only the form's direct children are recoloured; labels or check boxes inside containers
        ' keep their colour.
        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is Label Or TypeOf (ctrl) Is CheckBox Then
                ctrl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
    End Sub

    Private Sub ButtonGrabar_Click(sender As Object, e As EventArgs) Handles ButtonGrabar.Click
        ' Asignaciones runs only after every check passes, so cUsuario receives validated input.
        If Comprobaciones() Then
            Asignaciones()
            If cUsuario.CrearAdministrador() Then
                seGrabo = True
                Me.Close()
            Else
                Mensajin("EL REGISTRO NO SE GRABÓ", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, showing its message and focusing the
    ''' offending box; the result is True only when all of them pass.
    ''' </summary>
    Private Function Comprobaciones() As Boolean
        Dim retorno As Boolean = False
        ' A name made only of spaces is rejected, but Asignaciones stores the untrimmed text.
        If TbNombre.Text.Trim.Length = 0 Then
            Mensajin("NOMBRE USUARIO OBLIGATORIO")
            TbNombre.Focus()
            Return retorno
        End If
        If TbClave.Text.Trim.Length = 0 Then
            Mensajin("USAR CONTRASEÑA OBLIGATORIO")
            TbClave.Focus()
            Return retorno
        End If
        ' Case-sensitive comparison of the untrimmed texts; on a mismatch both boxes are cleared
        ' so the password must be typed again.
        If String.Compare(TbClave.Text, TbClaveRepita.Text) <> 0 Then
            Mensajin("LAS CONTRASEÑAS NO COINCIDEN")
            TbClave.Text = ""
            TbClaveRepita.Text = ""
            TbClave.Focus()
            Return retorno
        End If
        retorno = True
        Return retorno
    End Function

    Private Sub Asignaciones()
        cUsuario.eUsuario.Nombre = TbNombre.Text
        cUsuario.eUsuario.Clave = TbClave.Text
        ' The new administrator is created already granted access and active.
        cUsuario.eUsuario.Acceso = True
        cUsuario.eUsuario.Activo = True
    End Sub

    ''' <summary>
    ''' Shared by all three boxes; CajaTextoPierdeFoco restores white when focus leaves.
    ''' </summary>
    Private Sub CajaTextoObtieneFoco(sender As Object, e As EventArgs) Handles TbClaveRepita.GotFocus, TbClave.GotFocus, TbNombre.GotFocus
        DirectCast(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub CajaTextoPierdeFoco(sender As Object, e As EventArgs) Handles TbClaveRepita.LostFocus, TbClave.LostFocus, TbNombre.LostFocus
        DirectCast(sender, TextBox).BackColor = Color.White
    End Sub
End Class
