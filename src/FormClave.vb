Public Class FormClave
    ''' <summary>
    ''' Los llamadores leen ClaveOK al cerrarse el formulario. Con una contraseña válida también
    ''' queda cargado ModuleMain.UsuarioApp.
    ''' </summary>
    Public ClaveOK As Boolean = False
    ''' <summary>
    ''' True al arrancar: Cancelar deja ClaveOK en False y el programa termina. FormMain lo pone a
    ''' False al bloquear la aplicación, y entonces sólo se sale con una contraseña válida.
    ''' </summary>
    Public cargando As Boolean = True

    Private Sub FormClave_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelUsuario.ForeColor = My.Settings.ColorLabelPrincipal
        LabelClave.ForeColor = My.Settings.ColorLabelPrincipal
        ComboBoxUsuario.DataSource = New System.Windows.Forms.BindingSource(dicUsuariosAcceso, Nothing)
        ComboBoxUsuario.DisplayMember = "Value"
        ComboBoxUsuario.ValueMember = "Key"
        ComboBoxUsuario.SelectedValue = If(cargando, usuarioDefecto, UsuarioApp.Id)
        ButtonCancelar.Visible = cargando
    End Sub

    Private Sub FormClave_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextBoxClave.Focus()
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click
        Dim usuario As ClassEntidadUsuario = ComprobarClave(CInt(ComboBoxUsuario.SelectedValue), TextBoxClave.Text)
        If usuario Is Nothing Then
            MsgBox("CONTRASEÑA INCORRECTA", MsgBoxStyle.Exclamation)
            TextBoxClave.Text = ""
            TextBoxClave.Focus()
            Exit Sub
        End If
        UsuarioApp = usuario
        ClaveOK = True
        Me.Close()
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

    Private Sub FormClave_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Con la aplicación bloqueada no se puede cerrar sin contraseña
        If Not cargando And Not ClaveOK Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Compara la contraseña, tal como la guarda ClassUsuario, con la del usuario en la tabla
    ''' OPERARIOS de DScomun. Devuelve el usuario, o Nothing si la contraseña no coincide.
    ''' También la usa UserControlLogin.
    ''' </summary>
    Public Shared Function ComprobarClave(ByVal id As Integer, ByVal clave As String) As ClassEntidadUsuario
        Dim fila As DataRow = DScomun.Tables("OPERARIOS").Rows.Find(id)
        If fila Is Nothing OrElse String.Compare(fila("Clave").ToString, clave) <> 0 Then Return Nothing
        Return New ClassEntidadUsuario With {.Id = CInt(fila("Id")), .Nombre = fila("Nombre").ToString, .Clave = fila("Clave").ToString,
                                             .Nivel = CInt(fila("Nivel")), .PorComision = CInt(fila("PorComision")),
                                             .Acceso = CBool(fila("Acceso")), .Activo = CBool(fila("Activo")),
                                             .FechaClave = If(IsDBNull(fila("FechaClave")), Now.Date, CDate(fila("FechaClave"))),
                                             .IncentivarVenta = CBool(fila("IncentivarVenta")), .IdUsuarioAppVinculada = CInt(fila("IdUsuarioAppVinculada"))}
    End Function
End Class
