''' <summary>
''' Edits a sales invoice held in cFactura. On load the form either starts a new invoice, optionally
''' seeded with lines handed in by the caller, or reads a stored one through
''' cFactura.ObtenerDocumento. Lines are composed in the editor panel, priced by CalcularLinea and
''' placed in DgvLineas by GestionaLineaGrid. Each change ends in CalcularTotal, which rebuilds tax
''' bases, IRPF and the pending amount from the grid. While the invoice has Id 0 the grid is the
''' only copy of its lines and ButtonGrabar stores everything at once; once it has an Id, line,
''' customer, user, note and discount changes are written immediately and undone on screen if the
''' write fails.
''' </summary>
Public Class FormDFactura
    ''' <summary>
    ''' The invoice being edited. The opener fills cFactura.entidad (Id, IdCliente, preset lines)
    ''' before the form loads. Throughout the form, Id = 0 selects grid-only editing and Id &gt; 0
    ''' selects immediate writes through cFactura.
    ''' </summary>
    Public cFactura As New ClassFactura
    ''' <summary>
    ''' Identifies the opener. "PRESUPUESTO_A_FACTURA" keeps the incoming discount instead of the
    ''' customer's. "FACTURACION_DE_ALBARANES" or "CONSULTA_DE_DOCUMENTOS" make FormClosing reload
    ''' that list window once the invoice has been stored.
    ''' </summary>
    Public quienLlama As String = ""
    ' True cuando se abre con ShowDialog (venta de tarjeta regalo) en lugar de como hija MDI.
    Public ModoModal As Boolean = False
    ' Columnas de la línea de factura que la rejilla guarda ocultas.
    Private ReadOnly camposFactura As String() = {"IdOperario", "IdAlbaran", "LineaAlbaranPrincipal", "IdBonoDetalle", "ContraIdBonoDetalle", "IdTarjetaRegalo"}
    ''' <summary>
    ''' Accounting entries deleted in FormCobrosPagos. The list is handed to the dialog and taken
    ''' back from it on each opening, so it carries over between openings while this form lives.
    ''' </summary>
    Private listaAsientosBorrados As New List(Of ClassEntidadAsientoBorrado)

    ''' <summary>
    ''' Line currently in the editor panel. Article lookups or a double-click on a grid row fill it,
    ''' and ReseteaLinea replaces it with a fresh instance after each accept, cancel or delete.
    ''' </summary>
    Private cLinea As New ClassEntidadLinea
    ''' <summary>
    ''' Previous values of the row being edited, passed alongside cLinea to
    ''' cFactura.ActualizarLinea. It stays a blank instance while a brand-new line is composed.
    ''' </summary>
    Private cLineaOld As New ClassEntidadLinea
    ''' <summary>
    ''' User id to name map bound to ComboBoxUsuario; its keys are the values CambiarUsuario
    ''' receives and cFactura.entidad.IdUsuario stores.
    ''' </summary>
    Private dicUsuarios As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Grid row that cLinea maps to. -1 means the next accept appends a new row; any other value
    ''' makes GestionaLineaGrid update that row and EliminarLineaGrid remove it.
    ''' </summary>
    Private indiceLinea As Integer = -1
    ''' <summary>
    ''' Customer price list, used as 1 to 4 to choose which PVP column an article lookup takes. It
    ''' stays 1 for a counter sale until a customer is loaded.
    ''' </summary>
    Private clienteTipoPVP As Byte = 1
    ''' <summary>
    ''' Grid row index that CalcularTotal skips. It is set only while a stored line is being
    ''' deleted, so totals can be computed as if the row were already gone, and is -1 at all other
    ''' times.
    ''' </summary>
    Private idLineaEnProcesoDeBorrado As Integer = -1
    ''' <summary>
    ''' Tax bases grouped by rate. CalcularTotal rebuilds the list from scratch each time it runs
    ''' and hands it to cFactura.entidad.ListaBasesImponibles.
    ''' </summary>
    Private localListaBasesImponibles As List(Of ClassBaseImponible) = Nothing
    ''' <summary>
    ''' Set only when a stored invoice loads and its totals compute. FormDFactura_Shown closes the
    ''' form if an invoice with Id &gt; 0 lacks it.
    ''' </summary>
    Private documentoRecuperado As Boolean = False
    ''' <summary>
    ''' Set by PrepararInterfaz when the customer of a new invoice cannot be read. The close itself
    ''' is done in FormDFactura_Shown.
    ''' </summary>
    Private cerrarFormulario As Boolean = False

    ''' <summary>
    ''' Shows a transient status line, red when Color is True and green-yellow otherwise. Disabling
    ''' and re-enabling the timer restarts its countdown, so each new message gets its full display
    ''' time before TimerMensajin or a click calls PararMensajin to hide it.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    ''' <summary>
    ''' Sets colours, combos and grid columns, then PrepararInterfaz loads the data.
    ''' GenerarColumnasGridLineas must run before PrepararInterfaz, because preset or stored lines
    ''' are added to the grid there and every grid access is by column name.
    ''' </summary>
    Private Sub FormDFactura_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim elColor As Color = My.Settings.ColorFormFactura
        Me.BackColor = elColor
        Me.PanelLinea.BackColor = ModuleMain.RebajarColor(elColor, 10)

        If Not ModoModal Then
            Me.Left = 0
            Me.Top = 0
        End If
        ' Height fills the MDI parent's client area below its toolbar and menu, minus a 30-pixel
        ' margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        GenerarColumnasGridLineas()
        dicUsuarios = ModuleMain.dicUsuariosAcceso
        Me.ComboBoxUsuario.DataSource = New System.Windows.Forms.BindingSource(dicUsuarios, Nothing)
        Me.ComboBoxUsuario.DisplayMember = "Value"
        Me.ComboBoxUsuario.ValueMember = "Key"

        ' The tax combo starts with a 0 rate followed by the configured rates, so SelectedIndex 0,
        ' used after every reset, means no tax on the line.
        Me.ComboBoxImpuesto.Items.Add(0)
        For Each impuesto As Single In ModuleMain.lisImpuestos
            Me.ComboBoxImpuesto.Items.Add(impuesto)
        Next
        Me.TextBoxDto.Text = "0"
        Me.TextBoxDto.Tag = 0
        Me.ComboBoxImpuesto.SelectedIndex = 0

        If gUsarIRPF Then
            PanelIRPF.Visible = True
            LabelPorIRPF.Text = String.Format("IRPF {0}%", FormatNumber(gPorIRPF, gNumDecimales))
        End If
        ' A new invoice belongs to the logged-in user unless the opener has already set another
        ' one.
        If cFactura.entidad.Id = 0 Then cFactura.entidad.IdUsuario = UsuarioApp.Id

        PrepararInterfaz()
    End Sub

    ''' <summary>
    ''' For a new invoice (Id 0) it shows the large save button, loads the customer and copies any
    ''' preset lines into the grid. For a stored one it hides the save button and reads the invoice.
    ''' documentoRecuperado records whether both the read and the totals succeeded, for
    ''' FormDFactura_Shown.
    ''' </summary>
    Private Sub PrepararInterfaz()
        If cFactura.entidad.Id = 0 Then
            Me.ComboBoxUsuario.SelectedValue = cFactura.entidad.IdUsuario
            Me.LabelFecha.Text = cFactura.entidad.Fecha.ToShortDateString
            Me.ComboBoxImpuesto.SelectedIndex = 0

            Me.ButtonGrabar.Size = New Size(220, 100)
            Me.ButtonGrabar.Location = New Point(9, 34)
            Me.ButtonGrabar.Visible = True

            If cFactura.entidad.IdCliente = 0 Then
                Me.LabelIdCliente.Text = "0"
                Me.LabelCliente.Text = "CONTADO"
                Me.LabTotalConIgic.Text = "0,00"
            Else

                Dim clienteTitular As New ClassClientes
                clienteTitular.entidad.Id = cFactura.entidad.IdCliente
                ' If the customer cannot be read, the form is flagged for closing and the return
                ' skips loading the preset lines.
                If Not clienteTitular.ObtenerCliente Then
                    MsgBox("NO SE HA PODIDO OBTENER LOS DATOS DEL CLIENTE. NO ES POSIBLE CONTINUAR", MsgBoxStyle.Critical)
                    cerrarFormulario = True
                    Return
                End If

                cFactura.entidadTitular = New ClassEntidadCliente
                cFactura.entidadTitular = clienteTitular.entidad
                cFactura.entidad.IdCliente = cFactura.entidadTitular.Id
                cFactura.entidad.Cliente = cFactura.entidadTitular.NombreRazon
                clienteTipoPVP = cFactura.entidadTitular.TipoPVP
                ' A budget converted to an invoice keeps its own discount; any other opener takes
                ' the customer's default discount.
                If Me.quienLlama <> "PRESUPUESTO_A_FACTURA" Then
                    cFactura.entidad.PorDescuento = cFactura.entidadTitular.Descuento
                End If

                Me.LabelIdCliente.Text = cFactura.entidad.IdCliente
                Me.LabelCliente.Text = cFactura.entidad.Cliente

                Me.TextBoxDtoGlobal.Tag = cFactura.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cFactura.entidad.PorDescuento.ToString
            End If

            ' Líneas que trae quien llama (albaranes, presupuesto o tarjeta regalo): se pasan tal cual,
            ' sin agrupar, para que cada una conserve su albarán.
            Dim lineasTraidas As DataTable = If(cFactura.entidad.LineasPreEstablecidas, cFactura.entidad.LineasDocumento)
            ' Each column of the DataRow is copied into cLinea by property name through
            ' CallByName, so the table must have every listed column plus the camposFactura ones.
            ' InsertarLineaGrid is called directly, so these lines bypass the stock and cost
            ' checks and no database write happens, since the invoice still has Id 0.
            If lineasTraidas IsNot Nothing Then
                For Each d As DataRow In lineasTraidas.Rows
                    For Each c As String In {"IdArticulo", "Codigo", "Concepto", "Cantidad", "PC", "PVP", "Descuento", "Impuesto", "Importe", "Detalles"}.Concat(camposFactura)
                        CallByName(cLinea, c, CallType.Let, d(c))
                    Next
                    InsertarLineaGrid()
                    ReseteaLinea()
                Next
                If Not CalcularTotal() Then LabTotalConIgic.Text = "ERROR"
            End If

        Else
            Me.ButtonGrabar.Visible = False
            If cFactura.ObtenerDocumento() Then
                Me.LabelDocumento.Text = cFactura.entidad.NumDocumento
                Me.LabelNumero.Text = cFactura.entidad.NumFactura
                clienteTipoPVP = cFactura.entidadTitular.TipoPVP
                ' ImporteContable is the amount already settled, Total minus Pendiente.
                ' CalcularTotal uses it later so that editing lines only changes what is still
                ' pending. Example: Total 100 with Pendiente 40 gives 60.
                cFactura.entidad.ImporteContable = Math.Round(cFactura.entidad.Total - cFactura.entidad.Pendiente, gNumDecimales)
                Me.LabelFecha.Text = cFactura.entidad.Fecha.ToShortDateString
                Me.LabelIdCliente.Text = cFactura.entidad.IdCliente.ToString
                Me.LabelCliente.Text = cFactura.entidad.Cliente
                Me.ComboBoxUsuario.SelectedValue = cFactura.entidad.IdUsuario
                If String.IsNullOrEmpty(cFactura.entidad.NotasPublicas) And String.IsNullOrEmpty(cFactura.entidad.NotasPrivadas) Then
                    Me.ButtonNotas.BackColor = Color.Gainsboro
                Else
                    Me.ButtonNotas.BackColor = Color.Yellow
                End If
                Me.TextBoxDtoGlobal.Tag = cFactura.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cFactura.entidad.PorDescuento.ToString

                PresentarLineasDocumento()
                If CalcularTotal() Then documentoRecuperado = True

                Me.ButtonImprimir.Visible = True
                Me.ComboBoxImpuesto.SelectedIndex = 0

            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a customer in FormClientes. The previous id, name, price list, discount
    ''' and entity are saved first and restored if reading the customer, totalling or, for a stored
    ''' invoice, cFactura.ActualizarTitular fails. Existing line prices are not re-priced; only the
    ''' new customer's discount changes the totals.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        Dim errorGestion As Boolean = False

        Dim oldIdTitular As Integer = cFactura.entidad.IdCliente
        Dim oldClienteTitular As String = cFactura.entidad.Cliente
        Dim oldclienteTipoPVP As Byte = clienteTipoPVP
        Dim oldclienteDtoTitular As Single = cFactura.entidad.PorDescuento
        Dim oldEntidadTitular As New ClassEntidadCliente
        oldEntidadTitular = cFactura.entidadTitular

        Dim formListado As New FormClientes()
        formListado.modoCaptura = True
        formListado.ShowDialog()
        ' Closing the picker without choosing leaves the invoice untouched.
        If Not formListado.clienteSeleccionado Is Nothing Then
            Dim clienteTitular As New ClassClientes
            clienteTitular.entidad.Id = formListado.clienteSeleccionado.Item("Id")
            If clienteTitular.ObtenerCliente Then
                cFactura.entidadTitular = New ClassEntidadCliente
                cFactura.entidadTitular = clienteTitular.entidad
            Else
                errorGestion = True
            End If

            If Not errorGestion Then
                cFactura.entidad.IdCliente = cFactura.entidadTitular.Id
                cFactura.entidad.Cliente = cFactura.entidadTitular.NombreRazon
                clienteTipoPVP = cFactura.entidadTitular.TipoPVP
                cFactura.entidad.PorDescuento = cFactura.entidadTitular.Descuento

                Me.LabelIdCliente.Text = cFactura.entidad.IdCliente
                Me.LabelCliente.Text = cFactura.entidad.Cliente

                Me.TextBoxDtoGlobal.Tag = cFactura.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cFactura.entidad.PorDescuento.ToString
            End If

            ' Totals are recomputed even when the read failed, so a failure here also triggers the
            ' restore below.
            If Not CalcularTotal() Then errorGestion = True

            If cFactura.entidad.Id > 0 And Not errorGestion Then
                If Not cFactura.ActualizarTitular() Then errorGestion = True
            End If

            If errorGestion Then
                cFactura.entidad.IdCliente = oldIdTitular
                cFactura.entidad.Cliente = oldClienteTitular
                clienteTipoPVP = oldclienteTipoPVP
                cFactura.entidad.PorDescuento = oldclienteDtoTitular
                cFactura.entidadTitular = oldEntidadTitular
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL TITULAR", True)
            End If
        End If
        formListado.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonSeleccionar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSeleccionar.Click
        SeleccionarTitular()
    End Sub

    ''' <summary>
    ''' Opens the customer's record as an MDI child, reusing an already open window named
    ''' Cliente{Id} instead of opening a second one. Customer ids 0 and 1 are ignored.
    ''' </summary>
    Private Sub LabelFichaCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFichaCliente.Click

        If cFactura.entidad.IdCliente > 1 Then
            Me.Cursor = Cursors.WaitCursor

            For Each f As Form In FormMain.MdiChildren
                If f.Name = String.Format("Cliente{0}", cFactura.entidad.IdCliente) Then
                    f.WindowState = FormWindowState.Normal
                    f.BringToFront()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next
            ' The selected user is passed to the record window; with nothing selected an empty
            ' pair gives key 0.
            Dim sel = Me.ComboBoxUsuario.SelectedItem
            Dim selected = If(sel Is Nothing, New KeyValuePair(Of Integer, String), DirectCast(sel, KeyValuePair(Of Integer, String)))
            Dim fcliente As New FormClienteFicha()
            fcliente.Name = String.Format("Cliente{0}", cFactura.entidad.IdCliente)
            fcliente.cAsociada.entidad.Id = cFactura.entidad.IdCliente
            fcliente.cAsociada.localUsuarioId = selected.Key
            fcliente.MdiParent = FormMain
            fcliente.desplazar = New Point(Me.Left + 50, Me.Top + 50)
            fcliente.Show()
            fcliente.BringToFront()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub ButtonLineaAlmacen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaAlmacen.Click
        BuscarEnAlmacen("", True)
    End Sub

    ''' <summary>
    ''' Rellena la línea con el artículo elegido en el almacén, al precio del tipo de PVP del cliente.
    ''' Desde el botón Almacén un precio 0 toma el PVP1; desde el concepto se queda en 0, como en
    ''' FormDAlbaran.
    ''' </summary>
    Private Sub BuscarEnAlmacen(ByVal cadena As String, ByVal respaldoPVP1 As Boolean)
        Me.Cursor = Cursors.WaitCursor
        Dim formListado As New FormAlmacen
        formListado.quienLlama = "VENTAS"
        formListado.cadenaBusqueda = cadena
        formListado.modoCaptura = True
        formListado.ShowDialog()

        If Not formListado.RegistroSeleccionado Is Nothing Then
            With cLinea
                .IdArticulo = CInt(formListado.RegistroSeleccionado.Cells("Id").Value)
                .Codigo = CStr(formListado.RegistroSeleccionado.Cells("Codigo").Value)
                .Concepto = CStr(formListado.RegistroSeleccionado.Cells("Descripcion").Value)
                .Cantidad = formListado.cantidad
                .PC = CSng(formListado.RegistroSeleccionado.Cells("PC").Value)
                ' Only price lists 1 to 4 map to a PVP1..PVP4 column. Any other value leaves the
                ' PVP already in cLinea.
                If clienteTipoPVP >= 1 And clienteTipoPVP <= 4 Then .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP" & clienteTipoPVP).Value)
                If respaldoPVP1 AndAlso .PVP = 0 Then .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP1").Value)
                .Impuesto = CSng(formListado.RegistroSeleccionado.Cells("IgicVenta").Value)
                .ControlStock = CBool(formListado.RegistroSeleccionado.Cells("ControlStock").Value)
                .Stock = CInt(formListado.RegistroSeleccionado.Cells("Stock").Value)
                .StockMinimo = CInt(formListado.RegistroSeleccionado.Cells("StockMinimo").Value)
            End With

            ' Both Tag (number) and Text are set because the accept path reads the numbers from
            ' the Tags. PresentaImporteLinea then recomputes Importe from the boxes. The line
            ' discount always restarts at 0.
            Me.TextBoxCodigo.Text = cLinea.Codigo
            Me.TextBoxConcepto.Text = cLinea.Concepto
            Me.TextBoxCantidad.Tag = cLinea.Cantidad
            Me.TextBoxCantidad.Text = cLinea.Cantidad
            Me.TextBoxPVP.Tag = cLinea.PVP
            Me.TextBoxPVP.Text = cLinea.PVP.ToString
            Me.TextBoxDto.Tag = 0
            Me.TextBoxDto.Text = "0"
            Me.ComboBoxImpuesto.SelectedItem = cLinea.Impuesto
            PresentaImporteLinea()

            Me.ButtonLineaAceptar.Focus()
        End If

        formListado.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Parses quantity, price and discount from the editor boxes and stores the line amount in
    ''' cLinea.Importe. A blank quantity becomes 1 and a blank discount 0. A blank or negative
    ''' price, an unparsable field, or a discount outside 0 to 100 shows a message, clears the
    ''' faulty box, focuses it and returns False. Quantity has no sign check, so a negative quantity
    ''' gives a negative amount.
    ''' </summary>
    Private Function CalcularLinea() As Boolean
        Dim vCantidad As String = ""
        Dim vPvp As String = ""
        Dim vPorDescuento As String = ""
        Dim localCantidad As Single = 0
        Dim localPVP As Single = 0
        Dim localPorDesc As Single = 0

        vCantidad = Me.TextBoxCantidad.Text
        vPvp = Me.TextBoxPVP.Text
        vPorDescuento = TextBoxDto.Text

        If vCantidad.Length = 0 Then
            vCantidad = "1"
            localCantidad = 1
            Me.TextBoxCantidad.Tag = 1
            Me.TextBoxCantidad.Text = "1"
        End If
        If vPorDescuento.Length = 0 Then
            vPorDescuento = "0"
            localPorDesc = 0
            Me.TextBoxDto.Tag = 0
            Me.TextBoxDto.Text = "0"
        End If

        If vPvp.Length = 0 Then
            Mensajin("PVP NO VÁLIDO", True)

            Me.TextBoxPVP.Tag = 0
            Me.TextBoxPVP.Text = "0"
            Me.TextBoxPVP.Focus()
            Return False
        Else
            ' Points become commas before Single.TryParse, which uses the current culture, so
            ' parsing relies on a comma decimal separator; with it, both 12.5 and 12,5 read as
            ' twelve and a half.
            vCantidad = vCantidad.Replace(".", ",")
            vPvp = vPvp.Replace(".", ",")
            vPorDescuento = vPorDescuento.Replace(".", ",")

            Try
                If Not Single.TryParse(vCantidad, localCantidad) Then
                    Mensajin("CANTIDAD NO VÁLIDA", True)
                    Me.TextBoxCantidad.Tag = 0
                    Me.TextBoxCantidad.Text = ""
                    Me.TextBoxCantidad.Focus()
                    Return False
                End If

                If Not Single.TryParse(vPorDescuento, localPorDesc) Then
                    Mensajin("DESCUENTO NO VÁLIDO", True)
                    Me.TextBoxDto.Tag = 0
                    Me.TextBoxDto.Text = ""
                    Me.TextBoxDto.Focus()
                    Return False
                Else
                    If localPorDesc > 100 Or localPorDesc < 0 Then
                        Mensajin("DESCUENTO NO VÁLIDO", True)
                        Me.TextBoxDto.Tag = 0
                        Me.TextBoxDto.Text = ""
                        Me.TextBoxDto.Focus()
                        Return False
                    End If
                End If

                If Not Single.TryParse(vPvp, localPVP) Then
                    Mensajin("PVP NO VÁLIDO", True)
                    Me.TextBoxPVP.Tag = 0
                    Me.TextBoxPVP.Text = ""
                    Me.TextBoxPVP.Focus()
                    Return False
                Else
                    If localPVP < 0 Then
                        Mensajin("PVP NO VÁLIDO", True)
                        Me.TextBoxPVP.Tag = 0
                        Me.TextBoxPVP.Text = ""
                        Me.TextBoxPVP.Focus()
                        Return False
                    End If
                End If

                ' The discount applies to the unit price before multiplying, and the result is not
                ' rounded. Example: PVP 10, 20% and quantity 3 give (10 - 2) × 3 = 24.
                cLinea.Importe = (localPVP - (localPVP * (localPorDesc / 100))) * localCantidad
                Return True

            Catch ex As Exception
                Mensajin("ERROR AL CALCULAR LA LÍNEA DEL DOCUMENTO", True)
                ModuleMain.SalvarError("FormDFactura->CalcularLinea" & vbNewLine & ex.Message)
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Leaving the quantity, discount or price box repaints it white and recomputes the line
    ''' amount, so LabelImporte keeps up with the boxes.
    ''' </summary>
    Private Sub TextBoxCantidad_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCantidad.LostFocus
        CType(sender, TextBox).BackColor = Color.White
        PresentaImporteLinea()
    End Sub

    Private Sub TextBoxDto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDto.LostFocus
        CType(sender, TextBox).BackColor = Color.White
        PresentaImporteLinea()
    End Sub

    Private Sub TextBoxPVP_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxPVP.LostFocus
        CType(sender, TextBox).BackColor = Color.White
        PresentaImporteLinea()
    End Sub

    ''' <summary>
    ''' Normalises the editor boxes and shows the line amount. On success it writes the comma form
    ''' back to each Text and the parsed number to each Tag, which ButtonLineaAceptar_Click later
    ''' copies into cLinea. An empty price returns False without a message and leaves LabelImporte
    ''' as it was.
    ''' </summary>
    Private Function PresentaImporteLinea() As Boolean
        Dim vCantidad As String = ""
        Dim vPvp As String = ""
        Dim vPorDescuento As String = ""

        vCantidad = Me.TextBoxCantidad.Text.Trim
        vPvp = Me.TextBoxPVP.Text.Trim
        vPorDescuento = TextBoxDto.Text.Trim

        If vCantidad.Length = 0 Then
            vCantidad = "1"
            Me.TextBoxCantidad.Tag = 1
            Me.TextBoxCantidad.Text = "1"
        End If
        If vPorDescuento.Length = 0 Then
            vPorDescuento = "0"
            Me.TextBoxDto.Tag = 0
            Me.TextBoxDto.Text = "0"
        End If

        If vPvp.Length = 0 Then
            Return False
        Else
            vCantidad = vCantidad.Replace(".", ",")
            vPvp = vPvp.Replace(".", ",")
            vPorDescuento = vPorDescuento.Replace(".", ",")
        End If

        If Not String.IsNullOrEmpty(vCantidad) And Not String.IsNullOrEmpty(vPvp) And Not String.IsNullOrEmpty(vPorDescuento) Then
            ' CalcularLinea re-reads the boxes itself. Tags and LabelImporte are updated only
            ' after it succeeds; a failure blanks LabelImporte, which makes the accept button
            ' refuse the line.
            If CalcularLinea() Then
                Me.TextBoxCantidad.Tag = CSng(vCantidad)
                Me.TextBoxCantidad.Text = vCantidad
                Me.TextBoxPVP.Tag = CSng(vPvp)
                Me.TextBoxPVP.Text = vPvp
                Me.TextBoxDto.Tag = CSng(vPorDescuento)
                Me.TextBoxDto.Text = vPorDescuento

                Me.LabelImporte.Tag = cLinea.Importe
                Me.LabelImporte.Text = FormatNumber(cLinea.Importe, gNumDecimales)
                Return True
            Else
                Me.LabelImporte.Tag = 0
                Me.LabelImporte.Text = ""
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Enter walks the editor fields in order: quantity, price, discount, then the accept button.
    ''' </summary>
    Private Sub TextBoxCantidad_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxCantidad.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.TextBoxPVP.Focus()
        End If
    End Sub
    Private Sub TextBoxDto_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxDto.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.ButtonLineaAceptar.Focus()
        End If
    End Sub
    Private Sub TextBoxPVP_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxPVP.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.TextBoxDto.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Accepts the editor line. It checks the licence, re-validates the amount, requires a concept
    ''' or details, and copies the Tag values and selected tax into cLinea. It then warns about
    ''' stock and about selling under cost; a No answer aborts and, for a line being edited, cancels
    ''' the edit. Last, it hands the line to GestionaLineaGrid and clears the editor if that
    ''' succeeds.
    ''' </summary>
    Private Sub ButtonLineaAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaAceptar.Click
        Me.Cursor = Cursors.WaitCursor
        If Not ModuleMain.ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If Not PresentaImporteLinea() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            If String.IsNullOrEmpty(Me.LabelImporte.Text) Then
                Mensajin("HAY UN ERROR EN LA LÍNEA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            ElseIf String.IsNullOrEmpty(Me.TextBoxConcepto.Text.Trim) AndAlso String.IsNullOrEmpty(cLinea.Detalles) Then
                Mensajin("AL MENOS EL CONCEPTO O DETALLE ES OBLIGATORIO PARA ACEPTAR LA LÍNEA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            cLinea.Codigo = Me.TextBoxCodigo.Text.Trim
            cLinea.Concepto = Me.TextBoxConcepto.Text.Trim
            cLinea.Cantidad = CSng((Me.TextBoxCantidad.Tag))
            cLinea.PVP = CSng((Me.TextBoxPVP.Tag))
            cLinea.Descuento = CSng((Me.TextBoxDto.Tag))
            cLinea.Importe = CSng((Me.LabelImporte.Tag))
            cLinea.Impuesto = CSng(Me.ComboBoxImpuesto.SelectedItem)

            Dim stk As Single
            Dim stkNecesario As Single
            ' For ordinary articles, stock is checked only when ControlStock is set and the
            ' quantity is positive. The grid sum counts every row with the same article id,
            ' including the row under edit.
            If cLinea.Tipo = TipoDeArticulo.Normal Then
                If cLinea.ControlStock And cLinea.Cantidad > 0 Then
                    Dim sumaCantidadLineasMismoArticulo As Single = 0
                    For Each fila As DataGridViewRow In DgvLineas.Rows
                        If CType(fila.Cells("IdArticulo").Value, Integer) = cLinea.IdArticulo Then
                            sumaCantidadLineasMismoArticulo += CType(fila.Cells("Cantidad").Value, Single)
                        End If
                    Next
                    ' An edited stored line of the same article has its old quantity in the grid
                    ' sum, so that sum is added back to stock before comparing with the new
                    ' quantity alone.
                    If cLinea.Id > 0 Then
                        If cLinea.IdArticulo = cLineaOld.IdArticulo Then
                            stk = cLinea.Stock + sumaCantidadLineasMismoArticulo
                            stkNecesario = cLinea.Cantidad
                        Else
                            stk = cLinea.Stock
                            stkNecesario = cLinea.Cantidad
                        End If
                    Else
                        ' A new line of an article already in the grid also needs the other rows'
                        ' quantity. Example with Stock 5, rows summing 3 and Cantidad 4: an
                        ' unsaved invoice compares 7 with 5 and asks. A saved one compares 7 with
                        ' 8 and then shows the minimum notice if 8 - 7 = 1 is at or below
                        ' StockMinimo.
                        If sumaCantidadLineasMismoArticulo > 0 Then
                            If cFactura.entidad.Id > 0 Then
                                stk = cLinea.Stock + sumaCantidadLineasMismoArticulo
                                stkNecesario = cLinea.Cantidad + sumaCantidadLineasMismoArticulo
                            Else
                                stk = cLinea.Stock
                                stkNecesario = cLinea.Cantidad + sumaCantidadLineasMismoArticulo
                            End If
                        Else
                            stk = cLinea.Stock
                            stkNecesario = cLinea.Cantidad
                        End If
                    End If

                    ' A shortage only asks for confirmation, and continuing is allowed. When there
                    ' is enough stock, reaching the minimum is only an informational notice.
                    If stkNecesario > stk Then
                        If System.Windows.Forms.MessageBox.Show("No hay stock suficiente." & vbNewLine & "¿Desea continuar de todas formas?", "Control de stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            If cLinea.Id > 0 Then
                                CancelarEdicionLinea()
                            End If
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    ElseIf stk - stkNecesario <= cLinea.StockMinimo Then
                        System.Windows.Forms.MessageBox.Show("Ha alcanzado el stock mínimo del artículo seleccionado", "Control de stock", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

            ElseIf cLinea.Tipo = TipoDeArticulo.Compuesto Then

                ' For a composite article, each component needs the line quantity, plus the other
                ' rows of the same article when the line is new, times the component's quantity.
                ' Example: 2 composite units with a component of quantity 3 test 6 against that
                ' component's stock. A component that cannot be read, or has no ControlStock, is
                ' skipped.
                Dim sumaCantidadLineasMismoArticulo As Single = 0
                For Each fila As DataGridViewRow In DgvLineas.Rows
                    If CType(fila.Cells("IdArticulo").Value, Integer) = cLinea.IdArticulo Then
                        sumaCantidadLineasMismoArticulo += CType(fila.Cells("Cantidad").Value, Single)
                    End If
                Next
                stkNecesario = cLinea.Cantidad
                If cLinea.Id = 0 Then
                    If sumaCantidadLineasMismoArticulo > 0 Then stkNecesario += sumaCantidadLineasMismoArticulo
                End If

                Dim cAlmacen As New ClassAlmacen
                cAlmacen.entidad.Id = cLinea.IdArticulo
                Dim oElementos As DataTable = cAlmacen.ObtenerCompuesto

                If oElementos IsNot Nothing Then
                    For Each elemento As DataRow In oElementos.Rows
                        cAlmacen.entidad.Id = elemento.Item("IdArticulo")
                        If cAlmacen.ObtenerArticuloFactura Then
                            If cAlmacen.entidad.ControlStock Then
                                If stkNecesario * CInt(elemento.Item("Cantidad")) > cAlmacen.entidad.Stock Then
                                    If System.Windows.Forms.MessageBox.Show("No hay stock suficiente de uno de los elementos del artículo compuesto." & vbNewLine & "¿Desea continuar de todas formas?", "Control de stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                        If cLinea.Id > 0 Then
                                            CancelarEdicionLinea()
                                        End If
                                        Me.Cursor = Cursors.Default
                                        Exit Sub
                                    End If
                                ElseIf cAlmacen.entidad.Stock - stkNecesario * CInt(elemento.Item("Cantidad")) <= cAlmacen.entidad.StockMinimo Then
                                    System.Windows.Forms.MessageBox.Show("Ha alcanzado el stock mínimo de uno de los elementos del artículo compuesto", "Control de stock", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                        End If
                    Next
                End If

            End If

            ' Selling under cost compares PC with the discounted unit price. Example: PC 8 against
            ' PVP 10 with 25% off (7.5) asks for confirmation. A zero or negative quantity skips
            ' the check.
            If cLinea.Cantidad > 0 Then
                If cLinea.PC > cLinea.PVP - (cLinea.PVP * cLinea.Descuento / 100) Then
                    If System.Windows.Forms.MessageBox.Show("Se informa de que el PVP está por debajo del coste." & vbNewLine & "¿Desea continuar de todas formas?", "Control del beneficio", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        If cLinea.Id > 0 Then
                            CancelarEdicionLinea()
                        End If
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If

            ' After a successful grid update, the edit-mode colouring and buttons set by
            ' DgvLineas_CellDoubleClick are undone before the editor is cleared and focus returns
            ' to the code box.
            If GestionaLineaGrid() Then
                If Me.ButtonCancelarEdicionLinea.Visible Then
                    Me.ButtonCancelarEdicionLinea.Visible = False
                    Me.DgvLineas.BackgroundColor = Color.DarkGray
                    Me.DgvLineas.Enabled = True
                    Me.ButtonLineaDetalles.BackColor = Color.Gainsboro
                End If
                ReseteaLinea()
                Me.TextBoxCodigo.Focus()
            End If

        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the editor for a new empty line. indiceLinea -1 makes the next accept insert, and
    ''' both line objects become new instances. The Tags take the blank entity's values while the
    ''' boxes show an empty quantity and price and a 0 discount.
    ''' </summary>
    Private Sub ReseteaLinea()
        indiceLinea = -1

        cLinea = New ClassEntidadLinea
        cLineaOld = New ClassEntidadLinea
        Me.TextBoxCodigo.Text = cLinea.Codigo
        Me.TextBoxConcepto.Text = cLinea.Concepto
        Me.TextBoxCantidad.Tag = cLinea.Cantidad
        Me.TextBoxPVP.Tag = cLinea.PVP
        Me.TextBoxDto.Tag = cLinea.Descuento
        Me.LabelImporte.Tag = cLinea.Importe

        Me.TextBoxCantidad.Text = ""
        Me.TextBoxPVP.Text = ""
        Me.TextBoxDto.Text = "0"
        Me.LabelImporte.Text = ""
        Me.ComboBoxImpuesto.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Puts cLinea into the grid and, for a stored invoice, into the database, rolling the grid
    ''' back if the write or the totals fail. A new line is appended unless grouping is on and its
    ''' article already has a row, in which case that row is merged; a set indiceLinea updates its
    ''' row. Returns True only when every step succeeded; an exception returns False.
    ''' </summary>
    Private Function GestionaLineaGrid() As Boolean
        Dim elDocumento As Boolean = False
        Dim DgvLineas As DataGridView = Me.DgvLineas
        Dim tenIDRecuperadoDLinea As Boolean = False
        Try
            ' Grouping applies only to new lines with a positive article id, so bonus and
            ' gift-card lines (negative ids) and free lines (0) always get their own row. The
            ' matched row is copied into cLineaOld so the stored update knows the previous state.
            If gAgruparElementosDocumento And indiceLinea = -1 And cLinea.IdArticulo > 0 Then
                indiceLinea = ExisteArticuloDGV(cLinea.IdArticulo)
                If indiceLinea > -1 Then
                    cLinea.Id = DgvLineas.Rows(indiceLinea).Cells("Id").Value
                    cLineaOld.IdArticulo = DgvLineas.Rows(indiceLinea).Cells("IdArticulo").Value
                    cLineaOld.Codigo = DgvLineas.Rows(indiceLinea).Cells("Codigo").Value
                    cLineaOld.Concepto = DgvLineas.Rows(indiceLinea).Cells("Concepto").Value
                    cLineaOld.Cantidad = DgvLineas.Rows(indiceLinea).Cells("Cantidad").Tag
                    cLineaOld.PC = DgvLineas.Rows(indiceLinea).Cells("PC").Tag
                    cLineaOld.PVP = DgvLineas.Rows(indiceLinea).Cells("PVP").Tag
                    cLineaOld.Descuento = DgvLineas.Rows(indiceLinea).Cells("Descuento").Tag
                    cLineaOld.Impuesto = DgvLineas.Rows(indiceLinea).Cells("Impuesto").Tag
                    cLineaOld.Detalles = DgvLineas.Rows(indiceLinea).Cells("Detalles").Value

                    tenIDRecuperadoDLinea = True
                End If
            End If

            ' On the insert path, InsertarLineaGrid points indiceLinea at the new row. That is
            ' where the database id is written and what EliminarLineaGrid removes on failure.
            If indiceLinea = -1 Then
                If InsertarLineaGrid() Then
                    If CalcularTotal() Then
                        If cFactura.entidad.Id > 0 Then
                            ' An id below 1 from cFactura.InsertarLinea counts as a failed write.
                            Dim idLinea As Integer = cFactura.InsertarLinea(cLinea)
                            If idLinea < 1 Then
                                Mensajin("ERROR AL INSERTAR LA LÍNEA", True)
                                If EliminarLineaGrid() Then
                                    CalcularTotal()
                                End If

                                Return False
                            End If
                            DgvLineas.Item("Id", indiceLinea).Value = idLinea
                        End If
                        Return True
                    Else
                        LabTotalConIgic.Text = "ERROR"

                        If EliminarLineaGrid() Then
                            CalcularTotal()
                        End If
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Dim nuevaCant As Single = 0
                Dim nuevoImporte As Single = 0
                Dim cantOriginal As Single = 0
                Dim importeOriginal As Single = 0
                ' A merge adds the new quantity to the row's and reprices the whole row with the
                ' new line's PVP and discount. Example: 2 existing units plus 3 at PVP 10 with 0%
                ' give quantity 5 and amount 50.
                If tenIDRecuperadoDLinea Then
                    cantOriginal = DgvLineas.Item("Cantidad", indiceLinea).Tag
                    importeOriginal = DgvLineas.Item("Importe", indiceLinea).Tag
                    nuevaCant = cantOriginal + cLinea.Cantidad
                    nuevoImporte = ((cLinea.PVP - (cLinea.PVP * (cLinea.Descuento / 100))) * nuevaCant)
                    cLinea.Cantidad = nuevaCant
                    cLinea.Importe = nuevoImporte
                Else
                    nuevaCant = cLinea.Cantidad
                    nuevoImporte = cLinea.Importe
                End If
                If ActualizarLineaGrid(nuevaCant, nuevoImporte) Then
                    If CalcularTotal() Then
                        If cFactura.entidad.Id > 0 Then
                            ' When the stored update or the totals fail, the grid is restored to
                            ' the original quantity and amount only for a merged row.
                            If Not cFactura.ActualizarLinea(cLinea, cLineaOld) Then
                                Mensajin("ERROR AL ACTUALIZAR LA LÍNEA", True)
                                If tenIDRecuperadoDLinea Then
                                    If ActualizarLineaGrid(cantOriginal, importeOriginal) Then
                                        CalcularTotal()
                                    End If
                                End If
                                Return False
                            End If
                        End If
                        Return True
                    Else
                        LabTotalConIgic.Text = "ERROR"
                        If tenIDRecuperadoDLinea Then
                            If ActualizarLineaGrid(cantOriginal, importeOriginal) Then
                                CalcularTotal()
                            End If
                        End If
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Mensajin("ERROR AL GESTIONAR LA LÍNEA", True)
            ModuleMain.SalvarError("FormDFactura->GestionaLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return elDocumento
    End Function

    ''' <summary>
    ''' Appends a grid row from cLinea. Numbers go to each cell's Tag and formatted text to its
    ''' Value; totals and editing read the Tag. A line without an operator takes the invoice user,
    ''' written back into cLinea before the hidden camposFactura cells are filled by property name.
    ''' On success indiceLinea points at the new row.
    ''' </summary>
    Private Function InsertarLineaGrid() As Boolean
        Try
            Dim DgvLineas As DataGridView = Me.DgvLineas
            Dim pos As Integer = 0
            pos = DgvLineas.Rows.Add()
            Dim novaLíneaGrid As New DataGridViewRow
            novaLíneaGrid = DgvLineas.Rows(pos)
            novaLíneaGrid.Cells("Id").Value = cLinea.Id
            novaLíneaGrid.Cells("IdDocumento").Value = cFactura.entidad.Id
            novaLíneaGrid.Cells("IdArticulo").Value = cLinea.IdArticulo
            novaLíneaGrid.Cells("Codigo").Value = cLinea.Codigo
            novaLíneaGrid.Cells("Concepto").Value = cLinea.Concepto
            novaLíneaGrid.Cells("Cantidad").Tag = cLinea.Cantidad
            novaLíneaGrid.Cells("PC").Tag = cLinea.PC
            novaLíneaGrid.Cells("PVP").Tag = cLinea.PVP
            novaLíneaGrid.Cells("Descuento").Tag = cLinea.Descuento
            novaLíneaGrid.Cells("Impuesto").Tag = cLinea.Impuesto
            novaLíneaGrid.Cells("Importe").Tag = cLinea.Importe

            novaLíneaGrid.Cells("Cantidad").Value = cLinea.Cantidad
            novaLíneaGrid.Cells("PC").Value = cLinea.PC
            novaLíneaGrid.Cells("PVP").Value = FormatNumber(cLinea.PVP, gNumDecimales)
            novaLíneaGrid.Cells("Descuento").Value = FormatNumber(cLinea.Descuento, gNumDecimales)
            novaLíneaGrid.Cells("Impuesto").Value = FormatNumber(cLinea.Impuesto, gNumDecimales)
            novaLíneaGrid.Cells("Importe").Value = FormatNumber(cLinea.Importe, gNumDecimales)
            novaLíneaGrid.Cells("Detalles").Value = cLinea.Detalles
            If cLinea.IdOperario = 0 Then cLinea.IdOperario = cFactura.entidad.IdUsuario
            For Each c As String In camposFactura
                novaLíneaGrid.Cells(c).Value = CallByName(cLinea, c, CallType.Get)
            Next
            Me.indiceLinea = pos
            Return True

        Catch ex As Exception
            Mensajin("ERROR AL INSERTAR LA LÍNEA EN LA REJILLA", True)
            ModuleMain.SalvarError("FormDFactura->InsertarLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rewrites the row at indiceLinea from cLinea with the given quantity and amount, so a merge
    ''' can pass summed figures. The Id, IdDocumento and camposFactura cells keep their values.
    ''' </summary>
    Private Function ActualizarLineaGrid(ByVal nuevaCantidad As Single, ByVal nuevoImporte As Single) As Boolean
        Try
            With DgvLineas
                .Item("IdArticulo", indiceLinea).Value = cLinea.IdArticulo
                .Item("Codigo", indiceLinea).Value = cLinea.Codigo

                .Item("Cantidad", indiceLinea).Tag = nuevaCantidad
                .Item("Cantidad", indiceLinea).Value = nuevaCantidad

                .Item("Importe", indiceLinea).Tag = nuevoImporte
                .Item("Importe", indiceLinea).Value = FormatNumber(nuevoImporte, gNumDecimales)

                .Item("Concepto", indiceLinea).Value = cLinea.Concepto

                .Item("PC", indiceLinea).Tag = cLinea.PC
                .Item("PVP", indiceLinea).Tag = cLinea.PVP
                .Item("Descuento", indiceLinea).Tag = cLinea.Descuento
                .Item("Impuesto", indiceLinea).Tag = cLinea.Impuesto

                .Item("PC", indiceLinea).Value = cLinea.PC
                .Item("PVP", indiceLinea).Value = FormatNumber(cLinea.PVP, gNumDecimales)
                .Item("Descuento", indiceLinea).Value = FormatNumber(cLinea.Descuento, gNumDecimales)
                .Item("Impuesto", indiceLinea).Value = FormatNumber(cLinea.Impuesto, gNumDecimales)

                .Item("Detalles", indiceLinea).Value = cLinea.Detalles
            End With
            Return True
        Catch ex As Exception
            Mensajin("ERROR AL ACTUALIZAR LA LÍNEA EN LA REJILLA", True)
            ModuleMain.SalvarError("FormDFactura->ActualizarLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds the line grid's columns. The code elsewhere addresses cells by these names, and the
    ''' camposFactura columns are added hidden at the end. It must run once, before any row is
    ''' added, because adding the same column names twice would clash.
    ''' </summary>
    Private Sub GenerarColumnasGridLineas()
        With DgvLineas
            Dim novaColumna As DataGridViewTextBoxColumn = Nothing

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Id"
            novaColumna.Visible = False
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "IdDocumento"
            novaColumna.Visible = False
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "IdArticulo"
            novaColumna.Visible = False
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Codigo"
            novaColumna.HeaderText = "CODIGO"
            novaColumna.Width = 80
            novaColumna.SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Concepto"
            novaColumna.HeaderText = "CONCEPTO"
            novaColumna.Width = 380
            novaColumna.SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Cantidad"
            novaColumna.HeaderText = "CAN."
            novaColumna.Width = 50
            With novaColumna
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "N2"
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "PC"
            novaColumna.Visible = False
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "PVP"
            novaColumna.HeaderText = "PVP"
            novaColumna.Width = 80
            With novaColumna
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "N2"
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Descuento"
            novaColumna.HeaderText = "%DTO."
            novaColumna.Width = 55
            With novaColumna
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "N2"
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Impuesto"
            novaColumna.HeaderText = "IMP."
            novaColumna.Width = 55
            With novaColumna
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Importe"
            novaColumna.HeaderText = "IMPORTE"
            novaColumna.Width = 80
            With novaColumna
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "N2"
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
            .Columns.Add(novaColumna)

            novaColumna = New DataGridViewTextBoxColumn
            novaColumna.Name = "Detalles"
            novaColumna.Visible = False
            .Columns.Add(novaColumna)

            For Each c As String In camposFactura
                novaColumna = New DataGridViewTextBoxColumn
                novaColumna.Name = c
                novaColumna.Visible = False
                .Columns.Add(novaColumna)
            Next

        End With
    End Sub

    ''' <summary>
    ''' Edits the free-text details of the editor line. The button turns yellow while details exist,
    ''' and details alone are enough to accept a line that has no concept.
    ''' </summary>
    Private Sub ButtonLineaDetalles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaDetalles.Click
        Dim formDetalles As New FormDetalleLinea

        formDetalles.detalles = cLinea.Detalles
        formDetalles.ShowDialog()

        cLinea.Detalles = formDetalles.detalles
        If String.IsNullOrEmpty(cLinea.Detalles) Then
            Me.ButtonLineaDetalles.BackColor = Color.Gainsboro
        Else
            Me.ButtonLineaDetalles.BackColor = Color.Yellow
        End If

        formDetalles.Dispose()
    End Sub

    ''' <summary>
    ''' Loads a grid row into the editor for editing. Header clicks are ignored and the Tags supply
    ''' the numbers. Stock data is re-read from the warehouse for real articles, and a copy goes to
    ''' cLineaOld for the stored update. The grid is then disabled and tinted until the edit is
    ''' accepted, cancelled or deleted.
    ''' </summary>
    Private Sub DgvLineas_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DgvLineas.CellDoubleClick
        Dim gridLineas As DataGridView = CType(sender, DataGridView)
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            indiceLinea = gridLineas.CurrentRow.Index
            cLinea.Id = CInt(gridLineas.CurrentRow.Cells("Id").Value)
            cLinea.IdDocumento = cFactura.entidad.Id

            cLinea.IdArticulo = CInt(gridLineas.CurrentRow.Cells("IdArticulo").Value)
            cLinea.Codigo = CStr(gridLineas.CurrentRow.Cells("Codigo").Value)
            cLinea.Concepto = CStr(gridLineas.CurrentRow.Cells("Concepto").Value)
            cLinea.Cantidad = CSng(gridLineas.CurrentRow.Cells("Cantidad").Tag)
            cLinea.PC = CSng(gridLineas.CurrentRow.Cells("PC").Tag)
            cLinea.PVP = CSng(gridLineas.CurrentRow.Cells("PVP").Tag)
            cLinea.Descuento = CSng(gridLineas.CurrentRow.Cells("Descuento").Tag)
            cLinea.Impuesto = CSng(gridLineas.CurrentRow.Cells("Impuesto").Tag)
            cLinea.Importe = CSng(gridLineas.CurrentRow.Cells("Importe").Tag)
            cLinea.Detalles = CStr(gridLineas.CurrentRow.Cells("Detalles").Value)
            For Each c As String In camposFactura
                CallByName(cLinea, c, CallType.Let, gridLineas.CurrentRow.Cells(c).Value)
            Next
            ' Stock fields are reset first, so a line without an article, or one whose lookup
            ' fails, skips the ordinary-article stock check on accept.
            cLinea.ControlStock = False
            cLinea.Stock = 0
            cLinea.StockMinimo = 0
            If cLinea.IdArticulo > 0 Then
                Dim cAlmacen As New ClassAlmacen
                cAlmacen.entidad.Id = cLinea.IdArticulo
                If cAlmacen.ObtenerArticuloFactura Then
                    cLinea.ControlStock = cAlmacen.entidad.ControlStock
                    cLinea.Stock = cAlmacen.entidad.Stock
                    cLinea.StockMinimo = cAlmacen.entidad.StockMinimo
                    cLinea.Tipo = cAlmacen.entidad.Tipo
                Else
                    Mensajin("NO SE HA PODIDO OBTENER LOS DATOS REFERENTES AL STOCK DEL ARTÍCULO", True)
                End If
            End If

            Me.TextBoxCodigo.Text = cLinea.Codigo
            Me.TextBoxConcepto.Text = cLinea.Concepto
            Me.TextBoxCantidad.Tag = cLinea.Cantidad
            Me.TextBoxPVP.Tag = cLinea.PVP
            Me.TextBoxDto.Tag = cLinea.Descuento
            Me.LabelImporte.Tag = cLinea.Importe

            Me.TextBoxCantidad.Text = cLinea.Cantidad
            Me.TextBoxPVP.Text = cLinea.PVP.ToString
            Me.TextBoxDto.Text = cLinea.Descuento.ToString
            Me.LabelImporte.Text = FormatNumber(cLinea.Importe, gNumDecimales)

            Me.ComboBoxImpuesto.SelectedItem = cLinea.Impuesto

            ' cLineaOld takes the visible fields, Importe and Detalles. The hidden camposFactura
            ' values are not copied into it.
            cLineaOld = New ClassEntidadLinea
            cLineaOld.Id = CInt(gridLineas.CurrentRow.Cells("Id").Value)
            cLineaOld.IdDocumento = cFactura.entidad.Id
            cLineaOld.IdArticulo = CInt(gridLineas.CurrentRow.Cells("IdArticulo").Value)
            cLineaOld.Codigo = CStr(gridLineas.CurrentRow.Cells("Codigo").Value)
            cLineaOld.Concepto = CStr(gridLineas.CurrentRow.Cells("Concepto").Value)
            cLineaOld.Cantidad = CSng(gridLineas.CurrentRow.Cells("Cantidad").Tag)
            cLineaOld.PC = CSng(gridLineas.CurrentRow.Cells("PC").Tag)
            cLineaOld.PVP = CSng(gridLineas.CurrentRow.Cells("PVP").Tag)
            cLineaOld.Descuento = CSng(gridLineas.CurrentRow.Cells("Descuento").Tag)
            cLineaOld.Impuesto = CSng(gridLineas.CurrentRow.Cells("Impuesto").Tag)
            cLineaOld.Importe = CSng(gridLineas.CurrentRow.Cells("Importe").Tag)
            cLineaOld.Detalles = CStr(gridLineas.CurrentRow.Cells("Detalles").Value)

            If Not String.IsNullOrEmpty(cLinea.Detalles) Then
                Me.ButtonLineaDetalles.BackColor = Color.Yellow
            End If
            gridLineas.BackgroundColor = Color.IndianRed
            gridLineas.Enabled = False
            ButtonCancelarEdicionLinea.Visible = True
        End If
    End Sub

    Private Sub ButtonCancelarEdicionLinea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancelarEdicionLinea.Click
        CancelarEdicionLinea()
    End Sub

    ''' <summary>
    ''' Leaves edit mode: it clears the editor, re-enables and recolours the grid and hides the
    ''' cancel button. Gift-card and bonus handling call it first, so their new line never lands on
    ''' a row being edited.
    ''' </summary>
    Private Sub CancelarEdicionLinea()
        With Me.DgvLineas
            ReseteaLinea()
            .BackgroundColor = Color.DarkGray
            .Enabled = True
            Me.ButtonCancelarEdicionLinea.Visible = False
            Me.ButtonLineaDetalles.BackColor = Color.Gainsboro
            Me.TextBoxCodigo.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Recomputes all totals from the grid rows and stores them in cFactura.entidad. Each line goes
    ''' through its discounted base, the document discount and then tax, with every figure rounded
    ''' to gNumDecimales before summing. Lines are grouped by tax rate into ClassBaseImponible
    ''' entries, IRPF is withheld from the summed bases, and Pendiente is updated. Returns False
    ''' with a message if anything throws.
    ''' </summary>
    Public Function CalcularTotal() As Boolean
        Dim vLocalTotal As Single = 0
        Dim sumaTotal As Single = 0
        Dim listaBases As New List(Of Single)
        Dim bCantidad As Single = 0
        Dim bPrecio As Single = 0
        Dim bDescuento As Single = 0
        Dim bPreciodd As Single = 0
        Dim bTipo As Single = 0
        Dim bBase As Single = 0
        Dim bDescuentod As Single = 0
        Dim bImpuesto As Single = 0
        Dim bSubtotal As Single = 0
        Dim bTotal As Single = 0
        Dim concepto As String = ""
        Dim conceptodd As String = ""
        Dim pos As Integer = 0
        Dim bdescuentoglobal As Single = 0
        Dim bdescuentoglobaldd As Single = 0

        localListaBasesImponibles = New List(Of ClassBaseImponible)

        ' An invalid global discount is reset to 0 with a message instead of stopping the
        ' calculation.
        If Me.ValidarDtoGlobal(Me.TextBoxDtoGlobal.Text) Then
            Me.TextBoxDtoGlobal.Tag = CSng(Me.TextBoxDtoGlobal.Text)
        Else
            Mensajin("EL DESCUENTO DEL DOCUMENTO NO ES VÁLIDO. SE ASIGNA VALOR POR DEFECTO", True)
            Me.TextBoxDtoGlobal.Tag = 0
            Me.TextBoxDtoGlobal.Text = "0"
        End If
        bdescuentoglobal = CSng(Me.TextBoxDtoGlobal.Tag)

        If Me.DataGridViewBases.Rows.Count > 0 Then
            Me.DataGridViewBases.Rows.Clear()
        End If

        DgvLineas.EndEdit()
        Try
            Dim fila As DataGridViewRow

            For Each fila In Me.DgvLineas.Rows
                If fila.Index <> Me.idLineaEnProcesoDeBorrado Then
                    bCantidad = 0
                    bPrecio = 0
                    bDescuento = 0
                    bPreciodd = 0
                    bTipo = 0
                    bBase = 0
                    bDescuentod = 0
                    bImpuesto = 0
                    bSubtotal = 0
                    bTotal = 0
                    pos = 0
                    bdescuentoglobaldd = 0

                    ' The cell Value must be non-empty and numeric, but the figure used is the
                    ' Tag, which holds the unformatted number.
                    If Not String.IsNullOrEmpty(fila.Cells("Cantidad").Value) Then
                        If IsNumeric(fila.Cells("Cantidad").Value) Then
                            bCantidad = CSng(fila.Cells("Cantidad").Tag)
                        End If
                    End If
                    If Not String.IsNullOrEmpty(fila.Cells("Descuento").Value) Then
                        If IsNumeric(fila.Cells("Descuento").Value) Then
                            bDescuento = CSng(fila.Cells("Descuento").Tag)
                        End If
                    End If
                    If Not String.IsNullOrEmpty(fila.Cells("PVP").Value) Then
                        If IsNumeric(fila.Cells("PVP").Value) Then
                            bPrecio = CSng(fila.Cells("PVP").Tag)
                        End If
                    End If
                    If Not String.IsNullOrEmpty(fila.Cells("Impuesto").Value) Then
                        If IsNumeric(fila.Cells("Impuesto").Value) Then
                            bImpuesto = CSng(fila.Cells("Impuesto").Tag)
                        End If
                    End If
                    ' The line discount applies only to positive prices, so a negative gift-card
                    ' price passes through unchanged.
                    If bDescuento >= 0 And bPrecio > 0 Then
                        bDescuentod = bPrecio * (bDescuento / 100)
                        bPreciodd = bPrecio - bDescuentod
                    Else
                        bPreciodd = bPrecio
                    End If

                    bBase = bPreciodd * bCantidad 'Base imponible anterior a descuento del documento
                    bSubtotal = bBase 'Subtotal de importe base anterior a IGIC o al descuento del documento

                    ' listaBases holds each distinct rate in the order first seen, at the same
                    ' index as its entry in localListaBasesImponibles, so IndexOf finds the bucket
                    ' to add to and -1 starts a new one.
                    pos = listaBases.IndexOf(bImpuesto)
                    ' Example with gNumDecimales 2: PVP 10, 10% off, 2 units, a 5% document
                    ' discount and rate 7 give base 18, discount 0.9, subtotal 17.1, tax 1.197
                    ' rounded to 1.20, and total 18.297 rounded to 18.30.
                    If bdescuentoglobal > 0 Then
                        bdescuentoglobaldd = bBase * (bdescuentoglobal / 100) 'Descuento de la línea sobre el total
                        bSubtotal = bSubtotal - bdescuentoglobaldd 'Subtotal de la base imponible tras descuento de documento
                        bTipo = bSubtotal * (bImpuesto / 100)
                        bTotal = bSubtotal + bTipo
                    Else
                        bTipo = bBase * (bImpuesto / 100)
                        bTotal = bBase + bTipo
                    End If

                    ' Because each line is rounded before being added, bucket and invoice totals
                    ' are sums of rounded line figures.
                    bBase = Math.Round(bBase, gNumDecimales)
                    bSubtotal = Math.Round(bSubtotal, gNumDecimales)
                    bdescuentoglobaldd = Math.Round(bdescuentoglobaldd, gNumDecimales)
                    bTipo = Math.Round(bTipo, gNumDecimales)
                    bTotal = Math.Round(bTotal, gNumDecimales)

                    sumaTotal += bBase
                    If pos = -1 Then
                        listaBases.Add(bImpuesto)

                        Dim laBase As New ClassBaseImponible
                        laBase.Suma = bBase
                        laBase.Descuento = bdescuentoglobaldd
                        laBase.Base = bSubtotal
                        laBase.Tipo = bImpuesto
                        laBase.Impuesto = bTipo
                        laBase.Subtotal = bTotal
                        localListaBasesImponibles.Add(laBase)
                    Else
                        localListaBasesImponibles(pos).Suma += bBase
                        localListaBasesImponibles(pos).Descuento += bdescuentoglobaldd
                        localListaBasesImponibles(pos).Base += bSubtotal
                        localListaBasesImponibles(pos).Impuesto += bTipo
                        localListaBasesImponibles(pos).Subtotal += bTotal
                    End If

                    ' The invoice concept joins the non-empty line concepts in grid order with " +
                    ' ".
                    vLocalTotal += bTotal
                    concepto = fila.Cells("Concepto").Value
                    If Not String.IsNullOrEmpty(concepto) Then
                        If String.IsNullOrEmpty(conceptodd) Then
                            conceptodd = concepto
                        Else
                            conceptodd += String.Format(" + {0}", concepto)
                        End If
                    End If
                End If
            Next fila
            cFactura.entidad.Concepto = conceptodd

            cFactura.entidad.ListaBasesImponibles = localListaBasesImponibles
            cFactura.entidad.Total = vLocalTotal

            Dim localImporteRetencion As Single = 0
            ' Retention is computed on the bases after the document discount and before tax, and
            ' subtracted from Total. Example: bases summing 100 with gPorIRPF 15 withhold 15. The
            ' label shows it as a negative figure.
            If gUsarIRPF And gPorIRPF > 0 Then
                Dim baseRetencion As Single = 0
                For Each laBase As ClassBaseImponible In localListaBasesImponibles
                    baseRetencion += laBase.Base
                Next
                localImporteRetencion = Math.Round(baseRetencion * gPorIRPF / 100, gNumDecimales)
                cFactura.entidad.Total -= localImporteRetencion
                Me.LabelImporteIRPF.Text = FormatNumber(localImporteRetencion * -1, gNumDecimales)
            End If

            cFactura.entidad.Retencion = localImporteRetencion
            ' Lo ya cobrado se mantiene: solo queda pendiente la diferencia.
            If cFactura.entidad.Id > 0 Then
                cFactura.entidad.Pendiente = Math.Round(cFactura.entidad.Total - cFactura.entidad.ImporteContable, gNumDecimales)
            Else
                cFactura.entidad.Pendiente = cFactura.entidad.Total
            End If
            PresentaPanelPendiente()

            Me.LabSuma.Text = FormatNumber(sumaTotal, gNumDecimales)
            Me.LabTotalConIgic.Text = FormatNumber(cFactura.entidad.Total, gNumDecimales)

            ' The bases grid is rebuilt in the same order as listaBases, one row per tax rate,
            ' showing sum, discount, base, rate, tax and subtotal.
            Dim filaBases As DataGridViewRow = Nothing
            Dim p As Integer = 0
            For Each base As Single In listaBases
                filaBases = New DataGridViewRow
                filaBases.CreateCells(Me.DataGridViewBases)
                filaBases.Cells(0).Value = FormatNumber(localListaBasesImponibles(p).Suma, gNumDecimales)
                filaBases.Cells(1).Value = FormatNumber(localListaBasesImponibles(p).Descuento, gNumDecimales)
                filaBases.Cells(2).Value = FormatNumber(localListaBasesImponibles(p).Base, gNumDecimales)
                filaBases.Cells(3).Value = FormatNumber(localListaBasesImponibles(p).Tipo, gNumDecimales)
                filaBases.Cells(4).Value = FormatNumber(localListaBasesImponibles(p).Impuesto, gNumDecimales)
                filaBases.Cells(5).Value = FormatNumber(localListaBasesImponibles(p).Subtotal, gNumDecimales)

                Me.DataGridViewBases.Rows.Add(filaBases)
                p += 1
            Next

        Catch ex As Exception
            MsgBox("Se ha producido un error al calcular el total de la factura.", MsgBoxStyle.Critical)
            ModuleMain.SalvarError("FormDFactura->CalcularTotal" & vbNewLine & ex.ToString)
            Return False
        End Try

        ' The first bases row would otherwise appear selected; clearing it leaves the summary
        ' unhighlighted.
        If Me.DataGridViewBases.Rows.Count > 0 Then
            Me.DataGridViewBases.CurrentRow.Selected = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' True for a number from 0 to 100 inclusive, parsed under the current culture. Anything
    ''' unparsable, including an empty string, gives False.
    ''' </summary>
    Private Function ValidarDtoGlobal(ByVal contenidoValidar As String) As Boolean
        Dim valor As Single = 0

        If Single.TryParse(contenidoValidar, valor) Then
            If valor > 100 Or valor < 0 Then
                Return False
            End If
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Index of the first grid row with that article id, or -1 when there is none.
    ''' </summary>
    Private Function ExisteArticuloDGV(ByVal idArticulo As Integer) As Integer
        For Each fila As DataGridViewRow In Me.DgvLineas.Rows
            If CType(fila.Cells("IdArticulo").Value, Integer) = idArticulo Then
                Return fila.Index
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Stores a new invoice. It checks the licence and, when gExigirTitular is set, requires a real
    ''' customer (id 2 or more). It then closes any pending line edit, copies the grid to cFactura
    ''' through PasarLineasTabla, refuses an invoice with no lines, and calls GrabarNuevoDocumento
    ''' with the whole total still pending.
    ''' </summary>
    Private Sub ButtonGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGrabar.Click
        Me.Cursor = Cursors.WaitCursor
        If Not ModuleMain.ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If gExigirTitular And cFactura.entidad.IdCliente < 2 Then
            Mensajin("FALTA EL TITULAR DEL DOCUMENTO", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If ButtonCancelarEdicionLinea.Visible Then
            CancelarEdicionLinea()
        End If
        Dim dg As DataGridView = Me.DgvLineas

        dg.EndEdit()

        If Not cFactura.PasarLineasTabla(dg) Then
            Me.Cursor = Cursors.Default
            Mensajin("ERROR AL TRASPASAR LAS LÍNEAS", True)
            Exit Sub
        End If

        If cFactura.entidad.LineasDocumento.Rows.Count = 0 Then
            Me.Cursor = Cursors.Default
            Mensajin("EL DOCUMENTO NO TIENE LÍNEAS", True)
            Exit Sub
        End If

        cFactura.entidad.PorDescuento = Me.TextBoxDtoGlobal.Tag
        cFactura.entidad.Fecha = Me.LabelFecha.Text
        cFactura.entidad.Pendiente = cFactura.entidad.Total
        ' After saving, the form is renamed F{Id} and the grid is rebuilt from what
        ' cFactura.ObtenerLineas returns, Id included. Later edits and deletions use those Ids to
        ' reach the database. The pending panel becomes visible now that Id is set.
        If cFactura.GrabarNuevoDocumento() Then
            Me.Name = String.Format("F{0}", cFactura.entidad.Id.ToString)
            Me.ButtonImprimir.Visible = True
            RecargarLineasDocumento()
            Me.LabelDocumento.Text = cFactura.entidad.NumDocumento
            Me.ButtonGrabar.Visible = False
            PresentaPanelPendiente()
        Else
            Mensajin("ERROR AL GRABAR EL DOCUMENTO", True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Refreshes the grid from the stored lines. A failed read or an empty result leaves the grid
    ''' as it is.
    ''' </summary>
    Private Sub RecargarLineasDocumento()
        If cFactura.ObtenerLineas Then
            If cFactura.entidad.LineasDocumento.Rows.Count > 0 Then
                PresentarLineasDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from cFactura.entidad.LineasDocumento with the same Tag and Value split as
    ''' InsertarLineaGrid. The table must contain every column read here, the camposFactura ones
    ''' included.
    ''' </summary>
    Private Sub PresentarLineasDocumento()
        Dim dgv As DataGridView = Me.DgvLineas
        Dim newPos As Integer = 0

        If dgv.Rows.Count > 0 Then
            dgv.Rows.Clear()
        End If

        For Each l As DataRow In cFactura.entidad.LineasDocumento.Rows
            newPos = dgv.Rows.Add()
            Dim linea As New DataGridViewRow
            linea = dgv.Rows(newPos)
            linea.Cells("Id").Value = l.Item("Id")
            linea.Cells("IdDocumento").Value = l.Item("IdDocumento")
            linea.Cells("IdArticulo").Value = l.Item("IdArticulo")
            linea.Cells("Codigo").Value = l.Item("Codigo")
            linea.Cells("Concepto").Value = l.Item("Concepto")
            linea.Cells("Cantidad").Tag = l.Item("Cantidad")
            linea.Cells("PC").Tag = l.Item("PC")
            linea.Cells("PVP").Tag = l.Item("PVP")
            linea.Cells("Descuento").Tag = l.Item("Descuento")
            linea.Cells("Impuesto").Tag = l.Item("Impuesto")
            linea.Cells("Importe").Tag = l.Item("Importe")
            linea.Cells("Cantidad").Value = l.Item("Cantidad")
            linea.Cells("PC").Value = l.Item("PC")
            linea.Cells("PVP").Value = FormatNumber(l.Item("PVP"), gNumDecimales)
            linea.Cells("Descuento").Value = FormatNumber(l.Item("Descuento"), gNumDecimales)
            linea.Cells("Impuesto").Value = FormatNumber(l.Item("Impuesto"), gNumDecimales)
            linea.Cells("Importe").Value = FormatNumber(l.Item("Importe"), gNumDecimales)
            linea.Cells("Detalles").Value = l.Item("Detalles")
            For Each c As String In camposFactura
                linea.Cells(c).Value = l.Item(c)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Enter in the global discount moves to the save button while the invoice is unsaved,
    ''' otherwise to the total label, and that move triggers the LostFocus validation.
    ''' </summary>
    Private Sub TextBoxDtoGlobal_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxDtoGlobal.KeyUp
        If e.KeyCode = Keys.Enter Then
            If Me.ButtonGrabar.Visible Then
                Me.ButtonGrabar.Focus()
            Else
                Me.LabTotalConIgic.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates the global discount on leaving. An invalid value clears the box and keeps focus
    ''' there. A valid one is shown formatted and stored in the entity, the totals are recomputed
    ''' and, for a stored invoice, written through cFactura.ActualizarTotal.
    ''' </summary>
    Private Sub TextBoxDtoGlobal_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDtoGlobal.LostFocus
        Me.Cursor = Cursors.WaitCursor

        Dim tb As TextBox = CType(sender, TextBox)
        Dim localtexto As String = tb.Text
        localtexto = localtexto.Replace(".", ",")

        If Not ValidarDtoGlobal(localtexto) Then
            Mensajin("DESCUENTO GLOBAL DOCUMENTO NO VÁLIDO", True)
            tb.Tag = 0
            tb.Text = ""
            tb.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            tb.Tag = CSng(localtexto)
            tb.Text = FormatNumber(localtexto, gNumDecimales)
            cFactura.entidad.PorDescuento = tb.Tag
            If CalcularTotal() Then
                If cFactura.entidad.Id > 0 Then
                    If Not cFactura.ActualizarTotal() Then
                        Mensajin("ERROR AL ACTUALIZAR LOS TOTALES DEL DOCUMENTO", True)
                    End If
                End If
            Else
                LabTotalConIgic.Text = "ERROR"
            End If
        End If
        tb.BackColor = Color.White
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Focused editor fields turn yellow and go back to white on leaving, so the active field
    ''' stands out during fast keyboard entry.
    ''' </summary>
    Private Sub TextBoxCodigo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCodigo.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub TextBoxCodigo_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCodigo.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub
    Private Sub TextBoxConcepto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxConcepto.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub
    Private Sub TextBoxConcepto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxConcepto.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub
    Private Sub TextBoxCantidad_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCantidad.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub
    Private Sub TextBoxPVP_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxPVP.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub
    Private Sub TextBoxDto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDto.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub
    Private Sub ComboBoxImpuesto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxImpuesto.GotFocus
        CType(sender, ComboBox).BackColor = Color.Yellow
    End Sub
    Private Sub ComboBoxImpuesto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxImpuesto.LostFocus
        CType(sender, ComboBox).BackColor = Color.White
    End Sub
    Private Sub TextBoxDtoGlobal_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDtoGlobal.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Enter with a code first tries the warehouse. Only when no article matches are the gift-card
    ''' pattern (TR then five digits) and the bonus pattern (B then five digits) tried, both in
    ''' upper case. Focus moves to the accept button whatever the outcome.
    ''' </summary>
    Private Sub TextBoxCodigo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxCodigo.KeyUp
        Dim miCodigo As String = CType(sender, TextBox).Text.Trim
        If e.KeyCode = Keys.Enter AndAlso miCodigo.Length > 0 Then
            If Not ObtenerArticuloPorCodigo(miCodigo) Then
                If miCodigo.ToUpper Like "TR#####*" Then
                    PagarConTarjetaRegalo(miCodigo.ToUpper)
                ElseIf miCodigo.ToUpper Like "B#####*" Then
                    ConsumirBono(miCodigo.ToUpper)
                Else
                    Mensajin("EL ARTÍCULO NO EXISTE ATENDIENDO A SU CÓDIGO", True)
                End If
            End If
            ButtonLineaAceptar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Un número de tarjeta regalo (TRyy###) en CODIGO paga parte de la factura: una línea sin
    ''' impuesto de menos su saldo, como mucho el total. ClassFactura baja el saldo al grabarla.
    ''' </summary>
    Private Sub PagarConTarjetaRegalo(ByVal numero As String)
        Dim cTarjeta As New ClassTarjetaRegalo
        cTarjeta.Tarjeta = New ClassEntidadTarjetaRegalo
        cTarjeta.Tarjeta.NumTarjeta = numero
        If Not cTarjeta.ObtenerTarjeta() Then
            Mensajin("LA TARJETA REGALO NO EXISTE", True)
            Exit Sub
        End If
        ' Lo pagado en líneas aún sin grabar no ha bajado todavía el saldo.
        Dim importe As Single = Math.Min(cTarjeta.Tarjeta.Saldo + SumaLineasSinGrabar("IdTarjetaRegalo", cTarjeta.Tarjeta.Id, "Importe"), cFactura.entidad.Total)
        ' The cap uses Total, which already includes earlier payment lines. Example: Saldo 50, one
        ' unsaved line of -20 and a Total of 100 give a new line of min(30, 100) = 30.
        If cTarjeta.Tarjeta.Vencimiento < Now.Date Then
            Mensajin("LA TARJETA REGALO ESTÁ VENCIDA", True)
        ElseIf importe <= 0 Then
            Mensajin("LA TARJETA REGALO NO TIENE SALDO O LA FACTURA NO TIENE IMPORTE", True)
        Else
            ' The line goes straight to GestionaLineaGrid, skipping the accept checks. Its
            ' negative id keeps it out of article grouping, and for a stored invoice it is
            ' inserted into the database at once.
            CancelarEdicionLinea()
            cLinea.IdArticulo = -4
            cLinea.Codigo = "TARJETA-REGALO"
            cLinea.Concepto = String.Format("PAGO CON TARJETA REGALO Nº {0}", numero)
            cLinea.Cantidad = 1
            cLinea.PVP = -importe
            cLinea.Importe = -importe
            cLinea.IdTarjetaRegalo = cTarjeta.Tarjeta.Id
            GestionaLineaGrid()
            ReseteaLinea()
        End If
    End Sub

    ''' <summary>
    ''' Un número de bono (Byy###) en CODIGO consume una unidad de su primera línea a la que le quedan:
    ''' una línea a precio 0 enlazada por ContraIdBonoDetalle. Con titular, solo un bono suyo.
    ''' </summary>
    Private Sub ConsumirBono(ByVal numero As String)
        Dim cBonos As New ClassBonos
        cBonos.Bono = New ClassEntidadBono
        cBonos.Bono.NumBono = numero
        Dim detalle As DataTable = cBonos.ObtenerBonoDetalle()
        If detalle Is Nothing Then
            Mensajin("EL BONO NO EXISTE", True)
            Exit Sub
        ElseIf cFactura.entidad.IdCliente > 1 AndAlso cBonos.Bono.IdCliente <> cFactura.entidad.IdCliente Then
            Mensajin("EL BONO ES DE OTRO CLIENTE", True)
            Exit Sub
        End If
        ' Detail rows are taken in table order, and the first whose Cantidad exceeds consumed plus
        ' unsaved usage is used. Example: Cantidad 10, Consumido 8 and one unsaved line give 10 >
        ' 9, so one more unit is added.
        For Each d As DataRow In detalle.Rows
            ' Lo consumido en líneas aún sin grabar no consta todavía en la base de datos.
            If CSng(d("Cantidad")) > If(IsDBNull(d("Consumido")), 0, CSng(d("Consumido"))) + SumaLineasSinGrabar("ContraIdBonoDetalle", CInt(d("Id")), "Cantidad") Then
                CancelarEdicionLinea()
                cLinea.IdArticulo = -2
                cLinea.Codigo = "BONO"
                cLinea.Concepto = String.Format("BONO Nº {0}: {1}", numero, d("Concepto"))
                cLinea.Cantidad = 1
                cLinea.ContraIdBonoDetalle = CInt(d("Id"))
                GestionaLineaGrid()
                ReseteaLinea()
                Exit Sub
            End If
        Next
        Mensajin("AL BONO NO LE QUEDAN UNIDADES", True)
    End Sub

    ''' <summary>
    ''' Sums a Tag column over grid rows still without a database Id (Id 0) whose hidden link column
    ''' equals id. The Tag holds the raw number, so Importe sums come back negative for gift-card
    ''' payment lines.
    ''' </summary>
    Private Function SumaLineasSinGrabar(ByVal enlace As String, ByVal id As Integer, ByVal columna As String) As Single
        Dim suma As Single = 0
        For Each fila As DataGridViewRow In DgvLineas.Rows
            If CInt(fila.Cells("Id").Value) = 0 AndAlso CInt(fila.Cells(enlace).Value) = id Then suma += CSng(fila.Cells(columna).Tag)
        Next
        Return suma
    End Function

    ''' <summary>
    ''' Looks the code up as an article code and, when gBuscarPorBarra is set, as a barcode. A hit
    ''' fills cLinea with quantity 1, the customer's price-list PVP and the article's tax and stock
    ''' data, and shows it in the editor. Unlike BuscarEnAlmacen there is no PVP1 fallback. Returns
    ''' whether an article was found; a miss leaves cLinea alone.
    ''' </summary>
    Private Function ObtenerArticuloPorCodigo(ByVal codigo As String) As Boolean
        Dim haEncontrado As Boolean = False

        Dim cAlmacen As New ClassAlmacen
        cAlmacen.entidad.Codigo = codigo
        If cAlmacen.ObtenerArticulo(True) Then
            haEncontrado = True
        End If

        If Not haEncontrado AndAlso ModuleMain.gBuscarPorBarra Then
            If cAlmacen.ObtenerArticuloPorBarra(codigo) Then
                haEncontrado = True
            End If
        End If

        If haEncontrado Then
            With cLinea
                .IdArticulo = cAlmacen.entidad.Id
                .Codigo = cAlmacen.entidad.Codigo
                .Concepto = cAlmacen.entidad.Descripcion
                .Cantidad = 1
                .PC = cAlmacen.entidad.PC
                Select Case Me.clienteTipoPVP
                    Case 1
                        .PVP = cAlmacen.entidad.PVP1
                    Case 2
                        .PVP = cAlmacen.entidad.PVP2
                    Case 3
                        .PVP = cAlmacen.entidad.PVP3
                    Case 4
                        .PVP = cAlmacen.entidad.PVP4
                End Select
                .Impuesto = cAlmacen.entidad.IgicVenta
                .ControlStock = cAlmacen.entidad.ControlStock
                .Stock = cAlmacen.entidad.Stock
                .StockMinimo = cAlmacen.entidad.StockMinimo
            End With

            Me.TextBoxCodigo.Text = cLinea.Codigo
            Me.TextBoxConcepto.Text = cLinea.Concepto
            Me.TextBoxCantidad.Tag = cLinea.Cantidad
            Me.TextBoxCantidad.Text = cLinea.Cantidad
            Me.TextBoxPVP.Tag = cLinea.PVP
            Me.TextBoxPVP.Text = cLinea.PVP.ToString
            Me.TextBoxDto.Tag = 0
            Me.TextBoxDto.Text = "0"
            Me.ComboBoxImpuesto.SelectedItem = cLinea.Impuesto
            PresentaImporteLinea()
        End If
        Return haEncontrado
    End Function

    ''' <summary>
    ''' Both closes are done here, once the form is shown: for a stored invoice that failed to load
    ''' and for a new one whose customer could not be read. FormClosing still runs, so an unsaved
    ''' invoice first asks for confirmation.
    ''' </summary>
    Private Sub FormDFactura_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If cFactura.entidad.Id > 0 Then
            If Not Me.documentoRecuperado Then
                MsgBox("NO SE HA PODIDO RECUPERAR EL DOCUMENTO", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If
        Else
            If cerrarFormulario Then
                Me.Close()
                Exit Sub
            End If
        End If

        Me.TextBoxCodigo.Focus()

    End Sub

    ''' <summary>
    ''' Enter in the concept opens the warehouse search with that text, but only while no article is
    ''' on the line. A price of 0 found this way stays 0.
    ''' </summary>
    Private Sub TextBoxConcepto_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxConcepto.KeyUp
        Dim cadenaBusqueda As String = CType(sender, TextBox).Text.Trim
        If e.KeyCode = Keys.Enter AndAlso (cadenaBusqueda.Length > 0 And cLinea.IdArticulo = 0) Then
            BuscarEnAlmacen(cadenaBusqueda, False)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the line in the editor. For an unsaved invoice the row is removed and the totals
    ''' recomputed. For a stored one the row is first marked so CalcularTotal leaves it out, which
    ''' puts the post-deletion totals in cFactura.entidad before cFactura.EliminarLinea runs; the
    ''' row is removed only after that. If the database delete fails, the mark is cleared and totals
    ''' are recomputed with the row.
    ''' </summary>
    Private Sub ButtonLineaBorrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaBorrar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim borradoListo As Boolean = False

        Dim DgvLineas As DataGridView = Me.DgvLineas
        If indiceLinea > -1 Then
            If cFactura.entidad.Id = 0 Then
                If EliminarLineaGrid() Then
                    borradoListo = True
                    If Not CalcularTotal() Then
                        LabTotalConIgic.Text = "ERROR"
                    End If
                End If
            Else
                idLineaEnProcesoDeBorrado = indiceLinea
                If CalcularTotal() Then
                    If cFactura.EliminarLinea(cLinea) Then
                        If EliminarLineaGrid() Then
                            borradoListo = True
                        End If
                    Else
                        idLineaEnProcesoDeBorrado = -1
                        CalcularTotal()
                    End If
                    Me.TextBoxCodigo.Focus()
                Else
                    LabTotalConIgic.Text = "ERROR"
                End If
                idLineaEnProcesoDeBorrado = -1
            End If

            If borradoListo Then
                DgvLineas.Enabled = True
                Me.ButtonCancelarEdicionLinea.Visible = False
            End If
        Else
            ' With no line selected, the button only clears the editor.
            borradoListo = True
        End If
        If borradoListo Then
            CancelarEdicionLinea()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the row at indiceLinea. An invalid index, such as -1, is caught and reported and
    ''' gives False.
    ''' </summary>
    Private Function EliminarLineaGrid() As Boolean
        Dim DgvLineas As DataGridView = Me.DgvLineas
        Try
            DgvLineas.Rows.Remove(DgvLineas.Rows(indiceLinea))
            Return True
        Catch ex As Exception
            Mensajin("ERROR AL ELIMINAR LA LÍNEA DE LA REJILLA", True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Switching to a user other than the logged-in one requires that user to sign in. The dialog
    ''' is built on the fly around UserControlLogin with its combo locked to that user, and a failed
    ''' or cancelled sign-in restores the previous selection. For a stored invoice the change is
    ''' written at once and reverted if the write fails.
    ''' </summary>
    Private Sub CambiarUsuario(ByVal nuevoUsuario As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim cb As ComboBox = Me.ComboBoxUsuario
        Dim oldIdUsuario As Integer = cFactura.entidad.IdUsuario
        If nuevoUsuario <> UsuarioApp.Id Then
            Dim formLogin As New Form
            Dim usercontrolLogin As New UserControlLogin

            formLogin.FormBorderStyle = FormBorderStyle.FixedDialog
            formLogin.Icon = FormMain.Icon
            formLogin.MaximizeBox = False
            formLogin.MinimizeBox = False
            formLogin.Text = "Autenticarse por cambio de usuario"
            formLogin.Width = usercontrolLogin.Width + 20
            formLogin.Height = usercontrolLogin.Height + 30
            formLogin.Controls.Add(usercontrolLogin)
            formLogin.StartPosition = FormStartPosition.CenterScreen

            usercontrolLogin.UsuarioDefectoId = nuevoUsuario
            usercontrolLogin.BloqueaCombo = True
            formLogin.ShowDialog()

            If usercontrolLogin.Autenticado = False Then
                formLogin.Dispose()
                cb.SelectedValue = oldIdUsuario
                Mensajin("SE RESTABLECE EL USUARIO", False)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            formLogin.Dispose()
        End If

        cFactura.entidad.IdUsuario = nuevoUsuario
        If cFactura.entidad.Id > 0 Then
            If Not cFactura.ActualizarUsuario Then
                cb.SelectedValue = oldIdUsuario
                cFactura.entidad.IdUsuario = oldIdUsuario
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL USUARIO DEL DOCUMENTO", True)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for user choices, so the SelectedValue resets done in
    ''' CambiarUsuario do not re-enter this handler.
    ''' </summary>
    Private Sub ComboBoxUsuario_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxUsuario.SelectionChangeCommitted
        Dim sel = Me.ComboBoxUsuario.SelectedItem
        Dim selected As KeyValuePair(Of Integer, String) = If(sel Is Nothing, New KeyValuePair(Of Integer, String), DirectCast(sel, KeyValuePair(Of Integer, String)))
        CambiarUsuario(selected.Key)
    End Sub

    ''' <summary>
    ''' Edits public and private notes in FormNotas. A stored invoice writes them at once and
    ''' restores the old texts if that fails. The button is yellow while either note has text.
    ''' </summary>
    Private Sub ButtonNotas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNotas.Click

        Dim oldNotas As String = cFactura.entidad.NotasPublicas
        Dim oldNotasPrivadas As String = cFactura.entidad.NotasPrivadas
        Dim formNotas As New FormNotas
        formNotas.publicas = cFactura.entidad.NotasPublicas
        formNotas.privadas = cFactura.entidad.NotasPrivadas
        formNotas.ShowDialog()

        cFactura.entidad.NotasPublicas = formNotas.publicas
        cFactura.entidad.NotasPrivadas = formNotas.privadas

        If cFactura.entidad.Id > 0 Then
            If Not cFactura.ActualizarNotas Then
                cFactura.entidad.NotasPublicas = oldNotas
                cFactura.entidad.NotasPrivadas = oldNotasPrivadas
                Mensajin("ERROR AL ACTUALIZAR LAS NOTAS DEL DOCUMENTO", True)
            End If
        End If

        If String.IsNullOrEmpty(cFactura.entidad.NotasPublicas) And String.IsNullOrEmpty(cFactura.entidad.NotasPrivadas) Then
            Me.ButtonNotas.BackColor = Color.Gainsboro
        Else
            Me.ButtonNotas.BackColor = Color.Yellow
        End If

        formNotas.Dispose()
    End Sub

    ''' <summary>
    ''' An unsaved invoice asks before closing and cancels the close on No. A stored one refreshes
    ''' the list window it was opened from, found among the MDI children by type, so that list shows
    ''' the changes.
    ''' </summary>
    Private Sub FormDFactura_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If cFactura.entidad.Id = 0 Then
            If System.Windows.Forms.MessageBox.Show("El documento no ha sido grabado." & vbNewLine & "¿Desea salir de todas formas?", "Documento no grabado", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        Else
            Select Case quienLlama
                Case "FACTURACION_DE_ALBARANES"
                    Dim formFacturacion As New FormFacturacionAlbaranes
                    Dim fdoc As Form = FormMain.MdiChildren.FirstOrDefault(Function(x) x.GetType() Is formFacturacion.GetType())
                    If Not fdoc Is Nothing Then
                        CType(fdoc, FormFacturacionAlbaranes).RecargarDatos()
                    End If
                Case "CONSULTA_DE_DOCUMENTOS"
                    Dim formConsulta As New FormConsultaDocumentos
                    Dim fdoc As Form = FormMain.MdiChildren.FirstOrDefault(Function(x) x.GetType() Is formConsulta.GetType())
                    If Not fdoc Is Nothing Then
                        CType(fdoc, FormConsultaDocumentos).RecargarDatos()
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Prints from freshly reloaded stored lines. lT keys 1 to 6 carry NIF, name, address, postal
    ''' code, locality and province in that order; a counter sale sends CONTADO and five blanks.
    ''' </summary>
    Private Sub ButtonImprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonImprimir.Click

        RecargarLineasDocumento()
        Dim lT As New SortedList
        If cFactura.entidad.IdCliente > 0 Then
            lT.Add(1, cFactura.entidadTitular.Nif)
            lT.Add(2, cFactura.entidadTitular.NombreRazon)
            lT.Add(3, cFactura.entidadTitular.Direccion)
            lT.Add(4, cFactura.entidadTitular.Postal)
            lT.Add(5, cFactura.entidadTitular.Localidad)
            lT.Add(6, cFactura.entidadTitular.Provincia)
        Else
            lT.Add(1, "CONTADO")
            lT.Add(2, "")
            lT.Add(3, "")
            lT.Add(4, "")
            lT.Add(5, "")
            lT.Add(6, "")
        End If

        Dim lnuevo As FormImprimirDocumento = New FormImprimirDocumento()
        lnuevo.cImpresion.entidad.Documento = cFactura.entidad.NumDocumento
        lnuevo.cImpresion.entidad.Factura = cFactura.entidad.NumFactura
        lnuevo.cImpresion.entidad.TipoDoc = "F"
        lnuevo.cImpresion.entidad.ListaTitular = lT
        lnuevo.cImpresion.entidad.Lineas = New DataTable
        lnuevo.cImpresion.entidad.Lineas = cFactura.entidad.LineasDocumento
        lnuevo.cImpresion.entidad.Notas = cFactura.entidad.NotasPublicas
        lnuevo.cImpresion.entidad.PorDescuento = cFactura.entidad.PorDescuento
        lnuevo.cImpresion.entidad.PorRetencion = ModuleMain.gPorIRPF
        lnuevo.cImpresion.entidad.Total = cFactura.entidad.Total
        lnuevo.cImpresion.entidad.Pendiente = cFactura.entidad.Pendiente
        lnuevo.cImpresion.entidad.ListaBasesImponibles = New List(Of ClassBaseImponible)
        lnuevo.cImpresion.entidad.ListaBasesImponibles = cFactura.entidad.ListaBasesImponibles
        lnuevo.cImpresion.entidad.Fecha = cFactura.entidad.Fecha

        lnuevo.ShowDialog()
        lnuevo.Dispose()
    End Sub

    ''' <summary>
    ''' Como en FormDAnticipo: verde sin pendiente, rojo por cobrar, amarillo por abonar. El panel solo
    ''' se ve con la factura grabada.
    ''' </summary>
    Private Sub PresentaPanelPendiente()
        LabelImportePendiente.Text = FormatNumber(cFactura.entidad.Pendiente, gNumDecimales)
        ' Comparing the amount rounded to gNumDecimales means a leftover such as 0.001 counts as
        ' settled and shows green.
        If Math.Round(cFactura.entidad.Pendiente, gNumDecimales) = 0 Then
            LabelImportePendiente.BackColor = Color.Green
            LabelImportePendiente.ForeColor = Color.White
            ButtonCobroPago.Text = "VER ASIENTOS CONTABLES"
        ElseIf Math.Round(cFactura.entidad.Pendiente, gNumDecimales) > 0 Then
            LabelImportePendiente.BackColor = Color.Red
            LabelImportePendiente.ForeColor = Color.White
            ButtonCobroPago.Text = "C O B R A R"
        Else
            LabelImportePendiente.BackColor = Color.Yellow
            LabelImportePendiente.ForeColor = Color.Black
            ButtonCobroPago.Text = "A B O N A R"
        End If
        PanelCobrosPagos.Visible = cFactura.entidad.Id > 0
    End Sub

    ''' <summary>
    ''' Opens the collections dialog for the stored invoice and takes back the pending amount and
    ''' the deleted-entries list. ImporteContable becomes Total minus Pendiente, which CalcularTotal
    ''' keeps. Example: Total 100 with 60 collected leaves 40 pending; raising the lines to 120 then
    ''' makes Pendiente 60.
    ''' </summary>
    Private Sub ButtonCobroPago_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCobroPago.Click
        If Not ModuleMain.ComprobarLicenciaUso() Then Exit Sub
        If ButtonCancelarEdicionLinea.Visible Then CancelarEdicionLinea()

        Dim formulario As New FormCobrosPagos
        Dim usuario As KeyValuePair(Of Integer, String) = ComboBoxUsuario.SelectedItem
        formulario.vieneDesde = "F"
        formulario.total = Math.Round(cFactura.entidad.Total, gNumDecimales)
        formulario.pendiente = Math.Round(cFactura.entidad.Pendiente, gNumDecimales)
        formulario.idDocumento = cFactura.entidad.Id
        formulario.idUsuario = usuario.Key
        formulario.listaAsientosBorrados = listaAsientosBorrados
        formulario.titularId = cFactura.entidad.IdCliente
        formulario.titularIdForma = cFactura.entidadTitular.FormaPago
        formulario.esAnticipo = cFactura.entidad.EsAnticipo
        formulario.ShowDialog()

        listaAsientosBorrados = formulario.listaAsientosBorrados
        cFactura.entidad.Pendiente = Math.Round(formulario.pendiente, gNumDecimales)
        cFactura.entidad.ImporteContable = Math.Round(cFactura.entidad.Total - cFactura.entidad.Pendiente, gNumDecimales)
        PresentaPanelPendiente()
        formulario.Dispose()
    End Sub

    ''' <summary>
    ''' Como en FormDAnticipo: con la factura grabada, doble clic da número de factura si no lo tiene y
    ''' lo quita si lo tiene; con Mayúsculas pulsada se escribe a mano (xxxxx/yy).
    ''' </summary>
    Private Sub LabelNumero_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LabelNumero.DoubleClick
        If cFactura.entidad.Id = 0 Then Exit Sub
        If My.Computer.Keyboard.ShiftKeyDown Then
            If Not String.IsNullOrEmpty(cFactura.entidad.NumFactura) Then Exit Sub
            Dim nuevoNumero As String = InputBox("Introduzca el número correctamente formateado (xxxxx/xx)", "Asignar número de factura manualmente")
            ' The manual number must be five digits, a slash and two digits, such as 00032/19;
            ' anything else is rejected before reaching the database.
            If Not nuevoNumero Like "#####/##" Then
                MsgBox("El número debe tener 8 caracteres: cinco para el número de factura, una barra ( / ) y dos para el año." & vbCrLf & "Por ejemplo: 00032/19", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' AsignarNumeroFacturaManualmente answers with a status string, and only "OK" updates
            ' the entity.
            Select Case cFactura.AsignarNumeroFacturaManualmente(nuevoNumero)
                Case "EXISTE"
                    Mensajin("EL NÚMERO DE FACTURA INTRODUCIDO YA EXISTE")
                Case "SUPERA"
                    Mensajin("EL NÚMERO DE FACTURA INTRODUCIDO ES MAYOR O IGUAL AL ÚLTIMO ASIGNADO POR EL PROGRAMA")
                Case "OK"
                    cFactura.entidad.NumFactura = nuevoNumero
                Case Else
                    Mensajin("ERROR AL ACTUALIZAR EL NÚMERO DE FACTURA")
            End Select
        ElseIf String.IsNullOrEmpty(cFactura.entidad.NumFactura) Then
            If Not cFactura.ActualizarNumeroFactura("ASIGNAR") Then Mensajin("NO SE HA PODIDO OBTENER EL NÚMERO DE FACTURA")
        ElseIf MessageBox.Show("¿Está seguro de que desea quitar el número de factura a este documento?", "Quitar número factura", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            If Not cFactura.ActualizarNumeroFactura("QUITAR") Then Mensajin("NO SE HA PODIDO QUITAR EL NÚMERO DE FACTURA")
        End If
        ' The label is refreshed from the entity whatever the outcome.
        LabelNumero.Text = cFactura.entidad.NumFactura
    End Sub
End Class
