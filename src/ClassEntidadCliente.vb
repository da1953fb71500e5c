''' <summary>
''' Customer record, also the holder of delivery notes, quotes, invoices, advances and gift cards.
''' It starts as Id 0, which the customer card takes as a new customer to insert.
''' </summary>
Public Class ClassEntidadCliente

    ''' <summary>
    ''' ClassClientes.ObtenerCliente reads by this key, and InsertarCliente replaces it with the Id
    ''' that EjecutarComando returns. ComprobarExistenciaCliente excludes this Id, so with 0 every
    ''' customer holding the same Nif counts as a duplicate.
    ''' </summary>
    Private _Id As Integer = 0
    ''' <summary>
    ''' Neither this class nor ClassClientes trims or normalises it before the duplicate check, so
    ''' the check compares the string exactly as typed.
    ''' </summary>
    Private _Nif As String = ""
    ''' <summary>
    ''' ObtenerCliente loads every text column with CStr, so a NULL column makes it log the error
    ''' and return False. The empty defaults mean a new record is inserted with empty strings, not
    ''' NULLs.
    ''' </summary>
    Private _NombreRazon As String = ""
    Private _NombreComercial As String = ""
    Private _Telefono As String = ""
    Private _Movil As String = ""
    Private _Direccion As String = ""
    Private _Localidad As String = ""
    Private _Postal As String = ""
    Private _Provincia As String = ""
    Private _Correo As String = ""
    ''' <summary>
    ''' ObtenerCliente loads this with CByte, so it holds 0 to 255. A new customer is saved with 1
    ''' unless the card changes it.
    ''' </summary>
    Private _FormaPago As Byte = 1
    Private _Observaciones As String = ""
    ''' <summary>
    ''' This is today at midnight: the short date string is parsed back with the current culture,
    ''' which drops the time. Only InsertarCliente writes it; ActualizarCliente removes its
    ''' parameter, so later changes here are never stored.
    ''' </summary>
    Private _FechaAlta As Date = CDate(Now.ToShortDateString)
    ''' <summary>
    ''' It has the same midnight default, but both insert and update write it. ClassClientes never
    ''' refreshes it, so the caller sets it before saving.
    ''' </summary>
    Private _FechaModificacion As Date = CDate(Now.ToShortDateString)
    ''' <summary>
    ''' New customers start active.
    ''' </summary>
    Private _Activo As Boolean = True
    Private _TitularExtra As String = ""
    ''' <summary>
    ''' 1 to 4: which PVP column of the article applies.
    ''' </summary>
    Private _TipoPVP As Byte = 1
    Private _Descuento As Single = 0
    Private _Alerta As String = ""
    ''' <summary>
    ''' Only ObtenerCliente fills this. Both saves bind ClassClientes.localUsuarioId instead, so
    ''' setting this property does not change the stored user.
    ''' </summary>
    Private _IdUsuario As Integer = 0
    ''' <summary>
    ''' Running advance totals, read from CLIENTES. Only ClassAnticipos changes them.
    ''' </summary>
    Private _AnticipoDebe As Single = 0
    ''' <summary>
    ''' The advance balance is AnticipoDebe minus AnticipoHaber. For example, 100 and 60 leave 40,
    ''' and ClassFactura.ComprobarBorrarFacturaAnticipo blocks deleting an advance invoice until the
    ''' balance rounds to 0. ClassFactura.EliminarDocumento subtracts the deleted invoice's sums
    ''' from both totals.
    ''' </summary>
    Private _AnticipoHaber As Single = 0
    ''' <summary>
    ''' Filled by ClassClientes.ObtenerCliente from the customer ledger views; never stored.
    ''' </summary>
    Private _ImporteFacturado As Single = 0
    Private _ImporteCobrado As Single = 0
    ''' <summary>
    ''' This is billed minus collected, rounded to gNumDecimales: 250.5 billed and 100 collected
    ''' give 150.5. Each sum falls back to 0 when its view has no rows.
    ''' </summary>
    Private _ImportePendiente As Single = 0

    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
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
    Public Property FormaPago() As Byte
        Get
            Return _FormaPago
        End Get
        Set(ByVal value As Byte)
            _FormaPago = value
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
    Public Property FechaAlta() As Date
        Get
            Return _FechaAlta
        End Get
        Set(ByVal value As Date)
            _FechaAlta = value
        End Set
    End Property
    Public Property FechaModificacion() As Date
        Get
            Return _FechaModificacion
        End Get
        Set(ByVal value As Date)
            _FechaModificacion = value
        End Set
    End Property
    Public Property Activo() As Boolean
        Get
            Return _Activo
        End Get
        Set(ByVal value As Boolean)
            _Activo = value
        End Set
    End Property
    Public Property TitularExtra() As String
        Get
            Return _TitularExtra
        End Get
        Set(ByVal value As String)
            _TitularExtra = value
        End Set
    End Property
    Public Property TipoPVP() As Byte
        Get
            Return _TipoPVP
        End Get
        Set(ByVal value As Byte)
            _TipoPVP = value
        End Set
    End Property
    Public Property Descuento() As Single
        Get
            Return _Descuento
        End Get
        Set(ByVal value As Single)
            _Descuento = value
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
    Public Property IdUsuario() As Integer
        Get
            Return _IdUsuario
        End Get
        Set(ByVal value As Integer)
            _IdUsuario = value
        End Set
    End Property
    Public Property AnticipoDebe() As Single
        Get
            Return _AnticipoDebe
        End Get
        Set(ByVal value As Single)
            _AnticipoDebe = value
        End Set
    End Property
    Public Property AnticipoHaber() As Single
        Get
            Return _AnticipoHaber
        End Get
        Set(ByVal value As Single)
            _AnticipoHaber = value
        End Set
    End Property
    Public Property ImporteFacturado() As Single
        Get
            Return _ImporteFacturado
        End Get
        Set(ByVal value As Single)
            _ImporteFacturado = value
        End Set
    End Property
    Public Property ImporteCobrado() As Single
        Get
            Return _ImporteCobrado
        End Get
        Set(ByVal value As Single)
            _ImporteCobrado = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores any value, but ObtenerCliente overwrites all three ledger amounts on every
    ''' load.
    ''' </summary>
    Public Property ImportePendiente() As Single
        Get
            Return _ImportePendiente
        End Get
        Set(ByVal value As Single)
            _ImportePendiente = value
        End Set
    End Property
End Class
