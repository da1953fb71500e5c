''' <summary>
''' Shows the stock movements of one chosen article over a date range, merging its sales and
''' purchase movements into one grid sorted by date and totalling units in and out. On load the form
''' takes the main form's colours and height, presets the range to the last month, and builds the
''' grid columns once. Picking an article through a modal selection form stores its Id and loads the
''' data, and the refresh button reloads with the current dates. The article Id stays 0 until an
''' article is picked, which blocks loading. Double-clicking a Documento cell opens that invoice or
''' purchase inside the main form.
''' </summary>
Public Class FormAlmacenMovimientos

    ''' <summary>
    ''' Zero means no article is picked yet, and CargarDatos refuses to query in that case.
    ''' </summary>
    Private articuloId As Integer = 0
    ''' <summary>
    ''' Set after the first successful load so that FormatearGrid runs only once.
    ''' </summary>
    Private gridFormateada As Boolean = False
    ''' <summary>
    ''' Its dsBD dataset holds the two movement tables that the ObtenerMovimientos calls fill. The
    ''' same object is reused on every load.
    ''' </summary>
    Private cAsociada As ClassAlmacen = New ClassAlmacen

    '' <summary>
    ''   Muestra en el mensajin de pantalla
    ''  un mensaje determinado
    '' </summary>
    '' <param name="Mensaje">Mensaje a mostrar </param>
    '' <param name="Color">si=rojo ; no=verde</param>
    '' <remarks></remarks>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Turning the timer off and on again restarts its countdown, so a new message gets the
        ' full interval instead of being cleared by a tick left over from the previous message.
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
    ''' Both the timer tick and a click on the label call this, so a message disappears after the
    ''' interval or as soon as it is clicked.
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


    Private Sub FormAlmacenMovimientos_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim myControl As Control


        Me.Cursor = Cursors.WaitCursor

        Me.BackColor = My.Settings.ColorFormPrincipal
        '
        '---COLOR DE LAS LABELS COMO ES DEBIDO
        For Each myControl In Me.Controls
            If TypeOf (myControl) Is Label Then
                If CStr(myControl.Tag) <> "0" Then
                    myControl.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        '
        '---LAS DE EL PANELUP
        For Each myControl In PanelUp.Controls
            If TypeOf (myControl) Is Label Then
                If CStr(myControl.Tag) <> "0" Then
                    myControl.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        '
        For Each myControl In PanelDown.Controls
            If TypeOf (myControl) Is Label Then
                If CStr(myControl.Tag) <> "0" Then
                    myControl.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        '
        Me.Left = 0
        Me.Top = 0
        ' Fits the form under the main form's toolbar and menu with a 30 pixel margin.
        Me.Height = My.Forms.FormMain.ClientSize.Height _
                    - My.Forms.FormMain.ToolStrip1.Height _
                    - My.Forms.FormMain.MenuStrip1.Height _
                    - 30

        ' Converting to a short date string and back drops the time of day. For example, at 10:30
        ' on 15 March the range becomes 15 February 00:00 to 15 March 00:00.
        DtpDesde.Value = DateAdd(DateInterval.Month, -1, CDate(Now.ToShortDateString))   '' Ahora menos un mes
        DtpHasta.Value = CDate(Now.ToShortDateString)

        GenerarColumnasGrid()

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub ButtonSeleccionarArticulo_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarArticulo.Click
        Me.Cursor = Cursors.WaitCursor
        '
        Dim formSeleccion As FormAlmacen = New FormAlmacen

        ' RegistroSeleccionado stays Nothing if the dialog closes without a choice, so the article
        ' already shown is kept.
        formSeleccion.quienLlama = "VENTAS"
        formSeleccion.modoCaptura = True
        formSeleccion.ShowDialog()
        If (formSeleccion.RegistroSeleccionado IsNot Nothing) Then
            articuloId = CInt(formSeleccion.RegistroSeleccionado.Cells("Id").Value)
            LabelArticulo.Text = CStr(formSeleccion.RegistroSeleccionado.Cells("Descripcion").Value)
            CargarDatos()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its selection has been read.
        formSeleccion.Dispose()
        '
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks the article and dates, fetches sales and then purchases, merges and sorts them, and
    ''' rewrites the grid and totals. Any failed check or fetch shows a red message and returns
    ''' before the grid is touched.
    ''' </summary>
    Private Sub CargarDatos()
        If (articuloId = 0) Then
            Mensajin("SELECCIONE EL ARTÍCULO", True)
            Exit Sub
        End If
        If (DtpDesde.Value > DtpHasta.Value) Then
            Mensajin("LA FECHA DESDE NO PUEDE SER POSTERIOR A LA FECHA HASTA", True)
            Exit Sub
        End If
        If (cAsociada.ObtenerMovimientosVentas(DtpDesde.Value, DtpHasta.Value, articuloId) = False) Then
            Mensajin("NO SE HA PODIDO OBTENER LOS DATOS", True)
            Exit Sub
        End If
        If (cAsociada.ObtenerMovimientosCompras(DtpDesde.Value, DtpHasta.Value, articuloId) = False) Then
            Mensajin("NO SE HA PODIDO OBTENER LOS DATOS", True)
            Exit Sub

        End If
        Dim dtResultado As DataTable = New DataTable
        Using dtResultado

            ' Clone copies only the schema of the sales table. Purchase rows are added by
            ' position, so both tables need the same column order.
            dtResultado = cAsociada.dsBD.Tables("MOVIMIENTOS_ARTICULOS_VENTAS").Clone()
            For Each myRow As DataRow In cAsociada.dsBD.Tables("MOVIMIENTOS_ARTICULOS_VENTAS").Rows
                dtResultado.Rows.Add(myRow.ItemArray)
            Next
            For Each myRow As DataRow In cAsociada.dsBD.Tables("MOVIMIENTOS_ARTICULOS_COMPRAS").Rows
                dtResultado.Rows.Add(myRow.ItemArray)
            Next
            '
            Dim vistaOrdenada As DataView = New DataView(dtResultado)
            ' Sorting by Fecha interleaves sales and purchases in date order.
            vistaOrdenada.Sort = "Fecha"
            Dim cantidad As Integer = 0
            Dim entradas As Integer = 0
            Dim salidas As Integer = 0
            '
            '--borramos lo que pudiera haber
            '
            If (Dgv.Rows.Count > 0) Then Dgv.Rows.Clear()
            '
            For Each vistaFila As DataRowView In vistaOrdenada
                ' An "F" document counts as an exit. For example, F with Cantidad 5 becomes -5 and
                ' adds 5 to salidas, while C with 3 stays +3 and adds 3 to entradas. A stored
                ' negative on any other document also counts as an exit, and zero counts in
                ' neither total.
                Dim signo As String = Mid(CStr(vistaFila("Documento")), 1, 1)
                cantidad = CInt(vistaFila("Cantidad"))

                If (signo = "F") Then
                    cantidad = cantidad * -1
                End If
                '
                If (cantidad < 0) Then
                    salidas = salidas + Math.Abs(cantidad)
                ElseIf (cantidad > 0) Then
                    entradas = entradas + Math.Abs(cantidad)
                End If
                ' The signed value is written into the merged row so the grid shows outgoing units
                ' as negative numbers.
                vistaFila.Row.Item("Cantidad") = cantidad

                ' The values go into the grid by position, in this order: IdDocumento, Fecha,
                ' Documento, Cantidad, IdArticulo. The merged table's columns must match that
                ' order.
                Dgv.Rows.Add(vistaFila.Row.ItemArray)
            Next
            '
            LabelEntradas.Text = entradas.ToString
            LabelSalidas.Text = salidas.ToString
        End Using
        '
        If (gridFormateada = False) Then
            FormatearGrid()
        End If

    End Sub

    Private Sub FormatearGrid()
        gridFormateada = True
    End Sub


    Private Sub GenerarColumnasGrid()

        With Dgv
            Dim newColumn As DataGridViewTextBoxColumn = Nothing
            ' Bold and underlined blue text marks the Documento cells that open their document on
            ' double-click.
            Dim fuente As System.Drawing.Font = New Font(.DefaultCellStyle.Font, (FontStyle.Bold Or FontStyle.Underline))

            newColumn = New DataGridViewTextBoxColumn()
            newColumn.Name = "IdDocumento"
            newColumn.Visible = False
            .Columns.Add(newColumn)

            newColumn = New DataGridViewTextBoxColumn()
            newColumn.Name = "Fecha"
            ' "d" shows dates as short dates without the time.
            newColumn.DefaultCellStyle.Format = "d"
            .Columns.Add(newColumn)

            newColumn = New DataGridViewTextBoxColumn()
            newColumn.Name = "Documento"
            With newColumn
                .DefaultCellStyle.Font = fuente
                .DefaultCellStyle.ForeColor = Color.Blue
            End With
            .Columns.Add(newColumn)


            newColumn = New DataGridViewTextBoxColumn()
            newColumn.Name = "Cantidad"
            newColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Add(newColumn)


            newColumn = New DataGridViewTextBoxColumn()
            newColumn.Name = "IdArticulo"
            newColumn.Visible = False
            .Columns.Add(newColumn)
            '
        End With

    End Sub

    Private Sub ButtonRefrescar_Click(sender As Object, e As EventArgs) Handles ButtonRefrescar.Click
        '
        Me.Cursor = Cursors.WaitCursor
        '
        CargarDatos()
        '
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' A RowIndex or ColumnIndex of -1 is a header cell, so header double-clicks are ignored.
        If (e.RowIndex > -1) And (e.ColumnIndex > -1) Then
            Dim nombreColumna As String = Dgv.Columns(e.ColumnIndex).Name

            Select Case nombreColumna
                Case "Documento"
                    LevantarDocumento()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Uses CurrentRow, which the double-click has already moved to the clicked row. Nothing opens
    ''' for an Id of 0 or less, or for any first letter other than F or C.
    ''' </summary>
    Private Sub LevantarDocumento()
        With Dgv
            Dim id As Integer = 0
            Dim nombreDocumento As String = ""
            '
            If (.CurrentRow Is Nothing) Then
                Mensajin("REGISTRO NO SELECCIONADO", True)
                Exit Sub
            End If
            '
            Me.Cursor = Cursors.WaitCursor
            '
            id = CInt(.CurrentRow.Cells("IdDocumento").Value)
            nombreDocumento = Mid(CStr(.CurrentRow.Cells("Documento").Value), 1, 1)
            If (id > 0) Then
                If (nombreDocumento = "F") Then
                    Dim formFactura As FormDFactura = New FormDFactura
                    ' The entity Id is set before Show, so the invoice form already has it when it
                    ' appears.
                    formFactura.cFactura.entidad.Id = id
                    formFactura.MdiParent = My.Forms.FormMain
                    ' The name is the letter plus the Id, for example "F123". An invoice and a
                    ' purchase with the same number therefore get different names.
                    formFactura.Name = "F" + id.ToString
                    formFactura.Show()
                ElseIf (nombreDocumento = "C") Then
                    Dim formCompra As FormDCompra = New FormDCompra
                    formCompra.cCompra.entidad.Id = id
                    formCompra.MdiParent = My.Forms.FormMain
                    formCompra.Name = "C" + id.ToString
                    formCompra.Show()
                End If
            End If

            '
            Me.Cursor = Cursors.Default
        End With

    End Sub

End Class
