''' <summary>
''' Ficheros › Gestión documental. Tipos: the document types (GESTION_DOCUMENTAL_TIPOS) that
''' FormGestionDocumental files documents under. Every change reloads ModuleMain.dicTiposDocumentos.
''' </summary>
Public Class FormGesDocTipos
    ''' <summary>
    ''' Shared by SalvarDatos and ButtonBorrar_Click. Each one sets comandoSql and a fresh
    ''' listaParametros, then calls EjecutarYRecargar, which runs whatever is currently set.
    ''' </summary>
    Private ReadOnly cDatos As New ClassBD

    ''' <summary>
    ''' Color True shows the message in red for errors, and False shows it in green for
    ''' confirmations. The timer is disabled before it is re-enabled, so a new message restarts the
    ''' countdown and gets the full interval.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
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

    ''' <summary>
    ''' Hides the label as well as clearing it. SalvarDatos depends on Visible being False here to
    ''' tell afterwards whether the reload reported a problem.
    ''' </summary>
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormGesDocTipos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        For Each ctrl As Control In Controls
            If TypeOf (ctrl) Is Label Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        For Each ctrl As Control In PanelUp.Controls
            If TypeOf (ctrl) Is Label Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        Location = New Point(0, 0)
        CargaDatos()
    End Sub

    Private Sub CargaDatos()
        ' The list is unbound first so that it rebinds to the freshly reloaded dictionary. With no
        ' types the list is left empty and unbound.
        ListBoxTipos.DataSource = Nothing
        If dicTiposDocumentos.Count > 0 Then
            ListBoxTipos.DataSource = New BindingSource(dicTiposDocumentos, Nothing)
            ListBoxTipos.DisplayMember = "Value"
            ListBoxTipos.ValueMember = "Key"
        End If
    End Sub

    ''' <summary>
    ''' Runs the command already set in cDatos and, when it touched a row, reloads the types.
    ''' </summary>
    Private Function EjecutarYRecargar() As Boolean
        ' Only a positive result from EjecutarComando counts as success. A result of 0, for
        ' example when the Id no longer exists, returns False. Once the row is written, True is
        ' returned even if the reload fails, because the change is already saved.
        If cDatos.EjecutarComando(False, "") > 0 Then
            If CargarTiposDocumento() Then
                CargaDatos()
            Else
                Mensajin("NO SE HAN PODIDO RECARGAR LOS TIPOS")
            End If
            Return True
        End If
        Return False
    End Function

    Private Sub SalvarDatos()
        ' The text is trimmed and upper-cased, so " factura " and "FACTURA" name the same type.
        ' Empty input returns without any message.
        Dim nuevo As String = TextBoxTipo.Text.Trim.ToUpper
        If nuevo.Length = 0 Then Exit Sub
        ' Duplicates are checked against the loaded dictionary, not against the table, so the
        ' check is only as current as the last CargarTiposDocumento.
        If dicTiposDocumentos.ContainsValue(nuevo) Then
            Mensajin("EL TIPO YA EXISTE")
            TextBoxTipo.Focus()
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        cDatos.comandoSql = "INSERT INTO GESTION_DOCUMENTAL_TIPOS (Tipo) VALUES (@pTipo)"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pTipo", nuevo)
        ' The message is cleared before running the command. After that, a visible label at the
        ' "OK" step can only be the reload-failure warning from EjecutarYRecargar, and that
        ' warning is kept instead of being replaced.
        PararMensajin()
        If EjecutarYRecargar() Then
            TextBoxTipo.Text = ""
            If Not LabelMensajin.Visible Then Mensajin("OK", False)
        Else
            Mensajin("TIPO NO INTRODUCIDO")
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub TextBoxTipo_GotFocus(sender As Object, e As EventArgs) Handles TextBoxTipo.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxTipo_LostFocus(sender As Object, e As EventArgs) Handles TextBoxTipo.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub

    Private Sub TextBoxTipo_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxTipo.KeyUp
        ' Pressing Enter in the box saves exactly as ButtonNuevo does.
        If e.KeyCode = Keys.Enter Then SalvarDatos()
    End Sub

    Private Sub ButtonNuevo_Click(sender As Object, e As EventArgs) Handles ButtonNuevo.Click
        SalvarDatos()
    End Sub

    ''' <summary>
    ''' Files already filed under the type stay in their folder; they are no longer listed.
    ''' </summary>
    Private Sub ButtonBorrar_Click(sender As Object, e As EventArgs) Handles ButtonBorrar.Click
        If ListBoxTipos.SelectedItem Is Nothing Then
            Mensajin("NO HA SELECCIONADO EL TIPO")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        cDatos.comandoSql = "DELETE * FROM GESTION_DOCUMENTAL_TIPOS WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        ' SelectedValue is the dictionary Key, which is the type Id, because ValueMember was set
        ' to "Key" in CargaDatos.
        cDatos.listaParametros.Add("@pId", CInt(ListBoxTipos.SelectedValue))
        If Not EjecutarYRecargar() Then Mensajin("NO SE HA PODIDO BORRAR")
        Cursor = Cursors.Default
    End Sub
End Class
