''' <summary>
''' On load, the form takes its colours from the settings, sizes itself to the main window and fills
''' the grid with the discontinued items that ClassAlmacen returns. Double-clicking an Id cell opens
''' a FormAlmacenFicha for that row as an MDI child of FormMain.
''' </summary>
Public Class FormAlmacenBaja
    Private cAsociada As New ClassAlmacen
    Private gridFormateada As Boolean = False

    Private Sub FormAlmacenBaja_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor

        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each c As Control In Me.Controls
            If TypeOf c Is Label Then
                ' A Label whose Tag is "0" keeps its own colour. A Label with no Tag converts to
                ' an empty string here, so it is recoloured.
                If CStr(c.Tag) <> "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next

        Me.Left = 0
        Me.Top = 0
        ' The height fills the main window's client area below its menu strip and tool strip,
        ' leaving 30 pixels spare.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        CargarDatos()

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CargarDatos()
        Me.Cursor = Cursors.WaitCursor
        Dim dt As New DataTable
        Using dt
            dt = cAsociada.ObtenerArticulosBaja
            ' If the query returns Nothing, the grid keeps the rows it already showed.
            If dt IsNot Nothing Then
                DGV.DataSource = dt
                If Not gridFormateada Then FormatearGrid()
            End If
        End Using
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FormatearGrid()
        With DGV
            Dim f As New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
            ' Indexing a column by name throws if the returned table has no column of that name.
            .Columns("Id").Width = 50
            .Columns("Descripcion").Width = 250
            .Columns("Id").DefaultCellStyle.Font = f
            .Columns("Id").DefaultCellStyle.ForeColor = Color.Blue
            .Columns("Obsoleto").Visible = False
        End With
        gridFormateada = False
    End Sub
    Private Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' Header cells report index -1, so clicks on them are ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim colName As String = DGV.Columns(e.ColumnIndex).Name
            Select Case colName
                Case "Id"
                    AbrirFicha()
            End Select
        End If
    End Sub
    Private Sub AbrirFicha()
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New FormAlmacenFicha
        With frm
            ' The current row is the one just double-clicked, so its Id selects the item to open.
            .cAlmacen.entidad.Id = CInt(DGV.CurrentRow.Cells("Id").Value)
            .MdiParent = FormMain
            .Show()
        End With
        Me.Cursor = Cursors.Default

    End Sub

End Class
