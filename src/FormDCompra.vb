''' <summary>
''' Edits one purchase document. Lookups or typing fill a temporary line in cLinea.
''' GestionaLineaGrid inserts that line into DgvLineas or merges it into an existing row, and
''' CalcularTotal rebuilds the per-rate tax bases, the total and the pending amount from the grid's
''' cell Tags. While entidad.Id is 0 the document exists only in this form, until ButtonGrabar
''' passes the grid to cCompra and saves it. Once Id is above 0, line inserts, updates and deletions
''' and changes to the supplier, user, notes and global discount are written through cCompra as they
''' happen. Several of these handlers undo the on-screen change when that write fails.
''' </summary>
Public Class FormDCompra

    ''' <summary>
    ''' Holds the header in entidad and the supplier record in entidadTitular, and performs every
    ''' database read and write this form makes. Callers set entidad.Id before the form loads to
    ''' open a saved document instead of a new one.
    ''' </summary>
    Public cCompra As New ClassCompra
    ''' <summary>
    ''' The only value tested is "CONSULTA_DE_DOCUMENTOS". When a saved document closes with that
    ''' value, the open query window is found and reloaded.
    ''' </summary>
    Public quienLlama As String = "" 'Si es desde 'CONSULTA_DE_DOCUMENTOS'

    ''' <summary>
    ''' Line being built or edited in the editor panel. Lookups and grid double-clicks fill it, and
    ''' ReseteaLinea replaces it with a fresh instance after each accept or cancel.
    ''' </summary>
    Dim cLinea As New ClassEntidadLinea 'Línea temporal
    ''' <summary>
    ''' Copy of a grid row's values before it is changed. It is sent with cLinea to
    ''' cCompra.ActualizarLinea so the update knows the previous quantity and fields.
    ''' </summary>
    Dim cLineaOld As New ClassEntidadLinea

    ''' <summary>
    ''' Bound to the user combo through a BindingSource. Each item is a KeyValuePair whose Key is
    ''' the user Id and whose Value is the display text.
    ''' </summary>
    Dim dicUsuarios As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' -1 sends the next accept down the new-line path. InsertarLineaGrid, grouping and
    ''' double-click set it to a real row index, which ActualizarLineaGrid and EliminarLineaGrid
    ''' then address.
    ''' </summary>
    Dim indiceLinea As Integer = -1 'Linea seleccionada del grid, se evalua al grabar o borrar la linea.
    Dim evitarEvento As Boolean = False

    ''' <summary>
    ''' Row index that CalcularTotal skips. It is set only while a line of a saved document is being
    ''' deleted, so totals can be computed without that row before the database delete runs. It is
    ''' reset to -1 afterwards.
    ''' </summary>
    Dim idLineaEnProcesoDeBorrado As Integer = -1
    ''' <summary>
    ''' Recreated on every CalcularTotal run with one entry per distinct tax rate, in the order each
    ''' rate first appears among the rows. The finished list is then handed to
    ''' cCompra.entidad.ListaBasesImponibles.
    ''' </summary>
    Dim localListaBasesImponibles As List(Of ClassBaseImponible) = Nothing 'Local del cálculo de totales

    'Holders de asientos contables
    Dim listaAsientosBorrados As New List(Of ClassEntidadAsientoBorrado)

    'Abortar ejecución
    Dim documentoRecuperado As Boolean = False


#Region "Mensajin"

    ''' <summary>
    ''' Shows a transient message, red by default and green-yellow when Color is False. It is hidden
    ''' by the timer tick or by clicking the label.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Stopping the timer before setting the new text restarts the countdown, so every new
        ' message gets the full interval.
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
    ''' Stops the timer as well as hiding the label, so each message produces at most one tick.
    ''' </summary>
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As System.Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As System.Object, e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

#End Region


#Region "Inicializar"

    ''' <summary>
    ''' Order matters here. The grid columns must exist before PrepararInterfaz fills rows by column
    ''' name, and the user and tax combos must be populated before PrepararInterfaz selects values
    ''' in them.
    ''' </summary>
    Private Sub FormDCompra_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'Inicializar colores
        Dim colorBase As Color = My.Settings.ColorFormCompra
        Me.BackColor = RebajarColor(colorBase, 30)
        PanelLinea.BackColor = RebajarColor(colorBase, 50)

        Left = 0
        Top = 0
        ' The window fills the main window's client height less its toolbar, its menu and a
        ' 30-pixel margin; for example 900 − 25 − 24 − 30 gives 821.
        Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        ' Creates the named columns that every other method uses to address grid cells.
        GenerarColumnasGridLineas()


        'Cargar el combo de usuarios y asignar el usuario de la aplicación.

        dicUsuarios = dicUsuariosAcceso 'Global
        ' A BindingSource over a Dictionary exposes KeyValuePair items, hence the "Value" display
        ' member and the "Key" value member. Later code casts SelectedItem back to KeyValuePair(Of
        ' Integer, String).
        Dim bindingSourceUsuarios As New BindingSource(dicUsuarios, Nothing)

        ComboBoxUsuario.DataSource = bindingSourceUsuarios
        ComboBoxUsuario.DisplayMember = "Value"
        ComboBoxUsuario.ValueMember = "Key"

        'cargar el combo de impuestos
        'lisImpuestos es global
        'En el arranque siempre es cero, se calculará sobre la marcha

        ComboBoxImpuesto.Items.Add(0)
        ' Rate 0 sits at index 0 ahead of the global rates, so every SelectedIndex = 0 reset in
        ' this form picks the zero rate.
        For Each item As Single In lisImpuestos
            ComboBoxImpuesto.Items.Add(item)
        Next

        ' Starts the line discount at zero, with the Tag holding the number and the Text holding
        ' its display.
        TextBoxDto.Text = "0"
        TextBoxDto.Tag = 0
        ComboBoxImpuesto.SelectedIndex = 0

        'Nuevo Documento
        cCompra.entidad.IdUsuario = UsuarioApp.Id
        'Preparar interfaz
        PrepararInterfaz()

    End Sub

    ''' <summary>
    ''' Branches on entidad.Id. Id 0 gets defaults and a visible save button. Any other Id is loaded
    ''' through ObtenerDocumento, shown, and totalled. documentoRecuperado becomes True only when
    ''' both the load and CalcularTotal succeed, and the Shown handler closes the window otherwise.
    ''' </summary>
    Private Sub PrepararInterfaz()

        If cCompra.entidad.Id = 0 Then
            'NUEVO DOCUMENTO
            'Opciones por defecto
            ComboBoxUsuario.SelectedValue = cCompra.entidad.IdUsuario
            DtpFecha.Value = cCompra.entidad.Fecha.ToShortDateString
            ComboBoxImpuesto.SelectedIndex = 0

            'Posicionar botón grabar debajo de notas
            ButtonGrabar.Size = New Size(220, 100)
            ' Puts the save button where the payments panel sits for saved documents, because an
            ' unsaved document has nothing to pay yet.
            ButtonGrabar.Location = New Point(9, 34)
            ButtonGrabar.Visible = True
            PanelCobrosPagos.Visible = False


            'const CONTADO para venta
            LabelIdCliente.Text = "1"
            ' Only the labels are set here. entidad.IdProveedor keeps whatever the entity already
            ' holds, which is the value the save checks examine until a supplier is picked.
            LabelCliente.Text = "CONTADO"
            LabTotalConIgic.Text = "0,00"


        Else 'RECUPERACIÓN DE DOCUMENTO

            ' A loaded document is never saved as a whole again; its changes go through the
            ' individual cCompra update calls instead.
            ButtonGrabar.Visible = False

            PanelCobrosPagos.Location = New Point(9, 34)
            PanelCobrosPagos.Visible = True


            ' When the load fails, none of the fields below are filled and documentoRecuperado
            ' stays False, so the window closes once shown.
            If cCompra.ObtenerDocumento Then

                TextBoxNumFactura.Text = cCompra.entidad.NumFactura
                LabelDocumento.Text = cCompra.entidad.NumDocumento
                DtpFecha.Value = cCompra.entidad.Fecha.ToShortDateString


                LabelIdCliente.Text = cCompra.entidad.IdProveedor.ToString
                LabelCliente.Text = cCompra.entidad.Proveedor

                ComboBoxUsuario.SelectedValue = cCompra.entidad.IdUsuario

                'Posicionar botón notas
                If String.IsNullOrEmpty(cCompra.entidad.NotasPrivadas) Then
                    ButtonNotas.BackColor = Color.Gainsboro
                Else
                    ButtonNotas.BackColor = Color.Yellow
                End If

                'Descuento global
                TextBoxDtoGlobal.Tag = CSng(cCompra.entidad.PorDescuento)
                ' The Tag holds the Single used in calculations and the Text holds its display.
                ' CalcularTotal re-validates the Text and rewrites the Tag.
                TextBoxDtoGlobal.Text = cCompra.entidad.PorDescuento.ToString

                'Recomponer importe contable
                cCompra.entidad.ImporteContable = Math.Round(cCompra.entidad.Total - cCompra.entidad.Pendiente, gNumDecimales)


                ' ImporteContable, just rebuilt as Total − Pendiente, must be in place before
                ' CalcularTotal runs, because for saved documents CalcularTotal derives Pendiente
                ' from it. For example, Total 121.00 and Pendiente 21.00 give an accounted amount
                ' of 100.00.
                PresentarLineasDocumento()


                ' Totals are recomputed from the reloaded rows rather than trusted from the stored
                ' header, and success here is what marks the document as recovered.
                If CalcularTotal() Then
                    documentoRecuperado = True
                End If

                ComboBoxImpuesto.SelectedIndex = 0

            End If
        End If


    End Sub


#End Region

