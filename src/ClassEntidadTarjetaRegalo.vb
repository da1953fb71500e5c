''' <summary>
''' Tarjeta regalo (TARJETAS_REGALO). Una tarjeta nueva se da de alta hoy y vence al año.
''' </summary>
Public Class ClassEntidadTarjetaRegalo
    Public Property Id As Integer = 0
    Public Property NumTarjeta As String = ""
    Public Property IdCliente As Integer = 0
    ' 0 hasta que la tarjeta se factura.
    Public Property IdFactura As Integer = 0
    Public Property Alta As Date = CDate(Now.ToShortDateString)
    Public Property Vencimiento As Date = CDate(Now.ToShortDateString).AddYears(1)
    Public Property Importe As Single = 0
    Public Property Saldo As Single = 0
    Public Property Beneficiario As String = ""
End Class
