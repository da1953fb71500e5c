' Shows a tax settlement for a date range, either output taxes when tipo is "REPERCUTIDO" or input
' taxes otherwise. It lists the documents that ClassImpuestos.ObtenerImpuestos loads into its
' dataset and adds one summary row per rate in lisImpuestos. Load applies colours, size and a
' default range, then calls CargarDatos; the refresh button calls CargarDatos again with the
' chosen dates. Load, CargarDatos and Shown share flags: cargaDatosInicial lets Shown close the
' form after a failed first load, and iniciandoForm keeps summary-row styling in Shown during
' startup. Double-clicking a document opens its form, and printing copies the grid into a detached
' DataGridView for ClasePrintDGV.
Option Explicit On

Public Class FormImpuestos
    ''' <summary>
    ''' The caller must set this before the form loads. "REPERCUTIDO" selects output taxes and any
    ''' other value selects input taxes; the value is also passed unchanged to ObtenerImpuestos.
    ''' </summary>
    Public tipo As String = ""
    Private ReadOnly cAsociada As New ClassImpuestos
    ''' <summary>
    ''' Set by FormatearGrid so the column layout is applied on the first successful load and not on
    ''' every refresh.
    ''' </summary>
    Private gridFormateada As Boolean = False
    ''' <summary>
    ''' Becomes False only when the load-time CargarDatos fails, so that Shown can report the error
    ''' and close the form.
    ''' </summary>
    Private cargaDatosInicial As Boolean = True
    ''' <summary>
    ''' Row count of the query result taken before summary rows are appended, so it counts documents
    ''' only; zero skips both the totals and the summary-row styling.
    ''' </summary>
    Private numRegistros As Integer = 0
    ''' <summary>
    ''' Stays True until Shown has run; while it is set, CargarDatos leaves summary-row styling to
    ''' Shown.
    ''' </summary>
    Private iniciandoForm As Boolean = True

