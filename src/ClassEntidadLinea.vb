''' <summary>
''' Carries one document line: the ids IdDocumento, IdArticulo, IdOperario, IdAlbaran,
''' IdBonoDetalle, ContraIdBonoDetalle, IdTarjetaRegalo and IdReferencia, plus quantity, price,
''' discount, tax, amount and stock figures. Every property is a direct get/set over its backing
''' field. No amount is recalculated when Cantidad, PVP or Descuento change, so the caller must set
''' Importe. Numeric fields default to 0 and strings to empty, so an unset value reads as 0 or ""
''' rather than Nothing.
''' </summary>
Public Class ClassEntidadLinea

#Region "PROPIEDADES"

    ''' <summary>
    ''' Every Integer id here starts at 0, which is also what an id explicitly set to 0 shows, so
    ''' the class cannot tell "never assigned" from "assigned 0".
    ''' </summary>
    Private _Id As Integer = 0
    Private _IdDocumento As Integer = 0
    Private _IdArticulo As Integer = 0
    Private _Codigo As String = ""
    Private _Concepto As String = ""
    ''' <summary>
    ''' Quantities and money figures are Single, with about seven significant digits. Large totals
    ''' or long decimals round, and arithmetic done in Single keeps that limited precision.
    ''' </summary>
    Private _Cantidad As Single = 0
    Private _PC As Single = 0
    Private _PVP As Single = 0
    Private _Descuento As Single = 0
    Private _Impuesto As Single = 0
    ''' <summary>
    ''' Importe is stored, not derived: changing Cantidad, PVP, Descuento or Impuesto leaves it
    ''' unchanged until the caller assigns it.
    ''' </summary>
    Private _Importe As Single = 0
    Private _Detalles As String = ""
    Private _IdOperario As Integer = 0
    ''' <summary>
    ''' ControlStock is a plain flag. Stock and StockMinimo keep their values even when it is False,
    ''' and nothing here ties the three together.
    ''' </summary>
    Private _ControlStock As Boolean = False
    Private _Stock As Single = 0
    ''' <summary>
    ''' StockMinimo is an Integer while Stock is a Single, so a comparison between them widens
    ''' StockMinimo to Single. A fractional minimum cannot be stored.
    ''' </summary>
    Private _StockMinimo As Integer = 0
    'Solo para lineas de albaran de un remesa (SOLO LECTURA PARA FACTURAS)
    Private _Tipo As Byte = 0
    Private _IdAlbaran As Integer = 0
    ''' <summary>
    ''' Like IdAlbaran and Tipo, this flag is only stored. No check here keeps it consistent with
    ''' IdAlbaran being non-zero.
    ''' </summary>
    Private _LineaAlbaranPrincipal As Boolean = False

    Private _IdBonoDetalle As Integer = 0
    ''' <summary>
    ''' IdBonoDetalle and ContraIdBonoDetalle are independent Integers, and no link between them is
    ''' enforced.
    ''' </summary>
    Private _ContraIdBonoDetalle As Integer = 0
    Private _IdTarjetaRegalo As Integer = 0

    ''' <summary>
    ''' IdReferencia and Referencia are assigned separately, so the number and the text can disagree
    ''' unless the caller sets both.
    ''' </summary>
    Private _IdReferencia As Integer = 0
    Private _Referencia As String = ""

    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    Public Property IdDocumento() As Integer
        Get
            Return _IdDocumento
        End Get
        Set(ByVal value As Integer)
            _IdDocumento = value
        End Set
    End Property
    Public Property IdArticulo() As Integer
        Get
            Return _IdArticulo
        End Get
        Set(ByVal value As Integer)
            _IdArticulo = value
        End Set
    End Property
    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
        End Set
    End Property
    Public Property Concepto() As String
        Get
            Return _Concepto
        End Get
        Set(ByVal value As String)
            _Concepto = value
        End Set
    End Property
    Public Property Cantidad() As Single
        Get
            Return _Cantidad
        End Get
        Set(ByVal value As Single)
            _Cantidad = value
        End Set
    End Property
    Public Property PC() As Single
        Get
            Return _PC
        End Get
        Set(ByVal value As Single)
            _PC = value
        End Set
    End Property
    Public Property PVP() As Single
        Get
            Return _PVP
        End Get
        Set(ByVal value As Single)
            _PVP = value
        End Set
    End Property
    Public Property Descuento() As Single
        Get
            Return _Descuento
        End Get
        Set(ByVal value As Single)
            _Descuento = value
        End Set
    End Property
    Public Property Impuesto() As Single
        Get
            Return _Impuesto
        End Get
        Set(ByVal value As Single)
            _Impuesto = value
        End Set
    End Property
    Public Property Importe() As Single
        Get
            Return _Importe
        End Get
        Set(ByVal value As Single)
            _Importe = value
        End Set
    End Property
    Public Property Detalles() As String
        Get
            Return _Detalles
        End Get
        Set(ByVal value As String)
            _Detalles = value
        End Set
    End Property
    Public Property IdOperario() As Integer
        Get
            Return _IdOperario
        End Get
        Set(ByVal value As Integer)
            _IdOperario = value
        End Set
    End Property


    Public Property ControlStock() As Boolean
        Get
            Return _ControlStock
        End Get
        Set(ByVal value As Boolean)
            _ControlStock = value
        End Set
    End Property

    Public Property Stock() As Single
        Get
            Return _Stock
        End Get
        Set(ByVal value As Single)
            _Stock = value
        End Set
    End Property

    Public Property StockMinimo() As Integer
        Get
            Return _StockMinimo
        End Get
        Set(ByVal value As Integer)
            _StockMinimo = value
        End Set
    End Property

    ''' <summary>
    ''' Tipo is a Byte, so it holds 0 to 255. Assigning a wider value outside that range raises an
    ''' overflow during the conversion.
    ''' </summary>
    Public Property Tipo() As Byte
        Get
            Return _Tipo
        End Get
        Set(ByVal value As Byte)
            _Tipo = value
        End Set
    End Property

    Public Property IdAlbaran() As Integer
        Get
            Return _IdAlbaran
        End Get
        Set(ByVal value As Integer)
            _IdAlbaran = value
        End Set
    End Property

    Public Property LineaAlbaranPrincipal() As Boolean
        Get
            Return _LineaAlbaranPrincipal
        End Get
        Set(ByVal value As Boolean)
            _LineaAlbaranPrincipal = value
        End Set
    End Property

    Public Property IdBonoDetalle() As Integer
        Get
            Return _IdBonoDetalle
        End Get
        Set(ByVal value As Integer)
            _IdBonoDetalle = value
        End Set
    End Property

    Public Property ContraIdBonoDetalle() As Integer
        Get
            Return _ContraIdBonoDetalle
        End Get
        Set(ByVal value As Integer)
            _ContraIdBonoDetalle = value
        End Set
    End Property

    Public Property IdTarjetaRegalo() As Integer
        Get
            Return _IdTarjetaRegalo
        End Get
        Set(ByVal value As Integer)
            _IdTarjetaRegalo = value
        End Set
    End Property

    Public Property IdReferencia() As Integer
        Get
            Return _IdReferencia
        End Get
        Set(ByVal value As Integer)
            _IdReferencia = value
        End Set
    End Property

    Public Property Referencia() As String
        Get
            Return _Referencia
        End Get
        Set(ByVal value As String)
            _Referencia = value
        End Set
    End Property

#End Region

End Class
