Public Class FormAnticipos
    ''' <summary>
    ''' Zero means no holder is chosen. A caller may set it before the form loads, and the Load
    ''' handler copies it into cAsociada. ObtenerRegistros only beeps and does nothing while it is
    ''' still zero.
    ''' </summary>
    Public Property TitularId As Integer = 0
    Public Property Titular As String = ""

    ''' <summary>
    ''' ObtenerSaldosPorTitular takes no argument, so cAsociada.TitularId must be set before each
    ''' call to it. Load and SeleccionarTitular both set it before loading.
    ''' </summary>
    Dim cAsociada As New ClassAnticipos

    ''' <summary>
    ''' Makes FormatearGrid run once, after the first load that returns a table, so later refreshes
    ''' don't restyle the grid.
    ''' </summary>
    Dim gridFormateada As Boolean = False
    ''' <summary>
    ''' Set when the table comes back as Nothing. The Shown handler reads it only once. A failure
    ''' during Load therefore closes the form, while a failure on a later refresh only shows the red
    ''' label.
    ''' </summary>
    Dim errorCargarDatos As Boolean = False

    ''' <summary>
    ''' Color True shows the message in red as an error, and False shows it in green as a
    ''' confirmation. The timer is switched off and on again so that each new message gets the full
    ''' interval before it hides.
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

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub BtnClientes_Click(sender As Object, e As EventArgs) Handles BtnClientes.Click
        SeleccionarTitular()
    End Sub

    ''' <summary>
    ''' Cancelling the client picker leaves clienteSeleccionado as Nothing, so the current holder
    ''' and grid stay as they were.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        Dim recForm As New FormClientes
        recForm.modoCaptura = True
        recForm.ShowDialog()
        If Not recForm.clienteSeleccionado Is Nothing Then
            TitularId = recForm.clienteSeleccionado.Item("Id")
            LabelCliente.Text = recForm.clienteSeleccionado.Item("NombreRazon")
            cAsociada.TitularId = TitularId
            ButtonRegistroRegularizacion.Visible = True
            ObtenerRegistros()
        End If
        ' ShowDialog does not dispose the form when it closes. It is disposed here only after the
        ' selected row has been read.
        recForm.Dispose()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub FormAnticipos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Location = New Point(0, 0)
        ' Sizes the form to fit under the main window's menu and toolbar, with a 30-pixel margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        ButtonRegistroRegularizacion.Visible = False
        cAsociada.TitularId = TitularId

        ' The grid only loads here when the caller set TitularId beforehand. Otherwise the user
        ' must pick a holder with BtnClientes.
        If TitularId > 0 Then
            ButtonRegistroRegularizacion.Visible = True
            LabelCliente.Text = Titular

            ObtenerRegistros()
        End If
    End Sub

    Private Sub ObtenerRegistros()

        'Comprobación entrada correcta de datos obligatorios
        If TitularId = 0 Then
            Beep()
            Exit Sub
        End If

        Dim Dt As New DataTable
        Dim SumDebe As Decimal = 0
        Dim SumHaber As Decimal = 0
        Dim SumSaldo As Decimal = 0
        ' Replaces the empty table created above, and may be Nothing when loading fails.
        Dt = cAsociada.ObtenerSaldosPorTitular

        If Not Dt Is Nothing Then
            DataGridViewAnticipos.DataSource = Dt

            If Dt.Rows.Count > 0 Then
                ' Every row must have non-null Debe and Haber values for CDec. The balance is debe
                ' minus haber: rows with Debe 100 and 50 and Haber 30 give 150 − 30 = 120.
                For Each fila As DataRow In Dt.Rows
                    SumDebe += CDec(fila("Debe"))
                    SumHaber += CDec(fila("Haber"))
                Next
                SumSaldo = SumDebe - SumHaber
            End If

            ' With an empty table, all three labels show zero in the current culture's currency
            ' format.
            LabelDebe.Text = SumDebe.ToString("c")
            LabelHaber.Text = SumHaber.ToString("c")
            LabelSaldo.Text = SumSaldo.ToString("c")

            ' FormatearGrid addresses columns by name, so it must run after DataSource is set.
            If Not gridFormateada Then FormatearGrid()
        Else
            errorCargarDatos = True
            Mensajin("ERROR AL CARGAR LOS DATOS")
        End If


    End Sub

    Private Sub FormatearGrid()
        With DataGridViewAnticipos

            'Ocultar columnas
            .Columns("Id").Visible = False
            .Columns("DocumentoId").Visible = False
            .Columns("ClienteId").Visible = False
            .Columns("Cliente").Visible = False
            .Columns("EsAnticipo").Visible = False

            'Formato columnas de importe
            .Columns("Debe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Haber").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Debe").DefaultCellStyle.Format = "c"
            .Columns("Haber").DefaultCellStyle.Format = "c"

            'Formato de fecha
            .Columns("Fecha").DefaultCellStyle.Format = "d"

            'Mostrar los documentos (enlace) en azul subrayado
            If Not Me.Modal Then
                Dim fuente As Font = New Font(.DefaultCellStyle.Font, FontStyle.Underline Or FontStyle.Bold)
                .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue
                .Columns("Documento").DefaultCellStyle.Font = fuente
            End If

            gridFormateada = True
        End With
    End Sub

    Private Sub BtnRefrescar_Click(sender As Object, e As EventArgs) Handles BtnRefrescar.Click
        ObtenerRegistros()
    End Sub

    Private Sub DataGridViewAnticipos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewAnticipos.CellDoubleClick
        'Doble click en los documentos
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            If Me.Modal Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Dim sdr As DataGridView = CType(sender, DataGridView)
            If sdr.Columns(e.ColumnIndex).Name = "Documento" Then
                Dim documentoId As Integer = 0
                Dim oForm As System.Windows.Forms.Form

                ' The document id and the EsAnticipo flag are read from CurrentRow.
                documentoId = sdr.CurrentRow.Cells("DocumentoId").Value

                If documentoId > 0 Then
                    ' EsAnticipo picks the detail form: advance documents open FormDAnticipo, and
                    ' all others open FormDFactura.
                    If sdr.CurrentRow.Cells("EsAnticipo").Value Then
                        oForm = New FormDAnticipo
                        CType(oForm, FormDAnticipo).cFactura.entidad.Id = documentoId
                    Else
                        oForm = New FormDFactura
                        CType(oForm, FormDFactura).cFactura.entidad.Id = documentoId
                    End If

                    oForm.MdiParent = FormMain
                    oForm.Name = "F" & documentoId.ToString
                    oForm.Show()
                Else
                    Mensajin("SIN DOCUMENTO PORQUE ES UN ASIENTO DE REGULARIZACIÓN")
                End If
            End If

            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub ButtonCancelarRegularizacion_Click(sender As Object, e As EventArgs) Handles ButtonCancelarRegularizacion.Click
        CerrarRegistroRegularizacion()
    End Sub

    Private Sub CerrarRegistroRegularizacion()
        PanelRegularización.Visible = False
        TextBoxImporteRegularizacion.Text = ""
        RadioButtonDebe.Checked = False
        RadioButtonHaber.Checked = False
    End Sub

    Private Sub ButtonRegistroRegularizacion_Click(sender As Object, e As EventArgs) Handles ButtonRegistroRegularizacion.Click
        ' Centers the panel on the form using integer division.
        PanelRegularización.Location = New Point((Me.Width - PanelRegularización.Width) \ 2, (Me.Height - PanelRegularización.Height) \ 2)
        PanelRegularización.Visible = True
    End Sub

    Private Sub ButtonAceptarRegularizacion_Click(sender As Object, e As EventArgs) Handles ButtonAceptarRegularizacion.Click
        Dim importe As Single = 0
        Dim DebeHaber As String = ""

        ' Dots become commas before parsing, so "12.5" is parsed as "12,5". This yields 12.5 where
        ' the culture uses a comma as the decimal separator.
        If Not Single.TryParse(TextBoxImporteRegularizacion.Text.Replace(".", ","), importe) Then
            Mensajin("IMPORTE NO VÁLIDO")
            Exit Sub
        End If

        ' Both failed checks exit before the panel is closed, so the user can correct the input.
        If Not RadioButtonDebe.Checked And Not RadioButtonHaber.Checked Then
            Mensajin("NO HA SELECCIONADO SI ES DEBE O HABER")
            Exit Sub
        End If

        ' Rounds to gNumDecimales places; for example, 12.3456 with 2 places becomes 12.35.
        importe = Math.Round(importe, gNumDecimales)
        DebeHaber = If(RadioButtonDebe.Checked, "DEBE", "HABER")

        ' On success, the grid and totals are reloaded so the new entry appears. Either way, the
        ' panel is closed afterwards.
        If cAsociada.InsertarAsientoRegularizacion(importe, DebeHaber) Then
            Mensajin("OK", False)
            ObtenerRegistros()
        Else
            Mensajin("ASIENTO DE REGULARIZACIÓN NO INSERTADO")
        End If

        CerrarRegistroRegularizacion()
    End Sub

    Private Sub TextBoxImporteRegularizacion_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxImporteRegularizacion.KeyUp
        ' Enter only moves focus to the accept button; it does not press it.
        If e.KeyCode = Keys.Enter Then ButtonAceptarRegularizacion.Focus()
    End Sub

    Private Sub FormAnticipos_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Shown fires after Load, so an error from the initial load ends with a message box and
        ' the form closing.
        If errorCargarDatos Then
            MsgBox("ERROR AL CARGAR LOS DATOS", MsgBoxStyle.Critical)
            Me.Close()
        End If
    End Sub

    Private Sub ButtonNuevoAnticipo_Click(sender As Object, e As EventArgs) Handles ButtonNuevoAnticipo.Click
        Me.Cursor = Cursors.WaitCursor
        Dim oForm As New FormDAnticipo
        ' The new advance is pre-filled with the current holder, which may be 0 if none is chosen.
        ' This list is not refreshed on its own; BtnRefrescar reloads it.
        oForm.cFactura.entidadTitular.Id = TitularId
        oForm.MdiParent = FormMain
        oForm.Show()
        Me.Cursor = Cursors.Default
    End Sub


End Class
