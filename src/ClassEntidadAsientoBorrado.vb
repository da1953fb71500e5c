''' <summary>
''' Holds an id and a date, which start as 0 and the current moment including the time of day.
''' </summary>
Public Class ClassEntidadAsientoBorrado
#Region " CONSTRUCTOR "

    Public Sub New()
        Me.Id = 0
        ' Now keeps hours and minutes, unlike defaults built from ToShortDateString.
        Me.Fecha = Now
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

    Private _Fecha As Date
    Public Property Fecha() As Date
        Get
            Return Me._Fecha
        End Get
        Set(ByVal value As Date)
            Me._Fecha = value
        End Set
    End Property

#End Region

End Class
