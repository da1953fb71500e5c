''' <summary>
''' Lists accounting entries (asientos) for sales or purchases, depending on the tipo field, in a
''' grid filtered by a date range, a payment form (forma) and an optional account holder (titular).
''' Every filter change goes through CargarDatos, which validates the dates, asks ClassAsientos for
''' a DataTable with the current tipo, titularId and formaId, and binds it to the grid. The grid is
''' styled only on the first successful load. Double-clicking the underlined blue columns opens
''' related MDI children of FormMain: the document, the ledger (FormMayor) or the holder's record.
''' Short messages appear in LabelMensajin and are hidden by a timer or by a click on the label.
''' </summary>
Public Class FormAsientos
    ''' <summary>
    ''' Must be set before the form loads, because Load reads it. Most branches test only for
    ''' "VENTAS" and treat any other value as purchases, but ButtonSeleccionarTitular acts only on
    ''' exactly "COMPRAS" or "VENTAS".
    ''' </summary>
    Public tipo As String = ""
    Private cAsociada As New ClassAsientos
    ''' <summary>
    ''' Set in Load when the first CargarDatos succeeds; Shown reads it to close the form when that
    ''' first load failed.
    ''' </summary>
    Private cargaExitosa As Boolean = False
    ''' <summary>
    ''' Starts at 0 and goes back to 0 on ButtonResetearTitular; it is passed unchanged to
    ''' ObtenerAsientos as the holder filter.
    ''' </summary>
    Private titularId As Integer = 0
    Private formaId As Integer = 0
    ''' <summary>
    ''' Lets FormatearGrid run only once, on the first successful bind, instead of on every refresh.
    ''' </summary>
    Private gridFormateada As Boolean = False

    ''' <summary>
    ''' Shows a message in the label; True (the default) paints it red and False paints it
    ''' green-yellow.
    ''' </summary>
    Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        'si viene color en true pintamos la letra de rojo
        'si es false pintamos la letra de verde
        Me.TimerMensajin.Enabled = False
        Me.LabelMensajin.Text = Mensaje
        If Color = True Then
            Me.LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            Me.LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If

        ' Raises the label above overlapping controls such as the grid so the message is visible.
        Me.LabelMensajin.BringToFront()
        Me.LabelMensajin.Visible = True
        Me.TimerMensajin.Enabled = True
    End Sub

    ''' <summary>
    ''' Shared by the timer tick and a click on the label, so either one clears and hides the
    ''' message.
    ''' </summary>
    Private Sub PararMensajin()
        Me.TimerMensajin.Enabled = False
        Me.LabelMensajin.Text = ""
        Me.LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    ''' <summary>
    ''' Runs before Shown; the result of the first data load is kept in cargaExitosa because closing
    ''' is left to Shown.
    ''' </summary>
    Private Sub FormAsientos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each c As Control In Me.Controls
            If TypeOf c Is Label Then
                ' A Tag of "0" excludes a label from the theme colour. A label with no Tag gives
                ' CStr(Nothing) = "", so it still gets coloured.
                If Not CStr(c.Tag) = "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next

        ' Only direct children are walked, so the two panels need their own loops; labels nested
        ' any deeper are left alone.
        For Each c As Control In Me.PanelUp.Controls
            If TypeOf c Is Label Then
                If Not CStr(c.Tag) = "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next

        For Each c As Control In Me.PanelDown.Controls
            If TypeOf c Is Label Then
                If Not CStr(c.Tag) = "0" Then
                    c.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        'la inicializamos en la posición 0,0
        Me.Left = 0
        Me.Top = 0
        'la inicializamos con un alto que dependera del tamaño del formMain menos mirar la statusbar
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

        ' Assigning the short date string drops the time of day, so both ends of the range start
        ' at today with no time part.
        Me.DtpDesde.Value = Now.ToShortDateString
        Me.DtpHasta.Value = Now.ToShortDateString
        Me.ComboBoxForma.Items.Add(New KeyValuePair(Of Integer, String)(0, "TODOS"))
        For Each drf As KeyValuePair(Of Integer, String) In dicFormas
            Me.ComboBoxForma.Items.Add(drf)
        Next
        Me.ComboBoxForma.DisplayMember = "Value"
        Me.ComboBoxForma.ValueMember = "Key"
        ' Setting the index from code does not raise SelectionChangeCommitted, so no extra load
        ' happens here.
        Me.ComboBoxForma.SelectedIndex = 0
        If Me.tipo = "VENTAS" Then
            Me.Text = "Asientos de ventas"
        Else
            Me.Text = "Asientos de compras"
        End If

        If CargarDatos() Then
            Me.cargaExitosa = True
        End If

    End Sub

    Private Sub FormAsientos_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Not Me.cargaExitosa Then
            Me.Close()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns True only when the data was bound. It is reached from Load, Refrescar, the form
    ''' combo, the holder buttons and date changes, and each exit path restores the default cursor.
    ''' </summary>
    Private Function CargarDatos() As Boolean
        'los cargamos cada vez que le pegamos a Refrescar, que debe ser tambien cuando cargamos el formulario y cuando seleccionamos un titular-cliente
        Me.Cursor = Cursors.WaitCursor
        CargarDatos = False
        ' Guards against an inverted range, for example from 10/05 to 01/05; nothing is queried,
        ' and the grid keeps whatever it already showed.
        If Me.DtpDesde.Value > Me.DtpHasta.Value Then
            Mensajin("LA FECHA DESDE NO PUEDE SER POSTERIOR A LA FECHA HASTA")
            Me.Cursor = Cursors.Default
            Exit Function
        End If
        Dim dt As New DataTable
        ' The new DataTable created above is replaced at once by the query result.
        dt = cAsociada.ObtenerAsientos(Me.DtpDesde.Value, Me.DtpHasta.Value, Me.titularId, Me.formaId, Me.tipo)
        ' A Nothing result is treated as a load failure; the grid keeps its previous rows and the
        ' function returns False.
        If IsNothing(dt) Then
            Mensajin("ERROR AL CARGAR LOS DATOS")
        Else
            Me.Dgv.DataSource = dt
            If Not Me.gridFormateada Then
                FormatearGrid()
            End If
            CargarDatos = True
        End If
        Me.Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' Looks columns up by name, so the DataTable must contain every name used in the branch for
    ''' the current tipo, or Columns(name) has no column to work on. Only the sales branch touches
    ''' IdOperario and EsAnticipo. CC, Titular and Documento are drawn bold, underlined and blue
    ''' because they are the three columns that respond to a double click.
    ''' </summary>
    Private Sub FormatearGrid()
        With Me.Dgv
            ' One Font object, built from the grid's default font, is shared by the three
            ' clickable columns.
            Dim f As New Font(.DefaultCellStyle.Font, FontStyle.Underline Or FontStyle.Bold)
            If Me.tipo = "VENTAS" Then
                .Columns("IdCierre").Visible = False
                .Columns("IdOperario").Visible = False
                .Columns("IdTPV").Visible = False
                .Columns("IdForma").Visible = False
                .Columns("EsAnticipo").Visible = False
                .Columns("Id").Visible = False
                .Columns("TipoDoc").Visible = False
                .Columns("Fecha").DefaultCellStyle.Format = "d"
                .Columns("Fecha").Width = 75
                .Columns("Titular").Width = 200
                .Columns("Documento").Width = 80
                .Columns("CC").Width = 60
                .Columns("Importe").Width = 100
                .Columns("Factura").Width = 70
                'fuente igual para todas las numeraciones
                .Columns("CC").DefaultCellStyle.Font = f
                .Columns("CC").DefaultCellStyle.ForeColor = Color.Blue
                .Columns("Titular").DefaultCellStyle.Font = f
                .Columns("Titular").DefaultCellStyle.ForeColor = Color.Blue
                .Columns("Documento").DefaultCellStyle.Font = f
                .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue
                ' This later width of 75 is the one that takes effect, since it comes after the
                ' 100 set above.
                .Columns("Importe").Width = 75
                .Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Importe").DefaultCellStyle.Format = "N2"
            Else
                .Columns("IdCierre").Visible = False
                .Columns("IdTPV").Visible = False
                .Columns("IdForma").Visible = False
                .Columns("Id").Visible = False
                .Columns("TipoDoc").Visible = False
                .Columns("Fecha").DefaultCellStyle.Format = "d"
                .Columns("Fecha").Width = 75
                .Columns("Titular").Width = 200
                .Columns("Documento").Width = 80
                .Columns("CC").Width = 60
                .Columns("Importe").Width = 100
                .Columns("Factura").Width = 70
                'fuente igual para todas las numeraciones
                .Columns("CC").DefaultCellStyle.Font = f
                .Columns("CC").DefaultCellStyle.ForeColor = Color.Blue
                .Columns("Titular").DefaultCellStyle.Font = f
                .Columns("Titular").DefaultCellStyle.ForeColor = Color.Blue
                .Columns("Documento").DefaultCellStyle.Font = f
                .Columns("Documento").DefaultCellStyle.ForeColor = Color.Blue
                .Columns("Importe").Width = 75
                .Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Importe").DefaultCellStyle.Format = "N2"
            End If
        End With
        Me.gridFormateada = True
    End Sub

    ''' <summary>
    ''' Raised only by a user's choice, not by the SelectedIndex set in Load, so the reload below
    ''' runs once per real change.
    ''' </summary>
    Private Sub ComboBoxForma_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxForma.SelectionChangeCommitted
        'sacamos la forma seleccionada
        Dim kvp As KeyValuePair(Of Integer, String) = CType(Me.ComboBoxForma.SelectedItem, KeyValuePair(Of Integer, String))
        'ahora asignamos a esta clase el formaId
        Me.formaId = kvp.Key
        'ahora refrescamos
        CargarDatos()
    End Sub

    Private Sub ButtonRefrescar_Click(sender As Object, e As EventArgs) Handles ButtonRefrescar.Click
        CargarDatos()
    End Sub

    ''' <summary>
    ''' Clears the holder filter and its label, then reloads with titularId back at 0.
    ''' </summary>
    Private Sub ButtonResetearTitular_Click(sender As Object, e As EventArgs) Handles ButtonResetearTitular.Click
        'reseteamos el id titular
        Me.titularId = 0
        Me.LabelCliente.Text = ""
        CargarDatos()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the chooser closes, so the selection can be read right after it; the
    ''' form is then disposed here because a dialog is not disposed on close. Any other tipo does
    ''' nothing but toggle the cursor.
    ''' </summary>
    Private Sub ButtonSeleccionarTitular_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarTitular.Click
        'lanzamos fromclientes o formproveedores en modo capura
        Me.Cursor = Cursors.WaitCursor
        Select Case Me.tipo
            Case "COMPRAS"
                Dim FP As New FormProveedores
                FP.modoCaptura = True
                FP.ShowDialog()
                If Not FP.proveedorSeleccionado Is Nothing Then
                    'se ha seleccionado un proveedor, en modo captura no pueden haberse modificado datos, por lo que solo asignamos el nombre  asociado
                    Me.titularId = CInt(FP.proveedorSeleccionado("Id"))
                    Me.LabelCliente.Text = CStr(FP.proveedorSeleccionado("NombreRazon"))
                    CargarDatos()
                End If
                FP.Dispose()
            Case "VENTAS"
                Dim FC As New FormClientes
                FC.modoCaptura = True
                FC.ShowDialog()
                If Not FC.clienteSeleccionado Is Nothing Then
                    'se ha seleccionado un cliente, en modo captura no pueden haberse modificado datos, por lo que solo asignamos el nombre  asociado
                    Me.titularId = CInt(FC.clienteSeleccionado("Id"))
                    Me.LabelCliente.Text = CStr(FC.clienteSeleccionado("NombreRazon"))
                    CargarDatos()
                End If
                FC.Dispose()
        End Select
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' CloseUp fires when the calendar drop-down closes, so dates typed with the keyboard do not
    ''' reload until Refrescar is pressed.
    ''' </summary>
    Private Sub DtpDesde_CloseUp(sender As Object, e As EventArgs) Handles DtpDesde.CloseUp
        CambioFecha()
    End Sub

    Private Sub DtpHasta_CloseUp(sender As Object, e As EventArgs) Handles DtpHasta.CloseUp
        CambioFecha()
    End Sub

    ''' <summary>
    ''' Checks the range before calling CargarDatos, so an inverted range shows the message without
    ''' switching to the wait cursor.
    ''' </summary>
    Private Sub CambioFecha()
        'cada vez que cambiamos la fecha comprobamos si la fecha resultante para el datepicker modificado tiene sentido con el otro datepicker y si procede actualizamos los datos
        If Me.DtpDesde.Value > Me.DtpHasta.Value Then
            Mensajin("LA FECHA DESDE NO PUEDE SER POSTERIOR A LA FECHA HASTA")
            Exit Sub
        End If

        CargarDatos()
    End Sub

    Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' Header cells report an index of -1 and are ignored.
        If e.RowIndex > -1 And e.ColumnIndex > -1 Then
            'repasamos la columna sobre la que se ha hecho doble click para ver que acción tomamos
            Select Case Me.Dgv.Columns(e.ColumnIndex).Name
                Case "Documento"
                    LevantarDocumento()
                Case "CC"
                    VerMayor()
                Case "Titular"
                    VerFicha()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Opens the detail form for the current row's Id. Sales rows split on EsAnticipo between an
    ''' advance form and an invoice form, and both are named "F" plus the Id; purchases open
    ''' FormDCompra named "C" plus the Id. An Id of 0 or less opens nothing.
    ''' </summary>
    Private Sub LevantarDocumento()
        Dim dgv As DataGridView = Me.Dgv
        Dim doc As Integer = 0
        If dgv.CurrentRow Is Nothing Then
            Mensajin("REGISTRO NO SELECCIONADO")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        doc = CInt(dgv.CurrentRow.Cells("Id").Value)
        If doc > 0 Then
            If Me.tipo = "VENTAS" Then
                If CBool(dgv.CurrentRow.Cells("EsAnticipo").Value) Then
                    Dim FDA As New FormDAnticipo
                    FDA.cFactura.entidad.Id = doc
                    FDA.MdiParent = FormMain
                    FDA.Name = "F" & doc.ToString
                    FDA.Show()
                Else
                    Dim FDF As New FormDFactura
                    FDF.cFactura.entidad.Id = doc
                    FDF.MdiParent = FormMain
                    FDF.Name = "F" & doc.ToString
                    FDF.Show()
                End If
            Else
                Dim FDC As New FormDCompra
                FDC.cCompra.entidad.Id = doc
                FDC.MdiParent = FormMain
                FDC.Name = "C" & doc.ToString
                FDC.Show()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the ledger for the row's CC. The holder type is chosen from tipo, and the CC value is
    ''' passed as it is, including 0.
    ''' </summary>
    Private Sub VerMayor()
        Dim dgv As DataGridView = Me.Dgv
        Dim CC As Integer = 0
        Dim titular As String = ""
        If dgv.CurrentRow Is Nothing Then
            Mensajin("REGISTRO NO SELECCIONADO")
            Exit Sub
        End If
        CC = CInt(dgv.CurrentRow.Cells("CC").Value)
        titular = CStr(dgv.CurrentRow.Cells("Titular").Value)
        Dim FM As New FormMayor
        If Me.tipo = "VENTAS" Then
            FM.cAsociada.TipoTitular = "CLIENTE"
        Else
            FM.cAsociada.TipoTitular = "PROVEEDOR"
        End If
        FM.MdiParent = FormMain
        FM.cAsociada.TitularId = CC
        FM.cAsociada.Titular = titular
        FM.Show()
    End Sub

    ''' <summary>
    ''' Opens the client or supplier record for the row's CC, reusing an MDI child named, for
    ''' example, "Cliente57" or "Proveedor57" for CC 57 when one is already open. A CC of 0 is
    ''' reported as the cash account and opens nothing.
    ''' </summary>
    Private Sub VerFicha()
        'capturamos el cc del tipo de dato al que se ha hecho doble click y lanzamos la ficha
        'comprobamos que haya una fila seleccionada
        Dim dgv As DataGridView = Me.Dgv
        Dim cc As Integer = 0
        If dgv.CurrentRow Is Nothing Then
            Mensajin("REGISTRO NO SELECCIONADO")
            Exit Sub
        End If
        cc = CInt(dgv.CurrentRow.Cells("CC").Value)
        If cc > 0 Then
            If Me.tipo = "VENTAS" Then
                Me.Cursor = Cursors.WaitCursor
                For Each ch As Form In FormMain.MdiChildren
                    If ch.Name = String.Format("Cliente{0}", cc.ToString) Then
                        ' Restores the window in case it was minimized, so that BringToFront shows
                        ' it.
                        ch.WindowState = FormWindowState.Normal
                        ch.BringToFront()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Next
                Dim FC As New FormClienteFicha
                ' The name given here is the one the loop above searches for, which keeps to one
                ' record window per holder.
                FC.Name = String.Format("Cliente{0}", cc.ToString)
                FC.cAsociada.entidad.Id = cc
                FC.MdiParent = FormMain
                FC.Show()
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.WaitCursor
                For Each ch As Form In FormMain.MdiChildren
                    If ch.Name = String.Format("Proveedor{0}", cc.ToString) Then
                        ch.WindowState = FormWindowState.Normal
                        ch.BringToFront()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Next
                Dim FP As New FormProveedorFicha
                FP.Name = String.Format("Proveedor{0}", cc.ToString)
                FP.cAsociada.entidad.Id = cc
                FP.MdiParent = FormMain
                FP.Show()
                Me.Cursor = Cursors.Default
            End If
        Else
            Mensajin("LA CUENTA SELECCIONADA ES LA DE CONTADO")
        End If
    End Sub
End Class
