' Main MDI window handlers for menus, quick-access buttons, the toolbar and the status bar. Most
' handlers create a child form, assign this form as its MdiParent and show it, with a wait cursor
' around the work. Some windows are kept single-instance by searching MdiChildren for a fixed
' Name. FormMain_Load reads the licence state into a form-level flag, and that flag later decides
' which logo is shown and whether the logo can be replaced. Closing goes through CerrarAplicacion,
' which clears this station's session row, may back up and compact the database, and then ends the
' process.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True in FormMain_Load when the licence is in an unpaid rental or an unactivated demo
    ''' state. When True, the bundled resource logo is shown instead of the custom one.
    ''' </summary>
    Private cargaLogoLanletec As Boolean

#Region "MDI"

    ''' <summary>
    ''' Keeps the suppliers window single-instance. An existing child named "Proveedores" is
    ''' restored and brought to the front; otherwise a new one is created and given that name so
    ''' later calls find it.
    ''' </summary>
    Private Sub AccesoProveedores()
        Me.Cursor = Cursors.WaitCursor

        ' MdiChildren returns a snapshot array, so the loop sees only children open at call time.
        ' The match is by Name, not by type.
        For Each formulario As Form In Me.MdiChildren
            If formulario.Name = "Proveedores" Then
                formulario.WindowState = FormWindowState.Normal
                formulario.BringToFront()
                Me.Cursor = Cursors.Default
                ' The cursor is reset before the early exit because the normal reset at the end of
                ' the method is skipped.
                Exit Sub
            End If
        Next

        Dim frmProveedores As New FormProveedores
        frmProveedores.MdiParent = Me
        ' The Name must equal the string searched for above, or every call opens another window.
        frmProveedores.Name = "Proveedores"
        frmProveedores.Show()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' There is no MdiChildren check here, unlike the suppliers and cash-close windows, so each
    ''' call opens a further warehouse window.
    ''' </summary>
    Private Sub AccesoAlmacen()
        Me.Cursor = Cursors.WaitCursor

        Dim frmAlmacen As New FormAlmacen
        ' quienLlama is set before Show, so the form already has the value when its Load event
        ' runs.
        frmAlmacen.quienLlama = "VENTAS"
        frmAlmacen.MdiParent = Me
        frmAlmacen.Name = "Almacen"
        frmAlmacen.Show()

        Me.Cursor = Cursors.Default
    End Sub

#End Region


#Region "MENUS"

    '<<<<< COMPRA - VENTA >>>>>
    Private Sub MenuNuevaFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNuevaFactura.Click
        NuevaFactura()
    End Sub

    ''' <summary>
    ''' Shared by the menu item and the quick button. Each call opens an independent new invoice
    ''' form.
    ''' </summary>
    Private Sub NuevaFactura()
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevaFactura As New FormDFactura
        frmNuevaFactura.MdiParent = Me
        frmNuevaFactura.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuNuevoAlbaran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNuevoAlbaran.Click
        NuevoAlbaran()
    End Sub

    Private Sub NuevoAlbaran()
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevoAlbaran As New FormDAlbaran
        frmNuevoAlbaran.MdiParent = Me
        frmNuevoAlbaran.Show()

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub MenuNuevoPresupuesto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNuevoPresupuesto.Click
        NuevoPresupuesto()
    End Sub

    Private Sub NuevoPresupuesto()
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevoPresupuesto As New FormDPresupuesto
        frmNuevoPresupuesto.MdiParent = Me
        frmNuevoPresupuesto.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuConsultaFacturas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConsultaFacturas.Click
        ConsultaDocumentos("F")
    End Sub

    ''' <summary>
    ''' Opens the pending-documents list filtered by document type "F". MenuComprasPendientes opens
    ''' the same form with "C".
    ''' </summary>
    Private Sub MenuFacturasPendientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFacturasPendientes.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmDoumentosPendientes As New FormDocumentosPendientes
        frmDoumentosPendientes.TipoDocumento = "F"
        frmDoumentosPendientes.MdiParent = Me
        frmDoumentosPendientes.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuConsultaAlbaranes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConsultaAlbaranes.Click
        ConsultaDocumentos("A")
    End Sub

    Private Sub MenuConsultaPresupuestos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConsultaPresupuestos.Click
        ConsultaDocumentos("P")
    End Sub

    ''' <summary>
    ''' One consultation form serves every document type; the handlers pass "F", "A", "P" or "C".
    ''' TipoDocumento is assigned before Show so the form can filter on load.
    ''' </summary>
    Private Sub ConsultaDocumentos(ByVal tipo As String)
        Me.Cursor = Cursors.WaitCursor

        Dim frmConsultaDoumentos As New FormConsultaDocumentos
        frmConsultaDoumentos.TipoDocumento = tipo
        frmConsultaDoumentos.MdiParent = Me
        frmConsultaDoumentos.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuRegistrarCompra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRegistrarCompra.Click
        NuevaCompra()
    End Sub

    '<<<<< NUEVA COMPRA >>>>>>
    Private Sub NuevaCompra()
        ' Opens a new purchase form each time. It is reached from both the menu item and the quick
        ' button.
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevaCompra As New FormDCompra
        frmNuevaCompra.MdiParent = Me
        frmNuevaCompra.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuComprasPendientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuComprasPendientes.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmDoumentosPendientes As New FormDocumentosPendientes
        frmDoumentosPendientes.TipoDocumento = "C"
        frmDoumentosPendientes.MdiParent = Me
        frmDoumentosPendientes.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuConsultaCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConsultaCompras.Click
        ConsultaDocumentos("C")
    End Sub

#End Region


#Region "BARRA HERRAMIENTAS"

    Private Sub TsbBloquear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsbBloquear.Click
        BloquearPrograma()
    End Sub

    ''' <summary>
    ''' Locks the session: every child window is asked to close, then the password dialog is shown
    ''' modally. Only a successful login refreshes the user-dependent UI.
    ''' </summary>
    Private Sub BloquearPrograma()
        'Cerramos todas las mdiChildren que haya en este momento:
        For Each f As Form In Me.MdiChildren
            ' Close is called while iterating, which works because MdiChildren is a copied array
            ' rather than the live collection.
            f.Close()
        Next

        Dim frmCambiaUsuario As New FormClave
        ' cargando = False is set before ShowDialog, so the dialog can tell this re-login apart
        ' from the startup login.
        frmCambiaUsuario.cargando = False
        frmCambiaUsuario.ShowDialog()

        ' If ClaveOK is not True, the menus and user label keep their previous state, even though
        ' all child windows have already been closed.
        If frmCambiaUsuario.ClaveOK = True Then CambioUsuario()
    End Sub

    Private Sub CambioUsuario()
        ' Nivel 0 is the only level that sees the administrator and operations menus. Any other
        ' value hides both.
        If UsuarioApp.Nivel = 0 Then
            MenuAdministrador.Visible = True
            MenuExplotacion.Visible = True
        Else
            MenuAdministrador.Visible = False
            MenuExplotacion.Visible = False
        End If

        'Cambiamos el nombre de usuario en la barra
        TsslUsuario.Text = String.Format("USUARIO: {0}", UsuarioApp.Nombre)
    End Sub

    ''' <summary>
    ''' Same single-instance pattern as AccesoProveedores, keyed on the Name "CERRAR_CAJA".
    ''' </summary>
    Private Sub ButtonCerrarCaja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCerrarCaja.Click
        Me.Cursor = Cursors.WaitCursor

        '-Vemos si ya está creado:
        For Each formulario As Form In Me.MdiChildren
            If formulario.Name = "CERRAR_CAJA" Then
                formulario.WindowState = FormWindowState.Normal
                formulario.BringToFront()

                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        Dim frmCierreNeg As New FormCerrarCaja
        frmCierreNeg.Name = "CERRAR_CAJA"
        frmCierreNeg.MdiParent = Me
        frmCierreNeg.Show()

        Me.Cursor = Cursors.Default
    End Sub


