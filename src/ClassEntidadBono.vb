''' <summary>
''' Plain data holder for NumBono, IdCliente, Concepto, Importe, Fecha, IdFactura and a Detalle
''' table, with no logic beyond constructor defaults. Other code fills and reads these properties.
''' </summary>
Public Class ClassEntidadBono
#Region " CONSTRUCTOR "

    'Constructor
    Public Sub New()
        Me.Id = 0
        Me.NumBono = ""
        ' IdCliente defaults to 0 here, whereas ClassEntidadAlbaran starts at 1 with CONTADO.
        Me.IdCliente = 0
        Me.Concepto = ""
        ' Importe is Single, about seven significant digits.
        Me.Importe = 0
        ' Date only: the short date string round-trip drops the time of day.
        Me.Fecha = CDate(Now.ToShortDateString)
        Me.IdFactura = 0
        ' Detalle starts as Nothing, so readers must check it or assign a table first; an assigned
        ' DataTable is held by reference.
        Me.Detalle = Nothing
    End Sub

#End Region

#Region " PROPIEDADES "
    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            Me._Id = value
        End Set
    End Property

    Private _NumBono As String
    Public Property NumBono() As String
        Get
            Return Me._NumBono
        End Get
        Set(ByVal value As String)
            Me._NumBono = value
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

    Private _Concepto As String
    Public Property Concepto() As String
        Get
            Return Me._Concepto
        End Get
        Set(ByVal value As String)
            Me._Concepto = value
        End Set
    End Property

    Private _Importe As Single
    Public Property Importe() As Single
        Get
            Return Me._Importe
        End Get
        Set(ByVal value As Single)
            Me._Importe = value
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

    Private _IdFactura As Int32
    Public Property IdFactura() As Int32
        Get
            Return Me._IdFactura
        End Get
        Set(ByVal value As Int32)
            Me._IdFactura = value
        End Set
    End Property

    Private _Detalle As DataTable
    Public Property Detalle() As DataTable
        Get
            Return Me._Detalle
        End Get
        Set(ByVal value As DataTable)
            Me._Detalle = value
        End Set
    End Property

#End Region

End Class
