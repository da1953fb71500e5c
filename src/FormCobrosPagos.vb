''' <summary>
''' Collections (invoices, advances) and payments (purchases, vieneDesde "C") of one saved document.
''' It lists the document's entries in MOVIMIENTOS, records a new one for part or all of what is
''' pending, removes one, and keeps the document's Pendiente up to date; the caller reads pendiente
''' and listaAsientosBorrados back. Purchase payments are stored negative, collections positive.
''' </summary>
Public Class FormCobrosPagos

    Public total As Single = 0
    Public pendiente As Single = 0
    Public idDocumento As Integer = 0
    Public idUsuario As Integer = 0
    Public listaAsientosBorrados As New List(Of ClassEntidadAsientoBorrado)
    Public titularId As Integer = 0
    Public titularIdForma As Byte = 0
    Public esAnticipo As Boolean = False
    Public vieneDesde As String = "F"

    Private ReadOnly cDatos As New ClassBD
    Private signo As Integer = 1

    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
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

    Private Sub FormCobrosPagos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each ctrl As Control In Controls
            ' Labels tagged "0" (the amounts and the message bar) keep their own colour.
            If TypeOf ctrl Is Label AndAlso CStr(ctrl.Tag) <> "0" Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        If vieneDesde = "C" Then
            signo = -1
            Me.Text = "Pagos del documento"
            LabelTitulo.Text = "PAGOS"
        End If
        ComboBoxForma.DataSource = New BindingSource(dicFormas, Nothing)
        ComboBoxForma.DisplayMember = "Value"
        ComboBoxForma.ValueMember = "Key"
        ComboBoxForma.SelectedIndex = 0
        If titularIdForma > 0 AndAlso dicFormas.ContainsKey(titularIdForma) Then
            ComboBoxForma.SelectedValue = CInt(titularIdForma)
        End If
        ' An unsaved document has no Id to hang the entries on.
        If idDocumento = 0 Then
            PanelNuevo.Enabled = False
            ButtonBorrar.Enabled = False
            Mensajin("EL DOCUMENTO NO HA SIDO GRABADO")
        End If
        CargarMovimientos()
    End Sub

    Private Sub CargarMovimientos()
        LabelTotal.Text = FormatNumber(total, gNumDecimales)
        LabelPendiente.Text = FormatNumber(pendiente, gNumDecimales)
        TextBoxImporte.Text = FormatNumber(pendiente, gNumDecimales, , , TriState.False)
        cDatos.comandoSql = "SELECT Id, Fecha, IdForma, Importe, Notas, IdCierre FROM MOVIMIENTOS WHERE IdDocumento=@pIdDocumento AND TipoDoc=@pTipoDoc ORDER BY Id"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pIdDocumento", idDocumento)
        cDatos.listaParametros.Add("@pTipoDoc", If(vieneDesde = "C", "C", "F"))
        Dim dt As DataTable = cDatos.EjecutarConsulta()
        If dt Is Nothing Then
            Mensajin("NO SE HAN PODIDO OBTENER LOS ASIENTOS DEL DOCUMENTO")
            Exit Sub
        End If
        ' The amounts are shown as paid or collected (positive), whatever the stored sign.
        dt.Columns.Add("Forma", GetType(String)).SetOrdinal(2)
        dt.Columns("Importe").ReadOnly = False
        For Each fila As DataRow In dt.Rows
            If dicFormas.ContainsKey(CInt(fila("IdForma"))) Then fila("Forma") = dicFormas(CInt(fila("IdForma")))
            fila("Importe") = CSng(fila("Importe")) * signo
        Next
        DgvMovimientos.DataSource = dt
        DgvMovimientos.Columns("Id").Visible = False
        DgvMovimientos.Columns("IdForma").Visible = False
        DgvMovimientos.Columns("IdCierre").Visible = False
        DgvMovimientos.Columns("Importe").DefaultCellStyle.Format = "N" & gNumDecimales.ToString
        DgvMovimientos.Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DgvMovimientos.Columns("Notas").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Writes the entry and the document's new Pendiente in one transaction. importe is what is
    ''' paid or collected (negative for a refund); the stored amount carries the document's sign.
    ''' </summary>
    Private Sub ButtonAnotar_Click(sender As Object, e As EventArgs) Handles ButtonAnotar.Click
        Dim importe As Single = 0
        If Not Single.TryParse(TextBoxImporte.Text.Replace(".", ","), importe) OrElse Math.Round(importe, gNumDecimales) = 0 Then
            Mensajin("IMPORTE NO VÁLIDO")
            TextBoxImporte.Focus()
            Exit Sub
        End If
        importe = Math.Round(importe, gNumDecimales)
        Dim nuevoPendiente As Single = Math.Round(pendiente - importe, gNumDecimales)
        Dim forma As KeyValuePair(Of Integer, String) = ComboBoxForma.SelectedItem

        Me.Cursor = Cursors.WaitCursor
        Dim operacion As Boolean = False
        If cDatos.CrearConexion(True) Then
            cDatos.comandoSql = "INSERT INTO MOVIMIENTOS (TipoDoc, IdDocumento, IdCierre, IdTPV, IdUsuario, Fecha, IdForma, Importe, Notas) VALUES (@pTipoDoc, @pIdDocumento, @pIdCierre, @pIdTPV, @pIdUsuario, @pFecha, @pIdForma, @pImporte, @pNotas)"
            cDatos.listaParametros = New Dictionary(Of String, Object)
            With cDatos.listaParametros
                .Add("@pTipoDoc", If(vieneDesde = "C", "C", "F"))
                .Add("@pIdDocumento", idDocumento)
                .Add("@pIdCierre", 0)
                .Add("@pIdTPV", puestoIdTPV)
                .Add("@pIdUsuario", idUsuario)
                .Add("@pFecha", CDate(Now.ToShortDateString))
                .Add("@pIdForma", forma.Key)
                .Add("@pImporte", importe * signo)
                .Add("@pNotas", TextBoxNotas.Text)
            End With
            If cDatos.EjecutarComandoConTrasaccion(False, False, True, False, False, "") > 0 Then
                operacion = ActualizarPendienteDocumento(nuevoPendiente) AndAlso AnotarAnticipo(importe)
            End If
            If Not cDatos.CerrarConexion(True, operacion) Then operacion = False
        End If
        Me.Cursor = Cursors.Default

        If operacion Then
            pendiente = nuevoPendiente
            TextBoxNotas.Text = ""
            CargarMovimientos()
            Mensajin("OK", False)
        Else
            Mensajin("NO SE HA PODIDO ANOTAR EL ASIENTO")
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected entry and gives its amount back to Pendiente. An entry already inside a
    ''' cash closing stays. The removed entry goes into listaAsientosBorrados for the caller.
    ''' </summary>
    Private Sub ButtonBorrar_Click(sender As Object, e As EventArgs) Handles ButtonBorrar.Click
        If DgvMovimientos.CurrentRow Is Nothing Then
            Mensajin("NO HA SELECCIONADO EL ASIENTO")
            Exit Sub
        End If
        Dim fila As DataGridViewRow = DgvMovimientos.CurrentRow
        If CInt(fila.Cells("IdCierre").Value) > 0 Then
            Mensajin("EL ASIENTO PERTENECE A UN CIERRE DE CAJA Y NO SE PUEDE BORRAR")
            Exit Sub
        End If
        If MessageBox.Show("¿Desea borrar el asiento seleccionado?", "Borrar asiento", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        Dim idMovimiento As Integer = CInt(fila.Cells("Id").Value)
        Dim nuevoPendiente As Single = Math.Round(pendiente + CSng(fila.Cells("Importe").Value), gNumDecimales)

        Me.Cursor = Cursors.WaitCursor
        Dim operacion As Boolean = False
        If cDatos.CrearConexion(True) Then
            cDatos.comandoSql = "DELETE * FROM MOVIMIENTOS WHERE Id=@pId"
            cDatos.listaParametros = New Dictionary(Of String, Object)
            cDatos.listaParametros.Add("@pId", idMovimiento)
            If cDatos.EjecutarComandoConTrasaccion(False, False, True, False, False, "") > 0 Then
                operacion = ActualizarPendienteDocumento(nuevoPendiente) AndAlso AnotarAnticipo(-CSng(fila.Cells("Importe").Value))
            End If
            If Not cDatos.CerrarConexion(True, operacion) Then operacion = False
        End If
        Me.Cursor = Cursors.Default

        If operacion Then
            Dim borrado As New ClassEntidadAsientoBorrado
            borrado.Id = idMovimiento
            listaAsientosBorrados.Add(borrado)
            pendiente = nuevoPendiente
            CargarMovimientos()
            Mensajin("ASIENTO BORRADO", False)
        Else
            Mensajin("NO SE HA PODIDO BORRAR EL ASIENTO")
        End If
    End Sub

    ''' <summary>
    ''' Runs inside the open transaction: purchases in D_COMPRAS, invoices and advances in D_FACTURAS.
    ''' </summary>
    Private Function ActualizarPendienteDocumento(nuevoPendiente As Single) As Boolean
        cDatos.comandoSql = String.Format("UPDATE {0} SET Pendiente=@pPendiente WHERE Id=@pId", If(vieneDesde = "C", "D_COMPRAS", "D_FACTURAS"))
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pPendiente", nuevoPendiente)
        cDatos.listaParametros.Add("@pId", idDocumento)
        Return cDatos.EjecutarComandoConTrasaccion(False, False, True, False, False, "") > 0
    End Function

    ''' <summary>
    ''' What is collected on an advance (esAnticipo) goes to the customer's advance account as Debe,
    ''' tied to the advance document; a removed collection is booked back with the opposite sign.
    ''' Runs inside the open transaction; other documents book nothing here.
    ''' </summary>
    Private Function AnotarAnticipo(importe As Single) As Boolean
        If Not esAnticipo OrElse titularId = 0 Then Return True
        cDatos.comandoSql = "INSERT INTO ANTICIPOS_CLIENTES (Fecha,ClienteId,Debe,Haber,DocumentoId,LineaId,TPVId) VALUES (@pFecha,@pClienteId,@pDebe,@pHaber,@pDocumentoId,@pLineaId,@pTPVId)"
        cDatos.listaParametros = New Dictionary(Of String, Object) From
            {{"@pFecha", CDate(Now.ToShortDateString)}, {"@pClienteId", titularId}, {"@pDebe", importe}, {"@pHaber", 0},
             {"@pDocumentoId", idDocumento}, {"@pLineaId", 0}, {"@pTPVId", puestoIdTPV}}
        If cDatos.EjecutarComandoConTrasaccion(False, False, True, False, False, "") < 1 Then Return False
        cDatos.comandoSql = "UPDATE CLIENTES SET AnticipoDebe=AnticipoDebe+@pImporte WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object) From {{"@pImporte", importe}, {"@pId", titularId}}
        Return cDatos.EjecutarComandoConTrasaccion(False, False, True, False, False, "") > 0
    End Function

    Private Sub TextBoxImporte_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxImporte.KeyUp
        If e.KeyCode = Keys.Enter Then ButtonAnotar.Focus()
    End Sub

    Private Sub ButtonCerrar_Click(sender As Object, e As EventArgs) Handles ButtonCerrar.Click
        Me.Close()
    End Sub

End Class
