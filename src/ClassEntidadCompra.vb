''' <summary>
''' Purchase document (D_COMPRAS). A new one has no supplier (IdProveedor 0), shown as CONTADO.
''' LineasDocumento and ListaBasesImponibles start as Nothing and are assigned before use.
''' </summary>
Public Class ClassEntidadCompra

    Private _Id As Integer = 0
    ''' <summary>
    ''' This holds the last two characters of the current year as text, taken once when the object
    ''' is created.
    ''' </summary>
    Private _Anyo As String = Mid(CStr(Now.Year), 3)
    ''' <summary>
    ''' It stays empty until a number is assigned; nothing in this class formats or checks it.
    ''' </summary>
    Private _NumDocumento As String = ""
    ''' <summary>
    ''' The supplier's own invoice number.
    ''' </summary>
    Private _NumFactura As String = ""
    ''' <summary>
    ''' Now keeps the time of day, unlike the date-only defaults of ClassEntidadCliente.
    ''' </summary>
    Private _Fecha As Date = Now
    Private _IdProveedor As Integer = 0
    ''' <summary>
    ''' Nothing in this class keeps this name and IdProveedor in step, so whoever sets a supplier
    ''' sets both.
    ''' </summary>
    Private _Proveedor As String = "CONTADO"
    Private _NotasPrivadas As String = ""
    ''' <summary>
    ''' This defaults to 1, while ClassEntidadFactura starts from UsuarioApp.Id; a new purchase
    ''' keeps 1 unless the caller assigns a user.
    ''' </summary>
    Private _IdUsuario As Integer = 1
    Private _Concepto As String = ""
    Private _Total As Single = 0
    ''' <summary>
    ''' With Total 121 and Pendiente 21, ImporteContable is 100.
    ''' </summary>
    Private _Pendiente As Single = 0
    Private _PorDescuento As Single = 0
    Private _PorRetencion As Single = 0
    ''' <summary>
    ''' These values are stored as given: this class derives neither Retencion from PorRetencion nor
    ''' the totals from the lines.
    ''' </summary>
    Private _Retencion As Single = 0
    ''' <summary>
    ''' Amount already paid (Total - Pendiente). Kept by FormDCompra only, not stored.
    ''' </summary>
    Private _ImporteContable As Single = 0
    ''' <summary>
    ''' Reading Rows before a table is assigned throws a NullReferenceException.
    ''' </summary>
    Private _LineasDocumento As DataTable = Nothing
    ''' <summary>
    ''' Code that loops over this must assign a list first or check for Nothing.
    ''' </summary>
    Private _ListaBasesImponibles As List(Of ClassBaseImponible) = Nothing

    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    Public Property Anyo() As String
        Get
            Return _Anyo
        End Get
        Set(ByVal value As String)
            _Anyo = value
        End Set
    End Property
    Public Property NumDocumento() As String
        Get
            Return _NumDocumento
        End Get
        Set(ByVal value As String)
            _NumDocumento = value
        End Set
    End Property
    Public Property NumFactura() As String
        Get
            Return _NumFactura
        End Get
        Set(ByVal value As String)
            _NumFactura = value
        End Set
    End Property
    Public Property Fecha() As Date
        Get
            Return _Fecha
        End Get
        Set(ByVal value As Date)
            _Fecha = value
        End Set
    End Property
    Public Property IdProveedor() As Integer
        Get
            Return _IdProveedor
        End Get
        Set(ByVal value As Integer)
            _IdProveedor = value
        End Set
    End Property
    Public Property Proveedor() As String
        Get
            Return _Proveedor
        End Get
        Set(ByVal value As String)
            _Proveedor = value
        End Set
    End Property
    Public Property NotasPrivadas() As String
        Get
            Return _NotasPrivadas
        End Get
        Set(ByVal value As String)
            _NotasPrivadas = value
        End Set
    End Property
    Public Property IdUsuario() As Integer
        Get
            Return _IdUsuario
        End Get
        Set(ByVal value As Integer)
            _IdUsuario = value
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
    Public Property Total() As Single
        Get
            Return _Total
        End Get
        Set(ByVal value As Single)
            _Total = value
        End Set
    End Property
    Public Property Pendiente() As Single
        Get
            Return _Pendiente
        End Get
        Set(ByVal value As Single)
            _Pendiente = value
        End Set
    End Property
    Public Property PorDescuento() As Single
        Get
            Return _PorDescuento
        End Get
        Set(ByVal value As Single)
            _PorDescuento = value
        End Set
    End Property
    Public Property PorRetencion() As Single
        Get
            Return _PorRetencion
        End Get
        Set(ByVal value As Single)
            _PorRetencion = value
        End Set
    End Property
    Public Property Retencion() As Single
        Get
            Return _Retencion
        End Get
        Set(ByVal value As Single)
            _Retencion = value
        End Set
    End Property
    Public Property ImporteContable() As Single
        Get
            Return _ImporteContable
        End Get
        Set(ByVal value As Single)
            _ImporteContable = value
        End Set
    End Property
    Public Property LineasDocumento() As DataTable
        Get
            Return _LineasDocumento
        End Get
        Set(ByVal value As DataTable)
            ' The setter keeps the reference it is given, so later changes to that DataTable show
            ' up here.
            _LineasDocumento = value
        End Set
    End Property
    Public Property ListaBasesImponibles() As List(Of ClassBaseImponible)
        Get
            Return _ListaBasesImponibles
        End Get
        Set(ByVal value As List(Of ClassBaseImponible))
            _ListaBasesImponibles = value
        End Set
    End Property
End Class
