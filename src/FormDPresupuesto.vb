''' <summary>
''' Presupuesto: con Id 0 es nuevo y se graba entero con ButtonGrabar; con Id &gt; 0 cada cambio
''' se escribe al hacerse. Un presupuesto no mueve stock.
''' </summary>
Public Class FormDPresupuesto
    ''' <summary>
    ''' The presupuesto being edited. The caller sets entidad.Id before the form loads, and
    ''' PrepararInterfaz reads that Id to choose between a new document (0) and one loaded from
    ''' storage (above 0).
    ''' </summary>
    Public cPresupuesto As New ClassPresupuesto
    ''' <summary>
    ''' Set by whoever opens the form. FormClosing compares it with "CONSULTA_DE_DOCUMENTOS" to
    ''' decide whether to refresh the open consultation list when a stored document is closed.
    ''' </summary>
    Public quienLlama As String = ""

    ''' <summary>
    ''' The line currently in the line editor. It is filled from the store search, from a code
    ''' lookup or from a double-clicked grid row, and ReseteaLinea replaces it with a fresh object
    ''' after each accept or cancel.
    ''' </summary>
    Private cLinea As New ClassEntidadLinea
    ''' <summary>
    ''' Snapshot of a grid row before it is changed. It is passed with cLinea to ActualizarLinea so
    ''' the stored line can be updated from its previous values.
    ''' </summary>
    Private cLineaOld As New ClassEntidadLinea
    Private dicUsuarios As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Grid row index of the line under edit. A value of -1 means the editor holds a new line, so
    ''' GestionaLineaGrid inserts instead of updating and ButtonLineaBorrar has no row to delete.
    ''' InsertarLineaGrid sets it to the row it adds, so a later rollback can remove that row.
    ''' </summary>
    Private indiceLinea As Integer = -1
    ''' <summary>
    ''' Price tier of the titular, used to pick the PVP1 to PVP4 price when an article is brought
    ''' into the line. It stays 1 until a client is loaded.
    ''' </summary>
    Private clienteTipoPVP As Byte = 1
    ''' <summary>
    ''' Grid row index that CalcularTotal skips while a stored line is being deleted. This lets the
    ''' totals be computed without that row before the database delete runs. A value of -1 means no
    ''' row is skipped.
    ''' </summary>
    Private idLineaEnProcesoDeBorrado As Integer = -1
    ''' <summary>
    ''' Rebuilt on every CalcularTotal call with one entry per distinct tax rate, then handed to the
    ''' document entity as its tax bases.
    ''' </summary>
    Private localListaBasesImponibles As List(Of ClassBaseImponible) = Nothing
    ''' <summary>
    ''' Set only when a stored document was fetched and totalled successfully.
    ''' FormDPresupuesto_Shown closes the form when it is still False for an Id above 0.
    ''' </summary>
    Private documentoRecuperado As Boolean = False
    ''' <summary>
    ''' Set when the preset client of a new document cannot be read during load. The Shown handler
    ''' then closes the form instead of Load doing it.
    ''' </summary>
    Private cerrarFormulario As Boolean = False

    ''' <summary>
    ''' Shows a transient status message. Color True paints it red for errors; False paints it
    ''' green-yellow for confirmations. Disabling the timer before re-enabling it restarts the
    ''' countdown, so a new message gets the full interval instead of whatever was left from the
    ''' previous one.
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
    ''' Hides the message. It is reached from the timer tick or by clicking the label.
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

    Private Sub FormDPresupuesto_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The form colour comes from user settings. The line panel uses a shade derived from it by
        ' RebajarColor with 10.
        Dim elColor As Color = My.Settings.ColorFormPresupuesto
        Me.BackColor = elColor
        Me.PanelLinea.BackColor = ModuleMain.RebajarColor(elColor, 10)

        Me.Left = 0
        Me.Top = 0
        ' The form opens at the top-left of the MDI area. Its height is stretched to the main
        ' window's client height minus the tool strip, the menu strip and a 30 pixel margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        'COMPLETAR ELEMENTOS PARA LA LÍNEA
        GenerarColumnasGridLineas()
        ' The user combo is bound to the shared access-user dictionary. Value is displayed, and
        ' Key is the user Id that SelectedValue and CambiarUsuario work with.
        dicUsuarios = ModuleMain.dicUsuariosAcceso
        Me.ComboBoxUsuario.DataSource = New System.Windows.Forms.BindingSource(dicUsuarios, Nothing)
        Me.ComboBoxUsuario.DisplayMember = "Value"
        Me.ComboBoxUsuario.ValueMember = "Key"


        ' Index 0 of the tax combo is always the 0 rate, followed by the configured rates. That is
        ' why ReseteaLinea and PrepararInterfaz select index 0 to mean no tax.
        Me.ComboBoxImpuesto.Items.Add(0)
        For Each impuesto As Single In ModuleMain.lisImpuestos
            Me.ComboBoxImpuesto.Items.Add(impuesto)
        Next
        ' The line discount starts at 0 in both Text and Tag. Throughout the form, Tag holds the
        ' numeric value the code reads and Text holds what the user sees.
        Me.TextBoxDto.Text = "0"
        Me.TextBoxDto.Tag = 0
        Me.ComboBoxImpuesto.SelectedIndex = 0

        ' The withholding panel is shown only when IRPF is enabled. CalcularTotal checks the same
        ' flag, plus a rate above 0, before subtracting the retention.
        If gUsarIRPF Then
            PanelIRPF.Visible = True
            LabelPorIRPF.Text = String.Format("IRPF {0}%", FormatNumber(gPorIRPF, gNumDecimales))
        End If
        cPresupuesto.entidad.IdUsuario = UsuarioApp.Id

        ' PrepararInterfaz runs last because it selects values in the user and tax combos that
        ' were just filled.
        PrepararInterfaz()
    End Sub

    Private Sub PrepararInterfaz()
        ' Id 0 means an unsaved document: the large save button is shown, and a client is fetched
        ' only if the caller preset one. Any other Id loads the header and lines, hides saving,
        ' recomputes the totals, and shows printing and conversion.
        If cPresupuesto.entidad.Id = 0 Then
            'DOCUMENTO NUEVO
            'PREPARAR LOS COMPONENTES DEL DOCUMENTO
            Me.ComboBoxUsuario.SelectedValue = cPresupuesto.entidad.IdUsuario
            Me.LabelFecha.Text = cPresupuesto.entidad.Fecha.ToShortDateString
            Me.ComboBoxImpuesto.SelectedIndex = 0

            ' New documents get an enlarged save button at a fixed position; stored documents hide
            ' it.
            Me.ButtonGrabar.Size = New Size(220, 100)
            Me.ButtonGrabar.Location = New Point(9, 34)
            Me.ButtonGrabar.Visible = True

            ' Client Id 0 is displayed as Id 1 "CONTADO" with a zero total. entidad.IdCliente
            ' itself is left at 0.
            If cPresupuesto.entidad.IdCliente = 0 Then
                Me.LabelIdCliente.Text = "1"
                Me.LabelCliente.Text = "CONTADO"
                Me.LabTotalConIgic.Text = "0,00"
            Else

                Dim clienteTitular As New ClassClientes
                clienteTitular.entidad.Id = cPresupuesto.entidad.IdCliente
                ' If the preset client cannot be read, the form is flagged to close in Shown and
                ' the rest of the setup is skipped.
                If Not clienteTitular.ObtenerCliente Then
                    MsgBox("NO SE HA PODIDO OBTENER LOS DATOS DEL CLIENTE. NO ES POSIBLE CONTINUAR", MsgBoxStyle.Critical)
                    cerrarFormulario = True
                    Return
                End If

                ' Copies the client's name, price tier and default discount into the document. The
                ' discount goes into the global discount box's Text and Tag, which CalcularTotal
                ' reads.
                cPresupuesto.entidadTitular = New ClassEntidadCliente
                cPresupuesto.entidadTitular = clienteTitular.entidad
                cPresupuesto.entidad.IdCliente = cPresupuesto.entidadTitular.Id
                cPresupuesto.entidad.Cliente = cPresupuesto.entidadTitular.NombreRazon
                clienteTipoPVP = cPresupuesto.entidadTitular.TipoPVP
                cPresupuesto.entidad.PorDescuento = cPresupuesto.entidadTitular.Descuento

                Me.LabelIdCliente.Text = cPresupuesto.entidad.IdCliente
                Me.LabelCliente.Text = cPresupuesto.entidad.Cliente

                Me.TextBoxDtoGlobal.Tag = cPresupuesto.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cPresupuesto.entidad.PorDescuento.ToString
            End If

        Else
            'YA EXISTE. VIENE DE CONSULTA O DE MODIFICAR
            'Un documento ya grabado no se puede modificar
            Me.ButtonGrabar.Visible = False
            'TRAER DATOS BÁSICOS Y LINEAS DE DETALLE DEL DOCUMENTO
            If cPresupuesto.ObtenerDocumento() Then
                Me.LabelDocumento.Text = cPresupuesto.entidad.NumDocumento
                clienteTipoPVP = cPresupuesto.entidadTitular.TipoPVP
                Me.LabelFecha.Text = cPresupuesto.entidad.Fecha.ToShortDateString
                Me.LabelIdCliente.Text = cPresupuesto.entidad.IdCliente.ToString
                Me.LabelCliente.Text = cPresupuesto.entidad.Cliente
                Me.ComboBoxUsuario.SelectedValue = cPresupuesto.entidad.IdUsuario
                ' The notes button turns yellow when either the public or the private notes are
                ' non-empty, and gray otherwise. ButtonNotas_Click applies the same rule.
                If String.IsNullOrEmpty(cPresupuesto.entidad.NotasPublicas) And String.IsNullOrEmpty(cPresupuesto.entidad.NotasPrivadas) Then
                    Me.ButtonNotas.BackColor = Color.Gainsboro
                Else
                    Me.ButtonNotas.BackColor = Color.Yellow
                End If
                Me.TextBoxDtoGlobal.Tag = cPresupuesto.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cPresupuesto.entidad.PorDescuento.ToString

                ' The lines must be in the grid before CalcularTotal runs, because it totals the
                ' grid rows. The document is marked as recovered only when the total succeeds.
                PresentarLineasDocumento()
                If CalcularTotal() Then documentoRecuperado = True

                Me.ButtonImprimir.Visible = True
                Me.ButtonFacturaAlbaran.Visible = True
                ' The tax combo goes back to its 0 entry so the line editor starts clean.
                Me.ComboBoxImpuesto.SelectedIndex = 0

            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a client from FormClientes in capture mode and applies it to the
    ''' document. The previous client Id, name, price tier, discount and titular entity are saved
    ''' first. They are restored if reading the client, recalculating or (for a stored document)
    ''' updating its totals fails. Closing the picker without a selection changes nothing.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        Dim errorGestion As Boolean = False

        'COLOCAR VALORES ANTERIORES PARA REESTABLECER EN CASO DE FALLO
        Dim oldIdTitular As Integer = cPresupuesto.entidad.IdCliente
        Dim oldClienteTitular As String = cPresupuesto.entidad.Cliente
        Dim oldclienteTipoPVP As Byte = clienteTipoPVP
        Dim oldclienteDtoTitular As Single = cPresupuesto.entidad.PorDescuento
        ' Keeps a reference to the old titular object. On success a new entity object is assigned
        ' rather than this one being changed, so the restore can simply reassign this reference.
        Dim oldEntidadTitular As New ClassEntidadCliente
        oldEntidadTitular = cPresupuesto.entidadTitular

        Dim formListado As New FormClientes()
        formListado.modoCaptura = True
        formListado.ShowDialog()
        If Not formListado.clienteSeleccionado Is Nothing Then
            Dim clienteTitular As New ClassClientes
            ' Only the Id is taken from the picker's row; the full client is then read again
            ' through ObtenerCliente.
            clienteTitular.entidad.Id = formListado.clienteSeleccionado.Item("Id")
            If clienteTitular.ObtenerCliente Then
                cPresupuesto.entidadTitular = New ClassEntidadCliente
                cPresupuesto.entidadTitular = clienteTitular.entidad
            Else
                errorGestion = True
            End If

            If Not errorGestion Then
                cPresupuesto.entidad.IdCliente = cPresupuesto.entidadTitular.Id
                cPresupuesto.entidad.Cliente = cPresupuesto.entidadTitular.NombreRazon
                clienteTipoPVP = cPresupuesto.entidadTitular.TipoPVP
                cPresupuesto.entidad.PorDescuento = cPresupuesto.entidadTitular.Descuento

                Me.LabelIdCliente.Text = cPresupuesto.entidad.IdCliente
                Me.LabelCliente.Text = cPresupuesto.entidad.Cliente

                Me.TextBoxDtoGlobal.Tag = cPresupuesto.entidad.PorDescuento
                Me.TextBoxDtoGlobal.Text = cPresupuesto.entidad.PorDescuento.ToString
            End If

            ' Totals are recalculated even for unsaved documents, because the client's discount
            ' feeds the global discount.
            If Not CalcularTotal() Then errorGestion = True

            ' A stored document persists the new totals at once. The second argument tells
            ' ActualizarTotal whether the global discount changed; for example, moving from a
            ' client with discount 5 to one with 0 passes True.
            If cPresupuesto.entidad.Id > 0 And Not errorGestion Then
                Dim dtoGlobalCambia As Boolean = False
                If oldclienteDtoTitular <> cPresupuesto.entidad.PorDescuento Then
                    dtoGlobalCambia = True
                End If
                If Not cPresupuesto.ActualizarTotal(True, dtoGlobalCambia) Then
                    errorGestion = True
                End If
            End If

            If errorGestion Then
                cPresupuesto.entidad.IdCliente = oldIdTitular
                cPresupuesto.entidad.Cliente = oldClienteTitular
                clienteTipoPVP = oldclienteTipoPVP
                cPresupuesto.entidad.PorDescuento = oldclienteDtoTitular
                cPresupuesto.entidadTitular = oldEntidadTitular
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL TITULAR", True)
            End If
        End If
        formListado.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonSeleccionar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSeleccionar.Click
        SeleccionarTitular()
    End Sub

    Private Sub LabelFichaCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFichaCliente.Click

        ' Client Ids of 1 or below are treated as having no client file to open. A new document
        ' without a client displays Id 1.
        If cPresupuesto.entidad.IdCliente > 1 Then
            Me.Cursor = Cursors.WaitCursor

            ' If a file for this client is already open as an MDI child named "Cliente" plus its
            ' Id, that window is restored and brought forward instead of opening a second one.
            For Each f As Form In FormMain.MdiChildren
                If f.Name = String.Format("Cliente{0}", cPresupuesto.entidad.IdCliente) Then
                    f.WindowState = FormWindowState.Normal
                    f.BringToFront()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next
            ' With no combo selection, a default pair with Key 0 is used, and that 0 is passed as
            ' the user of the client file.
            Dim sel = Me.ComboBoxUsuario.SelectedItem
            Dim selected = If(sel Is Nothing, New KeyValuePair(Of Integer, String), DirectCast(sel, KeyValuePair(Of Integer, String)))
            Dim fcliente As New FormClienteFicha()
            fcliente.Name = String.Format("Cliente{0}", cPresupuesto.entidad.IdCliente)
            fcliente.cAsociada.entidad.Id = cPresupuesto.entidad.IdCliente
            fcliente.cAsociada.localUsuarioId = selected.Key
            fcliente.MdiParent = FormMain
            ' The client file opens 50 pixels right of and below this form's corner.
            fcliente.desplazar = New Point(Me.Left + 50, Me.Top + 50)
            fcliente.Show()
            fcliente.BringToFront()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub ButtonLineaAlmacen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaAlmacen.Click
        BuscarEnAlmacen("")
    End Sub

    ''' <summary>
    ''' Rellena la línea con el artículo elegido en el almacén, al precio del tipo de PVP del cliente
    ''' (PVP1 si ese precio es 0).
    ''' </summary>
    Private Sub BuscarEnAlmacen(ByVal cadena As String)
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
                ' The price column is chosen by tier; for example, tier 3 reads "PVP3". A tier
                ' outside 1 to 4 leaves PVP unchanged before the zero check below.
                If clienteTipoPVP >= 1 And clienteTipoPVP <= 4 Then .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP" & clienteTipoPVP).Value)
                'si el precio del cliente es 0, se toma el PVP1
                If .PVP = 0 Then .PVP = CSng(formListado.RegistroSeleccionado.Cells("PVP1").Value)
                .Impuesto = CSng(formListado.RegistroSeleccionado.Cells("IgicVenta").Value)
            End With
            ' Shows the line and computes its amount, then moves focus to the accept button so
            ' Enter confirms the line.
            PresentarLineaArticulo()
            Me.ButtonLineaAceptar.Focus()
        End If

        formListado.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies cLinea into the editor fields, resets the line discount to 0 and recomputes the
    ''' amount. The tax combo is matched by value against its items.
    ''' </summary>
    Private Sub PresentarLineaArticulo()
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
    End Sub

    ''' <summary>
    ''' Validates the editor texts and stores the line amount in cLinea.Importe as (PVP -
    ''' PVP*Dto/100) * Cantidad; for price 10, discount 20 and quantity 3 that is (10-2)*3 = 24. It
    ''' returns False and focuses the first bad field when a value does not parse, the discount is
    ''' outside 0 to 100, or the price is negative. An empty quantity becomes 1 and an empty
    ''' discount 0. Zero and negative quantities pass.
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

        ' Unlike quantity and discount, an empty price is not defaulted; the user has to type one.
        If vPvp.Length = 0 Then
            Mensajin("PVP NO VÁLIDO", True)

            Me.TextBoxPVP.Tag = 0
            Me.TextBoxPVP.Text = "0"
            Me.TextBoxPVP.Focus()
            Return False
        Else
            ' A typed point is turned into a comma before parsing, so "2.5" is parsed as "2,5".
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
                    ' The discount must be between 0 and 100 inclusive; 100 gives a zero amount.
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
                    ' A zero price is accepted; only negative prices are rejected.
                    If localPVP < 0 Then
                        Mensajin("PVP NO VÁLIDO", True)
                        Me.TextBoxPVP.Tag = 0
                        Me.TextBoxPVP.Text = ""
                        Me.TextBoxPVP.Focus()
                        Return False
                    End If
                End If

                cLinea.Importe = (localPVP - (localPVP * (localPorDesc / 100))) * localCantidad
                Return True

            Catch ex As Exception
                ' Parsing uses TryParse, so this handler only sees unexpected failures. They are
                ' logged with SalvarError and the method falls through to return False.
                Mensajin("ERROR AL CALCULAR LA LÍNEA DEL DOCUMENTO", True)
                ModuleMain.SalvarError("FormDPresupuesto->CalcularLinea" & vbNewLine & ex.Message)
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Each numeric field recomputes the line amount when it loses focus, after clearing the yellow
    ''' focus highlight. These three fields are not wired to Control_LostFocus.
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
    ''' Normalises the editor fields and shows the line amount. Empty quantity and discount are
    ''' filled with 1 and 0, an empty price returns False, and validation is left to CalcularLinea.
    ''' On success the normalised texts are written back with numeric Tags, which ButtonLineaAceptar
    ''' reads later. On failure the amount label is emptied and its Tag set to 0.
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
            If CalcularLinea() Then
                ' The Tags are set from the same comma-normalised strings that CalcularLinea has
                ' just parsed.
                Me.TextBoxCantidad.Tag = CSng(vCantidad)
                Me.TextBoxCantidad.Text = vCantidad
                Me.TextBoxPVP.Tag = CSng(vPvp)
                Me.TextBoxPVP.Text = vPvp
                Me.TextBoxDto.Tag = CSng(vPorDescuento)
                Me.TextBoxDto.Text = vPorDescuento

                ' The amount label's Tag keeps the unrounded amount; its text shows it with
                ' gNumDecimales decimals.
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
    ''' Enter moves through the line fields in order: quantity, then price, then discount, then the
    ''' accept button.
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
    ''' Accepts the line in the editor. It checks the licence, validates through
    ''' PresentaImporteLinea, requires a concept or details, and warns when the net price is below
    ''' cost, then hands the line to GestionaLineaGrid. Only on success is the editor reset, and the
    ''' grid unlocked if a row was being edited.
    ''' </summary>
    Private Sub ButtonLineaAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaAceptar.Click
        Me.Cursor = Cursors.WaitCursor
        If Not ModuleMain.ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        '1º COMPROBAMOS QUE EN LOS TEXTBOX EXISTAN VALORES 
        If Not PresentaImporteLinea() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            ' The amount label is empty when the last calculation failed, so a line with a bad
            ' value cannot be accepted.
            If String.IsNullOrEmpty(Me.LabelImporte.Text) Then
                Mensajin("HAY UN ERROR EN LA LÍNEA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            ElseIf String.IsNullOrEmpty(Me.TextBoxConcepto.Text.Trim) AndAlso String.IsNullOrEmpty(cLinea.Detalles) Then
                Mensajin("AL MENOS EL CONCEPTO O DETALLE ES OBLIGATORIO PARA ACEPTAR LA LÍNEA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Numbers are read from the field Tags rather than the texts, so cLinea gets the
            ' values that PresentaImporteLinea computed.
            cLinea.Codigo = Me.TextBoxCodigo.Text.Trim
            cLinea.Concepto = Me.TextBoxConcepto.Text.Trim
            cLinea.Cantidad = CSng((Me.TextBoxCantidad.Tag))
            cLinea.PVP = CSng((Me.TextBoxPVP.Tag))
            cLinea.Descuento = CSng((Me.TextBoxDto.Tag))
            cLinea.Importe = CSng((Me.LabelImporte.Tag))
            cLinea.Impuesto = CSng(Me.ComboBoxImpuesto.SelectedItem)

            ' Only positive quantities are checked against cost. With cost 8, price 10 and
            ' discount 25, the net price is 7.5, below 8, so the user is asked to confirm. Zero
            ' and negative quantities skip the question.
            If cLinea.Cantidad > 0 Then
                If cLinea.PC > cLinea.PVP - (cLinea.PVP * cLinea.Descuento / 100) Then
                    If System.Windows.Forms.MessageBox.Show("Se informa de que el PVP está por debajo del coste." & vbNewLine & "¿Desea continuar de todas formas?", "Control del beneficio", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        ' Declining while editing a row with a stored id (cLinea.Id above 0) drops
                        ' the edit. For other lines the editor keeps its values so they can be
                        ' corrected.
                        If cLinea.Id > 0 Then
                            'PARA QUE NO CONTINUE EN MODO AGREGAR
                            CancelarEdicionLinea()
                        End If
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If

            If GestionaLineaGrid() Then
                ' The cancel-edit button is visible only while a grid row is being edited, so its
                ' visibility shows that the grid is locked and must be unlocked here.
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
    ''' Empties the editor, starts a new line object, and clears cLineaOld and indiceLinea so the
    ''' next accept inserts. Quantity and price texts are left empty; PresentaImporteLinea later
    ''' fills quantity 1 and waits for a price.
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
    ''' Writes cLinea into the grid and, for a stored document, into the database, keeping the two
    ''' in step. A new line is inserted or, with grouping on, merged into an existing row for the
    ''' same article; a row under edit is updated. Totals are recalculated after each grid change.
    ''' When the calculation or the database write fails, the grid change is undone. Returns False
    ''' on any failure, including logged exceptions.
    ''' </summary>
    Private Function GestionaLineaGrid() As Boolean
        'VALIDAR NUEVAMENTE SI LA LINEA EXISTE PARA SABER SI VAMOS A CAPTURAR LOS DATOS
        Dim elDocumento As Boolean = False
        Dim DgvLineas As DataGridView = Me.DgvLineas
        'Aquí vamos a controlar si la línea existe para añadir a la cantidad de lo que había ya
        Dim tenIDRecuperadoDLinea As Boolean = False
        Try
            ' Grouping applies only to new lines for store articles. Free-text lines (IdArticulo
            ' 0) and rows opened for editing are never merged.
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

            ' At this point indiceLinea is -1 for a new unmerged line, or the index of the merged
            ' or edited row.
            If indiceLinea = -1 Then
                'INSERTAR
                If InsertarLineaGrid() Then
                    'AHORA VAMOS A CALCULAR EL TOTAL CON INSERCIÓN LINEA INCLUIDA
                    If CalcularTotal() Then
                        'SI EL DOCUMENTO YA EXISTE EN BASE DE DATOS, HAY QUE INSERTAR EL REGISTRO, RECUPERAR SU ID Y AGREGAR VALOR AL GRID
                        'SI NO ES UN DOCUMENTO CREADO SE SALE CON UN TRUE
                        If cPresupuesto.entidad.Id > 0 Then
                            'EL DOCUMENTO ES UN DOCUMENTO HISTÓRICO. APUNTAMOS LA LINEA
                            Dim idLinea As Integer = cPresupuesto.InsertarLinea(cLinea)
                            If idLinea < 1 Then
                                'HA HABIDO UN ERROR AL INSERTAR LA LÍNEA EN BBDD. HAY QUE RECALCULAR 
                                Mensajin("ERROR AL INSERTAR LA LÍNEA", True)
                                ' After a failed insert, the new row at indiceLinea (set by
                                ' InsertarLineaGrid) is removed and the totals are recomputed
                                ' without it.
                                If EliminarLineaGrid() Then
                                    CalcularTotal()
                                End If

                                Return False
                            End If
                            ' The new grid row holds Id 0 from cLinea until the stored id is
                            ' written here, so later updates and deletes can find the line.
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
                Dim nuevaCant As Single = 0
                Dim nuevoImporte As Single = 0
                Dim cantOriginal As Single = 0
                Dim importeOriginal As Single = 0
                ' Merging adds the quantities and reprices the whole row with the new line's price
                ' and discount. A row of 2 plus 3 more at price 10 with no discount becomes
                ' quantity 5 with amount 50.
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
                        If cPresupuesto.entidad.Id > 0 Then
                            'EL DOCUMENTO ES UN DOCUMENTO HISTÓRICO. ACTUALIZAMOS LA LINEA
                            If Not cPresupuesto.ActualizarLinea(cLinea, cLineaOld) Then
                                'HA HABIDO UN ERROR AL MODIFICAR LA LÍNEA EN BBDD.
                                Mensajin("ERROR AL ACTUALIZAR LA LÍNEA", True)
                                'VOLVER A DEJAR LOS VALORES RECIÉN MODIFICADOS COMO ESTABAN
                                If tenIDRecuperadoDLinea Then
                                    ' Only merged rows are rolled back here, to their original
                                    ' quantity and amount.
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
            ModuleMain.SalvarError("FormDPresupuesto->GestionaLineaGrid" & vbNewLine & ex.Message)
        End Try
        ' elDocumento is never changed, so reaching this point after an exception returns False.
        Return elDocumento
    End Function

    ''' <summary>
    ''' Adds a grid row for cLinea. Numeric cells keep the raw value in Tag and a display value in
    ''' Value; price, discount, tax and amount are formatted with gNumDecimales. CalcularTotal,
    ''' double-click editing and merging all read the Tag. The new row index is stored in
    ''' indiceLinea for a later rollback or Id assignment.
    ''' </summary>
    Private Function InsertarLineaGrid() As Boolean
        Try
            Dim DgvLineas As DataGridView = Me.DgvLineas
            '1º. AÑADIMOS UNA LINEA NUEVA EN EL GRID
            '   1.1 CREAR UNA LÍNEA ESPACIAL EN EL GRID
            '   1.2 ASIGNAR VALORES A TODAS LAS CELDAS DE LA NUEVA LÍNEA
            'SE SUPONE QUE YA ESTÁN COMPROBADAS LAS FUNCIONES Y PRESENTAMOS RESULTADO
            Dim pos As Integer = 0
            pos = DgvLineas.Rows.Add()
            Dim novaLíneaGrid As New DataGridViewRow
            novaLíneaGrid = DgvLineas.Rows(pos)
            novaLíneaGrid.Cells("Id").Value = cLinea.Id
            novaLíneaGrid.Cells("IdDocumento").Value = cPresupuesto.entidad.Id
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
            Me.indiceLinea = pos
            Return True

        Catch ex As Exception
            Mensajin("ERROR AL INSERTAR LA LÍNEA EN LA REJILLA", True)
            ModuleMain.SalvarError("FormDPresupuesto->InsertarLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Overwrites the row at indiceLinea with cLinea. Quantity and amount come from the parameters
    ''' instead, so a merge or a rollback can set them independently of cLinea.
    ''' </summary>
    Private Function ActualizarLineaGrid(ByVal nuevaCantidad As Single, ByVal nuevoImporte As Single) As Boolean
        Try
            '2º. ACTUALIZAMOS LA LINEA EN EL GRID
            '   1.1 ASIGNAR VALORES EN LAS CELDAS DE LA LÍNEA A MODIFICAR
            'SE SUPONE QUE YA ESTÁN COMPROBADAS LAS FUNCIONES Y PRESENTAMOS RESULTADO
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
            ModuleMain.SalvarError("FormDPresupuesto->ActualizarLineaGrid" & vbNewLine & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds the line grid columns by name; every other method addresses cells by these names. Id,
    ''' IdDocumento, IdArticulo, PC and Detalles are hidden but carried in each row. No column can
    ''' be sorted, so rows stay in the order they were added.
    ''' </summary>
    Private Sub GenerarColumnasGridLineas()
        '1.2 DEFINIR LINEA Y AÑADIR A LA COLECCIÓN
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

        End With
    End Sub

    ''' <summary>
    ''' Edits the free-text details of the line in the editor; the details button turns yellow when
    ''' details exist. The details reach the grid and storage only when the line is accepted.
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
    ''' Loads the double-clicked row into the editor for changing or deleting. The row's values go
    ''' to cLinea, with a separate copy in cLineaOld. The grid is then disabled and turned red until
    ''' the edit is accepted, deleted or cancelled, which keeps indiceLinea pointing at the same
    ''' row. Header clicks (index -1) are ignored.
    ''' </summary>
    Private Sub DgvLineas_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DgvLineas.CellDoubleClick
        Dim gridLineas As DataGridView = CType(sender, DataGridView)
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            indiceLinea = gridLineas.CurrentRow.Index
            cLinea.Id = CInt(gridLineas.CurrentRow.Cells("Id").Value)
            cLinea.IdDocumento = cPresupuesto.entidad.Id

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
            cLineaOld.Id = CInt(gridLineas.CurrentRow.Cells("Id").Value)
            cLineaOld.IdDocumento = cPresupuesto.entidad.Id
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
    ''' Clears the editor and unlocks the grid without touching any row.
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
    ''' Recomputes the document totals from the grid rows, skipping the row marked for deletion.
    ''' Each row's net base is grouped by tax rate; the global discount is taken from each base and
    ''' tax is applied. IRPF retention, when enabled, is subtracted from the total. Results go to
    ''' the entity (concept, bases, total), the labels and the bases grid. An invalid global
    ''' discount is reset to 0 with a message; the method returns False only when an exception
    ''' occurs.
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

        localListaBasesImponibles = New List(Of ClassBaseImponible)

        ' The global discount box is read as typed. A value that does not parse or is outside 0 to
        ' 100 is replaced by 0 before use.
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

        ' EndEdit commits any cell still being edited before the rows are read.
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

                    ' A field counts only when its displayed Value is numeric, but the number used
                    ' comes from the raw Tag, so formatted text never enters the arithmetic.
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
                    ' The line discount is applied only to positive prices; a zero price gives a
                    ' zero base anyway.
                    If bDescuento >= 0 And bPrecio > 0 Then
                        bDescuentod = bPrecio * (bDescuento / 100)
                        bPreciodd = bPrecio - bDescuentod
                    Else
                        bPreciodd = bPrecio
                    End If

                    ' Worked example with quantity 2, price 10, line discount 10, tax 7 and global
                    ' discount 5. The net price is 9, the base 18, the global discount 0.9, the
                    ' subtotal 17.1, the tax 1.197 and the total 18.297. With two decimals these
                    ' are kept as 18, 0.9, 17.1, 1.2 and 18.3.
                    bBase = bPreciodd * bCantidad 'Base imponible anterior a descuento del documento
                    bSubtotal = bBase 'Subtotal de importe base anterior a IGIC o al descuento del documento


                    ' listaBases holds the distinct tax rates in first-seen order and stays
                    ' index-aligned with localListaBasesImponibles. pos is therefore this rate's
                    ' base entry, or -1 for a rate not seen yet.
                    pos = listaBases.IndexOf(bImpuesto)
                    ' With a global discount, tax is charged on the discounted subtotal; without
                    ' one, on the base.
                    If bdescuentoglobal > 0 Then
                        bdescuentoglobaldd = bBase * (bdescuentoglobal / 100) 'Descuento de la línea sobre el total
                        bSubtotal = bSubtotal - bdescuentoglobaldd 'Subtotal de la base imponible tras descuento de documento
                        bTipo = bSubtotal * (bImpuesto / 100)
                        bTotal = bSubtotal + bTipo
                    Else
                        bTipo = bBase * (bImpuesto / 100)
                        bTotal = bBase + bTipo
                    End If

                    ' Rounding happens per row after the row is fully computed, so bTotal uses the
                    ' unrounded tax. Each tax base then accumulates the rounded row values.
                    bBase = Math.Round(bBase, gNumDecimales)
                    bSubtotal = Math.Round(bSubtotal, gNumDecimales)
                    bdescuentoglobaldd = Math.Round(bdescuentoglobaldd, gNumDecimales)
                    bTipo = Math.Round(bTipo, gNumDecimales)
                    bTotal = Math.Round(bTotal, gNumDecimales)

                    ' sumaTotal adds up the row bases before the global discount and tax; it is
                    ' shown as the document sum.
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

                    vLocalTotal += bTotal
                    ' The document concept joins the non-empty row concepts with " + ".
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
            ' The entity's concept, bases and total are overwritten on every successful pass,
            ' including for unsaved documents, which ButtonGrabar later saves as they stand.
            cPresupuesto.entidad.Concepto = conceptodd

            cPresupuesto.entidad.ListaBasesImponibles = localListaBasesImponibles
            cPresupuesto.entidad.Total = vLocalTotal


            'VAMOS A CALCULAR LOS IRPF
            Dim localImporteRetencion As Single = 0
            ' Retention is the IRPF rate applied to the sum of the bases after global discount,
            ' rounded, and subtracted from the total. Bases of 100 at 15 percent take 15 off the
            ' total and display -15.
            If gUsarIRPF And gPorIRPF > 0 Then
                Dim baseRetencion As Single = 0
                For Each laBase As ClassBaseImponible In localListaBasesImponibles
                    baseRetencion += laBase.Base
                Next
                localImporteRetencion = Math.Round(baseRetencion * gPorIRPF / 100, gNumDecimales)
                cPresupuesto.entidad.Total -= localImporteRetencion
                Me.LabelImporteIRPF.Text = FormatNumber(localImporteRetencion * -1, gNumDecimales)
            End If

            Me.LabSuma.Text = FormatNumber(sumaTotal, gNumDecimales)
            Me.LabTotalConIgic.Text = FormatNumber(cPresupuesto.entidad.Total, gNumDecimales)

            'Aquí vamos a presentar la suma de las diferentes bases imponibles
            Dim filaBases As DataGridViewRow = Nothing
            Dim p As Integer = 0
            ' The bases grid gets one row per tax rate, in the same order, with six columns: sum,
            ' global discount, base, rate, tax and subtotal.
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
            ModuleMain.SalvarError("FormDPresupuesto->CalcularTotal" & vbNewLine & ex.ToString)
            Return False
        End Try

        ' Deselects the bases grid's current row so it is shown without a highlight.
        If Me.DataGridViewBases.Rows.Count > 0 Then
            Me.DataGridViewBases.CurrentRow.Selected = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Accepts text that parses as a number from 0 to 100 inclusive.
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
    ''' Returns the index of the first grid row with this article id, or -1. It is used only when
    ''' merging lines.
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
        ' Saves a new document in one go. It checks the licence and, when required, the titular,
        ' drops any open line edit, copies the grid rows into the document's line table, then
        ' checks and writes the document. After saving, the form is renamed P plus the new Id, the
        ' lines are reloaded, and the save button is hidden, so later changes go through the
        ' per-change updates.
        Me.Cursor = Cursors.WaitCursor
        'VERIFICAR LICENCIA EN EL MOMENTO DE GRABAR NUEVO DOCUMENTO
        If Not ModuleMain.ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' With gExigirTitular set, client Ids of 1 or below block saving.
        If gExigirTitular AndAlso cPresupuesto.entidad.IdCliente <= 1 Then
            Mensajin("FALTA EL TITULAR DEL DOCUMENTO", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' An open row edit is discarded, not applied, before saving.
        If ButtonCancelarEdicionLinea.Visible Then
            CancelarEdicionLinea()
        End If
        Dim dg As DataGridView = Me.DgvLineas

        dg.EndEdit()

        If Not cPresupuesto.PasarLineasTabla(dg) Then
            Me.Cursor = Cursors.Default
            Mensajin("ERROR AL TRASPASAR LAS LÍNEAS", True)
            Exit Sub
        End If

        'comprobar documento y grabar
        Dim vResult As String = cPresupuesto.ComprobarDocumento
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
                ' The global discount comes from its box's Tag, and the date is converted back
                ' from the label text.
                cPresupuesto.entidad.PorDescuento = Me.TextBoxDtoGlobal.Tag
                cPresupuesto.entidad.Fecha = Me.LabelFecha.Text
                If cPresupuesto.GrabarNuevoDocumento() Then
                    ' The new Id and NumDocumento are read right after a successful save.
                    Me.Name = String.Format("P{0}", cPresupuesto.entidad.Id.ToString)
                    Me.ButtonImprimir.Visible = True
                    Me.ButtonFacturaAlbaran.Visible = True
                    ' The lines are reloaded so that grid rows carry the stored ids needed by
                    ' later line updates and deletes.
                    RecargarLineasDocumento()
                    Me.LabelDocumento.Text = cPresupuesto.entidad.NumDocumento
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
    ''' Fetches the lines from storage and rebuilds the grid. An empty result, or a failed fetch,
    ''' leaves the grid as it is.
    ''' </summary>
    Private Sub RecargarLineasDocumento()
        If cPresupuesto.ObtenerLineas Then
            If cPresupuesto.entidad.LineasDocumento.Rows.Count > 0 Then
                PresentarLineasDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from entidad.LineasDocumento using the same Tag and Value split as
    ''' InsertarLineaGrid.
    ''' </summary>
    Private Sub PresentarLineasDocumento()
        Dim dgv As DataGridView = Me.DgvLineas
        Dim newPos As Integer = 0

        If dgv.Rows.Count > 0 Then
            dgv.Rows.Clear()
        End If

        For Each l As DataRow In cPresupuesto.entidad.LineasDocumento.Rows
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

        Next
    End Sub

    ''' <summary>
    ''' Enter leaves the global discount box, which fires its LostFocus handler and so recomputes
    ''' the totals.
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
    ''' Validates the global discount (a point is converted to a comma), stores it in Tag and in the
    ''' entity, and recalculates. A stored document then persists its totals with
    ''' ActualizarTotal(False, True). An invalid value clears the box, sets Tag to 0 and keeps focus
    ''' there.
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
            ' The text is redisplayed with gNumDecimales decimals.
            tb.Text = FormatNumber(localtexto, gNumDecimales)
            cPresupuesto.entidad.PorDescuento = tb.Tag
            If CalcularTotal() Then
                If cPresupuesto.entidad.Id > 0 Then
                    'SI EL DOCUMENTO TIENE ID HACER ACTUALIZAR PORQUE YA HABÍA CÁLCULOS DESDE GRID CARGADO
                    If Not cPresupuesto.ActualizarTotal(False, True) Then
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
    ''' Yellow marks the focused field. Quantity, price and discount reset it in their own LostFocus
    ''' handlers; the other fields use Control_LostFocus below.
    ''' </summary>
    Private Sub Control_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCodigo.GotFocus, TextBoxConcepto.GotFocus, TextBoxCantidad.GotFocus, TextBoxPVP.GotFocus, TextBoxDto.GotFocus, ComboBoxImpuesto.GotFocus, TextBoxDtoGlobal.GotFocus
        CType(sender, Control).BackColor = Color.Yellow
    End Sub
    Private Sub Control_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCodigo.LostFocus, TextBoxConcepto.LostFocus, ComboBoxImpuesto.LostFocus
        CType(sender, Control).BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Enter with a non-empty code looks up the article, then moves focus to the accept button
    ''' whether or not the code was found.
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
    ''' Looks up a store article by code and, when none is found and barcode search is enabled, by
    ''' barcode. A hit fills cLinea with quantity 1 and the price of the client's tier, then shows
    ''' it. With no hit, cLinea is untouched and the function returns False.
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
                ' A tier outside 1 to 4 matches no case and leaves PVP at its current value in
                ' cLinea.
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
            End With
            PresentarLineaArticulo()
        End If
        Return haEncontrado
    End Function


    ''' <summary>
    ''' Closes the form when loading failed; otherwise focuses the code field so a line can be
    ''' started.
    ''' </summary>
    Private Sub FormDPresupuesto_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If cPresupuesto.entidad.Id > 0 Then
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
    ''' Enter in the concept field opens the store search with the typed text, but only while the
    ''' line has no article yet. Once an article is chosen, the concept is plain text.
    ''' </summary>
    Private Sub TextBoxConcepto_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxConcepto.KeyUp
        Dim cadenaBusqueda As String = CType(sender, TextBox).Text.Trim
        If e.KeyCode = Keys.Enter AndAlso (cadenaBusqueda.Length > 0 And cLinea.IdArticulo = 0) Then
            BuscarEnAlmacen(cadenaBusqueda)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the row under edit (indiceLinea). For an unsaved document, the row is removed and
    ''' the totals recalculated. For a stored one, the row is first excluded through
    ''' idLineaEnProcesoDeBorrado so the totals are computed without it, then deleted in storage,
    ''' then removed from the grid. A failed storage delete recalculates with the row back in. With
    ''' no row under edit, the editor is just reset.
    ''' </summary>
    Private Sub ButtonLineaBorrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLineaBorrar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim borradoListo As Boolean = False

        Dim DgvLineas As DataGridView = Me.DgvLineas
        'la línea a borrar es la que está en modo edición (indiceLinea)
        If indiceLinea > -1 Then
            If cPresupuesto.entidad.Id = 0 Then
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
                ' Totals are recomputed before the storage delete, so the document values already
                ' exclude the row when EliminarLinea runs.
                If CalcularTotal() Then
                    'SI EL CÁLCULO HA SALIDO BIEN PODEMOS CONTINUAR
                    If cPresupuesto.EliminarLinea(cLinea) Then
                        'HA TERMINADO BIEN EL PROCESO DE BORRADO
                        'AHORA ELIMINAMOS LA LÍNEA DEL DGV
                        If EliminarLineaGrid() Then
                            borradoListo = True
                        End If
                    Else
                        'FALLO AL PROCESAR EL BORRADO. SE RESTAURA EL TOTAL ANTERIOR DEL DOCUMENTO
                        idLineaEnProcesoDeBorrado = -1
                        CalcularTotal()
                    End If
                    Me.TextBoxCodigo.Focus()
                Else
                    LabTotalConIgic.Text = "ERROR"
                End If
                ' The exclusion mark is cleared on this path, so later totals count every row
                ' again.
                idLineaEnProcesoDeBorrado = -1
            End If


            If borradoListo Then
                DgvLineas.Enabled = True
                Me.ButtonCancelarEdicionLinea.Visible = False
            End If
        Else
            borradoListo = True
        End If
        If borradoListo Then
            CancelarEdicionLinea()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the grid row at indiceLinea. An invalid index is caught and reported, and the
    ''' function returns False.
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
    ''' Switching to a user other than the logged-in one requires that user to sign in through a
    ''' login control locked to that user; a failed sign-in restores the previous selection. A
    ''' stored document then writes the new user immediately and reverts the combo and the entity if
    ''' that write fails.
    ''' </summary>
    Private Sub CambiarUsuario(ByVal nuevoUsuario As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim cb As ComboBox = Me.ComboBoxUsuario
        Dim oldIdUsuario As Integer = cPresupuesto.entidad.IdUsuario
        ' Choosing the logged-in user needs no sign-in.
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

            If usercontrolLogin.Autenticado = False Then
                formLogin.Dispose()
                cb.SelectedValue = oldIdUsuario
                Mensajin("SE RESTABLECE EL USUARIO", False)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            formLogin.Dispose()
        End If

        cPresupuesto.entidad.IdUsuario = nuevoUsuario
        If cPresupuesto.entidad.Id > 0 Then
            If Not cPresupuesto.ActualizarUsuario Then
                cb.SelectedValue = oldIdUsuario
                cPresupuesto.entidad.IdUsuario = oldIdUsuario
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL USUARIO DEL DOCUMENTO", True)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for user choices, so setting SelectedValue in code does
    ''' not re-enter CambiarUsuario.
    ''' </summary>
    Private Sub ComboBoxUsuario_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxUsuario.SelectionChangeCommitted
        Dim sel = Me.ComboBoxUsuario.SelectedItem
        Dim selected As KeyValuePair(Of Integer, String) = If(sel Is Nothing, New KeyValuePair(Of Integer, String), DirectCast(sel, KeyValuePair(Of Integer, String)))
        CambiarUsuario(selected.Key)
    End Sub

    ''' <summary>
    ''' Edits the public and private notes in a dialog. A stored document saves them at once and
    ''' reverts to the previous text if the save fails.
    ''' </summary>
    Private Sub ButtonNotas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNotas.Click

        Dim oldNotas As String = cPresupuesto.entidad.NotasPublicas
        Dim oldNotasPrivadas As String = cPresupuesto.entidad.NotasPrivadas
        Dim formNotas As New FormNotas
        formNotas.publicas = cPresupuesto.entidad.NotasPublicas
        formNotas.privadas = cPresupuesto.entidad.NotasPrivadas
        formNotas.ShowDialog()

        cPresupuesto.entidad.NotasPublicas = formNotas.publicas
        cPresupuesto.entidad.NotasPrivadas = formNotas.privadas

        If cPresupuesto.entidad.Id > 0 Then
            If Not cPresupuesto.ActualizarNotas Then
                cPresupuesto.entidad.NotasPublicas = oldNotas
                cPresupuesto.entidad.NotasPrivadas = oldNotasPrivadas
                Mensajin("ERROR AL ACTUALIZAR LAS NOTAS DEL DOCUMENTO", True)
            End If
        End If

        If String.IsNullOrEmpty(cPresupuesto.entidad.NotasPublicas) And String.IsNullOrEmpty(cPresupuesto.entidad.NotasPrivadas) Then
            Me.ButtonNotas.BackColor = Color.Gainsboro
        Else
            Me.ButtonNotas.BackColor = Color.Yellow
        End If

        formNotas.Dispose()
    End Sub

    ''' <summary>
    ''' An unsaved document asks for confirmation and can cancel the close. A stored document opened
    ''' from the documents consultation refreshes that list if it is open.
    ''' </summary>
    Private Sub FormDPresupuesto_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If cPresupuesto.entidad.Id = 0 Then
            If System.Windows.Forms.MessageBox.Show("El documento no ha sido grabado." & vbNewLine & "¿Desea salir de todas formas?", "Documento no grabado", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        Else
            'LLAMAR AL REFRESCO CON LA LISTA DE DOCUMENTOS DE FACTURACION - VENTAS
            Select Case quienLlama
                Case "CONSULTA_DE_DOCUMENTOS"
                    Dim formConsulta As New FormConsultaDocumentos
                    ' The new FormConsultaDocumentos instance only supplies the type to look for.
                    ' The refresh targets the first open MDI child of that type.
                    Dim fdoc As Form = FormMain.MdiChildren.FirstOrDefault(Function(x) x.GetType() Is formConsulta.GetType())
                    If Not fdoc Is Nothing Then
                        CType(fdoc, FormConsultaDocumentos).RecargarDatos()
                    End If
            End Select

        End If
    End Sub

    Private Sub ButtonImprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonImprimir.Click

        ' The lines are reloaded from storage so the printout uses stored data rather than the
        ' grid.
        RecargarLineasDocumento()
        Dim lT As New SortedList
        ' Any client Id above 0, including 1, prints titular data from entidadTitular. The keys 1
        ' to 6 carry NIF, name, address, postal code, town and province. Without a client,
        ' "CONTADO" and blanks are sent.
        If cPresupuesto.entidad.IdCliente > 0 Then
            lT.Add(1, cPresupuesto.entidadTitular.Nif)
            lT.Add(2, cPresupuesto.entidadTitular.NombreRazon)
            lT.Add(3, cPresupuesto.entidadTitular.Direccion)
            lT.Add(4, cPresupuesto.entidadTitular.Postal)
            lT.Add(5, cPresupuesto.entidadTitular.Localidad)
            lT.Add(6, cPresupuesto.entidadTitular.Provincia)
        Else
            lT.Add(1, "CONTADO")
            lT.Add(2, "")
            lT.Add(3, "")
            lT.Add(4, "")
            lT.Add(5, "")
            lT.Add(6, "")
        End If

        Dim lnuevo As FormImprimirDocumento = New FormImprimirDocumento()
        lnuevo.cImpresion.entidad.Documento = cPresupuesto.entidad.NumDocumento
        ' The print form receives type "P" together with the document's lines, public notes,
        ' global discount, IRPF rate, total, tax bases and date.
        lnuevo.cImpresion.entidad.TipoDoc = "P"
        lnuevo.cImpresion.entidad.ListaTitular = lT
        lnuevo.cImpresion.entidad.Lineas = New DataTable
        lnuevo.cImpresion.entidad.Lineas = cPresupuesto.entidad.LineasDocumento
        lnuevo.cImpresion.entidad.Notas = cPresupuesto.entidad.NotasPublicas
        lnuevo.cImpresion.entidad.PorDescuento = cPresupuesto.entidad.PorDescuento
        lnuevo.cImpresion.entidad.PorRetencion = ModuleMain.gPorIRPF
        lnuevo.cImpresion.entidad.Total = cPresupuesto.entidad.Total
        lnuevo.cImpresion.entidad.ListaBasesImponibles = New List(Of ClassBaseImponible)
        lnuevo.cImpresion.entidad.ListaBasesImponibles = cPresupuesto.entidad.ListaBasesImponibles
        lnuevo.cImpresion.entidad.Fecha = cPresupuesto.entidad.Fecha

        lnuevo.ShowDialog()
        lnuevo.Dispose()
    End Sub

    ''' <summary>
    ''' Pasa las líneas marcadas del presupuesto grabado a una factura o a un albarán nuevos.
    ''' </summary>
    Private Sub ButtonFacturaAlbaran_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFacturaAlbaran.Click
        ' Opens the conversion dialog with the document Id, its client and its global discount.
        Dim fPasar As New FormPresupuestoFacAlb
        fPasar.IdAlbaran = cPresupuesto.entidad.Id
        fPasar.IdCliente = cPresupuesto.entidad.IdCliente
        fPasar.DtoGlobal = cPresupuesto.entidad.PorDescuento
        fPasar.SeGrabo = True
        fPasar.ShowDialog()
        fPasar.Dispose()
    End Sub
End Class
