' Edits a single-line advance invoice held in cFactura. A new document is typed in and saved once
' through ButtonGrabar, while a saved one is reloaded by its Id and each change is written back at
' once. Load styles the form and fills the user and tax combos, then PrepararInterfaz picks the
' new or the saved layout. CalcularTotal turns the amount and rate into the totals, the
' withholding, the pending amount and the bases grid, and every amount or rate change passes
' through it before any database update. For saved documents cLinea holds the edited line,
' cLineaOld the values last stored, and ImporteContable the part of the total no longer pending,
' from which Pendiente is recomputed.
Imports System.Windows.Forms.DataGridView

''' <summary>
''' The caller prepares cFactura before showing the form: a header Id above 0 opens an existing
''' document, and entidadTitular.Id above 0 preselects a client for a new one. quienLlama decides
''' which other form is refreshed when this one closes.
''' </summary>
Public Class FormDAnticipo

    ' Permite almacenar documento
    Public cFactura As New ClassFactura ' En cFactura.Id se indica el identificador del documento (cabecera)

    ' Para guardar de quién viene
    Public quienLlama As String = "" ' En el caso de CONSULTA DE DOCUMENTOS para refrescar el Grid

    ''' <summary>
    ''' Values of the document's only line as edited on screen. It is built only for saved
    ''' documents, from row 0 of LineasDocumento, and stays Nothing until then, so the handlers that
    ''' use it act only when cFactura.entidad.Id &gt; 0.
    ''' </summary>
    Private cLinea As ClassEntidadLinea = Nothing
    ''' <summary>
    ''' Values of that same line as last stored. It is passed with cLinea to ActualizarLinea, moved
    ''' forward to the new values on success and used to restore the inputs on failure.
    ''' </summary>
    Private cLineaOld As ClassEntidadLinea = Nothing

    ''' <summary>
    ''' Id-to-name map bound to ComboBoxUsuario; Load replaces it with dicUsuariosAcceso before
    ''' binding, so the empty dictionary created here is never shown.
    ''' </summary>
    Private dicUsuarios As New Dictionary(Of Integer, String)

    Private evitarEvento As Boolean = False

