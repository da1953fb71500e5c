''' <summary>
''' Plain data holder for one item record: code and description, stock figures, four PVP values and
''' PC, IgicVenta and IgicCompra, family ids, last-purchase fields and a reference, with no logic
''' beyond constructor defaults. Other code fills and reads these properties, and nothing here
''' checks that values agree with each other.
''' </summary>
Public Class ClassEntidadArticulo
#Region " CONSTRUCTOR "

    Public Sub New()
        Id = 0
        Codigo = ""
        ' IdAlmacen is a Byte, so only 0 to 255 fit; assigning a larger Integer raises
        ' OverflowException during the implicit conversion.
        IdAlmacen = 1
        Descripcion = ""
        Stock = 0
        ' Family and subfamily default to 1, not 0, so a new item refers to id 1 in both.
        IdFamilia = 1
        IdSubfamilia = 1
        ' Prices and PC are Single. Near 1000 the step is 1/16384, so single amounts keep their
        ' cents, but sums of many Single values can drift in the last digits.
        PVP1 = 0
        PVP2 = 0
        PVP3 = 0
        PVP4 = 0
        PC = 0
        IgicVenta = 0
        IgicCompra = 0
        Detalles = ""
        Ubicacion = ""
        ' Round-trips today through the culture's short date string, so the value sits at
        ' midnight.
        FechaModificacion = CDate(Now.ToShortDateString)
        Imagen = ""
        Web = ""
        Obsoleto = False
        Similares = ""
        UltimoProveedor = ""
        ControlStock = True
        ' StockMinimo is an Integer while Stock is a Single, so a comparison widens StockMinimo: a
        ' stock of 2.5 against a minimum of 3 compares as 2.5 < 3.
        StockMinimo = 0
        ComisionVenta = 0
        ' Tipo is a Byte like IdAlmacen, so it holds 0 to 255.
        Tipo = 0
        ' CDate reads this day-first literal by the current culture's rules. It converts only
        ' where the day precedes the month; under a month-first culture the constructor throws
        ' InvalidCastException.
        FechaUltimaCompra = CDate("17/05/1969")
        NumDocUltimaCompra = ""
        ' The last-purchase and reference fields start at 0 and empty strings.
        IdUltimaCompra = 0
        IdReferencia = 0
        Referencia = ""
    End Sub

#End Region

