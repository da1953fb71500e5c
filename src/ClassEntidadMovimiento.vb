''' <summary>
''' Records one movement of money: its IdDocumento, IdCierre, IdTPV, user, date, amount, IdForma and
''' notes, plus a Forma text. All members are plain get/set properties with no checks. Nothing links
''' IdForma to Forma, so the text shows whatever was last assigned, whatever the id.
''' </summary>
Public Class ClassEntidadMovimiento

#Region "PROPIEDADES"

    Private _Id As Integer = 0
    Private _IdDocumento As Integer = 0
    Private _IdCierre As Integer = 0
    ''' <summary>
    ''' IdTPV is a Byte (0 to 255). Like IdUsuario and IdForma, it starts at 1 rather than 0, so a
    ''' new movement already points at id 1 unless reassigned.
    ''' </summary>
    Private _IdTPV As Byte = 1
    Private _IdUsuario As Integer = 1
    ''' <summary>
    ''' Date.Now is read at construction, so an instance built early and saved later keeps the
    ''' earlier time.
    ''' </summary>
    Private _Fecha As Date = Date.Now
    ''' <summary>
    ''' Importe is a Single and its sign is not checked, so negative amounts are stored exactly as
    ''' given.
    ''' </summary>
    Private _Importe As Single = 0
    Private _IdForma As Integer = 1
    Private _Notas As String = ""
    'SOLO LECTURA
    Private _Forma As String = ""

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
    Public Property IdCierre() As Integer
        Get
            Return _IdCierre
        End Get
        Set(ByVal value As Integer)
            _IdCierre = value
        End Set
    End Property
    Public Property IdTPV() As Byte
        Get
            Return _IdTPV
        End Get
        Set(ByVal value As Byte)
            _IdTPV = value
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
    Public Property Fecha() As Date
        Get
            Return _Fecha
        End Get
        Set(ByVal value As Date)
            _Fecha = value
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
    Public Property IdForma() As Integer
        Get
            Return _IdForma
        End Get
        Set(ByVal value As Integer)
            _IdForma = value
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

    Public Property Forma() As String
        Get
            Return _Forma
        End Get
        Set(ByVal value As String)
            _Forma = value
        End Set
    End Property

#End Region

End Class
