''' <summary>
''' Shows the articles settlement for one selected user over a date range in a grid, with the total
''' commission below it. Choosing a user or pressing refresh both lead to CargarDatos, which
''' validates the inputs, asks cAsociada for the data and binds its LIQUIDACION table to Dgv. The
''' grid is formatted once, on the first successful load, and gridFormateada records that.
''' Double-clicking a Documento cell opens that document as an MDI child of FormMain. Validation and
''' failure messages go through Mensajin, which a timer hides again.
''' </summary>
Public Class FormLiquidacionArticulos

    Private cAsociada As New ClassLiquidacion

    ''' <summary>
    ''' Stays True after the first FormatearGrid call, so later reloads skip reformatting.
    ''' </summary>
    Private gridFormateada As Boolean = False

#Region "MENSAJIN"

    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        'SI COLOR ES TRUE MUESTRA COLOR DE ERROR
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    ''' <summary>
    ''' Used both by the timer tick and by clicking the label, so a message can be dismissed early.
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

    Private Sub FormLiquidacionArticulos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        Me.BackColor = My.Settings.ColorFormPrincipal

        'FORMATEAMOS EL FORMULARIO
        For Each e1 As Control In Me.Controls
            ' Controls only lists direct children, so the form and both panels are scanned
            ' separately. Labels tagged "0" keep their designer colour.
            If TypeOf e1 Is Label Then
                If CStr(e1.Tag) <> "0" Then e1.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        For Each e1 As Control In Me.PanelUp.Controls
            If TypeOf e1 Is Label Then
                If CStr(e1.Tag) <> "0" Then e1.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        For Each e1 As Control In Me.PanelDown.Controls
            If TypeOf e1 Is Label Then
                If CStr(e1.Tag) <> "0" Then e1.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        'DIMENSIONAMOS EL FORMULARIO
        Me.Left = 0
        Me.Top = 0
        ' Fits the form inside the main window's client area, below its menu and tool strips, with
        ' 30 pixels of margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        'FORMATEAMOS LAS FECHAS POR DEFECTO
        Dim FechaDesde As Date
        Dim FechaHasta As Date
        ' Defaults to the whole previous calendar month. On 15 March, FechaDesde becomes 1
        ' February and FechaHasta becomes 1 March minus one day, the last day of February. In
        ' January, it gives all of December of the previous year.
        FechaDesde = DateAdd(DateInterval.Month, -1, Now)
        FechaDesde = New Date(FechaDesde.Year, FechaDesde.Month, 1)
        FechaHasta = FechaDesde.AddMonths(1).AddDays(-1)
        DtpDesde.Value = FechaDesde
        DtpHasta.Value = FechaHasta

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Zero means no user chosen yet, and CargarDatos refuses to load while it stays zero.
    ''' </summary>
    Private idUsuario As Integer = 0

    Private Sub ButtonSeleccionarUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionarUsuario.Click
        Me.Cursor = Cursors.WaitCursor

        Dim f1 As New FormUsuarios
        f1.modoCaptura = True
        f1.ShowDialog()
        ' Nothing here means the picker was closed without a selection, so the current user and
        ' grid are left unchanged.
        If f1.usuarioSeleccionado IsNot Nothing Then
            idUsuario = f1.usuarioSeleccionado.Item("Id")
            Me.LabelUsuario.Text = f1.usuarioSeleccionado.Item("Nombre")
            CargarDatos()
        End If
        f1.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonRefrescar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefrescar.Click
        Me.Cursor = Cursors.WaitCursor

        CargarDatos()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CargarDatos()
        'VALIDAMOS LA SELECCION DE COMISIONISTA
        If idUsuario = 0 Then
            ' Both checks return before any data request, so the grid keeps its previous contents
            ' when validation fails.
            Mensajin("SELECCIONE EL COMISIONISTA")
            Return
        End If
        'VALIDAMOS EL PERIODO SELECCIONADO
        If DtpDesde.Value > DtpHasta.Value Then
            Mensajin("LA FECHA DESDE NO PUEDE SER POSTERIOR A LA FECHA HASTA")
            Return
        End If

        'SOLICITAMOS LOS DATOS
        If cAsociada.ObtenerLiquidacionArticulos(DtpDesde.Value, DtpHasta.Value, idUsuario) Then
            ' The grid is bound only when ObtenerLiquidacionArticulos reports success. Otherwise
            ' only an error message is shown.
            Me.Dgv.DataSource = cAsociada.dsBD.Tables("LIQUIDACION")
            If Not gridFormateada Then
                FormatearGrid()
            End If
            'MOSTRAMOS LA SUMA DE COMISIONES
            If cAsociada.dsBD.Tables("LIQUIDACION").Rows.Count > 0 Then
                ' The empty-table case is handled separately and shows "0" instead of computing a
                ' sum. The total is formatted with gNumDecimales decimals.
                Dim SumaComision As Single
                SumaComision = cAsociada.dsBD.Tables("LIQUIDACION").Compute("SUM(Comisión)", Nothing)
                Me.LabelSuma.Text = FormatNumber(SumaComision, gNumDecimales)
            Else
                Me.LabelSuma.Text = "0"
            End If
        Else
            Mensajin("NO SE HA PODIDO OBTENER LOS DATOS")
        End If
    End Sub

    Private Sub FormatearGrid()
        With Me.Dgv
            Dim f1 As Font = New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)

            ' Every column named here must exist in the bound table, or the indexer fails. The
            ' hidden columns are kept for lookups such as Id in LevantarDocumento.
            .Columns("Id").Visible = False
            .Columns("Tipo").Visible = False
            .Columns("IdOperario").Visible = False
            .Columns("IdArticulo").Visible = False
            .Columns("EsAnticipo").Visible = False

            .Columns("Fecha").Width = 75
            .Columns("Documento").Width = 75
            .Columns("% C").Width = 50
            .Columns("% C").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Coste").Width = 75
            .Columns("Coste").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Coste").DefaultCellStyle.Format = "N2"
            .Columns("Venta").Width = 75
            .Columns("Venta").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Venta").DefaultCellStyle.Format = "N2"
            .Columns("Beneficio").Width = 75
            .Columns("Beneficio").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Beneficio").DefaultCellStyle.Format = "N2"
            .Columns("Comisión").Width = 75
            .Columns("Comisión").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Comisión").DefaultCellStyle.Format = "N2"
            .Columns("Concepto").Width = 230

            ' The bold, underlined blue style marks Documento as the column that responds to a
            ' double-click.
            .Columns("Documento").DefaultCellStyle.Font = f1
            .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue

            gridFormateada = True
        End With
    End Sub

    Private Sub Dgv_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        'COMPROBAMOS INDICES CORRECTOS
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            ' Indices of -1 come from header cells, which the check above filters out before the
            ' column lookup.
            Select Case Me.Dgv.Columns(e.ColumnIndex).Name
                Case "Documento"
                    LevantarDocumento()
            End Select
        End If
    End Sub

    Private Sub LevantarDocumento()
        With Me.Dgv
            Dim id As Integer = 0

            'VALIDAMOS UNA FILA SELECCIONADA
            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO")
                Return
            Else
                Me.Cursor = Cursors.WaitCursor

                ' The row's Id is the key of the document that the new FormDFactura instance
                ' loads. Non-positive ids open nothing.
                id = .CurrentRow.Cells("Id").Value

                If id > 0 Then
                    Dim f1 As New FormDFactura
                    f1.cFactura.entidad.Id = id
                    f1.MdiParent = FormMain
                    ' The child form is named from the id, for example "F123".
                    f1.Name = "F" & id.ToString
                    f1.Show()
                End If

                Me.Cursor = Cursors.Default
            End If
        End With
    End Sub

End Class