#Region " PROPIEDADES "
    ''' <summary>
    ''' Integer and Int32 are the same type, so Id, IdUltimaCompra and IdReferencia share one range.
    ''' </summary>
    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            Me._Id = value
        End Set
    End Property

    Private _Codigo As String
    Public Property Codigo() As String
        Get
            Return Me._Codigo
        End Get
        Set(ByVal value As String)
            Me._Codigo = value
        End Set
    End Property

    Private _IdAlmacen As Byte
    Public Property IdAlmacen() As Byte
        Get
            Return Me._IdAlmacen
        End Get
        Set(ByVal value As Byte)
            Me._IdAlmacen = value
        End Set
    End Property

    Private _Descripcion As String
    Public Property Descripcion() As String
        Get
            Return Me._Descripcion
        End Get
        Set(ByVal value As String)
            Me._Descripcion = value
        End Set
    End Property

    ''' <summary>
    ''' Stock is Single, so it accepts fractional quantities that StockMinimo cannot hold.
    ''' </summary>
    Private _Stock As Single
    Public Property Stock() As Single
        Get
            Return Me._Stock
        End Get
        Set(ByVal value As Single)
            Me._Stock = value
        End Set
    End Property

    Private _IdFamilia As Integer
    Public Property IdFamilia() As Integer
        Get
            Return Me._IdFamilia
        End Get
        Set(ByVal value As Integer)
            Me._IdFamilia = value
        End Set
    End Property

    Private _IdSubfamilia As Integer
    Public Property IdSubfamilia() As Integer
        Get
            Return Me._IdSubfamilia
        End Get
        Set(ByVal value As Integer)
            Me._IdSubfamilia = value
        End Set
    End Property

    Private _PVP1 As Single
    Public Property PVP1() As Single
        Get
            Return Me._PVP1
        End Get
        Set(ByVal value As Single)
            Me._PVP1 = value
        End Set
    End Property

    Private _PVP2 As Single
    Public Property PVP2() As Single
        Get
            Return Me._PVP2
        End Get
        Set(ByVal value As Single)
            Me._PVP2 = value
        End Set
    End Property

    Private _PVP3 As Single
    Public Property PVP3() As Single
        Get
            Return Me._PVP3
        End Get
        Set(ByVal value As Single)
            Me._PVP3 = value
        End Set
    End Property

    Private _PVP4 As Single
    Public Property PVP4() As Single
        Get
            Return Me._PVP4
        End Get
        Set(ByVal value As Single)
            Me._PVP4 = value
        End Set
    End Property

    Private _PC As Single
    Public Property PC() As Single
        Get
            Return Me._PC
        End Get
        Set(ByVal value As Single)
            Me._PC = value
        End Set
    End Property

    Private _IgicVenta As Single
    Public Property IgicVenta() As Single
        Get
            Return Me._IgicVenta
        End Get
        Set(ByVal value As Single)
            Me._IgicVenta = value
        End Set
    End Property

    Private _IgicCompra As Single
    Public Property IgicCompra() As Single
        Get
            Return Me._IgicCompra
        End Get
        Set(ByVal value As Single)
            Me._IgicCompra = value
        End Set
    End Property

    Private _Detalles As String
    Public Property Detalles() As String
        Get
            Return Me._Detalles
        End Get
        Set(ByVal value As String)
            Me._Detalles = value
        End Set
    End Property

    Private _Ubicacion As String
    Public Property Ubicacion() As String
        Get
            Return Me._Ubicacion
        End Get
        Set(ByVal value As String)
            Me._Ubicacion = value
        End Set
    End Property

    Private _FechaModificacion As Date
    Public Property FechaModificacion() As Date
        Get
            Return Me._FechaModificacion
        End Get
        Set(ByVal value As Date)
            Me._FechaModificacion = value
        End Set
    End Property

    Private _Imagen As String
    Public Property Imagen() As String
        Get
            Return Me._Imagen
        End Get
        Set(ByVal value As String)
            Me._Imagen = value
        End Set
    End Property

    Private _Web As String
    Public Property Web() As String
        Get
            Return Me._Web
        End Get
        Set(ByVal value As String)
            Me._Web = value
        End Set
    End Property

    Private _Obsoleto As Boolean
    Public Property Obsoleto() As Boolean
        Get
            Return Me._Obsoleto
        End Get
        Set(ByVal value As Boolean)
            Me._Obsoleto = value
        End Set
    End Property

    Private _Similares As String
    Public Property Similares() As String
        Get
            Return Me._Similares
        End Get
        Set(ByVal value As String)
            Me._Similares = value
        End Set
    End Property

    Private _UltimoProveedor As String
    Public Property UltimoProveedor() As String
        Get
            Return Me._UltimoProveedor
        End Get
        Set(ByVal value As String)
            Me._UltimoProveedor = value
        End Set
    End Property

    Private _ControlStock As Boolean
    Public Property ControlStock() As Boolean
        Get
            Return Me._ControlStock
        End Get
        Set(ByVal value As Boolean)
            Me._ControlStock = value
        End Set
    End Property

    Private _StockMinimo As Integer
    Public Property StockMinimo() As Integer
        Get
            Return Me._StockMinimo
        End Get
        Set(ByVal value As Integer)
            Me._StockMinimo = value
        End Set
    End Property

    Private _ComisionVenta As Single
    Public Property ComisionVenta() As Single
        Get
            Return Me._ComisionVenta
        End Get
        Set(ByVal value As Single)
            Me._ComisionVenta = value
        End Set
    End Property

    Private _Tipo As Byte
    Public Property Tipo() As Byte
        Get
            Return Me._Tipo
        End Get
        Set(ByVal value As Byte)
            Me._Tipo = value
        End Set
    End Property

    Private _FechaUltimaCompra As Date
    Public Property FechaUltimaCompra() As Date
        Get
            Return Me._FechaUltimaCompra
        End Get
        Set(ByVal value As Date)
            Me._FechaUltimaCompra = value
        End Set
    End Property

    Private _NumDocUltimaCompra As String
    Public Property NumDocUltimaCompra() As String
        Get
            Return Me._NumDocUltimaCompra
        End Get
        Set(ByVal value As String)
            Me._NumDocUltimaCompra = value
        End Set
    End Property

    Private _IdUltimaCompra As Int32
    Public Property IdUltimaCompra() As Int32
        Get
            Return Me._IdUltimaCompra
        End Get
        Set(ByVal value As Int32)
            Me._IdUltimaCompra = value
        End Set
    End Property

    Private _IdReferencia As Int32
    Public Property IdReferencia() As Int32
        Get
            Return Me._IdReferencia
        End Get
        Set(ByVal value As Int32)
            Me._IdReferencia = value
        End Set
    End Property

    Private _Referencia As String
    Public Property Referencia() As String
        Get
            Return Me._Referencia
        End Get
        Set(ByVal value As String)
            Me._Referencia = value
        End Set
    End Property

#End Region

End Class