#Region "FICHA DE CLIENTE"

    ''' <summary>
    ''' Opens the supplier picker and copies the chosen record into the document. The previous
    ''' values are captured first so a failed lookup leaves the document as it was. A saved purchase
    ''' also writes the new supplier, as the other documents do.
    ''' </summary>
    Private Sub SeleccionarTitular()

        ' The wait cursor covers the picker dialog and the supplier reload; it is reset at the end
        ' on every path through the method.
        Me.Cursor = Cursors.WaitCursor

        Dim revertirCambios As Boolean = False
        'backup
        Dim bkpIdProveedor As Integer = cCompra.entidad.IdProveedor
        Dim bkpNombre As String = cCompra.entidad.Proveedor
        Dim bkpEntidadTitular As New ClassEntidadProveedor
        ' This captures the current object reference. The success path assigns a different object
        ' instead of changing this one, so the backup still points to the previous supplier
        ' record.
        bkpEntidadTitular = cCompra.entidadTitular

        Dim cForm As New FormProveedores
            cForm.modoCaptura = True
            cForm.ShowDialog()
            ' Nothing is selected when the picker closes without a choice. In that case the
            ' document and labels stay as they were and only the dialog is disposed.
            If Not cForm.proveedorSeleccionado Is Nothing Then
                Dim cProveedor As New ClassProveedores
                ' Only the Id is taken from the picker row; ObtenerProveedor then fetches the
                ' complete record by that Id.
                cProveedor.entidad.Id = CInt(cForm.proveedorSeleccionado.Item("Id"))
                'Recuperar registro por código
                If cProveedor.ObtenerProveedor() Then
                    'Pasar los datos al documento
                    'Recordar que el documento captura datos de la ficha del titular
                    cCompra.entidadTitular = New ClassEntidadProveedor
                    ' The document keeps the supplier object itself, including fields such as
                    ' FormaCobro that the payments dialog reads later.
                    cCompra.entidadTitular = cProveedor.entidad
                Else
                    revertirCambios = True
                End If

                ' Set only when the reload by Id fails. The three captured values are restored
                ' before the error message is shown.
                If revertirCambios Then
                    cCompra.entidad.IdProveedor = bkpIdProveedor
                    cCompra.entidad.Proveedor = bkpNombre
                    cCompra.entidadTitular = bkpEntidadTitular
                    Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL TITULAR")
                Else
                    'Mostrar titular en interfaz
                    cCompra.entidad.IdProveedor = cCompra.entidadTitular.Id
                    cCompra.entidad.Proveedor = cCompra.entidadTitular.NombreRazon
                    LabelIdCliente.Text = cCompra.entidad.IdProveedor
                    LabelCliente.Text = cCompra.entidad.Proveedor
                    ' Runs only for a document already in the database. The discount and IRPF
                    ' handlers call ActualizarTotal with the opposite pair of flags.
                    If cCompra.entidad.Id > 0 AndAlso Not cCompra.ActualizarTotal(True, False) Then Mensajin("ERROR AL ACTUALIZAR LOS TOTALES DEL DOCUMENTO")
                End If
            End If

            ' The picker is disposed whether or not a supplier was chosen.
            cForm.Dispose()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButtonSeleccionar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSeleccionar.Click
        SeleccionarTitular()
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------

    'CAPUTAR FICHA DE CLIENTE: Abrir ficha

    Private Sub LabelFichaCliente_Click(sender As System.Object, e As System.EventArgs) Handles LabelFichaCliente.Click

        'Estas fichas son unicas
        '1,"CONTADO" es el primero en el sistema
        'Comprobar si ya existe y abrirla.

        Dim idFichaProveedor As Integer = cCompra.entidad.IdProveedor

        ' Ids 0 and 1 open nothing, so only a real supplier's card can be opened from here.
        If idFichaProveedor > 1 Then

            Me.Cursor = Cursors.WaitCursor

            'Recuperada y mostrada
            'Buscar ficha de cliente abierta
            For Each cForm As Form In FormMain.MdiChildren
                ' The MDI child's Name works as a key, so a supplier's card is opened only once;
                ' for example supplier 42 maps to "Proveedor42", and a second click just restores
                ' and raises that window.
                If cForm.Name = String.Format("Proveedor{0}", idFichaProveedor) Then
                    cForm.WindowState = FormWindowState.Normal
                    cForm.BringToFront()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next

            'UsuarioID
            Dim usuario As KeyValuePair(Of Integer, String) = ComboBoxUsuario.SelectedItem

            Dim formProveedor As New FormProveedorFicha
            formProveedor.Name = String.Format("Proveedor{0}", cCompra.entidad.IdProveedor)
            formProveedor.cAsociada.entidad.Id = cCompra.entidad.IdProveedor
            formProveedor.MdiParent = FormMain
            formProveedor.Show()
            formProveedor.BringToFront()

            Me.Cursor = Cursors.Default

        End If


    End Sub

    ''' <summary>
    ''' Opens the warehouse list in capture mode. The selected row, together with the quantity
    ''' entered in the dialog, fills cLinea and the editor boxes. The IdArticulo set here is what
    ''' grouping in GestionaLineaGrid later matches on.
    ''' </summary>
    Private Sub ButtonLineaAlmacen_Click(sender As Object, e As System.EventArgs) Handles ButtonLineaAlmacen.Click

        Me.Cursor = Cursors.WaitCursor

        Dim cFormAlmacen As New FormAlmacen
        cFormAlmacen.quienLlama = "COMPRAS"
        cFormAlmacen.modoCaptura = True
        cFormAlmacen.ShowDialog()

        ' RegistroSeleccionado is Nothing when the dialog closes without a choice; the editor is
        ' left untouched and the dialog is still disposed.
        If Not cFormAlmacen.RegistroSeleccionado Is Nothing Then


            With cLinea
                ' Cells are read by column name from the dialog's selected row; the rate comes
                ' from its IgicCompra column.
                .IdArticulo = CInt(cFormAlmacen.RegistroSeleccionado.Cells("Id").Value)
                .Codigo = CStr(cFormAlmacen.RegistroSeleccionado.Cells("Codigo").Value)
                .Concepto = CStr(cFormAlmacen.RegistroSeleccionado.Cells("Descripcion").Value)
                .Cantidad = cFormAlmacen.cantidad
                .PC = CSng(cFormAlmacen.RegistroSeleccionado.Cells("PC").Value)
                .Impuesto = CSng(cFormAlmacen.RegistroSeleccionado.Cells("IgicCompra").Value)

            End With


            TextBoxCodigo.Text = cLinea.Codigo
            TextBoxConcepto.Text = cLinea.Concepto
            ' Each box keeps the numeric value in Tag and the text in Text; ButtonLineaAceptar
            ' later builds the line from the Tags.
            TextBoxCantidad.Tag = cLinea.Cantidad
            TextBoxCantidad.Text = cLinea.Cantidad
            TextBoxPVP.Tag = cLinea.PC
            TextBoxPVP.Text = cLinea.PC.ToString
            TextBoxDto.Tag = 0
            TextBoxDto.Text = "0"
            ComboBoxImpuesto.SelectedItem = cLinea.Impuesto

            'Presentar el importe
            PresentaImporteLinea()

            ButtonLineaAceptar.Focus()


        End If

        cFormAlmacen.Dispose()

        Me.Cursor = Cursors.Default

    End Sub


#End Region

