''' <summary>
''' Lists sales and purchase documents in a grid, filtered by an optional holder and an optional
''' date range, and lets the user open, delete, print or drill into them. The public properties take
''' effect only if set before Load, which copies them into the controls and into localTitularId and
''' then calls CargaDatos. CargaDatos builds a parameterised SELECT on the view picked by
''' TipoDocumento, binds the result and recomputes the totals. TipoDocumento is the switch that
''' every action branches on: CargaDatos, FormateaGrid, LevantarDocumento, VerMayor, VerFicha,
''' BorrarDocumento and printing. Changing the combo clears gridFormateada so the next load
''' reformats the columns. Mensajin shows a short status line that TimerMensajin or a click on the
''' label hides again.
''' </summary>
Public Class FormConsultaDocumentos
    ''' <summary>
    ''' One-letter document code ("F", "P", "A", "C", plus "R" set from the combo). It picks the
    ''' view, the column layout, the detail form and the delete path, and it is read on every reload
    ''' and action.
    ''' </summary>
    Public Property TipoDocumento As String = ""
    ''' <summary>
    ''' When greater than 0 at load, it becomes the initial holder filter and TitularNombre is shown
    ''' in LabelCliente. It is not read again after Load.
    ''' </summary>
    Public Property TitularId As Integer = 0
    Public Property TitularNombre As String = ""
    ''' <summary>
    ''' Parsed with CDate in Load unless both dates are empty, so a caller that sets one must set
    ''' both to valid date strings.
    ''' </summary>
    Public Property FechaDesde As String = ""
    Public Property FechaHasta As String = ""

    ''' <summary>
    ''' Column list placed after SELECT in CargaDatos. Load and the combo handler set it to "*" for
    ''' the four main codes.
    ''' </summary>
    Private camposSql As String = ""
    Private localTitularId As Integer = 0

    ''' <summary>
    ''' True once FormateaGrid has styled the current columns. It is reset when the grid is cleared
    ''' or the document type changes, so the next successful load styles the new columns.
    ''' </summary>
    Private gridFormateada As Boolean = False
    Private respVertical As Object = Nothing

    ''' <summary>
    ''' Disabling the timer before re-enabling it restarts the countdown, so each new message gets
    ''' the full display time. Color True paints the text red, as used for errors; False paints it
    ''' green-yellow, as used for "DOCUMENTO ELIMINADO".
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        Me.TimerMensajin.Enabled = False
        Me.LabelMensajin.Text = Mensaje
        If Color Then
            Me.LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            Me.LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        Me.LabelMensajin.BringToFront()
        Me.LabelMensajin.Visible = True
        Me.TimerMensajin.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the timer first so a pending tick cannot fire on a message that is already gone, then
    ''' clears and hides the label.
    ''' </summary>
    Private Sub PararMensajin()
        Me.TimerMensajin.Enabled = False
        Me.LabelMensajin.Text = ""
        Me.LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    ''' <summary>
    ''' Public entry point for reloading with the current type, holder and date filters, without
    ''' changing any of them.
    ''' </summary>
    Public Sub RecargarDatos()
        CargaDatos()
    End Sub

    ''' <summary>
    ''' Labels whose Tag is "0" keep their designer colour. Labels with no Tag are recoloured too.
    ''' Controls lists only direct children, so each panel holding labels is walked in its own loop.
    ''' </summary>
    Private Sub FormConsultaDocumentos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each c As Control In Me.Controls
            If TypeOf (c) Is Label AndAlso CStr(c.Tag) <> "0" Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ca As Control In Me.PanelUp.Controls
            If TypeOf (ca) Is Label AndAlso CStr(ca.Tag) <> "0" Then
                ca.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ca As Control In Me.PanelDown.Controls
            If TypeOf (ca) Is Label AndAlso CStr(ca.Tag) <> "0" Then
                ca.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ca As Control In Me.PanelFechas.Controls
            If TypeOf (ca) Is Label AndAlso CStr(ca.Tag) <> "0" Then
                ca.ForeColor = My.Settings.ColorLabelPrincipal
            End If
            If TypeOf (ca) Is CheckBox Then
                ca.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        ' PanelFechas gets a colour derived from the form colour through RebajarColor with 20,
        ' which sets the date block apart from the rest of the form.
        Me.PanelFechas.BackColor = RebajarColor(My.Settings.ColorFormPrincipal, 20)

        ' The form is pinned to the top-left of the MDI parent. Its height is the parent's client
        ' height minus the tool strip, the menu and 30 more pixels; for example 800 − 25 − 24 − 30
        ' gives 721.
        Me.Left = 0
        Me.Top = 0
        Me.Height = My.Forms.FormMain.ClientSize.Height - My.Forms.FormMain.ToolStrip1.Height - My.Forms.FormMain.MenuStrip1.Height - 30

        ' The ledger button is hidden by default and shown only for invoices and purchases, the
        ' two types whose rows lead to a holder ledger from here.
        Me.ButtonVerMayor.Visible = False

        ' Maps the incoming code to the combo text so the combo matches the type already loaded.
        ' Any other code leaves both the combo and camposSql untouched.
        Select Case Me.TipoDocumento
            Case "F"
                camposSql = "*"
                Me.ButtonVerMayor.Visible = True
                Me.ComboBoxDocumento.SelectedItem = "Factura"
            Case "P"
                camposSql = "*"
                Me.ComboBoxDocumento.SelectedItem = "Presupuesto"
            Case "A"
                camposSql = "*"
                Me.ComboBoxDocumento.SelectedItem = "Albarán"
            Case "C"
                camposSql = "*"
                Me.ButtonVerMayor.Visible = True
                Me.ComboBoxDocumento.SelectedItem = "Compra"
            Case Else
                'nada
        End Select

        ' With both strings empty the pickers show today; the round trip through ToShortDateString
        ' drops the time part.
        If String.IsNullOrEmpty(Me.FechaDesde) And String.IsNullOrEmpty(Me.FechaHasta) Then
            Me.DtpDesde.Value = Now.ToShortDateString
            Me.DtpHasta.Value = Now.ToShortDateString
        Else
            Me.DtpDesde.Value = CDate(Me.FechaDesde)
            Me.DtpHasta.Value = CDate(Me.FechaHasta)
        End If
        ' Only a positive id becomes the filter, so 0 or a negative value starts with no holder
        ' selected.
        If Me.TitularId > 0 Then
            localTitularId = Me.TitularId
            Me.LabelCliente.Text = Me.TitularNombre
        End If
        CargaDatos()

    End Sub

    ''' <summary>
    ''' Builds and runs the listing query. A holder condition and a date condition are appended only
    ''' when they apply. If neither applies, the query is not run and the grid is emptied instead.
    ''' It also fills the total labels and formats the grid on the first bind after a type change.
    ''' </summary>
    Private Sub CargaDatos()

        Me.Cursor = Cursors.WaitCursor

        Dim mibd As New ClassBD
        Dim midatatable As New DataTable
        Dim fechadesde As DateTime = Nothing
        Dim fechahasta As DateTime = Nothing
        Dim whereado As Boolean = False

        Dim nombretabla As String = ""

        'FECHAS
        If Me.CheckBoxFechas.Checked Then
            ' Going back through ToShortDateString leaves both values at midnight, so the BETWEEN
            ' bounds are whole days.
            fechadesde = Me.DtpDesde.Value.ToShortDateString
            fechahasta = Me.DtpHasta.Value.ToShortDateString
        End If

        ' When the date box is unchecked, both values keep the DateTime default and are equal, so
        ' the check passes. With the box checked, a "hasta" date earlier than the "desde" date
        ' shows the red message, restores the cursor and stops before any query is run.
        If fechadesde > fechahasta Then
            Mensajin("LA FECHA HASTA NO PUEDE SER ANTERIOR A LA FECHA DESDE", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        ' Each code reads from its own view. "R" maps to an empty table name.
        Select Case Me.TipoDocumento
            Case "F"
                nombretabla = "V_FACTURAS"
            Case "R"
                nombretabla = ""
            Case "P"
                nombretabla = "V_PRESUPUESTOS"
            Case "A"
                nombretabla = "V_ALBARANES"
            Case "C"
                nombretabla = "V_COMPRAS"
            Case Else
                'nada
        End Select

        ' A new dictionary on every call keeps parameters from an earlier run from carrying over
        ' into this statement.
        mibd.listaParametros = New Dictionary(Of String, Object)
        ' The statement deliberately ends in WHERE. The blocks below append conditions, and
        ' whereado records whether one was already added so that a second one is joined with AND.
        mibd.comandoSql = String.Format("SELECT {0} FROM {1} WHERE", Me.camposSql, nombretabla)

        If Me.localTitularId > 0 Then
            mibd.comandoSql &= " (CC=@pCC)"
            mibd.listaParametros.Add("@pCC", Me.localTitularId)
            whereado = True
        End If

        ' For example, holder 42 with dates checked on invoices gives "SELECT * FROM V_FACTURAS
        ' WHERE (CC=@pCC) AND (Fecha BETWEEN @Fecha1 AND @Fecha2) ORDER BY Fecha, Id". Dates
        ' without a holder give "… WHERE Fecha BETWEEN @Fecha1 AND @Fecha2 ORDER BY Fecha, Id".
        If Me.CheckBoxFechas.Checked Then
            If whereado Then
                mibd.comandoSql &= " AND (Fecha BETWEEN @Fecha1 AND @Fecha2)"
            Else
                mibd.comandoSql &= " Fecha BETWEEN @Fecha1 AND @Fecha2"
            End If
            mibd.listaParametros.Add("@Fecha1", fechadesde)
            mibd.listaParametros.Add("@Fecha2", fechahasta)
            whereado = True
        End If

        ' A statement ending in a bare WHERE is not valid SQL. With no holder and no dates the
        ' grid is cleared instead of queried, which is what the reset button leads to when the
        ' date box is unchecked.
        If whereado Then

            mibd.comandoSql &= " ORDER BY Fecha, Id"

            ' When the call returns Nothing, the grid, the totals and the formatting flag all keep
            ' their previous state.
            midatatable = mibd.EjecutarConsulta("", "", False, "")

            If midatatable IsNot Nothing Then

                Dim totalimporte As Decimal = 0
                Dim totalpendiente As Decimal = 0

                Me.DgvDocumentos.DataSource = midatatable

                ' The amounts are added row by row in Decimal, so the totals keep their cents. An
                ' empty table leaves them at 0.
                If midatatable.Rows.Count > 0 Then
                    For Each fila As DataRow In midatatable.Rows
                        totalimporte += CDec(fila("Facturado"))
                    Next
                End If
                ' The views for F, R and C are expected to carry a "Pendiente" column, so only
                ' those types show the pending total. P and A hide both pending labels.
                If Me.TipoDocumento = "F" Or Me.TipoDocumento = "R" Or Me.TipoDocumento = "C" Then
                    If midatatable.Rows.Count > 0 Then
                        For Each fila As DataRow In midatatable.Rows
                            totalpendiente += CDec(fila("Pendiente"))
                        Next
                    End If
                    Me.LabelLeyendaTotalPendiente.Visible = True
                    Me.LabelTotalPendiente.Visible = True
                    ' The "c" format uses the current culture's currency symbol and decimals; the
                    ' grid columns, by contrast, use "N2".
                    Me.LabelTotalPendiente.Text = totalpendiente.ToString("c")
                Else
                    Me.LabelLeyendaTotalPendiente.Visible = False
                    Me.LabelTotalPendiente.Visible = False
                End If
                Me.LabelTotalImporte.Text = totalimporte.ToString("c")

                ' Formatting runs once per type: it is skipped while gridFormateada is True, which
                ' lasts until the combo changes or the grid is cleared.
                If Not Me.gridFormateada Then
                    FormateaGrid()
                End If

            End If
        Else
            ' Clearing the source drops the styled columns, so the flag is reset to restyle them
            ' on the next bind.
            Me.DgvDocumentos.DataSource = Nothing
            Me.gridFormateada = False
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub FormateaGrid()
        With Me.DgvDocumentos
            ' A single derived font is built from the grid's default cell font and shared by the
            ' three link-styled columns.
            Dim nuevaFuente As Font = New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
            .Columns("Id").Visible = False
            .Columns("Fecha").DefaultCellStyle.Format = "d"
            .Columns("Fecha").Width = 75
            .Columns("Cliente").Width = 200
            .Columns("Concepto").Width = 200
            .Columns("Documento").Width = 80
            .Columns("CC").Width = 60
            .Columns("Facturado").Width = 100

            .Columns("CC").DefaultCellStyle.Font = nuevaFuente
            .Columns("CC").DefaultCellStyle.ForeColor = Color.Blue
            .Columns("Cliente").DefaultCellStyle.Font = nuevaFuente
            .Columns("Cliente").DefaultCellStyle.ForeColor = Color.Blue
            .Columns("Documento").DefaultCellStyle.Font = nuevaFuente
            .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue

            ' Only the F layout hides EsAnticipo. Its value stays in the row, and
            ' LevantarDocumento still reads it to choose the anticipo form.
            Select Case Me.TipoDocumento
                Case "F"
                    .Columns("Factura").Width = 70
                    .Columns("Pendiente").Width = 75
                    .Columns("Nif").Width = 70
                    .Columns("Pendiente").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns("Nif").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns("Pendiente").DefaultCellStyle.Format = "N2"

                    .Columns("EsAnticipo").Visible = False
                Case "R"

                Case "P"
                    ' Only the header text changes. The column name stays "Facturado", so the
                    ' totals in CargaDatos and the print copy keep finding it.
                    .Columns("Facturado").HeaderText = "Presupuestado"
                Case "A"
                    .Columns("Nif").Width = 70
                    .Columns("Nif").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns("Facturado").HeaderText = "Importe"
                Case "C"
                    .Columns("Factura").Width = 70
                    .Columns("Pendiente").Width = 75
                    .Columns("Pendiente").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns("Pendiente").DefaultCellStyle.Format = "N2"
                    .Columns("Facturado").HeaderText = "Importe"
                    .Columns("Cliente").HeaderText = "Proveedor"
                Case Else
                    'nada
            End Select


            .Columns("Facturado").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Facturado").DefaultCellStyle.Format = "N2"


        End With

        Me.gridFormateada = True
    End Sub

    Private Sub ButtonEjecutarConsulta_Click(sender As Object, e As EventArgs) Handles ButtonEjecutarConsulta.Click
        CargaDatos()
    End Sub

    ''' <summary>
    ''' The grid is emptied first, so the old type's columns are never styled or totalled under the
    ''' new code. Setting gridFormateada to False makes the reload below run FormateaGrid for the
    ''' new column set. "Factura R." sets "R" and leaves camposSql at its previous value.
    ''' </summary>
    Private Sub ComboBoxDocumento_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxDocumento.SelectionChangeCommitted

        Me.DgvDocumentos.DataSource = Nothing
        Me.ButtonVerMayor.Visible = False

        Select Case CStr(Me.ComboBoxDocumento.SelectedItem)
            Case "Factura"
                Me.TipoDocumento = "F"
                camposSql = "*"
                Me.ButtonVerMayor.Visible = True
            Case "Factura R."
                Me.TipoDocumento = "R"
            Case "Presupuesto"
                Me.TipoDocumento = "P"
                camposSql = "*"
            Case "Albarán"
                Me.TipoDocumento = "A"
                camposSql = "*"
            Case "Compra"
                Me.TipoDocumento = "C"
                camposSql = "*"
                Me.ButtonVerMayor.Visible = True
            Case Else
                'nada
        End Select
        Me.gridFormateada = False
        CargaDatos()
    End Sub

    ''' <summary>
    ''' Only the holder filter is dropped. When the date box is unchecked, the reload finds no
    ''' condition and leaves the grid empty.
    ''' </summary>
    Private Sub ButtonResetearTitular_Click(sender As Object, e As EventArgs) Handles ButtonResetearTitular.Click
        Me.localTitularId = 0
        Me.LabelCliente.Text = ""
        CargaDatos()
    End Sub

    Private Sub ButtonSeleccionarTitular_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarTitular.Click
        SeleccionarTitular()
    End Sub

    ''' <summary>
    ''' Purchases pick a supplier through FormProveedores; every other type picks a client through
    ''' FormClientes. Both are opened in capture mode, and the selected row is read after ShowDialog
    ''' returns. When nothing was picked, the selection stays Nothing, the current filter is kept
    ''' and no reload happens.
    ''' </summary>
    Private Sub SeleccionarTitular()

        Me.Cursor = Cursors.WaitCursor

        Select Case Me.TipoDocumento
            Case "C"
                Dim MiFormulario As New FormProveedores
                MiFormulario.modoCaptura = True
                MiFormulario.ShowDialog()
                If MiFormulario.proveedorSeleccionado IsNot Nothing Then
                    Me.localTitularId = CInt(MiFormulario.proveedorSeleccionado("Id"))
                    Me.LabelCliente.Text = CStr(MiFormulario.proveedorSeleccionado("NombreRazon"))
                    CargaDatos()
                End If
                ' Forms shown with ShowDialog are not disposed when they close, so the picker is
                ' disposed here after its selection has been read.
                MiFormulario.Dispose()
            Case Else
                Dim MiFormulario As New FormClientes
                MiFormulario.modoCaptura = True
                MiFormulario.ShowDialog()
                If MiFormulario.clienteSeleccionado IsNot Nothing Then
                    Me.localTitularId = CInt(MiFormulario.clienteSeleccionado("Id"))
                    Me.LabelCliente.Text = CStr(MiFormulario.clienteSeleccionado("NombreRazon"))
                    CargaDatos()
                End If
                MiFormulario.Dispose()
        End Select

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButtonLevantarDocumento_Click(sender As Object, e As EventArgs) Handles ButtonLevantarDocumento.Click
        LevantarDocumento()
    End Sub

    ''' <summary>
    ''' Opens the selected document as an MDI child named by its code plus the id (for example
    ''' "F57"). BorrarDocumento later looks for that same name to close the form after a deletion.
    ''' Rows whose Id is 0 or less open nothing.
    ''' </summary>
    Private Sub LevantarDocumento()

        With Me.DgvDocumentos
            Dim iddocumento As Integer = 0
            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO", True)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            iddocumento = CInt(.CurrentRow.Cells("Id").Value)

            If iddocumento > 0 Then
                Select Case Me.TipoDocumento
                    Case "F"
                        ' Invoices flagged as anticipo open the anticipo form instead of the
                        ' normal invoice form. Both are named "F"+id, so the deletion path closes
                        ' either one.
                        If CBool(.CurrentRow.Cells("EsAnticipo").Value) Then
                            Dim newFormAnticipos As New FormDAnticipo()
                            newFormAnticipos.quienLlama = "CONSULTA_DE_DOCUMENTOS"
                            ' The detail form receives only the id, through its entity, before
                            ' Show; quienLlama tells it which screen opened it.
                            newFormAnticipos.cFactura.entidad.Id = iddocumento
                            newFormAnticipos.MdiParent = My.Forms.FormMain
                            newFormAnticipos.Name = "F" + iddocumento.ToString
                            newFormAnticipos.Show()
                        Else
                            Dim newFormFacturas As New FormDFactura()
                            newFormFacturas.quienLlama = "CONSULTA_DE_DOCUMENTOS"
                            newFormFacturas.cFactura.entidad.Id = iddocumento
                            newFormFacturas.MdiParent = My.Forms.FormMain
                            newFormFacturas.Name = "F" + iddocumento.ToString
                            newFormFacturas.Show()
                        End If
                    Case "P"
                        Dim newFormPresupuestos As New FormDPresupuesto()
                        newFormPresupuestos.quienLlama = "CONSULTA_DE_DOCUMENTOS"
                        newFormPresupuestos.cPresupuesto.entidad.Id = iddocumento
                        newFormPresupuestos.MdiParent = My.Forms.FormMain
                        newFormPresupuestos.Name = "P" + iddocumento.ToString
                        newFormPresupuestos.Show()
                    Case "A"
                        Dim newFormAlbaranes As New FormDAlbaran()
                        newFormAlbaranes.quienLlama = "CONSULTA_DE_DOCUMENTOS"
                        newFormAlbaranes.cAlbaran.entidad.Id = iddocumento
                        newFormAlbaranes.MdiParent = My.Forms.FormMain
                        newFormAlbaranes.Name = "A" + iddocumento.ToString
                        newFormAlbaranes.Show()
                    Case "C"
                        Dim newFormCompras As New FormDCompra()
                        newFormCompras.quienLlama = "CONSULTA_DE_DOCUMENTOS"
                        newFormCompras.cCompra.entidad.Id = iddocumento
                        newFormCompras.MdiParent = My.Forms.FormMain
                        newFormCompras.Name = "C" + iddocumento.ToString
                        newFormCompras.Show()
                    Case Else
                        'nada
                End Select
            End If
        End With

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the ledger of the holder on the selected row. The holder id comes from the CC column,
    ''' even though the local variable is named iddocumento. TipoTitular is CLIENTE for F, A and P
    ''' and PROVEEDOR for C.
    ''' </summary>
    Private Sub VerMayor()
        With Me.DgvDocumentos
            Dim iddocumento As Integer = 0
            Dim nombreTitular As String = ""
            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO", True)
                Exit Sub
            End If

            iddocumento = CInt(.CurrentRow.Cells("CC").Value)
            nombreTitular = CStr(.CurrentRow.Cells("Cliente").Value)

            Dim newFormMayor As New FormMayor()

            Select Case Me.TipoDocumento
                Case "F", "A", "P"
                    newFormMayor.cAsociada.TipoTitular = "CLIENTE"
                Case "C"
                    newFormMayor.cAsociada.TipoTitular = "PROVEEDOR"
            End Select

            newFormMayor.MdiParent = My.Forms.FormMain
            newFormMayor.cAsociada.TitularId = iddocumento
            newFormMayor.cAsociada.Titular = nombreTitular
            newFormMayor.Show()
        End With
    End Sub

    Private Sub ButtonVerMayor_Click(sender As Object, e As EventArgs) Handles ButtonVerMayor.Click
        VerMayor()
    End Sub

#Region "Ficha Titular"

    ''' <summary>
    ''' The cursor changes only over the three link-styled columns. Header cells report an index of
    ''' -1 and are skipped. CellMouseLeave restores the default cursor on the same three columns.
    ''' </summary>
    Private Sub DgvDocumentos_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellMouseEnter
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            With Me.DgvDocumentos
                Select Case .Columns(e.ColumnIndex).Name
                    Case "Documento", "CC", "Cliente"
                        .Cursor = Cursors.Hand
                    Case Else
                        'nada
                End Select
            End With
        End If
    End Sub

    Private Sub DgvDocumentos_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellMouseLeave
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            With Me.DgvDocumentos
                Select Case .Columns(e.ColumnIndex).Name
                    Case "Documento", "CC", "Cliente"
                        .Cursor = Cursors.Default
                    Case Else
                        'nada
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens the client or supplier card for the holder on the selected row. An already open card
    ''' named "Cliente{id}" or "Proveedor{id}" is restored and brought to the front instead of
    ''' opened again; for example holder 57 on an invoice looks for "Cliente57". Ids of 1 or less
    ''' show the "CONTADO" message and open nothing.
    ''' </summary>
    Private Sub VerFicha()
        With Me.DgvDocumentos
            Dim idTitular As Integer = 0

            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO", True)
                Exit Sub
            End If

            idTitular = CInt(.CurrentRow.Cells("CC").Value)

            If idTitular > 1 Then
                Select Case Me.TipoDocumento
                    Case "F", "P", "A"
                        Me.Cursor = Cursors.WaitCursor
                        ' MdiChildren returns a snapshot array, so the loop is not affected by
                        ' forms opening or closing while it runs.
                        Dim formularios As Form() = My.Forms.FormMain.MdiChildren
                        For Each formulario As Form In formularios
                            If formulario.Name = String.Format("Cliente{0}", idTitular.ToString) Then
                                formulario.WindowState = FormWindowState.Normal
                                formulario.BringToFront()
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                        Next

                        ' The new card gets the same name the search above looks for, which is
                        ' what lets a later call find it and reuse it.
                        Dim MiFormulario As New FormClienteFicha
                        MiFormulario.Name = String.Format("Cliente{0}", idTitular.ToString)
                        MiFormulario.cAsociada.entidad.Id = idTitular
                        MiFormulario.MdiParent = My.Forms.FormMain
                        MiFormulario.Show()
                        Me.Cursor = Cursors.Default

                    Case "C"
                        Me.Cursor = Cursors.WaitCursor
                        Dim formularios As Form() = My.Forms.FormMain.MdiChildren
                        For Each formulario As Form In formularios
                            If formulario.Name = String.Format("Proveedor{0}", idTitular.ToString) Then
                                formulario.WindowState = FormWindowState.Normal
                                formulario.BringToFront()
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                        Next

                        Dim MiFormulario As New FormProveedorFicha
                        MiFormulario.Name = String.Format("Proveedor{0}", idTitular.ToString)
                        MiFormulario.cAsociada.entidad.Id = idTitular
                        MiFormulario.MdiParent = My.Forms.FormMain
                        MiFormulario.Show()
                        Me.Cursor = Cursors.Default
                End Select
            Else
                Mensajin("LA CUENTA SELECCIONADA ES LA DE CONTADO", True)
            End If
        End With
    End Sub

    Private Sub ButtonFichaTitular_Click(sender As Object, e As EventArgs) Handles ButtonFichaTitular.Click
        VerFicha()
    End Sub

    ''' <summary>
    ''' Double-clicking a link column does the same as the matching button: Documento opens the
    ''' document, CC opens the ledger and Cliente opens the card. All three read CurrentRow rather
    ''' than e.RowIndex.
    ''' </summary>
    Private Sub DgvDocumentos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellDoubleClick
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            With Me.DgvDocumentos
                Select Case .Columns(e.ColumnIndex).Name
                    Case "Documento"
                        LevantarDocumento()
                    Case "CC"
                        VerMayor()
                    Case "Cliente"
                        VerFicha()
                    Case Else
                        'nada
                End Select
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Fires on both checking and unchecking and only shows a warning while no holder is selected.
    ''' It does not reload; the date filter takes effect on the next query.
    ''' </summary>
    Private Sub CheckBoxFechas_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFechas.CheckedChanged
        If Me.localTitularId = 0 Then
            Mensajin("SELECCIONE UN TITULAR O NO TENDRÁ EFECTO", True)
        End If
    End Sub

    Private Sub ButtonBorrar_Click(sender As Object, e As EventArgs) Handles ButtonBorrar.Click
        BorrarDocumento()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the selected document through the class for its type.
    ''' Invoices pass extra checks first: a linked bono or gift card that is in use blocks the
    ''' deletion, a linked one that is not in use needs a second confirmation, and an unsettled
    ''' anticipo balance needs a third. After a successful deletion the list is reloaded and any
    ''' open detail form for that document is closed.
    ''' </summary>
    Private Sub BorrarDocumento()
        With Me.DgvDocumentos

            Dim id As Integer
            Dim documento As String

            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO", True)
                Exit Sub
            End If
            ' The document number is read before asking, so every confirmation and refusal message
            ' can name it.
            documento = CStr(.CurrentRow.Cells("Documento").Value)

            If MessageBox.Show(String.Format("Se va a proceder a borrar el documento seleccionado ({0})", documento) + vbCrLf + "¿Desea continuar?", "Borrar documento", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            Else

                Me.Cursor = Cursors.WaitCursor

                id = CInt(.CurrentRow.Cells("Id").Value)

                If id > 0 Then
                    Select Case Me.TipoDocumento
                        Case "F"
                            Me.Cursor = Cursors.WaitCursor
                            Dim cFactura As New ClassFactura
                            cFactura.entidad.Id = id
                            ' Key holds a linked bono id and Value a linked gift card id; a value
                            ' above 0 means that link exists. Both links are checked one after the
                            ' other.
                            Dim dtFactura As KeyValuePair(Of Integer, Integer) = cFactura.ComprobarFacturaDesdeBonoTarjeta()
                            If dtFactura.Key > 0 Then
                                Dim cBonos As New ClassBonos
                                cBonos.Bono = New ClassEntidadBono
                                cBonos.Bono.Id = dtFactura.Key
                                ' A bono in use stops the deletion outright. Otherwise the user
                                ' must agree that the bono is removed along with the invoice.
                                If cBonos.BonoEnUso Then
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show(String.Format("No se permite borrar este documento ({0}) debido que proviene de la venta de un bono que está en uso", documento), "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit Sub
                                Else
                                    If MessageBox.Show(String.Format("El documento a borrar ({0}) se ha generado a partir de la venta de un bono.", documento) + vbCrLf + _
                                    "Si continúa se procederá a eliminar el bono también." + vbCrLf + "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                        Me.Cursor = Cursors.Default
                                        Exit Sub
                                    End If
                                End If
                            End If
                            If dtFactura.Value > 0 Then
                                Dim miTarjeta As New ClassTarjetaRegalo
                                miTarjeta.Tarjeta = New ClassEntidadTarjetaRegalo
                                miTarjeta.Tarjeta.Id = dtFactura.Value
                                ' Same rule as the bono: a gift card in use blocks the deletion,
                                ' and an unused one needs explicit consent to be removed too.
                                If miTarjeta.TarjetaEnUso() Then
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show(String.Format("No se permite borrar este documento ({0}) debido que proviene de la venta de una tarjeta regalo que está en uso", documento), "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit Sub
                                Else
                                    If MessageBox.Show(String.Format("El documento a borrar ({0}) se ha generado a partir de la venta de una tarjeta regalo.", documento) + vbCrLf + _
                                    "Si continúa se procederá a eliminar la tarjeta regalo también." + vbCrLf + "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                        Me.Cursor = Cursors.Default
                                        Exit Sub
                                    End If
                                End If
                            End If

                            ' The check receives the holder's CC from the row. A False result does
                            ' not block the deletion; it asks the user to go ahead despite the
                            ' unsettled anticipo balance.
                            If Not cFactura.ComprobarBorrarFacturaAnticipo(CInt(.CurrentRow.Cells("CC").Value)) Then
                                If MessageBox.Show(String.Format("El documento a borrar ({0}) es un anticipio. Se ha comprobado que el saldo de anticipios del cliente no está saldado.", documento) + vbCrLf + "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                    Me.Cursor = Cursors.Default
                                    Exit Sub
                                End If
                            End If

                            ' The list is reloaded before the matching "F"+id form is closed. That
                            ' name covers both the invoice form and the anticipo form opened by
                            ' LevantarDocumento.
                            If cFactura.EliminarDocumento Then
                                Me.Mensajin("DOCUMENTO ELIMINADO", False)
                                Me.CargaDatos()
                                Dim formularios As Form() = My.Forms.FormMain.MdiChildren
                                For Each formulario As Form In formularios
                                    If formulario.Name = String.Format("F{0}", id.ToString) Then
                                        formulario.Close()
                                    End If
                                Next
                            Else
                                Me.Mensajin("HA FALLADO LA ELIMINACIÓN DEL DOCUMENTO", True)
                            End If
                            Me.Cursor = Cursors.Default
                        Case "P"
                            Me.Cursor = Cursors.WaitCursor
                            Dim cPresupuesto As New ClassPresupuesto
                            cPresupuesto.entidad.Id = id
                            If cPresupuesto.EliminarDocumento Then
                                Me.Mensajin("DOCUMENTO ELIMINADO", False)
                                Me.CargaDatos()
                                Dim formularios As Form() = My.Forms.FormMain.MdiChildren
                                For Each formulario As Form In formularios
                                    If formulario.Name = String.Format("P{0}", id.ToString) Then
                                        formulario.Close()
                                    End If
                                Next
                            Else
                                Me.Mensajin("HA FALLADO LA ELIMINACIÓN DEL DOCUMENTO", True)
                            End If
                            Me.Cursor = Cursors.Default
                        Case "A"
                            Me.Cursor = Cursors.WaitCursor
                            Dim cAlbaran As New ClassAlbaran
                            cAlbaran.entidad.Id = id
                            If cAlbaran.EliminarDocumento Then
                                Me.Mensajin("DOCUMENTO ELIMINADO", False)
                                Me.CargaDatos()
                                Dim formularioa As Form() = My.Forms.FormMain.MdiChildren
                                For Each formulario As Form In formularioa
                                    If formulario.Name = String.Format("A{0}", id.ToString) Then
                                        formulario.Close()
                                    End If
                                Next
                            Else
                                Me.Mensajin("HA FALLADO LA ELIMINACIÓN DEL DOCUMENTO", True)
                            End If
                            Me.Cursor = Cursors.Default
                        Case "C"
                            Me.Cursor = Cursors.WaitCursor
                            Dim cCompra As New ClassCompra
                            cCompra.entidad.Id = id
                            If cCompra.EliminarDocumento Then
                                Me.Mensajin("DOCUMENTO ELIMINADO", False)
                                Me.CargaDatos()
                                Dim formularioc As Form() = My.Forms.FormMain.MdiChildren
                                For Each formulario As Form In formularioc
                                    If formulario.Name = String.Format("C{0}", id.ToString) Then
                                        formulario.Close()
                                    End If
                                Next
                            Else
                                Me.Mensajin("HA FALLADO LA ELIMINACIÓN DEL DOCUMENTO", True)
                            End If
                            Me.Cursor = Cursors.Default
                        Case Else
                            'nada
                    End Select
                End If

                ' Restores the cursor on paths that reach here without any branch doing so, such
                ' as an Id of 0 or less or a code with no delete branch.
                Me.Cursor = Cursors.Default

            End If
        End With

    End Sub

    ''' <summary>
    ''' Prints a detached copy of the grid with a "SUMA" totals row and a title built from the type,
    ''' the date range and the holder. The copy is black text in the default font, so the blue
    ''' underlined link styling does not reach paper. Any error while copying shows its message and
    ''' cancels the print.
    ''' </summary>
    Private Sub ButtonImprimir_Click(sender As Object, e As EventArgs) Handles ButtonImprimir.Click

        If Me.DgvDocumentos.Rows.Count = 0 Then Exit Sub
        Dim titulo As String = ""

        Dim gridImpresion As New DataGridView


        Try
            For Each columna As DataGridViewColumn In Me.DgvDocumentos.Columns
                Dim Copiacolumna As New DataGridViewTextBoxColumn()
                Copiacolumna.Name = columna.Name
                Copiacolumna.HeaderText = columna.HeaderText
                Copiacolumna.Visible = columna.Visible
                ' The style is cloned so that turning it black and changing its font on the copy
                ' leaves the on-screen column untouched.
                Copiacolumna.DefaultCellStyle = columna.DefaultCellStyle.Clone()
                With Copiacolumna
                    .DefaultCellStyle.ForeColor = Color.Black
                    .DefaultCellStyle.Font = gridImpresion.DefaultCellStyle.Font
                End With
                gridImpresion.Columns.Add(Copiacolumna)
            Next

            For Each row As DataGridViewRow In Me.DgvDocumentos.Rows
                Try
                    ' The values are then written cell by cell into the cloned row, so the copy
                    ' carries the data as well as the row structure.
                    Dim newRow As DataGridViewRow = CType(row.Clone(), DataGridViewRow)

                    For i As Integer = 0 To row.Cells.Count - 1
                        newRow.Cells(i).Value = row.Cells(i).Value
                    Next

                    gridImpresion.Rows.Add(newRow)

                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' The totals row writes into fixed cell positions that assume the column order of each
        ' view. For invoices, "SUMA" goes in cell 2, the total amount in cell 8 and the pending
        ' total in cell 9. The values are the already formatted currency texts from the total
        ' labels.
        Select Case Me.TipoDocumento
            Case "F"
                titulo = "FACTURAS"
                Dim row As Integer = gridImpresion.Rows.Add
                gridImpresion.Rows(row).Cells(2).Value = "SUMA"
                gridImpresion.Rows(row).Cells(8).Value = Me.LabelTotalImporte.Text
                gridImpresion.Rows(row).Cells(9).Value = Me.LabelTotalPendiente.Text
            Case "P"
                titulo = "PRESUPUESTOS"
                Dim row As Integer = gridImpresion.Rows.Add
                gridImpresion.Rows(row).Cells(1).Value = "SUMA"
                gridImpresion.Rows(row).Cells(6).Value = Me.LabelTotalImporte.Text
            Case "A"
                titulo = "ALBARANES"
                Dim row As Integer = gridImpresion.Rows.Add
                gridImpresion.Rows(row).Cells(1).Value = "SUMA"
                gridImpresion.Rows(row).Cells(7).Value = Me.LabelTotalImporte.Text
            Case "C"
                titulo = "COMPRAS"
                Dim row As Integer = gridImpresion.Rows.Add
                gridImpresion.Rows(row).Cells(1).Value = "SUMA"
                gridImpresion.Rows(row).Cells(7).Value = Me.LabelTotalImporte.Text
                gridImpresion.Rows(row).Cells(8).Value = Me.LabelTotalPendiente.Text
            Case Else
                'nada
        End Select

        ' The title grows in steps, for example "FACTURAS" + " DESDE <desde> HASTA <hasta>" + " DE
        ' <titular>". Each part is added only when its filter is active.
        If Me.CheckBoxFechas.Checked Then
            Dim fdesde As String = Me.DtpDesde.Value.ToShortDateString
            Dim fhasta As String = Me.DtpHasta.Value.ToShortDateString
            titulo = titulo + String.Format(" DESDE {0} HASTA {1}", fdesde, fhasta)
        End If
        If Not String.IsNullOrEmpty(Me.LabelCliente.Text) Then
            titulo = titulo + String.Format(" DE {0}", Me.LabelCliente.Text)
        End If

        ' The margins and font size are shared members, so they are set again before each print.
        ClasePrintDGV.MargenIzquierdo = 20.0F
        ClasePrintDGV.MargenSuperior = 80.0F
        ClasePrintDGV.MargenDerecho = 40.0F
        ClasePrintDGV.MargenInferior = 20.0F
        ClasePrintDGV.TamañoFuente = 9.0F
        ClasePrintDGV.ImprimirDataGridView(gridImpresion, titulo, True, "")

    End Sub
End Class
