''' <summary>
''' Shows the clients returned by cAsociada.ObtenerBajas in the DGV grid, placed at the top-left of
''' the main MDI window and sized to fit it. Loading applies the configured colours, fills the grid
''' and formats its columns. Double-clicking an Id cell opens a FormClienteFicha child window for
''' that row's client.
''' </summary>
Public Class FormClientesBaja
    Private cAsociada As New ClassClientes
    Private gridFormateada As Boolean = False

    Private Sub FormClientesBaja_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each ctl As Control In Controls
            ' Labels tagged "0" keep their own colour, and every other label takes the configured
            ' label colour.
            If TypeOf ctl Is Label AndAlso CStr(ctl.Tag) <> "0" Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        Me.Left = 0
        Me.Top = 0
        ' The main window's tool strip, menu strip and a 30-pixel margin are subtracted: a client
        ' height of 800 with strips of 25 and 24 gives 721.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        CargarDatos()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CargarDatos()
        Me.Cursor = Cursors.WaitCursor
        Dim DT As New DataTable
        Using DT
            DT = cAsociada.ObtenerBajas()
            ' A Nothing result leaves the grid as it was.
            If DT IsNot Nothing Then
                DGV.DataSource = DT
                If gridFormateada = False Then
                    FormatearGrid()
                End If
            End If
        End Using
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FormatearGrid()
        With DGV
            Dim fuente As New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
            ' Columns are looked up by name, so the table from ObtenerBajas must contain Id, Razón
            ' and Nombre.
            .Columns("Id").Width = 50
            .Columns("Razón").Width = 250
            .Columns("Nombre").Width = 250
            .Columns("Id").DefaultCellStyle.Font = fuente
            .Columns("Id").DefaultCellStyle.ForeColor = Color.Blue
        End With
        gridFormateada = False
    End Sub
    Private Sub DGV_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' An index of -1 means a header was double-clicked, which is ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim nomCol As String = DGV.Columns(e.ColumnIndex).Name
            Select Case nomCol
                Case "Id"
                    AbrirFicha()
            End Select
        End If
    End Sub
    Private Sub AbrirFicha()
        Me.Cursor = Cursors.WaitCursor

        Dim Fclientes As New FormClienteFicha
        ' The child form's entity Id is set before Show, from the current row that the
        ' double-click selected.
        Fclientes.cAsociada.entidad.Id = DGV.CurrentRow.Cells("Id").Value
        Fclientes.MdiParent = FormMain
        Fclientes.Show()

        Me.Cursor = Cursors.Default
    End Sub
End Class
