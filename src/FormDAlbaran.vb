''' <summary>
''' Windows Forms editor for one document held in cAlbaran. Line input goes from the entry controls
''' into cLinea, then through GestionaLineaGrid into the DgvLineas grid, where each numeric cell
''' keeps its raw Single in Tag and its formatted text in Value. CalcularTotal rebuilds the tax-rate
''' bases, IRPF and total from the grid into cAlbaran.entidad. If entidad.Id is 0, the document
''' lives only in the grid until ButtonGrabar stores it. If Id is above 0, each line, customer,
''' user, discount or notes change is also written through a cAlbaran call and rolled back locally
''' when that call fails. Callers set cAlbaran.entidad and quienLlama before Load runs, because
''' PrepararInterfaz branches on both.
''' </summary>
Public Class FormDAlbaran
    ''' <summary>
    ''' Document being edited; its entidad.Id decides everywhere in this form whether changes stay
    ''' in the grid (0) or are also written through cAlbaran (above 0).
    ''' </summary>
    Public cAlbaran As New ClassAlbaran
    ''' <summary>
    ''' Caller tag read by PrepararInterfaz ("GESFACPROMINI", "PRESUPUESTO_A_ALBARAN") and
    ''' FormClosing ("FACTURACION_DE_ALBARANES", "CONSULTA_DE_DOCUMENTOS"); any other value gets the
    ''' default behaviour.
    ''' </summary>
    Public quienLlama As String = ""

    ''' <summary>
    ''' Line currently typed or edited; filled from the catalogue, a code lookup or a double-clicked
    ''' grid row, and replaced by a fresh instance in ReseteaLinea after each accepted line.
    ''' </summary>
    Private cLinea As New ClassEntidadLinea
    ''' <summary>
    ''' Snapshot of the grid row before editing, taken on double-click or when grouping finds an
    ''' existing row; passed with cLinea to cAlbaran.ActualizarLinea and compared with cLinea in the
    ''' stock check.
    ''' </summary>
    Private cLineaOld As New ClassEntidadLinea
    ''' <summary>
    ''' User id to display name map bound to ComboBoxUsuario, whose Key is used as the combo value.
    ''' </summary>
    Private dicUsuarios As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Grid row index of the line being edited; -1 means the entry controls hold a new line to
    ''' insert. InsertarLineaGrid sets it to the new row, and EliminarLineaGrid and
    ''' ActualizarLineaGrid act on it.
    ''' </summary>
    Private indiceLinea As Integer = -1
    ''' <summary>
    ''' Price tier of the current customer (1 to 4), used to pick PVP1 to PVP4 when an article is
    ''' loaded into the line.
    ''' </summary>
    Private clienteTipoPVP As Byte = 1
    ''' <summary>
    ''' Grid row index that CalcularTotal skips while a saved document's line is being deleted, so
    ''' totals can be computed as if the row were already gone; -1 skips nothing.
    ''' </summary>
    Private idLineaEnProcesoDeBorrado As Integer = -1
    ''' <summary>
    ''' Per-tax-rate bases rebuilt on each CalcularTotal; its order matches the local listaBases
    ''' list of rates, so index p in one is the same rate in the other.
    ''' </summary>
    Private localListaBasesImponibles As List(Of ClassBaseImponible) = Nothing
    ''' <summary>
    ''' Set only when a saved document was loaded and its totals computed; the Shown handler closes
    ''' the form if it is still False for a document with Id above 0.
    ''' </summary>
    Private documentoRecuperado As Boolean = False
    ''' <summary>
    ''' Set by PrepararInterfaz when the customer of a new document cannot be read; Shown closes the
    ''' form on it, because Load itself cannot abort the opening.
    ''' </summary>
    Private cerrarFormulario As Boolean = False

    ''' <summary>
    ''' Shows a transient message; Color True paints it red, False green-yellow. Disabling the timer
    ''' before enabling it again restarts the countdown, so a new message gets its full display time
    ''' instead of the rest of the previous one.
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
    ''' <summary>
    ''' Hides the message; shared by the timer tick and a click on the label so either ends it the
    ''' same way.
    ''' </summary>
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
    ''' Applies the configured color, sizes the form to fit under the main window's menu and
    ''' toolbar, builds the grid columns and fills the user and tax combos before PrepararInterfaz.
    ''' The columns must exist before PrepararInterfaz, because preset and stored lines are written
    ''' into cells by column name.
    ''' </summary>
    Private Sub FormDAlbaran_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim elColor As Color = My.Settings.ColorFormAlbaran
        Me.BackColor = elColor
        ' The line panel gets a colour derived from the form colour through
        ' ModuleMain.RebajarColor with 10, so it stands apart from the form background.
        Me.PanelLinea.BackColor = ModuleMain.RebajarColor(elColor, 10)

        Me.Left = 0
        Me.Top = 0
        ' Height is the main window's client height minus its toolbar, its menu and a 30-pixel
        ' margin; Left and Top 0 place the form at the MDI origin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        'COMPLETAR ELEMENTOS PARA LA LÍNEA
        GenerarColumnasGridLineas()
        dicUsuarios = ModuleMain.dicUsuariosAcceso
        Me.ComboBoxUsuario.DataSource = New System.Windows.Forms.BindingSource(dicUsuarios, Nothing)
        Me.ComboBoxUsuario.DisplayMember = "Value"
        Me.ComboBoxUsuario.ValueMember = "Key"


        ' Tax item 0 goes first, so SelectedIndex 0 (used here, in ReseteaLinea and in
        ' PrepararInterfaz) means a 0% rate; the configured rates follow as Single items, which
        ' line loads select by value.
        Me.ComboBoxImpuesto.Items.Add(0)
        For Each impuesto As Single In ModuleMain.lisImpuestos
            Me.ComboBoxImpuesto.Items.Add(impuesto)
        Next
        Me.TextBoxDto.Text = "0"
        Me.TextBoxDto.Tag = 0
        Me.ComboBoxImpuesto.SelectedIndex = 0

        ' The IRPF panel appears only when the global flag is on; CalcularTotal checks the same
        ' flag and a non-zero rate before it subtracts any retention.
        If gUsarIRPF Then
            PanelIRPF.Visible = True
            LabelPorIRPF.Text = String.Format("IRPF {0}%", FormatNumber(gPorIRPF, gNumDecimales))
        End If
        ' The current application user becomes the document user; for a stored document
        ' PrepararInterfaz later shows the stored user in the combo instead.
        cAlbaran.entidad.IdUsuario = UsuarioApp.Id

        PrepararInterfaz()
    End Sub

    ''' <summary>
    ''' Sets up the form for either a new document (Id 0) or a stored one. New documents get the
    ''' save button, customer data and any preset lines; stored ones are reloaded from the database,
    ''' drawn into the grid and totalled, with saving hidden.
    ''' </summary>
    Private Sub PrepararInterfaz()
        If cAlbaran.entidad.Id = 0 Then
            'DOCUMENTO NUEVO
            'PREPARAR LOS COMPONENTES DEL DOCUMENTO
            Me.ComboBoxUsuario.SelectedValue = cAlbaran.entidad.IdUsuario
            Me.LabelFecha.Text = cAlbaran.entidad.Fecha.ToShortDateString
            Me.ComboBoxImpuesto.SelectedIndex = 0

            Me.ButtonGrabar.Size = New Size(220, 100)
            Me.ButtonGrabar.Location = New Point(9, 34)
            Me.ButtonGrabar.Visible = True

            ' With no customer id, the labels show 1 and CONTADO and the total shows zero, while
            ' entidad.IdCliente itself is left as is.
            If cAlbaran.entidad.IdCliente = 0 Then
                Me.LabelIdCliente.Text = "1"
                Me.LabelCliente.Text = "CONTADO"
                Me.LabTotalConIgic.Text = "0,00"
            Else

                Dim clienteTitular As New ClassClientes
                ' For "GESFACPROMINI" the caller has already filled entidadTitular, so no database
                ' read is done. Any other caller supplies only the id, and a failed read sets
                ' cerrarFormulario and returns before the labels or lines are filled.
                If quienLlama <> "GESFACPROMINI" Then
                    'Los albaranes de gesfacpromini vienen con el titular establecido
                    clienteTitular.entidad.Id = cAlbaran.entidad.IdCliente
                    If Not clienteTitular.ObtenerCliente Then
                        MsgBox("NO SE HA PODIDO OBTENER LOS DATOS DEL CLIENTE. NO ES POSIBLE CONTINUAR", MsgBoxStyle.Critical)
                        cerrarFormulario = True
                        Return
                    End If
                Else
                    clienteTitular.entidad = cAlbaran.entidadTitular
                End If

                ' From here both branches use the same customer entity: id, name, price tier and,
                ' unless the caller is "PRESUPUESTO_A_ALBARAN", the customer's default discount
                ' are copied into the document and the labels.
                cAlbaran.entidadTitular = New ClassEntidadCliente
                cAlbaran.entidadTitular = clienteTitular.entidad
                cAlbaran.entidad.IdCliente = cAlbaran.entidadTitular.Id
                cAlbaran.entidad.Cliente = cAlbaran.entidadTitular.NombreRazon
                clienteTipoPVP = cAlbaran.entidadTitular.TipoPVP
                ' A document converted from a quote keeps the PorDescuento it arrived with instead
                ' of the customer's default discount.
                If Me.quienLlama <> "PRESUPUESTO_A_ALBARAN" Then
                    cAlbaran.entidad.PorDescuento = cAlbaran.entidadTitular.Descuento
                End If

                Me.LabelIdCliente.Text = cAlbaran.entidad.IdCliente
                Me.LabelCliente.Text = cAlbaran.entidad.Cliente

                Me.TextBoxDtoGlobal.Tag = cAlbaran.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cAlbaran.entidad.PorDescuento.ToString
            End If

            ' Preset lines are loaded only for callers other than "GESFACPROMINI". Each DataTable
            ' row goes through the same path as a manually accepted line (GestionaLineaGrid then
            ' ReseteaLinea), so grouping and totals behave the same. The stock and margin prompts
            ' of ButtonLineaAceptar are not run for these rows.
            If Me.quienLlama <> "GESFACPROMINI" Then
                If cAlbaran.entidad.LineasPreEstablecidas IsNot Nothing Then
                    If cAlbaran.entidad.LineasPreEstablecidas.Rows.Count > 0 Then
                        For Each d As DataRow In cAlbaran.entidad.LineasPreEstablecidas.Rows
                            cLinea.IdArticulo = d.Item("IdArticulo")
                            cLinea.Codigo = d.Item("Codigo")
                            cLinea.Concepto = d.Item("Concepto")
                            cLinea.Cantidad = d.Item("Cantidad")
                            cLinea.PC = d.Item("PC")
                            cLinea.PVP = d.Item("PVP")
                            cLinea.Descuento = d.Item("Descuento")
                            cLinea.Impuesto = d.Item("Impuesto")
                            cLinea.Importe = d.Item("Importe")
                            cLinea.Detalles = d.Item("Detalles")
                            GestionaLineaGrid()
                            ' ReseteaLinea sets indiceLinea back to -1 and gives a fresh cLinea,
                            ' so the next preset row is inserted (or grouped) and does not
                            ' overwrite the row just added.
                            ReseteaLinea()
                        Next
                    End If
                End If

            End If

        Else
            'YA EXISTE. VIENE DE CONSULTA O DE MODIFICAR
            'Un documento ya grabado no se puede modificar
            Me.ButtonGrabar.Visible = False
            'TRAER DATOS BÁSICOS Y LINEAS DE DETALLE DEL DOCUMENTO
            If cAlbaran.ObtenerDocumento() Then
                ' Reached only when ObtenerDocumento succeeds; on failure documentRecuperado stays
                ' False and the Shown handler closes the form.
                Me.LabelDocumento.Text = cAlbaran.entidad.NumDocumento
                clienteTipoPVP = cAlbaran.entidadTitular.TipoPVP
                Me.LabelFecha.Text = cAlbaran.entidad.Fecha.ToShortDateString
                Me.LabelIdCliente.Text = cAlbaran.entidad.IdCliente.ToString
                Me.LabelCliente.Text = cAlbaran.entidad.Cliente
                Me.ComboBoxUsuario.SelectedValue = cAlbaran.entidad.IdUsuario
                If String.IsNullOrEmpty(cAlbaran.entidad.NotasPublicas) And String.IsNullOrEmpty(cAlbaran.entidad.NotasPrivadas) Then
                    Me.ButtonNotas.BackColor = Color.Gainsboro
                Else
                    Me.ButtonNotas.BackColor = Color.Yellow
                End If
                Me.TextBoxDtoGlobal.Tag = cAlbaran.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cAlbaran.entidad.PorDescuento.ToString

                ' Lines are drawn into the grid first, because CalcularTotal reads totals only
                ' from the grid rows.
                PresentarLineasDocumento()
                ' A failed total leaves documentoRecuperado False, so Shown treats the document as
                ' not recovered.
                If CalcularTotal() Then documentoRecuperado = True

                Me.ButtonImprimir.Visible = True
                Me.ComboBoxImpuesto.SelectedIndex = 0

            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user choose another customer from FormClientes in capture mode. It reads the full
    ''' customer and copies id, name, price tier and default discount into the document, then
    ''' recomputes totals. For a stored document it also writes the totals through ActualizarTotal.
    ''' Any failure restores the previous customer fields.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        Dim errorGestion As Boolean = False

        'COLOCAR VALORES ANTERIORES PARA REESTABLECER EN CASO DE FALLO
        Dim oldIdTitular As Integer = cAlbaran.entidad.IdCliente
        ' Previous values are kept so that a failed read, total or database update can restore the
        ' document to its prior customer.
        Dim oldClienteTitular As String = cAlbaran.entidad.Cliente
        Dim oldclienteTipoPVP As Byte = clienteTipoPVP
        Dim oldclienteDtoTitular As Single = cAlbaran.entidad.PorDescuento
        Dim oldEntidadTitular As New ClassEntidadCliente
        oldEntidadTitular = cAlbaran.entidadTitular

        ' The dialog returns its selection in clienteSeleccionado; Nothing (dialog closed without
        ' choosing) skips all changes and only disposes the dialog.
        Dim formListado As New FormClientes()
        formListado.modoCaptura = True
        formListado.ShowDialog()
        If Not formListado.clienteSeleccionado Is Nothing Then
            Dim clienteTitular As New ClassClientes
            clienteTitular.entidad.Id = formListado.clienteSeleccionado.Item("Id")
            If clienteTitular.ObtenerCliente Then
                cAlbaran.entidadTitular = New ClassEntidadCliente
                cAlbaran.entidadTitular = clienteTitular.entidad
            Else
                errorGestion = True
            End If

            ' The discount text box is updated before CalcularTotal, because CalcularTotal reads
            ' the global discount from TextBoxDtoGlobal and not from entidad.PorDescuento.
            If Not errorGestion Then
                cAlbaran.entidad.IdCliente = cAlbaran.entidadTitular.Id
                cAlbaran.entidad.Cliente = cAlbaran.entidadTitular.NombreRazon
                clienteTipoPVP = cAlbaran.entidadTitular.TipoPVP
                cAlbaran.entidad.PorDescuento = cAlbaran.entidadTitular.Descuento

                Me.LabelIdCliente.Text = cAlbaran.entidad.IdCliente
                Me.LabelCliente.Text = cAlbaran.entidad.Cliente

                Me.TextBoxDtoGlobal.Tag = cAlbaran.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cAlbaran.entidad.PorDescuento.ToString
            End If

            ' Totals are recomputed even when the customer read failed; errorGestion then triggers
            ' the restore below.
            If Not CalcularTotal() Then errorGestion = True

            ' The second ActualizarTotal flag says whether the global discount changed. Example:
            ' old discount 5, new customer discount 10 gives True; the same 5 gives False.
            If cAlbaran.entidad.Id > 0 And Not errorGestion Then
                Dim dtoGlobalCambia As Boolean = False
                If oldclienteDtoTitular <> cAlbaran.entidad.PorDescuento Then
                    dtoGlobalCambia = True
                End If
                If Not cAlbaran.ActualizarTotal(True, dtoGlobalCambia) Then
                    errorGestion = True
                End If
            End If

            ' The restore covers the entity fields and price tier, while the labels and discount
            ' box keep whatever was shown; the message tells the user the change failed.
            If errorGestion Then
                cAlbaran.entidad.IdCliente = oldIdTitular
                cAlbaran.entidad.Cliente = oldClienteTitular
                clienteTipoPVP = oldclienteTipoPVP
                cAlbaran.entidad.PorDescuento = oldclienteDtoTitular
                cAlbaran.entidadTitular = oldEntidadTitular
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL TITULAR", True)
            End If
        End If
        ' The customer list dialog is disposed on every path, selection or not.
        formListado.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonSeleccionar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSeleccionar.Click
        SeleccionarTitular()
    End Sub

    Private Sub LabelFichaCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFichaCliente.Click

        ' Only customer ids above 1 open a customer record; ids 0 and 1 do nothing.
        If cAlbaran.entidad.IdCliente > 1 Then
            Me.Cursor = Cursors.WaitCursor

            ' An open MDI child named "Cliente{id}" is brought forward instead of opening a second
            ' record for the same customer; the same name is set on the new form below so later
            ' clicks find it.
            For Each f As Form In FormMain.MdiChildren
                If f.Name = String.Format("Cliente{0}", cAlbaran.entidad.IdCliente) Then
                    f.WindowState = FormWindowState.Normal
                    f.BringToFront()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next
            ' With no user selected, the default KeyValuePair gives Key 0 as the user passed to
            ' the customer form.
            Dim sel = Me.ComboBoxUsuario.SelectedItem
            Dim selected = If(sel Is Nothing, New KeyValuePair(Of Integer, String), DirectCast(sel, KeyValuePair(Of Integer, String)))
            Dim fcliente As New FormClienteFicha()
            fcliente.Name = String.Format("Cliente{0}", cAlbaran.entidad.IdCliente)
            fcliente.cAsociada.entidad.Id = cAlbaran.entidad.IdCliente
            fcliente.cAsociada.localUsuarioId = selected.Key
            fcliente.MdiParent = FormMain
            fcliente.desplazar = New Point(Me.Left + 50, Me.Top + 50)
            fcliente.Show()
            fcliente.BringToFront()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens the stock catalogue in capture mode and loads the chosen article into cLinea with the
    ''' customer's price tier, tax and stock data. It then shows the values, computes the line
    ''' amount and moves focus to Accept; the line is not added until ButtonLineaAceptar.
    ''' </summary>
    Private Sub ButtonLineaAlmacen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaAlmacen.Click
        Me.Cursor = Cursors.WaitCursor
        Dim formListado As New FormAlmacen
        formListado.quienLlama = "VENTAS"
        formListado.modoCaptura = True
        formListado.ShowDialog()

        If Not formListado.RegistroSeleccionado Is Nothing Then
            With cLinea
                .IdArticulo = CInt(formListado.RegistroSeleccionado.Cells("Id").Value)
                .Codigo = CStr(formListado.RegistroSeleccionado.Cells("Codigo").Value)
                .Concepto = CStr(formListado.RegistroSeleccionado.Cells("Descripcion").Value)
                .Cantidad = formListado.cantidad
                .PC = CSng(formListado.RegistroSeleccionado.Cells("PC").Value)

                ' The price column follows clienteTipoPVP (1 to 4); any other tier leaves PVP
                ' unchanged before the zero check that follows.
                Select Case Me.clienteTipoPVP
                    Case 1
                        .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP1").Value)
                    Case 2
                        .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP2").Value)
                    Case 3
                        .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP3").Value)
                    Case 4
                        .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP4").Value)
                End Select
                'si el precio del cliente es 0, se toma el PVP1
                If .PVP = 0 Then .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP1").Value)
                .Impuesto = CSng(formListado.RegistroSeleccionado.Cells("IgicVenta").Value)
                .ControlStock = CBool(formListado.RegistroSeleccionado.Cells("ControlStock").Value)
                .Stock = CInt(formListado.RegistroSeleccionado.Cells("Stock").Value)
                .StockMinimo = CInt(formListado.RegistroSeleccionado.Cells("StockMinimo").Value)
            End With

            ' Each numeric box gets its raw value in Tag and its display text in Text;
            ' ButtonLineaAceptar later reads the Tags, not the text.
            Me.TextBoxCodigo.Text = cLinea.Codigo
            Me.TextBoxConcepto.Text = cLinea.Concepto
            Me.TextBoxCantidad.Tag = cLinea.Cantidad
            Me.TextBoxCantidad.Text = cLinea.Cantidad
            Me.TextBoxPVP.Tag = cLinea.PVP
            Me.TextBoxPVP.Text = cLinea.PVP.ToString
            Me.TextBoxDto.Tag = 0
            Me.TextBoxDto.Text = "0"
            Me.ComboBoxImpuesto.SelectedItem = cLinea.Impuesto
            ' Computes and shows the amount now, so Accept can rely on LabelImporte being filled.
            PresentaImporteLinea()

            Me.ButtonLineaAceptar.Focus()
        End If

        formListado.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Validates the three entry boxes and stores the line amount in cLinea.Importe. Empty quantity
    ''' becomes 1 and empty discount 0; an empty, unparsable or negative price, an unparsable
    ''' quantity, or a discount outside 0 to 100 shows a message, clears that box, focuses it and
    ''' returns False. Example: PVP 10, discount 20, quantity 3 gives (10 - 10*0.2) * 3 = 24.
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

        ' Defaults are written back into the boxes too, so the user sees the 1 or 0 that was used.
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

        ' An empty price keeps the box at "0" and focuses it rather than clearing it.
        If vPvp.Length = 0 Then
            Mensajin("PVP NO VÁLIDO", True)

            Me.TextBoxPVP.Tag = 0
            Me.TextBoxPVP.Text = "0"
            Me.TextBoxPVP.Focus()
            Return False
        Else
            ' A typed dot is turned into a comma before Single.TryParse, which parses with the
            ' current culture, so "2.5" is read the same as "2,5" where the comma is the decimal
            ' separator.
            vCantidad = vCantidad.Replace(".", ",")
            vPvp = vPvp.Replace(".", ",")
            vPorDescuento = vPorDescuento.Replace(".", ",")

            Try
                ' Quantity has no range check here: zero or negative quantities pass, and
                ' ButtonLineaAceptar skips the stock and margin checks for quantities not above 0.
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
                    ' The discount must lie in 0 to 100 inclusive; 100 gives an amount of 0.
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

                ' The discount applies to the unit price before multiplying by quantity; the
                ' result is not rounded here, only formatted for display.
                cLinea.Importe = (localPVP - (localPVP * (localPorDesc / 100))) * localCantidad
                Return True

            Catch ex As Exception
                Mensajin("ERROR AL CALCULAR LA LÍNEA DEL DOCUMENTO", True)
                ModuleMain.SalvarError("FormDAlbaran->CalcularLinea" & vbNewLine & ex.Message)
            End Try
        End If
        ' Reached only when the Try block throws; the error is logged through SalvarError.
        Return False
    End Function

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
    ''' Refreshes the amount label from the entry boxes. It trims and normalises the text like
    ''' CalcularLinea, then lets CalcularLinea validate. On success it writes the normalised text
    ''' and parsed Single back into each box's Text and Tag and the amount into LabelImporte (Tag
    ''' raw, Text formatted). On failure it clears the label. It returns False without a message
    ''' when the price is empty.
    ''' </summary>
    Private Function PresentaImporteLinea() As Boolean
        Dim vCantidad As String = ""
        Dim vPvp As String = ""
        Dim vPorDescuento As String = ""

        vCantidad = Me.TextBoxCantidad.Text.Trim
        vPvp = Me.TextBoxPVP.Text.Trim
        vPorDescuento = TextBoxDto.Text.Trim

        ' The same defaults as CalcularLinea are applied here on trimmed text, so a quantity of
        ' spaces becomes 1 before validation.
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

        ' An empty price returns False without calling CalcularLinea, so leaving the price box
        ' empty gives no message; ButtonLineaAceptar then stops silently.
        If vPvp.Length = 0 Then
            Return False
        Else
            vCantidad = vCantidad.Replace(".", ",")
            vPvp = vPvp.Replace(".", ",")
            vPorDescuento = vPorDescuento.Replace(".", ",")
        End If

        If Not String.IsNullOrEmpty(vCantidad) And Not String.IsNullOrEmpty(vPvp) And Not String.IsNullOrEmpty(vPorDescuento) Then
            If CalcularLinea() Then
                ' Tags are set from the normalised strings only after CalcularLinea accepted them,
                ' so these CSng conversions parse the same text that TryParse already accepted.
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
    ''' The Enter-key handlers chain focus: quantity to price, price to discount, discount to
    ''' Accept.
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
    ''' Accepts the line in the entry controls: licence check, amount validation, concept or details
    ''' required, copy of values from the Tags into cLinea, stock and margin warnings that the user
    ''' may override, then GestionaLineaGrid. Success ends edit mode and resets the entry. Declining
    ''' a warning while editing a row cancels the edit; for a new line the entry stays as typed.
    ''' </summary>
    Private Sub ButtonLineaAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaAceptar.Click
        Me.Cursor = Cursors.WaitCursor
        ' A failed licence check stops before any change; the same check guards ButtonGrabar.
        If Not ModuleMain.ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        '1º COMPROBAMOS QUE EN LOS TEXTBOX EXISTAN VALORES 
        If Not PresentaImporteLinea() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            ' An empty amount label means the last calculation failed, even though
            ' PresentaImporteLinea returned True on this call.
            If String.IsNullOrEmpty(Me.LabelImporte.Text) Then
                Mensajin("HAY UN ERROR EN LA LÍNEA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            ElseIf String.IsNullOrEmpty(Me.TextBoxConcepto.Text.Trim) AndAlso String.IsNullOrEmpty(cLinea.Detalles) Then
                Mensajin("AL MENOS EL CONCEPTO O DETALLE ES OBLIGATORIO PARA ACEPTAR LA LÍNEA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Values are taken from the Tags, which PresentaImporteLinea has just refreshed, and
            ' the tax from the combo, so a tax picked by hand replaces the article's default.
            cLinea.Codigo = Me.TextBoxCodigo.Text.Trim
            cLinea.Concepto = Me.TextBoxConcepto.Text.Trim
            cLinea.Cantidad = CSng((Me.TextBoxCantidad.Tag))
            cLinea.PVP = CSng((Me.TextBoxPVP.Tag))
            cLinea.Descuento = CSng((Me.TextBoxDto.Tag))
            cLinea.Importe = CSng((Me.LabelImporte.Tag))
            cLinea.Impuesto = CSng(Me.ComboBoxImpuesto.SelectedItem)

            'VERIFICAR SI TIENE CONTROL DE STOCK
            'CONTROLAR UN STOCK MÍNIMO
            Dim stk As Single
            Dim stkNecesario As Single
            ' Stock rules depend on the article type. Normal articles with stock control compare
            ' their own stock; composite articles compare each component's stock. Other types, or
            ' lines with no stock data, skip the checks.
            If cLinea.Tipo = TipoDeArticulo.Normal Then
                If cLinea.ControlStock And cLinea.Cantidad > 0 Then
                    ' Adds up the quantity of every grid row with the same article, including the
                    ' row being edited, since the grid still shows its old quantity.
                    Dim sumaCantidadLineasMismoArticulo As Single = 0
                    For Each fila As DataGridViewRow In DgvLineas.Rows
                        If CType(fila.Cells("IdArticulo").Value, Integer) = cLinea.IdArticulo Then
                            sumaCantidadLineasMismoArticulo += CType(fila.Cells("Cantidad").Value, Single)
                        End If
                    Next
                    ' Editing an existing stored line (Id above 0). If the article did not change,
                    ' the grid quantity is added back to stock because it was already taken.
                    ' Example: stock 8, grid row 2, new quantity 5 gives available 10 against
                    ' needed 5.
                    If cLinea.Id > 0 Then
                        'estamos modificando una línea, si articulo seleccionado es el mismo de antes
                        If cLinea.IdArticulo = cLineaOld.IdArticulo Then
                            stk = cLinea.Stock + sumaCantidadLineasMismoArticulo
                            stkNecesario = cLinea.Cantidad
                        Else
                            stk = cLinea.Stock
                            stkNecesario = cLinea.Cantidad
                        End If
                    Else
                        ' New line for an article already in the grid; grouping will add this
                        ' quantity to it. Stored document: the grid quantity was already taken
                        ' from stock, so available = stock + sum and needed = new + sum. Example:
                        ' stock 10, grid 5, new 4 gives 15 against 9. Unsaved document: 10 against
                        ' 9.
                        If sumaCantidadLineasMismoArticulo > 0 Then
                            'EXISTEN LINEAS ANTERIORES DEL MISMO ARTÍCULO
                            If cAlbaran.entidad.Id > 0 Then
                                'SE VA AGRUPAR CON OTRA LÍNEA EXISTENTE. EL STOCK DESCONTADO ES LA CANTIDAD DE LA LÍNEA EXISTENTE MÁS DE LA AGREGADA
                                stk = cLinea.Stock + sumaCantidadLineasMismoArticulo
                                stkNecesario = cLinea.Cantidad + sumaCantidadLineasMismoArticulo
                            Else
                                'SE VA AGRUPAR CON OTRA LÍNEA EXISTENTE. EL STOCK ES LA CANTIDAD DE TODAS LAS LÍNEAS EXISTENTES MÁS LA AGREGADA
                                stk = cLinea.Stock
                                stkNecesario = cLinea.Cantidad + sumaCantidadLineasMismoArticulo
                            End If
                        Else
                            'NO EXISTEN LINEAS PREVIAS DEL MISMO ARTICULO. SE AGREGA LINEA
                            stk = cLinea.Stock
                            stkNecesario = cLinea.Cantidad
                        End If
                    End If

                    ' Not enough stock asks whether to continue. Otherwise a remaining stock at or
                    ' below the minimum gives an information message and the line is still
                    ' accepted. Example: available 10, needed 9, minimum 2 leaves 1, so the
                    ' message appears.
                    If stkNecesario > stk Then
                        If System.Windows.Forms.MessageBox.Show("No hay stock suficiente." & vbNewLine & "¿Desea continuar de todas formas?", "Control de stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            If cLinea.Id > 0 Then
                                'PARA QUE NO CONTINUE EN MODO AGREGAR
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
                'Un artículo es compuesto cuando está formado por otro u otros artículos
                'Comprobar stock elementos del compuesto

                'Antes veamos qué articulos iguales existen dentro de este documento
                'para saber si el stock es suficente en caso de estar repetido en otras líneas
                Dim sumaCantidadLineasMismoArticulo As Single = 0
                For Each fila As DataGridViewRow In DgvLineas.Rows
                    If CType(fila.Cells("IdArticulo").Value, Integer) = cLinea.IdArticulo Then
                        sumaCantidadLineasMismoArticulo += CType(fila.Cells("Cantidad").Value, Single)
                    End If
                Next
                'Antes de comenzar, vemos que cantidad va a suponer este artículo en el documento
                stkNecesario = cLinea.Cantidad
                ' For a new line, needed quantity includes the same article's grid rows; for an
                ' edited stored line (Id above 0) it is just the new quantity.
                If cLinea.Id = 0 Then
                    If sumaCantidadLineasMismoArticulo > 0 Then stkNecesario += sumaCantidadLineasMismoArticulo
                End If

                ' Components come from ObtenerCompuesto as rows with IdArticulo and Cantidad. Each
                ' component is read again and checked only when it has stock control. A Nothing
                ' table or a failed component read skips the check for that part.
                Dim cAlmacen As New ClassAlmacen
                cAlmacen.entidad.Id = cLinea.IdArticulo
                Dim oElementos As DataTable = cAlmacen.ObtenerCompuesto

                If oElementos IsNot Nothing Then
                    For Each elemento As DataRow In oElementos.Rows
                        cAlmacen.entidad.Id = elemento.Item("IdArticulo")
                        If cAlmacen.ObtenerArticuloFactura Then
                            If cAlmacen.entidad.ControlStock Then
                                ' Component demand is needed quantity times quantity per
                                ' composite. Example: 3 composites of 2 units each needs 6 against
                                ' the component stock, and the minimum-stock message compares the
                                ' remainder the same way.
                                If stkNecesario * CInt(elemento.Item("Cantidad")) > cAlmacen.entidad.Stock Then
                                    If System.Windows.Forms.MessageBox.Show("No hay stock suficiente de uno de los elementos del artículo compuesto." & vbNewLine & "¿Desea continuar de todas formas?", "Control de stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                        If cLinea.Id > 0 Then
                                            'PARA QUE NO CONTINUE EN MODO AGREGAR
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


            ' Margin warning: for positive quantities, the cost PC is compared with the discounted
            ' unit price. Example: PC 9, PVP 10, discount 20 gives 8, below cost, so the user is
            ' asked.
            If cLinea.Cantidad > 0 Then
                If cLinea.PC > cLinea.PVP - (cLinea.PVP * cLinea.Descuento / 100) Then
                    If System.Windows.Forms.MessageBox.Show("Se informa de que el PVP está por debajo del coste." & vbNewLine & "¿Desea continuar de todas formas?", "Control del beneficio", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        If cLinea.Id > 0 Then
                            'PARA QUE NO CONTINUE EN MODO AGREGAR
                            CancelarEdicionLinea()
                        End If
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If

            ' On success the grid is unlocked from edit mode only if an edit was active (the
            ' cancel button is visible), then the entry is reset for the next line. On failure the
            ' entry is kept so the user can retry.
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
    ''' Clears the line entry for a new line: indiceLinea -1, fresh cLinea and cLineaOld, Tags from
    ''' the fresh entity, empty quantity, price and amount boxes, discount "0" and the 0% tax item.
    ''' </summary>
    Private Sub ReseteaLinea()
        indiceLinea = -1

        ' A new instance rather than clearing fields, so any line objects already handed to other
        ' code keep their values.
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
    ''' Puts cLinea into the grid and, for stored documents, the database. With grouping on, a new
    ''' article line that already has a grid row is merged into it. Otherwise a new line is inserted
    ''' and an edited one updated. Totals are recomputed after each grid change. A failed total or
    ''' database write undoes the grid change and returns False.
    ''' </summary>
    Private Function GestionaLineaGrid() As Boolean
        'VALIDAR NUEVAMENTE SI LA LINEA EXISTE PARA SABER SI VAMOS A CAPTURAR LOS DATOS
        Dim elDocumento As Boolean = False
        Dim DgvLineas As DataGridView = Me.DgvLineas
        'Aquí vamos a controlar si la línea existe para añadir a la cantidad de lo que había ya
        Dim tenIDRecuperadoDLinea As Boolean = False
        Try
            ' Grouping applies only to new lines (indiceLinea -1) with an article; free-text lines
            ' with IdArticulo 0 are always inserted as separate rows.
            If gAgruparElementosDocumento And indiceLinea = -1 And cLinea.IdArticulo > 0 Then
                indiceLinea = ExisteArticuloDGV(cLinea.IdArticulo)
                If indiceLinea > -1 Then
                    'EXISTE LA LINEA DEL ARTICULO EN EL GRID. Recuperamos lo necesario para actualizar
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

            ' InsertarLineaGrid sets indiceLinea to the new row, which the id write-back and the
            ' rollback below depend on.
            If indiceLinea = -1 Then
                'INSERTAR
                If InsertarLineaGrid() Then
                    'AHORA VAMOS A CALCULAR EL TOTAL CON INSERCIÓN LINEA INCLUIDA
                    If CalcularTotal() Then
                        'SI EL DOCUMENTO YA EXISTE EN BASE DE DATOS, HAY QUE INSERTAR EL REGISTRO, RECUPERAR SU ID Y AGREGAR VALOR AL GRID
                        'SI NO ES UN DOCUMENTO CREADO SE SALE CON UN TRUE
                        If cAlbaran.entidad.Id > 0 Then
                            'EL DOCUMENTO ES UN DOCUMENTO HISTÓRICO. APUNTAMOS LA LINEA
                            Dim idLinea As Integer = cAlbaran.InsertarLinea(cLinea)
                            ' An id below 1 means the database insert failed; the new grid row is
                            ' removed and totals recomputed, so the grid matches the database
                            ' again.
                            If idLinea < 1 Then
                                'HA HABIDO UN ERROR AL INSERTAR LA LÍNEA EN BBDD. HAY QUE RECALCULAR 
                                Mensajin("ERROR AL INSERTAR LA LÍNEA", True)
                                If EliminarLineaGrid() Then
                                    CalcularTotal()
                                End If

                                Return False
                            End If
                            ' The database id is written into the hidden Id cell, so later edits
                            ' or deletes of this row reach the stored line.
                            DgvLineas.Item("Id", indiceLinea).Value = idLinea
                        End If
                        Return True
                    Else
                        'ha habido un error al calcular el total con el artículo puesto en rejilla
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
                ' Update path: either a grouped merge or an edited row chosen by double-click.
                Dim nuevaCant As Single = 0
                Dim nuevoImporte As Single = 0
                Dim cantOriginal As Single = 0
                Dim importeOriginal As Single = 0
                ' Merge: the quantities add up and the amount is recomputed with the new line's
                ' price and discount. Example: grid quantity 2 plus 3 at PVP 10 with no discount
                ' gives 5 and 50. The old quantity and amount are kept for rollback.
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
                'ACTUALIZAR
                If ActualizarLineaGrid(nuevaCant, nuevoImporte) Then
                    'AHORA VAMOS A CALCULAR EL TOTAL CON LA LINEA ACTUALIZADA
                    If CalcularTotal() Then
                        'SI EL DOCUMENTO YA EXISTE EN BASE DE DATOS, HAY QUE ACTUALIZAR EL REGISTRO
                        'SI NO ES UN DOCUMENTO CREADO SE SALE CON UN TRUE
                        If cAlbaran.entidad.Id > 0 Then
                            'EL DOCUMENTO ES UN DOCUMENTO HISTÓRICO. ACTUALIZAMOS LA LINEA
                            If Not cAlbaran.ActualizarLinea(cLinea, cLineaOld) Then
                                'HA HABIDO UN ERROR AL MODIFICAR LA LÍNEA EN BBDD.
                                Mensajin("ERROR AL ACTUALIZAR LA LÍNEA", True)
                                'VOLVER A DEJAR LOS VALORES RECIÉN MODIFICADOS COMO ESTABAN
                                If tenIDRecuperadoDLinea Then
                                    ' Rollback restores only merged rows; an edited row (not
                                    ' merged) keeps its new grid values after a failed database
                                    ' update.
                                    If ActualizarLineaGrid(cantOriginal, importeOriginal) Then
                                        CalcularTotal()
                                    End If
                                End If
                                Return False
                            End If
                        End If
                        Return True
                    Else
                        'ha habido un error al calcular el total con el artículo puesto en rejilla
                        LabTotalConIgic.Text = "ERROR"
                        'VOLVER A DEJAR LOS VALORES RECIÉN MODIFICADOS COMO ESTABAN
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
            ModuleMain.SalvarError("FormDAlbaran->GestionaLineaGrid" & vbNewLine & ex.Message)
        End Try
        ' Only reached after an exception, which has already been shown and logged; elDocumento is
        ' never set, so this returns False.
        Return elDocumento
    End Function

    ''' <summary>
    ''' Adds a grid row from cLinea and leaves indiceLinea on it. Every numeric cell gets its raw
    ''' value in Tag, which CalcularTotal and line editing read, and its formatted text in Value for
    ''' display.
    ''' </summary>
    Private Function InsertarLineaGrid() As Boolean
        Try
            Dim DgvLineas As DataGridView = Me.DgvLineas
            '1º. AÑADIMOS UNA LINEA NUEVA EN EL GRID
            '   1.1 CREAR UNA LÍNEA ESPACIAL EN EL GRID
            '   1.2 ASIGNAR VALORES A TODAS LAS CELDAS DE LA NUEVA LÍNEA
            'SE SUPONE QUE YA ESTÁN COMPROBADAS LAS FUNCIONES Y PRESENTAMOS RESULTADO
            Dim pos As Integer = 0
            ' Rows.Add returns the new index, and the row object is then fetched by that index so
            ' its cells can be filled by column name.
            pos = DgvLineas.Rows.Add()
            Dim novaLíneaGrid As New DataGridViewRow
            novaLíneaGrid = DgvLineas.Rows(pos)
            novaLíneaGrid.Cells("Id").Value = cLinea.Id
            novaLíneaGrid.Cells("IdDocumento").Value = cAlbaran.entidad.Id
            novaLíneaGrid.Cells("IdArticulo").Value = cLinea.IdArticulo
            novaLíneaGrid.Cells("Codigo").Value = cLinea.Codigo
            novaLíneaGrid.Cells("Concepto").Value = cLinea.Concepto
            ' Tags are written before the formatted Values; both are needed because the Values are
            ' strings rounded to gNumDecimales, while the Tags keep full precision.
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
            ' The caller uses this index for the id write-back and for EliminarLineaGrid on
            ' rollback.
            Me.indiceLinea = pos
            Return True

        Catch ex As Exception
            Mensajin("ERROR AL INSERTAR LA LÍNEA EN LA REJILLA", True)
            ModuleMain.SalvarError("FormDAlbaran->InsertarLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rewrites the row at indiceLinea from cLinea, taking quantity and amount from the arguments
    ''' so a merge or a rollback can set them apart from cLinea. indiceLinea must point at a valid
    ''' row, or the exception path returns False.
    ''' </summary>
    Private Function ActualizarLineaGrid(ByVal nuevaCantidad As Single, ByVal nuevoImporte As Single) As Boolean
        Try
            '2º. ACTUALIZAMOS LA LINEA EN EL GRID
            '   1.1 ASIGNAR VALORES EN LAS CELDAS DE LA LÍNEA A MODIFICAR
            'SE SUPONE QUE YA ESTÁN COMPROBADAS LAS FUNCIONES Y PRESENTAMOS RESULTADO
            With DgvLineas
                ' Tag and Value pairs follow the same split as InsertarLineaGrid: raw number in
                ' Tag, formatted text in Value.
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
            ModuleMain.SalvarError("FormDAlbaran->ActualizarLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Creates the grid columns whose names are used as keys throughout the form. Id, IdDocumento,
    ''' IdArticulo, PC and Detalles are hidden. None of the columns can be sorted, so row indices
    ''' match the order of entry, which indiceLinea relies on.
    ''' </summary>
    Private Sub GenerarColumnasGridLineas()
        '1.2 DEFINIR LINEA Y AÑADIR A LA COLECCIÓN
        With DgvLineas
            Dim novaColumna As DataGridViewTextBoxColumn = Nothing

            ' The same variable is reused for each new column; each Add keeps the instance just
            ' built.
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

        End With
    End Sub

    ''' <summary>
    ''' Edits the current line's details in a modal dialog and writes the result back to cLinea. The
    ''' button turns yellow when details exist; details alone are enough to accept a line without a
    ''' concept.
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
    ''' Loads the double-clicked row into cLinea and cLineaOld and enters edit mode: the grid is
    ''' disabled and shown red, and the cancel button appears. Header clicks (row or column -1) are
    ''' ignored. Accept, Delete or Cancel then act on indiceLinea.
    ''' </summary>
    Private Sub DgvLineas_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DgvLineas.CellDoubleClick
        Dim gridLineas As DataGridView = CType(sender, DataGridView)
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            ' The current row is used rather than e.RowIndex; a double-click on a cell also makes
            ' its row current.
            indiceLinea = gridLineas.CurrentRow.Index
            cLinea.Id = CInt(gridLineas.CurrentRow.Cells("Id").Value)
            cLinea.IdDocumento = cAlbaran.entidad.Id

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
            ' Stock data is not kept in the grid, so it is reset and reread from the catalogue.
            ' Without an article, or when the read fails, ControlStock stays False and the stock
            ' checks are skipped.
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

            'BLOQUEAR GRID Y PASAR DATOS DE LA LÍNEA A TEXTBOX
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

            'GUARDAMOS LOS DATOS DE LA LÍNEA EN UN OBJETO AUXILIAR PARA SUSTITUIR EN EL OBJETO LINEA EN CASO DE MODIFICACIÓN
            cLineaOld = New ClassEntidadLinea
            ' cLineaOld is a separate copy of the same row values; ButtonLineaAceptar compares its
            ' article with cLinea's, and ActualizarLinea receives both.
            cLineaOld.Id = CInt(gridLineas.CurrentRow.Cells("Id").Value)
            cLineaOld.IdDocumento = cAlbaran.entidad.Id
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
            ' Disabling the grid stops another row from being picked while indiceLinea points at
            ' this one; CancelarEdicionLinea and a successful Accept or Delete enable it again.
            gridLineas.BackgroundColor = Color.IndianRed
            gridLineas.Enabled = False
            ButtonCancelarEdicionLinea.Visible = True
        End If
    End Sub

    Private Sub ButtonCancelarEdicionLinea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancelarEdicionLinea.Click
        CancelarEdicionLinea()
    End Sub

    ''' <summary>
    ''' Leaves edit mode: resets the entry, enables the grid with its normal background, hides the
    ''' cancel button, clears the details highlight and returns focus to the code box.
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
    ''' Recomputes the whole summary from the grid rows, skipping the row marked for deletion. Each
    ''' row's discounted base is reduced by the global discount, taxed at its rate and grouped by
    ''' rate. The grid's concepts are joined into entidad.Concepto, and the bases and total go into
    ''' the entity. IRPF on the discounted bases is taken off the total and the bases grid redrawn.
    ''' It returns False only when an exception occurs.
    ''' </summary>
    Public Function CalcularTotal() As Boolean
        'rastrear las lineas del grid dgvlineas y sacar el resumen del documento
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

        ' A new list on every call, so bases from earlier calculations never add up.
        localListaBasesImponibles = New List(Of ClassBaseImponible)

        ' An invalid global discount is reset to 0 with a message instead of stopping the
        ' calculation; the value used is read back from the Tag.
        If Me.ValidarDtoGlobal(Me.TextBoxDtoGlobal.Text) Then
            Me.TextBoxDtoGlobal.Tag = CSng(Me.TextBoxDtoGlobal.Text)
        Else
            Mensajin("EL DESCUENTO DEL DOCUMENTO NO ES VÁLIDO. SE ASIGNA VALOR POR DEFECTO", True)
            Me.TextBoxDtoGlobal.Tag = 0
            Me.TextBoxDtoGlobal.Text = "0"
        End If
        bdescuentoglobal = CSng(Me.TextBoxDtoGlobal.Tag)

        ' The bases grid is rebuilt from nothing on every call.
        If Me.DataGridViewBases.Rows.Count > 0 Then
            Me.DataGridViewBases.Rows.Clear()
        End If

        ' EndEdit commits any cell still being edited, so its value is included in the sums below.
        DgvLineas.EndEdit()
        Try
            Dim fila As DataGridViewRow

            For Each fila In Me.DgvLineas.Rows
                ' Row index comparison against idLineaEnProcesoDeBorrado, which ButtonLineaBorrar
                ' sets to the row index (indiceLinea) and not to a database id.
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

                    ' Each value is taken from the raw Tag, but only when the displayed Value is
                    ' non-empty and numeric; otherwise it stays 0 for this row.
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
                    ' Line discount applies only when the price is positive; a zero price gives a
                    ' zero base either way.
                    If bDescuento >= 0 And bPrecio > 0 Then
                        bDescuentod = bPrecio * (bDescuento / 100)
                        bPreciodd = bPrecio - bDescuentod
                    Else
                        bPreciodd = bPrecio
                    End If

                    bBase = bPreciodd * bCantidad 'Base imponible anterior a descuento del documento
                    bSubtotal = bBase 'Subtotal de importe base anterior a IGIC o al descuento del documento


                    ' Finds the tax rate in listaBases; -1 means this is the first row with this
                    ' rate.
                    pos = listaBases.IndexOf(bImpuesto)
                    ' Worked example with a 5% global discount: base 24 loses 1.2, leaving 22.8;
                    ' 7% tax is 1.596 and the row total 24.396. Without a global discount the tax
                    ' is charged on the full base.
                    If bdescuentoglobal > 0 Then
                        bdescuentoglobaldd = bBase * (bdescuentoglobal / 100) 'Descuento de la línea sobre el total
                        bSubtotal = bSubtotal - bdescuentoglobaldd 'Subtotal de la base imponible tras descuento de documento
                        bTipo = bSubtotal * (bImpuesto / 100)
                        bTotal = bSubtotal + bTipo
                    Else
                        bTipo = bBase * (bImpuesto / 100)
                        bTotal = bBase + bTipo
                    End If

                    ' Each row is rounded to gNumDecimales before it is added to its group, so
                    ' group sums are sums of rounded rows. With 2 decimals the example above gives
                    ' tax 1.60 and total 24.40.
                    bBase = Math.Round(bBase, gNumDecimales)
                    bSubtotal = Math.Round(bSubtotal, gNumDecimales)
                    bdescuentoglobaldd = Math.Round(bdescuentoglobaldd, gNumDecimales)
                    bTipo = Math.Round(bTipo, gNumDecimales)
                    bTotal = Math.Round(bTotal, gNumDecimales)

                    ' sumaTotal (shown in LabSuma) adds the bases before the global discount,
                    ' while vLocalTotal adds the rows after discount and tax.
                    sumaTotal += bBase
                    ' A new rate appends to both listaBases and localListaBasesImponibles, so
                    ' their indices stay aligned; a known rate adds the row into the entry at pos.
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

                    vLocalTotal += bTotal
                    ' Non-empty concepts are joined with " + " in grid order, e.g. "A + B".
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
            ' The entity's concept, bases and total are overwritten on every successful
            ' calculation, and other code reads them as they stand, for example ButtonImprimir.
            cAlbaran.entidad.Concepto = conceptodd

            cAlbaran.entidad.ListaBasesImponibles = localListaBasesImponibles
            cAlbaran.entidad.Total = vLocalTotal


            'VAMOS A CALCULAR LOS IRPF
            Dim localImporteRetencion As Single = 0
            ' IRPF is applied only when the flag is on and the rate is positive. Retention is the
            ' rate times the sum of the discounted bases, rounded to gNumDecimales. Example: bases
            ' 22.8, rate 15 gives 3.42, which is taken from the total and shown as -3.42.
            If gUsarIRPF And gPorIRPF > 0 Then
                Dim baseRetencion As Single = 0
                For Each laBase As ClassBaseImponible In localListaBasesImponibles
                    baseRetencion += laBase.Base
                Next
                localImporteRetencion = Math.Round(baseRetencion * gPorIRPF / 100, gNumDecimales)
                cAlbaran.entidad.Total -= localImporteRetencion
                Me.LabelImporteIRPF.Text = FormatNumber(localImporteRetencion * -1, gNumDecimales)
            End If

            ' The labels show the pre-discount sum and the final total after IRPF.
            Me.LabSuma.Text = FormatNumber(sumaTotal, gNumDecimales)
            Me.LabTotalConIgic.Text = FormatNumber(cAlbaran.entidad.Total, gNumDecimales)

            'Aquí vamos a presentar la suma de las diferentes bases imponibles
            Dim filaBases As DataGridViewRow = Nothing
            Dim p As Integer = 0
            ' listaBases only gives the number of groups and their order; each bases grid row
            ' takes its six values (sum, discount, base, rate, tax, subtotal) from the matching
            ' localListaBasesImponibles entry.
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
            ModuleMain.SalvarError("FormDAlbaran->CalcularTotal" & vbNewLine & ex.ToString)
            Return False
        End Try

        ' Deselects the automatically selected current row of the bases grid so no row appears
        ' highlighted.
        If Me.DataGridViewBases.Rows.Count > 0 Then
            Me.DataGridViewBases.CurrentRow.Selected = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Accepts any text that Single.TryParse reads as a value from 0 to 100 inclusive; the
    ''' dot-to-comma change is left to the caller.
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
    ''' Returns the index of the first grid row with this article, or -1. Rows with duplicate
    ''' articles can exist when grouping is off, and only the first is found.
    ''' </summary>
    Private Function ExisteArticuloDGV(ByVal idArticulo As Integer) As Integer
        For Each fila As DataGridViewRow In Me.DgvLineas.Rows
            If CType(fila.Cells("IdArticulo").Value, Integer) = idArticulo Then
                Return fila.Index
            End If
        Next
        Return -1
    End Function

    '--------------------------------------------------------------------------------------------------------------------------------------------------

    Private Sub ButtonGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGrabar.Click
        ' Saves a new document: licence and required-customer checks, end of any line edit, then
        ' ClassAlbaran copies the grid lines into its table, checks the document, and stores it.
        ' The totals already in the entity are used without recomputing.
        Me.Cursor = Cursors.WaitCursor
        'VERIFICAR LICENCIA EN EL MOMENTO DE GRABAR NUEVO DOCUMENTO
        If Not ModuleMain.ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' With gExigirTitular set, customer ids 0 and 1 count as no customer.
        If gExigirTitular AndAlso cAlbaran.entidad.IdCliente <= 1 Then
            Mensajin("FALTA EL TITULAR DEL DOCUMENTO", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' A line under edit is discarded, not accepted, before saving, so its unaccepted input
        ' never reaches the stored document.
        If ButtonCancelarEdicionLinea.Visible Then
            CancelarEdicionLinea()
        End If
        Dim dg As DataGridView = Me.DgvLineas

        dg.EndEdit()

        ' Lines must be copied from the grid into cAlbaran before ComprobarDocumento, which
        ' reports "NO LINEAS" or "NO CLIENTE"; any other result proceeds to save.
        If Not cAlbaran.PasarLineasTabla(dg) Then
            Me.Cursor = Cursors.Default
            Mensajin("ERROR AL TRASPASAR LAS LÍNEAS", True)
            Exit Sub
        End If

        'comprobar documento y grabar
        Dim vResult As String = cAlbaran.ComprobarDocumento
        'No es necesario recalcular nada. El descuento global y los totales ya están calculados
        Select Case vResult
            Case "NO LINEAS"
                Me.Cursor = Cursors.Default
                Mensajin("EL DOCUMENTO NO TIENE LÍNEAS", True)
                Exit Sub
            Case "NO CLIENTE"
                Me.Cursor = Cursors.Default
                Mensajin("SE HA ABORTADO LA GRABACIÓN DEL DOCUMENTO POR FALTA DE TITULAR", True)
                Exit Sub
            Case Else
                ' Global discount comes from the box's Tag, and the date from the label text,
                ' which was filled with the short date of the original value.
                cAlbaran.entidad.PorDescuento = Me.TextBoxDtoGlobal.Tag
                cAlbaran.entidad.Fecha = Me.LabelFecha.Text
                If cAlbaran.GrabarNuevoDocumento() Then
                    ' After saving, the form is renamed "A{id}", printing is enabled and saving
                    ' hidden, so the form now behaves as a stored document.
                    Me.Name = String.Format("A{0}", cAlbaran.entidad.Id.ToString)
                    Me.ButtonImprimir.Visible = True
                    ' Lines are reloaded from the database so the grid's hidden Id cells hold the
                    ' stored line ids that later edits and deletes need.
                    RecargarLineasDocumento()
                    Me.LabelDocumento.Text = cAlbaran.entidad.NumDocumento
                    Me.ButtonGrabar.Visible = False
                Else
                    Me.Cursor = Cursors.Default
                    Mensajin("ERROR AL GRABAR EL DOCUMENTO", True)
                    Exit Sub
                End If

        End Select
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads the stored lines and redraws the grid; when the load fails or returns no rows, the
    ''' grid is left unchanged.
    ''' </summary>
    Private Sub RecargarLineasDocumento()
        If cAlbaran.ObtenerLineas Then
            If cAlbaran.entidad.LineasDocumento.Rows.Count > 0 Then
                PresentarLineasDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid and rebuilds one row per stored line, with the same Tag and Value split as
    ''' InsertarLineaGrid, so editing and totals treat loaded and typed rows the same.
    ''' </summary>
    Private Sub PresentarLineasDocumento()
        Dim dgv As DataGridView = Me.DgvLineas
        Dim newPos As Integer = 0

        ' Rows.Clear also removes any rows that were typed but not stored, leaving the grid
        ' holding only what the database returned.
        If dgv.Rows.Count > 0 Then
            dgv.Rows.Clear()
        End If

        For Each l As DataRow In cAlbaran.entidad.LineasDocumento.Rows
            newPos = dgv.Rows.Add()
            Dim linea As New DataGridViewRow
            linea = dgv.Rows(newPos)
            linea.Cells("Id").Value = l.Item("Id")
            linea.Cells("IdDocumento").Value = l.Item("IdDocumento")
            linea.Cells("IdArticulo").Value = l.Item("IdArticulo")
            linea.Cells("Codigo").Value = l.Item("Codigo")
            linea.Cells("Concepto").Value = l.Item("Concepto")
            ' Tags take the database values as stored objects; CalcularTotal converts them with
            ' CSng.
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

        Next
    End Sub

    ''' <summary>
    ''' Enter moves focus to Save on a new document and to the total label on a stored one; either
    ''' move raises LostFocus, which applies the discount.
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
    ''' Applies the global discount when the box loses focus. Invalid text clears the box, sets Tag
    ''' 0, shows a message and returns focus. Valid text is normalised, stored in Tag and the
    ''' entity, shown formatted, and totals are recomputed. For a stored document it also writes the
    ''' totals with the discount-changed flag set.
    ''' </summary>
    Private Sub TextBoxDtoGlobal_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDtoGlobal.LostFocus
        Me.Cursor = Cursors.WaitCursor

        Dim tb As TextBox = CType(sender, TextBox)
        Dim localtexto As String = tb.Text
        ' A typed dot becomes a comma before validation, matching the line boxes.
        localtexto = localtexto.Replace(".", ",")

        If Not ValidarDtoGlobal(localtexto) Then
            Mensajin("DESCUENTO GLOBAL DOCUMENTO NO VÁLIDO", True)
            tb.Tag = 0
            tb.Text = ""
            tb.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            ' Tag takes the parsed Single; Text is reformatted to gNumDecimales, e.g. "5" becomes
            ' "5,00" with two decimals where the comma is the decimal separator.
            tb.Tag = CSng(localtexto)
            tb.Text = FormatNumber(localtexto, gNumDecimales)
            cAlbaran.entidad.PorDescuento = tb.Tag
            If CalcularTotal() Then
                ' Only stored documents need the update, since a new document's totals are stored
                ' with it in ButtonGrabar.
                If cAlbaran.entidad.Id > 0 Then
                    'SI EL DOCUMENTO TIENE ID HACER ACTUALIZAR PORQUE YA HABÍA CÁLCULOS DESDE GRID CARGADO
                    If Not cAlbaran.ActualizarTotal(False, True) Then
                        Mensajin("ERROR AL ACTUALIZAR LOS TOTALES DEL DOCUMENTO", True)
                    End If
                End If
            Else
                'ha habido un error al calcular el total
                LabTotalConIgic.Text = "ERROR"
            End If
        End If
        tb.BackColor = Color.White
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The focus handlers only paint the active box yellow and white again; the LostFocus handlers
    ''' of quantity, price, discount and global discount also recalculate.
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
    ''' Enter with a non-empty code tries a lookup and always moves focus to Accept; a failed lookup
    ''' leaves the current line unchanged and shows a message.
    ''' </summary>
    Private Sub TextBoxCodigo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxCodigo.KeyUp
        Dim miCodigo As String = CType(sender, TextBox).Text.Trim
        If e.KeyCode = Keys.Enter AndAlso miCodigo.Length > 0 Then
            If Not ObtenerArticuloPorCodigo(miCodigo) Then
                Mensajin("EL ARTÍCULO NO EXISTE ATENDIENDO A SU CÓDIGO", True)
            End If
            ButtonLineaAceptar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Finds an article by its code and, when gBuscarPorBarra is set and the code fails, by
    ''' barcode. The found article fills cLinea with quantity 1, the customer's price tier, sale tax
    ''' and stock data, and the entry boxes and amount are refreshed. Returns whether anything was
    ''' found.
    ''' </summary>
    Private Function ObtenerArticuloPorCodigo(ByVal codigo As String) As Boolean
        Dim haEncontrado As Boolean = False

        Dim cAlmacen As New ClassAlmacen
        cAlmacen.entidad.Codigo = codigo
        If cAlmacen.ObtenerArticulo(True) Then
            haEncontrado = True
        End If

        ' The barcode lookup reuses the same ClassAlmacen, so the fields read below come from
        ' whichever lookup succeeded.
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
                ' A code lookup always starts at quantity 1, unlike the catalogue dialogs, which
                ' return the quantity chosen there.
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
    ''' Runs after Load; closing here rather than in Load lets the error message show over a visible
    ''' form. A stored document that was not recovered, or a new one flagged by cerrarFormulario,
    ''' closes the form; otherwise focus goes to the code box.
    ''' </summary>
    Private Sub FormDFactura_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If cAlbaran.entidad.Id > 0 Then
            If Not Me.documentoRecuperado Then
                MsgBox("NO SE HA PODIDO RECUPERAR EL DOCUMENTO", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If
        Else
            'SI EL FORMULARIO VIENE MAL POR UN ERROR EN LA CARGA, SE CIERRA
            If cerrarFormulario Then
                Me.Close()
                Exit Sub
            End If
        End If

        Me.TextBoxCodigo.Focus()

    End Sub

    ''' <summary>
    ''' Enter in the concept box opens the catalogue filtered by the typed text, but only while no
    ''' article is on the line (IdArticulo 0); otherwise Enter leaves the typed concept as a
    ''' free-text edit.
    ''' </summary>
    Private Sub TextBoxConcepto_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxConcepto.KeyUp
        Dim cadenaBusqueda As String = CType(sender, TextBox).Text.Trim
        ' The And in the brackets evaluates both parts, which is harmless here because both are
        ' simple reads.
        If e.KeyCode = Keys.Enter AndAlso (cadenaBusqueda.Length > 0 And cLinea.IdArticulo = 0) Then
            Me.Cursor = Cursors.WaitCursor

            Dim formListado As New FormAlmacen
            formListado.quienLlama = "VENTAS"
            formListado.cadenaBusqueda = cadenaBusqueda
            formListado.modoCaptura = True
            formListado.ShowDialog()

            If Not formListado.RegistroSeleccionado Is Nothing Then
                With cLinea
                    .IdArticulo = CInt(formListado.RegistroSeleccionado.Cells("Id").Value)
                    .Codigo = CStr(formListado.RegistroSeleccionado.Cells("Codigo").Value)
                    .Concepto = CStr(formListado.RegistroSeleccionado.Cells("Descripcion").Value)
                    .Cantidad = formListado.cantidad
                    .PC = CSng(formListado.RegistroSeleccionado.Cells("PC").Value)

                    Select Case Me.clienteTipoPVP
                        Case 1
                            .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP1").Value)
                        Case 2
                            .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP2").Value)
                        Case 3
                            .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP3").Value)
                        Case 4
                            .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP4").Value)
                    End Select
                    .Impuesto = CSng(formListado.RegistroSeleccionado.Cells("IgicVenta").Value)
                    .ControlStock = CBool(formListado.RegistroSeleccionado.Cells("ControlStock").Value)
                    .Stock = CInt(formListado.RegistroSeleccionado.Cells("Stock").Value)
                    .StockMinimo = CInt(formListado.RegistroSeleccionado.Cells("StockMinimo").Value)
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

                Me.ButtonLineaAceptar.Focus()
            End If

            formListado.Dispose()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Deletes the line under edit. An unsaved document just loses the grid row and recomputes
    ''' totals. A stored document first marks the row as excluded and recomputes, then deletes the
    ''' line in the database, and only then removes the grid row. A failed database delete clears
    ''' the mark and recomputes the previous totals. With no line under edit it only clears the
    ''' entry.
    ''' </summary>
    Private Sub ButtonLineaBorrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaBorrar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim borradoListo As Boolean = False

        Dim DgvLineas As DataGridView = Me.DgvLineas
        'la línea a borrar es la que está en modo edición (indiceLinea)
        If indiceLinea > -1 Then
            ' Without a stored document there is no database row, so only the grid and totals
            ' change.
            If cAlbaran.entidad.Id = 0 Then
                'SI EL DOCUMENTO AÚN NO SE HA GRABADO
                'ELIMINAMOS LA LÍNEA
                If EliminarLineaGrid() Then
                    'SE HA EFECTUADO EL BORRADO. CALCULAMOS EL TOTAL SOBRE EL GRID
                    'SI NO, SE QUEDA EL GRID TAL CUAL
                    '1. ACTUALIZAMOS TOTAL Y BASES
                    borradoListo = True
                    If Not CalcularTotal() Then
                        LabTotalConIgic.Text = "ERROR"
                    End If
                End If
            Else
                'AQUI SERÍA SI ES UN REGISTRO HISTÓRICO.
                'SE MARCA LA LÍNEA EN PROCESO DE BORRADO PARA CALCULAR
                'EL TOTAL DESDE LA REJILLA SIN TENERLA EN CUENTA
                idLineaEnProcesoDeBorrado = indiceLinea
                ' Totals are computed without the row before the database delete, so the entity
                ' holds the totals after deletion while the delete runs.
                If CalcularTotal() Then
                    'SI EL CÁLCULO HA SALIDO BIEN PODEMOS CONTINUAR
                    If cAlbaran.EliminarLinea(cLinea) Then
                        'HA TERMINADO BIEN EL PROCESO DE BORRADO
                        'AHORA ELIMINAMOS LA LÍNEA DEL DGV
                        If EliminarLineaGrid() Then
                            borradoListo = True
                        End If
                    Else
                        'FALLO AL PROCESAR EL BORRADO. SE RESTAURA EL TOTAL ANTERIOR DEL DOCUMENTO
                        idLineaEnProcesoDeBorrado = -1
                        ' Recomputing with the mark cleared puts the row's amounts back into the
                        ' totals after a failed delete.
                        CalcularTotal()
                    End If
                    Me.TextBoxCodigo.Focus()
                Else
                    LabTotalConIgic.Text = "ERROR"
                End If
                ' The mark is cleared on every stored-document path, so later totals include all
                ' remaining rows.
                idLineaEnProcesoDeBorrado = -1
            End If


            If borradoListo Then
                DgvLineas.Enabled = True
                Me.ButtonCancelarEdicionLinea.Visible = False
            End If
        Else
            ' No line was under edit, so nothing is deleted; the reset just clears the entry.
            borradoListo = True
        End If
        If borradoListo Then
            CancelarEdicionLinea()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the row at indiceLinea; an invalid index is caught, reported and returns False.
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
    ''' Changes the document's user. Choosing anyone other than the logged-in user asks for their
    ''' login in a modal dialog built around UserControlLogin, with that user preset and locked.
    ''' Failure reverts the combo. For a stored document the change is written through
    ''' ActualizarUsuario and reverted if that fails.
    ''' </summary>
    Private Sub CambiarUsuario(ByVal nuevoUsuario As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim cb As ComboBox = Me.ComboBoxUsuario
        Dim oldIdUsuario As Integer = cAlbaran.entidad.IdUsuario
        ' Selecting the logged-in user skips the login prompt.
        If nuevoUsuario <> UsuarioApp.Id Then
            'presentar ventana login usuario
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

            ' The combo is reset to the previous user and the change stops; the entity was not yet
            ' changed at this point.
            If usercontrolLogin.Autenticado = False Then
                formLogin.Dispose()
                cb.SelectedValue = oldIdUsuario
                Mensajin("SE RESTABLECE EL USUARIO", False)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            formLogin.Dispose()
        End If

        cAlbaran.entidad.IdUsuario = nuevoUsuario
        ' New documents only keep the user in the entity until it is stored with the document.
        If cAlbaran.entidad.Id > 0 Then
            If Not cAlbaran.ActualizarUsuario Then
                cb.SelectedValue = oldIdUsuario
                cAlbaran.entidad.IdUsuario = oldIdUsuario
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL USUARIO DEL DOCUMENTO", True)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ComboBoxUsuario_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxUsuario.SelectionChangeCommitted
        Dim sel = Me.ComboBoxUsuario.SelectedItem
        ' With nothing selected, the default KeyValuePair gives user 0, which then goes through
        ' the login prompt.
        Dim selected As KeyValuePair(Of Integer, String) = If(sel Is Nothing, New KeyValuePair(Of Integer, String), DirectCast(sel, KeyValuePair(Of Integer, String)))
        CambiarUsuario(selected.Key)
    End Sub

    ''' <summary>
    ''' Edits public and private notes in a modal dialog. Stored documents write them through
    ''' ActualizarNotas and restore the old text on failure. The button turns yellow when either
    ''' note is non-empty.
    ''' </summary>
    Private Sub ButtonNotas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNotas.Click

        Dim oldNotas As String = cAlbaran.entidad.NotasPublicas
        Dim oldNotasPrivadas As String = cAlbaran.entidad.NotasPrivadas
        Dim formNotas As New FormNotas
        formNotas.publicas = cAlbaran.entidad.NotasPublicas
        formNotas.privadas = cAlbaran.entidad.NotasPrivadas
        formNotas.ShowDialog()

        cAlbaran.entidad.NotasPublicas = formNotas.publicas
        cAlbaran.entidad.NotasPrivadas = formNotas.privadas

        ' A new document keeps the notes in the entity until it is stored.
        If cAlbaran.entidad.Id > 0 Then
            If Not cAlbaran.ActualizarNotas Then
                cAlbaran.entidad.NotasPublicas = oldNotas
                cAlbaran.entidad.NotasPrivadas = oldNotasPrivadas
                Mensajin("ERROR AL ACTUALIZAR LAS NOTAS DEL DOCUMENTO", True)
            End If
        End If

        If String.IsNullOrEmpty(cAlbaran.entidad.NotasPublicas) And String.IsNullOrEmpty(cAlbaran.entidad.NotasPrivadas) Then
            Me.ButtonNotas.BackColor = Color.Gainsboro
        Else
            Me.ButtonNotas.BackColor = Color.Yellow
        End If

        formNotas.Dispose()
    End Sub

    ''' <summary>
    ''' Closing an unsaved document asks for confirmation and cancels the close on No. Closing a
    ''' stored one refreshes the open list window that opened it, picked by quienLlama, so it shows
    ''' any changes.
    ''' </summary>
    Private Sub FormDAlbaran_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If cAlbaran.entidad.Id = 0 Then
            If System.Windows.Forms.MessageBox.Show("El documento no ha sido grabado." & vbNewLine & "¿Desea salir de todas formas?", "Documento no grabado", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        Else
            'LLAMAR AL REFRESCO CON LA LISTA DE DOCUMENTOS DE FACTURACION - VENTAS
            Select Case quienLlama
                ' The first MDI child of the caller's form type is refreshed, if one is open; the
                ' new instance only supplies the type to compare with.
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
    ''' Reloads the stored lines, builds the customer block (keys 1 to 6: NIF, name, address, postal
    ''' code, town, province) and passes the document data to FormImprimirDocumento as type "A",
    ''' shown modally.
    ''' </summary>
    Private Sub ButtonImprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonImprimir.Click

        ' Lines are reloaded so the print uses the lines as stored, including any edits already
        ' written to the database.
        RecargarLineasDocumento()
        Dim lT As New SortedList
        ' Customer id 0 prints "CONTADO" and blank fields; any other id prints the entity's data,
        ' including id 1.
        If cAlbaran.entidad.IdCliente > 0 Then
            lT.Add(1, cAlbaran.entidadTitular.Nif)
            lT.Add(2, cAlbaran.entidadTitular.NombreRazon)
            lT.Add(3, cAlbaran.entidadTitular.Direccion)
            lT.Add(4, cAlbaran.entidadTitular.Postal)
            lT.Add(5, cAlbaran.entidadTitular.Localidad)
            lT.Add(6, cAlbaran.entidadTitular.Provincia)
        Else
            lT.Add(1, "CONTADO")
            lT.Add(2, "")
            lT.Add(3, "")
            lT.Add(4, "")
            lT.Add(5, "")
            lT.Add(6, "")
        End If

        Dim lnuevo As FormImprimirDocumento = New FormImprimirDocumento()
        lnuevo.cImpresion.entidad.Documento = cAlbaran.entidad.NumDocumento
        ' Totals, bases and global discount come from the entity as last computed by
        ' CalcularTotal, and the retention rate from the global setting.
        lnuevo.cImpresion.entidad.TipoDoc = "A"
        lnuevo.cImpresion.entidad.ListaTitular = lT
        lnuevo.cImpresion.entidad.Lineas = New DataTable
        lnuevo.cImpresion.entidad.Lineas = cAlbaran.entidad.LineasDocumento
        lnuevo.cImpresion.entidad.Notas = cAlbaran.entidad.NotasPublicas
        lnuevo.cImpresion.entidad.PorDescuento = cAlbaran.entidad.PorDescuento
        lnuevo.cImpresion.entidad.PorRetencion = ModuleMain.gPorIRPF
        lnuevo.cImpresion.entidad.Total = cAlbaran.entidad.Total
        lnuevo.cImpresion.entidad.ListaBasesImponibles = New List(Of ClassBaseImponible)
        lnuevo.cImpresion.entidad.ListaBasesImponibles = cAlbaran.entidad.ListaBasesImponibles
        lnuevo.cImpresion.entidad.Fecha = cAlbaran.entidad.Fecha

        lnuevo.ShowDialog()
        lnuevo.Dispose()
    End Sub
End Class
