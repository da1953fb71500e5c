''' <summary>
''' Holds a presupuesto header together with its lines and tax bases: Anyo and NumDocumento, date,
''' client, private and public notes, user, Concepto, Total, PorDescuento and PorRetencion. The
''' defaults make a new instance usable without setup, except for the two collections, which stay
''' Nothing. Every property only stores its value, so Total is never recalculated from
''' LineasDocumento or ListaBasesImponibles.
''' </summary>
Public Class ClassEntidadPresupuesto

#Region "PROPIEDADES"

    ''' <summary>
    ''' Id starts at 0, while Anyo and Fecha are both taken from the clock when the instance is
    ''' constructed.
    ''' </summary>
    Private _Id As Integer = 0
    ''' <summary>
    ''' Mid with start 3 drops the first two characters of the year text, so a four-digit year
    ''' leaves its last two digits. The value is fixed at construction and does not follow later
    ''' changes to Fecha.
    ''' </summary>
    Private _Anyo As String = Mid(CStr(Now.Year), 3)
    Private _NumDocumento As String = ""
    Private _Fecha As Date = Now
    ''' <summary>
    ''' IdCliente 1 and Cliente "CONTADO" form the default pair. Setting one does not change the
    ''' other, so assign both when choosing another client.
    ''' </summary>
    Private _IdCliente As Integer = 1
    Private _Cliente As String = "CONTADO"
    ''' <summary>
    ''' NotasPrivadas and NotasPublicas are separate strings, and nothing here copies one into the
    ''' other.
    ''' </summary>
    Private _NotasPrivadas As String = ""
    Private _NotasPublicas As String = ""
    Private _IdUsuario As Integer = 1
    Private _Concepto As String = ""
    ''' <summary>
    ''' Total and the two percentage fields are Single, with about seven significant digits. They
    ''' are stored as assigned, with no range or sign checks.
    ''' </summary>
    Private _Total As Single = 0
    Private _PorDescuento As Single = 0
    Private _PorRetencion As Single = 0
    ''' <summary>
    ''' LineasDocumento and ListaBasesImponibles start as Nothing, so readers must check them before
    ''' touching Rows or Count.
    ''' </summary>
    Private _LineasDocumento As DataTable = Nothing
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
    Public Property Fecha() As Date
        Get
            Return _Fecha
        End Get
        Set(ByVal value As Date)
            _Fecha = value
        End Set
    End Property
    Public Property IdCliente() As Integer
        Get
            Return _IdCliente
        End Get
        Set(ByVal value As Integer)
            _IdCliente = value
        End Set
    End Property
    Public Property Cliente() As String
        Get
            Return _Cliente
        End Get
        Set(ByVal value As String)
            _Cliente = value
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
    Public Property NotasPublicas() As String
        Get
            Return _NotasPublicas
        End Get
        Set(ByVal value As String)
            _NotasPublicas = value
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
    Public Property LineasDocumento() As DataTable
        Get
            Return _LineasDocumento
        End Get
        Set(ByVal value As DataTable)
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

#End Region

End Class
