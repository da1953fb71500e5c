''' <summary>
''' Shows the rows returned by cAsociada.ObtenerBajas in a grid and opens a detail form when an Id
''' cell is double-clicked. On load it applies the colour settings, places itself at the top-left
''' corner, fits its height to the main window and fills the grid. CargarDatos binds the table and
''' calls FormatearGrid while gridFormateada is False. A double-click passes the current row's Id to
''' a new FormProveedorFicha, which is then shown as an MDI child of FormMain.
''' </summary>
Public Class FormProveedoresBaja

    Private cAsociada As New ClassProveedores
    Private gridFormateada As Boolean = False


    Private Sub FormProveedoresBaja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        'Cosas de colores
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each objCtrl As Control In Me.Controls
            If TypeOf objCtrl Is Label Then
                ' Labels whose Tag is "0" keep their own fore colour.
                If objCtrl.Tag <> "0" Then
                    objCtrl.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next

        Left = 0
        Top = 0
        ' The main window's client height minus the toolbar, the menu and a 30-pixel margin, e.g.
        ' 800 − 25 − 24 − 30 = 721.
        Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        CargarDatos()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CargarDatos()
        Me.Cursor = Cursors.WaitCursor

        Dim dt As New DataTable

        Using (dt)
            dt = Me.cAsociada.ObtenerBajas

            ' A Nothing result leaves the previous data source in the grid.
            If Not dt Is Nothing Then

                Me.DGV.DataSource = dt

                If Me.gridFormateada = False Then
                    Me.FormatearGrid()
                End If
            End If

        End Using

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormatearGrid()

        With Me.DGV

            Dim fuenteId As New Font(.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)

            ' These column names must exist in the bound table, or the lines that use them throw.
            .Columns("Id").Width = 50

            .Columns("Razón").Width = 250
            .Columns("Nombre").Width = 250

            .Columns("Id").DefaultCellStyle.Font = fuenteId
            .Columns("Id").DefaultCellStyle.ForeColor = Color.Blue

        End With

        Me.gridFormateada = False

    End Sub


    Private Sub DGV_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' Header cells have index -1, so clicks on them are ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim dgvColumn As String = Me.DGV.Columns(e.ColumnIndex).Name

            If dgvColumn = "Id" Then
                AbrirFicha()
            End If
        End If
    End Sub

    Private Sub AbrirFicha()
        Me.Cursor = Cursors.WaitCursor

        Dim frm As New FormProveedorFicha()
        ' CurrentRow is the row that was double-clicked, and CInt throws if its Id cell is DBNull.
        frm.cAsociada.entidad.Id = CInt(Me.DGV.CurrentRow.Cells("Id").Value)
        frm.MdiParent = FormMain
        frm.Show()

        Me.Cursor = Cursors.Default

    End Sub
End Class
