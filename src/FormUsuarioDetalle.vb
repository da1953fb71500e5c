''' <summary>
''' Edits one user record held in cAsociada.eUsuario. On load, the record is copied into the text
''' boxes and check boxes, and every edit sets hayCambios. Aceptar validates the fields, copies them
''' back, and either inserts the record (Id 0) or updates it through cAsociada. After a successful
''' write it calls CargaUsuarios and sets seGrabo, which a caller can read once the form closes.
''' Messages show in LabelMensajin, red for errors and green for success, and vanish on the timer
''' tick or a click.
''' </summary>
Public Class FormUsuarioDetalle

    ''' <summary>
    ''' The caller fills eUsuario before showing the form: an Id of 0 means a new user, and a
    ''' positive Id means an existing one to display and update.
    ''' </summary>
    Public cAsociada As New ClassUsuario
    ''' <summary>
    ''' Set True only after a successful insert or update, and never reset to False within this
    ''' form.
    ''' </summary>
    Public seGrabo As Boolean = False
    ''' <summary>
    ''' Dirty flag raised by every text box and check box change handler, so Aceptar can close
    ''' without saving when nothing was touched.
    ''' </summary>
    Private hayCambios As Boolean

#Region "MENSAJES DE APLICACIÓN"
    ''' <summary>
    ''' Color True, the default, shows the text in red for errors, and False shows it in green for
    ''' success.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Disabling the timer before re-enabling it restarts its interval, so a new message gets
        ' the full display time rather than what was left of the previous one.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(sender As Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(sender As Object, e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub
#End Region

    Private Sub FormUsuarioDetalle_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        Dim ctl As Control
        ' Only direct children of the form are recoloured, so labels or boxes inside containers
        ' keep their own colours.
        For Each ctl In Me.Controls
            If TypeOf ctl Is Label Or TypeOf ctl Is CheckBox Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next ctl
        If cAsociada.eUsuario.Id > 0 Then
            PresentarDatos()
        End If
        ' Cleared after PresentarDatos because filling the controls fires the TextChanged and
        ' CheckedChanged handlers, which would otherwise mark an untouched record as changed.
        hayCambios = False
    End Sub

    Private Sub ButtonCancelar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

    Private Sub PresentarDatos()
        TextBoxId.Text = cAsociada.eUsuario.Id.ToString
        TextBoxNombre.Text = cAsociada.eUsuario.Nombre
        TextBoxClave.Text = cAsociada.eUsuario.Clave
        TextBoxComision.Text = cAsociada.eUsuario.PorComision.ToString
        ' Nivel 0 is shown as administrator, and checking the box here also runs its handler,
        ' which checks and locks Acceso and Activo.
        If cAsociada.eUsuario.Nivel = 0 Then
            CheckBoxEsAdministrador.Checked = True
        Else
            CheckBoxEsAdministrador.Checked = False
        End If
        If cAsociada.eUsuario.Acceso Then
            CheckBoxAcceso.Checked = True
        Else
            CheckBoxAcceso.Checked = False
        End If
        If cAsociada.eUsuario.Activo Then
            CheckBoxActivo.Checked = True
        Else
            CheckBoxActivo.Checked = False
        End If
        If cAsociada.eUsuario.IncentivarVenta Then
            CheckBoxIncentivar.Checked = True
        Else
            CheckBoxIncentivar.Checked = False
        End If
    End Sub

    Private Sub ButtonAceptar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAceptar.Click
        Me.Cursor = Cursors.WaitCursor
        If hayCambios = False Then
            Me.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        'Hay cambios
        If Not Comprobaciones() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        'Datos obligatorios correctos
        cAsociada.eUsuario.Nombre = UCase(TextBoxNombre.Text)
        cAsociada.eUsuario.Clave = TextBoxClave.Text
        ' Whole numbers only: "12.5" or "abc" fails here, and "150" or "-5" fails the range check
        ' below. Either way the save stops with nothing sent to the database, though eUsuario
        ' already holds the new Nombre and Clave.
        If Int32.TryParse(TextBoxComision.Text, cAsociada.eUsuario.PorComision) = False Then
            Mensajin("PORCENTAJE DE COMISIÓN NO VÁLIDO")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If cAsociada.eUsuario.PorComision < 0 Or cAsociada.eUsuario.PorComision > 100 Then
            Mensajin("PORCENTAJE DE COMISIÓN NO VÁLIDO")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If CheckBoxEsAdministrador.Checked Then
            cAsociada.eUsuario.Nivel = 0
        Else
            cAsociada.eUsuario.Nivel = 1
        End If
        If CheckBoxAcceso.Checked Then
            cAsociada.eUsuario.Acceso = True
        Else
            cAsociada.eUsuario.Acceso = False
        End If
        If CheckBoxActivo.Checked Then
            cAsociada.eUsuario.Activo = True
        Else
            cAsociada.eUsuario.Activo = False
        End If
        If CheckBoxIncentivar.Checked Then
            cAsociada.eUsuario.IncentivarVenta = True
        Else
            cAsociada.eUsuario.IncentivarVenta = False
        End If
        ' The record with Id 1 is always saved as Nivel 0 with Acceso and Activo set, whatever the
        ' boxes show.
        If cAsociada.eUsuario.Id = 1 Then
            cAsociada.eUsuario.Nivel = 0
            cAsociada.eUsuario.Acceso = True
            cAsociada.eUsuario.Activo = True
        End If

        'Actualizamos BBDD
        If cAsociada.eUsuario.Id = 0 Then
            If cAsociada.InsertarUsuario() Then
                ' The write has already succeeded, so the result of CargaUsuarios only chooses
                ' between the plain success message and one asking for a restart.
                If CargaUsuarios() Then
                    Mensajin("INSERCIÓN SATISFACTORIA", False)
                Else
                    Mensajin("INSERCIÓN SATISFACTORIA. REQUIERE REINICIAR PROGRAMA", False)
                End If
                ' The form stays open after saving, and clearing the flag lets a second Aceptar
                ' close it without writing again.
                hayCambios = False
                seGrabo = True
            Else
                Mensajin("ERROR AL INSERTAR EL USUARIO")
            End If
        Else
            If cAsociada.ActualizarUsuario Then
                If CargaUsuarios() Then
                    Mensajin("ACTUALIZACIÓN SATISFACTORIA", False)
                Else
                    Mensajin("ACTUALIZACIÓN SATISFACTORIA. REQUIERE REINICIAR PROGRAMA", False)
                End If
                hayCambios = False
                seGrabo = True
            Else
                Mensajin("ERROR AL ACTUALIZAR EL USUARIO")
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CheckBoxEsAdministrador_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxEsAdministrador.CheckedChanged
        ' Checking administrator forces Acceso and Activo on and locks them, and unchecking only
        ' unlocks them, leaving their values as they were.
        If CType(sender, CheckBox).Checked Then
            CheckBoxAcceso.Checked = True
            CheckBoxActivo.Checked = True
            CheckBoxAcceso.Enabled = False
            CheckBoxActivo.Enabled = False
        Else
            CheckBoxAcceso.Enabled = True
            CheckBoxActivo.Enabled = True
        End If
        hayCambios = True
    End Sub

    ''' <summary>
    ''' Returns False after showing a message and focusing the first empty required field, checking
    ''' the name before the password.
    ''' </summary>
    Private Function Comprobaciones() As Boolean
        Dim rr As Boolean = False
        If TextBoxNombre.Text.Trim.Length = 0 Then
            Mensajin("NOMBRE USUARIO OBLIGATORIO")
            TextBoxNombre.Focus()
            Return rr
        End If
        If TextBoxClave.Text.Trim.Length = 0 Then
            Mensajin("USAR CONTRASEÑA OBLIGATORIO")
            TextBoxClave.Focus()
            Return rr
        End If
        If TextBoxComision.Text.Trim.Length = 0 Then
            ' A blank commission becomes "0" so the whole-number parse in ButtonAceptar_Click
            ' succeeds.
            TextBoxComision.Text = "0"
        End If
        rr = True
        Return rr
    End Function

    Private Sub TextBoxNombre_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxNombre.TextChanged
        hayCambios = True
    End Sub

    Private Sub TextBoxClave_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxClave.TextChanged
        hayCambios = True
    End Sub

    Private Sub TextBoxComision_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxComision.TextChanged
        hayCambios = True
    End Sub

    Private Sub CheckBoxAcceso_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxAcceso.CheckedChanged
        hayCambios = True
    End Sub

    Private Sub CheckBoxActivo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxActivo.CheckedChanged
        hayCambios = True
    End Sub

    Private Sub CheckBoxIncentivar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxIncentivar.CheckedChanged
        hayCambios = True
    End Sub
End Class
