''' <summary>
''' Holds the data needed to print a document: a titular list, type and number strings, a line
''' table, notes, percentages, totals, tax bases and a date. Each value sits behind a plain get/set
''' property with no validation and nothing derived. Callers fill it by assigning properties in any
''' order. Total and Pendiente therefore hold whatever the caller assigned and are never computed
''' from Lineas or ListaBasesImponibles.
''' </summary>
Public Class ClassEntidadImpresion

#Region "Propiedades"
    ''' <summary>
    ''' The non-generic SortedList keeps its entries ordered by key. It stays Nothing until
    ''' assigned, so readers must check it before enumerating.
    ''' </summary>
    Private _ListaTitular As SortedList = Nothing
    Private _TipoDoc As String = ""
    Private _Documento As String = ""
    Private _Factura As String = ""
    Private _Lineas As DataTable = Nothing
    Private _Notas As String = ""
    ''' <summary>
    ''' The percentage and amount fields are Single, with about seven significant digits, so figures
    ''' with many digits lose their last decimals.
    ''' </summary>
    Private _PorDescuento As Single = 0
    Private _PorRetencion As Single = 0
    Private _Total As Single = 0
    Private _Pendiente As Single = 0
    ''' <summary>
    ''' Starts as Nothing rather than as an empty list, so adding items before a list has been
    ''' assigned throws a NullReferenceException.
    ''' </summary>
    Private _ListaBasesImponibles As List(Of ClassBaseImponible) = Nothing
    ''' <summary>
    ''' Now is read when the instance is created, so Fecha holds construction time unless it is
    ''' reassigned.
    ''' </summary>
    Private _Fecha As Date = Now

    Public Property ListaTitular() As SortedList
        Get
            Return _ListaTitular
        End Get
        Set(ByVal value As SortedList)
            _ListaTitular = value
        End Set
    End Property
    Public Property TipoDoc() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal value As String)
            _TipoDoc = value
        End Set
    End Property
    Public Property Documento() As String
        Get
            Return _Documento
        End Get
        Set(ByVal value As String)
            _Documento = value
        End Set
    End Property
    Public Property Factura() As String
        Get
            Return _Factura
        End Get
        Set(ByVal value As String)
            _Factura = value
        End Set
    End Property
    Public Property Lineas() As DataTable
        Get
            Return _Lineas
        End Get
        Set(ByVal value As DataTable)
            _Lineas = value
        End Set
    End Property
    Public Property Notas() As String
        Get
            Return _Notas
        End Get
        Set(ByVal value As String)
            _Notas = value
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
    Public Property ListaBasesImponibles() As List(Of ClassBaseImponible)
        Get
            Return _ListaBasesImponibles
        End Get
        Set(ByVal value As List(Of ClassBaseImponible))
            _ListaBasesImponibles = value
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

#End Region

End Class
