''' <summary>
''' Plain data holder for one document: header values, two DataTables and a list of
''' ClassBaseImponible, with no logic beyond the defaults the constructor assigns. Other code fills
''' and reads these properties, and nothing here validates them or keeps them consistent with each
''' other.
''' </summary>
Public Class ClassEntidadAlbaran
#Region " CONSTRUCTOR "

    Public Sub New()
        Me.Id = 0
        ' Mid from position 3 keeps the characters after the first two of the four-digit year,
        ' that is its last two digits as text, taken when the object is built.
        Me.Anyo = Mid(CStr(Now.Year), 3)
        Me.NumDocumento = ""
        ' Now keeps the time of day, unlike the defaults elsewhere that strip it with
        ' CDate(Now.ToShortDateString).
        Me.Fecha = Now
        ' Defaults pair IdCliente 1 with the name CONTADO; they are separate properties, and
        ' nothing keeps them in step when only one is changed.
        Me.IdCliente = 1
        Me.Cliente = "CONTADO"
        Me.NotasPrivadas = ""
        Me.NotasPublicas = ""
        Me.IdUsuario = 1
        Me.Concepto = ""
        ' Total and the two Por values are Single, about seven significant digits. Near 123456 the
        ' step is 1/128, so 123456.78 is stored as 123456.78125.
        Me.Total = 0
        Me.PorDescuento = 0
        Me.PorRetencion = 0
        Me.IdFactura = 0
        ' The three collections start as Nothing, not empty, so code must assign them before
        ' reading rows or items.
        Me.LineasDocumento = Nothing
        Me.ListaBasesImponibles = Nothing
        Me.LineasPreEstablecidas = Nothing
    End Sub

#End Region

#Region " PROPIEDADES "

    Private _Id As Int32
    Public Property Id() As Int32
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Int32)
            Me._Id = value
        End Set
    End Property

    ''' <summary>
    ''' The year is kept as two-character text, not a number.
    ''' </summary>
    Private _Anyo As String
    Public Property Anyo() As String
        Get
            Return Me._Anyo
        End Get
        Set(ByVal value As String)
            Me._Anyo = value
        End Set
    End Property

    Private _NumDocumento As String
    Public Property NumDocumento() As String
        Get
            Return Me._NumDocumento
        End Get
        Set(ByVal value As String)
            Me._NumDocumento = value
        End Set
    End Property

    Private _Fecha As Date
    Public Property Fecha() As Date
        Get
            Return Me._Fecha
        End Get
        Set(ByVal value As Date)
            Me._Fecha = value
        End Set
    End Property

    Private _IdCliente As Int32
    Public Property IdCliente() As Int32
        Get
            Return Me._IdCliente
        End Get
        Set(ByVal value As Int32)
            Me._IdCliente = value
        End Set
    End Property

    Private _Cliente As String
    Public Property Cliente() As String
        Get
            Return Me._Cliente
        End Get
        Set(ByVal value As String)
            Me._Cliente = value
        End Set
    End Property

    Private _NotasPrivadas As String
    Public Property NotasPrivadas() As String
        Get
            Return Me._NotasPrivadas
        End Get
        Set(ByVal value As String)
            Me._NotasPrivadas = value
        End Set
    End Property

    Private _NotasPublicas As String
    Public Property NotasPublicas() As String
        Get
            Return Me._NotasPublicas
        End Get
        Set(ByVal value As String)
            Me._NotasPublicas = value
        End Set
    End Property

    Private _IdUsuario As Int32
    Public Property IdUsuario() As Int32
        Get
            Return Me._IdUsuario
        End Get
        Set(ByVal value As Int32)
            Me._IdUsuario = value
        End Set
    End Property

    Private _Concepto As String
    Public Property Concepto() As String
        Get
            Return Me._Concepto
        End Get
        Set(ByVal value As String)
            Me._Concepto = value
        End Set
    End Property

    Private _Total As Single
    Public Property Total() As Single
        Get
            Return Me._Total
        End Get
        Set(ByVal value As Single)
            Me._Total = value
        End Set
    End Property

    Private _PorDescuento As Single
    Public Property PorDescuento() As Single
        Get
            Return Me._PorDescuento
        End Get
        Set(ByVal value As Single)
            Me._PorDescuento = value
        End Set
    End Property

    Private _PorRetencion As Single
    Public Property PorRetencion() As Single
        Get
            Return Me._PorRetencion
        End Get
        Set(ByVal value As Single)
            Me._PorRetencion = value
        End Set
    End Property

    Private _IdFactura As Int32
    Public Property IdFactura() As Int32
        Get
            Return Me._IdFactura
        End Get
        Set(ByVal value As Int32)
            Me._IdFactura = value
        End Set
    End Property

    ''' <summary>
    ''' The reference is stored as given, so changes made through the caller's DataTable also show
    ''' here.
    ''' </summary>
    Private _LineasDocumento As DataTable
    Public Property LineasDocumento() As DataTable
        Get
            Return Me._LineasDocumento
        End Get
        Set(ByVal value As DataTable)
            Me._LineasDocumento = value
        End Set
    End Property

    ''' <summary>
    ''' The list is held by reference as well; adding to the assigned list changes what this
    ''' property returns.
    ''' </summary>
    Private _ListaBasesImponibles As List(Of ClassBaseImponible)
    Public Property ListaBasesImponibles() As List(Of ClassBaseImponible)
        Get
            Return Me._ListaBasesImponibles
        End Get
        Set(ByVal value As List(Of ClassBaseImponible))
            Me._ListaBasesImponibles = value
        End Set
    End Property

    Private _LineasPreEstablecidas As DataTable
    Public Property LineasPreEstablecidas() As DataTable
        Get
            Return Me._LineasPreEstablecidas
        End Get
        Set(ByVal value As DataTable)
            Me._LineasPreEstablecidas = value
        End Set
    End Property

#End Region


End Class
