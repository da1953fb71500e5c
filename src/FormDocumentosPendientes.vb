''' <summary>
''' Lists the pending sales invoices ("F") or purchase invoices ("C") whose Pendiente is not zero,
''' optionally narrowed to one holder, and shows the summed pending amount. The caller sets
''' TipoDocumento, and optionally TitularId and TitularNombre, before the form loads. Load turns
''' them into the query source and the working filter localTitularId, then calls CargaDatos, which
''' runs again whenever the filter changes or Refrescar is pressed. The grid is formatted once,
''' after the first load. Double-clicking Documento, CC or Cliente, or pressing the matching
''' buttons, opens the document, FormMayor or the holder's card for the current row.
''' </summary>
Public Class FormDocumentosPendientes
    ''' <summary>
    ''' Must be "F" or "C" before Load runs. It picks the view, the titles, the grid headers and
    ''' which forms open; any other value leaves the query source empty.
    ''' </summary>
    Public Property TipoDocumento As String = ""

    ''' <summary>
    ''' When greater than 0 at load time, the list starts filtered to this holder and TitularNombre
    ''' is shown. The value is copied to localTitularId and this form never changes it afterwards.
    ''' </summary>
    Public Property TitularId As Integer = 0

    Public Property TitularNombre As String = ""


    ''' <summary>
    ''' Shows a short-lived notice in LabelMensajin, red by default and green-yellow when Color is
    ''' False.
    ''' </summary>
    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
        '
        ' MUESTRA UN MENSAJE FUGAZ
        '
        TimerMensajin.Enabled = False

        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.Visible = True

        ' Re-enabling after the stop at the top restarts the countdown. A new message therefore
        ' replaces any one showing and gets the full interval rather than what was left of the
        ' previous one.
        TimerMensajin.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the timer and hides and clears the notice, so it ends on the first tick or when the
    ''' user clicks it.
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


    ''' <summary>
    ''' Column list and view name for the SELECT. Only Load sets them, from fixed strings, so they
    ''' go into the SQL text while values go through parameters.
    ''' </summary>
    Private camposSql As String = ""
    ''' <summary>
    ''' Working holder filter used by CargaDatos, where 0 means all holders. It is set from
    ''' TitularId at load, by the selection dialogs, and back to 0 by the reset button.
    ''' </summary>
    Private localTitularId As Integer = 0
    ''' <summary>
    ''' Set by FormateaGrid so that column styling runs only after the first successful load.
    ''' </summary>
    Private gridFormateada As Boolean = False
    Private nombreConsulta As String = ""

    Private Sub FormDocumentosPendientes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim objeto As Control
        '
        'ESTABLECE COLORES DEL FORMULARIO PRINCIPAL
        '
        Me.BackColor = My.Settings.ColorFormPrincipal
        ' Recolors labels on the form itself and directly inside PanelUp and PanelDown. A label
        ' whose Tag is "0" keeps its designer color, while a label with no Tag is recolored
        ' because an empty Tag compares unequal to "0". Labels nested deeper are not reached.
        For Each objeto In Me.Controls
            If TypeOf (objeto) Is Label Then
                If CStr(objeto.Tag) <> "0" Then
                    objeto.ForeColor = My.Settings.ColorLabelPrincipal
                End If

            End If
        Next
        For Each objeto In PanelUp.Controls
            If TypeOf (objeto) Is Label Then
                If CStr(objeto.Tag) <> "0" Then
                    objeto.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        For Each objeto In PanelDown.Controls
            If TypeOf (objeto) Is Label Then
                If CStr(objeto.Tag) <> "0" Then
                    objeto.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        '
        Me.Left = 0
        Me.Top = 0
        ' Height is FormMain's client height less its menu and tool strip heights and a 30-pixel
        ' margin; for example 800 − 24 − 25 − 30 gives 721.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30
        '
        'El tema de los documetos pendientes
        '
        Select Case TipoDocumento
            ' Both types read every column of their view. Only the view name and titles differ,
            ' and the grid layout relies on the column names the two views share.
            Case "F"
                camposSql = "*"
                nombreConsulta = "V_FACTURAS"
                LabelTitulo.Text = "FACTURAS VENTAS PENDIENTES"
                Me.Text = "FACTURAS VENTAS PENDIENTES"

            Case "C"
                camposSql = "*"
                nombreConsulta = "V_COMPRAS"
                LabelTitulo.Text = "FACTURAS COMPRAS PENDIENTES"
                Me.Text = "FACTURAS COMPRAS PENDIENTES"

        End Select
        ' A preset holder becomes the initial filter; the label shows TitularNombre as given, with
        ' no lookup.
        If TitularId > 0 Then
            localTitularId = TitularId
            LabelCliente.Text = TitularNombre
        End If
        ' Loads the list now, so the first query already carries any preset filter.
        CargaDatos()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the view, ordered by date, with only rows whose Pendiente is not 0
    ''' and optionally for one holder. It then sums Pendiente into LabelTotalPendiente and formats
    ''' the grid the first time.
    ''' </summary>
    Private Sub CargaDatos()
        Dim claseBD As New ClassBD
        Dim tabla As New DataTable
        Dim sumatorioFacturado As Decimal = 0
        Dim sumatorioPendiente As Decimal = 0

        With claseBD
            .listaParametros = New Dictionary(Of String, Object)
            ' Negative pending amounts are not zero, so they are listed and reduce the total.
            .comandoSql = String.Format("SELECT {0} FROM {1} WHERE (Pendiente<>@pPendiente)", camposSql, nombreConsulta)
            .listaParametros.Add("@pPendiente", 0)
            ' The CC condition is appended only for a positive holder id, so 0 lists every holder;
            ' each value goes in as a parameter.
            If localTitularId > 0 Then
                .comandoSql &= " AND (CC=@pCC)"
                .listaParametros.Add("@pCC", localTitularId)
            End If
            ' Id orders documents that share the same date.
            .comandoSql &= " ORDER BY Fecha, Id"

            ' A Nothing result leaves the grid, the total and the formatting flag as they were.
            tabla = .EjecutarConsulta("", "", False, "")
        End With
        '
        If tabla IsNot Nothing Then
            sumatorioPendiente = 0
            DgvDocumentos.DataSource = tabla
            ' The amounts are added row by row in Decimal, so the total keeps its cents. An empty
            ' table keeps the total at 0.
            If tabla.Rows.Count > 0 Then
                For Each fila As DataRow In tabla.Rows
                    sumatorioFacturado += CDec(fila("Facturado"))
                    sumatorioPendiente += CDec(fila("Pendiente"))
                Next
            End If
            ' "c" uses the current culture's currency format; for example, rows pending 120.50 and
            ' -20.25 show 100.25 in that format.
            LabelTotalPendiente.Text = sumatorioPendiente.ToString("c")
            ' Formatting waits for the first non-Nothing result, because it needs the columns
            ' created by binding the table.
            If Not gridFormateada Then
                FormateaGrid()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets visibility, widths, number formats and link styling by column name. Each column named
    ''' here must be present in the view's result.
    ''' </summary>
    Private Sub FormateaGrid()
        Dim grid As DataGridView = DgvDocumentos
        '
        grid.Columns("Id").Visible = False
        grid.Columns("Fecha").DefaultCellStyle.Format = "d"
        ' EsAnticipo is hidden for sales only; LevantarDocumento reads that column for "F" rows.
        If TipoDocumento = "F" Then
            grid.Columns("EsAnticipo").Visible = False
        End If
        '
        grid.Columns("Fecha").Width = 75
        grid.Columns("Cliente").Width = 200
        grid.Columns("Concepto").Width = 200
        grid.Columns("Documento").Width = 80
        grid.Columns("Factura").Width = 70
        grid.Columns("CC").Width = 60
        grid.Columns("Facturado").Width = 75
        grid.Columns("Pendiente").Width = 75
        '
        Dim negritaSubrayada As New Font(grid.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)
        ' "N2" shows two decimals with group separators, for example 1234.5 as 1,234.50 in an
        ' English culture.
        grid.Columns("Pendiente").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        grid.Columns("Pendiente").DefaultCellStyle.Format = "N2"
        '
        grid.Columns("CC").DefaultCellStyle.Font = negritaSubrayada
        grid.Columns("CC").DefaultCellStyle.ForeColor = Color.Blue
        '
        grid.Columns("Cliente").DefaultCellStyle.Font = negritaSubrayada
        grid.Columns("Cliente").DefaultCellStyle.ForeColor = Color.Blue

        grid.Columns("Facturado").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        grid.Columns("Facturado").DefaultCellStyle.Format = "N2"
        ' Purchases reuse the same column names, so only the visible headers are relabeled for
        ' suppliers.
        If TipoDocumento = "C" Then
            grid.Columns("Cliente").HeaderText = "Proveedor"
            grid.Columns("Facturado").HeaderText = "Importe"
        End If
        '
        grid.Columns("Documento").DefaultCellStyle.Font = negritaSubrayada
        grid.Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue
        grid.Columns("Documento").Visible = True
        '
        gridFormateada = True
    End Sub


    ''' <summary>
    ''' Drops the holder filter and reloads every holder; TitularId itself is not reset.
    ''' </summary>
    Private Sub ButtonResetearTitular_Click(sender As Object, e As EventArgs) Handles ButtonResetearTitular.Click
        localTitularId = 0
        LabelCliente.Text = ""
        CargaDatos()
    End Sub

    Private Sub ButtonSeleccionarTitular_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarTitular.Click
        SeleccionarTitular()
    End Sub

    ''' <summary>
    ''' Opens the customer or supplier list modally in capture mode. If it returns a selected row,
    ''' its Id and NombreRazon become the new filter and the list reloads; with no selection the
    ''' current filter stays.
    ''' </summary>
    Private Sub SeleccionarTitular()
        Me.Cursor = Cursors.WaitCursor
        '
        Select Case TipoDocumento
            Case "F"
                Dim formClientes As New FormClientes
                '
                formClientes.modoCaptura = True
                formClientes.ShowDialog()
                If formClientes.clienteSeleccionado IsNot Nothing Then
                    localTitularId = formClientes.clienteSeleccionado("Id")
                    LabelCliente.Text = formClientes.clienteSeleccionado("NombreRazon")
                    CargaDatos()
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here after its selection has been read.
                formClientes.Dispose()

            Case "C"
                Dim formProveedores As New FormProveedores
                '
                formProveedores.modoCaptura = True
                formProveedores.ShowDialog()
                If formProveedores.proveedorSeleccionado IsNot Nothing Then
                    localTitularId = formProveedores.proveedorSeleccionado("Id")
                    LabelCliente.Text = formProveedores.proveedorSeleccionado("NombreRazon")
                    CargaDatos()
                End If
                formProveedores.Dispose()
        End Select
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonLevantarDocumento_Click(sender As Object, e As EventArgs) Handles ButtonLevantarDocumento.Click
        LevantarDocumento()
    End Sub

    Private Sub ButtonFichaTitular_Click(sender As Object, e As EventArgs) Handles ButtonFichaTitular.Click
        VerFicha()
    End Sub

    Private Sub ButtonVerMayor_Click(sender As Object, e As EventArgs) Handles ButtonVerMayor.Click
        VerMayor()
    End Sub

    ''' <summary>
    ''' Opens the current row's document, found by its Id column, as an MDI child of FormMain. With
    ''' no row selected it shows a notice, and ids of 0 or less open nothing.
    ''' </summary>
    Private Sub LevantarDocumento()
        Dim grid As DataGridView = DgvDocumentos
        Dim idRegistro As Integer = 0
        '
        If grid.CurrentRow Is Nothing Then
            Me.Mensajin("REGISTRO NO SELECCIONADO")
            Exit Sub
        Else
            idRegistro = grid.CurrentRow.Cells("Id").Value
            Me.Cursor = Cursors.WaitCursor
            If idRegistro > 0 Then
                Select Case TipoDocumento
                    Case "F"
                        'En la grid de pendientes tenemos a Toda clase de facturas
                        If grid.CurrentRow.Cells("EsAnticipo").Value Then
                            ' Sales rows flagged EsAnticipo open in FormDAnticipo and the rest in
                            ' FormDFactura; both forms are named "F" plus the id, for example
                            ' "F57".
                            Dim formDAnticipo As New FormDAnticipo
                            With formDAnticipo
                                .cFactura.entidad.Id = idRegistro
                                .MdiParent = FormMain
                                .Name = "F" & idRegistro.ToString
                                .Show()
                            End With
                        Else
                            Dim formDFactura As New FormDFactura
                            With formDFactura
                                .cFactura.entidad.Id = idRegistro
                                .MdiParent = FormMain
                                .Name = "F" & idRegistro.ToString
                                .Show()
                            End With
                        End If
                    Case "C"
                        Dim formDCompra As New FormDCompra
                        With formDCompra
                            .cCompra.entidad.Id = idRegistro
                            .MdiParent = FormMain
                            ' Purchase forms are named with the bare id, for example "57".
                            .Name = idRegistro.ToString
                            .Show()
                        End With
                End Select
            End If

        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens FormMayor for the current row's CC and Cliente values, with TipoTitular set to CLIENTE
    ''' or PROVEEDOR by document type.
    ''' </summary>
    Private Sub VerMayor()
        Dim grid As DataGridView = DgvDocumentos
        Dim idTitular As Integer = 0
        Dim nombreTitular As String = ""
        '
        If grid.CurrentRow Is Nothing Then
            Me.Mensajin("REGISTRO NO SELECCIONADO")
        Else
            ' For "C" the Cliente column is the one headed Proveedor, so this carries the supplier
            ' name.
            idTitular = grid.CurrentRow.Cells("CC").Value
            nombreTitular = grid.CurrentRow.Cells("Cliente").Value
            Dim formMayor As New FormMayor
            formMayor.MdiParent = FormMain
            formMayor.cAsociada.TitularId = idTitular
            formMayor.cAsociada.Titular = nombreTitular
            Select Case TipoDocumento
                Case "F"
                    formMayor.cAsociada.TipoTitular = "CLIENTE"
                Case "C"
                    formMayor.cAsociada.TipoTitular = "PROVEEDOR"
            End Select
            formMayor.Show()
        End If
    End Sub

    ''' <summary>
    ''' Shows the card of the current row's holder, bringing an already open card forward instead of
    ''' opening another.
    ''' </summary>
    Private Sub VerFicha()
        Dim grid As DataGridView = DgvDocumentos
        Dim idTitular As Integer = 0
        '
        If grid.CurrentRow Is Nothing Then
            Me.Mensajin("REGISTRO NO SELECCIONADO")
            Exit Sub
        Else
            idTitular = grid.CurrentRow.Cells("CC").Value
            Me.Cursor = Cursors.WaitCursor
            If idTitular > 0 Then
                Select Case TipoDocumento
                    Case "F"
                        ' An open MDI child named "Cliente" plus the id, for example "Cliente12",
                        ' is restored and brought forward. The cursor is reset here because Exit
                        ' Sub skips the reset at the end.
                        For Each child As Form In FormMain.MdiChildren
                            If child.Name = String.Format("Cliente{0}", idTitular.ToString) Then
                                child.WindowState = FormWindowState.Normal
                                child.BringToFront()
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                        Next
                        Dim formClienteFicha As New FormClienteFicha
                        With formClienteFicha
                            ' The name set here is what the search above matches on the next call.
                            .Name = String.Format("Cliente{0}", idTitular.ToString)
                            .cAsociada.entidad.Id = idTitular
                            .MdiParent = FormMain
                            .Show()
                        End With
                    Case "C"
                        For Each child As Form In FormMain.MdiChildren
                            If child.Name = String.Format("Proveedor{0}", idTitular.ToString) Then
                                child.WindowState = FormWindowState.Normal
                                child.BringToFront()
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                        Next
                        Dim formProveedorFicha As New FormProveedorFicha
                        With formProveedorFicha
                            .Name = String.Format("Proveedor{0}", idTitular.ToString)
                            .cAsociada.entidad.Id = idTitular
                            .MdiParent = FormMain
                            .Show()
                        End With
                End Select
            Else
                ' A CC of 0 or less means the document has no holder to show.
                Me.Mensajin("TITULAR DEL DOCUMENTO NO ESPECIFICADO")
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows a hand cursor over the three link-styled columns. Header cells, whose index is -1, are
    ''' ignored.
    ''' </summary>
    Private Sub DgvDocumentos_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellMouseEnter
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim grid As DataGridView = DgvDocumentos
            Select Case grid.Columns(e.ColumnIndex).Name
                Case "Documento", "CC", "Cliente"
                    grid.Cursor = Cursors.Hand
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Sets the cursor back when the pointer leaves one of those cells.
    ''' </summary>
    Private Sub DgvDocumentos_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellMouseLeave
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            Dim grid As DataGridView = DgvDocumentos
            Select Case grid.Columns(e.ColumnIndex).Name
                Case "Documento", "CC", "Cliente"
                    grid.Cursor = Cursors.Default
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Each action works on the grid's current row rather than on e.RowIndex; the other columns do
    ''' nothing.
    ''' </summary>
    Private Sub DgvDocumentos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellDoubleClick
        ' A column index below 0 is the row header, which has no column name to look up.
        If e.ColumnIndex < 0 Then
            Exit Sub
        End If
        Select Case DgvDocumentos.Columns(e.ColumnIndex).Name

            Case "Documento"
                LevantarDocumento()

            Case "CC"
                VerMayor()

            Case "Cliente"
                VerFicha()

        End Select
    End Sub

    ''' <summary>
    ''' Reloads with the current holder filter kept and shows a wait cursor during the query.
    ''' </summary>
    Private Sub ButtonRefrescar_Click(sender As Object, e As EventArgs) Handles ButtonRefrescar.Click
        Me.Cursor = Cursors.WaitCursor
        CargaDatos()
        Me.Cursor = Cursors.Default
    End Sub
End Class
