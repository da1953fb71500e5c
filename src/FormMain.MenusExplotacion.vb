' Handles the main MDI window's menu and toolbar events, and most handlers open a child form with
' MdiParent set to this form. A few handlers first look for an open child with a given Name and
' bring it forward instead of creating another. A toolbar text box resolves a nine-character
' document code into an id and opens the matching detail form. The handlers for MenuUltimaFactura
' and MenuLanletec share visibility state with PanelLeft_DoubleClick through the "MMUNF"
' configuration entry and the Shift key. The most critical handler replaces the database file with
' an empty template after backing up the current one.
Imports usrDll = BrinoLix.UtilidadesVB
Imports usrInterface = BrinoLix.Utilidades
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms

    Friend WithEvents MenuLanletec As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Opens at most one FormCierresCaja: it first scans MdiChildren for a child named
    ''' "CierresCaja", and if one exists it restores it and brings it to the front. The lookup only
    ''' works because the Name is set explicitly when the form is created below; without that, every
    ''' click would open a new window.
    ''' </summary>
    Private Sub MenuCierres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCierres.Click
        Me.Cursor = Cursors.WaitCursor

        For Each frm As Form In Me.MdiChildren
            If frm.Name = "CierresCaja" Then
                frm.WindowState = FormWindowState.Normal
                frm.BringToFront()
                ' The wait cursor has to be reset here because Exit Sub skips the reset at the end
                ' of the method.
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        Dim fAddNew As New FormCierresCaja
        fAddNew.MdiParent = Me
        fAddNew.Name = "CierresCaja"
        fAddNew.Show()

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Highlights the document-number box while it has focus; the LostFocus handler below returns
    ''' it to white.
    ''' </summary>
    Private Sub TstbNumDoc_GotFocus(sender As Object, e As EventArgs) Handles TstbNumDoc.GotFocus
        DirectCast(sender, ToolStripTextBox).BackColor = Color.Yellow
    End Sub
    Private Sub TstbNumDoc_LostFocus(sender As Object, e As EventArgs) Handles TstbNumDoc.LostFocus
        DirectCast(sender, ToolStripTextBox).BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Enter in the box runs the same lookup as the toolbar button, so both entry points share one
    ''' validation path.
    ''' </summary>
    Private Sub TstbNumDoc_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TstbNumDoc.KeyUp
        If e.KeyCode = Keys.Enter Then
            LevantarDocumento()
        End If
    End Sub

    Private Sub TsbLevantarDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsbLevantarDocumento.Click
        LevantarDocumento()
    End Sub
    ''' <summary>
    ''' Opens a document from its code typed in TstbNumDoc. The first character is the type letter
    ''' and the whole text goes to ObtenerIdDocumento, whose result Key is the id (0 means not
    ''' found) and whose Value decides between the advance and invoice forms for "F". Example:
    ''' "f00001234" gives tipoDocumento "F"; if the lookup returns Key 57 and Value False, a
    ''' FormDFactura named "F57" opens.
    ''' </summary>
    Private Sub LevantarDocumento()
        Dim tstb = TstbNumDoc
        Dim texto As String = tstb.Text

        ' Any length other than 9 only shows the message in the Else branch, and the cursor is
        ' never changed on that path.
        If texto.Length = 9 Then
            Me.Cursor = Cursors.WaitCursor
            ' Mid is 1-based, so this takes the first character; UCase lets a lower-case letter
            ' match the Case labels below.
            Dim tipoDocumento = UCase(Mid(texto, 1, 1))
            ' Only a digit is rejected here; any other non-letter character goes on to the lookup
            ' and, if found, matches no Case.
            If IsNumeric(tipoDocumento) Then
                MessageBox.Show("El documento debe empezar por la letra que representa el tipo de documento", "Abrir documento", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' The full nine-character text is passed together with the letter, so the lookup sees
            ' the whole code.
            Dim documentoId = ObtenerIdDocumento(texto, tipoDocumento)
            ' A Key of 0 is the not-found signal; the text is left in the box so the user can
            ' correct it.
            If documentoId.Key = 0 Then
                MessageBox.Show("El documento no existe.", "Abrir documento", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Letters other than F, P, A and C match no Case, so nothing opens, although the box
            ' is still cleared afterwards.
            Select Case tipoDocumento
                Case "F"
                    ' Both forms expose cFactura.entidad.Id and get the same "F" plus id name; the
                    ' id is set before Show so the form has it when it loads.
                    If documentoId.Value = True Then
                        Dim frmdet As New FormDAnticipo
                        frmdet.cFactura.entidad.Id = documentoId.Key
                        frmdet.MdiParent = Me
                        ' The name is assigned but not looked up in this method, so entering the
                        ' same code twice opens two windows.
                        frmdet.Name = "F" + documentoId.Key.ToString
                        frmdet.Show()
                    Else
                        Dim frmdet As New FormDFactura
                        frmdet.cFactura.entidad.Id = documentoId.Key
                        frmdet.MdiParent = Me
                        frmdet.Name = "F" + documentoId.Key.ToString
                        frmdet.Show()
                    End If

                Case "P"
                    Dim frmdet As New FormDPresupuesto
                    frmdet.cPresupuesto.entidad.Id = documentoId.Key
                    frmdet.MdiParent = Me
                    frmdet.Name = "P" + documentoId.Key.ToString
                    frmdet.Show()
                Case "A"
                    Dim frmdet As New FormDAlbaran
                    frmdet.cAlbaran.entidad.Id = documentoId.Key
                    frmdet.MdiParent = Me
                    frmdet.Name = "A" + documentoId.Key.ToString
                    frmdet.Show()
                Case "C"
                    Dim frmdet As New FormDCompra
                    frmdet.cCompra.entidad.Id = documentoId.Key
                    frmdet.MdiParent = Me
                    frmdet.Name = "C" + documentoId.Key.ToString
                    frmdet.Show()
            End Select

            ' Cleared only after a successful lookup; both early exits above leave the typed text
            ' in place.
            tstb.Text = ""

            Me.Cursor = Cursors.Default
        Else
            MessageBox.Show("El documento introducido no tiene la longitud correcta (9 caracteres)", "Abrir documento", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' FormAsientos is one form whose mode comes from tipo; this handler passes "VENTAS" and the
    ''' next one passes "COMPRAS", both before Show.
    ''' </summary>
    Private Sub MenuAsientosCobro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAsientosCobro.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAsientos
        f.tipo = "VENTAS"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuAsientosPago_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAsientosPago.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAsientos
        f.tipo = "COMPRAS"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The same FormMayor serves customers and suppliers; TipoTitular on its cAsociada object is
    ''' set to "CLIENTE" here and to "PROVEEDOR" in the next handler.
    ''' </summary>
    Private Sub MenuMayorClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMayorClientes.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormMayor
        f.cAsociada.TipoTitular = "CLIENTE"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuMayorProveedores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMayorProveedores.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormMayor
        f.cAsociada.TipoTitular = "PROVEEDOR"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Plain launcher: with no MdiChildren check, each click opens a new instance.
    ''' </summary>
    Private Sub MenuLiquidacionServicios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLiquidacionServicios.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormLiquidacionServicios
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuLiquidacionArticulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLiquidacionArticulos.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormLiquidacionArticulos
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Like the other plain launchers, this creates a fresh child on every click.
    ''' </summary>
    Private Sub MenuArticulosBajoMinimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuArticulosBajoMinimo.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAlmacenBajoMinimos
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuMovimientosArticulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMovimientosArticulos.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAlmacenMovimientos
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuArticulosBaja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuArticulosBaja.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAlmacenBaja
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuClientesBaja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClientesBaja.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormClientesBaja
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuProveedoresBaja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProveedoresBaja.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormProveedoresBaja
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' FormImpuestos switches on tipo; "SOPORTADO" here and "REPERCUTIDO" in the next handler.
    ''' </summary>
    Private Sub MenuImpuestoSoportado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuImpuestoSoportado.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormImpuestos
        f.tipo = "SOPORTADO"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuImpuestoRepercutido_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuImpuestoRepercutido.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormImpuestos
        f.tipo = "REPERCUTIDO"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Plain launcher for Form347.
    ''' </summary>
    Private Sub Menu347_Click(sender As Object, e As EventArgs) Handles Menu347.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New Form347
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Plain launcher for the statistics form.
    ''' </summary>
    Private Sub MenuEstadisticasMesOperario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEstadisticasMesOperario.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormVentasEstadisticas
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub MenuTiposImpuestos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTiposImpuestos.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormImpuestosTipos
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuTiposDocumentos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTiposDocumentos.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormGesDocTipos
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The same type letters that LevantarDocumento uses are reused here: "F" for sales and "C" in
    ''' the purchases handler below.
    ''' </summary>
    Private Sub MenuPendientesVentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPendientesVentas.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormDocumentosPendientes
        f.TipoDocumento = "F"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuPendientesCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPendientesCompras.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormDocumentosPendientes
        f.TipoDocumento = "C"
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuTPVs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTPVs.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormTPVS
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Single-instance pattern like MenuCierres, but this handler never sets f.Name. The match
    ''' therefore depends on the form's own Name being "FormFacturacionAlbaranes".
    ''' </summary>
    Private Sub MenuFacturacionAlbaranes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFacturacionAlbaranes.Click
        Me.Cursor = Cursors.WaitCursor

        For Each frm As Form In Me.MdiChildren
            If frm.Name = "FormFacturacionAlbaranes" Then
                frm.WindowState = FormWindowState.Normal
                frm.BringToFront()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        Dim f As New FormFacturacionAlbaranes
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Plain launcher for FormScriptBd.
    ''' </summary>
    Private Sub MenuScripts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuScripts.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormScriptBd
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuFamilias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFamilias.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormFamilias
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuAlmacenes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlmacenes.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAlmacenes
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuSubfamilias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSubfamilias.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormSubfamilias
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The UsoDeBonos flag is checked before the cursor changes, so the early exit needs no cursor
    ''' reset.
    ''' </summary>
    Private Sub ConsultaBonosActivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsultaBonosActivosToolStripMenuItem.Click
        If Not UsoDeBonos Then
            MessageBox.Show("El módulo de bonos no está activo", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormBonos
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub NuevoBonoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NuevoBonoToolStripMenuItem.Click
        If Not UsoDeBonos Then
            MessageBox.Show("El módulo de bonos no está activo", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormBonoVenta
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The gift-card handlers are guarded the same way, by UsoDeTarjetasRegalo.
    ''' </summary>
    Private Sub NuevaTarjetaRegaloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NuevaTarjetaRegaloToolStripMenuItem.Click
        If Not UsoDeTarjetasRegalo Then
            MessageBox.Show("El módulo de tarjetas regalo no está activo", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormTarjetaRegaloVenta
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub ConsultaTarjetasConSaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsultaTarjetasConSaldoToolStripMenuItem.Click
        If Not UsoDeTarjetasRegalo Then
            MessageBox.Show("El módulo de tarjetas regalo no está activo", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormTarjetasRegalo
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the invoice counter from user input. InputBox returns an empty string on Cancel, and
    ''' text that does not parse as Integer is silently ignored; both cases skip the update.
    ''' Example: "1250" sets Numero to 1250 and empties NumerosLibres in the CONTADORES row whose
    ''' Documento is "FACTURA". OcultarMenuLanletec runs whatever the outcome.
    ''' </summary>
    Private Sub MenuUltimaFactura_Click(sender As Object, e As EventArgs) Handles MenuUltimaFactura.Click
        Dim n As String = InputBox("Introduzca el último número de factura que hizo con su anterior programa de facturación", "Actualizar número de factura")
        Dim numero As Integer
        ' The wait cursor is set only after the InputBox closes, so the prompt shows a normal
        ' cursor.
        Me.Cursor = Cursors.WaitCursor
        If Not String.IsNullOrEmpty(n) Then
            If Integer.TryParse(n, numero) Then
                Dim cBD As New ClassBD
                With cBD
                    .comandoSql = "UPDATE CONTADORES SET Numero=@p1, NumerosLibres=@p2 WHERE Documento=@p3"
                    .listaParametros = New Dictionary(Of String, Object)
                    .listaParametros.Add("@p1", numero)
                    .listaParametros.Add("@p2", String.Empty)
                    .listaParametros.Add("@p3", "FACTURA")

                    'Si todo va bien hay que borrar el flag de "oculto
                    If .EjecutarComando(False, "") > 0 Then
                        ' Writing "0" to MMUNF means the next PanelLeft_DoubleClick no longer
                        ' shows MenuUltimaFactura, because that handler shows it only when the
                        ' value is "1".
                        pConfiguracion("MMUNF", "_OCULTO", "BOOLEAN", False) = "0"
                        MsgBox("Número de factura actualizado satisfactoriamente", MsgBoxStyle.Information)
                    Else
                        MsgBox("No se ha podido actualizar el número de factura", MsgBoxStyle.Exclamation)
                    End If
                End With
            End If
        End If
        OcultarMenuLanletec()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Hidden-menu trigger. It always hides MenuUltimaFactura first and creates the MMUNF entry
    ''' with "1" if it does not exist yet. The menu is then shown only while the entry reads "1", so
    ''' it stays available until a successful counter update writes "0".
    ''' </summary>
    Private Sub PanelLeft_DoubleClick(sender As Object, e As EventArgs) Handles PanelLeft.DoubleClick
        MenuUltimaFactura.Visible = False
        If Not pConfiguracion.VerticalExiste(ccMain, "MMUNF", "", "BOOLEAN") Then
            pConfiguracion("MMUNF", "_OCULTO", "BOOLEAN", False) = "1"
        End If
        ' When the value is "0" the menu stays hidden from the line above.
        If pConfiguracion.Vertical("MMUNF", False) = "1" Then MenuUltimaFactura.Visible = True
        'Si tenemos pulsada la tecla Mayusculas mostramos el menú Lanletec
        If My.Computer.Keyboard.ShiftKeyDown Then
            MenuLanletec.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by the maintenance actions so MenuLanletec disappears again after use.
    ''' </summary>
    Private Sub OcultarMenuLanletec()
        MenuLanletec.Visible = False
    End Sub

    ''' <summary>
    ''' The import form opens first, and the hidden menu is closed right after.
    ''' </summary>
    Private Sub MenuImportarAlmacen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuImportarAlmacen.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormImportarAlmacen
        f.MdiParent = Me
        f.Show()
        OcultarMenuLanletec()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Plain launcher for FormActualizarPrecios.
    ''' </summary>
    Private Sub MenuActualizarPVP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuActualizarPVP.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormActualizarPrecios
        f.MdiParent = Me
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Delegates to RestablecerBaseDatos.
    ''' </summary>
    Private Sub MenuRestablecerBaseDatos_Click(sender As Object, e As EventArgs) Handles MenuRestablecerBaseDatos.Click
        RestablecerBaseDatos()
    End Sub
    ''' <summary>
    ''' Replaces the data file with an empty template. Two Yes/No prompts must both be answered Yes,
    ''' and any other answer returns before anything is touched. The current file is copied to
    ''' carpetaBase as a timestamped .bak, then the template is copied over it and the process ends.
    ''' Paths are plain string concatenation, so carpetaDatos and carpetaBase must already end with
    ''' a separator.
    ''' </summary>
    Private Sub RestablecerBaseDatos()
        If MessageBox.Show("Se va a sustituir la base de datos actual por una vacía." + vbNewLine +
                "¿Está seguro de esta operación?", "Operación crítica", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If
        If MessageBox.Show("Perdone que insista. ¿Está seguro de sustituir la base de datos actual por una vacía?", "Confirmar operación crítica", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then
            Exit Sub
        End If
        Try
            'Primero guardo la base de datos actual
            If My.Computer.FileSystem.FileExists(carpetaDatos + nombreBBDD) Then
                ' The name comes from the current culture's short date plus long time, with "/"
                ' and ":" removed; any other separator the culture uses stays in the name.
                Dim copiaSeguridadBD As String = (Now.ToShortDateString + Now.ToLongTimeString).Replace("/", "")
                copiaSeguridadBD = copiaSeguridadBD.Replace(":", "")
                ' CopyFile without the overwrite argument throws if a backup with the same name
                ' exists, for example from two runs in the same second. The Catch then reports the
                ' error and the template copy never happens.
                My.Computer.FileSystem.CopyFile(carpetaDatos + nombreBBDD, carpetaBase + copiaSeguridadBD + ".bak")
            End If

            ' The True argument allows overwriting, which is required because the destination is
            ' the live data file.
            My.Computer.FileSystem.CopyFile(carpetaBase + nombreBaseDatosVacia, carpetaDatos + nombreBBDD, True)
            ' The End statement that follows stops the process at once, so the new empty file is
            ' only used on the next start.
            MsgBox("Operación realizada con éxito. A continuación la aplicación finalizará. Al ejecutarla de nuevo se cargará con una base de datos vacía.", MsgBoxStyle.Information)
            End
        Catch ex As Exception
            ' Errors from either copy are shown and logged through SalvarError, and the
            ' application keeps running on the old file.
            MsgBox("Se ha producido un error en la operación.", MsgBoxStyle.Critical)
            SalvarError("FormMain :: MenuBDVacia_Click" + vbNewLine + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' mostrarCombo is set to False before Show, so the form has the value when it loads.
    ''' </summary>
    Private Sub MenuImpresionMasivaFacturas_Click(sender As Object, e As EventArgs) Handles MenuImpresionMasivaFacturas.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormImprimirDocumentos
        f.MdiParent = Me
        f.mostrarCombo = False
        f.Show()
        Me.Cursor = Cursors.Default
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer Dispose pattern: the components container is disposed only on explicit
        ' disposal, and Finally makes sure the base Dispose still runs if that throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
