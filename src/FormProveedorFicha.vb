' Shows one supplier record held in cAsociada.entidad and saves it, either as a new insert or as
' an update. On load, an Id above zero fetches the record into the controls and marks the session
' as editing. Whether a NIF is required comes from configuration. Saving runs through Grabar:
' validate, copy the controls into the entity, reject a duplicate NIF, then insert or update. In
' capture mode it hands the Id and name back through proveedorSeleccionado and closes; otherwise
' it reloads the record. Closing calls ActualizaUsuario if nothing was saved, or refreshes an open
' FormProveedores window after a save.
Imports BrinoLix.ModuleMain
Imports System.Windows.Forms

Public Class FormProveedorFicha
  ''' <summary>
  ''' The caller sets entidad.Id before the form loads; zero means a new supplier, and every load
  ''' and save step reads and writes this same entity.
  ''' </summary>
  Public cAsociada As New ClassProveedores
  ''' <summary>
  ''' When True, a successful save fills proveedorSeleccionado and closes the form instead of
  ''' leaving it open for editing.
  ''' </summary>
  Public modoCaptura As Boolean = False
  ''' <summary>
  ''' Stays Nothing unless a save succeeds while modoCaptura is True.
  ''' </summary>
  Public proveedorSeleccionado As Hashtable = Nothing

  ''' <summary>
  ''' Set once a record has been loaded on Load, or reloaded after a save; together with seGrabo it
  ''' decides what Closing does.
  ''' </summary>
  Private editando As Boolean = False
  ''' <summary>
  ''' Set after any successful insert or update and never reset, so a single save changes the
  ''' closing behaviour for the whole session.
  ''' </summary>
  Private seGrabo As Boolean = False
  ' Campos para llevar el control de lo que debe ser obligatorio en un proveedor en función de la configuración
  Private dniObligatorio As String

  ''' <summary>
  ''' Color True (the default) paints the text red for errors, False paints it green for success.
  ''' The timer is switched off and on again so each new message gets a full interval before it
  ''' hides.
  ''' </summary>
  Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
    '************************************************************************************************
    'Presenta mensajes con el panel de aviso
    '************************************************************************************************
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
    '************************************************************************************************
    'Limpia y oculta la ventana de mensajes
    '************************************************************************************************
    TimerMensajin.Enabled = False
    LabelMensajin.Text = ""
    LabelMensajin.Visible = False
  End Sub
  Private Sub TimerMensajin_Tick(sender As Object, e As System.EventArgs) Handles TimerMensajin.Tick
    '************************************************************************************************
    'El temporizador ha saltado y debe ocultar la ventana de mensajes
    '************************************************************************************************
    PararMensajin()
  End Sub
  Private Sub LabelMensajin_Click(sender As System.Object, e As System.EventArgs) Handles LabelMensajin.Click
    '************************************************************************************************
    'Han hecho click sobre la ventana de mensajes y se para
    '************************************************************************************************
    PararMensajin()
  End Sub

  Private Sub FormProveedorFicha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    '************************************************************************************************
    'CARGA INICIAL DEL FORMULARIO
    '************************************************************************************************
    Me.Cursor = Cursors.WaitCursor
    'Carga de plantilla y color del formulario
    Me.BackColor = My.Settings.ColorFormPrincipal
    'Carga del color del formulario y los Label
    For Each x As Control In Me.Controls
      ' Only direct children of the form are recoloured; labels inside panels or other containers
      ' keep their colour.
      If TypeOf x Is Label Or TypeOf x Is RadioButton Then
        x.ForeColor = My.Settings.ColorLabelPrincipal
      End If
    Next

    Me.Location = New Point(0, 0)

    ' The Key of each dicFormas entry is the integer stored as FormaCobro and the Value is the
    ' text shown. Index 0 is the default for new records, and PresentarDatos overrides it for
    ' existing ones.
    ComboBoxForma.DataSource = (New BindingSource(dicFormas, Nothing))
    ComboBoxForma.DisplayMember = "Value"
    ComboBoxForma.ValueMember = "Key"
    ComboBoxForma.SelectedIndex = 0
    ' Index 0 means active and 1 means inactive; PresentarDatos and Asignaciones use the same
    ' mapping.
    ComboBoxActivo.SelectedIndex = 0

    ' If the fetch fails, Id returns to 0, so a later save takes the insert path in Grabar.
    If cAsociada.entidad.Id > 0 Then
      If Not CargarDatos() Then
        cAsociada.entidad.Id = 0
        Mensajin("NO SE HA PODIDO RECUPERAR EL PROVEEDOR", True)
      End If
      PanelEdicion.Visible = True
      editando = True
    End If
    'Revisamos en la configuración si se deja o no almacenar proveedor sin DNI
    dniObligatorio = pConfiguracion.Vertical("DNI OBLIGATORIO", False)
    ' A missing or empty setting counts as "1", so the NIF is required unless the configuration
    ' gives exactly "0" (checked in Comprobaciones).
    If String.IsNullOrEmpty(dniObligatorio) Then
      dniObligatorio = "1"
    End If
  End Sub
  ''' <summary>
  ''' On success the wait cursor is left on for the caller or the Shown event to reset; on failure
  ''' the cursor is reset here.
  ''' </summary>
  Private Function CargarDatos() As Boolean
    Me.Cursor = Cursors.WaitCursor
    'Trae el proveedor a la ventana
    If cAsociada.ObtenerProveedor() Then
      PresentarDatos()
      Return True
    Else
      Me.Cursor = Cursors.Default
      Return False
    End If
  End Function
  Private Sub PresentarDatos()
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
    ' Selects the entry by its integer key, so the record's FormaCobro must be one of the keys in
    ' dicFormas.
    ComboBoxForma.SelectedValue = CInt(cAsociada.entidad.FormaCobro)
    ' Se actualiza el estado en combobox
    If cAsociada.entidad.Activo Then
      ComboBoxActivo.SelectedIndex = 0
    Else
      ComboBoxActivo.SelectedIndex = 1
    End If

    TexObservaciones.Text = cAsociada.entidad.Observaciones.ToString
    TexWeb.Text = cAsociada.entidad.Web.ToString
    TexAlta.Text = cAsociada.entidad.FechaAlta.ToShortDateString
    TexModificado.Text = cAsociada.entidad.FechaModificacion.ToShortDateString
    ' Rows.Find looks the user up by the primary key of OPERARIOS; when the user is not found, "?"
    ' is shown instead of a name.
    Dim dRowUsuario As DataRow = DScomun.Tables("OPERARIOS").Rows.Find(cAsociada.entidad.IdUsuario)
    If dRowUsuario IsNot Nothing Then
      TexUsuario.Text = dRowUsuario("NOMBRE").ToString
    Else
      TexUsuario.Text = "?"
    End If
  End Sub

  Private Sub ButtonGrabar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGrabar.Click
    Me.Cursor = Cursors.WaitCursor
    ' The licence check runs before any validation or save, and a failure leaves the form
    ' unchanged.
    If Not ComprobarLicenciaUso() Then
      Me.Cursor = Cursors.Default
      Exit Sub
    End If
    If Grabar() Then
      ' Cuando en modo captura asignamos los valores del proveedor seleccionado y cerramos la ventana automáticamente
      If modoCaptura Then
        proveedorSeleccionado = New Hashtable
        proveedorSeleccionado.Add("Id", cAsociada.entidad.Id)
        proveedorSeleccionado.Add("NombreRazon", cAsociada.entidad.NombreRazon)
        Me.Close()
      Else
        Mensajin("GRABACIÓN SATISFACTORIA", False)
        ' Si la grabación no genera error cargamos el proveedor en la ventana para que se pueda editar
        If Not CargarDatos() Then
          cAsociada.entidad.Id = 0
          Mensajin("NO SE HA PODIDO RECUPERAR EL PROVEEDOR", True)
        End If
        PanelEdicion.Visible = True
        editando = True
      End If
    End If
    Me.Cursor = Cursors.Default
  End Sub
  ''' <summary>
  ''' The order matters because the duplicate check reads the entity, so Asignaciones must run
  ''' first. Example: with dniObligatorio "0" and a blank NIF, Comprobaciones passes, the duplicate
  ''' check is skipped, and Id 0 leads to InsertarProveedor.
  ''' </summary>
  Private Function Grabar() As Boolean
    If Not Comprobaciones() Then
      Return False
    End If
    If Not Asignaciones() Then
      Return False
    End If
    ' This runs for updates as well as inserts; a supplier with an empty NIF is never rejected as
    ' a duplicate.
    If Not String.IsNullOrEmpty(cAsociada.entidad.Nif) AndAlso cAsociada.ComprobarExistenciaProveedor() Then
      Mensajin("ATENDIENDO AL NIF EL PROVEEDOR YA EXISTE", True)
      Return False
    End If

    ' Insertar proveedor nuevo
    If cAsociada.entidad.Id = 0 Then
      If Not cAsociada.InsertarProveedor() Then
        Return False
      Else
        seGrabo = True
        Return True
      End If
    End If

    'Actualizamos un proveedor ya existente
    If cAsociada.ActualizarProveedor() Then
      seGrabo = True
      Return True
    End If

    Return False
  End Function
  ''' <summary>
  ''' Text is trimmed before the checks, so a field holding only spaces counts as empty. Only the
  ''' first failure is reported, and focus moves to the field that failed.
  ''' </summary>
  Private Function Comprobaciones() As Boolean
    ' Revisamos el campo NIF en función de la configuración
    If dniObligatorio <> "0" AndAlso TexNIF.Text.Trim.Length = 0 Then
      Mensajin("NIF OBLIGATORIO", True)
      TexNIF.Focus()
      Return False
    End If

    If TexNombreRazon.Text.Trim.Length = 0 Then
      Mensajin("NOMBRE O RAZÓN SOCIAL OBLIGATORIO", True)
      TexNombreRazon.Focus()
      Return False
    End If

    Return True
  End Function
  ''' <summary>
  ''' Any exception while copying is reported in a message box and returns False, which stops Grabar
  ''' before anything is saved.
  ''' </summary>
  Private Function Asignaciones() As Boolean
    Try
      Dim fp As KeyValuePair(Of Integer, String) = ComboBoxForma.SelectedItem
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
      cAsociada.entidad.FormaCobro = fp.Key
      cAsociada.entidad.Observaciones = TexObservaciones.Text
      ' The registration date is set only for new records; the modification date is refreshed on
      ' every save. Both are taken from a short date string, so the time of day is dropped.
      If cAsociada.entidad.Id = 0 Then
        cAsociada.entidad.FechaAlta = Now.ToShortDateString
      End If
      cAsociada.entidad.FechaModificacion = Now.ToShortDateString
      If ComboBoxActivo.SelectedIndex = 0 Then
        cAsociada.entidad.Activo = True
      Else
        cAsociada.entidad.Activo = False
      End If

      cAsociada.entidad.Alerta = TexAlerta.Text
      cAsociada.entidad.Web = TexWeb.Text
      Return True
    Catch ex As Exception
      MsgBox("ERROR AL ASIGNAR LOS DATOS DEL PROVEEDOR" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
      Return False
    End Try
  End Function

  Private Sub FormProveedorFicha_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    ' Resets the wait cursor that Load sets and, when CargarDatos succeeds, leaves on.
    Me.Cursor = Cursors.Default
  End Sub

  Private Sub ButtonCancelar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancelar.Click
    Me.Close()
  End Sub

  Private Sub CajaObtieneFoco(ByVal sender As Object, ByVal e As System.EventArgs) Handles TexNIF.GotFocus, TexProvincia.GotFocus, TexNombreRazon.GotFocus, TexTelefono.GotFocus, TexCorreo.GotFocus, TexWeb.GotFocus, TexLocalidad.GotFocus, TexDireccion.GotFocus, TexPostal.GotFocus, TexNombreComercial.GotFocus, TexMovil.GotFocus, TexObservaciones.GotFocus, TexAlerta.GotFocus
    ' Paired with CajaPierdeFoco, this highlights in yellow whichever text box has focus and turns
    ' it white again when focus leaves.
    CType(sender, TextBox).BackColor = Color.Yellow
  End Sub
  Private Sub CajaPierdeFoco(ByVal sender As Object, ByVal e As System.EventArgs) Handles TexNIF.LostFocus, TexProvincia.LostFocus, TexNombreRazon.LostFocus, TexTelefono.LostFocus, TexCorreo.LostFocus, TexWeb.LostFocus, TexLocalidad.LostFocus, TexDireccion.LostFocus, TexPostal.LostFocus, TexNombreComercial.LostFocus, TexMovil.LostFocus, TexObservaciones.LostFocus, TexAlerta.LostFocus
    CType(sender, TextBox).BackColor = Color.White
  End Sub

  Private Sub FormProveedorFicha_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    ' Runs only when an existing record was open and no save happened during the session.
    If editando And Not seGrabo Then
      Me.Cursor = Cursors.WaitCursor
      'El proveedor estuvo bloqueado para la edición y no se ha modificado, lo desbloqueamos salvo que se haya grabado
      cAsociada.ActualizaUsuario()
      Me.Cursor = Cursors.Default
    End If
    If seGrabo Then
      ' Se intenta actualizar el registro en los proveedores para presentar sus modificaciones
      Try
        ' A throwaway instance supplies the type used to find the first MDI child of that type; if
        ' none is open, nothing is refreshed.
        Dim formTipo As New FormProveedores
        Dim fProveedores As FormProveedores = FormMain.MdiChildren.FirstOrDefault(Function(x) x.GetType Is formTipo.GetType)
        If Not fProveedores Is Nothing Then
          fProveedores.ActualizarDatos()
        End If
      Catch ex As Exception
        MsgBox("Error al intentar actualizar el listado de la ventana de proveedores.", MsgBoxStyle.Critical)
        SalvarError("FormProveedorFicha->FormProveedorFicha_Closing->Actualizar ventana proveedores" & vbCrLf & ex.Message)
      End Try
    End If
  End Sub

  Private Sub TsbDocumentos_Click(sender As System.Object, e As System.EventArgs) Handles TsbDocumentos.Click
    '************************************************************************************************
    'Llamar a la ventana de gestión de documentos
    '************************************************************************************************
    Me.Cursor = Cursors.WaitCursor
    'Comprobamos si ya hay una ventana de gestión documental abierta para ese titular
    Dim NombreVentana As String = "FormGDP" & cAsociada.entidad.Id.ToString
    For Each Formulario As Form In FormMain.MdiChildren
      If Formulario.Name = NombreVentana Then
        Formulario.WindowState = FormWindowState.Normal
        Formulario.BringToFront()
        Me.Cursor = Cursors.Default
        Exit Sub
      End If
    Next
    'Crear una nueva ventana de gestión documental, codificando el nombre con el id del proveedor seleccionado
    Dim c As New FormGestionDocumental
    c.Name = NombreVentana
    c.titularId = cAsociada.entidad.Id
    c.titularNombre = cAsociada.entidad.NombreRazon
    c.titularTipo = "P"
    c.MdiParent = FormMain
    c.Show()
    Me.Cursor = Cursors.Default
  End Sub
End Class
