''' <summary>
''' Valores de ALMACEN.Tipo: 0 artículo normal, 1 servicio, 2 compuesto.
''' </summary>
Public Enum TipoDeArticulo As Byte
    Normal = 0
    Servicio = 1
    Compuesto = 2
End Enum
