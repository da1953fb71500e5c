''' <summary>
''' Venta de un bono, como FormTarjetaRegaloVenta: cliente, concepto y líneas (artículo, cantidad,
''' importe). El importe del bono es la suma de las líneas. Se factura con FormDFactura; un bono
''' grabado y sin facturar se elimina al cerrar.
''' </summary>
Public Class FormBonoVenta

    ''' <summary>
    ''' Only Id is set by the client dialog, and ButtonGrabar will not save while Id is 0.
    ''' LabelCliente shows at load whatever NombreRazon the caller left here, and that property is
    ''' never updated afterwards.
    ''' </summary>
    Public Property Cliente As New ClassEntidadCliente
    ''' <summary>
    ''' The closing handler reads this object: Id above 0 with IdFactura 0 means saved but not
    ''' invoiced, and only that state triggers the delete prompt.
    ''' </summary>
    Public Property Bono As New ClassEntidadBono

    ''' <summary>
    ''' Turning the timer off before turning it on restarts its interval, so each new message gets
    ''' the full display time before the Tick hides it through PararMensajin.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color = True Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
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

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormBonoVenta_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.BackColor = RebajarColor(My.Settings.ColorFormBono, 30)
        For Each ctr As Control In Me.Controls
            ' A label tagged "0" keeps its designer colour. An untagged label gives Nothing, which
            ' VB compares as an empty string, so it is recoloured.
            If TypeOf ctr Is Label AndAlso CStr(ctr.Tag) <> "0" Then
                ctr.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        Me.Location = New Point(0, 0)
        Me.Text = "Nuevo bono"
        LabelCliente.Text = Cliente.NombreRazon
        ' The form never sets Bono.Fecha, so this shows whatever value the entity was created
        ' with.
        LabelFecha.Text = Bono.Fecha.ToShortDateString
        ' Invoicing needs a saved bono, so the button is enabled only after GrabarBono succeeds.
        ButtonFacturar.Enabled = False
        ' Las líneas toman la forma de BONOS_DETALLE, cargada vacía al arrancar.
        Bono.Detalle = DScomun.Tables("BONOS_DETALLE").Clone
        DgvDetalle.DataSource = Bono.Detalle
        For Each col As DataGridViewColumn In DgvDetalle.Columns
            ' The other columns, such as IdBono and IdArticulo, stay hidden but keep their values
            ' for saving and for the invoice lines.
            col.Visible = col.Name = "Concepto" Or col.Name = "Cantidad" Or col.Name = "Importe"
        Next
        DgvDetalle.Columns("Concepto").Width = 380
        DgvDetalle.Columns("Importe").DefaultCellStyle.Format = "N2"
    End Sub

    Private Sub ButtonSeleccionarCliente_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarCliente.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormClientes
        f.modoCaptura = True
        f.ShowDialog()
        ' Closing the dialog without a choice leaves clienteSeleccionado as Nothing, and the
        ' current client is kept.
        If f.clienteSeleccionado IsNot Nothing Then
            Cliente.Id = f.clienteSeleccionado("Id")
            LabelCliente.Text = f.clienteSeleccionado("NombreRazon")
        End If
        f.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonAgregarLinea_Click(sender As Object, e As EventArgs) Handles ButtonAgregarLinea.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAlmacen
        f.modoCaptura = True
        f.ShowDialog()
        If f.RegistroSeleccionado IsNot Nothing Then
            Dim r As DataRow = Bono.Detalle.NewRow
            ' The row has no bono to point to yet, so IdBono stays 0 here.
            r("IdBono") = 0
            r("IdArticulo") = CInt(f.RegistroSeleccionado.Cells("Id").Value)
            r("Concepto") = CStr(f.RegistroSeleccionado.Cells("Descripcion").Value)
            r("Cantidad") = f.cantidad
            ' The amount is quantity times PVP1, rounded to gNumDecimales. For example, 3 units at
            ' 12.50 give 37.50. The user can edit it later in the grid.
            r("Importe") = Math.Round(f.cantidad * CSng(f.RegistroSeleccionado.Cells("PVP1").Value), gNumDecimales)
            Bono.Detalle.Rows.Add(r)
            SumarImporte()
        End If
        f.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonQuitarLinea_Click(sender As Object, e As EventArgs) Handles ButtonQuitarLinea.Click
        If DgvDetalle.CurrentRow IsNot Nothing Then
            ' The grid is bound to Bono.Detalle, so removing the grid row removes the line from
            ' the table that SumarImporte totals.
            DgvDetalle.Rows.Remove(DgvDetalle.CurrentRow)
            SumarImporte()
        End If
    End Sub

    Private Sub DgvDetalle_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDetalle.CellEndEdit
        ' Editing Cantidad does not recompute that line's Importe. Only the bono total is
        ' recalculated from the Importe column.
        SumarImporte()
    End Sub

    Private Sub SumarImporte()
        ' Compute returns DBNull when there are no rows, and that case becomes 0. Lines of 37.50
        ' and 12.50 give 50.00.
        Dim total As Object = Bono.Detalle.Compute("SUM(Importe)", "")
        Bono.Importe = If(IsDBNull(total), 0, CSng(total))
        TextBoxImporte.Text = FormatNumber(Bono.Importe, gNumDecimales)
    End Sub

    Private Sub ButtonGrabar_Click(sender As Object, e As EventArgs) Handles ButtonGrabar.Click
        Me.Cursor = Cursors.WaitCursor
        ' Ending the edit first means a cell still being typed counts in the total and in the line
        ' check.
        DgvDetalle.EndEdit()
        SumarImporte()
        If Cliente.Id = 0 Then
            Mensajin("FALTA CLIENTE", True)
        ElseIf Bono.Detalle.Rows.Count = 0 Then
            Mensajin("FALTAN LÍNEAS", True)
        Else
            Dim c As New ClassBonos
            Bono.IdCliente = Cliente.Id
            Bono.Concepto = TextBoxConcepto.Text
            c.Bono = Bono
            ' Bono.NumBono is read afterwards from the same object handed to ClassBonos.
            If c.GrabarBono() Then
                LabelNumBono.Text = Bono.NumBono
                Me.Text = String.Format("Bono nº {0}", Bono.NumBono)
                ' Grabado, sólo queda facturarlo.
                ButtonSeleccionarCliente.Enabled = False
                ButtonAgregarLinea.Enabled = False
                ButtonQuitarLinea.Enabled = False
                DgvDetalle.ReadOnly = True
                ButtonGrabar.Enabled = False
                ButtonFacturar.Enabled = True
            Else
                Mensajin("BONO NO GRABADO", True)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormBonoVenta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' An unsaved bono (Id 0) or an invoiced one closes without asking. ButtonFacturar sets
        ' IdFactura before calling Close, so a successful invoice closes silently.
        If Bono.Id > 0 And Bono.IdFactura = 0 Then
            If MessageBox.Show("El bono no ha sido facturado. Si sale ahora sin facturarlo se eliminará." & vbCrLf & "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim c As New ClassBonos
                c.Bono = Bono
                ' If the delete fails, a message is shown, but the form still closes.
                If c.BorrarBono() <= 0 Then
                    MsgBox("No se ha podido eliminar el bono")
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Una línea de factura por línea del bono, enlazada por IdBonoDetalle.
    ''' </summary>
    Private Sub ButtonFacturar_Click(sender As Object, e As EventArgs) Handles ButtonFacturar.Click
        Me.Cursor = Cursors.WaitCursor

        Dim f As New FormDFactura
        f.ModoModal = True
        f.cFactura.entidad.IdCliente = Cliente.Id
        f.cFactura.entidad.LineasDocumento = DScomun.Tables("LINEAS_FACTURA").Clone
        For Each d As DataRow In Bono.Detalle.Rows
            Dim r As DataRow = f.cFactura.entidad.LineasDocumento.NewRow
            r("Id") = 0
            r("IdDocumento") = 0
            r("IdArticulo") = -2
            r("Codigo") = "BONO"
            r("Concepto") = String.Format("BONO Nº {0}: {1}", Bono.NumBono, d("Concepto"))
            r("Cantidad") = d("Cantidad")
            r("PC") = 0
            ' PVP is rebuilt from the line amount. For example, Importe 37.50 with Cantidad 3
            ' gives 12.50. A quantity of 0 gives PVP 0 and avoids dividing by zero.
            r("PVP") = If(CSng(d("Cantidad")) = 0, 0, Math.Round(CSng(d("Importe")) / CSng(d("Cantidad")), gNumDecimales))
            r("Descuento") = 0
            r("Impuesto") = 0
            r("Importe") = d("Importe")
            r("Detalles") = ""
            r("IdOperario") = 1
            r("IdAlbaran") = 0
            r("LineaAlbaranPrincipal") = False
            r("IdBonoDetalle") = d("Id")
            r("ContraIdBonoDetalle") = 0
            r("IdTarjetaRegalo") = 0
            f.cFactura.entidad.LineasDocumento.Rows.Add(r)
        Next
        f.cFactura.entidad.Concepto = String.Format("BONO Nº {0}", Bono.NumBono)
        f.ShowDialog()
        ' An invoice Id above 0 means FormDFactura saved an invoice. IdFactura is stored in memory
        ' before the update, so even if the update fails, the closing handler no longer offers to
        ' delete the bono.
        If f.cFactura.entidad.Id > 0 Then
            Bono.IdFactura = f.cFactura.entidad.Id
            Dim c As New ClassBonos
            c.Bono = Bono
            If c.ActualizarBonoIdFactura() = 0 Then
                Mensajin("NO SE HA PODIDO ACTUALIZAR LA FACTURA EN EL BONO", True)
            Else
                Me.Close()
            End If
        End If
        f.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

End Class
