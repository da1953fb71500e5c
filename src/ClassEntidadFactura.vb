''' <summary>
''' Factura de venta o de anticipo (D_FACTURAS). IdCliente 0 es CONTADO. NumFactura vacío es un
''' documento aún sin número de factura. Las tablas y la lista empiezan en Nothing.
''' </summary>
Public Class ClassEntidadFactura
    Public Property Id As Integer = 0
    Public Property Anyo As String = Mid(CStr(Now.Year), 3)
    Public Property NumDocumento As String = ""
    Public Property NumFactura As String = ""
    Public Property Fecha As Date = Now
    Public Property IdCliente As Integer = 0
    Public Property Cliente As String = "CONTADO"
    Public Property NotasPrivadas As String = ""
    Public Property NotasPublicas As String = ""
    Public Property IdUsuario As Integer = UsuarioApp.Id
    Public Property Concepto As String = ""
    Public Property Total As Single = 0
    ' Total antes de restar la retención (solo lo usa el anticipo).
    Public Property TotalSinAA As Single = 0
    Public Property Retencion As Single = 0
    Public Property PorDescuento As Single = 0
    Public Property Pendiente As Single = 0
    ' Total menos pendiente: lo ya cobrado.
    Public Property ImporteContable As Single = 0
    Public Property EsAnticipo As Boolean = False
    ' Tarjeta regalo que se factura (FormTarjetaRegaloVenta).
    Public Property IdTarjeta As Integer = 0
    Public Property LineasDocumento As DataTable = Nothing
    ' Líneas que trae quien abre una factura nueva (albaranes, presupuesto).
    Public Property LineasPreEstablecidas As DataTable = Nothing
    Public Property ListaBasesImponibles As List(Of ClassBaseImponible) = Nothing
End Class
