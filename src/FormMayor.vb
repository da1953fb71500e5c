''' <summary>
''' Shows the ledger of one client or supplier held in cAsociada: an opening row with the balance
''' before the start date, then the rows of the DEBE and HABER tables that cAsociada loads, plus
''' totals and a coloured debtor or creditor legend. On load the form builds tMayor's columns, has
''' cAsociada name its tables and calls CargarDatos. CargarDatos fetches the earlier balance and
''' both tables, refills tMayor and binds a view sorted by date to Dgv. Picking another titular,
''' closing the date picker on a new day or pressing refresh all rerun CargarDatos. A double click
''' on a DOCUMENTO cell opens the matching invoice, advance or purchase form, and Mensajin shows
''' short messages that the timer or a click hides.
''' </summary>
Public Class FormMayor
    ''' <summary>
    ''' Every query and every branch on TipoTitular reads this one object, so TipoTitular must be
    ''' set before Load, since the table's columns depend on it.
    ''' </summary>
    Public cAsociada As New ClassContable
    ''' <summary>
    ''' Created once in Load and refilled in place by each CargarDatos, so the bound DataView keeps
    ''' pointing at the same table.
    ''' </summary>
    Dim tMayor As DataTable = Nothing
    ''' <summary>
    ''' Keeps FormateaGrid to a single run, since Dgv keeps its column styles when the data source
    ''' is rebound.
    ''' </summary>
    Dim gridFormateada As Boolean = False
    Dim importeSaldoAnterior As Single = 0
    ''' <summary>
    ''' Color True, the default, shows red for errors, and False shows green-yellow.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Turning the timer off and on again restarts its interval, so a new message gets its full
        ' display time even if an older one was showing.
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
    ''' Shared by the timer tick and by a click on the label, so either one clears and hides the
    ''' message.
    ''' </summary>
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormClientesCuenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = New Point(0, 0)
        ' Fits the form under FormMain's menu and toolbar, with 30 pixels of margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        If cAsociada.TipoTitular = "CLIENTE" Then
            Me.Text = "Mayor cliente"
        Else
            Me.Text = "Mayor proveedor"
        End If

        ' Must come before CargarDatos, which clears and fills tMayor.
        CrearTablaMayor()
        DtpDesde.MaxDate = Today
        ' Setting the picker does not change cAsociada.FechaInicio; only DtpDesde_CloseUp copies a
        ' date into it.
        DtpDesde.Value = DateAdd(DateInterval.Year, -1, Now)

        LabelCliente.Text = cAsociada.Titular

        cAsociada.AsignarNombresTablas()

        CargarDatos()
    End Sub

    ''' <summary>
    ''' Returns False on any failure after showing a message, but no caller here uses the result. A
    ''' failure in the earlier balance, ObtenerDebe or ObtenerHaber returns before tMayor is
    ''' cleared, so the previous rows stay on screen.
    ''' </summary>
    Private Function CargarDatos() As Boolean
        Dim ss As Hashtable = cAsociada.ObtenerSaldoAnterior()
        Dim saldoDebeAnterior As Single = 0
        Dim saldoHaberAnterior As Single = 0

        ' The hashtable carries ESTADO, DEBE and HABER, and any ESTADO other than "OK" stops the
        ' load.
        If CStr(ss("ESTADO")) = "OK" Then
            saldoDebeAnterior = Math.Round(CSng(ss("DEBE")), gNumDecimales)
            saldoHaberAnterior = Math.Round(CSng(ss("HABER")), gNumDecimales)
            ' Supplier payments are negated like the rows of the period below, so both add alike.
            If cAsociada.TipoTitular <> "CLIENTE" Then saldoDebeAnterior *= -1
        Else
            Mensajin("SE HA PRODUCIDO UN ERROR AL OBTENER EL SALDO ANTERIOR")
            Return False
        End If

        ' Both calls must succeed before the loops below read dsBD.Tables("DEBE") and ("HABER").
        If cAsociada.ObtenerDebe() = False Then
            Return False
        End If

        If cAsociada.ObtenerHaber() = False Then
            Return False
        End If

        If tMayor.Rows.Count > 0 Then
            tMayor.Rows.Clear()
        End If

        Dim saldoDebe As Single = 0
        Dim saldoHaber As Single = 0
        Dim strId As String = ""
        Dim strDoc As String = ""
        Dim strFac As String = ""
        Dim strFch As String = ""
        Dim strCon As String = ""
        Dim strDeb As String = ""
        Dim sglDeb As Single = 0
        Dim strAnt As String = ""

        'rellenamos la linea de saldo anterior
        Try
            ' The earlier-balance row has Id 0, so LevantarDocumento never opens anything for it.
            ' It passes seven values, so for clients ESANTICIPO stays null. Supplier purchases (HABER)
            ' go in the DEBE column, as in the rows of the period below.
            tMayor.Rows.Add(0, DtpDesde.Value.ToShortDateString, String.Format("ANTERIOR A {0}", cAsociada.FechaInicio.ToShortDateString), If(cAsociada.TipoTitular = "CLIENTE", saldoDebeAnterior, saldoHaberAnterior), If(cAsociada.TipoTitular = "CLIENTE", saldoHaberAnterior, saldoDebeAnterior), String.Empty, String.Empty)
            'acumulamos el DEBE Y HABER anteriores 
            saldoHaber += saldoHaberAnterior
            saldoDebe += saldoDebeAnterior

            ' HABER rows are sales for clients and purchases for suppliers. Client sales go in the
            ' HABER column with a "VENTAS" prefix, and supplier purchases go in the DEBE column
            ' with a "COMPRAS" prefix. Either way, each amount adds to saldoHaber.
            For Each Rf As DataRow In cAsociada.dsBD.Tables("HABER").Rows
                If cAsociada.TipoTitular = "CLIENTE" Then
                    strId = Rf.Item("Id").ToString
                    strDoc = Rf.Item("Documento").ToString
                    strFac = Rf.Item("Factura").ToString
                    strFch = CDate(Rf.Item("Fecha")).ToShortDateString
                    strCon = "VENTAS: " & Rf.Item("Concepto").ToString
                    sglDeb = Rf.Item("Importe")

                    ' The "1" or "0" stored in ESANTICIPO tells LevantarDocumento whether to open
                    ' the advance form or the invoice form.
                    If CBool(Rf.Item("EsAnticipo")) Then
                        strAnt = "1"
                    Else
                        strAnt = "0"
                    End If

                    strDeb = FormatNumber(sglDeb, gNumDecimales)

                    tMayor.Rows.Add(strId, strFch, strCon, DBNull.Value, strDeb, strDoc, strFac, strAnt)
                Else
                    strId = Rf.Item("Id").ToString
                    strDoc = Rf.Item("Documento").ToString
                    strFac = Rf.Item("Factura").ToString
                    strFch = CDate(Rf.Item("Fecha")).ToShortDateString
                    strCon = "COMPRAS: " & Rf.Item("Concepto").ToString
                    sglDeb = Rf.Item("Importe")
                    strDeb = FormatNumber(sglDeb, gNumDecimales)

                    tMayor.Rows.Add(strId, strFch, strCon, strDeb, DBNull.Value, strDoc, strFac)
                End If

                ' Rounding each amount to gNumDecimales before adding keeps the running Single
                ' sums in line with the rounded figures shown.
                saldoHaber += Math.Round(sglDeb, gNumDecimales)
            Next

            ' DEBE rows are receipts for clients, placed in the DEBE column, and payments for
            ' suppliers, placed in the HABER column. The concept joins Forma and Notas.
            For Each Rd As DataRow In cAsociada.dsBD.Tables("DEBE").Rows
                If cAsociada.TipoTitular = "CLIENTE" Then
                    strId = Rd.Item("Id").ToString
                    strDoc = Rd.Item("Documento").ToString
                    strFac = Rd.Item("Factura").ToString
                    strFch = CDate(Rd.Item("Fecha")).ToShortDateString
                    strCon = "COBROS: " & Rd.Item("Forma").ToString & " " & Rd.Item("Notas").ToString
                    sglDeb = Rd.Item("Importe")

                    If CBool(Rd.Item("EsAnticipo")) Then
                        strAnt = "1"
                    Else
                        strAnt = "0"
                    End If

                    strDeb = FormatNumber(sglDeb, gNumDecimales)

                    tMayor.Rows.Add(strId, strFch, strCon, strDeb, DBNull.Value, strDoc, strFac, strAnt)
                Else
                    strId = Rd.Item("Id").ToString
                    strDoc = Rd.Item("Documento").ToString
                    strFac = Rd.Item("Factura").ToString
                    strFch = CDate(Rd.Item("Fecha")).ToShortDateString
                    strCon = "PAGOS: " & Rd.Item("Forma").ToString & " " & Rd.Item("Notas").ToString
                    sglDeb = Rd.Item("Importe")
                    ' Supplier payments are summed as negatives into saldoDebe; the Math.Abs in
                    ' the total turns them back into a size.
                    sglDeb *= -1
                    strDeb = FormatNumber(sglDeb, gNumDecimales)

                    tMayor.Rows.Add(strId, strFch, strCon, DBNull.Value, strDeb, strDoc, strFac)
                End If

                saldoDebe += Math.Round(sglDeb, gNumDecimales)
            Next

        Catch ex As Exception
            MsgBox("Error al generar el mayor contable:" & vbNewLine & ex.Message)
            Return False
        End Try

        ' Newest dates come first. Rows on the same day sort by DOCUMENTO as text, so the
        ' earlier-balance row, with an empty DOCUMENTO, falls after the others on its date.
        Dim dv As New DataView(tMayor)
        dv.Sort = "FECHA DESC, DOCUMENTO DESC"

        Dgv.DataSource = dv

        ' Dgv generates its columns from tMayor on the first bind, so FormateaGrid can find them
        ' by name only after this point.
        If Not gridFormateada Then
            FormateaGrid()
        End If

        ' Example for a client with 1000 of sales and 600 of receipts: 600 - 1000 = -400, shown as
        ' 400 with "SALDO DEUDOR". For a supplier with 1000 of purchases and payments giving
        ' saldoDebe -600, Abs gives 600 - 1000 = -400, shown as "SALDO ACREEDOR".
        Dim totalSaldo As Single = Math.Abs(saldoDebe) - Math.Abs(saldoHaber)
        Dim leyendaTotal As String = "SALDADA"

        If cAsociada.TipoTitular = "CLIENTE" Then
            If totalSaldo > 0 Then
                leyendaTotal = "SALDO ACREEDOR"
            ElseIf totalSaldo < 0 Then
                leyendaTotal = "SALDO DEUDOR"
            End If
        Else
            If totalSaldo > 0 Then
                leyendaTotal = "SALDO DEUDOR"
            ElseIf totalSaldo < 0 Then
                leyendaTotal = "SALDO ACREEDOR"
            End If
        End If

        ' For clients LabImporte shows the DEBE-table sum and LabAbonado the HABER-table sum, and
        ' for suppliers they swap. Because of the negation above, a supplier's LabAbonado shows a
        ' negative figure.
        If cAsociada.TipoTitular = "CLIENTE" Then
            LabImporte.Text = saldoDebe.ToString("c")
            LabAbonado.Text = saldoHaber.ToString("c")
        Else
            LabImporte.Text = saldoHaber.ToString("c")
            LabAbonado.Text = saldoDebe.ToString("c")
        End If

        LabPendiente.Text = Math.Abs(totalSaldo).ToString("c")

        ' Zero is green. A negative total is red for both kinds of titular and a positive one is
        ' yellow, because the legend's meaning flips between clients and suppliers.
        Select Case leyendaTotal
            Case "SALDADA"
                LabPendiente.BackColor = Color.Green
                LabPendiente.ForeColor = Color.White
            Case "SALDO DEUDOR"
                If cAsociada.TipoTitular = "CLIENTE" Then
                    LabPendiente.BackColor = Color.Red
                    LabPendiente.ForeColor = Color.White
                Else
                    LabPendiente.BackColor = Color.Yellow
                    LabPendiente.ForeColor = Color.Black
                End If
            Case "SALDO ACREEDOR"
                If cAsociada.TipoTitular = "CLIENTE" Then
                    LabPendiente.BackColor = Color.Yellow
                    LabPendiente.ForeColor = Color.Black
                Else
                    LabPendiente.BackColor = Color.Red
                    LabPendiente.ForeColor = Color.White
                End If
        End Select

        LabelLeyendaSaldo.Text = leyendaTotal

        Return True
    End Function

    ''' <summary>
    ''' The column order here must match the positional values passed to tMayor.Rows.Add in
    ''' CargarDatos. ESANTICIPO exists only for clients, so supplier rows pass seven values.
    ''' </summary>
    Private Sub CrearTablaMayor()
        Try
            Dim cols As DataColumn = Nothing
            tMayor = New DataTable

            cols = New DataColumn
            cols.ColumnName = "ID"
            cols.DataType = System.Type.GetType("System.Int32")
            tMayor.Columns.Add(cols)

            cols = New DataColumn
            cols.ColumnName = "FECHA"
            cols.DataType = System.Type.GetType("System.DateTime")
            tMayor.Columns.Add(cols)

            cols = New DataColumn
            cols.ColumnName = "CONCEPTO"
            tMayor.Columns.Add(cols)

            cols = New DataColumn
            cols.ColumnName = "DEBE"
            cols.DataType = System.Type.GetType("System.Single")
            tMayor.Columns.Add(cols)

            cols = New DataColumn
            cols.ColumnName = "HABER"
            cols.DataType = System.Type.GetType("System.Single")
            tMayor.Columns.Add(cols)

            cols = New DataColumn
            cols.ColumnName = "DOCUMENTO"
            tMayor.Columns.Add(cols)

            cols = New DataColumn
            cols.ColumnName = "FACTURA"
            tMayor.Columns.Add(cols)

            ' Changing the titular keeps TipoTitular, so this schema stays valid for the whole
            ' life of the form.
            If cAsociada.TipoTitular = "CLIENTE" Then
                cols = New DataColumn
                cols.ColumnName = "ESANTICIPO"
                tMayor.Columns.Add(cols)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The ESANTICIPO column is hidden only for clients because supplier tables do not have it, and
    ''' looking it up by name would fail.
    ''' </summary>
    Private Sub FormateaGrid()
        With Dgv
            .RowHeadersVisible = False
            .DefaultCellStyle.ForeColor = Color.Black
            .Columns("ID").Visible = False
            If cAsociada.TipoTitular = "CLIENTE" Then
                .Columns("ESANTICIPO").Visible = False
            End If

            .Columns("FECHA").Width = 100
            .Columns("CONCEPTO").Width = 300
            .Columns("DEBE").Width = 80
            .Columns("HABER").Width = 80
            .Columns("FACTURA").Width = 80

            .Columns("FECHA").DefaultCellStyle.Format = "d"

            Dim scf As New Font(.Font, FontStyle.Bold)

            Dim cs As New DataGridViewCellStyle
            With cs
                .Alignment = DataGridViewContentAlignment.MiddleRight
                ' Always two decimals, whatever gNumDecimales says.
                .Format = "N2"
                .Font = scf
            End With

            .Columns("DEBE").DefaultCellStyle = cs
            .Columns("HABER").DefaultCellStyle = cs

            ' The blue, underlined DOCUMENTO cells mark the column whose double click opens the
            ' document.
            Dim csLnk As New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)

            cs = New DataGridViewCellStyle
            With cs
                .ForeColor = Color.Blue
                .Font = csLnk
            End With

            .Columns("DOCUMENTO").DefaultCellStyle = cs

            gridFormateada = True
        End With
    End Sub
    Private Sub ButtonSeleccionarTitular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionarTitular.Click
        SeleccionarTitular()
    End Sub
    ''' <summary>
    ''' The picker opens as a modal dialog in capture mode and is disposed after reading the
    ''' selection. Cancelling leaves TitularId, the label and the grid as they were, and a
    ''' TipoTitular other than the two cases only toggles the cursor.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        Select Case cAsociada.TipoTitular
            Case "CLIENTE"
                Dim _lClientes As New FormClientes
                _lClientes.modoCaptura = True
                _lClientes.ShowDialog()

                If _lClientes.clienteSeleccionado IsNot Nothing Then
                    cAsociada.TitularId = _lClientes.clienteSeleccionado.Item("Id")
                    LabelCliente.Text = _lClientes.clienteSeleccionado.Item("NombreRazon")
                    CargarDatos()
                End If
                _lClientes.Dispose()
            Case "PROVEEDOR"
                Dim _lProveedores As New FormProveedores
                _lProveedores.modoCaptura = True
                _lProveedores.ShowDialog()

                If _lProveedores.proveedorSeleccionado IsNot Nothing Then
                    cAsociada.TitularId = _lProveedores.proveedorSeleccionado.Item("Id")
                    LabelCliente.Text = _lProveedores.proveedorSeleccionado.Item("NombreRazon")
                    CargarDatos()
                End If
                _lProveedores.Dispose()
        End Select

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DtpDesde_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpDesde.CloseUp
        ' The ToShortDateString and CDate round trip drops the time of day, so only a change of
        ' calendar day reloads the data; only the drop-down calendar closing runs this check.
        If cAsociada.FechaInicio <> CDate(DtpDesde.Value.ToShortDateString) Then
            cAsociada.FechaInicio = CDate(DtpDesde.Value.ToShortDateString)
            CargarDatos()
        End If
    End Sub

    Private Sub Dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' An index of -1 means a header cell, which is ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim strColumn As String = Dgv.Columns(e.ColumnIndex).Name
            Select Case strColumn
                Case "DOCUMENTO"
                    LevantarDocumento()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Acts on Dgv.CurrentRow, which a double click sets to the clicked row. Each opened form is a
    ''' non-modal MDI child of FormMain, so several documents can be open at once.
    ''' </summary>
    Private Sub LevantarDocumento()
        Dim _grid As DataGridView = Dgv
        Dim iId As Integer = 0

        If _grid.CurrentRow Is Nothing Then
            Mensajin("REGISTRO NO SELECCIONADO")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        iId = _grid.CurrentRow.Cells("Id").Value
        If iId > 0 Then
            If cAsociada.TipoTitular = "CLIENTE" Then
                ' Only client tables have the EsAnticipo cell, which is why this check sits inside
                ' the client branch.
                If CStr(_grid.CurrentRow.Cells("EsAnticipo").Value) = "1" Then
                    Dim _formAnticipo As New FormDAnticipo

                    _formAnticipo.cFactura.entidad.Id = iId
                    _formAnticipo.MdiParent = FormMain
                    _formAnticipo.Name = "F" + iId.ToString
                    _formAnticipo.Show()
                Else
                    Dim _formFactura As New FormDFactura

                    _formFactura.cFactura.entidad.Id = iId
                    _formFactura.MdiParent = FormMain
                    _formFactura.Name = "F" + iId.ToString
                    _formFactura.Show()
                End If
            Else
                Dim _formCompra As New FormDCompra

                _formCompra.cCompra.entidad.Id = iId
                _formCompra.MdiParent = FormMain
                _formCompra.Name = "C" + iId.ToString
                _formCompra.Show()
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads with the current TitularId and FechaInicio, picking up changes made in document
    ''' forms opened from this grid.
    ''' </summary>
    Private Sub ButtonRefrescar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefrescar.Click
        Me.Cursor = Cursors.WaitCursor
        CargarDatos()
        Me.Cursor = Cursors.Default
    End Sub
End Class
