''' <summary>
''' Lets the user pick a commissioned user and a date range, loads that user's service lines for the
''' range into a grid, and shows their total and the commission taken from it. Choosing a user in
''' the user-selection dialog stores the user's id and percentage in form fields and starts a load.
''' The refresh button reloads with the same fields and the current dates. Each load goes through a
''' ClassLiquidacion instance, whose "LIQUIDACION" table becomes the grid source; the grid is
''' formatted once, after the first successful load. Double-clicking a Documento cell opens that
''' row's invoice as an MDI child, and a timed label shows red or green status messages.
''' </summary>
Public Class FormLiquidacionServicios

    Private cAsociada As New ClassLiquidacion
    ''' <summary>
    ''' Set by FormatearGrid so column setup runs once; it can only run after a binding has created
    ''' the columns.
    ''' </summary>
    Private gridFormateada As Boolean = False
    ''' <summary>
    ''' Zero means no user has been chosen yet, and CargarDatos refuses to load until one is.
    ''' </summary>
    Private idUsuario As Integer = 0
    ''' <summary>
    ''' Whole-number percentage, applied to the summed Importe.
    ''' </summary>
    Private porComision As Integer = 0

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Color defaults to True, which shows the message in red; False shows it in green.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Disabling before re-enabling restarts the countdown, so each new message stays for the
        ' full interval.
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

    Private Sub FormLiquidacionServicios_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim fechaCalculo As Date
        Dim desdeCalculo As Date
        Dim hastaCalculo As Date

        Me.Cursor = Cursors.WaitCursor

        Me.BackColor = My.Settings.ColorFormPrincipal
        ' Labels tagged "0" keep their designer colour. Only direct children of the form, PanelUp
        ' and PanelDown are recoloured, not controls nested deeper.
        For Each ctlLabel As Control In Me.Controls
            If TypeOf ctlLabel Is Label AndAlso CStr(ctlLabel.Tag) <> "0" Then
                ctlLabel.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctlLabel As Control In Me.PanelUp.Controls
            If TypeOf ctlLabel Is Label AndAlso CStr(ctlLabel.Tag) <> "0" Then
                ctlLabel.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctlLabel As Control In Me.PanelDown.Controls
            If TypeOf ctlLabel Is Label AndAlso CStr(ctlLabel.Tag) <> "0" Then
                ctlLabel.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        Me.Left = 0
        Me.Top = 0
        ' Sizes the form to fit beneath FormMain's menu and toolbar, with a 30-pixel margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30


        ' The default range is the whole previous month: on 15 March this gives 1 February to 1
        ' March minus one day, so 28 or 29 February.
        fechaCalculo = DateAdd(DateInterval.Month, -1, Now)
        desdeCalculo = New Date(fechaCalculo.Year, fechaCalculo.Month, 1)
        hastaCalculo = desdeCalculo.AddMonths(1).AddDays(-1)

        DtpDesde.Value = desdeCalculo
        DtpHasta.Value = hastaCalculo

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CargarDatos()
        If idUsuario = 0 Then
            Mensajin("SELECCIONE EL COMISIONISTA", True)
            Exit Sub
        End If

        ' Equal dates are allowed, which gives a single-day range.
        If DtpDesde.Value > DtpHasta.Value Then
            Mensajin("LA FECHA DESDE NO PUEDE SER POSTERIOR A LA FECHA HASTA", True)
            Exit Sub
        End If

        ' A False result leaves the grid and totals as they were and shows an error instead.
        If cAsociada.ObtenerLiquidacionServicios(DtpDesde.Value, DtpHasta.Value, idUsuario) Then
            Me.Dgv.DataSource = cAsociada.dsBD.Tables("LIQUIDACION")

            If Not gridFormateada Then
                FormatearGrid()
            End If

            ' Guards the Compute call, because SUM over zero rows yields DBNull, which CSng cannot
            ' convert.
            If cAsociada.dsBD.Tables("LIQUIDACION").Rows.Count > 0 Then
                Dim suma, liquidacion As Single
                suma = CSng(cAsociada.dsBD.Tables("LIQUIDACION").Compute("SUM(Importe)", Nothing))
                Me.LabelSuma.Text = FormatNumber(suma, gNumDecimales)

                ' For example, a sum of 1250 at 10 percent gives 125.
                liquidacion = suma * porComision / 100
                Me.LabelLiquidacion.Text = FormatNumber(liquidacion, gNumDecimales)
            Else
                Me.LabelSuma.Text = "0"
                Me.LabelLiquidacion.Text = "0"
            End If
        Else
            Mensajin("NO SE HA PODIDO OBTENER LOS DATOS", True)
        End If
    End Sub

    Private Sub FormatearGrid()
        With Me.Dgv
            Dim fuente As New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)

            ' Id stays in the bound data while hidden, since LevantarDocumento reads it.
            .Columns("Id").Visible = False
            .Columns("Tipo").Visible = False
            .Columns("EsAnticipo").Visible = False
            .Columns("IdOperario").Visible = False
            .Columns("IdArticulo").Visible = False

            .Columns("Importe").Width = 75
            .Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Importe").DefaultCellStyle.Format = "N2"

            .Columns("Documento").DefaultCellStyle.Font = fuente
            .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue

            gridFormateada = True
        End With
    End Sub

    Private Sub ButtonSeleccionarUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionarUsuario.Click
        Dim FSU As FormUsuarios

        Me.Cursor = Cursors.WaitCursor

        FSU = New FormUsuarios
        FSU.modoCaptura = True
        FSU.ShowDialog()
        ' usuarioSeleccionado is Nothing when the dialog is closed without a choice; the previous
        ' user and data then stay unchanged.
        If Not FSU.usuarioSeleccionado Is Nothing Then
            idUsuario = CInt(FSU.usuarioSeleccionado.Item("Id"))
            Me.LabelUsuario.Text = CStr(FSU.usuarioSeleccionado.Item("Nombre"))
            porComision = CInt(FSU.usuarioSeleccionado.Item("PorComision"))
            Me.LabelComision.Text = porComision.ToString
            CargarDatos()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        FSU.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonRefrescar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefrescar.Click
        Me.Cursor = Cursors.WaitCursor

        CargarDatos()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' Header clicks report an index of -1, so they are ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then

            Select Case Me.Dgv.Columns(e.ColumnIndex).Name
                Case "Documento"
                    LevantarDocumento()
            End Select

        End If

    End Sub

    Private Sub LevantarDocumento()
        Dim fFactura As FormDFactura
        With Me.Dgv
            Dim idFactura As Integer = 0

            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO", True)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The row's Id is used as the invoice id; rows with zero or a negative value open
            ' nothing.
            idFactura = CInt(.CurrentRow.Cells("Id").Value)

            If idFactura > 0 Then
                fFactura = New FormDFactura()
                fFactura.cFactura.entidad.Id = idFactura
                fFactura.MdiParent = FormMain
                ' The form name is "F" plus the id, for example "F42".
                fFactura.Name = "F" & idFactura.ToString
                fFactura.Show()

            End If

            Me.Cursor = Cursors.Default

        End With

    End Sub


End Class
