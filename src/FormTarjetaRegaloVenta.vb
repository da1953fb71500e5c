''' <summary>
''' Sells a gift card: the user picks a client, or receives one through the Cliente property, then
''' enters an amount and a beneficiary, saves the card and invoices it. Saving goes through
''' ClassTarjetaRegalo, whose entity returns the new Id and card number, and these are copied into
''' Tarjeta. Invoicing opens FormDFactura preloaded with one line for the card, then stores the
''' invoice Id on the card and closes. The Closing handler relies on this state: a card with an Id
''' but no invoice Id is deleted once the user confirms, or else the close is cancelled.
''' </summary>
Public Class FormTarjetaRegaloVenta

    ' FUNCIONES PUBLICAS
    ' ==================================================================================================================================
    Public Property Cliente As New ClassEntidadCliente
    Public Property Tarjeta As New ClassEntidadTarjetaRegalo
    Public Property ModoModal As Boolean = False

    ''' <summary>
    ''' Turning the timer off before setting the text and back on restarts its countdown, so each
    ''' new message stays for the full interval even if an earlier one was still showing.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True) 'TRUE = ROJO - FALSE = VERDE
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
    ' ==================================================================================================================================

    ' FUNCIONES DE FORMULARIO
    ' ==================================================================================================================================
    Private Sub FormTarjetaRegaloVenta_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ColorPrincipal As Color = My.Settings.ColorFormTarjeta
        ' The background comes from the configured form colour passed through RebajarColor with
        ' 30. Labels tagged "0" keep their designer colour, and untagged labels are recoloured
        ' too.
        Me.BackColor = RebajarColor(ColorPrincipal, 30)
        For Each ctr As Control In Me.Controls
            If TypeOf ctr Is Label Then
                If CStr(ctr.Tag) <> "0" Then
                    ctr.ForeColor = My.Settings.ColorLabelPrincipal
                End If
            End If
        Next
        LabelCliente.Text = Cliente.NombreRazon
        ' Invoicing and deleting only apply to a saved card, so both start disabled and
        ' ButtonGrabar_Click enables them.
        ButtonFacturar.Enabled = False
        ButtonBorrar.Enabled = False
        ' An Id of 0 marks a card that has not been saved yet.
        If Tarjeta.Id = 0 Then
            Me.Text = "Nueva tarjeta regalo"
            LabelFechaAlta.Text = Now.ToShortDateString
        End If
        ' In modal use the caller supplies the client, which cannot be changed here. Otherwise the
        ' form is placed at the top-left corner.
        If ModoModal = True Then
            ButtonSeleccionarCliente.Visible = False
        Else
            Me.Location = New Point(0, 0)
        End If
    End Sub

    Private Sub ButtonSeleccionarCliente_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarCliente.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormClientes
        f.modoCaptura = True
        f.ShowDialog()
        ' clienteSeleccionado stays Nothing when the list closes without a choice, which leaves
        ' the current client as it was. Only Cliente.Id changes, and the name goes straight to the
        ' label.
        If f.clienteSeleccionado IsNot Nothing Then
            Cliente.Id = f.clienteSeleccionado("Id")
            LabelCliente.Text = f.clienteSeleccionado("NombreRazon")
        End If
        f.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonGrabar_Click(sender As Object, e As EventArgs) Handles ButtonGrabar.Click
        Me.Cursor = Cursors.WaitCursor

        ' The client is checked before the amount, and each check resets the cursor before
        ' leaving. TryParse follows the current culture, so "12,50" is accepted under a
        ' comma-decimal locale.
        If Cliente.Id = 0 Then
            Mensajin("FALTA CLIENTE", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim Importe As Single
        If Single.TryParse(TextBoxImporte.Text, Importe) = False Then
            Mensajin("IMPORTE NO VÁLIDO", True)
            TextBoxImporte.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim c As New ClassTarjetaRegalo
        With Tarjeta
            .IdCliente = Cliente.Id
            .Importe = Importe
            ' A new card's balance starts equal to its amount, for example 50 and 50.
            .Saldo = Importe
            .Beneficiario = TextBoxBeneficiario.Text
        End With
        ' The saver gets its own entity, and after a successful save only Id and NumTarjeta are
        ' copied back into Tarjeta.
        c.Tarjeta = New ClassEntidadTarjetaRegalo
        With c.Tarjeta
            .IdCliente = Cliente.Id
            .Importe = Importe
            .Saldo = Importe
            .Beneficiario = TextBoxBeneficiario.Text
        End With
        If c.GrabarTarjeta() = True Then
            With Tarjeta
                .Id = c.Tarjeta.Id
                .NumTarjeta = c.Tarjeta.NumTarjeta
            End With
            LabelNumTarjeta.Text = Tarjeta.NumTarjeta
            Me.Text = String.Format("Tarjeta Regalo nº {0}", Tarjeta.NumTarjeta)
            ' Disabling client selection and saving stops this form from storing a second card.
            ButtonSeleccionarCliente.Enabled = False
            ButtonGrabar.Enabled = False
            ButtonFacturar.Enabled = True
            ButtonBorrar.Enabled = True
        Else
            Mensajin("TARJETA NO GRABADA", True)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormTarjetaRegaloVenta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A card that is saved (Id > 0) but not invoiced (IdFactura = 0) triggers a prompt. Yes
        ' deletes the card and lets the form close even if the deletion fails, and No cancels the
        ' close.
        If Tarjeta.Id > 0 And Tarjeta.IdFactura = 0 Then
            If MessageBox.Show("La tarjeta regalo no ha sido facturada. Si sale ahora sin facturarla se eliminará." & vbCrLf & "¿Desea continuar de todas formas?", "Comprobaciones", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim c As New ClassTarjetaRegalo
                c.Tarjeta = New ClassEntidadTarjetaRegalo
                c.Tarjeta.Id = Tarjeta.Id
                If c.BorrarTarjeta() <= 0 Then
                    MsgBox("No se ha podido eliminar la tarjeta regalo")
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub ButtonFacturar_Click(sender As Object, e As EventArgs) Handles ButtonFacturar.Click
        Me.Cursor = Cursors.WaitCursor

        Dim f As New FormDFactura
        f.ModoModal = True
        f.cFactura.entidad.IdTarjeta = Tarjeta.Id
        f.cFactura.entidad.IdCliente = Cliente.Id
        ' Clone copies the LINEAS_FACTURA schema without its rows, so the invoice holds only the
        ' card line built below, priced at Tarjeta.Importe with no discount or tax.
        Using DTLineas As DataTable = DScomun.Tables("LINEAS_FACTURA").Clone
            f.cFactura.entidad.LineasDocumento = DTLineas
            Dim r As DataRow = f.cFactura.entidad.LineasDocumento.NewRow
            r("Id") = 0
            r("IdDocumento") = 0
            r("IdArticulo") = -4
            r("Codigo") = "TARJETA-REGALO"
            r("Concepto") = String.Format("TARJETA REGALO Nº {0}", Tarjeta.NumTarjeta)
            r("Cantidad") = 1
            r("PC") = 0
            r("PVP") = Tarjeta.Importe
            r("Descuento") = 0
            r("Impuesto") = 0
            r("Importe") = Tarjeta.Importe
            r("Detalles") = ""
            r("IdOperario") = 1
            r("IdAlbaran") = 0
            r("LineaAlbaranPrincipal") = False
            r("IdBonoDetalle") = 0
            r("ContraIdBonoDetalle") = 0
            r("IdTarjetaRegalo") = 0
            f.cFactura.entidad.LineasDocumento.Rows.Add(r)
            f.cFactura.entidad.Concepto = String.Format("TARJETA REGALO Nº {0}", Tarjeta.NumTarjeta)
        End Using
        f.ShowDialog()
        ' A positive Id means the invoice was saved in the dialog. IdFactura is set before the
        ' update, so even if the update fails, Closing no longer offers deletion.
        If f.cFactura.entidad.Id > 0 Then
            Tarjeta.IdFactura = f.cFactura.entidad.Id
            Dim ct As New ClassTarjetaRegalo
            ct.Tarjeta = New ClassEntidadTarjetaRegalo
            ct.Tarjeta.Id = Tarjeta.Id
            ct.Tarjeta.IdFactura = Tarjeta.IdFactura
            If ct.ActualizarTarjetaIdFactura() = 0 Then
                Mensajin("NO SE HA PODIDO ACTUALIZAR LA FACTURA EN LA TARJETA", True)
            Else
                Me.Close()
            End If
        End If
        f.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonBorrar_Click(sender As Object, e As EventArgs) Handles ButtonBorrar.Click
    End Sub

    ' ==================================================================================================================================
End Class
