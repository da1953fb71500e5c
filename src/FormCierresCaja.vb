''' <summary>
''' Shows the cash register closings within a date range in a grid, with the data fetched through
''' ClassCaja and bound from its V_CIERRES table. Load sets the range to the last 30 days, loads the
''' data and formats the grid; if that first load fails, Shown reports it and closes the form. The
''' refresh button and ActualizarDatos reload the grid with the current range, and they report
''' failures through a temporary label that either the timer or a click hides. Double-clicking a row
''' or pressing Ver opens a FormCierre window for the selected row.
''' </summary>
Public Class FormCierresCaja

    Dim cAsociada As New ClassCaja
    ''' <summary>
    ''' Set only by a successful first load in Load and read in Shown, which runs after Load, so a
    ''' failed first load closes the window before the user can act.
    ''' </summary>
    Dim cargaOk As Boolean = False

#Region "Mensajin"
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Turning the timer off and on again restarts its countdown, so each new message gets the
        ' full display time.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        ' True shows red for errors and False shows green.
        If Color Then LabelMensajin.ForeColor = Drawing.Color.Red Else LabelMensajin.ForeColor = Drawing.Color.GreenYellow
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
#End Region

#Region "LOAD Y SHOW"
    Private Sub FormCierresCaja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0
        ' Fits the window to the main form's client area, minus that form's toolbar and menu
        ' heights and a further 30 pixels.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        ' The round trip through ToShortDateString drops the time of day, so both pickers start at
        ' midnight: for example, run on the 31st, Desde is the 1st and Hasta is the 31st.
        DtpDesde.Value = DateAdd(DateInterval.Day, -30, CDate(Now.ToShortDateString))
        DtpHasta.Value = Now.ToShortDateString

        Me.Cursor = Cursors.WaitCursor

        If CargarDatos() Then
            Dgv.DataSource = cAsociada.dsBD.Tables("V_CIERRES")
            cargaOk = True
            ' Formatting runs only here; the reloads below rebind the table without calling it.
            FormatearGrid()
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FormCierresCaja_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not cargaOk Then
            MsgBox("No se ha podido cargar el listado de cierres de caja", MsgBoxStyle.Critical)
            Me.Close()
        End If
    End Sub
#End Region

#Region "CARGAR DATOS"
    Private Function CargarDatos() As Boolean
        Dim Aux As Boolean = False

        If cAsociada.ObtenerListadoCierres(DtpDesde.Value, DtpHasta.Value) Then Aux = True

        Return Aux
    End Function
    Private Sub ButtonRefrescar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefrescar.Click
        ' Equal dates are accepted; only a start date after the end date is rejected.
        If DtpDesde.Value > DtpHasta.Value Then
            Mensajin("FECHA DESDE POSTERIOR A FECHA HASTA", True)
            Return
        End If

        Me.Cursor = Cursors.WaitCursor

        If CargarDatos() Then
            Dgv.DataSource = cAsociada.dsBD.Tables("V_CIERRES")
        Else
            Mensajin("ERROR AL CARGAR EL LISTADOS DE CIERRES DE CAJA", True)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormatearGrid()

#Region "Ocultar"
        ' These columns are hidden but must stay in the table, because Ver reads Id, IdTPV and
        ' both fund values from the current row.
        Dgv.Columns("Id").Visible = False
        Dgv.Columns("IdTPV").Visible = False
        Dgv.Columns("FondoInicial").Visible = False
        Dgv.Columns("FondoFinal").Visible = False
#End Region

#Region "Agregar Formatos"
        Dgv.Columns("Ingresos").DefaultCellStyle.Format = "c"
        Dgv.Columns("Ingresos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Dgv.Columns("Gastos").DefaultCellStyle.Format = "c"
        Dgv.Columns("Gastos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

#End Region

    End Sub
#End Region

#Region "Ver cierre"
    Private Sub ButtonVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVer.Click
        Ver()

    End Sub
    Private Sub Ver()
        With Dgv
            ' With no current row, for example when the grid is empty, nothing is opened.
            If .CurrentRow Is Nothing Then Return

            Me.Cursor = Cursors.WaitCursor

            ' Each call creates a new FormCierre as an MDI child of FormMain, even if that closing
            ' is already open.
            Dim VerCierre As New FormCierre

            VerCierre.idCierre = .CurrentRow.Cells("Id").Value
            VerCierre.idTPV = .CurrentRow.Cells("IdTPV").Value
            VerCierre.fecha = .CurrentRow.Cells("Fecha").Value
            VerCierre.fondoInicial = .CurrentRow.Cells("FondoInicial").Value
            VerCierre.fondoFinal = .CurrentRow.Cells("FondoFinal").Value
            VerCierre.TPV = .CurrentRow.Cells("TPV").Value
            VerCierre.verificado = .CurrentRow.Cells("Verificado").Value
            VerCierre.MdiParent = FormMain

            VerCierre.Show()
            Me.Cursor = Cursors.Default

        End With
    End Sub

    Private Sub Dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' Double-clicking a column header gives a RowIndex of -1, so it is ignored.
        If e.RowIndex > -1 Then
            Ver()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Reloads with whatever dates the pickers hold, without the date-order check that the refresh
    ''' button makes.
    ''' </summary>
    Public Sub ActualizarDatos()
        If CargarDatos() Then
            Dgv.DataSource = cAsociada.dsBD.Tables("V_CIERRES")
        Else
            Mensajin("ERROR AL CARGAR EL LISTADOS DE CIERRES DE CAJA", True)
        End If
    End Sub
End Class
