''' <summary>
''' Usuario y contraseña dentro de un formulario vacío que crean FormDAlbaran, FormDAnticipo y
''' FormDCompra para cambiar el usuario de un documento. Con la contraseña correcta (la misma
''' comprobación que FormClave) queda Autenticado y cierra el formulario que la contiene.
''' </summary>
Public Class UserControlLogin

    Public UsuarioDefectoId As Integer = 0
    Public BloqueaCombo As Boolean = False
    Public Autenticado As Boolean = False

    ' Los llamadores asignan UsuarioDefectoId y BloqueaCombo después de crear el control y antes
    ' de mostrar el formulario, así que se aplican al cargarse.
    Private Sub UserControlLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelUsuario.ForeColor = My.Settings.ColorLabelPrincipal
        LabelClave.ForeColor = My.Settings.ColorLabelPrincipal
        ComboBoxUsuario.DataSource = New System.Windows.Forms.BindingSource(dicUsuariosAcceso, Nothing)
        ComboBoxUsuario.DisplayMember = "Value"
        ComboBoxUsuario.ValueMember = "Key"
        ComboBoxUsuario.SelectedValue = UsuarioDefectoId
        ComboBoxUsuario.Enabled = Not BloqueaCombo
        If ParentForm IsNot Nothing Then ParentForm.AcceptButton = ButtonAceptar
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click
        If FormClave.ComprobarClave(CInt(ComboBoxUsuario.SelectedValue), TextBoxClave.Text) Is Nothing Then
            MsgBox("CONTRASEÑA INCORRECTA", MsgBoxStyle.Exclamation)
            TextBoxClave.Text = ""
            TextBoxClave.Focus()
            Exit Sub
        End If
        Autenticado = True
        ParentForm.Close()
    End Sub

End Class
