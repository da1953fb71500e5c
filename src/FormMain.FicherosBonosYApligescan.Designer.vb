Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents EstadísticasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuEstadisticasMesOperario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTiposImpuestos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTiposDocumentos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FacturasPendientesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPendientesVentas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPendientesCompras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTPVs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFacturacionAlbaranes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuScripts As ToolStripMenuItem
    Friend WithEvents TsslVersion As ToolStripStatusLabel
    Friend WithEvents MenuFamilias As ToolStripMenuItem
    Friend WithEvents MenuAlmacenes As ToolStripMenuItem
    Friend WithEvents MenuSubfamilias As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents BonosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConsultaBonosActivosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NuevoBonoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents TarjetasRegaloToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConsultaTarjetasConSaldoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NuevaTarjetaRegaloToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuApligescan As ToolStripMenuItem
    Friend WithEvents MenuUltimaFactura As ToolStripMenuItem
    Friend WithEvents MenuImportarAlmacen As ToolStripMenuItem
    Friend WithEvents MeuAlmacen As ToolStripMenuItem
    Friend WithEvents MenuActualizarPVP As ToolStripMenuItem
    Friend WithEvents MenuRestablecerBaseDatos As ToolStripMenuItem
    Friend WithEvents MenuImpresionMasivaFacturas As ToolStripMenuItem
End Class