#End Region


    ''' <summary>
    ''' Builds the status-bar text from the licence globals and fills the other status panels. It
    ''' then loads the logo and finally applies the user's permissions through CambioUsuario.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        'Damos valores a los paneles de la barra
        Dim textoActivacion As String = "LICENCIA: "

        ' There are four licence outcomes. A paid rental shows "Modo alquiler." An unpaid rental
        ' shows "Pendiente renovar." A registered licence shows "Activada." Otherwise the demo
        ' text shows either the end of the demo or the remaining days. MenuBDVacia is visible, and
        ' the logo flag is set, exactly in the unpaid and demo cases.
        If AlquilerEnModo Then
            If AlquilerAlCorriente Then
                textoActivacion &= "Modo alquiler."
                MenuBDVacia.Visible = False
            Else
                textoActivacion &= " Pendiente renovar."
                MenuBDVacia.Visible = True
                ' Setting this flag here also blocks MenuCargarLogo_Click for the whole session.
                cargaLogoLanletec = True
            End If
        Else
            If RegistradoOK Then
                textoActivacion &= "Activada."
                MenuBDVacia.Visible = False
            Else
                If DemoFinalizada Then
                    textoActivacion &= "Fin modo DEMO."
                Else
                    textoActivacion &= String.Format("Modo DEMO. Nº días restantes: {0}", DemoDiasRestantes)
                End If

                MenuBDVacia.Visible = True
                cargaLogoLanletec = True
            End If
        End If

        TsslActivacion.Text = textoActivacion

        '--carguemos el logo
        Dim strNombreLogo As String = QueLogoCargar()

        ' With the flag set, the bundled resource wins over any custom file. An empty path from
        ' QueLogoCargar leaves the picture box empty.
        If cargaLogoLanletec Then
            PictureBoxLogo.Image = My.Resources.logo_lanletec
        Else
            If String.IsNullOrEmpty(strNombreLogo) Then
                PictureBoxLogo.Image = Nothing
            Else
                ' The file is opened read-only and copied into a new Bitmap. Once both Using
                ' blocks dispose the stream, the file is released and can later be overwritten by
                ' MenuCargarLogo_Click. A missing or unreadable file throws from here, because
                ' this method has no handler.
                Using str As New FileStream(strNombreLogo, FileMode.Open, FileAccess.Read)
                    Using imgLogo As Image = Image.FromStream(str)
                        PictureBoxLogo.Image = New Bitmap(imgLogo)
                    End Using
                End Using
            End If
        End If

        'rellenamos los paneles de la barra de estado
        TsslPuesto.Text = "PUESTO: " & puestoNombre
        TsslTPV.Text = "TPV: " & gTPVnombre
        ' ProductVersion comes from the assembly information, as the trailing comment notes.
        TsslVersion.Text = "Versión: " & Me.ProductVersion   'en Proyecto/Propiedades/Aplicación/Información de ensamblado

        ' Runs last so the admin menus and user label reflect the user already logged in when the
        ' main form loads.
        CambioUsuario()

        Me.Cursor = Cursors.Default
    End Sub

#Region "ANTICIPOS"

    Private Sub MenuAnticiposNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAnticiposNuevo.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevoAnticipo As New FormDAnticipo
        frmNuevoAnticipo.MdiParent = Me
        frmNuevoAnticipo.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuAnticiposConsultaSaldos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAnticiposConsultaSaldos.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmConsultaSaldos As New FormAnticiposSaldos
        frmConsultaSaldos.MdiParent = Me
        frmConsultaSaldos.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuAnticiposHistorico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAnticiposHistorico.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmAnticipos As New FormAnticipos
        frmAnticipos.MdiParent = Me
        frmAnticipos.Show()

        Me.Cursor = Cursors.Default
    End Sub

#End Region


#Region "Botones rapidos"

    ''' <summary>
    ''' The quick buttons reuse the same helpers as the menus, so both paths open identical windows.
    ''' </summary>
    Private Sub ButtonNuevaFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNuevaFactura.Click
        NuevaFactura()
    End Sub

    Private Sub ButtonNuevoAlbaran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNuevoAlbaran.Click
        NuevoAlbaran()
    End Sub

    Private Sub ButtonNuevoPresupuesto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNuevoPresupuesto.Click
        NuevoPresupuesto()
    End Sub

    ''' <summary>
    ''' The general documents button opens the consultation filtered to type "F", the same as the
    ''' invoice consultation menu.
    ''' </summary>
    Private Sub ButtonConsultaDocumentos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConsultaDocumentos.Click
        ConsultaDocumentos("F")
    End Sub

    Private Sub ButtonNuevaCompra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNuevaCompra.Click
        NuevaCompra()
    End Sub

    Private Sub ButtonAlmacen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAlmacen.Click
        AccesoAlmacen()
    End Sub

    Private Sub ButtonClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClientes.Click
        AccesoClientes()
    End Sub

    Private Sub ButtonProveedores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProveedores.Click
        AccesoProveedores()
    End Sub

    Private Sub MenuAlmacenConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlmacenConsulta.Click
        AccesoAlmacen()
    End Sub

    Private Sub MenuProveedoresConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProveedoresConsulta.Click
        AccesoProveedores()
    End Sub

    Private Sub MenuClientesNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClientesNuevo.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevoCliente As New FormClienteFicha
        frmNuevoCliente.MdiParent = Me
        frmNuevoCliente.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuClientesConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClientesConsulta.Click
        AccesoClientes()
    End Sub

    Private Sub MenuClientesMayor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClientesMayor.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmMayor As New FormMayor
        ' The same FormMayor serves customers and suppliers. Only TipoTitular differs: "CLIENTE"
        ' here and "PROVEEDOR" in MenuProveedoresMayor_Click.
        frmMayor.cAsociada.TipoTitular = "CLIENTE"
        frmMayor.MdiParent = Me
        frmMayor.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuProveedoresNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProveedoresNuevo.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevoProveedor As New FormProveedorFicha
        ' The entity Id is set to 0 through cAsociada before Show, so the form's load sees 0
        ' rather than any other value.
        frmNuevoProveedor.cAsociada.entidad.Id = 0
        frmNuevoProveedor.MdiParent = Me
        frmNuevoProveedor.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuProveedoresMayor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProveedoresMayor.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmMayor As New FormMayor
        frmMayor.cAsociada.TipoTitular = "PROVEEDOR"
        frmMayor.MdiParent = Me
        frmMayor.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuAlmacenNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlmacenNuevo.Click
        Me.Cursor = Cursors.WaitCursor

        Dim frmNuevoArticulo As New FormAlmacenFicha
        frmNuevoArticulo.MdiParent = Me
        frmNuevoArticulo.Show()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TsslUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsslUsuario.Click
        BloquearPrograma()
    End Sub

    Private Sub MenuAcercaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAcercaDe.Click
        AcercaDe()
    End Sub

    Private Sub TsslActivacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsslActivacion.Click
        AcercaDe()
    End Sub

    ''' <summary>
    ''' Uses the My.Forms default instance, so repeated calls reuse the same About window while it
    ''' is open instead of creating duplicates.
    ''' </summary>
    Private Sub AcercaDe()
        Me.Cursor = Cursors.WaitCursor

        My.Forms.FormAcercaDe.MdiParent = Me
        My.Forms.FormAcercaDe.Show()

        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Private Sub MenuCambioClave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCambioClave.Click
        Dim frmCambiaClave As New FormCambiaClave
        frmCambiaClave.ShowDialog()
        ' Dispose is called explicitly because a form shown with ShowDialog is not disposed when
        ' it closes.
        frmCambiaClave.Dispose()
    End Sub

