''' <summary>
''' Loads a table of account balances from ClassAnticipos into the grid, shows Debe and Haber totals
''' plus their difference in labels, and opens related MDI child forms of FormMain for the selected
''' row. Load sizes the form, runs CargaDatos and formats the grid only when data was bound. A
''' failed first load sets errorCargarDatos, which Shown reads to alert and close the form once it
''' is visible, while Refresh reports failures through Mensajin instead. Mensajin shows a transient
''' label that the timer or a click clears. Double-clicks and buttons route to VerHistorico,
''' VerFicha and VerMayor, each of which reads the CC and Cliente cells of the current row.
''' </summary>
Public Class FormAnticiposSaldos
    Private ReadOnly cAsociada As New ClassAnticipos
    Private tRegistros As DataTable = Nothing
    Private errorCargarDatos As Boolean = False

    ''' <summary>
    ''' Color defaults to True, giving red for errors; False gives green. The timer is switched off
    ''' before being switched back on, so a new message restarts the full interval instead of
    ''' inheriting the previous countdown.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)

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
    ''' Shared by the timer tick and a click on the label, so a message disappears on whichever
    ''' happens first.
    ''' </summary>
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As System.Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As System.Object, e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormAnticiposSaldos_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Location = New Drawing.Point(0, 0)
        ' Fits the form under FormMain's tool and menu strips with a 30 pixel margin, e.g. 800 -
        ' 25 - 24 - 30 = 721.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30
        Me.Cursor = Cursors.WaitCursor
        ' FormateaGrid indexes columns by name, so it runs only once a table has been bound.
        If CargaDatos() Then


            FormateaGrid()
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Function CargaDatos() As Boolean

        tRegistros = New DataTable
        ' A Nothing result from ObtenerSaldos is the only failure signal this method checks.
        tRegistros = cAsociada.ObtenerSaldos
        If tRegistros IsNot Nothing Then
            Dgv.DataSource = tRegistros
            ' On an empty table the total labels are shown as zero.
            If tRegistros.Rows.Count > 0 Then
                Dim sumaDebe As Decimal = 0
                Dim sumaHaber As Decimal = 0
                Dim sumaSaldo As Decimal = 0
                sumaDebe = tRegistros.Compute("SUM(Debe)", Nothing)
                sumaHaber = tRegistros.Compute("SUM(Haber)", Nothing)
                ' Saldo is derived from the two totals rather than summed from the Saldo column,
                ' e.g. Debe 1500 and Haber 400 give 1100.
                sumaSaldo = sumaDebe - sumaHaber
                LabelDebe.Text = sumaDebe.ToString("c")
                LabelHaber.Text = sumaHaber.ToString("c")
                LabelSaldo.Text = sumaSaldo.ToString("c")
            Else
                LabelDebe.Text = 0D.ToString("c")
                LabelHaber.Text = 0D.ToString("c")
                LabelSaldo.Text = 0D.ToString("c")
            End If

            Return True
        Else
            ' Shown fires once, so this flag only closes the form after the initial load; a later
            ' failed refresh sets it without effect.
            errorCargarDatos = True
            Return False
        End If

    End Function

    ''' <summary>
    ''' Each name must exist in the table returned by ObtenerSaldos, otherwise the column lookup
    ''' throws.
    ''' </summary>
    Private Sub FormateaGrid()

        With Dgv
            .Columns("Cliente").Width = 300
            .Columns("CC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Debe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Haber").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Saldo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Debe").DefaultCellStyle.Format = "N2"
            .Columns("Haber").DefaultCellStyle.Format = "N2"
            .Columns("Saldo").DefaultCellStyle.Format = "N2"
            ' One bold underlined font is shared by CC and Cliente, the two columns that react to
            ' a double-click.
            Dim fuente As New Font(Dgv.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
            .Columns("CC").DefaultCellStyle.ForeColor = Drawing.Color.Blue
            .Columns("CC").DefaultCellStyle.Font = fuente
            .Columns("Cliente").DefaultCellStyle.ForeColor = Drawing.Color.Blue
            .Columns("Cliente").DefaultCellStyle.Font = fuente

        End With
    End Sub

    Private Sub Dgv_CellMouseEnter(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellMouseEnter

        With Dgv
            ' The hand cursor keys on column position 0, while the double-click handler keys on
            ' column names.
            Select Case e.ColumnIndex

                Case 0 'CC
                    .Cursor = Cursors.Hand
            End Select
        End With

    End Sub

    Private Sub Dgv_CellMouseLeave(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellMouseLeave

        With Dgv
            Select Case e.ColumnIndex

                Case 0 'CC
                    .Cursor = Cursors.Default
            End Select

        End With

    End Sub

    Private Sub ButtonVerHistorico_Click(sender As System.Object, e As System.EventArgs) Handles ButtonVerHistorico.Click

        VerHistorico()

    End Sub

    Private Sub BtnRefrescar_Click(sender As System.Object, e As System.EventArgs) Handles BtnRefrescar.Click
        Me.Cursor = Cursors.WaitCursor
        If Not CargaDatos() Then
            Mensajin("SE HA PRODUCIDO UN ERROR AL CARGAR LOS DATOS")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormAnticiposSaldos_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If errorCargarDatos Then
            MsgBox("SE HA PRODUCIDO UN ERROR AL CARGAR LOS DATOS", MsgBoxStyle.Critical)
            Me.Close()
        End If

    End Sub

    Private Sub Dgv_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick

        ' Header cells report index -1, so clicks on row or column headers are ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Select Case Dgv.Columns(e.ColumnIndex).Name
                Case "CC"
                    VerHistorico()
                Case "Cliente"
                    VerFicha()
            End Select

        End If

    End Sub

    Private Sub VerHistorico()
        Dim cc As Integer = 0
        Dim detalle As String = ""
        With Dgv

            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO")
                Exit Sub
            End If
            ' The cell value is converted implicitly to Integer.
            cc = .CurrentRow.Cells("CC").Value
            detalle = .CurrentRow.Cells("Cliente").Value
        End With
        Dim frm As New FormAnticipos
        frm.TitularId = cc
        frm.Titular = detalle
        frm.MdiParent = FormMain
        frm.Show()
    End Sub

    Private Sub VerMayor()
        Dim cc As Integer = 0
        Dim detalle As String = ""
        With Dgv

            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO")
                Exit Sub
            End If
            cc = .CurrentRow.Cells("CC").Value
            detalle = .CurrentRow.Cells("Cliente").Value
        End With
        Dim frm As New FormMayor
        ' The titular data is set on the new form's cAsociada before Show, so it is in place when
        ' the form loads.
        frm.cAsociada.TipoTitular = "CLIENTE"
        frm.MdiParent = FormMain
        frm.cAsociada.TitularId = cc
        frm.cAsociada.Titular = detalle
        frm.Show()

    End Sub

    Private Sub VerFicha()

        Dim idCC As Integer = 0
        With Dgv

            If .CurrentRow Is Nothing Then
                Mensajin("REGISTRO NO SELECCIONADO")
                Exit Sub
            End If
            idCC = .CurrentRow.Cells("CC").Value

        End With

        ' An id of zero or less is treated as the cash account, which has no client record to
        ' open.
        If idCC > 0 Then
            Me.Cursor = Cursors.WaitCursor
            Dim fs As Form() = FormMain.MdiChildren
            For Each f As Form In fs

                ' The child form's Name serves as the key, e.g. id 42 gives "Cliente42"; an
                ' existing window is restored and raised rather than opening a duplicate, and the
                ' cursor is reset before leaving.
                If f.Name = String.Format("Cliente{0}", idCC.ToString) Then
                    f.WindowState = FormWindowState.Normal
                    f.BringToFront()
                    Me.Cursor = Cursors.Default
                    Exit Sub

                End If
            Next

            Dim frm As New FormClienteFicha
            ' Naming the new form the same way lets the loop above find it on later calls.
            frm.Name = String.Format("Cliente{0}", idCC.ToString)
            frm.cAsociada.entidad.Id = idCC
            frm.MdiParent = FormMain
            frm.Show()
            Me.Cursor = Cursors.Default
        Else
            Mensajin("LA CUENTA SELECCIONADA ES LA DE CONTADO")
        End If


    End Sub

    Private Sub ButtonVerFicha_Click(sender As System.Object, e As System.EventArgs) Handles ButtonVerFicha.Click

        VerFicha()

    End Sub

    Private Sub ButtonVerMayor_Click(sender As System.Object, e As System.EventArgs) Handles ButtonVerMayor.Click

        VerMayor()

    End Sub
End Class