#Region "Mensajes"
    ''' <summary>
    ''' Color True shows the text in red and False in green-yellow. The timer is disabled before it
    ''' is re-enabled, which restarts the countdown so a new message gets the full timer interval
    ''' and not what was left of the previous one.
    ''' </summary>
    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
        '--------------------------------------------------------------------------------------------
        'Objeto: Mostrar un mensaje durante 10 segundos
        '
        'Entrada: Mensaje -> El mensaje a mostrar
        'Salida: 
        '
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color = True Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        ' Raises the label above the grid and panels so the message is not hidden behind them.
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub
    ''' <summary>
    ''' Called when the timer ticks or the user clicks the label. Disabling the timer keeps it from
    ''' firing again after the message is gone.
    ''' </summary>
    Private Sub PararMensajin()
        '--------------------------------------------------------------------------------------------
        'Objeto: Parar los mensajes que se muestren
        '
        'Entrada: 
        'Salida: 
        '
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(sender As Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub
#End Region

#Region "Form"
    Private Sub FormImpuestos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        '--------------------------------------------------------------------------------------------
        'Objeto: Establecer los controles del formulario y establecer los datos personalizados
        '
        'Entrada: sender -> Control que activa el evento
        '         e -> Parámetro del evento
        'Salida: 
        '
        Me.BackColor = My.Settings.ColorFormPrincipal
        ' Labels whose Tag is "0" keep their designer colour. An unset Tag converts to an empty
        ' string, so untagged labels are recoloured. Only direct children are scanned, which is
        ' why the two panels have their own loops.
        For Each c As Control In Me.Controls 'Establecer color de las etiquetas del formulario
            If TypeOf (c) Is Label Then
                If CStr(c.Tag) <> "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next

        For Each cPU As Control In PanelUp.Controls 'Establecer color de las etiquetas del panel supepior
            If TypeOf (cPU) Is Label Then
                If CStr(cPU.Tag) <> "0" Then
                    cPU.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next

        For Each cPC As Control In PanelDown.Controls 'Establecer color de las etiquetas del panel inferior
            If TypeOf (cPC) Is Label Then
                If CStr(cPC.Tag) <> "0" Then
                    cPC.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        
        Me.Left = 0 'Establecemos la posición del formulario en pantalla
        Me.Top = 0
        ' Fits the form inside FormMain's client area below its tool strip and menu strip, with a
        ' 30-pixel margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30 'Establecemos la altura del formulario
        ' The default range covers the three full months before the current one. A run on any day
        ' of month 5 gives the first of month 2 up to the first of month 4, and
        ' AddMonths(1).AddDays(-1) then moves that end date to the last day of month 4, whatever
        ' the month's length.
        Dim FechaDesdeAux As Date = DateAdd(DateInterval.Month, -3, Now)
        Dim FechaHastaAux As Date = DateAdd(DateInterval.Month, -1, Now)
        Dim FechaDesde As New Date(FechaDesdeAux.Year, FechaDesdeAux.Month, 1)
        Dim FechaHasta As New Date(FechaHastaAux.Year, FechaHastaAux.Month, 1)
        FechaHasta = FechaHasta.AddMonths(1).AddDays(-1)
        DtpDesde.Value = FechaDesde
        DtpHasta.Value = FechaHasta

        If tipo = "REPERCUTIDO" Then
            Me.Text = "Liquidación de impuestos repercutidos"
        Else
            Me.Text = "Liquidación de impuestos soportados"
        End If
        ' A False result here means ObtenerImpuestos failed, and Shown acts on it.
        If CargarDatos() = False Then
            cargaDatosInicial = False
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns True on success and also when the range is inverted: the warning is shown and the
    ''' grid is left untouched. It returns False only when ObtenerImpuestos fails, so callers do not
    ''' treat an inverted range as a load error.
    ''' </summary>
    Private Function CargarDatos() As Boolean
        Me.Cursor = Cursors.WaitCursor
        CargarDatos = False
        If DtpDesde.Value > DtpHasta.Value Then
            Mensajin("LA FECHA DESDE NO PUEDE SER POSTERIOR A LA FECHA HASTA")
            Me.Cursor = Cursors.Default
            CargarDatos = True
        Else
            If cAsociada.ObtenerImpuestos(DtpDesde.Value, DtpHasta.Value, tipo) Then
                numRegistros = cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS").Rows.Count
                If numRegistros > 0 Then
                    ' For each rate, sums Base, Impuesto and Total over the rows whose Tipo equals
                    ' that rate and appends a row labelled "SUMA AL x%". A rate with no matching
                    ' rows gives DBNull and is skipped.
                    For Each impuesto As Single In lisImpuestos
                        Try
                            ' DataTable expressions read numbers with a decimal point, while
                            ' Single.ToString follows the current culture. A rate of 21,5
                            ' therefore becomes the filter "Tipo=21.5".
                            Dim filtro = String.Format("Tipo={0}", impuesto.ToString.Replace(",", "."))
                            Dim SumBase = cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS").Compute("SUM(Base)", filtro)
                            If Not IsDBNull(SumBase) Then
                                Dim Base As Decimal = SumBase
                                Dim ImporteImpuesto As Decimal = cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS").Compute("SUM(Impuesto)", filtro)
                                Dim Total As Decimal = cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS").Compute("SUM(Total)", filtro)
                                Dim NewRow As DataRow = cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS").NewRow()
                                NewRow("Factura") = String.Format("SUMA AL {0}%", FormatNumber(impuesto.ToString, gNumDecimales))
                                NewRow("Base") = FormatNumber(Base, gNumDecimales)
                                NewRow("Impuesto") = FormatNumber(ImporteImpuesto, gNumDecimales)
                                NewRow("Total") = FormatNumber(Total, gNumDecimales)
                                cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS").Rows.Add(NewRow)
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Next
                End If
                Dgv.DataSource = cAsociada.dsBD.Tables("LIQUIDACION-IMPUESTOS")
                If gridFormateada = False Then
                    FormatearGrid()
                End If
                ' During startup Shown styles the summary rows instead; after that, each refresh
                ' restyles them here.
                If numRegistros > 0 And iniciandoForm = False Then
                    FormateaFilasTotales()
                End If
                CargarDatos = True
            Else
                Mensajin("NO SE HA PODIDO OBTENER LOS DATOS")
            End If
            Me.Cursor = Cursors.Default
        End If
    End Function
    ''' <summary>
    ''' Expects the bound table to contain every column named here. EsAnticipo is hidden only for
    ''' output taxes. Documento is drawn blue, bold and underlined to signal that it responds to a
    ''' double-click.
    ''' </summary>
    Private Sub FormatearGrid()
        '--------------------------------------------------------------------------------------------
        'Objeto: Formatear el grid
        '
        'Entrada: 
        'Salida: 
        '
        With Dgv
            Dim fuente As New Font(.DefaultCellStyle.Font, FontStyle.Underline + FontStyle.Bold)
            .Columns("IdDocumento").Visible = False
            If tipo = "REPERCUTIDO" Then
                .Columns("EsAnticipo").Visible = False
            End If
            .Columns("Base").Width = 75
            .Columns("Tipo").Width = 75
            .Columns("Impuesto").Width = 75
            .Columns("Total").Width = 75
            .Columns("Titular").Width = 200
            .Columns("Base").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Tipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Impuesto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Base").DefaultCellStyle.Format = "N2"
            .Columns("Tipo").DefaultCellStyle.Format = "N2"
            .Columns("Impuesto").DefaultCellStyle.Format = "N2"
            .Columns("Total").DefaultCellStyle.Format = "N2"
            .Columns("Fecha").DefaultCellStyle.Format = "d"
            .Columns("Documento").DefaultCellStyle.Font = fuente
            .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue
        End With
        gridFormateada = True
    End Sub
    ''' <summary>
    ''' Recognises summary rows by the "SUMA" prefix that CargarDatos writes into Factura. It greys
    ''' the whole row and gives the Factura cell the grid's default font in black.
    ''' </summary>
    Private Sub FormateaFilasTotales()
        '--------------------------------------------------------------------------------------------
        'Objeto: Formatear las filas de suma en el grid
        '
        'Entrada: 
        'Salida: 
        '
        For Each r As DataGridViewRow In Dgv.Rows
            If Mid(r.Cells("Factura").Value, 1, 4) = "SUMA" Then
                r.DefaultCellStyle.BackColor = Color.LightGray
                r.Cells("Factura").Style.Font = Dgv.DefaultCellStyle.Font
                r.Cells("Factura").Style.ForeColor = Color.Black
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs after Load has finished. If the first load failed, it shows a critical message and
    ''' closes the form; otherwise it styles the summary rows and ends the startup phase.
    ''' </summary>
    Private Sub FormImpuestos_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If cargaDatosInicial = False Then
            MsgBox("No se han podido cargar los datos", MsgBoxStyle.Critical)
            Me.Close()
        End If
        If numRegistros > 0 Then
            FormateaFilasTotales()
        End If
        iniciandoForm = False
    End Sub
    Private Sub ButtonRefrescar_Click(sender As Object, e As EventArgs) Handles ButtonRefrescar.Click
        If CargarDatos() = False Then
            Mensajin("HA OCURRIDO UN ERROR AL RECUPERAR LOS DATOS")
        End If
    End Sub
    ''' <summary>
    ''' Only a data cell in the Documento column reacts. Summary rows are skipped because they have
    ''' no document behind them.
    ''' </summary>
    Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            With Dgv
                Select Case .Columns(e.ColumnIndex).Name
                    Case "Documento"
                        If Mid(CStr(.CurrentRow.Cells("Factura").Value), 1, 4) = "SUMA" Then Exit Sub
                        LevantarDocumento()
                        Exit Sub
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the current row's document as an MDI child of FormMain. For output taxes, EsAnticipo
    ''' chooses the advance form or the invoice form; for input taxes the purchase form is used. The
    ''' child is named "F" or "C" followed by the id. An id of zero or less opens nothing.
    ''' </summary>
    Private Sub LevantarDocumento()
        '-----------------------------------------------------------------------------------------------------------
        'Objeto: Levantar el documento seleccionado
        '
        'Entrada : 
        'Salida: 
        '
        With Dgv
            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO")
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim IdDocumento As Integer = .CurrentRow.Cells("IdDocumento").Value
            If IdDocumento > 0 Then
                If tipo = "REPERCUTIDO" Then
                    If CBool(.CurrentRow.Cells("EsAnticipo").Value) Then
                        Dim FormularioRegistro = New FormDAnticipo()
                        FormularioRegistro.cFactura.entidad.Id = IdDocumento
                        FormularioRegistro.MdiParent = FormMain
                        FormularioRegistro.Name = "F" & IdDocumento.ToString
                        FormularioRegistro.Show()
                    Else
                        Dim FormularioRegistro = New FormDFactura()
                        FormularioRegistro.cFactura.entidad.Id = IdDocumento
                        FormularioRegistro.MdiParent = FormMain
                        FormularioRegistro.Name = "F" & IdDocumento.ToString
                        FormularioRegistro.Show()
                    End If
                Else
                    Dim FormularioRegistro = New FormDCompra()
                    FormularioRegistro.cCompra.entidad.Id = IdDocumento
                    FormularioRegistro.MdiParent = FormMain
                    FormularioRegistro.Name = "C" & IdDocumento.ToString
                    FormularioRegistro.Show()
                End If
            End If
            Me.Cursor = Cursors.Default
        End With
    End Sub
    ''' <summary>
    ''' The title includes the tax kind and the selected range. Printing uses a detached copy of the
    ''' grid with black text and the default font, so the on-screen link styling of Documento does
    ''' not appear on paper.
    ''' </summary>
    Private Sub ButtonImprimir_Click(sender As Object, e As EventArgs) Handles ButtonImprimir.Click
        ' An empty grid prints nothing.
        If Dgv.Rows.Count = 0 Then Exit Sub
        Dim tituloImpresion As String = "Liquidación de impuestos"
        If tipo = "REPERCUTIDO" Then
            tituloImpresion = tituloImpresion & " repercutidos"
        Else
            tituloImpresion = tituloImpresion & " soportados"
        End If
        tituloImpresion = tituloImpresion & String.Format(" entre {0} y {1}", DtpDesde.Value.ToShortDateString, DtpHasta.Value.ToShortDateString)

        With Dgv
            Dim dgvaux As New DataGridView
            Try
                For Each c As DataGridViewColumn In .Columns
                    Dim NewColumn = New DataGridViewTextBoxColumn
                    NewColumn.Name = c.Name
                    NewColumn.HeaderText = c.HeaderText
                    NewColumn.Visible = c.Visible
                    NewColumn.DefaultCellStyle = c.DefaultCellStyle
                    With NewColumn
                        .DefaultCellStyle.ForeColor = Color.Black
                        .DefaultCellStyle.Font = dgvaux.DefaultCellStyle.Font
                    End With
                    dgvaux.Columns.Add(NewColumn)
                Next
                For Each r As DataGridViewRow In .Rows
                    ' The row is cloned and its values are then copied cell by cell into the new
                    ' row.
                    Dim filanueva As DataGridViewRow = r.Clone()
                    For i = 0 To r.Cells.Count - 1
                        filanueva.Cells(i).Value = r.Cells(i).Value
                    Next
                    dgvaux.Rows.Add(filanueva)
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            ' Margins and font size are set on ClasePrintDGV before every print call.
            ClasePrintDGV.MargenIzquierdo = 20
            ClasePrintDGV.MargenSuperior = 80
            ClasePrintDGV.MargenDerecho = 40
            ClasePrintDGV.MargenInferior = 20
            ClasePrintDGV.TamañoFuente = 9

            ClasePrintDGV.ImprimirDataGridView(dgvaux, tituloImpresion, True, "")
            ' Reapplies the grid's column formatting after printing, since the print copy was
            ' built from the on-screen column styles.
            FormatearGrid()
        End With
    End Sub
#End Region

End Class
