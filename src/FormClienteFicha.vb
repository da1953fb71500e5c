''' <summary>
''' Edits one customer record held in cAsociada.entidad. On load, a positive Id makes CargarDatos
''' fetch the record and PresentarDatos fill the controls. Saving runs Grabar, which validates,
''' copies the controls into the entity, rejects a duplicate NIF, then inserts or updates. In
''' capture mode a successful save puts Id and NombreRazon in clienteSeleccionado and closes the
''' form; otherwise it reloads the record and enables the documents, ledger and advances buttons.
''' The editando and seGrabo flags decide what Closing does, and Mensajin shows short red or green
''' messages that a timer or a click hides.
''' </summary>
Public Class FormClienteFicha
    ''' <summary>
    ''' Callers set entidad.Id before showing the form to open an existing customer; an Id of 0
    ''' means a new one.
    ''' </summary>
    Public cAsociada As New ClassClientes
    ''' <summary>
    ''' An X of 0 puts the form at the top-left corner, whatever Y holds.
    ''' </summary>
    Public desplazar As New Point
    Public modoCaptura As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless a save succeeds in capture mode, so the caller can test it after the
    ''' form closes.
    ''' </summary>
    Public clienteSeleccionado As Hashtable = Nothing
    ''' <summary>
    ''' True once a record has been opened or saved; Closing uses it together with seGrabo.
    ''' </summary>
    Private editando As Boolean = False
    ''' <summary>
    ''' Set only by a successful insert or update and never reset, so one save is enough to refresh
    ''' the customer list on close.
    ''' </summary>
    Private seGrabo As Boolean = False
    Private dniObligatorio As String

    ''' <summary>
    ''' The timer is stopped first so a new message gets the full interval, instead of being hidden
    ''' by a tick left over from an earlier message. Color True, the default, shows red; False shows
    ''' green-yellow for success.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color = True Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    ''' <summary>
    ''' Shared by the timer tick and a click on the label, so either one hides the message.
    ''' </summary>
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

    Private Sub FormClienteFicha_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BackColor = My.Settings.ColorFormPrincipal
        ' Only direct children of the form are recoloured; labels inside panels keep their own
        ' colour.
        For Each ctrl As Control In Controls
            If TypeOf ctrl Is Label Or TypeOf ctrl Is RadioButton Then
                ctrl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        If desplazar.X = 0 Then
            Me.Left = 0
            Me.Top = 0
        Else
            Me.Location = desplazar
        End If
        ' The payment combo is bound to dicFormas: Key is the stored value and Value the shown
        ' text. Setting index 0 assumes the dictionary has at least one entry.
        ComboBoxForma.DataSource = New BindingSource(dicFormas, Nothing)
        ComboBoxForma.DisplayMember = "Value"
        ComboBoxForma.ValueMember = "Key"
        ComboBoxForma.SelectedIndex = 0
        ComboBoxActivo.SelectedIndex = 0
        ComboBoxPVP.SelectedIndex = 0
        TexDescuento.Text = "0"
        ' These buttons need a stored customer Id, so they stay off until a record is loaded or
        ' saved.
        TsbDocumentos.Enabled = False
        TsbMayor.Enabled = False
        TsbAnticipos.Enabled = False
        If cAsociada.entidad.Id > 0 Then
            If CargarDatos() Then
                TsbDocumentos.Enabled = True
                TsbMayor.Enabled = True
                TsbAnticipos.Enabled = True
            Else
                ' The Id is reset to 0 so a later save inserts a new customer instead of updating
                ' one that could not be read.
                cAsociada.entidad.Id = 0
                Mensajin("NO SE HA PODIDO RECUPERAR EL CLIENTE")
            End If
            PanelEdicion.Visible = True
            editando = True
        End If
        ' The current user is filled in only when the caller has not already set one.
        If cAsociada.localUsuarioId = 0 Then
            cAsociada.localUsuarioId = UsuarioApp.Id
        End If
        dniObligatorio = pConfiguracion.Vertical("DNI OBLIGATORIO", False)
        ' A missing setting becomes "1", so the NIF is required by default.
        If String.IsNullOrEmpty(dniObligatorio) Then
            dniObligatorio = "1"
        End If
    End Sub

    Private Function CargarDatos() As Boolean
        ' The cursor is restored here only on failure; on success it stays as a wait cursor until
        ' the caller or Shown resets it.
        Me.Cursor = Cursors.WaitCursor
        If cAsociada.ObtenerCliente Then
            PresentarDatos()
            Return True
        Else
            Me.Cursor = Cursors.Default
            Return False
        End If
    End Function

    Private Sub PresentarDatos()
        ' Every text field is read with ToString, so the entity's string fields must not be
        ' Nothing here.
        TexId.Text = cAsociada.entidad.Id.ToString
        TexNIF.Text = cAsociada.entidad.Nif.ToString
        TexNombreRazon.Text = cAsociada.entidad.NombreRazon.ToString
        TexNombreComercial.Text = cAsociada.entidad.NombreComercial.ToString
        TexTelefono.Text = cAsociada.entidad.Telefono.ToString
        TexMovil.Text = cAsociada.entidad.Movil.ToString
        TexAlerta.Text = cAsociada.entidad.Alerta.ToString
        TexCorreo.Text = cAsociada.entidad.Correo.ToString
        TexDireccion.Text = cAsociada.entidad.Direccion.ToString
        TexLocalidad.Text = cAsociada.entidad.Localidad.ToString
        TexPostal.Text = cAsociada.entidad.Postal.ToString
        TexProvincia.Text = cAsociada.entidad.Provincia.ToString
        ' Cast to Integer so the value matches the Integer keys of dicFormas; a Byte would not
        ' match any item.
        ComboBoxForma.SelectedValue = CType(cAsociada.entidad.FormaPago, Integer)
        ' PVP items are matched by their text, so a TipoPVP of 2 selects the item "2".
        ComboBoxPVP.SelectedItem = cAsociada.entidad.TipoPVP.ToString
        If cAsociada.entidad.Activo = True Then
            ComboBoxActivo.SelectedIndex = 0
        Else
            ComboBoxActivo.SelectedIndex = 1
        End If
        TexDescuento.Text = cAsociada.entidad.Descuento.ToString
        TexExtra.Text = cAsociada.entidad.TitularExtra.ToString
        TexObservaciones.Text = cAsociada.entidad.Observaciones.ToString
        TexAlta.Text = cAsociada.entidad.FechaAlta.ToShortDateString
        TexModificado.Text = cAsociada.entidad.FechaModificacion.ToShortDateString
        ' The user name is found by primary key in the OPERARIOS table; "?" is shown when no row
        ' matches.
        Dim usuRow As DataRow = DScomun.Tables("OPERARIOS").Rows.Find(cAsociada.entidad.IdUsuario)
        If usuRow IsNot Nothing Then
            TexUsuario.Text = usuRow("NOMBRE").ToString
        Else
            TexUsuario.Text = "?"
        End If
        ' Debe minus haber, e.g. 150 - 100 = 50, shown with gNumDecimales decimals.
        Dim saldoAnticipos As Single = cAsociada.entidad.AnticipoDebe - cAsociada.entidad.AnticipoHaber
        TextBoxSaldoAnticipos.Text = FormatNumber(saldoAnticipos, gNumDecimales)
        TextBoxFacturado.Text = FormatNumber(cAsociada.entidad.ImporteFacturado, gNumDecimales)
        TextBoxCobrado.Text = FormatNumber(cAsociada.entidad.ImporteCobrado, gNumDecimales)
        TextBoxPendiente.Text = FormatNumber(cAsociada.entidad.ImportePendiente, gNumDecimales)
    End Sub

    Private Sub ButtonGrabar_Click(sender As Object, e As EventArgs) Handles ButtonGrabar.Click
        Me.Cursor = Cursors.WaitCursor
        If Not ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The cursor is reset after every path, including the capture-mode close.
        If Grabar() Then
            If modoCaptura Then
                clienteSeleccionado = New Hashtable()
                clienteSeleccionado.Add("Id", cAsociada.entidad.Id)
                clienteSeleccionado.Add("NombreRazon", cAsociada.entidad.NombreRazon)
                Me.Close()
            Else
                Mensajin("GRABACIÓN SATISFACTORIA", False)
                ' Reloading from storage makes the form show the record as saved.
                If Not CargarDatos() Then
                    cAsociada.entidad.Id = 0
                    Mensajin("NO SE HA PODIDO RECUPERAR EL CLIENTE")
                End If
                TsbDocumentos.Enabled = True
                TsbMayor.Enabled = True
                TsbAnticipos.Enabled = True
                PanelEdicion.Visible = True
                editando = True
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Function Grabar() As Boolean
        ' The order matters: Comprobaciones also stores the parsed discount, and the duplicate
        ' check has to run after Asignaciones so it tests the NIF just typed. An empty NIF skips
        ' that check.
        If Not Comprobaciones() Then
            Return False
        End If
        If Not Asignaciones() Then
            Return False
        End If
        If Not String.IsNullOrEmpty(cAsociada.entidad.Nif) AndAlso cAsociada.ComprobarExistenciaCliente Then
            Mensajin("ATENDIENDO AL NIF EL CLIENTE YA EXISTE")
            Return False
        End If
        ' An Id of 0 inserts; any other Id updates. A failed insert or update returns False with
        ' no message from this method.
        If cAsociada.entidad.Id = 0 Then
            If cAsociada.InsertarCliente Then
                seGrabo = True
                Return True
            End If
        Else
            If cAsociada.ActualizarCliente Then
                seGrabo = True
                Return True
            End If
        End If
        Return False
    End Function

    Private Function Comprobaciones() As Boolean
        ' The NIF is required unless the setting is exactly "0". A missing setting was turned into
        ' "1" on load. A NIF of only spaces counts as empty.
        If Not dniObligatorio = "0" AndAlso TexNIF.Text.Trim.Length = 0 Then
            ' Checks stop at the first failure, show its message and focus the offending box.
            Mensajin("NIF OBLIGATORIO")
            TexNIF.Focus()
            Return False
        End If
        If TexNombreRazon.Text.Trim.Length = 0 Then
            Mensajin("NOMBRE O RAZÓN SOCIAL OBLIGATORIO")
            TexNombreRazon.Focus()
            Return False
        End If
        ' An empty discount becomes "0". Otherwise it must pass IsNumeric, and then TryParse with
        ' each "." turned into ",", which also writes the result into entidad.Descuento.
        If Not String.IsNullOrEmpty(TexDescuento.Text) Then
            If Not IsNumeric(TexDescuento.Text) Then
                Mensajin("EL DESCUENTO NO ES VÁLIDO")
                TexDescuento.Focus()
                Return False
            End If
            If Not Single.TryParse(TexDescuento.Text.Replace(".", ","), cAsociada.entidad.Descuento) Then
                Mensajin("EL DESCUENTO NO ES VÁLIDO")
                TexDescuento.Focus()
                Return False
            End If
        Else
            TexDescuento.Text = "0"
        End If
        Return True
    End Function

    Private Function Asignaciones() As Boolean
        ' Any exception, for example from a CByte conversion, is reported and returns False;
        ' fields assigned before it stay changed in the entity.
        Try
            ' SelectedItem is a KeyValuePair because the combo's data source is the dictionary.
            Dim myKey As KeyValuePair(Of Integer, String) = ComboBoxForma.SelectedItem
            cAsociada.entidad.Nif = TexNIF.Text
            cAsociada.entidad.NombreRazon = TexNombreRazon.Text
            cAsociada.entidad.NombreComercial = TexNombreComercial.Text
            cAsociada.entidad.Telefono = TexTelefono.Text
            cAsociada.entidad.Movil = TexMovil.Text
            cAsociada.entidad.Direccion = TexDireccion.Text
            cAsociada.entidad.Localidad = TexLocalidad.Text
            cAsociada.entidad.Postal = TexPostal.Text
            cAsociada.entidad.Provincia = TexProvincia.Text
            cAsociada.entidad.Correo = TexCorreo.Text
            cAsociada.entidad.FormaPago = CByte(myKey.Key)
            cAsociada.entidad.Observaciones = TexObservaciones.Text
            ' FechaAlta is set only for new customers, while FechaModificacion changes on every
            ' save; both take today's date string, so the time is dropped.
            If cAsociada.entidad.Id = 0 Then
                cAsociada.entidad.FechaAlta = Now.ToShortDateString()
            End If
            cAsociada.entidad.FechaModificacion = Now.ToShortDateString()
            ' Index 0 of the active combo means active and any other index inactive, matching how
            ' PresentarDatos selects it.
            If ComboBoxActivo.SelectedIndex = 0 Then
                cAsociada.entidad.Activo = True
            Else
                cAsociada.entidad.Activo = False
            End If
            cAsociada.entidad.TitularExtra = TexExtra.Text
            cAsociada.entidad.TipoPVP = CByte(ComboBoxPVP.SelectedItem)
            ' The discount is parsed again with the same "." to "," replacement; it is "0" when
            ' Comprobaciones found the box empty.
            cAsociada.entidad.Descuento = CSng(TexDescuento.Text.Replace(".", ","))
            cAsociada.entidad.Alerta = TexAlerta.Text
        Catch ex As Exception
            MsgBox("ERROR AL ASIGNAR LOS DATOS DEL CLIENTE" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    Private Sub FormClienteFicha_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Restores the cursor that Load set, once the form is on screen.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

    Private Sub CajaObtieneFoco(sender As Object, e As EventArgs) Handles TexTelefono.GotFocus,
        TexNombreRazon.GotFocus, TexNIF.GotFocus, TexMovil.GotFocus, TexExtra.GotFocus,
        TexDireccion.GotFocus, TexDescuento.GotFocus, TexCorreo.GotFocus, TexObservaciones.GotFocus,
        TexProvincia.GotFocus, TexNombreComercial.GotFocus, TexPostal.GotFocus, TexLocalidad.GotFocus,
        TexAlerta.GotFocus
        ' Every listed text box is painted yellow while it has focus; CajaPierdeFoco sets it back
        ' to white.
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub CajaPierdeFoco(sender As Object, e As EventArgs) Handles TexTelefono.LostFocus,
        TexNombreRazon.LostFocus, TexNIF.LostFocus, TexMovil.LostFocus, TexExtra.LostFocus,
        TexDireccion.LostFocus, TexDescuento.LostFocus, TexCorreo.LostFocus, TexObservaciones.LostFocus,
        TexProvincia.LostFocus, TexNombreComercial.LostFocus, TexPostal.LostFocus, TexLocalidad.LostFocus,
        TexAlerta.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub

    Private Sub FormClienteFicha_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A record that was opened but not saved gets ActualizaUsuario when the form closes.
        If editando And Not seGrabo Then
            Me.Cursor = Cursors.WaitCursor
            cAsociada.ActualizaUsuario()
            Me.Cursor = Cursors.Default
        End If
        If seGrabo = True Then
            Try
                ' The new FormClientes is created only to get its type for comparing with the open
                ' MDI children; only the first match is refreshed. Errors are shown and logged so
                ' they don't stop the close.
                Dim formListado As New FormClientes()
                Dim formC As Form = FormMain.MdiChildren.FirstOrDefault(Function(x) x.GetType() = formListado.GetType())
                If formC IsNot Nothing Then
                    CType(formC, FormClientes).ActualizarDatos()
                End If
            Catch ex As Exception
                MsgBox("Error al intentar actualizar el listado de la ventana de clientes.", MsgBoxStyle.Critical)
                SalvarError("FormClienteFicha->FormClienteFicha_Closing->Actualizar ventana clientes" & vbNewLine & ex.Message)
            End Try
        End If
    End Sub

    Private Sub TsbMayor_Click(sender As Object, e As EventArgs) Handles TsbMayor.Click
        Me.Cursor = Cursors.WaitCursor
        ' Each click opens a new ledger window for this customer, even if one is already open.
        Dim frm As New FormMayor()
        frm.cAsociada.TipoTitular = "CLIENTE"
        frm.cAsociada.Titular = cAsociada.entidad.NombreRazon
        frm.cAsociada.TitularId = cAsociada.entidad.Id
        frm.MdiParent = FormMain
        frm.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a new advances window for this customer's Id and name on every click.
    ''' </summary>
    Private Sub TsbAnticipos_Click(sender As Object, e As EventArgs) Handles TsbAnticipos.Click
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New FormAnticipos
        frm.TitularId = cAsociada.entidad.Id
        frm.Titular = cAsociada.entidad.NombreRazon
        frm.MdiParent = FormMain
        frm.Show()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TsbDocumentos_Click(sender As Object, e As EventArgs) Handles TsbDocumentos.Click
        Me.Cursor = Cursors.WaitCursor
        ' The window name "FormGD" plus the Id, e.g. "FormGD7", marks one document window per
        ' customer; an open one is restored and brought to the front instead of opening a second.
        For Each frm As Form In FormMain.MdiChildren()
            If frm.Name = "FormGD" & cAsociada.entidad.Id.ToString Then
                frm.WindowState = FormWindowState.Normal
                frm.BringToFront()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next
        Dim formulario As New FormGestionDocumental
        formulario.Name = "FormGD" & cAsociada.entidad.Id.ToString
        formulario.titularId = cAsociada.entidad.Id
        formulario.titularNombre = cAsociada.entidad.NombreRazon
        formulario.titularTipo = "C"
        formulario.MdiParent = FormMain
        formulario.Show()
        Me.Cursor = Cursors.Default
    End Sub

End Class
