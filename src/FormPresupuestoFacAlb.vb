''' <summary>
''' Lists the lines of one budget document, lets the user tick some of them, and turns the ticked
''' lines into a new invoice or delivery note form. Load recolours the labels, builds the grid
''' columns and then fills the grid from D_PRESUPUESTOS_LINEAS filtered by IdAlbaran, so the caller
''' must set IdAlbaran, IdCliente and DtoGlobal before showing the form. On conversion, each ticked
''' row is re-read through ClassPresupuesto and its article through ClassAlmacen, the stock is
''' checked, and the row is copied into an empty copy of the shared LINEAS_FACTURA or LINEAS_ALBARAN
''' table. That copy is handed to the target form, which opens as an MDI child of FormMain while
''' this form closes. Mensajin shows short status messages, which the timer or a click clears.
''' </summary>
Public Class FormPresupuestoFacAlb
    ''' <summary>
    ''' Id of the budget document whose lines are shown. CargaDatos reads it once during Load, so a
    ''' later change has no effect. Left at 0, the query looks for lines with IdDocumento = 0.
    ''' </summary>
    Public Property IdAlbaran As Integer = 0
    ''' <summary>
    ''' IniciarConversion copies it into the IdCliente of the new invoice or delivery note entity.
    ''' </summary>
    Public Property IdCliente As Integer = 0 'para pasarle al formulario de factura o albarán
    Public Property SeGrabo As Boolean = False
    ''' <summary>
    ''' IniciarConversion copies it into the PorDescuento of the new document.
    ''' </summary>
    Public Property DtoGlobal As Single = 0

    'Muestra un mensajin en la parte inferior de la ventana. Si Color es True el mensaje sale en rojo, si no en verde amarillento.
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Disabling the timer before enabling it again restarts the countdown, so a new message
        ' gets the full interval instead of being cleared by a tick that was already due for an
        ' earlier one.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        ' Brings the label in front of the grid or any other control that overlaps it.
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    'Para de mostrar el mensajin
    Private Sub PararMensajin()
        ' Stopping the timer here keeps it from ticking again once the message is gone, whether
        ' the timer or a click on the label ended it.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    ''' <summary>
    ''' PararMensajin turns the timer off, so each message gets exactly one tick after the interval
    ''' set on the timer.
    ''' </summary>
    Private Sub TimerMensajin_Tick(sender As System.Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    ''' <summary>
    ''' Lets the user dismiss a message before the timer does.
    ''' </summary>
    Private Sub LabelMensajin_Click(sender As System.Object, e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormPresupuestoFacAlb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each c As Control In Controls
            If TypeOf (c) Is Label Then
                ' A Tag of "0" opts a label out of recolouring. Labels with no Tag are recoloured
                ' too, because their empty value compares unequal to "0".
                If CStr(c.Tag) <> "0" Then c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        ' Only the direct children of the form and of PanelUp are visited, so labels nested inside
        ' other containers keep their designer colours.
        For Each c As Control In PanelUp.Controls
            If TypeOf (c) Is Label Then
                If CStr(c.Tag) <> "0" Then c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' The columns must exist before CargaDatos runs, because it adds rows by position into Id,
        ' Codigo, Concepto and Importe in that order.
        GenerarColumnasGrid()
        CargaDatos()
    End Sub

    'Crea las columnas del grid
    Private Sub GenerarColumnasGrid()
        With Dgv
            Dim col As DataGridViewTextBoxColumn = Nothing
            col = New DataGridViewTextBoxColumn
            col.Name = "Id"
            ' The hidden Id holds the line's key, which IniciarConversion uses to re-read the full
            ' line.
            col.Visible = False
            .Columns.Add(col)
            col = New DataGridViewTextBoxColumn
            col.Name = "Codigo"
            col.HeaderText = "Código"
            col.ReadOnly = True
            .Columns.Add(col)
            col = New DataGridViewTextBoxColumn
            col.Name = "Concepto"
            col.Width = 200
            col.ReadOnly = True
            .Columns.Add(col)
            col = New DataGridViewTextBoxColumn
            col.Name = "Importe"
            With col
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' "N2" shows two decimals, so an amount of 1234.5 is displayed as 1,234.50 under
                ' an English culture.
                .DefaultCellStyle.Format = "N2"
                .Width = 100
                .ReadOnly = True
            End With
            .Columns.Add(col)

            'CheckBox para marcar
            Dim ckb As New DataGridViewCheckBoxColumn
            ' The name "Marcar" is how IniciarConversion and the select-all checkbox find this
            ' cell.
            ckb.Name = "Marcar"
            ckb.HeaderText = ""
            ckb.Width = 30
            .Columns.Add(ckb)
        End With
    End Sub

    'Carga los datos
    Private Sub CargaDatos()
        Me.Cursor = Cursors.WaitCursor

        With Dgv
            Dim o As New ClassBD
            ' The four selected columns fill the first four grid columns by position. Marcar gets
            ' no value, so new rows start unticked.
            o.comandoSql = "SELECT Id,Codigo,Concepto,Importe FROM D_PRESUPUESTOS_LINEAS WHERE IdDocumento=@pId"
            o.listaParametros = New Dictionary(Of String, Object)
            o.listaParametros.Add("@pId", IdAlbaran)
            ' When the query returns Nothing, the grid stays empty and no message is shown.
            Dim dt As DataTable = o.EjecutarConsulta("", "", False, "")
            If dt IsNot Nothing Then
                For Each row As DataRow In dt.Rows
                    ' ItemArray holds the four values in SELECT order, matching the column order
                    ' built in GenerarColumnasGrid.
                    .Rows.Add(row.ItemArray)
                Next
            End If

        End With

        Me.Cursor = Cursors.Default
    End Sub

    'Inicia la conversión del presupuesto a albarán
    Private Sub ButtonAlbaran_Click(sender As Object, e As EventArgs) Handles ButtonAlbaran.Click
        IniciarConversion("ALBARAN")
    End Sub

    'Inicia la conversión del presupuesto a factura
    Private Sub ButtonFactura_Click(sender As Object, e As EventArgs) Handles ButtonFactura.Click
        IniciarConversion("FACTURA")
    End Sub

    'Crea una factura o un albarán
    Private Sub IniciarConversion(ByVal tipo As String)
        With Dgv
            ' An empty grid returns before the cursor is changed, so there is nothing to restore.
            If .Rows.Count = 0 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            'Comprueba que al menos una línea está marcada.
            Dim cont As Integer = 0
            For Each r As DataGridViewRow In .Rows

                ' A checkbox cell that was never touched holds Nothing, which converts to False,
                ' so it is not counted.
                If r.Cells("Marcar").Value Then cont += 1
            Next
            If cont = 0 Then
                Mensajin("NINGÚN CONCEPTO MARCADO")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Only "FACTURA" produces an invoice; any other value falls through to the delivery
            ' note branch.
            If tipo = "FACTURA" Then
                'Pasa del presupuesto a factura
                Dim f As New FormDFactura()
                f.cFactura.entidad.IdCliente = IdCliente
                f.cFactura.entidad.PorDescuento = DtoGlobal
                Dim al As New ClassAlbaran
                f.cFactura.entidad.LineasPreEstablecidas = New DataTable
                ' Clone copies the columns of the shared LINEAS_FACTURA table but none of its
                ' rows, so the list starts empty with the column names the assignments below rely
                ' on.
                f.cFactura.entidad.LineasPreEstablecidas = DScomun.Tables("LINEAS_FACTURA").Clone
                ' The flag gathers results over all ticked lines, so the user is asked once after
                ' the loop rather than once per line.
                Dim RealizaControlStock As Boolean = False
                For Each LinPres As DataGridViewRow In .Rows
                    If LinPres.Cells("Marcar").Value Then
                        'Coje datos de la línea
                        Dim Pres As New ClassPresupuesto
                        ' The line is re-read from the database by the id in the hidden column, so
                        ' values come from the stored line, not from the grid cells.
                        Dim LP As ClassEntidadLinea = Pres.ObtenerLinea(LinPres.Cells("Id").Value)

                        If LP IsNot Nothing Then
                            'Buscamos el artículo del almacén
                            Dim aAlm As New ClassAlmacen
                            aAlm.entidad.Id = LP.IdArticulo
                            ' If any article cannot be found, the whole conversion stops. The
                            ' invoice form was created but is never shown, and this form stays
                            ' open.
                            If Not aAlm.ObtenerArticulo(False) Then
                                Me.Cursor = Cursors.Default
                                Mensajin("NO SE HA PODIDO LOCALIZAR EN EL ALMACÉN UN ELEMENTO DEL PRESUPUESTO")
                                Exit Sub
                            End If
                            ' Stock is checked only for type 0 and type 2. Articles of any other
                            ' type are copied without a stock check.
                            Select Case aAlm.entidad.Tipo
                                Case 0 'unitario
                                    'Control de stock
                                    If LP.Cantidad <> 0 And aAlm.entidad.ControlStock Then 'Artículo unitario con control de stock
                                        ' For example, a quantity of 5 against a stock of 3 sets
                                        ' the flag. The line is still added, and the user decides
                                        ' after the loop.
                                        If LP.Cantidad > aAlm.entidad.Stock Then 'Supera las existencias
                                            RealizaControlStock = True
                                        End If
                                    End If
                                Case 2 'compuesto
                                    If LP.Cantidad <> 0 Then
                                        ' A compound article with no component table aborts the
                                        ' conversion. One whose table is empty adds the line with
                                        ' no check.
                                        Dim dtE As DataTable = aAlm.ObtenerCompuesto
                                        If dtE IsNot Nothing Then
                                            For Each rowE As DataRow In dtE.Rows
                                                'Si los elementos que componen el artículo compuesto controlan el stock,
                                                'realiza el control
                                                If rowE("ControlStock") Then
                                                    ' Each component needs the line quantity times its
                                                    ' own per-unit quantity. For example, 2 units of a
                                                    ' compound that uses 3 of a component with stock 5
                                                    ' needs 6, which is more than 5, so the flag is set.
                                                    If LP.Cantidad * CInt(rowE("Cantidad")) > CInt(rowE("Stock")) Then
                                                        RealizaControlStock = True
                                                    End If
                                                End If
                                            Next
                                        Else
                                            Me.Cursor = Cursors.Default
                                            Mensajin("NO EXISTEN LOS ELEMENTOS DE UN ARTÍCULO COMPUESTO")
                                            Exit Sub
                                        End If
                                    End If
                            End Select

                            'Rellena la información en el DataTable que luego se le pasa al formulario de factura
                            Dim row As DataRow = f.cFactura.entidad.LineasPreEstablecidas.NewRow
                            ' The new row carries zeroes rather than the budget's ids, so it is
                            ' not tied to the budget line or its document.
                            row("Id") = 0
                            row("IdDocumento") = 0
                            row("IdArticulo") = aAlm.entidad.Id
                            row("Codigo") = aAlm.entidad.Codigo
                            row("Concepto") = LP.Concepto
                            row("Cantidad") = LP.Cantidad
                            row("PC") = LP.PC
                            row("PVP") = LP.PVP
                            row("Descuento") = LP.Descuento
                            row("Impuesto") = LP.Impuesto
                            row("Importe") = LP.Importe
                            row("Detalles") = LP.Detalles
                            ' The line is attributed to the user currently logged in to the
                            ' application.
                            row("IdOperario") = UsuarioApp.Id
                            row("IdAlbaran") = 0
                            ' These invoice-only columns are filled here. The delivery note branch
                            ' never sets them.
                            row("LineaAlbaranPrincipal") = False

                            row("IdBonoDetalle") = 0
                            row("ContraIdBonoDetalle") = 0
                            row("IdTarjetaRegalo") = 0

                            f.cFactura.entidad.LineasPreEstablecidas.Rows.Add(row)
                        Else
                            Me.Cursor = Cursors.Default
                            Mensajin("NO SE HA PODIDO LOCALIZAR UNA DE LAS LÍNEAS DEL PRESUPUESTO")
                            Exit Sub
                        End If
                    End If
                Next
                ' One Yes/No question covers every line over stock. Answering No aborts before the
                ' target form is shown, leaving this form open with its ticks intact.
                If RealizaControlStock Then
                    If MessageBox.Show("Al menos una de las líneas del presupuesto supera en cantidad al stock disponible en el almacén." & vbCrLf _
                                       & "¿Desea continuar de todas formas?", "Control de stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        Me.Cursor = Cursors.Default
                        Mensajin("OPERACIÓN ABORTADA POR CONTROL DE STOCK")
                        Exit Sub
                    End If
                End If
                ' The target form reads quienLlama to know it was opened from a budget. Each
                ' branch passes its own value.
                f.quienLlama = "PRESUPUESTO_A_FACTURA"
                f.MdiParent = FormMain
                f.Show()

            Else
                'Pasa de pres a albarán
                Dim f As New FormDAlbaran()
                f.cAlbaran.entidad.IdCliente = IdCliente
                f.cAlbaran.entidad.PorDescuento = DtoGlobal
                Dim al As New ClassAlbaran
                f.cAlbaran.entidad.LineasPreEstablecidas = New DataTable
                ' As in the invoice branch, Clone gives an empty table with the delivery note line
                ' columns.
                f.cAlbaran.entidad.LineasPreEstablecidas = DScomun.Tables("LINEAS_ALBARAN").Clone
                Dim RealizaControlStock As Boolean = False
                For Each LinPres As DataGridViewRow In .Rows
                    If LinPres.Cells("Marcar").Value Then
                        'Coje datos de la línea
                        Dim Pres As New ClassPresupuesto
                        Dim LP As ClassEntidadLinea = Pres.ObtenerLinea(LinPres.Cells("Id").Value)

                        If LP IsNot Nothing Then
                            'Buscamos el artículo del almacén
                            Dim aAlm As New ClassAlmacen
                            aAlm.entidad.Id = LP.IdArticulo
                            If Not aAlm.ObtenerArticulo(False) Then
                                Me.Cursor = Cursors.Default
                                Mensajin("NO SE HA PODIDO LOCALIZAR EN EL ALMACÉN UN ELEMENTO DEL PRESUPUESTO")
                                Exit Sub
                            End If
                            Select Case aAlm.entidad.Tipo
                                Case 0 'unitario
                                    'Control de stock
                                    If LP.Cantidad <> 0 And aAlm.entidad.ControlStock Then 'Artículo unitario con control de stock
                                        If LP.Cantidad > aAlm.entidad.Stock Then 'Supera las existencias
                                            RealizaControlStock = True
                                        End If
                                    End If
                                Case 2 'compuesto
                                    ' A quantity of 0 skips the component check, but the line is
                                    ' still copied.
                                    If LP.Cantidad <> 0 Then
                                        Dim dtE As DataTable = aAlm.ObtenerCompuesto
                                        If dtE IsNot Nothing Then
                                            For Each rowE As DataRow In dtE.Rows
                                                'Si los elementos que componen el artículo compuesto controlan el stock,
                                                'realiza el control
                                                If rowE("ControlStock") Then
                                                    ' The same arithmetic as in the invoice branch: line
                                                    ' quantity times per-unit component quantity,
                                                    ' compared with the component's stock.
                                                    If LP.Cantidad * CInt(rowE("Cantidad")) > CInt(rowE("Stock")) Then
                                                        RealizaControlStock = True
                                                    End If
                                                End If
                                            Next
                                        Else
                                            Me.Cursor = Cursors.Default
                                            Mensajin("NO EXISTEN LOS ELEMENTOS DE UN ARTÍCULO COMPUESTO")
                                            Exit Sub
                                        End If
                                    End If
                            End Select

                            'Rellena la información en el DataTable que luego se le pasa al formulario de albarán
                            Dim row As DataRow = f.cAlbaran.entidad.LineasPreEstablecidas.NewRow
                            row("Id") = 0
                            row("IdDocumento") = 0
                            row("IdArticulo") = aAlm.entidad.Id
                            row("Codigo") = aAlm.entidad.Codigo
                            row("Concepto") = LP.Concepto
                            row("Cantidad") = LP.Cantidad
                            row("PC") = LP.PC
                            row("PVP") = LP.PVP
                            row("Descuento") = LP.Descuento
                            row("Impuesto") = LP.Impuesto
                            row("Importe") = LP.Importe
                            row("Detalles") = LP.Detalles
                            ' Each ticked line adds one row, so the delivery note starts with as
                            ' many lines as were ticked and found.
                            f.cAlbaran.entidad.LineasPreEstablecidas.Rows.Add(row)
                        Else
                            Me.Cursor = Cursors.Default
                            Mensajin("NO SE HA PODIDO LOCALIZAR UNA DE LAS LÍNEAS DEL PRESUPUESTO")
                            Exit Sub
                        End If
                    End If
                Next
                ' After all lines are gathered, stock is confirmed once for all of them, as in the
                ' invoice branch.
                If RealizaControlStock Then
                    If MessageBox.Show("Al menos una de las líneas del presupuesto supera en cantidad al stock disponible en el almacén." & vbCrLf _
                                       & "¿Desea continuar de todas formas?", "Control de stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        Me.Cursor = Cursors.Default
                        Mensajin("OPERACIÓN ABORTADA POR CONTROL DE STOCK")
                        Exit Sub
                    End If
                End If

                ' Marks the delivery note form as opened from a budget.
                f.quienLlama = "PRESUPUESTO_A_ALBARAN"
                f.MdiParent = FormMain
                f.Show()
            End If
            ' This form closes only after the target form has been shown. Every earlier Exit Sub
            ' keeps it open so the user can change the ticks and try again.
            Me.Close()
            Me.Cursor = Cursors.Default
        End With
    End Sub

    'Marcar/Desmarcar todo
    Private Sub CheckBoxMarcar_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMarcar.CheckedChanged

        'Marcar/Desmarcar todos.
        For Each r As DataGridViewRow In Dgv.Rows
            ' Each row's tick is set to CheckBoxMarcar.Checked, whatever it held before.
            r.Cells("Marcar").Value = CheckBoxMarcar.Checked
        Next
    End Sub

  
End Class
