''' <summary>
''' Supplier record. It starts as Id 1 named CONTADO, the same pair the quote uses for its default
''' customer.
''' </summary>
Public Class ClassEntidadProveedor

    ''' <summary>
    ''' Starts at 1, not 0, so by Id alone a new unsaved supplier looks the same as record 1.
    ''' </summary>
    Private _Id As Integer = 1
    ''' <summary>
    ''' Every string field starts as an empty string rather than Nothing, so a new instance can be
    ''' concatenated or compared without null checks. A setter passed Nothing stores Nothing as is,
    ''' and the getter then returns Nothing.
    ''' </summary>
    Private _Nif As String = ""
    ''' <summary>
    ''' This is the only text field with a non-empty default. Any code that treats a blank
    ''' NombreRazon as unset will never see that state on a fresh instance.
    ''' </summary>
    Private _NombreRazon As String = "CONTADO"
    Private _NombreComercial As String = ""
    Private _Telefono As String = ""
    Private _Movil As String = ""
    Private _Direccion As String = ""
    Private _Localidad As String = ""
    Private _Postal As String = ""
    Private _Provincia As String = ""
    Private _Correo As String = ""
    Private _Usuario As String = ""
    Private _Clave As String = ""
    ''' <summary>
    ''' A Byte holds only 0 through 255. A larger or negative Integer given to the setter fails with
    ''' an overflow in the caller's conversion before the value reaches this field.
    ''' </summary>
    Private _FormaCobro As Byte = 0
    Private _Observaciones As String = ""
    ''' <summary>
    ''' Going through ToShortDateString and CDate drops the time and leaves midnight today. Both
    ''' steps use the current culture's date format. FechaModificacion makes its own Now call, so at
    ''' midnight the two dates can differ by a day.
    ''' </summary>
    Private _FechaAlta As Date = CDate(Now.ToShortDateString)
    Private _FechaModificacion As Date = CDate(Now.ToShortDateString)
    ''' <summary>
    ''' New suppliers start active.
    ''' </summary>
    Private _Activo As Boolean = True
    ''' <summary>
    ''' Alerta and Web start empty like the other text fields. Nothing in this class reads them, so
    ''' what they mean depends entirely on the code that sets them.
    ''' </summary>
    Private _Alerta As String = ""
    Private _Web As String = ""
    ''' <summary>
    ''' Defaults to 0 here, while the other entities default their IdUsuario to 1.
    ''' </summary>
    Private _IdUsuario As Integer = 0

    ''' <summary>
    ''' Every property here is a plain pass-through to its field, with no validation, trimming or
    ''' change tracking. Id accepts 0 or negative values; the default of 1 stays until something
    ''' assigns a new value.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    ''' <summary>
    ''' The tax identifier is stored exactly as given. Format checks, if any, must happen before the
    ''' setter is called.
    ''' </summary>
    Public Property Nif() As String
        Get
            Return _Nif
        End Get
        Set(ByVal value As String)
            _Nif = value
        End Set
    End Property
    Public Property NombreRazon() As String
        Get
            Return _NombreRazon
        End Get
        Set(ByVal value As String)
            _NombreRazon = value
        End Set
    End Property
    Public Property NombreComercial() As String
        Get
            Return _NombreComercial
        End Get
        Set(ByVal value As String)
            _NombreComercial = value
        End Set
    End Property
    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal value As String)
            _Telefono = value
        End Set
    End Property
    Public Property Movil() As String
        Get
            Return _Movil
        End Get
        Set(ByVal value As String)
            _Movil = value
        End Set
    End Property
    Public Property Direccion() As String
        Get
            Return _Direccion
        End Get
        Set(ByVal value As String)
            _Direccion = value
        End Set
    End Property
    Public Property Localidad() As String
        Get
            Return _Localidad
        End Get
        Set(ByVal value As String)
            _Localidad = value
        End Set
    End Property
    Public Property Postal() As String
        Get
            Return _Postal
        End Get
        Set(ByVal value As String)
            _Postal = value
        End Set
    End Property
    Public Property Provincia() As String
        Get
            Return _Provincia
        End Get
        Set(ByVal value As String)
            _Provincia = value
        End Set
    End Property
    Public Property Correo() As String
        Get
            Return _Correo
        End Get
        Set(ByVal value As String)
            _Correo = value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal value As String)
            _Usuario = value
        End Set
    End Property
    ''' <summary>
    ''' Clave is kept as an ordinary string, returned and replaced unchanged like every other text
    ''' field.
    ''' </summary>
    Public Property Clave() As String
        Get
            Return _Clave
        End Get
        Set(ByVal value As String)
            _Clave = value
        End Set
    End Property
    Public Property FormaCobro() As Byte
        Get
            Return _FormaCobro
        End Get
        Set(ByVal value As Byte)
            _FormaCobro = value
        End Set
    End Property
    Public Property Observaciones() As String
        Get
            Return _Observaciones
        End Get
        Set(ByVal value As String)
            _Observaciones = value
        End Set
    End Property
    ''' <summary>
    ''' Only the default is cut to midnight. A value passed to this setter keeps whatever time part
    ''' it carries, so two suppliers created on the same day can compare unequal.
    ''' </summary>
    Public Property FechaAlta() As Date
        Get
            Return _FechaAlta
        End Get
        Set(ByVal value As Date)
            _FechaAlta = value
        End Set
    End Property
    ''' <summary>
    ''' No other setter touches this field. It changes only when a caller assigns it, so editing a
    ''' supplier's fields leaves the modification date where it was until that happens.
    ''' </summary>
    Public Property FechaModificacion() As Date
        Get
            Return _FechaModificacion
        End Get
        Set(ByVal value As Date)
            _FechaModificacion = value
        End Set
    End Property
    ''' <summary>
    ''' The class only stores this flag. Setting it to False does not stop any other property from
    ''' being read or changed.
    ''' </summary>
    Public Property Activo() As Boolean
        Get
            Return _Activo
        End Get
        Set(ByVal value As Boolean)
            _Activo = value
        End Set
    End Property
    Public Property Alerta() As String
        Get
            Return _Alerta
        End Get
        Set(ByVal value As String)
            _Alerta = value
        End Set
    End Property
    Public Property Web() As String
        Get
            Return _Web
        End Get
        Set(ByVal value As String)
            _Web = value
        End Set
    End Property
    ''' <summary>
    ''' Zero is the starting value until the caller assigns a user, so code reading IdUsuario should
    ''' expect 0 on an unsaved supplier.
    ''' </summary>
    Public Property IdUsuario() As Integer
        Get
            Return _IdUsuario
        End Get
        Set(ByVal value As Integer)
            _IdUsuario = value
        End Set
    End Property
End Class