#Region "Mensaje informativo"
    ''' <summary>
    ''' Shows a transient message over the form, red by default and green-yellow when Color is
    ''' False. The timer is switched off before the text changes and back on after, so each new
    ''' message gets the full interval even if an older one was still visible.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional Color As Boolean = True)
        TimerMensajin.Enabled = False

        LabelMensajin.Text = Mensaje
        If Color = True Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True

        TimerMensajin.Enabled = True
    End Sub
    ''' <summary>
    ''' Shared by the timer tick and a click on the label, so the user can dismiss a message early;
    ''' stopping the timer keeps it from firing again on a hidden label.
    ''' </summary>
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub
#End Region

    ''' <summary>
    ''' Runs before Shown: it styles the controls, binds the combos, resolves a preselected client
    ''' and finally calls PrepararInterfaz, which sets the documentoRecuperado flag that Shown
    ''' checks.
    ''' </summary>
    Private Sub FormDAnticipo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Colores del formulario
        Dim colorForm As Color
        colorForm = My.Settings.ColorFormFactura
        Me.BackColor = RebajarColor(colorForm, 10)

        ' Recorrido de todos los controles del formulario principal para evitar que su color
        ' (que suele ser el mismo que el del skyn) interfiera con la presentación
        For Each c As Control In Me.Controls
            If TypeOf (c) Is Label Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        ' Y con este otro bucle ajustamos según lo elegido por el usuario en las opciones la tonalidad de las Labels de de sus paneles internos
        For Each c As Control In PanelUp.Controls
            If TypeOf (c) Is Label Then
                ' Labels whose Tag is "0" keep their designer colour; the same rule is applied in
                ' PanelDown and PanelIRPF.
                If CStr(c.Tag) <> "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        For Each c As Control In PanelDown.Controls
            If TypeOf (c) Is Label Then
                If CStr(c.Tag) <> "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        For Each c As Control In PanelLinea.Controls
            If TypeOf (c) Is Label Then
                ' LabelAnticipo is left out so it keeps its own colour.
                If c.Name <> "LabelAnticipo" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        For Each c As Control In PanelCobrosPagos.Controls
            If TypeOf (c) Is Label Then
                ' LabelImportePendiente is left out because PresentaPanelPendiente sets its
                ' colours from the sign of the pending amount.
                If c.Name <> "LabelImportePendiente" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        For Each c As Control In PanelIRPF.Controls
            If TypeOf (c) Is Label Then
                If CStr(c.Tag) <> "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        PanelLinea.BackColor = RebajarColor(colorForm, 80)

        ' Posición respecto al formulario principal
        Me.Left = 0
        Me.Top = 0

        ' Cargamos el combo de usuarios con su valor por defecto
        dicUsuarios = dicUsuariosAcceso
        ' A BindingSource over the dictionary exposes each KeyValuePair, so Value is displayed and
        ' Key, the user id, is what SelectedValue reads and writes in PrepararInterfaz and
        ' CambiarUsuario.
        ComboBoxUsuario.DataSource = New BindingSource(dicUsuarios, Nothing)
        ComboBoxUsuario.DisplayMember = "Value"
        ComboBoxUsuario.ValueMember = "Key"

        ' Cargamos posibles impuestos
        ComboBoxImpuesto.Items.Add(0)
        ' A zero rate is always the first entry, followed by each rate in lisImpuestos;
        ' PrepararInterfaz selects index 0, so a new document starts at the zero rate.
        For Each recImpuesto As Single In lisImpuestos
            ComboBoxImpuesto.Items.Add(recImpuesto)
        Next

        ' Habilitamos el panel de IRPF si fuera necesario
        If gUsarIRPF Then
            ' The IRPF panel stays hidden unless gUsarIRPF is set; the label shows gPorIRPF with
            ' gNumDecimales decimals, e.g. 15 with 2 decimals shows fifteen with two decimal
            ' places.
            PanelIRPF.Visible = True
            LabelPorIRPF.Text = String.Format("IRPF {0}%", FormatNumber(gPorIRPF, gNumDecimales))
        End If

        ' =======================================================================================================
        ' VENIMOS DE UN CONTROL DE ENTREGAS A CUENTA (ASIGNAR EL CLIENTE O CONTADO EN LA PARTE SUPERIOR DEL FORM)
        If cFactura.entidadTitular.Id > 0 Then
            ' When the caller preset a client id, the full client is reloaded and its id and name
            ' are copied into the header; if ObtenerCliente fails the header fields are left as
            ' they were.
            Dim clase As New ClassClientes()
            clase.entidad.Id = cFactura.entidadTitular.Id
            If clase.ObtenerCliente Then
                ' Permite almacenar los datos que se introducen del Titular
                ' =========================================================
                cFactura.entidadTitular = New ClassEntidadCliente
                cFactura.entidadTitular = clase.entidad
                ' Datos del Titular
                ' =================
                cFactura.entidad.IdCliente = cFactura.entidadTitular.Id
                cFactura.entidad.Cliente = cFactura.entidadTitular.NombreRazon
            End If
        End If
        ' =======================================================================================================

        PrepararInterfaz()

    End Sub
    ''' <summary>
    ''' Chooses the layout from cFactura.entidad.Id. With 0 it shows only the save button and the
    ''' header prepared by the caller; with any other value it reloads the document and its line and
    ''' shows the collection panel in place of the save button.
    ''' </summary>
    Private Sub PrepararInterfaz()
        ComboBoxImpuesto.SelectedIndex = 0

        If cFactura.entidad.Id = 0 Then

            ' SelectedValue is matched against the combo's Key, so the user id already in the
            ' header selects that user.
            ComboBoxUsuario.SelectedValue = cFactura.entidad.IdUsuario
            LabelFecha.Text = cFactura.entidad.Fecha.ToShortDateString

            ' Preparamos el botón Grabar
            ButtonGrabar.Size = New System.Drawing.Size(220, 100)
            ButtonGrabar.Location = New System.Drawing.Point(9, 34)
            ButtonGrabar.Visible = True
            PanelCobrosPagos.Visible = False

            ' Controlamos el titular del documento (Cliente o Contado)
            If cFactura.entidadTitular.Id > 0 Then
                LabelIdCliente.Text = cFactura.entidad.IdCliente
                LabelCliente.Text = cFactura.entidad.Cliente
            Else
                LabelIdCliente.Text = "0"
                LabelCliente.Text = "CONTADO"
            End If
            ' Placeholder until CalcularTotal runs on the first amount entered.
            LabTotalConIgic.Text = "0,00"

        Else

            ' Ocultamos el botón GRABAR y será el formulario de Cobros o Pagos el que lo presente (o no)
            ButtonGrabar.Visible = False
            PanelCobrosPagos.Location = New System.Drawing.Point(9, 34)
            PanelCobrosPagos.Visible = True

            ' Recuperamos el documento
            If cFactura.ObtenerDocumento Then

                ' Reached only when ObtenerDocumento returns True; otherwise the labels stay empty
                ' and documentoRecuperado stays False, which makes Shown close the form.
                LabelNumero.Text = cFactura.entidad.NumFactura
                LabelDocumento.Text = cFactura.entidad.NumDocumento
                LabelFecha.Text = cFactura.entidad.Fecha.ToShortDateString
                LabelIdCliente.Text = cFactura.entidad.IdCliente.ToString
                LabelCliente.Text = cFactura.entidad.Cliente

                ComboBoxUsuario.SelectedValue = cFactura.entidad.IdUsuario

                ' Yellow flags that at least one of the two notes has text; ButtonNotas_Click
                ' applies the same rule after editing.
                If String.IsNullOrEmpty(cFactura.entidad.NotasPublicas) And String.IsNullOrEmpty(cFactura.entidad.NotasPrivadas) Then
                    ButtonNotas.BackColor = Color.Gainsboro
                Else
                    ButtonNotas.BackColor = Color.Yellow
                End If

                ' Obtenemos el importe inicial contabilizado
                cFactura.entidad.ImporteContable = Math.Round(cFactura.entidad.Total - cFactura.entidad.Pendiente, gNumDecimales)

                ' ImporteContable was just set to the settled part, e.g. Total 107 with Pendiente
                ' 57 gives 50; CalcularTotal keeps it fixed and derives Pendiente from it when the
                ' amount or rate changes. The line is read from row 0, as ButtonGrabar saves
                ' exactly one line.
                cLinea = New ClassEntidadLinea
                With cLinea
                    .Id = cFactura.entidad.LineasDocumento.Rows(0)("Id")
                    .PVP = cFactura.entidad.LineasDocumento.Rows(0)("PVP")
                    .Impuesto = cFactura.entidad.LineasDocumento.Rows(0)("Impuesto")
                End With
                ' Linea Old
                cLineaOld = New ClassEntidadLinea
                ' A second, separate object with the same values, so later edits to cLinea leave
                ' untouched the stored values that ActualizarLinea receives for comparison.
                With cLineaOld
                    .Id = cFactura.entidad.LineasDocumento.Rows(0)("Id")
                    .PVP = cFactura.entidad.LineasDocumento.Rows(0)("PVP")
                    .Impuesto = cFactura.entidad.LineasDocumento.Rows(0)("Impuesto")
                End With

                ' Líneas
                LabelAnticipo.Text = "ANTICIPO"
                ' The amount goes into the text box before CalcularTotal runs, because the
                ' calculation reads it from there.
                TextBoxPVP.Text = cLinea.PVP.ToString
                ComboBoxImpuesto.SelectedItem = cLinea.Impuesto

                ' documentoRecuperado becomes True only when both the document load and the total
                ' calculation succeed.
                If CalcularTotal() Then
                    documentoRecuperado = True
                End If
                ButtonImprimir.Visible = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' Lets the user pick the client from FormClientes in capture mode. It is refused on saved
    ''' documents, so it only changes the in-memory header of a new one. The previous id, name and
    ''' titular object are kept first so that any failure restores all three together.
    ''' </summary>
    Private Sub SeleccionarTitular()
        If cFactura.entidad.Id > 0 Then
            Mensajin("OPERACIÓN NO PERMITIDA")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim hayError As Boolean = False

        Dim oldIdTitular As Integer = cFactura.entidad.IdCliente
        Dim oldNombreTitular As String = cFactura.entidad.Cliente
        ' Cargamos el oldTitular
        Dim oldTitular As New ClassEntidadCliente
        oldTitular = cFactura.entidadTitular

        ' ==================================
        ' Abre Formulario y obtenemos titular
        ' ==================================
        Dim fClientes As New FormClientes()
        fClientes.modoCaptura = True
        fClientes.ShowDialog()
        ' clienteSeleccionado is Nothing when the dialog closes without a choice, and then nothing
        ' changes.
        If Not fClientes.clienteSeleccionado Is Nothing Then
            ' ===============================
            ' Leemos el titular seleccionado
            ' ===============================
            Dim clase As New ClassClientes
            ' The selected row only supplies the id; the full client is reread through
            ' ClassClientes, so entidadTitular holds the complete data that ButtonImprimir later
            ' prints.
            clase.entidad.Id = fClientes.clienteSeleccionado.Item("Id")
            If clase.ObtenerCliente Then
                ' Permite almacenar los datos que se introducen del Titular
                ' =================================================
                cFactura.entidadTitular = New ClassEntidadCliente
                cFactura.entidadTitular = clase.entidad
            Else
                hayError = True
            End If
            If hayError = False Then
                cFactura.entidad.IdCliente = cFactura.entidadTitular.Id
                cFactura.entidad.Cliente = cFactura.entidadTitular.NombreRazon
                ' Mostramos en el LabelCliente el nuevo titular
                LabelIdCliente.Text = cFactura.entidad.IdCliente
                LabelCliente.Text = cFactura.entidad.Cliente
                ' =========================================================================================================
                ' Actualizamos el nuevo titular SI ES UN DOCUMENTO GRABADO
                ' =========================================================================================================
                If cFactura.entidad.Id > 0 Then
                    If cFactura.ActualizarTitular() = False Then
                        hayError = True
                    End If
                End If
                ' =========================================================================================================
            End If
            ' Restoring the three values together keeps the header and the titular object in
            ' agreement after a failed lookup or update.
            If hayError Then
                cFactura.entidad.IdCliente = oldIdTitular
                cFactura.entidad.Cliente = oldNombreTitular
                ' Cargamos el oldTitular
                cFactura.entidadTitular = oldTitular
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL TITULAR")
            End If
        End If
        ' The dialog is disposed only after its selected row has been read.
        fClientes.Dispose()

        ' Focus returns to the amount so typing can continue.
        TextBoxPVP.Focus()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButtonSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionar.Click
        SeleccionarTitular()
    End Sub
    Private Sub LabelFichaCliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFichaCliente.Click
        ' Opens the client record as an MDI child, and only when the document has a client
        ' (IdCliente > 0).
        If cFactura.entidad.IdCliente > 0 Then

            Me.Cursor = Cursors.WaitCursor

            ' Que no esté ya abierta la ficha de ese cliente
            For Each f As Form In FormMain.MdiChildren
                ' Child forms are named Cliente plus the id, e.g. client 42 gives Cliente42, so a
                ' record already open is restored and brought forward instead of opened twice.
                If f.Name = String.Format("Cliente{0}", cFactura.entidad.IdCliente) Then
                    f.WindowState = FormWindowState.Normal
                    f.BringToFront()
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Next

            ' The selected item is the KeyValuePair from the bound dictionary; its Key is the user
            ' id handed to the client form.
            Dim usuarioDefectoId = CType(ComboBoxUsuario.SelectedItem, KeyValuePair(Of Integer, String))

            ' Creamos una instancia al Formulario de Ficha de Cliente
            Dim f1 As New FormClienteFicha
            With f1
                .Name = String.Format("Cliente{0}", cFactura.entidad.IdCliente)
                .cAsociada.entidad.Id = cFactura.entidad.IdCliente
                .cAsociada.localUsuarioId = usuarioDefectoId.Key
                .MdiParent = FormMain
                ' The client form opens 50 pixels right of and below this form's position.
                .desplazar = New Point(Left + 50, Top + 50)
            End With
            ' Mostramos el Formulario ficha de cliente
            f1.Show()
            f1.BringToFront()

            Me.Cursor = Cursors.Default

        End If
    End Sub


    ''' <summary>
    ''' Validates the amount when the box loses focus, recalculates the totals and, for a saved
    ''' document, writes the line to the database at once. An empty box only gets its colour back
    ''' and the totals stay as they were.
    ''' </summary>
    Private Sub TextBoxPVP_LostFocus(sender As Object, e As EventArgs) Handles TextBoxPVP.LostFocus
        Me.Cursor = Cursors.WaitCursor

        Dim sender_TextBox As TextBox = CType(sender, TextBox)

        Dim numero As String = sender_TextBox.Text
        Dim importe As Single = 0

        If String.IsNullOrEmpty(numero) Then
            sender_TextBox.BackColor = Color.White
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' A typed dot is turned into a comma before parsing, so 12.5 and 12,5 give the same value
        ' when the current culture uses a decimal comma.
        numero = numero.Replace(".", ",")
        If Not Single.TryParse(numero, importe) Then
            Mensajin("IMPORTE NO VÁLIDO")
            TextBoxPVP.Text = ""
            TextBoxPVP.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Amounts below 1 are rejected too, e.g. 0,50; the box is cleared and keeps the focus.
        If importe < 1 Then
            Mensajin("IMPORTE NO VÁLIDO")
            TextBoxPVP.Text = ""
            TextBoxPVP.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The parsed number is written back so the box shows it in normal form, e.g. 12,50 comes
        ' back as 12,5.
        sender_TextBox.Text = importe

        If CalcularTotal() = False Then
            LabTotalConIgic.Text = "ERROR"
        Else
            ' Only saved documents touch the database here; for a new document the line is created
            ' when ButtonGrabar saves.
            If cFactura.entidad.Id > 0 Then
                With cLinea
                    .PVP = importe
                    .Impuesto = CType(ComboBoxImpuesto.SelectedItem, Single)
                End With
                ' On success cLineaOld follows the new values, so the next update is compared
                ' against what is now stored.
                If cFactura.ActualizarLinea(cLinea, cLineaOld) Then
                    With cLineaOld
                        .PVP = importe
                        .Impuesto = CType(ComboBoxImpuesto.SelectedItem, Single)
                    End With
                Else
                    ' Deshacemos el cambio en el formulario
                    TextBoxPVP.Text = cLineaOld.PVP.ToString
                    ' On failure the inputs return to the stored values and the totals are
                    ' recalculated, so the screen matches the database again.
                    ComboBoxImpuesto.SelectedItem = cLineaOld.Impuesto
                    ' Si da error calcular el total, mostrando el error
                    If Not CalcularTotal() Then
                        LabTotalConIgic.Text = "ERROR"
                    End If
                    Mensajin("ERROR AL ACTUALIZAR LA LÍNEA")
                End If
            End If
        End If
        sender_TextBox.BackColor = Color.White
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Rebuilt by every CalcularTotal and handed to the header by reference, so the header's
    ''' ListaBasesImponibles, which printing uses, holds the single base of the latest calculation.
    ''' </summary>
    Private localListaBasesImponibles As List(Of ClassBaseImponible) = Nothing

    ''' <summary>
    ''' Recomputes every derived figure from the amount box and the selected rate and shows them. It
    ''' returns False when the text does not parse or any step throws, and callers then show ERROR
    ''' in the total label. As side effects it rewrites the amount box, the IRPF label, the pending
    ''' panel and the bases grid.
    ''' </summary>
    Public Function CalcularTotal() As Boolean

        ' Controlamos campos numéricos
        Dim PVPTextBox As TextBox = TextBoxPVP
        Dim numero As String = PVPTextBox.Text
        Dim importe As Single = 0

        ' An empty box counts as zero, so totals can be computed before anything is typed.
        If String.IsNullOrEmpty(numero) Then numero = "0"

        numero = numero.Replace(".", ",")
        If Not Single.TryParse(numero, importe) Then
            Mensajin("IMPORTE NO VÁLIDO")
            Return False
        End If
        PVPTextBox.Text = importe

        Dim listaImpuestos As New List(Of Single)
        Dim cuotaTotal As Single = 0
        Dim _Impuesto As Single = 0
        Dim _Impuesto_Sumatorio As Single = 0
        Dim _Retencion As Single = 0.0

        Dim _importe As Single = 0

        localListaBasesImponibles = New List(Of ClassBaseImponible)

        Try

            ' The amount is rounded to gNumDecimales first, e.g. 100,456 with 2 decimals becomes
            ' 100,46, so every later figure uses the rounded value.
            _importe = Math.Round(CType(TextBoxPVP.Text, Single), gNumDecimales)
            _Impuesto = CType(ComboBoxImpuesto.SelectedItem, Single)

            ' Impuesto Individualizado en su propia variable para después poder incluirlo
            ' en el Grid
            _Impuesto_Sumatorio = _importe * (_Impuesto / 100)
            ' Example: amount 100 at rate 7 gives a tax of 7 and cuotaTotal 107.
            cuotaTotal = _importe + _Impuesto_Sumatorio
            listaImpuestos.Add(_Impuesto)

            ' Base imponible
            Dim cBase As New ClassBaseImponible
            ' The single base carries no discount, so Suma and Base both hold the amount and
            ' Subtotal is the amount plus its tax.
            With cBase
                .Suma = _importe
                .Descuento = 0
                .Base = _importe
                .Tipo = _Impuesto
                .Impuesto = _Impuesto_Sumatorio
                .Subtotal = cuotaTotal
            End With
            localListaBasesImponibles.Add(cBase)


            cFactura.entidad.ListaBasesImponibles = localListaBasesImponibles

            ' Total
            cFactura.entidad.Total = cuotaTotal
            ' TotalSinAA keeps the figure before withholding, while Total may be reduced just
            ' below.
            cFactura.entidad.TotalSinAA = cuotaTotal

            ' Withholding is taken on the amount without tax: 100 at gPorIRPF 15 gives 15, so
            ' Total drops from 107 to 92 and the IRPF label shows -15. With IRPF off, Retencion
            ' stays 0.
            If gUsarIRPF And gPorIRPF > 0 Then
                _Retencion = Math.Round(_importe * gPorIRPF / 100, gNumDecimales)
                cFactura.entidad.Total -= _Retencion
                LabelImporteIRPF.Text = FormatNumber(_Retencion * (-1), gNumDecimales)
            End If
            cFactura.entidad.Retencion = _Retencion

            ' A saved document keeps its settled part and only the rest is pending, e.g. Total 92
            ' with ImporteContable 50 leaves 42; a new document owes its whole total.
            If cFactura.entidad.Id > 0 Then
                ' Obtenemos el importe pendiente a partir del importe contabilizado
                Dim temporalPendiente As Single = 0
                temporalPendiente = Math.Round(cFactura.entidad.Total - cFactura.entidad.ImporteContable, gNumDecimales)
                cFactura.entidad.Pendiente = temporalPendiente
            Else
                cFactura.entidad.Pendiente = cFactura.entidad.Total
            End If
            PresentaPanelPendiente()

            LabTotalConIgic.Text = FormatNumber(cFactura.entidad.Total, gNumDecimales)

            ' The grid ends with one summary row when the calculation succeeds, so any earlier
            ' rows are cleared first.
            If DataGridViewBases.Rows.Count > 0 Then
                ' Eliminamos las filas del Grid
                DataGridViewBases.Rows.Clear()
            End If

            ' Añadimos data al Grid
            Dim linea As DataGridViewRow = Nothing
            Dim contador As Integer = 0
            ' temporal collects the sums of amount, discount, base, tax and subtotal for the
            ' summary row; the rate column uses _Impuesto directly instead.
            Dim temporal(5) As Single
            temporal(0) = 0
            temporal(1) = 0
            temporal(2) = 0
            temporal(3) = 0
            temporal(4) = 0

            For Each impu As Single In listaImpuestos
                temporal(0) += localListaBasesImponibles.Item(contador).Suma
                temporal(1) += localListaBasesImponibles.Item(contador).Descuento
                temporal(2) += localListaBasesImponibles.Item(contador).Base
                temporal(3) += localListaBasesImponibles.Item(contador).Impuesto
                temporal(4) += localListaBasesImponibles.Item(contador).Subtotal
            Next

            linea = New DataGridViewRow
            linea.CreateCells(DataGridViewBases)
            linea.Cells(0).Value = FormatNumber(temporal(0), gNumDecimales)
            linea.Cells(1).Value = FormatNumber(temporal(1), gNumDecimales)
            linea.Cells(2).Value = FormatNumber(temporal(2), gNumDecimales)
            linea.Cells(3).Value = FormatNumber(_Impuesto, gNumDecimales)
            linea.Cells(4).Value = FormatNumber(temporal(3), gNumDecimales)
            linea.Cells(5).Value = FormatNumber(temporal(4), gNumDecimales)

            Dim numero_fila As Integer = DataGridViewBases.Rows.Add(linea)
            ' The summary row is drawn grey with white text.
            DataGridViewBases.Rows(numero_fila).DefaultCellStyle.BackColor = Color.Gray
            DataGridViewBases.Rows(numero_fila).DefaultCellStyle.ForeColor = Color.White

        Catch ex As Exception
            ' Any exception is reported, logged through SalvarError with the full exception text
            ' and turned into a False result.
            MsgBox("Se ha producido un error al calcular el total de la factura.", MsgBoxStyle.Critical)
            SalvarError("FormDAnticipo->CalcularTotal" & vbCrLf & ex.ToString)
            Return False
        End Try

        ' Quitamos el posible foco
        If DataGridViewBases.Rows.Count > 0 Then DataGridViewBases.CurrentRow.Selected = False

        Return True

    End Function

    ''' <summary>
    ''' Saves a new advance document: it checks the licence, the client and the amount, builds the
    ''' single line, saves through GrabarNuevoDocumento and then switches the form into saved mode.
    ''' Every early exit leaves the document unsaved, with Id still 0.
    ''' </summary>
    Private Sub ButtonGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGrabar.Click
        Me.Cursor = Cursors.WaitCursor

        ' ======================================================================
        ' COMPROBAMOS LICENCIA USO
        If ComprobarLicenciaUso() = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' COMPRUEBO QUE ESTE RELLENO EL TITULAR
        If cFactura.entidadTitular.Id = 0 Then
            ' An advance needs a client; CONTADO, with titular id 0, is refused here.
            Mensajin("FALTA EL TITULAR DE LA FACTURA DE ANTICIPO")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim texto As String = ""
        Dim numero As Single = 0

        ' Comprobamos cantidades
        texto = TextBoxPVP.Text
        If String.IsNullOrEmpty(texto) Then
            Mensajin("IMPORTE NO VÁLIDO")
            TextBoxPVP.Text = ""
            TextBoxPVP.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        texto = texto.Replace(".", ",")
        numero = CType(texto, Single)

        ' Same rule as in TextBoxPVP_LostFocus: amounts under 1 are rejected.
        If numero < 1 Then
            Mensajin("IMPORTE NO VÁLIDO")
            TextBoxPVP.Text = ""
            TextBoxPVP.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' CARGAMOS LA ÚNICA LÍNEA QUE VAMOS A INCLUIR
        ' -------------------------------------------
        Dim DRLinea As DataRow = Nothing
        ' Aprovechamos el DataSet
        Dim newDT As New DataTable
        ' DataTable.Clone copies the structure of the shared LINEAS_FACTURA table without its
        ' rows, giving an empty table with the expected columns for the new line.
        newDT = DScomun.Tables("LINEAS_FACTURA").Clone
        cFactura.entidad.LineasDocumento = newDT

        ' Añadimos su línea de detalle
        DRLinea = cFactura.entidad.LineasDocumento.NewRow()

        ' Id 0 because the line does not exist yet; its real id is read back after saving through
        ' RecargarLineasDocumento.
        DRLinea("Id") = 0
        DRLinea("IdDocumento") = cFactura.entidad.Id
        DRLinea("IdArticulo") = -1 ' ANTICIPO
        DRLinea("Codigo") = "ANTICIPO"
        DRLinea("Concepto") = "ANTICIPO"
        ' With quantity 1 and no discount, Importe equals PVP.
        DRLinea("Cantidad") = 1
        DRLinea("PC") = 0
        DRLinea("PVP") = numero
        DRLinea("Descuento") = 0
        DRLinea("Impuesto") = CType(ComboBoxImpuesto.SelectedItem, Single)
        DRLinea("Importe") = numero
        DRLinea("Detalles") = String.Empty
        DRLinea("IdOperario") = 0
        DRLinea("IdAlbaran") = 0
        DRLinea("LineaAlbaranPrincipal") = 0
        DRLinea("IdBonoDetalle") = 0
        DRLinea("ContraIdBonoDetalle") = 0
        DRLinea("IdTarjetaRegalo") = 0

        ' Añadimos linea al DataSet
        cFactura.entidad.LineasDocumento.Rows.Add(DRLinea)

        ' Cargamos la propiedad del documento que lo identifica como anticipo
        cFactura.entidad.EsAnticipo = True

        cFactura.entidad.PorDescuento = 0 ' No tiene efecto (no hay forma de calcularlo). Sería 100%
        ' The date is read from the label, which PrepararInterfaz or DtpFecha_LostFocus filled
        ' from the header date.
        cFactura.entidad.Fecha = CType(LabelFecha.Text, Date)
        cFactura.entidad.Concepto = "ANTICIPO"

        ' =======================================================================
        ' GRABAMOS el documento
        If cFactura.GrabarNuevoDocumento = False Then
            ' On failure the form stays in new-document mode and saving can be tried again.
            Me.Cursor = Cursors.Default
            Mensajin("ERROR AL GRABAR EL DOCUMENTO")
            Exit Sub
        End If

        ' Cambiamos el nombre del Form
        Me.Name = String.Format("F{0}", cFactura.entidad.Id.ToString)

        ' The form has just been renamed F plus the new id, e.g. F125. The saved line is reread so
        ' cLinea and cLineaOld carry the id it got on saving, which the amount and rate handlers
        ' need to update it.
        If RecargarLineasDocumento() Then
            ' Dejamos el objeto cLinea inicial equivalente a cLineaOld
            cLinea = New ClassEntidadLinea
            With cLinea
                .Id = cFactura.entidad.LineasDocumento.Rows(0)("Id")
                .PVP = cFactura.entidad.LineasDocumento.Rows(0)("PVP")
                .Impuesto = cFactura.entidad.LineasDocumento.Rows(0)("Impuesto")
            End With
            ' Linea Old
            cLineaOld = New ClassEntidadLinea
            With cLineaOld
                .Id = cFactura.entidad.LineasDocumento.Rows(0)("Id")
                .PVP = cFactura.entidad.LineasDocumento.Rows(0)("PVP")
                .Impuesto = cFactura.entidad.LineasDocumento.Rows(0)("Impuesto")
            End With
        Else
            Mensajin("NO SE HA PODIDO RECUPERAR LA LÍNEA DE LA FACTURA")
        End If
        ' Printing becomes available and the save button disappears whether or not the line could
        ' be reread.
        ButtonImprimir.Visible = True
        LabelDocumento.Text = cFactura.entidad.NumDocumento
        LabelNumero.Text = cFactura.entidad.NumFactura
        ButtonGrabar.Visible = False

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Colours the pending amount by its sign after rounding to gNumDecimales: 0 shows green with
    ''' VER ASIENTOS CONTABLES, above 0 red with C O B R A R, below 0 yellow with A B O N A R. For
    ''' example 0,004 with 2 decimals rounds to 0 and counts as settled. It also makes the panel
    ''' visible each time it runs, including from CalcularTotal on a document not yet saved.
    ''' </summary>
    Private Sub PresentaPanelPendiente()
        LabelImportePendiente.Text = FormatNumber(cFactura.entidad.Pendiente, gNumDecimales)

        If Math.Round(cFactura.entidad.Pendiente, gNumDecimales) = 0 Then
            ' PENDIENTE es 0,00
            LabelImportePendiente.BackColor = Color.Green
            LabelImportePendiente.ForeColor = Color.White
            ButtonCobroPago.Text = "VER ASIENTOS CONTABLES"
        ElseIf Math.Round(cFactura.entidad.Pendiente, gNumDecimales) > 0 Then
            ' PENDIENTE MAYOR QUE 0,00
            LabelImportePendiente.BackColor = Color.Red
            LabelImportePendiente.ForeColor = Color.White
            ButtonCobroPago.Text = "C O B R A R"
        Else
            ' PENDIENTE MENOR QUE 0,00
            LabelImportePendiente.BackColor = Color.Yellow
            LabelImportePendiente.ForeColor = Color.Black
            ButtonCobroPago.Text = "A B O N A R"
        End If

        If Not PanelCobrosPagos.Visible Then
            PanelCobrosPagos.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Yellow marks the field being edited; the matching LostFocus handlers set it back to white.
    ''' </summary>
    Private Sub TextBoxPVP_GotFocus(sender As Object, e As EventArgs) Handles TextBoxPVP.GotFocus
        Dim sender_TextBox As TextBox = CType(sender, TextBox)
        sender_TextBox.BackColor = Color.Yellow
    End Sub
    Private Sub ComboBoxImpuesto_GotFocus(sender As Object, e As EventArgs) Handles ComboBoxImpuesto.GotFocus
        Dim sender_Combo As ComboBox = CType(sender, ComboBox)
        sender_Combo.BackColor = Color.Yellow
    End Sub
    Private Sub ComboBoxImpuesto_LostFocus(sender As Object, e As EventArgs) Handles ComboBoxImpuesto.LostFocus
        Dim sender_Combo As ComboBox = CType(sender, ComboBox)
        sender_Combo.BackColor = Color.White
    End Sub

    ' LISTA ASIENTOS BORRADOS
    Private listaAsientosBorrados As New List(Of ClassEntidadAsientoBorrado)

    ''' <summary>
    ''' Opens FormCobrosPagos for the document with its total, pending amount, user, client and
    ''' advance flag. listaAsientosBorrados goes into the dialog and is taken back afterwards, so
    ''' the list kept by this form carries over between openings of the dialog.
    ''' </summary>
    Private Sub ButtonCobroPago_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCobroPago.Click

        Dim formulario As New FormCobrosPagos
        Dim usuarioDefectoId = CType(ComboBoxUsuario.SelectedItem, KeyValuePair(Of Integer, String))
        formulario.total = Math.Round(cFactura.entidad.Total, gNumDecimales)
        formulario.pendiente = Math.Round(cFactura.entidad.Pendiente, gNumDecimales)
        formulario.idDocumento = cFactura.entidad.Id
        formulario.idUsuario = usuarioDefectoId.Key
        formulario.listaAsientosBorrados = listaAsientosBorrados
        formulario.titularId = cFactura.entidad.IdCliente
        formulario.esAnticipo = cFactura.entidad.EsAnticipo
        formulario.ShowDialog()

        listaAsientosBorrados = formulario.listaAsientosBorrados

        ' The settled part is recomputed from the dialog's pending amount, e.g. Total 107 with
        ' pendiente 57 gives ImporteContable 50, which CalcularTotal then uses if the amount
        ' changes.
        cFactura.entidad.Pendiente = Math.Round(formulario.pendiente, gNumDecimales)

        ' CUANDO COBRAMOS O PAGAMOS PARCIALMENTE, NO ACUMULAMOS EL TOTAL SINO EL COBRADO O PAGADO
        cFactura.entidad.ImporteContable = Math.Round(cFactura.entidad.Total - cFactura.entidad.Pendiente, gNumDecimales)

        PresentaPanelPendiente()

        formulario.Dispose()
    End Sub

    ''' <summary>
    ''' Changes the document's user. Choosing anyone other than the logged-in UsuarioApp makes that
    ''' person log in on a dialog built around UserControlLogin, with its combo locked to them; a
    ''' failed login puts the combo back and shows a green notice. For saved documents the change is
    ''' also written with ActualizarUsuario and reverted on failure.
    ''' </summary>
    Private Sub CambiarUsuario(nuevoUsuario As Integer)
        Me.Cursor = Cursors.WaitCursor

        Dim combo As ComboBox = ComboBoxUsuario
        Dim oldUsuario As Integer = cFactura.entidad.IdUsuario
        If nuevoUsuario <> UsuarioApp.Id Then
            ' Le pedimos que se autentique
            Dim fLogin As New Form
            Dim ULogin As New UserControlLogin
            fLogin.FormBorderStyle = FormBorderStyle.FixedDialog
            fLogin.Icon = FormMain.Icon
            fLogin.MaximizeBox = False
            fLogin.MinimizeBox = False
            fLogin.Text = "Autenticarse por cambio de usuario"
            fLogin.Width = ULogin.Width + 20
            fLogin.Height = ULogin.Height + 30
            fLogin.Controls.Add(ULogin)
            fLogin.StartPosition = FormStartPosition.CenterScreen
            ULogin.UsuarioDefectoId = nuevoUsuario
            ULogin.BloqueaCombo = True
            fLogin.ShowDialog()
            If ULogin.Autenticado = False Then
                fLogin.Dispose()
                ' Setting SelectedValue from code does not raise SelectionChangeCommitted, so this
                ' revert does not call CambiarUsuario again.
                combo.SelectedValue = oldUsuario
                Mensajin("SE RESTABLECE EL USUARIO", False)
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                ' Se ha autenticado el nuevo usuario
                fLogin.Dispose()
            End If
        End If
        ' accedemos al objeto y cambiamos el idUsuario
        cFactura.entidad.IdUsuario = nuevoUsuario

        If cFactura.entidad.Id > 0 Then
            ' Si es un documento ya creado, hay que actualizarlo en BD
            If cFactura.ActualizarUsuario = False Then
                ' Si hubiera algún problema, restauramos el combo con el anterior usuario
                combo.SelectedValue = oldUsuario
                cFactura.entidad.IdUsuario = oldUsuario
                Mensajin("SE HA PRODUCIDO UN ERROR AL ACTUALIZAR EL USUARIO DEL DOCUMENTO")
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only for choices made by the user, not for the SelectedValue
    ''' assignments made by code elsewhere in the form.
    ''' </summary>
    Private Sub ComboBoxUsuario_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxUsuario.SelectionChangeCommitted
        ' Obtenemos el elemento seleccionado del combo
        CambiarUsuario((CType(ComboBoxUsuario.SelectedItem, KeyValuePair(Of Integer, String))).Key)
    End Sub

    ''' <summary>
    ''' Manages the invoice number of a saved document. Shift plus double-click lets the user type a
    ''' number, but only when none is assigned; a plain double-click assigns the next number when
    ''' there is none, or removes the current one. On an unsaved document double-clicks do nothing.
    ''' </summary>
    Private Sub LabelNumero_DoubleClick(sender As Object, e As EventArgs) Handles LabelNumero.DoubleClick
        If cFactura.entidad.Id > 0 Then
            Me.Cursor = Cursors.WaitCursor

            If My.Computer.Keyboard.ShiftKeyDown Then ' Pulsada la tecla de mayúsculas
                ' Para asignación manual del número de factura (para esto es necesario pulsar SHIFT al mismo tiempo que el doble click)
                If String.IsNullOrEmpty(cFactura.entidad.NumFactura) Then
                    ' Solo permitimos que se haga una asignación manual cuando el documento no tiene número de factura

                    Dim numeroIncorrecto As Boolean = False
                    Dim nuevoNumero As String = InputBox("Introduzca el número correctamente formateado (xxxxx/xx)", "Asignar número de factura manualmente")
                    ' A non-empty entry must have exactly 8 characters; 00032/19 passes, while
                    ' 123/2019 also has 8 characters but fails below because its first part has
                    ' only 3.
                    If nuevoNumero.Length > 0 And Not nuevoNumero.Length = 8 Then
                        numeroIncorrecto = True
                    End If
                    If numeroIncorrecto = False Then ' Comprobamos el número introducido
                        If nuevoNumero.Length > 0 Then
                            ' Split on the slash, the entry must give exactly two parts, the first
                            ' of five characters, and both must be numeric.
                            Dim NumeroYEjercicio As String() = nuevoNumero.Split("/")
                            If Not NumeroYEjercicio.Length = 2 Then
                                numeroIncorrecto = True
                            ElseIf Not NumeroYEjercicio(0).Length = 5 Then
                                numeroIncorrecto = True
                            ElseIf Not IsNumeric(NumeroYEjercicio(0)) Or Not IsNumeric(NumeroYEjercicio(1)) Then
                                numeroIncorrecto = True
                            End If
                        End If
                    End If
                    If numeroIncorrecto Then
                        MsgBox("El número debe tener 8 caracteres." & vbCrLf &
                               "Los cinco primeros representan el número de factura" & " (complete con ceros a la izquierda si es necesario)" & vbCrLf &
                               "Sigue con una barra ( / )" & vbCrLf &
                               "Y finaliza con 2 dígitos que representan el año de la factura." & vbCrLf &
                               "Por ejemplo: 00032/19",
                            MsgBoxStyle.Exclamation)
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Else
                        ' Seguimos las comprobaciones
                        Dim nuevoNumero_mysql As String = cFactura.AsignarNumeroFacturaManualmente(nuevoNumero)
                        ' AsignarNumeroFacturaManualmente answers with a status word: only OK
                        ' updates the header and the label, the other listed words show a message,
                        ' and any other word changes nothing.
                        Select Case nuevoNumero_mysql
                            Case "ERROR"
                                Mensajin("ERROR AL ACTUALIZAR EL NÚMERO DE FACTURA")
                            Case "EXISTE"
                                Mensajin("EL NÚMERO DE FACTURA INTRODUCIDO YA EXISTE")
                            Case "SUPERA"
                                Mensajin("EL NÚMERO DE FACTURA INTRODUCIDO ES MAYOR O IGUAL AL ÚLTIMO ASIGNADO POR EL PROGRAMA")
                            Case "OK"
                                cFactura.entidad.NumFactura = nuevoNumero
                                LabelNumero.Text = cFactura.entidad.NumFactura
                        End Select
                    End If

                End If
            Else
                If String.IsNullOrEmpty(cFactura.entidad.NumFactura) Then
                    ' =================================================================
                    ' ASIGNACIÓN AUTOMÁTICA
                    ' =================================================================
                    ' Asignación de un número de factura que no aplica numeración seriada
                    If CDate(cFactura.entidad.Fecha.ToShortDateString) <> CDate(Now.ToShortDateString) Then
                        ' Dates are compared through their short-date strings, so only the day
                        ' counts and not the time; a day other than today needs confirmation
                        ' before a number is assigned.
                        If MessageBox.Show("La fecha de la factura comparada con la fecha actual no coincide." &
                                           vbCrLf &
                                           "Asignar un número de factura en este caso rompe con lo que sería la" & " secuencia normal de la facturación." & vbCrLf &
                                           "¿Desea continuar de todas formas?",
                                           "Asignar número factura",
                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
                    ' The label is refreshed from the header once ActualizarNumeroFactura returns
                    ' True.
                    If cFactura.ActualizarNumeroFactura("ASIGNAR") Then
                        LabelNumero.Text = cFactura.entidad.NumFactura
                    Else
                        Mensajin("NO SE HA PODIDO OBTENER EL NÚMERO DE FACTURA")
                    End If
                Else
                    ' =================================================================
                    ' RETIRADA ASIGNACIÓN NÚMERO DE FACTURA
                    ' =================================================================
                    If CDate(cFactura.entidad.Fecha.ToShortDateString) <> CDate(Now.ToShortDateString) Then
                        ' The same day check applies before a number is removed.
                        If MessageBox.Show("La fecha de la factura comparada con la fecha actual no coincide." &
                                       vbCrLf &
                                       "¿Está seguro de que desea quitar el número de factura a este documento?",
                                       "Quitar número factura",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
                    If cFactura.ActualizarNumeroFactura("QUITAR") Then
                        LabelNumero.Text = ""
                    Else
                        Mensajin("NO SE HA PODIDO QUITAR EL NÚMERO DE FACTURA")
                    End If
                End If
            End If

            Me.Cursor = Cursors.Default
        End If

    End Sub

    ' Evita que se pueda cambiar la fecha de otro ejercicio distinto al actual en un documento contable
    ' porque si se permitiera podría originar asientos en otro ejercicio distinto al que pertenece el documento
    ' en cuestión, lo que daría lugar a confusión y problemas
    Private Sub LabelFecha_DoubleClick(sender As Object, e As EventArgs) Handles LabelFecha.DoubleClick
        hayCambioFecha = False

        ' Saved documents ask for confirmation first; new ones go straight to the picker.
        If cFactura.entidad.Id > 0 Then
            If MessageBox.Show("¿Está seguro de que desea cambiar la fecha del documento?",
                               "Cambio de fecha",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        evitarEvento = True

        ' Presentamos el control fecha para que el usuario pueda modificarla
        DtpFecha.Location = New System.Drawing.Point(80, 65)
        ' The picker takes the label's place and starts from the header date; the new date is
        ' applied only when the picker loses focus.
        DtpFecha.Value = cFactura.entidad.Fecha
        hayCambioFecha = False
        LabelFecha.Visible = False
        DtpFecha.Visible = True
        DtpFecha.Focus()

        evitarEvento = False
    End Sub
    ''' <summary>
    ''' Commits the date chosen in the picker after up to two confirmations; answering No to either
    ''' hides the picker and shows the label again without touching the header.
    ''' </summary>
    Private Sub DtpFecha_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFecha.LostFocus
        ' The picker value is reduced to its date part by a round trip through the short-date
        ' string.
        Dim fecha As DateTime = DtpFecha.Value.ToShortDateString

        ' last2 holds the last two digits of the year, e.g. 2019 gives 19, to compare with the
        ' document's Anyo.
        Dim last2 As String = Mid(CStr(fecha.Year), 3)
        If Not cFactura.entidad.Anyo = last2 Then
            If MessageBox.Show("La fecha asignada se corresponde con otro ejercicio distinto al del documento." _
                       & vbCrLf & "Aún así ¿Desea continuar?",
                       "Cambio de fecha",
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                DtpFecha.Visible = False
                LabelFecha.Visible = True
                Exit Sub
            End If
        End If

        ' A change of day, even within the same year, gets its own warning.
        If CDate(fecha.ToShortDateString) <> CDate(cFactura.entidad.Fecha.ToShortDateString) Then
            If MessageBox.Show("Se informa de que cambiar la fecha del documento rompe con lo que sería la" &
                               " secuencia normal de la facturación." & vbCrLf &
                               "¿Desea continuar de todas formas?",
                               "Cambio de fecha",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                DtpFecha.Visible = False
                LabelFecha.Visible = True
                Exit Sub
            End If
        End If

        ' A new document only changes the header in memory; a saved one is written with
        ' ActualizarFecha, and the label is refreshed only when that succeeds.
        If cFactura.entidad.Id = 0 Then
            DtpFecha.Visible = False
            cFactura.entidad.Fecha = fecha
            LabelFecha.Text = cFactura.entidad.Fecha.ToShortDateString
            LabelFecha.Visible = True
        Else
            Me.Cursor = Cursors.WaitCursor
            cFactura.entidad.Fecha = fecha
            If cFactura.ActualizarFecha() Then
                LabelFecha.Text = cFactura.entidad.Fecha.ToShortDateString
            Else
                Mensajin("ERROR AL MODIFICAR LA FECHA DEL DOCUMENTO")
            End If
            LabelFecha.Visible = True
            DtpFecha.Visible = False
            Me.Cursor = Cursors.Default
        End If
        ' Set True only when this handler reaches its end, after LabelFecha_DoubleClick reset it
        ' to False.
        hayCambioFecha = True
    End Sub

    ''' <summary>
    ''' Edits the public and private notes in FormNotas; the previous values are kept first so they
    ''' can be restored if updating a saved document fails.
    ''' </summary>
    Private Sub ButtonNotas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNotas.Click

        Dim notasPublicasActuales As String = cFactura.entidad.NotasPublicas
        Dim notasPrivadasActuales As String = cFactura.entidad.NotasPrivadas
        Dim fNotas As New FormNotas()
        fNotas.publicas = cFactura.entidad.NotasPublicas
        fNotas.privadas = cFactura.entidad.NotasPrivadas
        fNotas.ShowDialog()
        cFactura.entidad.NotasPublicas = fNotas.publicas
        cFactura.entidad.NotasPrivadas = fNotas.privadas

        If cFactura.entidad.Id > 0 Then
            ' Como es un documento ya creado, hay que actualizarlo en BD
            If cFactura.ActualizarNotas() = False Then
                ' Si hubiera algún problema se restaurarían las notas
                cFactura.entidad.NotasPublicas = notasPublicasActuales
                cFactura.entidad.NotasPrivadas = notasPrivadasActuales
                Mensajin("ERROR AL ACTUALIZAR LAS NOTAS DEL DOCUMENTO")
            End If
        End If

        If String.IsNullOrEmpty(cFactura.entidad.NotasPublicas) And String.IsNullOrEmpty(cFactura.entidad.NotasPrivadas) Then
            ButtonNotas.BackColor = Color.Gainsboro
        Else
            ButtonNotas.BackColor = Color.Yellow
        End If
        fNotas.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the print request from the header. The client block is a SortedList keyed 1 to 6
    ''' holding Nif, NombreRazon, Direccion, Postal, Localidad and Provincia in that order; without
    ''' a client, key 1 holds CONTADO and the rest are empty.
    ''' </summary>
    Private Sub ButtonImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImprimir.Click

        Dim lista As New SortedList
        If cFactura.entidad.IdCliente > 0 Then
            lista.Add(1, cFactura.entidadTitular.Nif)
            lista.Add(2, cFactura.entidadTitular.NombreRazon)
            lista.Add(3, cFactura.entidadTitular.Direccion)
            lista.Add(4, cFactura.entidadTitular.Postal)
            lista.Add(5, cFactura.entidadTitular.Localidad)
            lista.Add(6, cFactura.entidadTitular.Provincia)
        Else
            lista.Add(1, "CONTADO")
            lista.Add(2, "")
            lista.Add(3, "")
            lista.Add(4, "")
            lista.Add(5, "")
            lista.Add(6, "")
        End If

        Dim fImprimir As New FormImprimirDocumento
        fImprimir.cImpresion.entidad.Documento = cFactura.entidad.NumDocumento
        fImprimir.cImpresion.entidad.Factura = cFactura.entidad.NumFactura
        fImprimir.cImpresion.entidad.TipoDoc = "F"
        fImprimir.cImpresion.entidad.ListaTitular = lista
        fImprimir.cImpresion.entidad.Lineas = New DataTable
        fImprimir.cImpresion.entidad.Lineas = cFactura.entidad.LineasDocumento

        ' Notas del documento para su impresión en el pie de página
        fImprimir.cImpresion.entidad.Notas = cFactura.entidad.NotasPublicas

        ' Datos de descuento del documento
        fImprimir.cImpresion.entidad.PorDescuento = cFactura.entidad.PorDescuento

        ' Porcentaje de retención si lo hubiera
        fImprimir.cImpresion.entidad.PorRetencion = gPorIRPF

        ' Totals, pending amount and bases are whatever the last CalcularTotal and payment dialog
        ' left in the header.
        fImprimir.cImpresion.entidad.Total = cFactura.entidad.Total
        fImprimir.cImpresion.entidad.Pendiente = cFactura.entidad.Pendiente

        ' Pasamos Bases Imponibles
        fImprimir.cImpresion.entidad.ListaBasesImponibles = New List(Of ClassBaseImponible)
        fImprimir.cImpresion.entidad.ListaBasesImponibles = cFactura.entidad.ListaBasesImponibles

        ' Fecha del documento para su impresión
        fImprimir.cImpresion.entidad.Fecha = cFactura.entidad.Fecha

        fImprimir.ShowDialog()
        fImprimir.Dispose()

    End Sub

    ''' <summary>
    ''' Set by PrepararInterfaz during Load and read by Shown; for new documents it stays False and
    ''' Shown never checks it.
    ''' </summary>
    Private documentoRecuperado As Boolean = False
    ''' <summary>
    ''' A saved document that failed to load is reported and the form closes; a new one gets the
    ''' focus in the amount box.
    ''' </summary>
    Private Sub FormDAnticipo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If cFactura.entidad.Id > 0 Then
            ' Comprobamos que documentoRecuperado esté a true
            If Not documentoRecuperado Then
                MsgBox("NO SE HA PODIDO RECUPERAR EL DOCUMENTO", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If
        Else
            TextBoxPVP.Focus()
        End If
    End Sub

    Private hayCambioFecha As Boolean = False

    ''' <summary>
    ''' An unsaved document asks before closing. A saved one cannot close while Pendiente is above
    ''' 0, because the message offers only OK and the close is cancelled; a zero or negative pending
    ''' amount lets it close.
    ''' </summary>
    Private Sub FormDAnticipo_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If cFactura.entidad.Id = 0 Then ' No está grabado y cerramos el formulario
            If MessageBox.Show("El documento no ha sido grabado." & vbCrLf & "¿Desea salir de todas formas?",
                               "Documento no grabado",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        Else
            If cFactura.entidad.Pendiente > 0 Then
                MessageBox.Show("NO DEBERÍA DEJAR UN ANTICIPO PENDIENTE DE COBRO",
                                  "Anticipo pendiente",
                                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
                Exit Sub
            End If
            ' When the form was opened from the document consultation, that form's grid is
            ' reloaded so it shows the changes made here.
            Select Case quienLlama
                Case "CONSULTA_DE_DOCUMENTOS"
                    ' Refrescamos el Grid del formulario que nos ha llamado
                    Dim formConsulta As New FormConsultaDocumentos
                    ' A FormConsultaDocumentos instance is created only to obtain its type; the
                    ' first MDI child of that type is the one reloaded.
                    Dim MiForm As Form = FormMain.MdiChildren.FirstOrDefault(Function(f) f.GetType() = formConsulta.GetType())
                    If Not MiForm Is Nothing Then
                        CType(MiForm, FormConsultaDocumentos).RecargarDatos()
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Enter moves the focus to the next available action, and leaving the box raises
    ''' TextBoxPVP_LostFocus, which validates and recalculates.
    ''' </summary>
    Private Sub TextBoxPVP_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxPVP.KeyUp
        If e.KeyCode = Keys.Enter Then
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
    ''' A rate chosen by the user recalculates the totals and, for a saved document, updates the
    ''' line as TextBoxPVP_LostFocus does, rolling back on failure.
    ''' </summary>
    Private Sub ComboBoxImpuesto_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxImpuesto.SelectionChangeCommitted
        Me.Cursor = Cursors.WaitCursor

        If CalcularTotal() = False Then
            LabTotalConIgic.Text = "ERROR"
        Else
            If cFactura.entidad.Id > 0 Then
                ' The text parses here because CalcularTotal has just succeeded and written the
                ' parsed amount back into the box.
                Dim PVP As Single = CType(TextBoxPVP.Text, Single)
                With cLinea
                    .PVP = PVP
                    .Impuesto = CType(ComboBoxImpuesto.SelectedItem, Single)
                End With
                If cFactura.ActualizarLinea(cLinea, cLineaOld) Then
                    With cLineaOld
                        .PVP = PVP
                        .Impuesto = CType(ComboBoxImpuesto.SelectedItem, Single)
                    End With
                Else
                    ' Deshacemos el cambio en el formulario
                    TextBoxPVP.Text = cLineaOld.PVP.ToString
                    ComboBoxImpuesto.SelectedItem = cLineaOld.Impuesto
                    ' Si da error calcular el total, mostrando el error
                    If Not CalcularTotal() Then
                        LabTotalConIgic.Text = "ERROR"
                    End If
                    Mensajin("ERROR AL ACTUALIZAR LA LÍNEA")
                End If
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads the lines and returns True only if the load worked and at least one row came back,
    ''' which is what lets callers read row 0.
    ''' </summary>
    Private Function RecargarLineasDocumento() As Boolean
        Dim todoOK As Boolean = False
        If cFactura.ObtenerLineas Then
            If cFactura.entidad.LineasDocumento.Rows.Count > 0 Then
                todoOK = True
            End If
        End If
        Return todoOK
    End Function

End Class
