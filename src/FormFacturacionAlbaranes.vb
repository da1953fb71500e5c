''' <summary>
''' A customer is picked, that customer's delivery notes whose IdFactura is 0 are listed by date
''' range, and the checked ones are turned into preset lines for a new invoice form.
''' SeleccionarTitular stores the customer in localTitularId and localTitularNombre and calls
''' CargaDatos, which fills Dgv. GenerarColumnasGrid must run before any load, because rows are
''' added by position and the five selected columns must line up with the first five grid columns.
''' ButtonFacturar_Click reads the checked rows, builds the invoice lines through ClassAlbaran,
''' opens FormDFactura and closes this form. A double click opens one delivery note, and
''' RecargarDatos lets other forms trigger a reload.
''' </summary>
Public Class FormFacturacionAlbaranes

    ''' <summary>
    ''' Selected customer id, where 0 means none is selected: CargaDatos then refuses to query, and
    ''' the value is copied as the invoice's IdCliente.
    ''' </summary>
    Private localTitularId As Integer = 0
    Private localTitularNombre As String = ""

#Region "LA BARRA DEL MENSAJIN"
    ''' <summary>
    ''' Color True, the default, shows red and False shows GreenYellow. The timer is disabled before
    ''' it is enabled again, so each new message restarts the full interval before the tick hides
    ''' it.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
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
    ''' This is shared by the timer tick and by a click on the label, so the message goes away after
    ''' the timeout or at once on a click.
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
#End Region

    Private Sub FormFacturacionAlbaranes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '' inicialmente las preferencias referentes al color
        BackColor = My.Settings.ColorFormPrincipal
        ' Labels whose Tag is "0" keep their designer colour, and labels with no Tag get the
        ' setting because CStr(Nothing) is "".
        For Each c As Control In Me.Controls
            If TypeOf c Is Label AndAlso CStr(c.Tag) <> "0" Then c.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        For Each c As Control In PanelUp.Controls
            If TypeOf c Is Label AndAlso CStr(c.Tag) <> "0" Then c.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        GenerarColumnasGrid()
        Me.Location = New System.Drawing.Point(0, 0)
        ' The height fits inside the main form's client area, less the toolbar, the menu and a 30
        ' pixel margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30
    End Sub

    Private Sub ButtonSeleccionarTitular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionarTitular.Click
        SeleccionarTitular()
    End Sub
    ''' <summary>
    ''' FormClientes opens modally in capture mode. If the user cancels, clienteSeleccionado is
    ''' Nothing and the previous customer and grid stay as they were.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormClientes
        f.modoCaptura = True
        f.ShowDialog()
        If f.clienteSeleccionado IsNot Nothing Then
            localTitularId = f.clienteSeleccionado("Id")
            localTitularNombre = f.clienteSeleccionado("NombreRazon")
            LabelCliente.Text = localTitularNombre
            CargaDatos()
        End If
        f.Dispose()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub CargaDatos()
        Me.Cursor = Cursors.WaitCursor
        With Dgv
            ' The grid is cleared before validation, so a missing customer or bad dates leave it
            ' empty rather than showing stale rows.
            If .Rows.Count > 0 Then .Rows.Clear()
            '' si no hay titular no es posible facturar...
            If localTitularId = 0 Then
                Mensajin("FALTA TITULAR", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Dim cBD As New ClassBD
            Dim dt As New DataTable
            Dim fDesde As Date = Nothing
            Dim fHasta As Date = Nothing
            ' Going through ToShortDateString and CDate drops the time of day, so a picker value
            ' at 17:45 becomes midnight of that date before BETWEEN compares it.
            fDesde = CDate(DtpDesde.Value.ToShortDateString)
            fHasta = CDate(DtpHasta.Value.ToShortDateString)
            If fDesde > fHasta Then
                Mensajin("COMPROBAR FECHAS", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            cBD.listaParametros = New Dictionary(Of String, Object)
            cBD.comandoSql = "SELECT Id,NumDocumento,Fecha,Concepto,Total FROM D_ALBARANES WHERE"
            cBD.comandoSql &= " (IdCliente=@pIdCliente) AND (IdFactura=@pIdFactura)"
            cBD.comandoSql &= " AND (Fecha BETWEEN @pFecha1 AND @pFecha2)"
            cBD.listaParametros.Add("@pIdCliente", localTitularId)
            ' Only delivery notes with IdFactura 0 are listed.
            cBD.listaParametros.Add("@pIdFactura", 0)
            cBD.listaParametros.Add("@pFecha1", fDesde)
            cBD.listaParametros.Add("@pFecha2", fHasta)
            cBD.comandoSql &= " ORDER BY Fecha, Id"
            ' If dt is Nothing the grid simply stays empty, with no message.
            dt = cBD.EjecutarConsulta("", "", False, "")
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    ' ItemArray holds Id, NumDocumento, Fecha, Concepto and Total in SELECT order
                    ' and fills the first five columns. Marcar gets no value, so every row starts
                    ' unchecked.
                    .Rows.Add(dr.ItemArray)
                Next
            End If
        End With
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The six columns are built in a fixed order and only Marcar is editable. Id is hidden but is
    ''' read later by the invoicing and double-click handlers.
    ''' </summary>
    Private Sub GenerarColumnasGrid()
        Dim c As DataGridViewTextBoxColumn = Nothing
        With Dgv
            Dim dgvCellFont As Font
            ' Bold, underlined blue text marks the number cell, which the double click acts on.
            dgvCellFont = New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
            c = New DataGridViewTextBoxColumn
            c.Name = "Id"
            c.Visible = False
            .Columns.Add(c)
            c = New DataGridViewTextBoxColumn
            c.Name = "NumDocumento"
            c.HeaderText = "Número"
            With c
                .DefaultCellStyle.Font = dgvCellFont
                .DefaultCellStyle.ForeColor = Color.Blue
                .ReadOnly = True
            End With
            .Columns.Add(c)
            c = New DataGridViewTextBoxColumn
            c.Name = "Fecha"
            With c
                ' "d" shows a short date, and "N2" further down shows two decimals.
                .DefaultCellStyle.Format = "d"
                .Width = 75
                .ReadOnly = True
            End With
            .Columns.Add(c)
            c = New DataGridViewTextBoxColumn
            c.Name = "Concepto"
            c.Width = 200
            c.ReadOnly = True
            .Columns.Add(c)
            c = New DataGridViewTextBoxColumn
            c.Name = "Total"
            With c
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "N2"
                .Width = 100
                .ReadOnly = True
            End With
            .Columns.Add(c)
            Dim col As New DataGridViewCheckBoxColumn
            col.Name = "Marcar"
            col.HeaderText = ""
            col.Width = 30
            .Columns.Add(col)
        End With
    End Sub

    Private Sub ButtonEjecutarConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEjecutarConsulta.Click
        CargaDatos()
    End Sub

    Private Sub ButtonFacturar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFacturar.Click
        Dim grid As DataGridView = Dgv
        If grid.Rows.Count = 0 Then Exit Sub
        Dim listaAlbarnanes As New List(Of Hashtable)
        Me.Cursor = Cursors.WaitCursor
        For Each row As DataGridViewRow In grid.Rows
            ' An unset checkbox value converts to False through CBool, so only rows the user
            ' ticked are collected.
            If CBool(row.Cells("Marcar").Value) Then
                Dim myRow As New Hashtable From {{"Id", row.Cells("Id").Value}, _
                                    {"Numero", row.Cells("NumDocumento").Value}, _
                                    {"Fecha", row.Cells("Fecha").Value}}
                listaAlbarnanes.Add(myRow)
            End If
        Next
        ' Nothing is built and no form opens when no row is checked.
        If listaAlbarnanes.Count = 0 Then
            Mensajin("NINGÚN ALBARÁN MARCADO PARA FACTURAR", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim FormFactura As New FormDFactura
        FormFactura.cFactura.entidad.IdCliente = localTitularId
        Dim cAlbaran As New ClassAlbaran
        Dim dr As DataRow

        FormFactura.cFactura.entidad.LineasPreEstablecidas = New DataTable
        ' Clone copies the LINEAS_FACTURA schema without rows, replacing the empty DataTable
        ' assigned just above.
        FormFactura.cFactura.entidad.LineasPreEstablecidas = DScomun.Tables("LINEAS_FACTURA").Clone
        ' Each delivery note gives one heading line with zero amounts, Concepto like "ALBARÁN Nº
        ' 15 DE FECHA 01/02/2024" and LineaAlbaranPrincipal True, followed by copies of its own
        ' lines with LineaAlbaranPrincipal False. For example, two notes with 3 and 2 lines
        ' produce 7 preset rows, all carrying their IdAlbaran.
        For Each row As Hashtable In listaAlbarnanes
            ' One ClassAlbaran instance is reused, and setting Id chooses which note ObtenerLineas
            ' reads into tResp.
            cAlbaran.entidad.Id = row("Id")
            dr = FormFactura.cFactura.entidad.LineasPreEstablecidas.NewRow
            dr("Id") = 0
            dr("IdDocumento") = 0
            dr("IdArticulo") = 0
            dr("Codigo") = ""
            dr("Concepto") = String.Format("ALBARÁN Nº {0} DE FECHA {1}", CStr(row("Numero")), CStr(row("Fecha")))
            dr("Cantidad") = 1
            dr("PC") = 0
            dr("PVP") = 0
            dr("Descuento") = 0
            dr("Impuesto") = 0
            dr("Importe") = 0
            dr("Detalles") = ""
            dr("IdOperario") = UsuarioApp.Id
            dr("IdAlbaran") = cAlbaran.entidad.Id
            dr("LineaAlbaranPrincipal") = True
            dr("IdBonoDetalle") = 0
            dr("ContraIdBonoDetalle") = 0
            dr("IdTarjetaRegalo") = 0
            FormFactura.cFactura.entidad.LineasPreEstablecidas.Rows.Add(dr)

            ''ENTONCES LEEMOS LOS DATOS DE LAS LINEAS DE ESTE ALBARAN
            If cAlbaran.ObtenerLineas() Then
                If cAlbaran.tResp.Rows.Count > 0 Then
                    For Each drLinea As DataRow In cAlbaran.tResp.Rows
                        dr = FormFactura.cFactura.entidad.LineasPreEstablecidas.NewRow
                        dr("Id") = 0
                        dr("IdDocumento") = 0
                        ' Amounts are converted to Single and ids to Integer as they are copied
                        ' into the invoice table.
                        dr("IdArticulo") = CInt(drLinea("IdArticulo"))
                        dr("Codigo") = CStr(drLinea("Codigo"))
                        dr("Concepto") = CStr(drLinea("Concepto"))
                        dr("Cantidad") = CSng(drLinea("Cantidad"))
                        dr("PC") = CSng(drLinea("PC"))
                        dr("PVP") = CSng(drLinea("PVP"))
                        dr("Descuento") = CSng(drLinea("Descuento"))
                        dr("Impuesto") = CSng(drLinea("Impuesto"))
                        dr("Importe") = CSng(drLinea("Importe"))
                        dr("Detalles") = CStr(drLinea("Detalles"))
                        dr("IdOperario") = UsuarioApp.Id
                        dr("IdAlbaran") = cAlbaran.entidad.Id
                        dr("LineaAlbaranPrincipal") = False
                        dr("IdBonoDetalle") = 0
                        dr("ContraIdBonoDetalle") = 0
                        dr("IdTarjetaRegalo") = 0

                        FormFactura.cFactura.entidad.LineasPreEstablecidas.Rows.Add(dr)
                    Next
                Else
                    ' A note with no lines aborts the whole run just like a failed read: the
                    ' invoice form is never shown and the rows built so far are dropped.
                    Mensajin("HA FALLADO EL TRASPASO DE ALBARANES A LA FACTURA", True)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Else
                Mensajin("HA FALLADO EL TRASPASO DE ALBARANES A LA FACTURA", True)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If


        Next

        ' quienLlama tells FormDFactura where it was opened from. It is shown as an MDI child of
        ' FormMain, and then this form closes.
        FormFactura.quienLlama = "FACTURACION_DE_ALBARANES"
        FormFactura.MdiParent = FormMain
        FormFactura.Show()
        Me.Close()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ''DOBLE CLICK EN LA LINEA
        Dim grid As DataGridView = CType(sender, DataGridView)
        ' A header double click arrives with RowIndex -1 and is ignored.
        If e.RowIndex <= -1 Then
            Exit Sub
        End If
        ''ENSEÑAR EL ALBARAN (formulario)
        Dim f As New FormDAlbaran
        f.quienLlama = "FACTURACION_DE_ALBARANES"
        ' The Id comes from CurrentRow, which a double click on a cell has already moved to that
        ' row.
        f.cAlbaran.entidad.Id = CInt(grid.CurrentRow.Cells("Id").Value)
        f.MdiParent = FormMain
        ' The form is named "A" followed by the delivery note Id.
        f.Name = "A" & grid.CurrentRow.Cells("Id").Value.ToString
        f.Show()

    End Sub

    ''' <summary>
    ''' This is public so other forms can refresh the list. It reruns CargaDatos with the stored
    ''' customer and the current picker dates.
    ''' </summary>
    Public Sub RecargarDatos()
        CargaDatos()
    End Sub
End Class