#Region "MENU ADMINISTRADOR"
    Private Sub MenuBDVacia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBDVacia.Click
        RestablecerBaseDatos()
    End Sub

    Private Sub MenuModificarRuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModificarRuta.Click
        ' The default instance is shown modally, so the main window waits until the dialog closes.
        My.Forms.FormConfiLocal.ShowDialog()
    End Sub

    Private Sub MenuCargarLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCargarLogo.Click
        ' cargaLogoLanletec is only set in FormMain_Load and never cleared, so the logo cannot be
        ' changed for the whole session while the licence is in demo or the rental is unpaid.
        If cargaLogoLanletec Then
            MsgBox("Para cambiar el logotipo la aplicación ha de estar activada.", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Only .jpg and .png can be picked. The extension check further down rejects anything else
        ' that gets through.
        Dim ofd As New OpenFileDialog
        Dim archivoACopiar As String = ""

        ofd.Filter = "Fichero de imágenes|*.jpg;*.png"
        ofd.FileName = ""
        ofd.Multiselect = False
        ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)

        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor

            Try
                Dim extension As String = ""
                ' The defaults are 200 by 150 pixels. Configuration keys may override them, but
                ' only with a non-empty numeric value; CInt then rounds any fraction.
                Dim max_ancho_logo As Integer = 200
                Dim max_alto_logo As Integer = 150

                Dim strValor As String = Nothing

                strValor = pConfiguracion.VerticalClave("MAX ANCHO LOGO", "200")
                If Not String.IsNullOrEmpty(strValor) AndAlso VB.IsNumeric(strValor) Then max_ancho_logo = CInt(strValor)

                strValor = pConfiguracion.VerticalClave("MAX ALTO LOGO", "150")
                If Not String.IsNullOrEmpty(strValor) AndAlso VB.IsNumeric(strValor) Then max_alto_logo = CInt(strValor)

                archivoACopiar = ofd.FileName
                Dim strDir As String = Path.GetDirectoryName(archivoACopiar)
                Dim strArch As String = Path.GetFileNameWithoutExtension(archivoACopiar)
                ' ToLower makes ".JPG" and ".jpg" take the same branch.
                extension = Path.GetExtension(archivoACopiar).ToLower

                If extension = ".jpg" Then
                    Dim img As System.Drawing.Bitmap
                    ' The source is copied into a Bitmap and released straight away, so the picked
                    ' file is not kept locked while it is resized or copied.
                    Using imgArchivo As Image = System.Drawing.Image.FromFile(archivoACopiar)
                        img = New System.Drawing.Bitmap(imgArchivo)
                    End Using
                    Dim imgNueva As Bitmap = Nothing
                    ' Only the longer side is compared, each against its own limit. Landscape and
                    ' square images are checked by width, portrait images by height. An image
                    ' within its limit is copied byte for byte without re-encoding.
                    If img.Width >= img.Height Then
                        If img.Width > max_ancho_logo Then
                            Dim porcentaje, nuevoAlto As Single
                            ' Scales by percentage to keep the aspect ratio. For an 800×400 image
                            ' with a 200 width limit: porcentaje = 20000/800 = 25, nuevoAlto =
                            ' 400*25/100 = 100, giving a 200×100 logo.
                            porcentaje = (max_ancho_logo * 100) / img.Width
                            nuevoAlto = (img.Height * porcentaje) / 100

                            imgNueva = New Bitmap(max_ancho_logo, CInt(nuevoAlto))
                            Dim graph As Graphics = Graphics.FromImage(imgNueva)
                            graph.SmoothingMode = SmoothingMode.AntiAlias
                            graph.InterpolationMode = InterpolationMode.HighQualityBicubic
                            graph.PixelOffsetMode = PixelOffsetMode.HighQuality
                            ' Draws the whole source rectangle into the full target bitmap with
                            ' high-quality bicubic settings, which produces the resized copy.
                            graph.DrawImage(img, New Rectangle(0, 0, imgNueva.Width, imgNueva.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                            graph.Dispose()
                            ' carpetaDatos is joined by plain concatenation, so it must already
                            ' end with a path separator. The output name is fixed as Logo.jpg
                            ' whatever the source file was called.
                            imgNueva.Save(String.Concat(carpetaDatos, "Logo.jpg"), Imaging.ImageFormat.Jpeg)
                        Else
                            My.Computer.FileSystem.CopyFile(archivoACopiar, String.Concat(carpetaDatos, "Logo.jpg"), True)
                        End If
                    Else
                        If img.Height > max_alto_logo Then
                            Dim porcentaje, nuevoAncho As Single
                            ' The portrait case mirrors the landscape one. For 300×600 with a 150
                            ' height limit: porcentaje = 15000/600 = 25, nuevoAncho = 300*25/100 =
                            ' 75, giving 75×150.
                            porcentaje = (max_alto_logo * 100) / img.Height
                            nuevoAncho = (img.Width * porcentaje) / 100

                            imgNueva = New Bitmap(CInt(nuevoAncho), max_alto_logo)
                            Dim graph As Graphics = Graphics.FromImage(imgNueva)
                            graph.SmoothingMode = SmoothingMode.AntiAlias
                            graph.InterpolationMode = InterpolationMode.HighQualityBicubic
                            graph.PixelOffsetMode = PixelOffsetMode.HighQuality
                            graph.DrawImage(img, New Rectangle(0, 0, imgNueva.Width, imgNueva.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                            graph.Dispose()
                            imgNueva.Save(String.Concat(carpetaDatos, "Logo.jpg"), Imaging.ImageFormat.Jpeg)
                        Else
                            My.Computer.FileSystem.CopyFile(archivoACopiar, String.Concat(carpetaDatos, "Logo.jpg"), True)
                        End If
                    End If

                    ' imgNueva is still Nothing when the file was copied unchanged, hence the
                    ' check before disposing it.
                    img.Dispose()
                    If imgNueva IsNot Nothing Then imgNueva.Dispose()

                    ' Deleting the other format leaves only the logo just written, Logo.jpg or
                    ' Logo.png, in the data folder.
                    If My.Computer.FileSystem.FileExists(String.Concat(carpetaDatos, "Logo.png")) Then
                        My.Computer.FileSystem.DeleteFile(String.Concat(carpetaDatos, "Logo.png"))
                    End If

                    MsgBox("Logo sustituido satisfactoriamente.", MsgBoxStyle.Information)
                ElseIf extension = ".png" Then
                    ' The PNG branch repeats the JPEG logic but writes Logo.png in PNG format and
                    ' deletes Logo.jpg.
                    Dim img As System.Drawing.Bitmap
                    Using imgArchivo As Image = System.Drawing.Image.FromFile(archivoACopiar)
                        img = New System.Drawing.Bitmap(imgArchivo)
                    End Using
                    Dim imgNueva As Bitmap = Nothing
                    If img.Width >= img.Height Then
                        If img.Width > max_ancho_logo Then
                            Dim porcentaje, nuevoAlto As Single
                            porcentaje = (max_ancho_logo * 100) / img.Width
                            nuevoAlto = (img.Height * porcentaje) / 100

                            imgNueva = New Bitmap(max_ancho_logo, CInt(nuevoAlto))
                            Dim graph As Graphics = Graphics.FromImage(imgNueva)
                            graph.SmoothingMode = SmoothingMode.AntiAlias
                            graph.InterpolationMode = InterpolationMode.HighQualityBicubic
                            graph.PixelOffsetMode = PixelOffsetMode.HighQuality
                            graph.DrawImage(img, New Rectangle(0, 0, imgNueva.Width, imgNueva.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                            graph.Dispose()
                            imgNueva.Save(String.Concat(carpetaDatos, "Logo.png"), Imaging.ImageFormat.Png)
                        Else
                            My.Computer.FileSystem.CopyFile(archivoACopiar, String.Concat(carpetaDatos, "Logo.png"), True)
                        End If
                    Else
                        If img.Height > max_alto_logo Then
                            Dim porcentaje, nuevoAncho As Single
                            porcentaje = (max_alto_logo * 100) / img.Height
                            nuevoAncho = (img.Width * porcentaje) / 100

                            imgNueva = New Bitmap(CInt(nuevoAncho), max_alto_logo)
                            Dim graph As Graphics = Graphics.FromImage(imgNueva)
                            graph.SmoothingMode = SmoothingMode.AntiAlias
                            graph.InterpolationMode = InterpolationMode.HighQualityBicubic
                            graph.PixelOffsetMode = PixelOffsetMode.HighQuality
                            graph.DrawImage(img, New Rectangle(0, 0, imgNueva.Width, imgNueva.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                            graph.Dispose()
                            imgNueva.Save(String.Concat(carpetaDatos, "Logo.png"), Imaging.ImageFormat.Png)
                        Else
                            My.Computer.FileSystem.CopyFile(archivoACopiar, String.Concat(carpetaDatos, "Logo.png"), True)
                        End If
                    End If

                    img.Dispose()
                    If imgNueva IsNot Nothing Then imgNueva.Dispose()

                    If My.Computer.FileSystem.FileExists(String.Concat(carpetaDatos, "Logo.jpg")) Then
                        My.Computer.FileSystem.DeleteFile(String.Concat(carpetaDatos, "Logo.jpg"))
                    End If


                    MsgBox("Logo sustituido satisfactoriamente.", MsgBoxStyle.Information)
                Else
                    ' An unknown extension writes and deletes nothing, so the previous logo stays
                    ' in place.
                    MsgBox("Extensión del archivo logo desconocida.", MsgBoxStyle.Critical)
                End If
            Catch ex As Exception
                ' Any failure in reading the config, decoding, saving or copying is shown to the
                ' user and logged with the exception message. A failure part-way can leave the new
                ' file written while the old-format file has not yet been deleted.
                MsgBox("Se ha producido un error al sustituir el logo demo por el de su clínica.", MsgBoxStyle.Critical)
                SalvarError(String.Concat("FormMain->ManuCargarLogo" & vbCrLf, ex.Message))
            End Try
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region

#Region "CONFIGURACIONES"
    ''' <summary>
    ''' Single-instance lookup by the Name "CONFI_VERTICAL". Holding Shift only matters when a new
    ''' window is created; an already open window keeps whatever mostrarOcultos it had.
    ''' </summary>
    Private Sub MenuConfiVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfiVertical.Click
        Me.Cursor = Cursors.WaitCursor

        '-Vemos si ya está creado:
        For Each formulario As Form In Me.MdiChildren
            If formulario.Name = "CONFI_VERTICAL" Then
                formulario.WindowState = FormWindowState.Normal
                formulario.BringToFront()

                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        Dim frmConfiVertical As New FormConfiVertical
        frmConfiVertical.MdiParent = Me
        frmConfiVertical.Name = "CONFI_VERTICAL"
        ' The Shift state is read at click time, before Show, so mostrarOcultos is set before the
        ' form loads.
        If My.Computer.Keyboard.ShiftKeyDown Then
            frmConfiVertical.mostrarOcultos = True
        End If
        frmConfiVertical.Show()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The same single-instance pattern, keyed on "CONFI_HORIZONTAL".
    ''' </summary>
    Private Sub MenuConfiHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfiHorizontal.Click
        Me.Cursor = Cursors.WaitCursor

        '-Vemos si ya está creado:
        For Each formulario As Form In Me.MdiChildren
            If formulario.Name = "CONFI_HORIZONTAL" Then
                formulario.WindowState = FormWindowState.Normal
                formulario.BringToFront()

                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        Dim frmConfiHorizontal As New FormConfiHorizontal
        frmConfiHorizontal.MdiParent = Me
        frmConfiHorizontal.Name = "CONFI_HORIZONTAL"
        frmConfiHorizontal.Show()

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The same single-instance pattern, keyed on "Usuarios".
    ''' </summary>
    Private Sub MenuUsuarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUsuarios.Click
        Me.Cursor = Cursors.WaitCursor

        '-Vemos si ya está creado:
        For Each formulario As Form In Me.MdiChildren
            If formulario.Name = "Usuarios" Then
                formulario.WindowState = FormWindowState.Normal
                formulario.BringToFront()

                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next

        Dim frmUsuarios As New FormUsuarios
        frmUsuarios.MdiParent = Me
        frmUsuarios.Name = "Usuarios"
        frmUsuarios.Show()

        Me.Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub MenuFinalizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFinalizar.Click
        ' Close raises FormClosing, so quitting from the menu goes through the same confirmation
        ' as the window's close box.
        Me.Close()
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' CerrarAplicacion only ever returns False. Returning sets Cancel and keeps the window
        ' open; an accepted exit never returns, because the process is ended inside it.
        If Not CerrarAplicacion() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' On "Yes" it saves the last run date and clears this station's session flag. On the server
    ''' station it may then back up and compact the database, and finally it ends the process with
    ''' End, so FormClosed handlers never run. On "No", or when the server user declines to
    ''' continue, it returns False.
    ''' </summary>
    Private Function CerrarAplicacion() As Boolean
        If MessageBox.Show("¿Desea finalizar y cerrar la aplicación?", "Cerrar aplicación", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Try
                ' The date is stored as text in the current culture's short date format.
                pConfiguracion("FECHA ULTIMA EJECUCION", "APLICACION", "TEXT", False) = Now.ToShortDateString
                Dim objBD As New ClassBD

                ' Marks this station as no longer logged in. Other stations' rows are left
                ' untouched.
                objBD.comandoSql = "UPDATE CONFI_HORIZONTAL SET SesionIniciada=@p1 WHERE Estacion=@p2"
                objBD.listaParametros = New Dictionary(Of String, Object)
                objBD.listaParametros.Add("@p1", False)
                objBD.listaParametros.Add("@p2", puestoId)
                objBD.respComando = objBD.EjecutarComando(False, "")
                ' A result below 1 means no row matched puestoId. The user is warned, but closing
                ' continues.
                If objBD.respComando < 1 Then
                    MsgBox("No se ha podido desvincular este equipo del inicio de sesión en la aplicación.", MsgBoxStyle.Critical)
                End If

                Dim contadorEstaciones As Integer = 0

                ' Only the server station counts other stations that still have SesionIniciada
                ' True, excluding its own row just cleared above.
                If puestoSoyElServidor Then
                    objBD.comandoSql = "SELECT COUNT(Estacion) FROM CONFI_HORIZONTAL WHERE (Estacion<>@p1) AND (SesionIniciada=@p2)"
                    objBD.listaParametros = New Dictionary(Of String, Object)
                    objBD.listaParametros.Add("@p1", puestoId)
                    objBD.listaParametros.Add("@p2", True)
                    objBD.respEscalar = objBD.EjecutarEscalar("")
                    ' A Nothing or non-numeric scalar leaves the count at 0, which lets compaction
                    ' go ahead.
                    If objBD.respEscalar IsNot Nothing AndAlso IsNumeric(objBD.respEscalar) Then contadorEstaciones = CInt(objBD.respEscalar)

                    If contadorEstaciones > 0 Then
                        ' Answering No cancels the whole exit, even though the date and session
                        ' flag were already written. Answering Yes continues without compacting.
                        If MessageBox.Show(String.Concat("Este ordenador tiene asignado el rol de servidor. Hay otros equipos con ", nombreApp, " en ejecución. Cierre antes la aplicación en dichos ordenadores para poder compactar la base de datos." & vbCrLf & "¿Desea finalizar sin compactar la base de datos?"), "Compactar base de datos", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                            Me.Cursor = Cursors.Default
                            Return False
                        Else
                            ' Setting the count to 0 here makes the check below pass as well. As
                            ' written, a Yes answer still reaches the copy and the compactor
                            ' launch.
                            contadorEstaciones = 0
                        End If
                    End If

                    If contadorEstaciones = 0 Then
                        'procedemos a compactar la base de datos actual
                        Dim ficheroDestino As String = String.Concat(WeekdayName(Weekday(Now, VB.FirstDayOfWeek.Monday)) & "_" & nombreBBDD)
                        ' Before compaction, the database is copied to carpetaBase under a name
                        ' starting with the weekday name. That gives one rotating copy per
                        ' weekday, overwritten on the same weekday the following week.
                        My.Computer.FileSystem.CopyFile(carpetaDatos & nombreBBDD, carpetaBase & ficheroDestino, True)

                        Dim argumentosCompactador As String = String.Empty
                        Dim rutaCompactador As String = String.Concat(carpetaLanletec, "Utilidades\Compactador2012.exe")

                        ' Arguments are built as /ruta=, /basedatos= and /clave= switches.
                        ' Process.Start does not wait, so the utility runs on while this process
                        ' ends just below.
                        argumentosCompactador = String.Concat("/ruta=", carpetaDatos)
                        argumentosCompactador = String.Concat(argumentosCompactador, " /basedatos=", nombreBBDD)
                        argumentosCompactador &= " /clave=DEFECTO"

                        'hacemos una llamada a la utilidad Lornero:
                        Process.Start(rutaCompactador, argumentosCompactador)
                    End If
                End If
            Catch ex As Exception
                ' Any exception here, such as a failed copy or a missing utility, is shown as a
                ' bare message, and the exit still goes ahead.
                MsgBox(ex.Message)
            End Try
            Me.Cursor = Cursors.Default

            End
        End If
        ' Reached only when the user answers No to the first question.
        Return False
    End Function

    Private Sub MenuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuManual.Click
        If MessageBox.Show("¿Desea acceder a la web del desarrollador para descargar el manual de la aplicación?", "Manual de usuario", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Opens the manual URL held in miEmpresaUrlManual with the system's default handler.
            Process.Start(miEmpresaUrlManual)
            Me.Cursor = Cursors.Default
        End If
    End Sub
End Class
