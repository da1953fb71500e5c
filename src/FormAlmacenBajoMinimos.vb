''' <summary>
''' Shows in a grid the article table returned by ClassAlmacen's ObtenerArticulosBajoMinimo, with
''' columns Id, Descripcion, Stock and StockMinimo, and lets the user open an article's record from
''' it. Load applies the configured colours, sizes the form against the main window and calls
''' CargarDatos, which binds the table and calls FormatearGrid while gridFormateada is False.
''' Double-clicking an Id cell calls AbrirFicha, which opens FormAlmacenFicha for that row's Id as
''' an MDI child of FormMain.
''' </summary>
Public Class FormAlmacenBajoMinimos
    Inherits Form
    Dim cAsociada As New ClassAlmacen
    Dim gridFormateada As Boolean = False

    Private Sub FormAlmacenBajoMinimos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is Label Then
                ' Labels tagged "0" keep their designer colour. Only top-level controls are
                ' visited, so labels inside containers are not recoloured.
                If CStr(ctrl.Tag) <> "0" Then
                    ctrl.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        'ESPECIFICO
        Me.Left = 0
        Me.Top = 0
        ' Fills the main window's client height minus its tool strip, menu strip and 30 more
        ' pixels. For example, 800 - 25 - 24 - 30 gives 721.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30
        'FIN ESPECIFICO
        CargarDatos()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CargarDatos()
        Me.Cursor = Cursors.WaitCursor
        Dim dt As New DataTable
        Using dt
            dt = cAsociada.ObtenerArticulosBajoMinimo
            ' When the call returns Nothing, the grid keeps its previous source and is not
            ' formatted.
            If dt IsNot Nothing Then
                Me.DGV.DataSource = dt
                ' FormatearGrid looks columns up by name, so the table must contain all four
                ' expected columns.
                If Not gridFormateada Then
                    FormatearGrid()
                End If
            End If
        End Using
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub FormatearGrid()
        With Me.DGV
            Dim fuente As New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
            .Columns("Id").Width = 50
            .Columns("Descripcion").Width = 250
            .Columns("Stock").Width = 75
            .Columns("StockMinimo").Width = 75
            .Columns("Stock").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("StockMinimo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Id").DefaultCellStyle.Font = fuente
            .Columns("Id").DefaultCellStyle.ForeColor = Color.Blue
        End With
        gridFormateada = False
    End Sub

    Private Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' Header cells report index -1, so they are excluded here.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim nombreColumna As String = Me.DGV.Columns(e.ColumnIndex).Name
            Select Case nombreColumna
                Case "Id"
                    AbrirFicha()
            End Select
        End If
    End Sub

    Private Sub AbrirFicha()
        Me.Cursor = Cursors.WaitCursor
        With New FormAlmacenFicha()
            ' The double click has made the clicked row current, so its Id goes to the new record
            ' form before Show.
            .cAlmacen.entidad.Id = CInt(Me.DGV.CurrentRow.Cells("Id").Value)
            .MdiParent = FormMain
            .Show()
        End With
        Me.Cursor = Cursors.Default
    End Sub


End Class
