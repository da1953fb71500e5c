''' <summary>
''' Holds six Single values (Suma, Descuento, Base, Tipo, Impuesto and Subtotal), each kept in its
''' own private field and read or written through a plain property; the class performs no
''' calculation between them.
''' </summary>
Public Class ClassBaseImponible
    Private _Suma As Single
    Private _Descuento As Single
    Private _Base As Single
    Private _Tipo As Single
    Private _Impuesto As Single
    Private _Subtotal As Single

    ''' <summary>
    ''' Zeroes every value through its property; Single fields already start at 0, so this only
    ''' makes the starting state explicit.
    ''' </summary>
    Public Sub New()
        Suma = 0
        Descuento = 0
        Base = 0
        Tipo = 0
        Impuesto = 0
        Subtotal = 0
    End Sub

    Public Property Suma As Single
        Get
            ' Visual Basic names are case-insensitive, so _suma here is the _Suma field declared
            ' above.
            Return _suma
        End Get
        Set(ByVal value As Single)
            _suma = value
        End Set
    End Property
    Public Property Descuento As Single
        Get
            Return _Descuento
        End Get
        Set(ByVal value As Single)
            _Descuento = value
        End Set
    End Property
    Public Property Base As Single
        Get
            Return _Base
        End Get
        Set(ByVal value As Single)
            _Base = value
        End Set
    End Property
    Public Property Tipo As Single
        Get
            Return _Tipo
        End Get
        Set(ByVal value As Single)
            _Tipo = value
        End Set
    End Property
    Public Property Impuesto As Single
        Get
            Return _Impuesto
        End Get
        Set(ByVal value As Single)
            _Impuesto = value
        End Set
    End Property
    Public Property Subtotal As Single
        Get
            Return _Subtotal
        End Get
        Set(ByVal value As Single)
            _Subtotal = value
        End Set
    End Property
End Class
