Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuAnticiposNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAnticiposConsultaSaldos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAnticiposHistorico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonNuevaFactura As System.Windows.Forms.Button
    Friend WithEvents ButtonConsultaDocumentos As System.Windows.Forms.Button
    Friend WithEvents ButtonNuevaCompra As System.Windows.Forms.Button
    Friend WithEvents ButtonNuevoPresupuesto As System.Windows.Forms.Button
    Friend WithEvents ButtonNuevoAlbaran As System.Windows.Forms.Button
    Friend WithEvents ButtonAlmacen As System.Windows.Forms.Button
    Friend WithEvents ButtonProveedores As System.Windows.Forms.Button
    Friend WithEvents ButtonClientes As System.Windows.Forms.Button
    Friend WithEvents MenuClientesNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClientesConsulta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClientesMayor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProveedoresNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProveedoresConsulta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProveedoresMayor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAlmacenNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAlmacenConsulta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TsslTPV As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuExplotacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCierres As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TstbNumDoc As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TsbLevantarDocumento As System.Windows.Forms.ToolStripButton
    Friend WithEvents AsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAsientosCobro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAsientosPago As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MayorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMayorClientes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMayorProveedores As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LiquidaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLiquidacionServicios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLiquidacionArticulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMovimientosArticulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuArticulosBajoMinimo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuArticulosBaja As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClientesBaja As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuProveedoresBaja As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LiquidaciónDeImpuestosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImpuestoSoportado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImpuestoRepercutido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu347 As System.Windows.Forms.ToolStripMenuItem
End Class
