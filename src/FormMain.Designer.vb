Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.PanelLeft = New System.Windows.Forms.Panel()
        Me.ButtonProveedores = New System.Windows.Forms.Button()
        Me.ButtonClientes = New System.Windows.Forms.Button()
        Me.ButtonAlmacen = New System.Windows.Forms.Button()
        Me.ButtonConsultaDocumentos = New System.Windows.Forms.Button()
        Me.ButtonNuevaCompra = New System.Windows.Forms.Button()
        Me.ButtonNuevoPresupuesto = New System.Windows.Forms.Button()
        Me.ButtonNuevoAlbaran = New System.Windows.Forms.Button()
        Me.ButtonNuevaFactura = New System.Windows.Forms.Button()
        Me.ButtonCerrarCaja = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TsslActivacion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TsslUsuario = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TsslPuesto = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TsslTPV = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TsslVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.TsbBloquear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.TstbNumDoc = New System.Windows.Forms.ToolStripTextBox()
        Me.TsbLevantarDocumento = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuVentas = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacturasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNuevaFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConsultaFacturas = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFacturasPendientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PresupuestosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNuevoPresupuesto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConsultaPresupuestos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AlbaranesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNuevoAlbaran = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConsultaAlbaranes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFacturacionAlbaranes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AnticiposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAnticiposNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAnticiposConsultaSaldos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAnticiposHistorico = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BonosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultaBonosActivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuevoBonoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TarjetasRegaloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultaTarjetasConSaldoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuevaTarjetaRegaloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComprasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConsultaCompras = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRegistrarCompra = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuComprasPendientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeuAlmacen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuActualizarPVP = New System.Windows.Forms.ToolStripMenuItem()
        Me.FicherosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClientesNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClientesConsulta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClientesMayor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProveedores = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProveedoresNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProveedoresConsulta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProveedoresMayor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAlmacen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAlmacenNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAlmacenConsulta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAlmacenes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFamilias = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSubfamilias = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTiposImpuestos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTiposDocumentos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTPVs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuArticulosBajoMinimo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMovimientosArticulos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuArticulosBaja = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClientesBaja = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuProveedoresBaja = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMiUsuario = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCambioClave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuApp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAcercaDe = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFinalizar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExplotacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCierres = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAsientosCobro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAsientosPago = New System.Windows.Forms.ToolStripMenuItem()
        Me.MayorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMayorClientes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMayorProveedores = New System.Windows.Forms.ToolStripMenuItem()
        Me.LiquidaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLiquidacionServicios = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLiquidacionArticulos = New System.Windows.Forms.ToolStripMenuItem()
        Me.LiquidaciónDeImpuestosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImpuestoSoportado = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImpuestoRepercutido = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu347 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstadísticasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEstadisticasMesOperario = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacturasPendientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPendientesVentas = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPendientesCompras = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAdministrador = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUsuarios = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConfiHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConfiVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCargarLogo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuModificarRuta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuScripts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBDVacia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuApligescan = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUltimaFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImportarAlmacen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRestablecerBaseDatos = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox()
        Me.MenuImpresionMasivaFacturas = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelLeft.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelLeft
        '
        Me.PanelLeft.BackColor = System.Drawing.Color.DimGray
        Me.PanelLeft.Controls.Add(Me.ButtonProveedores)
        Me.PanelLeft.Controls.Add(Me.ButtonClientes)
        Me.PanelLeft.Controls.Add(Me.ButtonAlmacen)
        Me.PanelLeft.Controls.Add(Me.ButtonConsultaDocumentos)
        Me.PanelLeft.Controls.Add(Me.ButtonNuevaCompra)
        Me.PanelLeft.Controls.Add(Me.ButtonNuevoPresupuesto)
        Me.PanelLeft.Controls.Add(Me.ButtonNuevoAlbaran)
        Me.PanelLeft.Controls.Add(Me.ButtonNuevaFactura)
        Me.PanelLeft.Controls.Add(Me.ButtonCerrarCaja)
        Me.PanelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLeft.Location = New System.Drawing.Point(0, 49)
        Me.PanelLeft.Name = "PanelLeft"
        Me.PanelLeft.Size = New System.Drawing.Size(145, 591)
        Me.PanelLeft.TabIndex = 11
        '
        'ButtonProveedores
        '
        Me.ButtonProveedores.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonProveedores.Image = My.Resources.proveedores_32
        Me.ButtonProveedores.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonProveedores.Location = New System.Drawing.Point(3, 353)
        Me.ButtonProveedores.Name = "ButtonProveedores"
        Me.ButtonProveedores.Size = New System.Drawing.Size(139, 50)
        Me.ButtonProveedores.TabIndex = 22
        Me.ButtonProveedores.Text = "Proveedores"
        Me.ButtonProveedores.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonProveedores.UseVisualStyleBackColor = True
        '
        'ButtonClientes
        '
        Me.ButtonClientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonClientes.Image = My.Resources.clientes_32
        Me.ButtonClientes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonClientes.Location = New System.Drawing.Point(3, 303)
        Me.ButtonClientes.Name = "ButtonClientes"
        Me.ButtonClientes.Size = New System.Drawing.Size(139, 50)
        Me.ButtonClientes.TabIndex = 21
        Me.ButtonClientes.Text = "Clientes"
        Me.ButtonClientes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonClientes.UseVisualStyleBackColor = True
        '
        'ButtonAlmacen
        '
        Me.ButtonAlmacen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAlmacen.Image = My.Resources.almacen_32
        Me.ButtonAlmacen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAlmacen.Location = New System.Drawing.Point(3, 253)
        Me.ButtonAlmacen.Name = "ButtonAlmacen"
        Me.ButtonAlmacen.Size = New System.Drawing.Size(139, 50)
        Me.ButtonAlmacen.TabIndex = 20
        Me.ButtonAlmacen.Text = "Almacén"
        Me.ButtonAlmacen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonAlmacen.UseVisualStyleBackColor = True
        '
        'ButtonConsultaDocumentos
        '
        Me.ButtonConsultaDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonConsultaDocumentos.Image = My.Resources.consulta_documentos_32
        Me.ButtonConsultaDocumentos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonConsultaDocumentos.Location = New System.Drawing.Point(3, 203)
        Me.ButtonConsultaDocumentos.Name = "ButtonConsultaDocumentos"
        Me.ButtonConsultaDocumentos.Size = New System.Drawing.Size(139, 50)
        Me.ButtonConsultaDocumentos.TabIndex = 18
        Me.ButtonConsultaDocumentos.Text = "Documentos"
        Me.ButtonConsultaDocumentos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonConsultaDocumentos.UseVisualStyleBackColor = True
        '
        'ButtonNuevaCompra
        '
        Me.ButtonNuevaCompra.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNuevaCompra.Image = My.Resources.nueva_compra_32
        Me.ButtonNuevaCompra.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNuevaCompra.Location = New System.Drawing.Point(3, 153)
        Me.ButtonNuevaCompra.Name = "ButtonNuevaCompra"
        Me.ButtonNuevaCompra.Size = New System.Drawing.Size(139, 50)
        Me.ButtonNuevaCompra.TabIndex = 17
        Me.ButtonNuevaCompra.Text = "Compra"
        Me.ButtonNuevaCompra.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonNuevaCompra.UseVisualStyleBackColor = True
        '
        'ButtonNuevoPresupuesto
        '
        Me.ButtonNuevoPresupuesto.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNuevoPresupuesto.Image = My.Resources.nuevo_presupuesto_32
        Me.ButtonNuevoPresupuesto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNuevoPresupuesto.Location = New System.Drawing.Point(3, 103)
        Me.ButtonNuevoPresupuesto.Name = "ButtonNuevoPresupuesto"
        Me.ButtonNuevoPresupuesto.Size = New System.Drawing.Size(139, 50)
        Me.ButtonNuevoPresupuesto.TabIndex = 16
        Me.ButtonNuevoPresupuesto.Text = "Presupuesto"
        Me.ButtonNuevoPresupuesto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonNuevoPresupuesto.UseVisualStyleBackColor = True
        '
        'ButtonNuevoAlbaran
        '
        Me.ButtonNuevoAlbaran.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNuevoAlbaran.Image = My.Resources.nuevo_albaran_32
        Me.ButtonNuevoAlbaran.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNuevoAlbaran.Location = New System.Drawing.Point(3, 53)
        Me.ButtonNuevoAlbaran.Name = "ButtonNuevoAlbaran"
        Me.ButtonNuevoAlbaran.Size = New System.Drawing.Size(139, 50)
        Me.ButtonNuevoAlbaran.TabIndex = 15
        Me.ButtonNuevoAlbaran.Text = "Albarán"
        Me.ButtonNuevoAlbaran.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonNuevoAlbaran.UseVisualStyleBackColor = True
        '
        'ButtonNuevaFactura
        '
        Me.ButtonNuevaFactura.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNuevaFactura.Image = My.Resources.nueva_factura_32
        Me.ButtonNuevaFactura.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNuevaFactura.Location = New System.Drawing.Point(3, 3)
        Me.ButtonNuevaFactura.Name = "ButtonNuevaFactura"
        Me.ButtonNuevaFactura.Size = New System.Drawing.Size(139, 50)
        Me.ButtonNuevaFactura.TabIndex = 14
        Me.ButtonNuevaFactura.Text = "Factura"
        Me.ButtonNuevaFactura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonNuevaFactura.UseVisualStyleBackColor = True
        '
        'ButtonCerrarCaja
        '
        Me.ButtonCerrarCaja.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCerrarCaja.Image = My.Resources.caja
        Me.ButtonCerrarCaja.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCerrarCaja.Location = New System.Drawing.Point(3, 403)
        Me.ButtonCerrarCaja.Name = "ButtonCerrarCaja"
        Me.ButtonCerrarCaja.Size = New System.Drawing.Size(139, 50)
        Me.ButtonCerrarCaja.TabIndex = 13
        Me.ButtonCerrarCaja.Text = "Caja"
        Me.ButtonCerrarCaja.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonCerrarCaja.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsslActivacion, Me.TsslUsuario, Me.TsslPuesto, Me.TsslTPV, Me.TsslVersion})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 640)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1084, 22)
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TsslActivacion
        '
        Me.TsslActivacion.Image = My.Resources.licencia_16
        Me.TsslActivacion.Name = "TsslActivacion"
        Me.TsslActivacion.Size = New System.Drawing.Size(97, 17)
        Me.TsslActivacion.Text = "TsslActivacion"
        '
        'TsslUsuario
        '
        Me.TsslUsuario.Image = My.Resources.user16x16
        Me.TsslUsuario.Name = "TsslUsuario"
        Me.TsslUsuario.Size = New System.Drawing.Size(81, 17)
        Me.TsslUsuario.Text = "TsslUsuario"
        '
        'TsslPuesto
        '
        Me.TsslPuesto.Image = My.Resources.computer16x16
        Me.TsslPuesto.Name = "TsslPuesto"
        Me.TsslPuesto.Size = New System.Drawing.Size(77, 17)
        Me.TsslPuesto.Text = "TsslPuesto"
        '
        'TsslTPV
        '
        Me.TsslTPV.Image = My.Resources.caja_16
        Me.TsslTPV.Name = "TsslTPV"
        Me.TsslTPV.Size = New System.Drawing.Size(61, 17)
        Me.TsslTPV.Text = "TsslTPV"
        '
        'TsslVersion
        '
        Me.TsslVersion.Name = "TsslVersion"
        Me.TsslVersion.Size = New System.Drawing.Size(60, 17)
        Me.TsslVersion.Text = "TssVersion"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.TsbBloquear, Me.ToolStripLabel2, Me.ToolStripSeparator4, Me.ToolStripLabel3, Me.ToolStripLabel4, Me.TstbNumDoc, Me.TsbLevantarDocumento})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1084, 25)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(13, 22)
        Me.ToolStripLabel1.Text = "  "
        '
        'TsbBloquear
        '
        Me.TsbBloquear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbBloquear.Image = My.Resources.bloquear
        Me.TsbBloquear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbBloquear.Name = "TsbBloquear"
        Me.TsbBloquear.Size = New System.Drawing.Size(23, 22)
        Me.TsbBloquear.Text = "Bloquear aplicación"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(13, 22)
        Me.ToolStripLabel2.Text = "  "
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(13, 22)
        Me.ToolStripLabel3.Text = "  "
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(97, 22)
        Me.ToolStripLabel4.Text = "Nº DOCUMENTO"
        '
        'TstbNumDoc
        '
        Me.TstbNumDoc.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        Me.TstbNumDoc.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TstbNumDoc.Name = "TstbNumDoc"
        Me.TstbNumDoc.Size = New System.Drawing.Size(100, 25)
        '
        'TsbLevantarDocumento
        '
        Me.TsbLevantarDocumento.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbLevantarDocumento.Image = My.Resources.lupa16x16
        Me.TsbLevantarDocumento.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbLevantarDocumento.Name = "TsbLevantarDocumento"
        Me.TsbLevantarDocumento.Size = New System.Drawing.Size(23, 22)
        Me.TsbLevantarDocumento.ToolTipText = "Abrir documento"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuVentas, Me.ComprasToolStripMenuItem, Me.MeuAlmacen, Me.FicherosToolStripMenuItem, Me.ListadosToolStripMenuItem, Me.MenuMiUsuario, Me.MenuApp, Me.MenuExplotacion, Me.MenuAdministrador, Me.MenuApligescan})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1084, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuVentas
        '
        Me.MenuVentas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FacturasToolStripMenuItem, Me.ToolStripSeparator1, Me.PresupuestosToolStripMenuItem, Me.ToolStripSeparator2, Me.AlbaranesToolStripMenuItem, Me.ToolStripSeparator5, Me.AnticiposToolStripMenuItem, Me.ToolStripSeparator6, Me.BonosToolStripMenuItem, Me.ToolStripSeparator7, Me.TarjetasRegaloToolStripMenuItem})
        Me.MenuVentas.Name = "MenuVentas"
        Me.MenuVentas.Size = New System.Drawing.Size(53, 20)
        Me.MenuVentas.Text = "Ventas"
        '
        'FacturasToolStripMenuItem
        '
        Me.FacturasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuNuevaFactura, Me.MenuConsultaFacturas, Me.MenuFacturasPendientes, Me.MenuImpresionMasivaFacturas})
        Me.FacturasToolStripMenuItem.Name = "FacturasToolStripMenuItem"
        Me.FacturasToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FacturasToolStripMenuItem.Text = "Facturas"
        '
        'MenuNuevaFactura
        '
        Me.MenuNuevaFactura.Name = "MenuNuevaFactura"
        Me.MenuNuevaFactura.Size = New System.Drawing.Size(213, 22)
        Me.MenuNuevaFactura.Text = "Nueva factura"
        '
        'MenuConsultaFacturas
        '
        Me.MenuConsultaFacturas.Name = "MenuConsultaFacturas"
        Me.MenuConsultaFacturas.Size = New System.Drawing.Size(213, 22)
        Me.MenuConsultaFacturas.Text = "Consulta facturas"
        '
        'MenuFacturasPendientes
        '
        Me.MenuFacturasPendientes.Name = "MenuFacturasPendientes"
        Me.MenuFacturasPendientes.Size = New System.Drawing.Size(213, 22)
        Me.MenuFacturasPendientes.Text = "Facturas pendientes cobro"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'PresupuestosToolStripMenuItem
        '
        Me.PresupuestosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuNuevoPresupuesto, Me.MenuConsultaPresupuestos})
        Me.PresupuestosToolStripMenuItem.Name = "PresupuestosToolStripMenuItem"
        Me.PresupuestosToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.PresupuestosToolStripMenuItem.Text = "Presupuestos"
        '
        'MenuNuevoPresupuesto
        '
        Me.MenuNuevoPresupuesto.Name = "MenuNuevoPresupuesto"
        Me.MenuNuevoPresupuesto.Size = New System.Drawing.Size(194, 22)
        Me.MenuNuevoPresupuesto.Text = "Nuevo presupuesto"
        '
        'MenuConsultaPresupuestos
        '
        Me.MenuConsultaPresupuestos.Name = "MenuConsultaPresupuestos"
        Me.MenuConsultaPresupuestos.Size = New System.Drawing.Size(194, 22)
        Me.MenuConsultaPresupuestos.Text = "Consulta presupuestos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        'AlbaranesToolStripMenuItem
        '
        Me.AlbaranesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuNuevoAlbaran, Me.MenuConsultaAlbaranes, Me.MenuFacturacionAlbaranes})
        Me.AlbaranesToolStripMenuItem.Name = "AlbaranesToolStripMenuItem"
        Me.AlbaranesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AlbaranesToolStripMenuItem.Text = "Albaranes"
        '
        'MenuNuevoAlbaran
        '
        Me.MenuNuevoAlbaran.Name = "MenuNuevoAlbaran"
        Me.MenuNuevoAlbaran.Size = New System.Drawing.Size(189, 22)
        Me.MenuNuevoAlbaran.Text = "Nuevo albarán"
        '
        'MenuConsultaAlbaranes
        '
        Me.MenuConsultaAlbaranes.Name = "MenuConsultaAlbaranes"
        Me.MenuConsultaAlbaranes.Size = New System.Drawing.Size(189, 22)
        Me.MenuConsultaAlbaranes.Text = "Consulta albaranes"
        '
        'MenuFacturacionAlbaranes
        '
        Me.MenuFacturacionAlbaranes.Name = "MenuFacturacionAlbaranes"
        Me.MenuFacturacionAlbaranes.Size = New System.Drawing.Size(189, 22)
        Me.MenuFacturacionAlbaranes.Text = "Facturación albaranes"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(177, 6)
        '
        'AnticiposToolStripMenuItem
        '
        Me.AnticiposToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAnticiposNuevo, Me.MenuAnticiposConsultaSaldos, Me.MenuAnticiposHistorico})
        Me.AnticiposToolStripMenuItem.Name = "AnticiposToolStripMenuItem"
        Me.AnticiposToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AnticiposToolStripMenuItem.Text = "Anticipos"
        '
        'MenuAnticiposNuevo
        '
        Me.MenuAnticiposNuevo.Name = "MenuAnticiposNuevo"
        Me.MenuAnticiposNuevo.Size = New System.Drawing.Size(181, 22)
        Me.MenuAnticiposNuevo.Text = "Nuevo anticipo"
        '
        'MenuAnticiposConsultaSaldos
        '
        Me.MenuAnticiposConsultaSaldos.Name = "MenuAnticiposConsultaSaldos"
        Me.MenuAnticiposConsultaSaldos.Size = New System.Drawing.Size(181, 22)
        Me.MenuAnticiposConsultaSaldos.Text = "Consulta de saldos"
        '
        'MenuAnticiposHistorico
        '
        Me.MenuAnticiposHistorico.Name = "MenuAnticiposHistorico"
        Me.MenuAnticiposHistorico.Size = New System.Drawing.Size(181, 22)
        Me.MenuAnticiposHistorico.Text = "Histórico por cliente"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(177, 6)
        '
        'BonosToolStripMenuItem
        '
        Me.BonosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConsultaBonosActivosToolStripMenuItem, Me.NuevoBonoToolStripMenuItem})
        Me.BonosToolStripMenuItem.Name = "BonosToolStripMenuItem"
        Me.BonosToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.BonosToolStripMenuItem.Text = "Bonos"
        '
        'ConsultaBonosActivosToolStripMenuItem
        '
        Me.ConsultaBonosActivosToolStripMenuItem.Name = "ConsultaBonosActivosToolStripMenuItem"
        Me.ConsultaBonosActivosToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ConsultaBonosActivosToolStripMenuItem.Text = "Consulta bonos activos"
        '
        'NuevoBonoToolStripMenuItem
        '
        Me.NuevoBonoToolStripMenuItem.Name = "NuevoBonoToolStripMenuItem"
        Me.NuevoBonoToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.NuevoBonoToolStripMenuItem.Text = "Nuevo bono"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(177, 6)
        '
        'TarjetasRegaloToolStripMenuItem
        '
        Me.TarjetasRegaloToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConsultaTarjetasConSaldoToolStripMenuItem, Me.NuevaTarjetaRegaloToolStripMenuItem})
        Me.TarjetasRegaloToolStripMenuItem.Name = "TarjetasRegaloToolStripMenuItem"
        Me.TarjetasRegaloToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TarjetasRegaloToolStripMenuItem.Text = "Tarjetas Regalo"
        '
        'ConsultaTarjetasConSaldoToolStripMenuItem
        '
        Me.ConsultaTarjetasConSaldoToolStripMenuItem.Name = "ConsultaTarjetasConSaldoToolStripMenuItem"
        Me.ConsultaTarjetasConSaldoToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ConsultaTarjetasConSaldoToolStripMenuItem.Text = "Consulta tarjetas con saldo"
        '
        'NuevaTarjetaRegaloToolStripMenuItem
        '
        Me.NuevaTarjetaRegaloToolStripMenuItem.Name = "NuevaTarjetaRegaloToolStripMenuItem"
        Me.NuevaTarjetaRegaloToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.NuevaTarjetaRegaloToolStripMenuItem.Text = "Nueva tarjeta regalo"
        '
        'ComprasToolStripMenuItem
        '
        Me.ComprasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuConsultaCompras, Me.MenuRegistrarCompra, Me.MenuComprasPendientes})
        Me.ComprasToolStripMenuItem.Name = "ComprasToolStripMenuItem"
        Me.ComprasToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.ComprasToolStripMenuItem.Text = "Compras"
        '
        'MenuConsultaCompras
        '
        Me.MenuConsultaCompras.Name = "MenuConsultaCompras"
        Me.MenuConsultaCompras.Size = New System.Drawing.Size(213, 22)
        Me.MenuConsultaCompras.Text = "Consulta compras"
        '
        'MenuRegistrarCompra
        '
        Me.MenuRegistrarCompra.Name = "MenuRegistrarCompra"
        Me.MenuRegistrarCompra.Size = New System.Drawing.Size(213, 22)
        Me.MenuRegistrarCompra.Text = "Registrar compra"
        '
        'MenuComprasPendientes
        '
        Me.MenuComprasPendientes.Name = "MenuComprasPendientes"
        Me.MenuComprasPendientes.Size = New System.Drawing.Size(213, 22)
        Me.MenuComprasPendientes.Text = "Compras pendientes pago"
        '
        'MeuAlmacen
        '
        Me.MeuAlmacen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuActualizarPVP})
        Me.MeuAlmacen.Name = "MeuAlmacen"
        Me.MeuAlmacen.Size = New System.Drawing.Size(66, 20)
        Me.MeuAlmacen.Text = "Almacén"
        '
        'MenuActualizarPVP
        '
        Me.MenuActualizarPVP.Name = "MenuActualizarPVP"
        Me.MenuActualizarPVP.Size = New System.Drawing.Size(224, 22)
        Me.MenuActualizarPVP.Text = "Actualizar PVP masivamente"
        '
        'FicherosToolStripMenuItem
        '
        Me.FicherosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuClientes, Me.MenuProveedores, Me.MenuAlmacen, Me.MenuTiposImpuestos, Me.MenuTiposDocumentos, Me.MenuTPVs})
        Me.FicherosToolStripMenuItem.Name = "FicherosToolStripMenuItem"
        Me.FicherosToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.FicherosToolStripMenuItem.Text = "Ficheros"
        '
        'MenuClientes
        '
        Me.MenuClientes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuClientesNuevo, Me.MenuClientesConsulta, Me.MenuClientesMayor})
        Me.MenuClientes.Name = "MenuClientes"
        Me.MenuClientes.Size = New System.Drawing.Size(215, 22)
        Me.MenuClientes.Text = "Clientes"
        '
        'MenuClientesNuevo
        '
        Me.MenuClientesNuevo.Name = "MenuClientesNuevo"
        Me.MenuClientesNuevo.Size = New System.Drawing.Size(205, 22)
        Me.MenuClientesNuevo.Text = "Clientes. Nuevo"
        '
        'MenuClientesConsulta
        '
        Me.MenuClientesConsulta.Name = "MenuClientesConsulta"
        Me.MenuClientesConsulta.Size = New System.Drawing.Size(205, 22)
        Me.MenuClientesConsulta.Text = "Clientes. Consulta"
        '
        'MenuClientesMayor
        '
        Me.MenuClientesMayor.Name = "MenuClientesMayor"
        Me.MenuClientesMayor.Size = New System.Drawing.Size(205, 22)
        Me.MenuClientesMayor.Text = "Clientes. Mayor contable"
        '
        'MenuProveedores
        '
        Me.MenuProveedores.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuProveedoresNuevo, Me.MenuProveedoresConsulta, Me.MenuProveedoresMayor})
        Me.MenuProveedores.Name = "MenuProveedores"
        Me.MenuProveedores.Size = New System.Drawing.Size(215, 22)
        Me.MenuProveedores.Text = "Proveedores"
        '
        'MenuProveedoresNuevo
        '
        Me.MenuProveedoresNuevo.Name = "MenuProveedoresNuevo"
        Me.MenuProveedoresNuevo.Size = New System.Drawing.Size(228, 22)
        Me.MenuProveedoresNuevo.Text = "Proveedores. Nuevo"
        '
        'MenuProveedoresConsulta
        '
        Me.MenuProveedoresConsulta.Name = "MenuProveedoresConsulta"
        Me.MenuProveedoresConsulta.Size = New System.Drawing.Size(228, 22)
        Me.MenuProveedoresConsulta.Text = "Proveedores. Consulta"
        '
        'MenuProveedoresMayor
        '
        Me.MenuProveedoresMayor.Name = "MenuProveedoresMayor"
        Me.MenuProveedoresMayor.Size = New System.Drawing.Size(228, 22)
        Me.MenuProveedoresMayor.Text = "Proveedores. Mayor contable"
        '
        'MenuAlmacen
        '
        Me.MenuAlmacen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAlmacenNuevo, Me.MenuAlmacenConsulta, Me.MenuAlmacenes, Me.MenuFamilias, Me.MenuSubfamilias})
        Me.MenuAlmacen.Name = "MenuAlmacen"
        Me.MenuAlmacen.Size = New System.Drawing.Size(215, 22)
        Me.MenuAlmacen.Text = "Almacén"
        '
        'MenuAlmacenNuevo
        '
        Me.MenuAlmacenNuevo.Name = "MenuAlmacenNuevo"
        Me.MenuAlmacenNuevo.Size = New System.Drawing.Size(222, 22)
        Me.MenuAlmacenNuevo.Text = "Almacén. Nuevo registro"
        '
        'MenuAlmacenConsulta
        '
        Me.MenuAlmacenConsulta.Name = "MenuAlmacenConsulta"
        Me.MenuAlmacenConsulta.Size = New System.Drawing.Size(222, 22)
        Me.MenuAlmacenConsulta.Text = "Almacén. Consulta registros"
        '
        'MenuAlmacenes
        '
        Me.MenuAlmacenes.Name = "MenuAlmacenes"
        Me.MenuAlmacenes.Size = New System.Drawing.Size(222, 22)
        Me.MenuAlmacenes.Text = "Almacenes"
        '
        'MenuFamilias
        '
        Me.MenuFamilias.Name = "MenuFamilias"
        Me.MenuFamilias.Size = New System.Drawing.Size(222, 22)
        Me.MenuFamilias.Text = "Familias"
        '
        'MenuSubfamilias
        '
        Me.MenuSubfamilias.Name = "MenuSubfamilias"
        Me.MenuSubfamilias.Size = New System.Drawing.Size(222, 22)
        Me.MenuSubfamilias.Text = "SubFamilias"
        '
        'MenuTiposImpuestos
        '
        Me.MenuTiposImpuestos.Name = "MenuTiposImpuestos"
        Me.MenuTiposImpuestos.Size = New System.Drawing.Size(215, 22)
        Me.MenuTiposImpuestos.Text = "Tipos de impuestos"
        '
        'MenuTiposDocumentos
        '
        Me.MenuTiposDocumentos.Name = "MenuTiposDocumentos"
        Me.MenuTiposDocumentos.Size = New System.Drawing.Size(215, 22)
        Me.MenuTiposDocumentos.Text = "Gestión documental. Tipos"
        '
        'MenuTPVs
        '
        Me.MenuTPVs.Name = "MenuTPVs"
        Me.MenuTPVs.Size = New System.Drawing.Size(215, 22)
        Me.MenuTPVs.Text = "TPVs"
        '
        'ListadosToolStripMenuItem
        '
        Me.ListadosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuArticulosBajoMinimo, Me.MenuMovimientosArticulos, Me.MenuArticulosBaja, Me.MenuClientesBaja, Me.MenuProveedoresBaja})
        Me.ListadosToolStripMenuItem.Name = "ListadosToolStripMenuItem"
        Me.ListadosToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ListadosToolStripMenuItem.Text = "Listados"
        '
        'MenuArticulosBajoMinimo
        '
        Me.MenuArticulosBajoMinimo.Name = "MenuArticulosBajoMinimo"
        Me.MenuArticulosBajoMinimo.Size = New System.Drawing.Size(208, 22)
        Me.MenuArticulosBajoMinimo.Text = "Artículos bajo mínimo"
        '
        'MenuMovimientosArticulos
        '
        Me.MenuMovimientosArticulos.Name = "MenuMovimientosArticulos"
        Me.MenuMovimientosArticulos.Size = New System.Drawing.Size(208, 22)
        Me.MenuMovimientosArticulos.Text = "Movimientos de artículos"
        '
        'MenuArticulosBaja
        '
        Me.MenuArticulosBaja.Name = "MenuArticulosBaja"
        Me.MenuArticulosBaja.Size = New System.Drawing.Size(208, 22)
        Me.MenuArticulosBaja.Text = "Artículos dados de baja"
        '
        'MenuClientesBaja
        '
        Me.MenuClientesBaja.Name = "MenuClientesBaja"
        Me.MenuClientesBaja.Size = New System.Drawing.Size(208, 22)
        Me.MenuClientesBaja.Text = "Clientes inactivos"
        '
        'MenuProveedoresBaja
        '
        Me.MenuProveedoresBaja.Name = "MenuProveedoresBaja"
        Me.MenuProveedoresBaja.Size = New System.Drawing.Size(208, 22)
        Me.MenuProveedoresBaja.Text = "Proveedores inactivos"
        '
        'MenuMiUsuario
        '
        Me.MenuMiUsuario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCambioClave})
        Me.MenuMiUsuario.Name = "MenuMiUsuario"
        Me.MenuMiUsuario.Size = New System.Drawing.Size(32, 20)
        Me.MenuMiUsuario.Text = "Yo"
        '
        'MenuCambioClave
        '
        Me.MenuCambioClave.Name = "MenuCambioClave"
        Me.MenuCambioClave.Size = New System.Drawing.Size(180, 22)
        Me.MenuCambioClave.Text = "Cambiar contraseña"
        '
        'MenuApp
        '
        Me.MenuApp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAcercaDe, Me.MenuFinalizar, Me.MenuManual})
        Me.MenuApp.Name = "MenuApp"
        Me.MenuApp.Size = New System.Drawing.Size(83, 20)
        Me.MenuApp.Text = "BrinoLix"
        '
        'MenuAcercaDe
        '
        Me.MenuAcercaDe.Name = "MenuAcercaDe"
        Me.MenuAcercaDe.Size = New System.Drawing.Size(126, 22)
        Me.MenuAcercaDe.Text = "Acerca de"
        '
        'MenuFinalizar
        '
        Me.MenuFinalizar.Name = "MenuFinalizar"
        Me.MenuFinalizar.Size = New System.Drawing.Size(126, 22)
        Me.MenuFinalizar.Text = "Finalizar"
        '
        'MenuManual
        '
        Me.MenuManual.Name = "MenuManual"
        Me.MenuManual.Size = New System.Drawing.Size(126, 22)
        Me.MenuManual.Text = "Manual"
        '
        'MenuExplotacion
        '
        Me.MenuExplotacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCierres, Me.AsientosToolStripMenuItem, Me.MayorToolStripMenuItem, Me.LiquidaciónToolStripMenuItem, Me.LiquidaciónDeImpuestosToolStripMenuItem, Me.Menu347, Me.EstadísticasToolStripMenuItem, Me.FacturasPendientesToolStripMenuItem})
        Me.MenuExplotacion.Name = "MenuExplotacion"
        Me.MenuExplotacion.Size = New System.Drawing.Size(81, 20)
        Me.MenuExplotacion.Text = "Explotación"
        '
        'MenuCierres
        '
        Me.MenuCierres.Name = "MenuCierres"
        Me.MenuCierres.Size = New System.Drawing.Size(211, 22)
        Me.MenuCierres.Text = "Cierres de caja"
        '
        'AsientosToolStripMenuItem
        '
        Me.AsientosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAsientosCobro, Me.MenuAsientosPago})
        Me.AsientosToolStripMenuItem.Name = "AsientosToolStripMenuItem"
        Me.AsientosToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.AsientosToolStripMenuItem.Text = "Asientos"
        '
        'MenuAsientosCobro
        '
        Me.MenuAsientosCobro.Name = "MenuAsientosCobro"
        Me.MenuAsientosCobro.Size = New System.Drawing.Size(169, 22)
        Me.MenuAsientosCobro.Text = "Asientos de cobro"
        '
        'MenuAsientosPago
        '
        Me.MenuAsientosPago.Name = "MenuAsientosPago"
        Me.MenuAsientosPago.Size = New System.Drawing.Size(169, 22)
        Me.MenuAsientosPago.Text = "Asientos de pago"
        '
        'MayorToolStripMenuItem
        '
        Me.MayorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuMayorClientes, Me.MenuMayorProveedores})
        Me.MayorToolStripMenuItem.Name = "MayorToolStripMenuItem"
        Me.MayorToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.MayorToolStripMenuItem.Text = "Mayor"
        '
        'MenuMayorClientes
        '
        Me.MenuMayorClientes.Name = "MenuMayorClientes"
        Me.MenuMayorClientes.Size = New System.Drawing.Size(139, 22)
        Me.MenuMayorClientes.Text = "Clientes"
        '
        'MenuMayorProveedores
        '
        Me.MenuMayorProveedores.Name = "MenuMayorProveedores"
        Me.MenuMayorProveedores.Size = New System.Drawing.Size(139, 22)
        Me.MenuMayorProveedores.Text = "Proveedores"
        '
        'LiquidaciónToolStripMenuItem
        '
        Me.LiquidaciónToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuLiquidacionServicios, Me.MenuLiquidacionArticulos})
        Me.LiquidaciónToolStripMenuItem.Name = "LiquidaciónToolStripMenuItem"
        Me.LiquidaciónToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.LiquidaciónToolStripMenuItem.Text = "Liquidación comisionistas"
        '
        'MenuLiquidacionServicios
        '
        Me.MenuLiquidacionServicios.Name = "MenuLiquidacionServicios"
        Me.MenuLiquidacionServicios.Size = New System.Drawing.Size(121, 22)
        Me.MenuLiquidacionServicios.Text = "Servicios"
        '
        'MenuLiquidacionArticulos
        '
        Me.MenuLiquidacionArticulos.Name = "MenuLiquidacionArticulos"
        Me.MenuLiquidacionArticulos.Size = New System.Drawing.Size(121, 22)
        Me.MenuLiquidacionArticulos.Text = "Artículos"
        '
        'LiquidaciónDeImpuestosToolStripMenuItem
        '
        Me.LiquidaciónDeImpuestosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuImpuestoSoportado, Me.MenuImpuestoRepercutido})
        Me.LiquidaciónDeImpuestosToolStripMenuItem.Name = "LiquidaciónDeImpuestosToolStripMenuItem"
        Me.LiquidaciónDeImpuestosToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.LiquidaciónDeImpuestosToolStripMenuItem.Text = "Liquidación de impuestos"
        '
        'MenuImpuestoSoportado
        '
        Me.MenuImpuestoSoportado.Name = "MenuImpuestoSoportado"
        Me.MenuImpuestoSoportado.Size = New System.Drawing.Size(188, 22)
        Me.MenuImpuestoSoportado.Text = "Impuesto soportado"
        '
        'MenuImpuestoRepercutido
        '
        Me.MenuImpuestoRepercutido.Name = "MenuImpuestoRepercutido"
        Me.MenuImpuestoRepercutido.Size = New System.Drawing.Size(188, 22)
        Me.MenuImpuestoRepercutido.Text = "Impuesto repercutido"
        '
        'Menu347
        '
        Me.Menu347.Name = "Menu347"
        Me.Menu347.Size = New System.Drawing.Size(211, 22)
        Me.Menu347.Text = "Liquidación modelo 347"
        '
        'EstadísticasToolStripMenuItem
        '
        Me.EstadísticasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEstadisticasMesOperario})
        Me.EstadísticasToolStripMenuItem.Name = "EstadísticasToolStripMenuItem"
        Me.EstadísticasToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.EstadísticasToolStripMenuItem.Text = "Estadísticas"
        '
        'MenuEstadisticasMesOperario
        '
        Me.MenuEstadisticasMesOperario.Name = "MenuEstadisticasMesOperario"
        Me.MenuEstadisticasMesOperario.Size = New System.Drawing.Size(226, 22)
        Me.MenuEstadisticasMesOperario.Text = "Ventas por meses y operarios"
        '
        'FacturasPendientesToolStripMenuItem
        '
        Me.FacturasPendientesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPendientesVentas, Me.MenuPendientesCompras})
        Me.FacturasPendientesToolStripMenuItem.Name = "FacturasPendientesToolStripMenuItem"
        Me.FacturasPendientesToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.FacturasPendientesToolStripMenuItem.Text = "Facturas pendientes"
        '
        'MenuPendientesVentas
        '
        Me.MenuPendientesVentas.Name = "MenuPendientesVentas"
        Me.MenuPendientesVentas.Size = New System.Drawing.Size(122, 22)
        Me.MenuPendientesVentas.Text = "Ventas"
        '
        'MenuPendientesCompras
        '
        Me.MenuPendientesCompras.Name = "MenuPendientesCompras"
        Me.MenuPendientesCompras.Size = New System.Drawing.Size(122, 22)
        Me.MenuPendientesCompras.Text = "Compras"
        '
        'MenuAdministrador
        '
        Me.MenuAdministrador.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuUsuarios, Me.MenuConfiHorizontal, Me.MenuConfiVertical, Me.MenuCargarLogo, Me.ToolStripSeparator3, Me.MenuModificarRuta, Me.MenuScripts, Me.MenuBDVacia})
        Me.MenuAdministrador.Name = "MenuAdministrador"
        Me.MenuAdministrador.Size = New System.Drawing.Size(95, 20)
        Me.MenuAdministrador.Text = "Administrador"
        '
        'MenuUsuarios
        '
        Me.MenuUsuarios.Name = "MenuUsuarios"
        Me.MenuUsuarios.Size = New System.Drawing.Size(209, 22)
        Me.MenuUsuarios.Text = "Usuarios"
        '
        'MenuConfiHorizontal
        '
        Me.MenuConfiHorizontal.Name = "MenuConfiHorizontal"
        Me.MenuConfiHorizontal.Size = New System.Drawing.Size(209, 22)
        Me.MenuConfiHorizontal.Text = "Parámetros PC"
        '
        'MenuConfiVertical
        '
        Me.MenuConfiVertical.Name = "MenuConfiVertical"
        Me.MenuConfiVertical.Size = New System.Drawing.Size(209, 22)
        Me.MenuConfiVertical.Text = "Parámetros"
        '
        'MenuCargarLogo
        '
        Me.MenuCargarLogo.Name = "MenuCargarLogo"
        Me.MenuCargarLogo.Size = New System.Drawing.Size(209, 22)
        Me.MenuCargarLogo.Text = "Cargar logotipo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(206, 6)
        '
        'MenuModificarRuta
        '
        Me.MenuModificarRuta.Name = "MenuModificarRuta"
        Me.MenuModificarRuta.Size = New System.Drawing.Size(209, 22)
        Me.MenuModificarRuta.Text = "Modificar ruta datos"
        '
        'MenuScripts
        '
        Me.MenuScripts.Name = "MenuScripts"
        Me.MenuScripts.Size = New System.Drawing.Size(209, 22)
        Me.MenuScripts.Text = "Cargar scripts BBDD"
        '
        'MenuBDVacia
        '
        Me.MenuBDVacia.Name = "MenuBDVacia"
        Me.MenuBDVacia.Size = New System.Drawing.Size(209, 22)
        Me.MenuBDVacia.Text = "Restablecer base de datos"
        '
        'MenuApligescan
        '
        Me.MenuApligescan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuUltimaFactura, Me.MenuImportarAlmacen, Me.MenuRestablecerBaseDatos})
        Me.MenuApligescan.Name = "MenuApligescan"
        Me.MenuApligescan.Size = New System.Drawing.Size(77, 20)
        Me.MenuApligescan.Text = "Apligescan"
        Me.MenuApligescan.Visible = False
        Me.MenuLanletec = Me.MenuApligescan
        '
        'MenuUltimaFactura
        '
        Me.MenuUltimaFactura.Name = "MenuUltimaFactura"
        Me.MenuUltimaFactura.Size = New System.Drawing.Size(253, 22)
        Me.MenuUltimaFactura.Text = "Asignar último número de factura"
        '
        'MenuImportarAlmacen
        '
        Me.MenuImportarAlmacen.Name = "MenuImportarAlmacen"
        Me.MenuImportarAlmacen.Size = New System.Drawing.Size(253, 22)
        Me.MenuImportarAlmacen.Text = "Importar almacén"
        '
        'MenuRestablecerBaseDatos
        '
        Me.MenuRestablecerBaseDatos.Name = "MenuRestablecerBaseDatos"
        Me.MenuRestablecerBaseDatos.Size = New System.Drawing.Size(253, 22)
        Me.MenuRestablecerBaseDatos.Text = "Restablecer base de datos"
        '
        'PictureBoxLogo
        '
        Me.PictureBoxLogo.Location = New System.Drawing.Point(151, 57)
        Me.PictureBoxLogo.Name = "PictureBoxLogo"
        Me.PictureBoxLogo.Size = New System.Drawing.Size(100, 50)
        Me.PictureBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxLogo.TabIndex = 13
        Me.PictureBoxLogo.TabStop = False
        Me.PictureBoxLogo.Visible = False
        '
        'MenuImpresionMasivaFacturas
        '
        Me.MenuImpresionMasivaFacturas.Name = "MenuImpresionMasivaFacturas"
        Me.MenuImpresionMasivaFacturas.Size = New System.Drawing.Size(213, 22)
        Me.MenuImpresionMasivaFacturas.Text = "Impresión masiva"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1084, 662)
        Me.Controls.Add(Me.PanelLeft)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBoxLogo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FormMain"
        Me.Text = "BrinoLix"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PanelLeft.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