#Region "GESTIONAR LÍNEA"

    ''' <summary>
    ''' Validates quantity, discount and PC from the editor boxes and sets cLinea.Importe to (PC −
    ''' PC × Dto / 100) × Cantidad. For example, quantity 3, PC 10 and discount 20 give (10 − 2) × 3
    ''' = 24. On the first invalid field it shows a message, clears and focuses that box, and
    ''' returns False.
    ''' </summary>
    Private Function CalcularLinea() As Boolean

        Dim ValorCadena As String = ""
        Dim valorCadenaPVP As String = ""
        Dim valorCadenaDto As String = ""
        Dim Cantidad As Single = 0
        Dim PVP As Single = 0
        Dim Dto As Single = 0


        ' The raw Text is read here; the Tags are refreshed only later by PresentaImporteLinea,
        ' after validation succeeds.
        ValorCadena = TextBoxCantidad.Text
        valorCadenaPVP = TextBoxPVP.Text
        valorCadenaDto = TextBoxDto.Text


        'Cantidad

        If ValorCadena.Length = 0 Then
            ' An empty quantity defaults to 1 and is written back to the box.
            ValorCadena = "1"
            Cantidad = 1
            TextBoxCantidad.Tag = 1
            TextBoxCantidad.Text = "1"
        End If

        'Descuento

        If valorCadenaDto.Length = 0 Then
            ' An empty discount defaults to 0.
            valorCadenaDto = "0"
            Dto = 0
            TextBoxDto.Tag = 0
            TextBoxDto.Text = "0"
        End If

        'PC
        If valorCadenaPVP.Length = 0 Then
            'mensajin
            Mensajin("PVP NO VÁLIDO")
            ' An empty PC is the only blank field that is an error; the box is set to 0 and
            ' focused.
            TextBoxPVP.Tag = 0
            TextBoxPVP.Text = "0"
            TextBoxPVP.Focus()
            Return False
        End If


        'Cantidad:  3 números y 2 decimales
        ValorCadena = ValorCadena.Replace(".", ",")
        ' Dots become commas before parsing, so whichever separator the user types reaches
        ' TryParse as a comma.
        valorCadenaPVP = valorCadenaPVP.Replace(".", ",")
        valorCadenaDto = valorCadenaDto.Replace(".", ",")


        Try

            ' Checks run in a fixed order (quantity, then discount, then PC), so only the first
            ' bad field is reported.
            If Not Single.TryParse(ValorCadena, Cantidad) Then
                Mensajin("CANTIDAD NO VÁLIDA")
                TextBoxCantidad.Tag = 0
                TextBoxCantidad.Text = ""
                TextBoxCantidad.Focus()
                Return False
            End If

            If Not Single.TryParse(valorCadenaDto, Dto) Then
                Mensajin("DESCUENTO NO VÁLIDO")
                TextBoxDto.Tag = 0
                TextBoxDto.Text = ""
                TextBoxDto.Focus()
                Return False

            ElseIf Dto > 100 Or Dto < 0 Then
                Mensajin("DESCUENTO NO VÁLIDO")
                TextBoxDto.Tag = 0
                TextBoxDto.Text = ""
                TextBoxDto.Focus()
                Return False

            End If

            'PVP

            If Not Single.TryParse(valorCadenaPVP, PVP) Then
                Mensajin("PC NO VÁLIDO")
                TextBoxPVP.Tag = 0
                TextBoxPVP.Text = ""
                TextBoxPVP.Focus()
                Return False
            ElseIf PVP < 0 Then
                ' A negative PC is rejected, while zero is accepted and produces a zero amount.
                Mensajin("PC NO VÁLIDO")
                TextBoxPVP.Tag = 0
                TextBoxPVP.Text = ""
                TextBoxPVP.Focus()
                Return False
            End If

            'PVP
            cLinea.Importe = ((PVP - (PVP * (Dto / 100))) * Cantidad) 'Este valor será usado luego

            Return True

        Catch ex As Exception
            ' Any unexpected error is shown and logged, and the method then falls through to
            ' return False.
            Mensajin("ERROR AL CALCULAR LA LÍNEA DEL DOCUMENTO")
            SalvarError("FormDCompra->CalcularLinea" & vbCrLf & ex.Message)
        End Try


        Return False
    End Function

    ''' <summary>
    ''' Leaving the quantity box with blank text puts back the default of 1 and recomputes the
    ''' amount, so the amount label follows the boxes.
    ''' </summary>
    Private Sub TextBoxCantidad_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxCantidad.LostFocus

        Dim cajaTextoActual As TextBox = CType(sender, TextBox)

        cajaTextoActual.BackColor = Color.White

        If cajaTextoActual.Text.Trim.Length = 0 Then
            cajaTextoActual.Tag = 1
            cajaTextoActual.Text = "1"
        End If

        PresentaImporteLinea()

    End Sub

    ''' <summary>
    ''' A blank discount becomes 0 before the amount is recomputed.
    ''' </summary>
    Private Sub TextBoxDto_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxDto.LostFocus

        Dim cajaTextoActual As TextBox = CType(sender, TextBox)

        cajaTextoActual.BackColor = Color.White

        If cajaTextoActual.Text.Trim.Length = 0 Then
            cajaTextoActual.Tag = 0
            cajaTextoActual.Text = "0"
        End If

        PresentaImporteLinea()


    End Sub

    ''' <summary>
    ''' A blank PC becomes 0 here rather than an error, so leaving the box empty gives a zero-priced
    ''' line.
    ''' </summary>
    Private Sub TextBoxPVP_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxPVP.LostFocus

        Dim cajaTextoActual As TextBox = CType(sender, TextBox)

        cajaTextoActual.BackColor = Color.White

        If cajaTextoActual.Text.Trim.Length = 0 Then
            cajaTextoActual.Tag = 0
            cajaTextoActual.Text = "0"
        End If

        PresentaImporteLinea()


    End Sub

    ''' <summary>
    ''' Fills in the defaults, then validates through CalcularLinea. On success it writes the
    ''' normalised values back to each box's Tag and Text and shows the amount. On failure it clears
    ''' LabelImporte. ButtonLineaAceptar reads the Tags set here, so it calls this method first.
    ''' </summary>
    Private Function PresentaImporteLinea() As Boolean

        Dim ValorCadena As String = ""
        Dim valorCadenaPVP As String = ""
        Dim valorCadenaDto As String = ""

        'Comprobar la integridad y calcular el importe de la linea
        'Cantidad

        ValorCadena = TextBoxCantidad.Text.Trim
        valorCadenaPVP = TextBoxPVP.Text.Trim
        valorCadenaDto = TextBoxDto.Text.Trim

        'Cantidad

        If ValorCadena.Length = 0 Then
            ' Same defaults as CalcularLinea, applied before the comma conversion so that
            ' conversion sees the final strings.
            ValorCadena = "1"
            TextBoxCantidad.Tag = 1
            TextBoxCantidad.Text = "1"
        End If

        'Descuento

        If valorCadenaDto.Length = 0 Then
            valorCadenaDto = "0"
            TextBoxDto.Tag = 0
            TextBoxDto.Text = "0"
        End If

        'PC
        If valorCadenaPVP.Length = 0 Then
            ' An empty PC returns False silently; the messages come only from CalcularLinea.
            Return False
        End If


        'Cantidad: 3 números y 2 decimales

        ValorCadena = ValorCadena.Replace(".", ",")
        ' Dots become commas in the local copies, which are written back to the boxes on success;
        ' for example "2.5" reappears as "2,5".
        valorCadenaPVP = valorCadenaPVP.Replace(".", ",")
        valorCadenaDto = valorCadenaDto.Replace(".", ",")

        ' After the defaults above, all three strings are non-empty whenever PC is, so this test
        ' passes in every case that reaches it.
        If Not String.IsNullOrEmpty(ValorCadena) And Not String.IsNullOrEmpty(valorCadenaPVP) And Not String.IsNullOrEmpty(valorCadenaDto) Then

            ' CalcularLinea re-reads the boxes, which now hold the defaults set above.
            If CalcularLinea() Then
                ' The Tags receive the parsed Singles that ButtonLineaAceptar copies into cLinea.
                TextBoxCantidad.Tag = CSng(ValorCadena)
                TextBoxCantidad.Text = ValorCadena
                TextBoxPVP.Tag = CSng(valorCadenaPVP)
                TextBoxPVP.Text = valorCadenaPVP
                TextBoxDto.Tag = CSng(valorCadenaDto)
                TextBoxDto.Text = valorCadenaDto
                LabelImporte.Tag = cLinea.Importe
                ' The label is rounded to gNumDecimales for display, while the Tag keeps the
                ' unrounded Single.
                LabelImporte.Text = FormatNumber(cLinea.Importe, gNumDecimales, , , )
                Return True
            Else
                LabelImporte.Tag = 0
                LabelImporte.Text = ""
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Enter moves focus along quantity, PC, discount and then the accept button (see the two
    ''' handlers below), and each move triggers the LostFocus recalculation.
    ''' </summary>
    Private Sub TextBoxCantidad_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxCantidad.KeyUp
        If e.KeyCode = Keys.Return Then
            TextBoxPVP.Focus()
        End If
    End Sub

    Private Sub TextBoxDto_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxDto.KeyUp
        If e.KeyCode = Keys.Return Then
            ButtonLineaAceptar.Focus()
        End If
    End Sub

    Private Sub TextBoxPVP_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxPVP.KeyUp
        If e.KeyCode = Keys.Return Then
            TextBoxDto.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Guards run in order: the usage licence, the amount recomputation, a non-empty amount, and a
    ''' required concept. The boxes are then copied into cLinea, whose IdArticulo and IdReferencia
    ''' were set earlier by a lookup or double-click. Only when GestionaLineaGrid succeeds are edit
    ''' mode closed and the editor reset; on failure the entered values stay so the user can correct
    ''' them.
    ''' </summary>
    Private Sub ButtonLineaAceptar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLineaAceptar.Click

        Me.Cursor = Cursors.WaitCursor

        ' Each early exit resets the cursor itself, because the final reset is skipped.
        If Not ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' This recomputation refreshes the Tags read below, even if the last box changed without
        ' losing focus.
        If Not PresentaImporteLinea() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If String.IsNullOrEmpty(LabelImporte.Text) Then
            Mensajin("HAY UN ERROR EN LA LÍNEA")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If String.IsNullOrEmpty(TextBoxConcepto.Text.Trim) Then
            Mensajin("AL MENOS EL CONCEPTO ES OBLIGATORIO PARA ACEPTAR LA LÍNEA")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Finalmente... agregar al grid
        'El IdArticulo ya se ha pasado a trves de la clase
        'Comprobar que la instancia no esta repetida

        With cLinea
            ' Text fields are trimmed; numeric fields come from the Tags, never from the displayed
            ' text.
            .Referencia = TextBoxReferencia.Text.Trim
            .Codigo = TextBoxCodigo.Text.Trim
            .Concepto = TextBoxConcepto.Text.Trim
            .Cantidad = CSng(TextBoxCantidad.Tag)
            .PC = CSng(TextBoxPVP.Tag)
            .Descuento = CSng(TextBoxDto.Tag)
            .Importe = CSng(LabelImporte.Tag) 'Cálculo del método calcularLinea
            ' The line takes the rate showing in the combo, so the user can override the rate
            ' suggested by the article.
            .Impuesto = CSng(ComboBoxImpuesto.SelectedItem)
        End With


        ' GestionaLineaGrid chooses between insert and update from indiceLinea and writes to the
        ' database when the document is saved.
        If GestionaLineaGrid() Then
            ' A visible cancel button means a row was opened by double-click, which disabled and
            ' tinted the grid; that state is undone here.
            If ButtonCancelarEdicionLinea.Visible Then
                ButtonCancelarEdicionLinea.Visible = False
                DgvLineas.BackgroundColor = Color.DarkGray
                DgvLineas.Enabled = True
            End If

            ' Reset only after success, so a failed accept keeps the line and indiceLinea for
            ' another try.
            ReseteaLinea()

            'Reset manual
            TextBoxCodigo.Focus()


        End If

        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Returns the editor to the new-line state. Fresh instances mean no Id, IdArticulo or
    ''' IdReferencia carries over to the next line. With indiceLinea at -1 the next accept inserts a
    ''' row, or merges one if grouping finds the article.
    ''' </summary>
    Private Sub ReseteaLinea()

        indiceLinea = -1

        ' Both objects are replaced rather than cleared, so any earlier reference to the old line
        ' is left as it was.
        cLinea = New ClassEntidadLinea
        cLineaOld = New ClassEntidadLinea

        TextBoxCodigo.Text = cLinea.Codigo
        TextBoxReferencia.Text = cLinea.Referencia
        TextBoxConcepto.Text = cLinea.Concepto
        TextBoxCantidad.Tag = cLinea.Cantidad
        TextBoxPVP.Tag = cLinea.PC
        TextBoxDto.Tag = cLinea.Descuento
        LabelImporte.Tag = cLinea.Importe

        ' Quantity and PC are left blank for typing, and the discount shows 0; the Tags above hold
        ' the fresh entity's defaults.
        TextBoxCantidad.Text = ""
        TextBoxPVP.Text = ""
        TextBoxDto.Text = "0"
        LabelImporte.Text = ""

        ' Puts the rate back to the zero entry added first at load time.
        ComboBoxImpuesto.SelectedIndex = 0


    End Sub

    '--------------------------------------------------------------------------------------------------

    Private Function GestionaLineaGrid() As Boolean

        ' salida stays False on every early return and becomes True only at the end of a fully
        ' successful path. The caller resets the editor only on True.
        Dim salida As Boolean = False
        Dim grid As DataGridView = DgvLineas

        Dim huboCambioPorAgrupacion As Boolean = False

        Try
            'Buscar si ya existe la linea
            If gAgruparElementosDocumento And indiceLinea = -1 And cLinea.IdArticulo > 0 Then
                ' With gAgruparElementosDocumento on, a new line for an article already in the
                ' grid turns into an update of the first row with that IdArticulo. Lines without
                ' an article (IdArticulo 0) never group.
                indiceLinea = ExisteArticuloDGV(cLinea.IdArticulo)
                If indiceLinea > -1 Then
                    'Para trabajar posteriormente
                    cLinea.Id = CInt(grid.Rows(indiceLinea).Cells("Id").Value)

                    'Backup
                    cLineaOld.IdArticulo = CInt(grid.Rows(indiceLinea).Cells("IdArticulo").Value)
                    ' The merged row's current values are copied into cLineaOld, reading Tags for
                    ' the numbers, so the database update sees the row as it was before the merge.
                    cLineaOld.IdReferencia = CInt(grid.Rows(indiceLinea).Cells("IdReferencia").Value)
                    cLineaOld.Referencia = CStr(grid.Rows(indiceLinea).Cells("Referencia").Value)
                    cLineaOld.Codigo = CStr(grid.Rows(indiceLinea).Cells("Codigo").Value)
                    cLineaOld.Concepto = CStr(grid.Rows(indiceLinea).Cells("Concepto").Value)
                    cLineaOld.Cantidad = CSng(grid.Rows(indiceLinea).Cells("Cantidad").Tag)
                    cLineaOld.PC = CSng(grid.Rows(indiceLinea).Cells("PC").Tag)
                    cLineaOld.Descuento = CSng(grid.Rows(indiceLinea).Cells("Descuento").Tag)
                    cLineaOld.Impuesto = CSng(grid.Rows(indiceLinea).Cells("Impuesto").Tag)

                    ' Tells the update branch to add quantities rather than replace them, and to
                    ' roll back on failure.
                    huboCambioPorAgrupacion = True
                End If
            End If

            ' New-line path. The row is added first and the totals recomputed. If the totals fail,
            ' or the database insert fails for a saved document, the row is removed and the totals
            ' are recomputed again so the screen matches the previous state.
            If indiceLinea = -1 Then
                'NUEVA LÍNEA 
                If InsertarLineaGrid() Then
                    'Calcular total
                    If Not CalcularTotal() Then
                        LabTotalConIgic.Text = "ERROR"
                        If EliminarLineaGrid() Then
                            CalcularTotal()
                        End If
                        Return salida

                    Else
                        'El total se ha calculado.
                        If cCompra.entidad.Id > 0 Then 'ya existe en la DB
                            'Insertar en la BBDD

                            Dim tmpIdNuevaLineaCompra As Integer = cCompra.InsertarLinea(cLinea)
                            ' An Id below 1 is taken as a failed insert.
                            If tmpIdNuevaLineaCompra < 1 Then

                                Mensajin("ERROR AL INSERTAR LA LÍNEA")

                                If EliminarLineaGrid() Then
                                    CalcularTotal()
                                End If

                                Return salida

                            Else
                                'idLinea
                                grid.Item("Id", indiceLinea).Value = tmpIdNuevaLineaCompra
                                grid.Item("IdArticulo", indiceLinea).Value = cLinea.IdArticulo
                            End If


                        End If


                    End If

                Else
                    'SALIR DEL PROCEDIMIENTO
                    Return salida

                End If
            Else
                'ACTUALIZAR LÍNEA GRID


                'NOTA: En cLineaOld la cantidad debe venir acumulada del grid

                'Para asignar al grid
                Dim nuevaCantidad As Single = 0
                ' Update path. With grouping, the new quantity is the row's quantity plus the
                ' entered one, and the amount is recomputed over that whole quantity with the
                ' entered PC and discount. For example, 2 units already in the row plus 3 entered
                ' at PC 10 with a 10% discount give 5 units and (10 − 1) × 5 = 45.
                Dim nuevoImporte As Single = 0

                'Backup del grid
                Dim viejaCantidad As Single = 0
                Dim viejoImporte As Single = 0

                'Reglas generales, no está agrupado (ni tan siquiera para una fila)
                If huboCambioPorAgrupacion Then

                    'NOTA: Debe estar ya acumulado en el grid
                    ' cLinea.cantidad Y cLinea.importe  

                    viejaCantidad = CSng(grid.Item("Cantidad", indiceLinea).Tag)
                    viejoImporte = CSng(grid.Item("Importe", indiceLinea).Tag)

                    ' cLinea now carries the accumulated quantity, so the database record stores
                    ' the combined figure.
                    nuevaCantidad = viejaCantidad + cLinea.Cantidad 'Esto es el acumulado, pues la cantidad reside en cLinea
                    nuevoImporte = (cLinea.PC - (cLinea.PC * (cLinea.Descuento / 100))) * nuevaCantidad 'Acumulado
                    cLinea.Cantidad = nuevaCantidad 'Para que en la base de datos el registro tenga la cantidad correcta
                    cLinea.Importe = nuevoImporte


                Else 'La linea no esta presente

                    'La cantidad la trae la clase
                    nuevaCantidad = cLinea.Cantidad
                    ' An edit opened by double-click keeps the quantity and amount exactly as
                    ' entered.
                    nuevoImporte = cLinea.Importe

                End If

                ' Quantity and amount come from the arguments, so the same call can later write
                ' the pre-merge values back.
                If ActualizarLineaGrid(nuevaCantidad, nuevoImporte) Then

                    'Calcular total


                    If Not CalcularTotal() Then
                        LabTotalConIgic.Text = "ERROR"
                        'revertir al estado original
                        If huboCambioPorAgrupacion Then
                            ' Only a merge is rolled back: the row's earlier quantity and amount
                            ' are rewritten and the totals recomputed.
                            If ActualizarLineaGrid(viejaCantidad, viejoImporte) Then
                                CalcularTotal()
                            End If
                        End If
                        Return salida
                    Else
                        If cCompra.entidad.Id > 0 Then ' ya existe en la DB

                            ' ActualizarLinea receives both the new line and the pre-change copy.
                            If Not cCompra.ActualizarLinea(cLinea, cLineaOld) Then
                                Mensajin("ERROR AL ACTUALIZAR LA LÍNEA")

                                'revertir al estado original
                                If huboCambioPorAgrupacion Then
                                    If ActualizarLineaGrid(viejaCantidad, viejoImporte) Then
                                        CalcularTotal()
                                    End If
                                End If
                                Return salida
                            End If

                        End If

                    End If

                Else
                    'SALIR DEL PROCEDIMIENTO
                    Return salida
                End If

            End If

            ' Reached only when every step of the chosen path succeeded.
            salida = True

        Catch ex As Exception
            ' Unexpected errors are shown and logged, and the method returns False.
            Mensajin("ERROR AL GESTIONAR LA LÍNEA")
            SalvarError("FormDCompra->GestionaLineaGrid" & vbCrLf & ex.Message)
        End Try


        Return salida

    End Function

    ''' <summary>
    ''' Appends a row filled from cLinea and points indiceLinea at it, so the rest of
    ''' GestionaLineaGrid works on the new row. The Id is 0 until a saved document's insert returns
    ''' the database Id.
    ''' </summary>
    Private Function InsertarLineaGrid() As Boolean
        Try

            Dim grid As DataGridView = DgvLineas
            Dim r As Integer = 0 'Posición de la nueva fila en el grid


            ' Rows.Add returns the new row's index; cells are then addressed by the column names
            ' created in GenerarColumnasGridLineas.
            r = grid.Rows.Add()
            Dim filaLinea As New DataGridViewRow
            filaLinea = grid.Rows(r)

            ' IdDocumento takes the header Id, which is 0 for an unsaved document.
            filaLinea.Cells("Id").Value = cLinea.Id
            filaLinea.Cells("IdDocumento").Value = cCompra.entidad.Id
            filaLinea.Cells("IdArticulo").Value = cLinea.IdArticulo
            filaLinea.Cells("IdReferencia").Value = cLinea.IdReferencia
            filaLinea.Cells("Referencia").Value = cLinea.Referencia
            filaLinea.Cells("Codigo").Value = cLinea.Codigo
            filaLinea.Cells("Concepto").Value = cLinea.Concepto
            ' Tags hold the raw Singles that CalcularTotal and the edit handlers read back; the
            ' Values set below are only for display.
            filaLinea.Cells("Cantidad").Tag = cLinea.Cantidad
            filaLinea.Cells("PC").Tag = cLinea.PC
            filaLinea.Cells("Descuento").Tag = cLinea.Descuento
            filaLinea.Cells("Impuesto").Tag = cLinea.Impuesto
            filaLinea.Cells("Importe").Tag = cLinea.Importe
            filaLinea.Cells("Cantidad").Value = cLinea.Cantidad
            filaLinea.Cells("PC").Value = cLinea.PC
            ' Discount, rate and amount are stored as text pre-formatted to gNumDecimales, while
            ' quantity and PC keep numeric values.
            filaLinea.Cells("Descuento").Value = FormatNumber(cLinea.Descuento, gNumDecimales, , , )
            filaLinea.Cells("Impuesto").Value = FormatNumber(cLinea.Impuesto, gNumDecimales, , , )
            filaLinea.Cells("Importe").Value = FormatNumber(cLinea.Importe, gNumDecimales, , , )

            ' Later steps in GestionaLineaGrid, and EliminarLineaGrid on rollback, rely on this
            ' index.
            indiceLinea = r

            Return True

        Catch ex As Exception
            Mensajin("ERROR AL INSERTAR LA LÍNEA EN LA REJILLA")
            SalvarError("FormDCompra->InsertarLineaGrid" & vbCrLf & ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Rewrites row indiceLinea from cLinea, except that quantity and amount come from the
    ''' arguments. The row's Id and IdDocumento are left as they are.
    ''' </summary>
    Private Function ActualizarLineaGrid(ByVal nuevaCantidad As Single, ByVal nuevoImporte As Single) As Boolean
        Try

            Dim grid As DataGridView = DgvLineas
            'Las lineas del grid existen, no hay nada que pasear ni por agrupamiento ni de cantidades
            'El agrupamiento y cantidades se gestionan antes de llamar al método de actualizar.

            grid.Item("IdArticulo", indiceLinea).Value = cLinea.IdArticulo
            grid.Item("Codigo", indiceLinea).Value = cLinea.Codigo
            grid.Item("IdReferencia", indiceLinea).Value = cLinea.IdReferencia
            grid.Item("Referencia", indiceLinea).Value = cLinea.Referencia
            ' Tag and Value are both updated, so calculations and display agree.
            grid.Item("Cantidad", indiceLinea).Tag = nuevaCantidad 'Cuando agrupa es la cantidad acumulada
            grid.Item("Cantidad", indiceLinea).Value = nuevaCantidad 'Cuando agrupa es la cantidad acumulada
            grid.Item("Importe", indiceLinea).Tag = nuevoImporte
            grid.Item("Importe", indiceLinea).Value = FormatNumber(nuevoImporte, gNumDecimales, , , )
            grid.Item("Concepto", indiceLinea).Value = cLinea.Concepto
            grid.Item("PC", indiceLinea).Tag = cLinea.PC
            grid.Item("Descuento", indiceLinea).Tag = cLinea.Descuento
            grid.Item("Impuesto", indiceLinea).Tag = cLinea.Impuesto

            grid.Item("PC", indiceLinea).Value = cLinea.PC
            grid.Item("Descuento", indiceLinea).Value = FormatNumber(cLinea.Descuento, gNumDecimales, , , )
            grid.Item("Impuesto", indiceLinea).Value = FormatNumber(cLinea.Impuesto, gNumDecimales, , , )

            Return True

        Catch ex As Exception
            Mensajin("ERROR AL ACTUALIZAR LA LÍNEA EN LA REJILLA")
            SalvarError("FormDCompra->ActualizarLineaGrid" & vbCrLf & ex.Message)
        End Try

        Return False

    End Function

    '--------------------------------------------------------------------------------------------------

    'CREAR COLUMNAS GRID

    Private Sub GenerarColumnasGridLineas()

        ' Builds the line columns. Four hidden columns carry the Ids, and the visible ones are
        ' right-aligned numbers. Cantidad and PC hold Singles, so the N2 format governs how they
        ' appear. The other numeric columns receive text already formatted by FormatNumber.
        Dim grid As DataGridView = DgvLineas
        Dim columnaTextBox As DataGridViewTextBoxColumn = Nothing

        'COLUMNAS LINEA ------------------------------------------------------------------------------------------------
        columnaTextBox = New DataGridViewTextBoxColumn
        ' The column names here are the keys every method uses for cells, Tags and lookups, and
        ' PresentarLineasDocumento uses the same names for the DataTable columns.
        columnaTextBox.Name = "Id"
        columnaTextBox.Visible = False
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "IdDocumento"
        columnaTextBox.Visible = False
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "IdArticulo"
        columnaTextBox.Visible = False
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "IdReferencia"
        columnaTextBox.Visible = False
        grid.Columns.Add(columnaTextBox)


        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Referencia"
        columnaTextBox.HeaderText = "REFERENCIA"
        columnaTextBox.Width = 80
        ' No column sorts, so rows stay in the order they were added.
        columnaTextBox.SortMode = DataGridViewColumnSortMode.NotSortable
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Codigo"
        columnaTextBox.HeaderText = "CODIGO"
        columnaTextBox.Width = 80
        columnaTextBox.SortMode = DataGridViewColumnSortMode.NotSortable
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Concepto"
        columnaTextBox.HeaderText = "CONCEPTO"
        columnaTextBox.Width = 380
        columnaTextBox.SortMode = DataGridViewColumnSortMode.NotSortable
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Cantidad"
        columnaTextBox.HeaderText = "CAN."
        columnaTextBox.Width = 50
        ' Numeric columns are right-aligned so figures line up.
        With columnaTextBox
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "N2"
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "PC"
        columnaTextBox.HeaderText = "PC"
        columnaTextBox.Width = 80
        With columnaTextBox
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "N2"
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        grid.Columns.Add(columnaTextBox)


        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Descuento"
        columnaTextBox.HeaderText = "%DTO."
        columnaTextBox.Width = 55
        With columnaTextBox
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "N2"
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        grid.Columns.Add(columnaTextBox)

        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Impuesto"
        columnaTextBox.HeaderText = "IMP."
        columnaTextBox.Width = 55
        With columnaTextBox
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        grid.Columns.Add(columnaTextBox)


        columnaTextBox = New DataGridViewTextBoxColumn
        columnaTextBox.Name = "Importe"
        columnaTextBox.HeaderText = "IMPORTE"
        columnaTextBox.Width = 80
        With columnaTextBox
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "N2"
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        grid.Columns.Add(columnaTextBox)


    End Sub

    '--------------------------------------------------------------------------------------------------------


    Private Sub DgvLineas_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvLineas.CellDoubleClick
        ' Opens a row for editing. It copies the row into cLinea and into a separate cLineaOld,
        ' fills the editor from them, and then disables and tints the grid. The grid stays locked
        ' until the line is accepted, cancelled or deleted.
        Dim grid As DataGridView = CType(sender, DataGridView)

        ' Header clicks report index -1 and are ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then

            ' A real index makes the next accept take the update path, which also skips grouping.
            indiceLinea = grid.CurrentRow.Index

            ' Numbers are read from the Tags, so the editor gets the unformatted values.
            cLinea.Id = CInt(grid.CurrentRow.Cells("Id").Value)
            cLinea.IdDocumento = cCompra.entidad.Id
            cLinea.IdArticulo = CInt(grid.CurrentRow.Cells("IdArticulo").Value)
            cLinea.IdReferencia = CInt(grid.CurrentRow.Cells("IdReferencia").Value)
            cLinea.Referencia = CStr(grid.CurrentRow.Cells("Referencia").Value)
            cLinea.Codigo = CStr(grid.CurrentRow.Cells("Codigo").Value)
            cLinea.Concepto = CStr(grid.CurrentRow.Cells("Concepto").Value)
            cLinea.Cantidad = CSng(grid.CurrentRow.Cells("Cantidad").Tag)
            cLinea.PC = CSng(grid.CurrentRow.Cells("PC").Tag)
            cLinea.Descuento = CSng(grid.CurrentRow.Cells("Descuento").Tag)
            cLinea.Impuesto = CSng(grid.CurrentRow.Cells("Impuesto").Tag)
            cLinea.Importe = CSng(grid.CurrentRow.Cells("Importe").Tag)

            TextBoxReferencia.Text = cLinea.Referencia
            TextBoxCodigo.Text = cLinea.Codigo
            TextBoxConcepto.Text = cLinea.Concepto
            TextBoxCantidad.Tag = cLinea.Cantidad
            TextBoxPVP.Tag = cLinea.PC
            TextBoxDto.Tag = cLinea.Descuento
            LabelImporte.Tag = cLinea.Importe

            TextBoxCantidad.Text = CStr(cLinea.Cantidad)
            TextBoxPVP.Text = cLinea.PC.ToString
            TextBoxDto.Text = cLinea.Descuento.ToString
            LabelImporte.Text = FormatNumber(cLinea.Importe, gNumDecimales, , , )

            ComboBoxImpuesto.SelectedItem = cLinea.Impuesto

            ' A new instance keeps cLineaOld separate from cLinea, so editing cLinea cannot change
            ' the copy.
            cLineaOld = New ClassEntidadLinea


            cLineaOld.Id = CInt(grid.CurrentRow.Cells("Id").Value)
            cLineaOld.IdDocumento = cCompra.entidad.Id
            cLineaOld.IdArticulo = CInt(grid.CurrentRow.Cells("IdArticulo").Value)
            cLineaOld.IdReferencia = CInt(grid.CurrentRow.Cells("IdReferencia").Value)
            cLineaOld.Referencia = CStr(grid.CurrentRow.Cells("Referencia").Value)
            cLineaOld.Codigo = CStr(grid.CurrentRow.Cells("Codigo").Value)
            cLineaOld.Concepto = CStr(grid.CurrentRow.Cells("Concepto").Value)
            cLineaOld.Cantidad = CSng(grid.CurrentRow.Cells("Cantidad").Tag)
            cLineaOld.PC = CSng(grid.CurrentRow.Cells("PC").Tag)
            cLineaOld.Descuento = CSng(grid.CurrentRow.Cells("Descuento").Tag)
            cLineaOld.Impuesto = CSng(grid.CurrentRow.Cells("Impuesto").Tag)
            cLineaOld.Importe = CSng(grid.CurrentRow.Cells("Importe").Tag)

            ' The red background and the disabled grid show that a row is open;
            ' ButtonCancelarEdicionLinea becomes visible to end the edit.
            grid.BackgroundColor = Color.IndianRed
            grid.Enabled = False

            ButtonCancelarEdicionLinea.Visible = True

        End If

    End Sub

    Private Sub ButtonCancelarEdicionLinea_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancelarEdicionLinea.Click
        CancelarEdicionLinea()
    End Sub

    ''' <summary>
    ''' Discards the editor contents and unlocks the grid. Changes reach the grid and the database
    ''' only on accept, so there is nothing else to undo.
    ''' </summary>
    Private Sub CancelarEdicionLinea()

        Dim grid As DataGridView = DgvLineas

        ' ReseteaLinea also sets indiceLinea back to -1.
        ReseteaLinea()
        'Situar el índice del grid en false
        grid.BackgroundColor = Color.DarkGray
        grid.Enabled = True
        ButtonCancelarEdicionLinea.Visible = False

        'Reset manual
        TextBoxCodigo.Focus()

    End Sub

#End Region


    ''' <summary>
    ''' Rebuilds every figure from the grid on each call. For each row other than the one being
    ''' deleted, it takes PC less the line discount, multiplies by quantity, applies the global
    ''' discount, adds tax at the row's rate, and accumulates the results per rate. Example: 2 units
    ''' at PC 50, no line discount, rate 7, global discount 10: 100 base, 10 discount, 90 taxed
    ''' base, 6.30 tax, 96.30 subtotal. Returns False only when an exception occurs.
    ''' </summary>
    Public Function CalcularTotal() As Boolean

        Dim Total As Single = 0
        Dim TSuma As Single = 0

        Dim lisTipos As New List(Of Single)

        'BASES IMPONIBLES
        Dim linCantidad As Single = 0
        Dim linImporteDescuento As Single = 0 'Importe del descuento de la línea
        Dim linDescuento As Single = 0 'Descuento
        Dim linPVP As Single = 0
        Dim linTipo As Single = 0 
        Dim linSuma As Single = 0
        Dim linDescuentoGeneralDocumento As Single = 0
        Dim linDescuentoGeneralDocumentoCalculado As Single = 0 'Suma * Descuento general / 100
        Dim linTotalBase As Single = 0
        Dim linBase As Single = 0 'Base tras el descuento general
        Dim linImporteImpuesto As Single = 0
        Dim linSubTotal As Single = 0
        Dim Concepto As String = ""
        Dim indexBase As Integer = 0

        'Basamos el cálculo de la factura en las líneas
        'Inicializamos la lista de bases (Asignacion al DocumentoClass)
        localListaBasesImponibles = New List(Of ClassBaseImponible)

        'Importe de dto general (Sobre suma de bases)
        'Comprobamos si el descuento general está bien calculado.

        If ValidarDtoGlobal(TextBoxDtoGlobal.Text) Then
            ' The global discount's Text is re-validated on every run; an invalid value is
            ' replaced by 0 with a message.
            TextBoxDtoGlobal.Tag = CSng(TextBoxDtoGlobal.Text)
        Else
            Mensajin("EL DESCUENTO DEL DOCUMENTO NO ES VÁLIDO. SE ASIGNA VALOR POR DEFECTO")
            TextBoxDtoGlobal.Tag = 0
            TextBoxDtoGlobal.Text = "0"
        End If

        ' The Tag is read back into a Single for the loop.
        linDescuentoGeneralDocumento = TextBoxDtoGlobal.Tag
        ' The bases grid is cleared first and refilled at the end of a successful run.
        If DataGridViewBases.Rows.Count > 0 Then DataGridViewBases.Rows.Clear()

        'Forzamos la salida del modo edición para forzar los eventos del grid
        DgvLineas.EndEdit()

        Try

            'Recorrer todas las líneas, menos si es alguna que está en proceso de borrado.
            Dim linea As DataGridViewRow
            ' Rows are read in grid order, which also fixes the order of the tax bases.
            For Each linea In DgvLineas.Rows

                ' Skips a saved document's row whose deletion is in progress, so the totals
                ' reflect the line as already gone.
                If linea.Index <> idLineaEnProcesoDeBorrado Then

                    'Datos temporales de la linea que repercuten en los totales
                    linCantidad = 0
                    linImporteDescuento = 0
                    linDescuento = 0
                    linPVP = 0
                    linSuma = 0
                    linTotalBase = 0
                    linBase = 0
                    linTipo = 0
                    linImporteImpuesto = 0
                    linSubTotal = 0
                    indexBase = 0
                    linDescuentoGeneralDocumentoCalculado = 0

                    ' A field counts only when its displayed Value is numeric; the figure itself
                    ' is taken from the Tag. Otherwise the field stays at 0.
                    If Not String.IsNullOrEmpty(linea.Cells("Cantidad").Value) Then
                        If IsNumeric(linea.Cells("Cantidad").Value) Then
                            linCantidad = CSng(linea.Cells("Cantidad").Tag)
                        End If
                    End If

                    If Not String.IsNullOrEmpty(linea.Cells("Descuento").Value) Then
                        If IsNumeric(linea.Cells("Descuento").Value) Then
                            linDescuento = CSng(linea.Cells("Descuento").Tag)
                        End If
                    End If

                    If Not String.IsNullOrEmpty(linea.Cells("PC").Value) Then
                        If IsNumeric(linea.Cells("PC").Value) Then
                            linPVP = CSng(linea.Cells("PC").Tag)
                        End If
                    End If

                    If Not String.IsNullOrEmpty(linea.Cells("Impuesto").Value) Then
                        If IsNumeric(linea.Cells("Impuesto").Value) Then
                            linTipo = CSng(linea.Cells("Impuesto").Tag)
                        End If
                    End If

                    ' Line discounts apply only when the PC is positive and the discount is not
                    ' negative; otherwise the full PC is used.
                    If linDescuento >= 0 And linPVP > 0 Then
                        linImporteDescuento = linPVP * (linDescuento / 100)
                        linSuma = linPVP - linImporteDescuento
                    Else
                        linSuma = linPVP
                    End If

                    'LÓGICA PARA EL CÁLCULO DE DESCUENTOS BONIFICADOS
                    'Suma 100€
                    'Dto linea 0%
                    'Dto general 10%
                    'Base 90€
                    ' + 10% << 99
                    ' + 2% << 101,88
                    '-------------------------------------------------------------------------------------------------------

                    linTotalBase = linSuma * linCantidad
                    ' linBase starts as the undiscounted line total; the global discount reduces
                    ' it below.
                    linBase = linTotalBase

                    'Asignación por defecto de la base no gravada
                    'Primera linea creada
                    indexBase = lisTipos.IndexOf(linTipo)

                    If linDescuentoGeneralDocumento > 0 Then
                        ' The global discount is a percentage of the line total, and tax is
                        ' charged on what remains; for example 100 with 10% gives 90, and 7% of 90
                        ' is 6.30.
                        linDescuentoGeneralDocumentoCalculado = linTotalBase * (linDescuentoGeneralDocumento / 100)
                        linBase -= linDescuentoGeneralDocumentoCalculado
                        linImporteImpuesto = linBase * (linTipo / 100)
                        linSubTotal = linBase + linImporteImpuesto
                    Else
                        linImporteImpuesto = linTotalBase * (linTipo / 100)
                        linSubTotal = linTotalBase + linImporteImpuesto
                    End If
                    'Redondear
                    linTotalBase = Math.Round(linTotalBase, gNumDecimales)
                    ' Each line is rounded before being accumulated. Math.Round rounds half to
                    ' even by default, so two taxes of 0.125 at two decimals add up to 0.24, not
                    ' 0.25.
                    linBase = Math.Round(linBase, gNumDecimales)
                    linDescuentoGeneralDocumentoCalculado = Math.Round(linDescuentoGeneralDocumentoCalculado, gNumDecimales)
                    linImporteImpuesto = Math.Round(linImporteImpuesto, gNumDecimales)
                    linSubTotal = Math.Round(linSubTotal, gNumDecimales)

                    ' Total sums the line totals before the global discount and tax; it is shown
                    ' in LabSuma.
                    Total += linTotalBase 'ACUMULA BASE GRAVADA

                    ' lisTipos and localListaBasesImponibles always grow together, so one index
                    ' addresses both a rate and its base entry.
                    If indexBase = -1 Then ' NO EXISTE ESTE TIPO DE BASE

                        lisTipos.Add(linTipo)


                        'Crear bases imponibles
                        Dim bIn As New ClassBaseImponible
                        bIn.Suma = linTotalBase
                        bIn.Descuento = linDescuentoGeneralDocumentoCalculado
                        bIn.Base = linBase
                        bIn.Tipo = linTipo
                        bIn.Impuesto = linImporteImpuesto
                        bIn.Subtotal = linSubTotal

                        localListaBasesImponibles.Add(bIn)
                    Else
                        ' A rate that already exists accumulates into its entry; for example two
                        ' 7% lines with bases 90 and 45 give a 7% base of 135.
                        localListaBasesImponibles(indexBase).Suma += linTotalBase 'ACUMULA LA SUMA
                        localListaBasesImponibles(indexBase).Descuento += linDescuentoGeneralDocumentoCalculado 'ACUMULA EL DESCUENTO SOBRE LA SUMA
                        localListaBasesImponibles(indexBase).Base += linBase 'ACUMULA LA BASE DESCONTADA
                        localListaBasesImponibles(indexBase).Impuesto += linImporteImpuesto 'ACUMULA EL IGIC CALC
                        localListaBasesImponibles(indexBase).Subtotal += linSubTotal 'ACUMULA EL TOTAL DEL IMPORTE BASE
                    End If

                    'SUMAR A LA SUMA
                    TSuma += linSubTotal

                    'CONCEPTO TEMPORAL
                    Dim linConcepto As String = CStr(linea.Cells("Concepto").Value)
                    ' Line concepts are joined with " + ", skipping empty ones; for example
                    ' "Tornillos + Tuercas".
                    If Not String.IsNullOrEmpty(linConcepto) Then

                        If String.IsNullOrEmpty(Concepto) Then
                            Concepto = linConcepto
                        Else
                            Concepto &= String.Format(" + {0}", linConcepto)
                        End If

                    End If

                End If

            Next

            'Asignar el concepto al documento
            cCompra.entidad.Concepto = Concepto

            ' The document receives the list built in this run.
            cCompra.entidad.ListaBasesImponibles = localListaBasesImponibles

            'Preprocesar totales
            cCompra.entidad.Total = TSuma

            'valida solo para SR
            Dim ImporteRetencion As Single = 0
            ' Retention applies only when gUsarIRPF is set and gPorIRPF is positive. It is the sum
            ' of the discounted bases times gPorIRPF / 100, rounded and subtracted from the total.
            ' For example, bases of 90 at 15% give 13.50, and 96.30 becomes 82.80. The label shows
            ' the amount as negative.
            If gUsarIRPF And gPorIRPF > 0 Then
                'Reducir el impuesto del total
                ImporteRetencion = Math.Round(localListaBasesImponibles.Sum(Function(b) b.Base) * gPorIRPF / 100, gNumDecimales)
                cCompra.entidad.Total -= ImporteRetencion
                LabelImporteIRPF.Text = FormatNumber(ImporteRetencion * -1, gNumDecimales, , , )
            End If
            ' Retencion is 0 whenever the retention branch does not run.
            cCompra.entidad.Retencion = ImporteRetencion

            'Importe pendiente a vencimiento
            If cCompra.entidad.Id > 0 Then 'se actualizará porque existe el documento
                Dim importePendiente As Single = 0
                ' For a saved document, pending equals the new total less the amount already
                ' accounted; for example 82.80 − 50.00 = 32.80. An unsaved document is pending in
                ' full.
                importePendiente = Math.Round(cCompra.entidad.Total - cCompra.entidad.ImporteContable, gNumDecimales)
                cCompra.entidad.Pendiente = importePendiente
            Else
                cCompra.entidad.Pendiente = cCompra.entidad.Total
            End If

            PresentaPanelPendiente()


            'Visualización en el formulario
            LabSuma.Text = FormatNumber(Total, gNumDecimales, , , )
            LabTotalConIgic.Text = FormatNumber(cCompra.entidad.Total, gNumDecimales, , , )

            'Visualización de las bases
            Dim fila As DataGridViewRow = Nothing
            Dim idx As Integer = 0

            ' One bases-grid row per rate, in the order of lisTipos: sum, discount, base, rate,
            ' tax and subtotal.
            For Each item As Single In lisTipos

                fila = New DataGridViewRow
                fila.CreateCells(DataGridViewBases)
                fila.Cells(0).Value = FormatNumber(localListaBasesImponibles(idx).Suma, gNumDecimales, , , )
                fila.Cells(1).Value = FormatNumber(localListaBasesImponibles(idx).Descuento, gNumDecimales, , , )
                fila.Cells(2).Value = FormatNumber(localListaBasesImponibles(idx).Base, gNumDecimales, , , )
                fila.Cells(3).Value = FormatNumber(localListaBasesImponibles(idx).Tipo, gNumDecimales, , , )
                fila.Cells(4).Value = FormatNumber(localListaBasesImponibles(idx).Impuesto, gNumDecimales, , , )
                fila.Cells(5).Value = FormatNumber(localListaBasesImponibles(idx).Subtotal, gNumDecimales, , , )

                DataGridViewBases.Rows.Add(fila)

                idx += 1
            Next

            'MANTENER LAS LIS CREADIAS PARA ENVIARLAS AL PasarLineasTabla

        Catch ex As Exception
            ' On failure the user is told, the full exception is logged, and False is returned.
            ' Callers then show "ERROR" in the total label.
            MsgBox("Se ha producido un error al calcular el total de la factura.", MsgBoxStyle.Critical)
            SalvarError("FormDCompra->CalcularTotal" & vbCrLf & ex.ToString)
            Return False
        End Try

        ' Clears the row highlight the bases grid applies to its current row.
        If DataGridViewBases.Rows.Count > 0 Then
            DataGridViewBases.CurrentRow.Selected = False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Accepts text that parses to a number between 0 and 100 inclusive. It is used for both the
    ''' global discount and the IRPF percentage. CalcularTotal passes the box text unchanged, while
    ''' the LostFocus handlers turn dots into commas first.
    ''' </summary>
    Private Function ValidarDtoGlobal(ByVal contenidoValidar As String) As Boolean

        Dim porDto As Single = 0
        If Single.TryParse(contenidoValidar, porDto) Then
            If porDto > 100 Or porDto < 0 Then
                Return False
            Else
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the index of the first row with the given IdArticulo, or -1 when there is none. The
    ''' caller only asks for Ids above 0, so rows without an article never match.
    ''' </summary>
    Private Function ExisteArticuloDGV(ByVal idArticulo As Integer) As Integer
        For Each linea As DataGridViewRow In DgvLineas.Rows
            If CInt(linea.Cells("IdArticulo").Value) = idArticulo Then
                Return linea.Index
            End If
        Next
        Return -1 'No existe
    End Function

    ''' <summary>
    ''' Saves a new document. After the licence and supplier checks, it asks for confirmation when
    ''' the supplier or invoice number is missing. It then closes any row edit, copies the grid into
    ''' cCompra and validates it, copies header fields from the controls, and saves. On success the
    ''' form is renamed and its lines are reloaded from the database.
    ''' </summary>
    Private Sub ButtonGrabar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGrabar.Click


        Me.Cursor = Cursors.WaitCursor

        ' Every early exit resets the cursor itself.
        If Not ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' While gExigirTitular is True, the save stops here when no supplier or CONTADO (Id 0 or 1) is selected.
        If gExigirTitular AndAlso cCompra.entidad.IdProveedor <= 1 Then
            Mensajin("FALTA EL TITULAR DEL DOCUMENTO")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'COMPROBACIONES PREVIAS AL Grabado DEL DOCUMENTO.

        If cCompra.entidad.IdProveedor = 0 Then
            ' Supplier Id 0 asks for confirmation rather than blocking.
            If MessageBox.Show("No ha seleccionado el proveedor del documento." & vbCrLf & "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' The invoice number is optional once the user confirms.
        If TextBoxNumFactura.Text.Trim.Length = 0 Then
            If MessageBox.Show("No ha cumplimentado el número de factura." & vbCrLf & "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        ' An open row edit is discarded, not applied, before the lines are read.
        If ButtonCancelarEdicionLinea.Visible Then
            CancelarEdicionLinea()
        End If

        'Recuperación de las lineas del grid
        Dim grid As DataGridView = DgvLineas
        ' Commits any in-cell edit so PasarLineasTabla reads the final values.
        grid.EndEdit()

        ' The lines are copied from the grid into the document before ComprobarDocumento checks
        ' them.
        If Not cCompra.PasarLineasTabla(grid) Then
            Me.Cursor = Cursors.Default
            Mensajin("ERROR AL TRASPASAR LAS LÍNEAS")
            Exit Sub

        End If

        ' "NO LINEAS" stops the save, "NO CLIENTE" asks for confirmation, and any other result
        ' continues.
        Dim comporbarDocumento As String = cCompra.ComprobarDocumento()

        Select Case comporbarDocumento

            Case "NO LINEAS"
                Me.Cursor = Cursors.Default
                Mensajin("EL DOCUMENTO NO TIENE LÍNEAS")
                Exit Sub

            Case "NO CLIENTE"
                If MessageBox.Show("El documento no tiene un titular asociado." & vbCrLf & "¿Desea continuar de todas formas?", "Documento sin titular", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Me.Cursor = Cursors.Default
                    Mensajin("SE HA ABORTADO LA GRABACIÓN DEL DOCUMENTO POR FALTA DE TITULAR")
                    Exit Sub
                End If

        End Select

        'Inicializar la entidad del documento con las propiedades del formulario
        cCompra.entidad.PorDescuento = CSng(TextBoxDtoGlobal.Tag)
        ' The date is taken as the short date from the picker, without a time part.
        cCompra.entidad.Fecha = DtpFecha.Value.ToShortDateString()
        cCompra.entidad.NumFactura = TextBoxNumFactura.Text

        ' On failure the form stays in its unsaved state with the save button visible, so the user
        ' can try again.
        If Not cCompra.GrabarNuevoDocumento Then
            Me.Cursor = Cursors.Default
            Mensajin("ERROR AL GRABAR EL DOCUMENTO")
        Else
            ' The MDI child name becomes "C" plus the new Id, for example "C57". The reload that
            ' follows gives each row its database Id for later edits and deletions.
            Me.Name = String.Format("C{0}", cCompra.entidad.Id.ToString)
            'Recargar líneas en el grid por dos motivos
            '1º Para fundamentar el recálculo de los totales tanto frontend como backend
            '2º MOTIVO FUNDAMENTAL: Para dejar todo el grid en modo SOLO LECTURA.
            RecargarLineasDocumento()

            'Cliente, IdCliente tratados inline
            'Actualizar el numero de factura
            LabelDocumento.Text = cCompra.entidad.NumDocumento


            'Prestaciones tras la grabación

            'Ocultar el botón grabar
            ButtonGrabar.Visible = False

        End If

        'Damos paso a las prestaciones como si fuese un documento recuperado.
        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Colours the pending amount, rounded to gNumDecimales: zero is green, above zero is yellow,
    ''' and below zero is red, with the payment button's caption changing to match. For example,
    ''' 0.004 at two decimals counts as zero. The panel is made visible if it was hidden.
    ''' </summary>
    Private Sub PresentaPanelPendiente()

        LabelImportePendiente.Text = FormatNumber(cCompra.entidad.Pendiente, gNumDecimales, , , )

        ' Comparing the rounded value keeps leftover fractions from marking a settled document as
        ' pending.
        If Math.Round(cCompra.entidad.Pendiente, gNumDecimales) = 0 Then
            LabelImportePendiente.BackColor = Color.Green
            LabelImportePendiente.ForeColor = Color.White
            ButtonCobroPago.Text = "VER ASIENTOS CONTABLES"
        ElseIf Math.Round(cCompra.entidad.Pendiente, gNumDecimales) > 0 Then
            LabelImportePendiente.BackColor = Color.Yellow
            LabelImportePendiente.ForeColor = Color.Black
            ButtonCobroPago.Text = "A B O N A R"
        Else
            LabelImportePendiente.BackColor = Color.Red
            LabelImportePendiente.ForeColor = Color.White
            ButtonCobroPago.Text = "C O B R A R"
        End If

        If Not PanelCobrosPagos.Visible Then
            PanelCobrosPagos.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Leaves the grid as it is when the reload fails or returns no rows; otherwise it rebuilds the
    ''' grid from the document's lines.
    ''' </summary>
    Private Sub RecargarLineasDocumento()

        If Not cCompra.ObtenerLineas() Then
            Exit Sub
        End If

        ' An empty result keeps the rows already on screen.
        If cCompra.entidad.LineasDocumento.Rows.Count <= 0 Then
            Exit Sub
        End If
        PresentarLineasDocumento()

    End Sub

    ''' <summary>
    ''' Clears the grid and fills it from cCompra.entidad.LineasDocumento. It uses the same split as
    ''' InsertarLineaGrid: raw values in the Tags and formatted text for discount, rate and amount.
    ''' </summary>
    Private Sub PresentarLineasDocumento()
        Dim grid As DataGridView = DgvLineas
        Dim r As Integer = 0

        ' Clearing first means repeated calls never duplicate rows.
        If grid.Rows.Count > 0 Then grid.Rows.Clear()

        For Each linea As DataRow In cCompra.entidad.LineasDocumento.Rows


            r = grid.Rows.Add()
            Dim fila As New DataGridViewRow
            fila = grid.Rows(r)
            fila.Cells("Id").Value = linea("Id")
            fila.Cells("IdDocumento").Value = linea("IdDocumento")
            fila.Cells("IdArticulo").Value = linea("IdArticulo")
            fila.Cells("IdReferencia").Value = linea("IdReferencia")
            fila.Cells("Referencia").Value = linea("Referencia")
            fila.Cells("Codigo").Value = linea("Codigo")
            fila.Cells("Concepto").Value = linea("Concepto")
            ' The Tags receive the DataRow values directly; calculations convert them with CSng
            ' when reading.
            fila.Cells("Cantidad").Tag = linea("Cantidad")
            fila.Cells("PC").Tag = linea("PC")
            fila.Cells("Descuento").Tag = linea("Descuento")
            fila.Cells("Impuesto").Tag = linea("Impuesto")
            fila.Cells("Importe").Tag = linea("Importe")
            fila.Cells("Cantidad").Value = linea("Cantidad")
            fila.Cells("PC").Value = linea("PC")
            fila.Cells("Descuento").Value = FormatNumber(linea("Descuento"), gNumDecimales, , , )
            fila.Cells("Impuesto").Value = FormatNumber(linea("Impuesto"), gNumDecimales, , , )
            fila.Cells("Importe").Value = FormatNumber(linea("Importe"), gNumDecimales, , , )

        Next

    End Sub

    '-----------------------------------------------------

    Private Sub TextBoxDtoGlobal_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxDtoGlobal.KeyUp
        ' Enter moves focus to the first visible action. Leaving the box fires the LostFocus
        ' handler that recalculates.
        If e.KeyCode = Keys.Return Then
            If ButtonGrabar.Visible Then
                ButtonGrabar.Focus()
            ElseIf ButtonCobroPago.Visible Then
                ButtonCobroPago.Focus()
            Else
                LabTotalConIgic.Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Validates the global discount, formats it, stores it in entidad.PorDescuento and
    ''' recalculates. A saved document also has its totals written. For example, "5.5" becomes Tag
    ''' 5.5 and Text "5,50" with two decimals. Invalid input clears the box and keeps focus in it.
    ''' </summary>
    Private Sub TextBoxDtoGlobal_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxDtoGlobal.LostFocus

        Me.Cursor = Cursors.WaitCursor

        Dim cajaTexto As TextBox = CType(sender, TextBox)

        Dim valor As String = cajaTexto.Text
        ' Dots become commas before validation, as in the line editor.
        valor = valor.Replace(".", ",")

        ' Returning focus to the box keeps the user there until a valid value is entered.
        If Not ValidarDtoGlobal(valor) Then
            Mensajin("DESCUENTO GLOBAL DOCUMENTO NO VÁLIDO")
            cajaTexto.Tag = 0
            cajaTexto.Text = ""
            cajaTexto.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' The Tag holds the number, and the Text is reformatted to gNumDecimales.
        cajaTexto.Tag = CSng(valor)
        cajaTexto.Text = FormatNumber(valor, gNumDecimales, , , )

        'Actualizar el documento si es el caso
        cCompra.entidad.PorDescuento = CSng(cajaTexto.Tag)
        ' CalcularTotal re-reads the Text just formatted and recomputes every base with the new
        ' discount.
        If Not CalcularTotal() Then
            LabTotalConIgic.Text = "ERROR"
        Else
            'Grabar el documento si es el caso
            If cCompra.entidad.Id > 0 Then 'ya existe en la DB
                ' The totals are written only for a document already in the database; an unsaved
                ' one keeps them in memory until it is saved.
                If Not cCompra.ActualizarTotal(False, True) Then
                    Mensajin("ERROR AL ACTUALIZAR LOS TOTALES DEL DOCUMENTO")
                End If
            End If
        End If

        cajaTexto.BackColor = Color.White

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Focused editor fields turn yellow and return to white when left; the handlers below follow
    ''' the same pattern for the other fields.
    ''' </summary>
    Private Sub TextBoxCodigo_GotFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxCodigo.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxCodigo_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxCodigo.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub

    Private Sub TextBoxConcepto_GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxConcepto.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxConcepto_LostFocus(sender As Object, e As System.EventArgs) Handles TextBoxConcepto.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub

    Private Sub TextBoxCantidad_GotFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxCantidad.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxPVP_GotFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxPVP.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxDto_GotFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxDto.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub ComboBoxImpuesto_GotFocus(sender As System.Object, e As System.EventArgs) Handles ComboBoxImpuesto.GotFocus
        CType(sender, ComboBox).BackColor = Color.Yellow
    End Sub

    Private Sub ComboBoxImpuesto_LostFocus(sender As System.Object, e As System.EventArgs) Handles ComboBoxImpuesto.LostFocus
        CType(sender, ComboBox).BackColor = Color.White
    End Sub

    Private Sub TextBoxDtoGlobal_GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxDtoGlobal.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------

    Private Sub TextBoxCodigo_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxCodigo.KeyUp

        'Tabular sobre el campo
        'Si se pulsa enter como tabulador hay que dejar de propagar la señal al grid 'e.SuppressKeyPress = True'

        'Buscar en el almacen el codigo indicado

        Dim cadena As String = CType(sender, TextBox).Text.Trim

        ' Enter with a non-empty code runs the lookup. Focus moves to the accept button whether or
        ' not the article was found.
        If e.KeyCode = Keys.Return AndAlso cadena.Length > 0 Then
            'Buscar en la BBDD la cadena de código concreto.
            'En el momento que se produzca la pérdida de foco por tabular
            'se producirá la búsqueda y actualización de datos

            If Not ObtenerArticuloPorCodigo(cadena) Then
                Mensajin("EL ARTÍCULO NO EXISTE ATENDIENDO A SU CÓDIGO")
            End If
            ' Focus moves even after a failed lookup, so the line can be accepted as free text.
            ButtonLineaAceptar.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Finds an article by code, and by barcode as a fallback when gBuscarPorBarra is set. A match
    ''' fills cLinea with quantity 1 and the article's PC, description and purchase rate, then the
    ''' editor. Unlike the reference lookup, it leaves IdReferencia and Referencia as they were.
    ''' </summary>
    Private Function ObtenerArticuloPorCodigo(ByVal codigo As String) As Boolean

        Dim salida As Boolean = False

        Dim cAlmacen As New ClassAlmacen
        cAlmacen.entidad.Codigo = codigo

        ' The True argument belongs to the code search; the reference lookup calls the same method
        ' with False.
        If cAlmacen.ObtenerArticulo(True) Then

            salida = True

        End If

        'Busqueda secundaria por código de barra
        If Not salida AndAlso gBuscarPorBarra Then
            'Si no se encuentra buscar por barra
            If cAlmacen.ObtenerArticuloPorBarra(codigo) Then
                salida = True
            End If
        End If

        'GRID
        If salida Then

            'con los datos del almacén, asignado a las propiedades de la clase ClassEntidadLinea
            'Los que figuran en el documento.

            With cLinea

                ' IdArticulo is what grouping and ExisteArticuloDGV match on.
                .IdArticulo = cAlmacen.entidad.Id
                ' The code is taken from the article record, so a barcode match shows the
                ' article's code rather than the scanned text.
                .Codigo = cAlmacen.entidad.Codigo
                .Concepto = cAlmacen.entidad.Descripcion
                .Cantidad = 1
                .PC = cAlmacen.entidad.PC
                .Impuesto = cAlmacen.entidad.IgicCompra

            End With

            'Ejemplo: Presentación de los datos
            TextBoxCodigo.Text = cLinea.Codigo
            TextBoxConcepto.Text = cLinea.Concepto
            TextBoxCantidad.Tag = cLinea.Cantidad
            TextBoxCantidad.Text = cLinea.Cantidad
            TextBoxPVP.Tag = cLinea.PC
            TextBoxPVP.Text = cLinea.PC.ToString
            TextBoxDto.Tag = 0
            TextBoxDto.Text = "0"
            ' Selects the article's rate in the combo, after which PresentaImporteLinea computes
            ' the amount for quantity 1.
            ComboBoxImpuesto.SelectedItem = cLinea.Impuesto


            'Presentar el importe
            PresentaImporteLinea()


        End If

        Return salida

    End Function

    ''' <summary>
    ''' documentoRecuperado is set only by PrepararInterfaz after a successful load and total, so a
    ''' caller-given Id that could not be loaded ends with this window closing.
    ''' </summary>
    Private Sub FormDFactura_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown

        'Al mostrar, pasar el foco al campo de búsqueda.

        'Abortar si se ha creado un documento (recupera un error en la base de datos sin control)
        'pero que se ha grabado, y la UI no tiene numDocumento.
        If cCompra.entidad.Id > 0 AndAlso Not documentoRecuperado Then
            ' The message appears before the window closes.
            MsgBox("NO SE HA PODIDO RECUPERAR EL DOCUMENTO", MsgBoxStyle.Critical)
            Me.Close()
        End If

        TextBoxCodigo.Focus()

    End Sub


    Private Sub TextBoxConcepto_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxConcepto.KeyUp

        Dim cadena As String = CType(sender, TextBox).Text.Trim

        ' The concept box opens the warehouse search only while no article is attached (IdArticulo
        ' 0), so the concept of a looked-up line can still be edited and Enter does nothing.
        If e.KeyCode = Keys.Return AndAlso (cadena.Length > 0 And cLinea.IdArticulo = 0) Then
            'Buscar en la BBDD la cadena de código concreto.
            'En el momento que se produzca la pérdida de foco por tabular
            'se producirá la búsqueda y actualización de datos

            Me.Cursor = Cursors.WaitCursor

            Dim cFormAlmacen As New FormAlmacen
            cFormAlmacen.quienLlama = "COMPRAS"
            ' The typed text is passed as the search string for the dialog.
            cFormAlmacen.cadenaBusqueda = cadena
            cFormAlmacen.modoCaptura = True
            cFormAlmacen.ShowDialog()

            If Not cFormAlmacen.RegistroSeleccionado Is Nothing Then

                With cLinea
                    .IdArticulo = CInt(cFormAlmacen.RegistroSeleccionado.Cells("Id").Value)
                    .Codigo = CStr(cFormAlmacen.RegistroSeleccionado.Cells("Codigo").Value)
                    .Concepto = CStr(cFormAlmacen.RegistroSeleccionado.Cells("Descripcion").Value)
                    ' The quantity comes from the dialog, not from the editor box.
                    .Cantidad = cFormAlmacen.cantidad
                    .PC = CSng(cFormAlmacen.RegistroSeleccionado.Cells("PC").Value)
                    .Impuesto = CSng(cFormAlmacen.RegistroSeleccionado.Cells("IgicCompra").Value)

                End With


                TextBoxCodigo.Text = cLinea.Codigo
                TextBoxConcepto.Text = cLinea.Concepto
                TextBoxCantidad.Tag = cLinea.Cantidad
                TextBoxCantidad.Text = cLinea.Cantidad
                TextBoxPVP.Tag = cLinea.PC
                TextBoxPVP.Text = cLinea.PC.ToString
                TextBoxDto.Tag = 0
                TextBoxDto.Text = "0"
                ComboBoxImpuesto.SelectedItem = cLinea.Impuesto

                'Presentar el importe
                PresentaImporteLinea()

                ButtonLineaAceptar.Focus()


            End If

            cFormAlmacen.Dispose()

            Me.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Removes the line in indiceLinea. For an unsaved document, the row is removed and the totals
    ''' recomputed. For a saved one, the totals are first computed without the row, then the
    ''' database line is deleted, and only then is the grid row removed. With no line selected there
    ''' is nothing to delete and the editor is simply reset.
    ''' </summary>
    Private Sub ButtonLineaBorrar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLineaBorrar.Click

        Me.Cursor = Cursors.WaitCursor

        Dim eliminada As Boolean = False
        Dim grid As DataGridView = DgvLineas

        'Localizar la linea en el grid
        If indiceLinea > -1 Then

            'Si el documento es nuevo, no existe en la DB
            If cCompra.entidad.Id = 0 Then
                ' An unsaved document has no database line, so removing the grid row is enough.
                If EliminarLineaGrid() Then
                    eliminada = True
                    If Not CalcularTotal() Then LabTotalConIgic.Text = "ERROR"
                End If
            Else
                'Si el documento existe, borrar en la DB
                idLineaEnProcesoDeBorrado = indiceLinea

                ' Totals are computed first with the row excluded. If they fail, nothing is
                ' deleted and the total shows "ERROR".
                If CalcularTotal() Then

                    ' EliminarLinea receives cLinea, whose Id was loaded from the row when it was
                    ' double-clicked.
                    If cCompra.EliminarLinea(cLinea) Then
                        If EliminarLineaGrid() Then
                            eliminada = True
                        End If
                    Else
                        ' The database delete failed, so the row is counted again and the totals
                        ' are recomputed with it.
                        idLineaEnProcesoDeBorrado = -1
                        CalcularTotal()
                    End If
                    TextBoxCodigo.Focus()
                Else
                    LabTotalConIgic.Text = "ERROR"
                End If
                ' The exclusion mark is cleared on every path, so later totals include every
                ' remaining row.
                idLineaEnProcesoDeBorrado = -1
            End If


            ' After a successful deletion the grid is unlocked; CancelarEdicionLinea below then
            ' resets the editor.
            If eliminada Then
                grid.Enabled = True
                ButtonCancelarEdicionLinea.Visible = False
            End If
        Else
            'Linea no presente, esta acción no puede fallar
            eliminada = True
        End If

        'Resetear
        If eliminada Then CancelarEdicionLinea()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Removes the row at indiceLinea. An invalid index raises an exception, which is reported and
    ''' turned into False.
    ''' </summary>
    Private Function EliminarLineaGrid() As Boolean

        Dim grid As DataGridView = DgvLineas

        Try
            'Localizar y eliminar la linea del grid
            grid.Rows.Remove(grid.Rows(indiceLinea))
            Return True
        Catch ex As Exception
            Mensajin("ERROR AL ELIMINAR LA LÍNEA DE LA REJILLA")
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Opens the payments dialog with the document's rounded total and pending amount, its Id, the
    ''' chosen user, the list of deleted entries and the supplier's FormaCobro. Afterwards it reads
    ''' back the list and the new pending amount and rebuilds ImporteContable. For example, total
    ''' 121 with pending 21 gives an accounted amount of 100.
    ''' </summary>
    Private Sub ButtonCobroPago_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCobroPago.Click

        If Not ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Cancelar todas las ediciones en curso
        If ButtonCancelarEdicionLinea.Visible Then
            CancelarEdicionLinea()
        End If

        'Forzamos la salida del modo edición para forzar los eventos del grid
        DgvLineas.EndEdit()

        ' Any open row edit was cancelled above, so the dialog sees the committed totals.
        Dim formCobrosPagos As New FormCobrosPagos
        Dim usuario As KeyValuePair(Of Integer, String) = ComboBoxUsuario.SelectedItem

        formCobrosPagos.vieneDesde = "C"
        formCobrosPagos.total = CSng(Math.Round(cCompra.entidad.Total, gNumDecimales))
        formCobrosPagos.pendiente = CSng(Math.Round(cCompra.entidad.Pendiente, gNumDecimales))
        formCobrosPagos.idDocumento = cCompra.entidad.Id
        formCobrosPagos.idUsuario = usuario.Key
        ' The list goes to the dialog and comes back afterwards, so deleted entries carry over
        ' between openings of the dialog in this window.
        formCobrosPagos.listaAsientosBorrados = listaAsientosBorrados
        formCobrosPagos.titularIdForma = cCompra.entidadTitular.FormaCobro
        ' The dialog is modal, so the values read afterwards are final.
        formCobrosPagos.ShowDialog()

        'Backup listaAsientosBorrados
        listaAsientosBorrados = formCobrosPagos.listaAsientosBorrados
        'Asignar el pendiente a la clase y actualizar la UI
        cCompra.entidad.Pendiente = CSng(Math.Round(formCobrosPagos.pendiente, gNumDecimales))
        'Recomponer importe contable
        cCompra.entidad.ImporteContable = Math.Round(cCompra.entidad.Total - cCompra.entidad.Pendiente, gNumDecimales)

        ' Refreshes the pending amount's colours and the button caption from the new pending
        ' value.
        PresentaPanelPendiente()

        formCobrosPagos.Dispose()

    End Sub

    ''' <summary>
    ''' Changes the document's user. Picking someone other than the logged-in user opens a login
    ''' dialog, built here, fixed to that user. A failed login puts the previous selection back. For
    ''' a saved document the change is then written, and undone in both the combo and the entity if
    ''' the write fails. For example, app user 3 choosing 5 must log in as 5, while choosing 3 does
    ''' not.
    ''' </summary>
    Private Sub CambiarUsuario(ByVal nuevoUsuario As Integer) ' en el evento previo al cambio valdrá cero, pues no se ha asignado al combo


        Me.Cursor = Cursors.WaitCursor

        Dim cUsuarioCombo As ComboBox = ComboBoxUsuario
        Dim usuarioAnterior As Integer = cCompra.entidad.IdUsuario

        ' Selecting the logged-in user needs no authentication.
        If nuevoUsuario <> UsuarioApp.Id Then 'El usuario de la aplicación es diferente
            'Forzar Login
            Dim cForm As New Form
            Dim cUserControlLogin As New UserControlLogin

            cForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            cForm.Icon = FormMain.Icon
            cForm.MaximizeBox = False
            cForm.MinimizeBox = False
            cForm.Text = "Autenticarse por cambio de usuario"
            ' The dialog is sized to the login control plus a small margin for its border.
            cForm.Width = cUserControlLogin.Width + 20
            cForm.Height = cUserControlLogin.Height + 30
            cForm.Controls.Add(cUserControlLogin)
            cForm.StartPosition = FormStartPosition.CenterScreen

            'Forzar la identificación con un usuario distinto
            cUserControlLogin.UsuarioDefectoId = nuevoUsuario
            ' The login control is preset to the chosen user and its combo is locked, so the user
            ' cannot authenticate as someone else.
            cUserControlLogin.BloqueaCombo = True

            cForm.ShowDialog()

            ' Without authentication the combo returns to the previous user and the entity is left
            ' unchanged.
            If Not cUserControlLogin.Autenticado Then

                cForm.Dispose()

                'A mostrar el inicial
                cUsuarioCombo.SelectedValue = usuarioAnterior
                Mensajin("SE RESTABLECE EL USUARIO", False)
                Me.Cursor = Cursors.Default
                Exit Sub

            End If
            cForm.Dispose()
        End If

        'A partir de aquí, la validación es correcta:
        cCompra.entidad.IdUsuario = nuevoUsuario

        ' An unsaved document just keeps the new user until it is saved.
        If cCompra.entidad.Id > 0 Then 'ya existe en la DB
            If Not cCompra.ActualizarUsuario() Then
                ' The combo and the entity are both restored, so they match again.
                cUsuarioCombo.SelectedValue = usuarioAnterior
                cCompra.entidad.IdUsuario = usuarioAnterior
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL USUARIO DEL DOCUMENTO")
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user changes the selection, so setting
    ''' SelectedValue inside CambiarUsuario does not call the handler again.
    ''' </summary>
    Private Sub ComboBoxUsuario_SelectionChangeCommitted(sender As System.Object, e As System.EventArgs) Handles ComboBoxUsuario.SelectionChangeCommitted
        Dim usuario As KeyValuePair(Of Integer, String) = ComboBoxUsuario.SelectedItem
        CambiarUsuario(usuario.Key)
    End Sub

    ''' <summary>
    ''' Edits only the private notes. A saved document has them written, and the old text is
    ''' restored if the write fails. The button turns yellow whenever private notes exist.
    ''' </summary>
    Private Sub ButtonNotas_Click(sender As System.Object, e As System.EventArgs) Handles ButtonNotas.Click
        Dim notasAntes As String = cCompra.entidad.NotasPrivadas
        Dim cForm As New FormNotas
        ' The public notes field receives the marker value "NO_USAR".
        cForm.publicas = "NO_USAR"
        cForm.privadas = cCompra.entidad.NotasPrivadas
        cForm.ShowDialog()
        cCompra.entidad.NotasPrivadas = cForm.privadas
        ' An unsaved document keeps the notes in memory until it is saved.
        If cCompra.entidad.Id > 0 Then 'ya existe en la DB
            If Not cCompra.ActualizarNotas() Then
                cCompra.entidad.NotasPrivadas = notasAntes
                Mensajin("ERROR AL ACTUALIZAR LAS NOTAS DEL DOCUMENTO")
            End If
        End If
        'Posicionar botón notas
        If String.IsNullOrEmpty(cCompra.entidad.NotasPrivadas) Then
            ButtonNotas.BackColor = Color.Gainsboro
        Else
            ButtonNotas.BackColor = Color.Yellow
        End If
        cForm.Dispose()
    End Sub

    ''' <summary>
    ''' Closing an unsaved document asks for confirmation, and answering No cancels the close. A
    ''' saved document opened from the document query refreshes that window as it closes.
    ''' </summary>
    Private Sub FormDFactura_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Id 0 means the document was never saved.
        If cCompra.entidad.Id = 0 Then
            'Pregunta si desea cerrar sin grabar
            If MessageBox.Show("El documento no ha sido grabado." & vbCrLf & "¿Desea salir de todas formas?", "Documento no grabado", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        Else 'Ha sido grabado
            ' Other values of quienLlama close without side effects.
            Select Case quienLlama
                Case "CONSULTA_DE_DOCUMENTOS"
                    'Buscar la ventana y refrescar los datos
                    Dim formConsulta As New FormConsultaDocumentos
                    ' The query window is found among the MDI children by type; the new instance
                    ' is used only for its type. If no such window is open, nothing happens.
                    Dim cForm As Form = FormMain.MdiChildren.FirstOrDefault(Function(ch) ch.GetType() Is formConsulta.GetType)
                    If Not cForm Is Nothing Then CType(cForm, FormConsultaDocumentos).RecargarDatos()
            End Select

        End If

    End Sub


#Region "Colores en la edición de las lineas"

    Private Sub TextBoxReferencia_GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxReferencia.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxReferencia_LostFocus(sender As Object, e As System.EventArgs) Handles TextBoxReferencia.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub

#End Region


#Region "Porcentaje de IRPF"

    Private Sub TextBoxPorIRPF_GotFocus(sender As Object, e As System.EventArgs) Handles TextBoxPorIRPF.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Validates the IRPF percentage against the same 0–100 range as the discount, stores it in
    ''' entidad.PorRetencion and recalculates. A saved document also has its totals written. Invalid
    ''' input clears the box and keeps focus in it.
    ''' </summary>
    Private Sub TextBoxPorIRPF_LostFocus(sender As Object, e As System.EventArgs) Handles TextBoxPorIRPF.LostFocus

        Me.Cursor = Cursors.WaitCursor

        Dim cajaTexto As TextBox = CType(sender, TextBox)

        Dim valor As String = cajaTexto.Text
        valor = valor.Replace(".", ",")

        ' The discount validator is reused, so the same 0 to 100 limits apply.
        If Not ValidarDtoGlobal(valor) Then
            Mensajin("PORCENTAJE DE IRPF NO VÁLIDO")
            cajaTexto.Tag = 0
            cajaTexto.Text = ""
            cajaTexto.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Numeric value in the Tag, text formatted to gNumDecimales.
        cajaTexto.Tag = CSng(valor)
        cajaTexto.Text = FormatNumber(valor, gNumDecimales, , , )

        'Actualizar el documento si es el caso
        cCompra.entidad.PorRetencion = CSng(cajaTexto.Tag)
        ' On a successful recalculation, a document already in the database has its totals written
        ' with the same flags as the discount handler.
        If Not CalcularTotal() Then
            LabTotalConIgic.Text = "ERROR"
        Else
            'Grabar el documento si es el caso
            If cCompra.entidad.Id > 0 Then 'ya existe en la DB
                If Not cCompra.ActualizarTotal(False, True) Then
                    Mensajin("ERROR AL ACTUALIZAR LOS TOTALES DEL DOCUMENTO")
                End If
            End If
        End If

        cajaTexto.BackColor = Color.White

        Me.Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Enter with a non-empty value looks the article up by the supplier's reference and then moves
    ''' focus to the accept button, found or not.
    ''' </summary>
    Private Sub TextBoxReferencia_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxReferencia.KeyUp

        'Tabular sobre el campo
        'Si se pulsa enter como tabulador hay que dejar de propagar la señal al grid 'e.SuppressKeyPress = True'

        'Buscar en el almacen el codigo indicado

        Dim cadena As String = CType(sender, TextBox).Text.Trim

        ' An empty box, or any key other than Enter, does nothing.
        If e.KeyCode = Keys.Return AndAlso cadena.Length > 0 Then
            'Buscar en la BBDD la cadena de código concreto.
            'En el momento que se produzca la pérdida de foco por tabular
            'se producirá la búsqueda y actualización de datos

            If Not ObtenerArticuloPorReferencia(cadena) Then
                Mensajin("EL ARTÍCULO NO EXISTE ATENDIENDO A LA REFERENCIA DEL PROVEEDOR")
            End If
            ButtonLineaAceptar.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Enter moves focus to the first visible action, as in the global discount box.
    ''' </summary>
    Private Sub TextBoxPorIRPF_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxPorIRPF.KeyUp
        If e.KeyCode = Keys.Return Then
            If ButtonGrabar.Visible Then
                ButtonGrabar.Focus()
            ElseIf ButtonCobroPago.Visible Then
                ButtonCobroPago.Focus()
            Else
                LabTotalConIgic.Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Looks the article up in two steps. It resolves the reference for the document's current
    ''' IdProveedor, then loads the article with ObtenerArticulo(False). Only when both steps
    ''' succeed does it fill cLinea and the editor. This lookup also fills IdReferencia and
    ''' Referencia.
    ''' </summary>
    Private Function ObtenerArticuloPorReferencia(ByVal referencia As String) As Boolean

        Dim salida As Boolean = False

        'Nunca puede buscar por código

        Dim cAlmacen As New ClassAlmacen

        ' The search is scoped to the supplier Id the document holds at this moment.
        If cAlmacen.ObtenerArticuloPorReferencia(cCompra.entidad.IdProveedor, referencia) Then
            ' The False argument is what separates this load from the code search, which passes
            ' True.
            If cAlmacen.ObtenerArticulo(False) Then
                salida = True
            End If
        End If

        'GRID
        If salida Then

            'con los datos del almacén, asignado a las propiedades de la clase ClassEntidadLinea
            'Los que figuran en el documento.

            With cLinea

                .IdArticulo = cAlmacen.entidad.Id
                .Codigo = cAlmacen.entidad.Codigo
                .Concepto = cAlmacen.entidad.Descripcion
                .Cantidad = 1
                .PC = cAlmacen.entidad.PC
                .Impuesto = cAlmacen.entidad.IgicCompra
                ' The reference fields are stored with the line, so the grid row and the database
                ' line keep the supplier reference that was used.
                .IdReferencia = cAlmacen.entidad.IdReferencia
                .Referencia = cAlmacen.entidad.Referencia

            End With

            'Ejemplo: Presentación de los datos
            TextBoxCodigo.Text = cLinea.Codigo
            TextBoxReferencia.Text = cLinea.Referencia
            TextBoxConcepto.Text = cLinea.Concepto
            TextBoxCantidad.Tag = cLinea.Cantidad
            TextBoxCantidad.Text = cLinea.Cantidad
            TextBoxPVP.Tag = cLinea.PC
            TextBoxPVP.Text = cLinea.PC.ToString
            TextBoxDto.Tag = 0
            TextBoxDto.Text = "0"
            ComboBoxImpuesto.SelectedItem = cLinea.Impuesto


            'Presentar el importe
            PresentaImporteLinea()


        End If

        Return salida

    End Function

End Class
