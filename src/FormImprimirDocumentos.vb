' Lists documents from the V_DOCUMENTOS_IMPRIMIR view for a date range, optionally narrowed by
' invoice state and operator, and prints the ticked rows on a chosen printer. A date search, or a
' user choice in either combo, goes through IniciarCargarDatos, which checks the range and calls
' CargarDatos. CargarDatos rebuilds tRegistros, appends the editable Imprimir column and binds it
' to Dgv. The print button reloads each ticked row's invoice through ClassFactura, copies it into
' a ClassImpresion and calls InicializarA4. Status messages go through Mensajin and are hidden by
' the timer or by clicking them.
Imports System.Drawing.Printing

Public Class FormImprimirDocumentos
    ''' <summary>
    ''' Set by the caller before the form loads; when True the type combo is shown and its value
    ''' picks the filter in CargarDatos, otherwise the type stays empty.
    ''' </summary>
    Public mostrarCombo As Boolean = False
    ''' <summary>
    ''' Replaced on every successful search and used as the grid's data source.
    ''' </summary>
    Dim tRegistros As DataTable = Nothing
    ''' <summary>
    ''' Guards FormatearGrid so it runs only after the first load that returns a table.
    ''' </summary>
    Dim gridFormateada As Boolean = False
    Dim TablaOperariosParaCombo As DataTable = Nothing

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub PararMensajin()
        'Detener y ocultar mensaje
        TimerMensajin.Enabled = False
        LabelMensajin.Visible = False
    End Sub

    ''' <summary>
    ''' tipoColor 0 gives red for errors and any other value gives green; BringToFront lets the
    ''' label sit over the grid, and enabling the timer lets TimerMensajin_Tick hide it later.
    ''' </summary>
    Private Sub Mensajin(ByVal mensaje As String, ByVal tipoColor As Byte)
        LabelMensajin.Text = mensaje

        'color: 0 rojo y no 0 verde
        If tipoColor = 0 Then
            LabelMensajin.ForeColor = Color.Red
        Else
            LabelMensajin.ForeColor = Color.GreenYellow
        End If

        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True

        'iniciar timer
        TimerMensajin.Enabled = True
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormImprimirDocumentos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Ancho y alto
        Me.Location = New System.Drawing.Point(0, 0)
        ' Height fits FormMain's client area less its tool strip, its menu strip and a 30-pixel
        ' margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        'FECHAS
        DtpDesde.Value = Now.ToShortDateString
        DtpHasta.Value = Now.ToShortDateString

        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so no search runs
        ' during load.
        If mostrarCombo Then
            LabelLeyendaTipo.Visible = True
            ComboBoxTipo.Visible = True
            ComboBoxTipo.SelectedIndex = 1
        Else
            LabelLeyendaTipo.Visible = False
            ComboBoxTipo.Visible = False
            ComboBoxTipo.SelectedIndex = 0
        End If

        CargarOperariosCombo()

        LabelNumRegistros.Text = ""
        ' Fills the printer combo with installed printer names, then preselects the default
        ' printer, which a new PrinterSettings reports.
        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            ComboBoxImpresoras.Items.Add(PrinterSettings.InstalledPrinters.Item(i))
        Next
        Dim pSs As New PrinterSettings
        ComboBoxImpresoras.SelectedItem = pSs.PrinterName
    End Sub

    Private Sub BtnBuscaRangoFechas_Click(sender As Object, e As EventArgs) Handles BtnBuscaRangoFechas.Click
        IniciarCargarDatos()
    End Sub

    ''' <summary>
    ''' Shared entry for the search button and both combos; e.g. Desde on the 10th and Hasta on the
    ''' 9th shows the red message, runs no query and leaves the previous grid as it was.
    ''' </summary>
    Private Sub IniciarCargarDatos()
        ' Inicio busqueda
        'Verifico que el rango de fechas sea válido
        If DateTime.Compare(DtpDesde.Value, DtpHasta.Value) > 0 Then
            'FECHA HASTA ANTERIOR A FECHA DESDE
            Mensajin("LA FECHA HASTA NO PUEDE SER ANTERIOR A LA DESDE", 0)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        If Not CargarDatos() Then
            Mensajin("ERROR AL RECUPERAR LOS DATOS", 0)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a parameterised query whose WHERE clause depends on the type and operator, runs it
    ''' through ClassBD and returns False only when EjecutarConsulta gives Nothing.
    ''' </summary>
    Private Function CargarDatos() As Boolean
        Dim sentenciaSql As String
        Dim parametros As Dictionary(Of String, Object)
        Dim BD As New ClassBD
        Dim fecha1 As Date = DtpDesde.Value
        Dim fecha2 As Date = DtpHasta.Value

        Dim tipo As String = ""
        Dim suma As Single = 0

        If mostrarCombo Then
            ' tipo stays empty when the combo is hidden, which selects the first branch below.
            tipo = ComboBoxTipo.SelectedItem
        End If

        'Comisionista
        Dim idOperario As Integer = ComboBoxOperarios.SelectedValue


        If String.IsNullOrEmpty(tipo) Then
            'SIN TIPO
            sentenciaSql = "SELECT * FROM V_DOCUMENTOS_IMPRIMIR WHERE (Fecha BETWEEN @pFecha1 AND @pFecha2)"
            sentenciaSql &= " AND (NumFactura<>@pNumFactura)"
            parametros = New Dictionary(Of String, Object)
            parametros.Add("@pFecha1", fecha1)
            parametros.Add("@pFecha2", fecha2)
            parametros.Add("@pNumFactura", String.Empty)
            If idOperario > 0 Then
                sentenciaSql &= " AND (IdOperario=@pComisionistaId)"
                parametros.Add("@pComisionistaId", idOperario)
            End If
        ElseIf tipo = "TODO" Then
            sentenciaSql = "SELECT * FROM V_DOCUMENTOS_IMPRIMIR WHERE Fecha BETWEEN @pFecha1 AND @pFecha2"
            parametros = New Dictionary(Of String, Object)
            parametros.Add("@pFecha1", fecha1)
            parametros.Add("@pFecha2", fecha2)
            If idOperario > 0 Then
                sentenciaSql &= " AND (IdOperario=@pComisionistaId)"
                parametros.Add("@pComisionistaId", idOperario)
            End If
        Else
            ' CON FACTURA
            sentenciaSql = "SELECT * FROM V_DOCUMENTOS_IMPRIMIR WHERE (Fecha BETWEEN @pFecha1 AND @pFecha2)"
            parametros = New Dictionary(Of String, Object)
            parametros.Add("@pFecha1", fecha1)
            parametros.Add("@pFecha2", fecha2)
            ' CON FACTURA keeps rows with a non-empty number and SIN FACTURA rows with an empty
            ' one, both against the empty string bound below.
            If tipo = "CON FACTURA" Then
                sentenciaSql &= " AND (NumFactura<>@pFactura)"
            ElseIf tipo = "SIN FACTURA" Then
                sentenciaSql &= " AND (NumFactura=@pFactura)"
            End If
            parametros.Add("@pFactura", String.Empty)
            If idOperario > 0 Then
                sentenciaSql &= " AND (IdOperario=@pComisionistaId)"
                parametros.Add("@pComisionistaId", idOperario)
            End If

        End If
        sentenciaSql &= " ORDER BY Id"

        BD.comandoSql = sentenciaSql
        BD.listaParametros = New Dictionary(Of String, Object)
        BD.listaParametros = parametros
        tRegistros = New DataTable
        ' A Nothing result is the only failure signal this function checks.
        tRegistros = BD.EjecutarConsulta("", "", False, "")

        If Not tRegistros Is Nothing Then
            'Crear columna IMPRIMIR
            Dim column As New DataColumn
            ' Imprimir exists only in the fetched table, so it starts as DBNull on every row; the
            ' print handler skips DBNull rows and the mark-all handler replaces DBNull with a
            ' Boolean.
            column.ColumnName = "Imprimir"
            column.DataType = Type.GetType("System.Boolean")
            tRegistros.Columns.Add(column)

            'Completar Datagridview
            Dgv.DataSource = tRegistros

            If Not gridFormateada Then FormatearGrid()

            ' Compute runs only when there are rows; an empty result leaves suma at 0, shown with
            ' two decimals.
            If tRegistros.Rows.Count > 0 Then
                suma = tRegistros.Compute("SUM(Total)", Nothing)
            End If
            LabelSuma.Text = FormatNumber(suma, 2)
            LabelNumRegistros.Text = String.Format("Nº registros: {0}", tRegistros.Rows.Count.ToString)

            Return True
        Else
            LabelNumRegistros.Text = ""
            Return False
        End If

    End Function

    ''' <summary>
    ''' Hides the key columns, formats date and currency, styles NumDocumento as a link for the
    ''' double-click handler and makes every column read-only except the last.
    ''' </summary>
    Private Sub FormatearGrid()
        Dgv.Columns("Id").Visible = False
        Dgv.Columns("IdOperario").Visible = False

        'FECHA
        Dgv.Columns("Fecha").DefaultCellStyle.Format = "d"

        'TOTAL
        Dgv.Columns("Total").DefaultCellStyle.Format = "c"
        Dgv.Columns("Total").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        'Num Documento con estilo enlace
        Dim fn As New Font("Courier", Dgv.DefaultCellStyle.Font.Size, FontStyle.Underline)
        Dgv.Columns("NumDocumento").DefaultCellStyle.Font = fn
        Dgv.Columns("NumDocumento").DefaultCellStyle.ForeColor = Color.Blue

        'Bloquear todas las celdas salvo la última columna
        For icol As Integer = 0 To Dgv.Columns.Count - 2
            Dgv.Columns(icol).ReadOnly = True
        Next

        gridFormateada = True
    End Sub

    Private Sub CargarOperariosCombo()
        'Coge los valores del diccionario y carga el combo de operarios
        Dim dic As New Dictionary(Of Integer, String)
        dic.Add(0, "TODOS")
        For Each de As KeyValuePair(Of Integer, String) In dicUsuariosAcceso
            dic.Add(de.Key, de.Value)
        Next
        ' The BindingSource exposes the dictionary's KeyValuePair items, so Value is displayed and
        ' Key becomes SelectedValue.
        Dim bs As New BindingSource(dic, Nothing)
        ComboBoxOperarios.DataSource = bs
        ComboBoxOperarios.DisplayMember = "Value"
        ComboBoxOperarios.ValueMember = "Key"
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, so filling or preselecting the combos
    ''' in code never starts a query.
    ''' </summary>
    Private Sub ComboBoxOperarios_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxOperarios.SelectionChangeCommitted
        IniciarCargarDatos()
    End Sub

    Private Sub ComboBoxTipo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxTipo.SelectionChangeCommitted
        IniciarCargarDatos()
    End Sub

    Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        'Si se ha pulsado en un control dentro de una fila
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim nomCol As String = Dgv.Columns(e.ColumnIndex).Name
            'Verificar que se ha hecho doble click en la columna NumDocumento
            If nomCol = "NumDocumento" Then
                LevantarDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each ticked row is handled on its own: its invoice is reloaded by Id, holder data, lines,
    ''' totals and tax bases are copied into a new ClassImpresion, and InicializarA4 is called with
    ''' the ORIGINAL copy on the chosen printer.
    ''' </summary>
    Private Sub ButtonImprimirSeleccionadas_Click(sender As Object, e As EventArgs) Handles ButtonImprimirSeleccionadas.Click
        Me.Cursor = Cursors.WaitCursor
        Dim HayAImprimir As Boolean = False

        'COMPROBAR IMPRESORA SELECCIONADA
        If String.IsNullOrEmpty(ComboBoxImpresoras.SelectedItem) Then
            Mensajin("SELECCIONE IMPRESORA", 0)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        With Dgv
            For Each row As DataGridViewRow In .Rows
                ' Rows are also skipped when ObtenerDocumento returns False or the tax base list
                ' comes back as Nothing.
                If Not IsDBNull(row.Cells("Imprimir").Value) Then
                    If CBool(row.Cells("Imprimir").Value) Then
                        'Leer o instanciar TICKET
                        Dim oTicket As New ClassFactura
                        oTicket.entidad.Id = row.Cells("Id").Value
                        'LEER el TICKET
                        If oTicket.ObtenerDocumento() Then
                            'Instanciar el documento
                            Dim oD As New ClassImpresion
                            oD.impresoraDestino = ComboBoxImpresoras.SelectedItem

                            'CARGAR EL DOCUMENTO
                            Dim sl As New SortedList
                            ' IdCliente 0 or less prints CONTADO with five empty fields, so the
                            ' printing class gets keys 1 to 6 in both cases.
                            If oTicket.entidad.IdCliente > 0 Then
                                sl.Add(1, oTicket.entidadTitular.Nif)
                                sl.Add(2, oTicket.entidadTitular.NombreRazon)
                                sl.Add(3, oTicket.entidadTitular.Direccion)
                                sl.Add(4, oTicket.entidadTitular.Postal)
                                sl.Add(5, oTicket.entidadTitular.Localidad)
                                sl.Add(6, oTicket.entidadTitular.Provincia)
                            Else
                                sl.Add(1, "CONTADO")
                                sl.Add(2, "")
                                sl.Add(3, "")
                                sl.Add(4, "")
                                sl.Add(5, "")
                                sl.Add(6, "")
                            End If


                            oD.entidad.Documento = oTicket.entidad.NumDocumento
                            oD.entidad.Factura = oTicket.entidad.NumFactura
                            oD.entidad.TipoDoc = "F"
                            oD.entidad.ListaTitular = sl
                            oD.entidad.Lineas = New DataTable
                            oD.entidad.Lineas = oTicket.entidad.LineasDocumento
                            oD.entidad.Notas = oTicket.entidad.NotasPublicas
                            oD.entidad.PorDescuento = oTicket.entidad.PorDescuento
                            ' Retention comes from the global gPorIRPF, not from the document.
                            oD.entidad.PorRetencion = gPorIRPF
                            oD.entidad.Total = oTicket.entidad.Total
                            oD.entidad.Pendiente = oTicket.entidad.Pendiente
                            oD.entidad.Fecha = oTicket.entidad.Fecha

                            oD.entidad.ListaBasesImponibles = New List(Of ClassBaseImponible)

                            Dim lb As New List(Of ClassBaseImponible)
                            'Extraer Bases imponibles del documento
                            lb = oTicket.ObtenerListaBasesImponibles(oTicket.entidad.Id)
                            If Not lb Is Nothing Then
                                oD.entidad.ListaBasesImponibles = lb

                                'Lanzar el o los documentos
                                oD.queImprimir = "ORIGINAL"

                                ' Slashes become hyphens, e.g. A/12 gives A-12 as the document
                                ' name.
                                oD.NombreDocumento = oTicket.entidad.NumFactura.Replace("/", "-")
                                oD.InicializarA4()

                                ' Set only after InicializarA4 is called, so the message below
                                ' also shows when every ticked row failed to load.
                                HayAImprimir = True
                            End If
                        End If
                    End If
                End If
            Next

        End With

        If Not HayAImprimir Then
            'Sin registros marcados para imprimir
            Mensajin("SIN DOCUMENTOS MARCADOS PARA IMPRIMIR", 0)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CheckBoxMarcar_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMarcar.CheckedChanged
        ' Both branches leave Imprimir equal to the checkbox state, so ticking marks every listed
        ' row and unticking clears them all.
        For Each row As DataGridViewRow In Dgv.Rows
            If IsDBNull(row.Cells("Imprimir").Value) Then
                If CheckBoxMarcar.Checked Then
                    row.Cells("Imprimir").Value = True
                Else
                    row.Cells("Imprimir").Value = False
                End If
            Else
                ' Rows that already hold a value are also set to the checkbox state.
                row.Cells("Imprimir").Value = CheckBoxMarcar.Checked
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the current row's invoice as an MDI child of FormMain, passing its Id in cFactura and
    ''' naming the window F plus the id, e.g. F57.
    ''' </summary>
    Private Sub LevantarDocumento()
        Dim Grid As DataGridView = Dgv
        If Grid.CurrentRow Is Nothing Then
            Mensajin("REGISTRO NO SELECCIONADO", 0)
            Exit Sub
        End If

        'Meto reloj de arena
        Me.Cursor = Cursors.WaitCursor

        Dim idDocumento As Integer = Grid.CurrentRow.Cells("Id").Value
        ' An id of 0 or less opens nothing but still restores the cursor.
        If idDocumento > 0 Then
            'Llamada al detalle de facturas
            Dim f As New FormDFactura
            f.quienLlama = "IMPRIMIR_DOCUMENTOS"
            f.cFactura.entidad.Id = idDocumento
            f.MdiParent = FormMain
            f.Name = "F" & idDocumento.ToString
            f.Show()
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
