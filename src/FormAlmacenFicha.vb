''' <summary>
''' Ficha de artículo. El llamador fija cAlmacen.entidad.Id antes de Show; Id 0 es un artículo
''' nuevo. Códigos de barra, referencias de proveedor y componentes se añaden una vez grabado.
''' </summary>
Public Class FormAlmacenFicha
    ''' <summary>
    ''' Every read and write in the form goes through this one instance, so entidad is both what
    ''' PresentarDatos shows and what Asignaciones fills in before saving.
    ''' </summary>
    Public cAlmacen As New ClassAlmacen

    ''' <summary>
    ''' True while combos are filled or values are set from code;
    ''' ComboBoxFamilia_SelectedIndexChanged checks it so binding and PresentarDatos do not rebuild
    ''' the subfamilies halfway through.
    ''' </summary>
    Private cargando As Boolean = False

    ''' <summary>
    ''' Color True paints the message red for errors and False paints it green-yellow for success.
    ''' The timer is stopped before it is re-enabled, so a new message restarts the countdown and
    ''' gets the full interval even when another message is still showing.
    ''' </summary>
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
    ''' <summary>
    ''' Reached from the timer tick or from a click on the label, so the user can dismiss a message
    ''' early.
    ''' </summary>
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(sender As Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(sender As System.Object, e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormAlmacenFicha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each x As Control In Me.Controls
            ' AndAlso binds tighter than Or, so this reads (Label with Tag other than "0") Or
            ' CheckBox. Labels tagged "0" keep their own colour, and untagged labels are
            ' recoloured. Only direct children of the form are visited; controls inside containers
            ' are not.
            If TypeOf x Is Label AndAlso CStr(x.Tag) <> "0" Or TypeOf x Is CheckBox Then
                x.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        Me.Location = New Point(0, 0)

        ' Setting a DataSource raises SelectedIndexChanged, so the flag stops CargarSubfamilias
        ' from running while the combos are being bound.
        cargando = True
        ComboBoxTipo.Items.AddRange({"NORMAL", "SERVICIO", "COMPUESTO"})
        ComboBoxFamilia.DataSource = New BindingSource(dicFamilias, Nothing)
        ComboBoxFamilia.DisplayMember = "Value"
        ComboBoxFamilia.ValueMember = "Key"
        ComboBoxAlmacen.DataSource = New BindingSource(dicAlmacenes, Nothing)
        ComboBoxAlmacen.DisplayMember = "Value"
        ComboBoxAlmacen.ValueMember = "Key"
        ' The rates are added as Single items; PresentarDatos sets the combo Text rather than
        ' selecting an item, so a rate missing from the list still shows.
        For Each valor As Single In lisImpuestos
            ComboBoxIgicCompra.Items.Add(valor)
            ComboBoxIgicVenta.Items.Add(valor)
        Next
        cargando = False

        ' If the read fails, Id goes back to 0 and the form behaves as a new article: stock is
        ' editable, attachment buttons are disabled and saving inserts.
        If cAlmacen.entidad.Id > 0 AndAlso Not cAlmacen.ObtenerArticulo() Then
            cAlmacen.entidad.Id = 0
            Mensajin("NO SE HA PODIDO RECUPERAR EL ARTÍCULO", True)
        End If
        PresentarDatos()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PresentarDatos()
        With cAlmacen.entidad
            cargando = True
            TexId.Text = If(.Id > 0, .Id.ToString, "")
            TexCodigo.Text = .Codigo
            TexDescripcion.Text = .Descripcion
            ' Tipo is used directly as an index, so its values 0 to 2 must match the NORMAL,
            ' SERVICIO, COMPUESTO order added in Load; Asignaciones converts back with
            ' CByte(SelectedIndex).
            ComboBoxTipo.SelectedIndex = .Tipo
            ComboBoxFamilia.SelectedValue = .IdFamilia
            ' The flag is released before CargarSubfamilias so the list is built for the family
            ' just selected, and only then is the subfamily picked from that list.
            cargando = False
            CargarSubfamilias()
            ComboBoxSubfamilia.SelectedValue = .IdSubfamilia
            ' The value is converted to Integer before SelectedValue compares it with the bound
            ' Key values; Asignaciones stores it back with CByte.
            ComboBoxAlmacen.SelectedValue = CInt(.IdAlmacen)
            TexUbicacion.Text = .Ubicacion
            ' The text written here is what LeerNumero must parse back when the article is saved.
            TexPC.Text = FormatNumber(.PC, gNumDecimales)
            ComboBoxIgicCompra.Text = .IgicCompra.ToString
            ComboBoxIgicVenta.Text = .IgicVenta.ToString
            TexPVP1.Text = FormatNumber(.PVP1, gNumDecimales)
            TexPVP2.Text = FormatNumber(.PVP2, gNumDecimales)
            TexPVP3.Text = FormatNumber(.PVP3, gNumDecimales)
            TexPVP4.Text = FormatNumber(.PVP4, gNumDecimales)
            TexStock.Text = .Stock.ToString
            ' El stock sólo se da en el alta; después lo mueven compras y ventas.
            TexStock.ReadOnly = .Id > 0
            TexStockMinimo.Text = .StockMinimo.ToString
            CheckBoxControlStock.Checked = .ControlStock
            TexComision.Text = .ComisionVenta.ToString
            TexSimilares.Text = .Similares
            TexWeb.Text = .Web
            TexDetalles.Text = .Detalles
            Me.Text = If(.Id > 0, "Artículo " & .Codigo, "Nuevo artículo")
        End With
        ' These three read entidad.Id and other fields, so they run after the With block has
        ' finished.
        PresentarBaja()
        PresentarFoto()
        CargarAdjuntos()
    End Sub

    Private Sub PresentarBaja()
        If cAlmacen.entidad.Obsoleto Then
            LabelBaja.Text = "DE BAJA"
            LabelBaja.ForeColor = Color.Red
            ButtonBaja.Text = "DAR DE ALTA"
        Else
            LabelBaja.Text = "ACTIVO"
            LabelBaja.ForeColor = Color.Lime
            ButtonBaja.Text = "DAR DE BAJA"
        End If
        ' An unsaved article cannot change state, because ModificarObsoleto works on a stored
        ' record.
        ButtonBaja.Enabled = cAlmacen.entidad.Id > 0
    End Sub

    Private Sub PresentarFoto()
        ' The path is joined by plain concatenation, so carpetaFotosArticulos must end with a
        ' separator; ButtonFoto_Click joins it the same way.
        Dim ruta As String = carpetaFotosArticulos & cAlmacen.entidad.Imagen
        ' Cleared first, so an empty name or a missing file leaves no photo from a previous
        ' article.
        PictureBoxFoto.Image = Nothing
        If cAlmacen.entidad.Imagen <> "" AndAlso IO.File.Exists(ruta) Then
            ' Por un FileStream: la ruta lleva "\" y así se abre también fuera de Windows.
            Using fs As New IO.FileStream(ruta, IO.FileMode.Open, IO.FileAccess.Read), img As Image = Image.FromStream(fs)
                ' Copying into a new Bitmap lets the stream and the decoded image be disposed, so
                ' the file is not held open and ButtonFoto_Click can overwrite it.
                PictureBoxFoto.Image = New Bitmap(img)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Códigos de barra, referencias y componentes del artículo grabado.
    ''' </summary>
    Private Sub CargarAdjuntos()
        ' An unsaved article gets empty grids and disabled buttons, since every attachment needs
        ' the article's Id.
        Dim grabado As Boolean = cAlmacen.entidad.Id > 0
        DgvBarras.DataSource = If(grabado, cAlmacen.ObtenerCodigosBarra(), Nothing)
        DgvReferencias.DataSource = If(grabado, cAlmacen.ObtenerReferenciasProveedor(), Nothing)
        DgvCompuesto.DataSource = If(grabado, cAlmacen.ObtenerCompuesto(), Nothing)
        ' Columns whose names start with "Id" are hidden. BorrarAdjunto still reads the hidden
        ' "Id" cell. With no DataSource there may be no columns, and the loop then does nothing.
        For Each dgv As DataGridView In {DgvBarras, DgvReferencias, DgvCompuesto}
            For Each col As DataGridViewColumn In dgv.Columns
                col.Visible = Not col.Name.StartsWith("Id")
            Next
        Next
        ButtonBarraNuevo.Enabled = grabado
        ButtonBarraBorrar.Enabled = grabado
        ButtonReferenciaNuevo.Enabled = grabado
        ButtonReferenciaBorrar.Enabled = grabado
        ' Components also need the stored Tipo to be Compuesto. Changing the combo does not enable
        ' these buttons until the article is saved.
        ButtonCompuestoNuevo.Enabled = grabado And cAlmacen.entidad.Tipo = TipoDeArticulo.Compuesto
        ButtonCompuestoBorrar.Enabled = ButtonCompuestoNuevo.Enabled
    End Sub

    Private Sub CargarSubfamilias()
        ' With no family selected the filter becomes "IdFamilia=0", so only rows with that value
        ' are listed.
        Dim familia As Integer = 0
        If ComboBoxFamilia.SelectedValue IsNot Nothing Then familia = CInt(ComboBoxFamilia.SelectedValue)
        Dim dicSub As New Dictionary(Of Integer, String)
        ' DataTable.Select takes the filter as an expression string; Dictionary.Add throws if two
        ' rows share an Id.
        For Each fila As DataRow In DScomun.Tables("SUBFAMILIAS").Select(String.Format("IdFamilia={0}", familia))
            dicSub.Add(CInt(fila("Id")), CStr(fila("Descripcion")))
        Next
        ' With no rows the combo is emptied, its SelectedValue is Nothing and Asignaciones refuses
        ' to save with "FALTA SUBFAMILIA".
        If dicSub.Count = 0 Then
            ComboBoxSubfamilia.DataSource = Nothing
        Else
            ComboBoxSubfamilia.DataSource = New BindingSource(dicSub, Nothing)
            ComboBoxSubfamilia.DisplayMember = "Value"
            ComboBoxSubfamilia.ValueMember = "Key"
        End If
    End Sub

    Private Sub ComboBoxFamilia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxFamilia.SelectedIndexChanged
        If Not cargando Then CargarSubfamilias()
    End Sub

    Private Sub ButtonGrabar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGrabar.Click
        Me.Cursor = Cursors.WaitCursor
        ' The licence check runs before any validation, and each exit path puts the cursor back.
        If Not ComprobarLicenciaUso() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' Asignaciones validates every field before writing any, so a failed validation leaves
        ' entidad unchanged.
        If Asignaciones() Then
            Dim grabado As Boolean
            ' Id 0 means insert, anything else means update. After a successful save the article
            ' is read back with ObtenerArticulo and shown again, which also locks stock and
            ' enables the attachments; the result of that read is not checked.
            If cAlmacen.entidad.Id = 0 Then
                grabado = cAlmacen.InsertarRegistro()
            Else
                grabado = cAlmacen.ActualizarRegistro()
            End If
            If grabado Then
                cAlmacen.ObtenerArticulo()
                PresentarDatos()
                Mensajin("GRABACIÓN SATISFACTORIA", False)
                ActualizarListado()
            Else
                Mensajin("ARTÍCULO NO GRABADO", True)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lee un importe admitiendo punto o coma decimal.
    ''' </summary>
    Private Function LeerNumero(caja As Control, nombre As String, ByRef valor As Single) As Boolean
        ' A dot becomes a comma before parsing with the current culture, so "12.50" becomes
        ' "12,50" and parses as 12.5 where the comma is the decimal separator.
        If Single.TryParse(caja.Text.Trim.Replace(".", ","), valor) Then Return True
        Mensajin(nombre & " NO VÁLIDO", True)
        caja.Focus()
        Return False
    End Function

    Private Function Asignaciones() As Boolean
        If TexCodigo.Text.Trim.Length = 0 Then
            Mensajin("CÓDIGO OBLIGATORIO", True)
            TexCodigo.Focus()
            Return False
        End If
        If TexDescripcion.Text.Trim.Length = 0 Then
            Mensajin("DESCRIPCIÓN OBLIGATORIA", True)
            TexDescripcion.Focus()
            Return False
        End If
        If ComboBoxSubfamilia.SelectedValue Is Nothing Then
            Mensajin("FALTA SUBFAMILIA", True)
            Return False
        End If
        Dim pc, igicCompra, igicVenta, pvp1, pvp2, pvp3, pvp4, stock, minimo, comision As Single
        ' AndAlso stops at the first invalid field: only its message shows, it gets the focus, and
        ' later fields are not read.
        If Not (LeerNumero(TexPC, "COSTE", pc) AndAlso LeerNumero(ComboBoxIgicCompra, "IMPUESTO", igicCompra) _
            AndAlso LeerNumero(ComboBoxIgicVenta, "IMPUESTO", igicVenta) AndAlso LeerNumero(TexPVP1, "PVP 1", pvp1) _
            AndAlso LeerNumero(TexPVP2, "PVP 2", pvp2) AndAlso LeerNumero(TexPVP3, "PVP 3", pvp3) _
            AndAlso LeerNumero(TexPVP4, "PVP 4", pvp4) AndAlso LeerNumero(TexStock, "STOCK", stock) _
            AndAlso LeerNumero(TexStockMinimo, "MÍNIMO", minimo) AndAlso LeerNumero(TexComision, "COMISIÓN", comision)) Then
            Return False
        End If
        With cAlmacen.entidad
            .Codigo = TexCodigo.Text.Trim
            .Descripcion = TexDescripcion.Text.Trim
            .Tipo = CByte(ComboBoxTipo.SelectedIndex)
            .IdFamilia = CInt(ComboBoxFamilia.SelectedValue)
            .IdSubfamilia = CInt(ComboBoxSubfamilia.SelectedValue)
            .IdAlmacen = CByte(ComboBoxAlmacen.SelectedValue)
            .Ubicacion = TexUbicacion.Text
            .PC = pc
            .IgicCompra = igicCompra
            .IgicVenta = igicVenta
            .PVP1 = pvp1
            .PVP2 = pvp2
            .PVP3 = pvp3
            .PVP4 = pvp4
            ' Stock is written only for a new article, matching the read-only TexStock set in
            ' PresentarDatos.
            If .Id = 0 Then .Stock = stock
            ' CInt rounds half to even, so 4.5 gives 4 and 5.5 gives 6.
            .StockMinimo = CInt(minimo)
            .ControlStock = CheckBoxControlStock.Checked
            .ComisionVenta = comision
            .Similares = TexSimilares.Text
            .Web = TexWeb.Text
            .Detalles = TexDetalles.Text
            ' The round trip through the short date string drops the time, leaving today at
            ' midnight.
            .FechaModificacion = CDate(Now.ToShortDateString)
        End With
        Return True
    End Function

    ''' <summary>
    ''' Refresca el primer listado de almacén abierto.
    ''' </summary>
    Private Sub ActualizarListado()
        ' Only the first open FormAlmacen among the MDI children is refreshed; if none is open
        ' nothing happens.
        Dim f As FormAlmacen = FormMain.MdiChildren.OfType(Of FormAlmacen).FirstOrDefault()
        If f IsNot Nothing Then f.ActualizarDatos()
    End Sub

    Private Sub ButtonBaja_Click(sender As Object, e As EventArgs) Handles ButtonBaja.Click
        ' Un artículo que forma parte de un compuesto no se da de baja.
        If Not cAlmacen.entidad.Obsoleto AndAlso cAlmacen.ComprobarParticipacionEnCompuesto() Then
            Mensajin("EL ARTÍCULO FORMA PARTE DE UN COMPUESTO", True)
            Exit Sub
        End If
        ' The flag is toggled before the call and flipped back if the call fails, so entidad keeps
        ' matching the stored state.
        cAlmacen.entidad.Obsoleto = Not cAlmacen.entidad.Obsoleto
        If cAlmacen.ModificarObsoleto() Then
            PresentarBaja()
            ActualizarListado()
        Else
            cAlmacen.entidad.Obsoleto = Not cAlmacen.entidad.Obsoleto
            Mensajin("NO SE HA PODIDO MODIFICAR EL ESTADO", True)
        End If
    End Sub

    ''' <summary>
    ''' Copia la imagen elegida a la carpeta de fotos; en la ficha se guarda su nombre.
    ''' </summary>
    Private Sub ButtonFoto_Click(sender As Object, e As EventArgs) Handles ButtonFoto.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Imágenes|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            Try
                IO.Directory.CreateDirectory(carpetaFotosArticulos)
                ' Only the file name is kept on the article. Overwrite is True, so choosing a file
                ' whose name already exists in the folder replaces that file.
                Dim nombre As String = IO.Path.GetFileName(dlg.FileName)
                IO.File.Copy(dlg.FileName, carpetaFotosArticulos & nombre, True)
                cAlmacen.entidad.Imagen = nombre
            Catch ex As Exception
                MsgBox("NO SE HA PODIDO COPIAR LA IMAGEN" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End Using
        ' For an unsaved article only entidad.Imagen changes here; no separate update is made.
        If cAlmacen.entidad.Id > 0 AndAlso Not cAlmacen.ActualizarFoto() Then
            Mensajin("NO SE HA PODIDO GRABAR LA FOTO", True)
        End If
        PresentarFoto()
    End Sub

    Private Sub ButtonBarraNuevo_Click(sender As Object, e As EventArgs) Handles ButtonBarraNuevo.Click
        Dim f As New FormAlmacenBarra
        f.ShowDialog()
        ' An empty codigo means the dialog gave no code and nothing is inserted. The dialog's
        ' fields are read before Dispose, and the grids reload either way.
        If f.codigo <> "" AndAlso Not cAlmacen.InsertarBarra(f.codigo) Then Mensajin("CÓDIGO NO GRABADO", True)
        f.Dispose()
        CargarAdjuntos()
    End Sub

    Private Sub ButtonReferenciaNuevo_Click(sender As Object, e As EventArgs) Handles ButtonReferenciaNuevo.Click
        Dim f As New FormAlmacenReferencia
        f.ShowDialog()
        ' Both a supplier and a reference are needed before anything is inserted.
        If f.idProveedor > 0 AndAlso f.referencia <> "" AndAlso Not cAlmacen.InsertarReferencia(f.idProveedor, f.referencia) Then
            Mensajin("REFERENCIA NO GRABADA", True)
        End If
        f.Dispose()
        CargarAdjuntos()
    End Sub

    Private Sub ButtonCompuestoNuevo_Click(sender As Object, e As EventArgs) Handles ButtonCompuestoNuevo.Click
        Dim f As New FormAlmacenCompuesto
        f.ShowDialog()
        ' A zero idArticulo means no component was chosen; the quantity is passed as the dialog
        ' returned it.
        If f.idArticulo > 0 AndAlso Not cAlmacen.InsertarCompuesto(f.idArticulo, f.cantidad) Then
            Mensajin("COMPONENTE NO GRABADO", True)
        End If
        f.Dispose()
        CargarAdjuntos()
    End Sub

    Private Sub BorrarAdjunto(dgv As DataGridView, tabla As String)
        If dgv.CurrentRow Is Nothing Then
            Mensajin("SELECCIONE REGISTRO", True)
            Exit Sub
        End If
        ' Reads the hidden "Id" column of the current row; the table name tells EliminarAdjunto
        ' which kind of attachment to delete.
        If Not cAlmacen.EliminarAdjunto(tabla, CInt(dgv.CurrentRow.Cells("Id").Value)) Then Mensajin("NO SE HA PODIDO BORRAR", True)
        CargarAdjuntos()
    End Sub

    Private Sub ButtonBarraBorrar_Click(sender As Object, e As EventArgs) Handles ButtonBarraBorrar.Click
        BorrarAdjunto(DgvBarras, "CODIGOS_BARRA")
    End Sub

    Private Sub ButtonReferenciaBorrar_Click(sender As Object, e As EventArgs) Handles ButtonReferenciaBorrar.Click
        BorrarAdjunto(DgvReferencias, "REFERENCIAS_PROVEEDOR")
    End Sub

    Private Sub ButtonCompuestoBorrar_Click(sender As Object, e As EventArgs) Handles ButtonCompuestoBorrar.Click
        BorrarAdjunto(DgvCompuesto, "COMPUESTOS")
    End Sub

    ''' <summary>
    ''' Closing without saving discards any edits not yet written by ButtonGrabar_Click.
    ''' </summary>
    Private Sub ButtonCancelar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

End Class
