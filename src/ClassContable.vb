''' <summary>
''' Reads one titular's ledger from the database. It returns the entries on each side inside a date
''' window and, separately, the totals on each side dated before that window. Every query method
''' fills the inherited comandoSql and listaParametros, then hands them to the inherited
''' EjecutarConsulta or EjecutarEscalar, so each call overwrites the state the previous one left.
''' AsignarNombresTablas must run after TipoTitular is set and before any query, because it picks
''' the views named in the SQL; until then TDebe and THaber hold the empty strings set by the
''' constructor. ObtenerDebe and ObtenerHaber leave their rows in the inherited tResp and return
''' only success or failure.
''' </summary>
Public Class ClassContable
    Inherits ClassBD

    Public Sub New()
        ' Defaults select TitularId 0 with the name CONTADO; every query filters CC on TitularId,
        ' so callers set it before querying.
        TitularId = 0
        Titular = "CONTADO"
        ' CDate(Now.ToShortDateString) round-trips today through the culture's short date text to
        ' drop the time of day, so the default window runs from midnight one year back to midnight
        ' today.
        FechaInicio = DateAdd(DateInterval.Year, -1, CDate(Now.ToShortDateString))
        FechaFinal = CDate(Now.ToShortDateString())
        TipoTitular = ""
        TDebe = ""
        THaber = ""
    End Sub

    Private _TitularId As Int32
    Public Property TitularId() As Int32
        Get
            Return Me._TitularId
        End Get
        Set(ByVal value As Int32)
            Me._TitularId = value
        End Set
    End Property

    Private _Titular As String
    Public Property Titular() As String
        Get
            Return Me._Titular
        End Get
        Set(ByVal value As String)
            Me._Titular = value
        End Set
    End Property

    Private _FechaInicio As Date
    Public Property FechaInicio() As Date
        Get
            Return Me._FechaInicio
        End Get
        Set(ByVal value As Date)
            Me._FechaInicio = value
        End Set
    End Property

    Private _FechaFinal As Date
    Public Property FechaFinal() As Date
        Get
            Return Me._FechaFinal
        End Get
        Set(ByVal value As Date)
            Me._FechaFinal = value
        End Set
    End Property

    Private _TipoTitular As String
    Public Property TipoTitular() As String
        Get
            Return Me._TipoTitular
        End Get
        Set(ByVal value As String)
            Me._TipoTitular = value
        End Set
    End Property

    ''' <summary>
    ''' Private and set only by the constructor (empty) and AsignarNombresTablas, so the view name
    ''' that String.Format splices into the SQL is always empty or one of the four literal names
    ''' below.
    ''' </summary>
    Private _TDebe As String
    Private Property TDebe() As String
        Get
            Return Me._TDebe
        End Get
        Set(ByVal value As String)
            Me._TDebe = value
        End Set
    End Property

    Private _THaber As String
    Private Property THaber() As String
        Get
            Return Me._THaber
        End Get
        Set(ByVal value As String)
            Me._THaber = value
        End Set
    End Property

    Public Sub AsignarNombresTablas()
        ' Exact, case-sensitive comparison: only CLIENTE picks the customer views, and any other
        ' value, including the empty default, picks the proveedores views.
        If Me.TipoTitular = "CLIENTE" Then
            TDebe = "V_MAYOR_DEBE"
            THaber = "V_MAYOR_HABER"
        Else
            TDebe = "V_MAYOR_DEBE_PROVEEDORES"
            THaber = "V_MAYOR_HABER_PROVEEDORES"
        End If
    End Sub

    Public Function ObtenerDebe() As Boolean
        ' Only the view name is formatted into the text; titular and dates travel as parameters.
        ' BETWEEN includes both ends, so entries dated exactly FechaInicio or FechaFinal are
        ' returned.
        comandoSql = String.Format("SELECT * FROM {0} WHERE (CC=@pCC)", TDebe)
        comandoSql = comandoSql & " AND (Fecha BETWEEN @pFechaInicio AND @pFechaFinal)"

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pCC", TitularId)
        listaParametros.Add("@pFechaInicio", FechaInicio)
        listaParametros.Add("@pFechaFinal", FechaFinal)

        comandoSql = comandoSql & " ORDER BY Fecha"

        tResp = New DataTable
        ' The base class runs comandoSql with listaParametros, and the rows end up in tResp, which
        ' callers read after a True result.
        tResp = EjecutarConsulta("LOCAL", "DEBE", False, "")
        ' Only Nothing counts as failure; any returned table, with or without rows, gives True.
        If tResp Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function ObtenerHaber() As Boolean
        ' Mirrors ObtenerDebe on the haber view and also writes tResp, so calling one after the
        ' other replaces the first result.
        comandoSql = String.Format("SELECT * FROM {0} WHERE (CC=@pCC)", THaber)
        comandoSql = comandoSql & " AND (Fecha BETWEEN @pFechaInicio AND @pFechaFinal)"
        comandoSql = comandoSql & " ORDER BY Fecha"

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pCC", TitularId)
        listaParametros.Add("@pFechaInicio", FechaInicio)
        listaParametros.Add("@pFechaFinal", FechaFinal)

        tResp = New DataTable
        tResp = EjecutarConsulta("LOCAL", "HABER", False, "")
        If tResp Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns a Hashtable with keys ESTADO, DEBE and HABER, holding the sums of Importe dated
    ''' strictly before FechaInicio on each side. ESTADO is OK or ERROR. On ERROR both sums are the
    ''' Integer 0; on OK they are Single, so readers should convert rather than cast. Example: debe
    ''' entries of 100 and 50 before FechaInicio and no haber entries give DEBE 150 and HABER 0.
    ''' </summary>
    Public Function ObtenerSaldoAnterior() As Hashtable

        Dim debeAnterior As Single = 0.0
        Dim haberAnterior As Single = 0.0

        Dim tablaDatos As New Hashtable


        'Comprobamos lo que debemos
        comandoSql = String.Format("SELECT SUM(Importe) FROM {0} WHERE (CC=@pCC)", TDebe)
        comandoSql = comandoSql & " AND (Fecha < @pFechaInicio)"

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pCC", TitularId)
        listaParametros.Add("@pFechaInicio", FechaInicio)

        ' Nothing means the query failed and ends the method with ERROR. DBNull, which SQL SUM
        ' yields when no row matches, leaves the running value at 0.
        respEscalar = EjecutarEscalar("")
        If respEscalar Is Nothing Then
            tablaDatos.Add("ESTADO", "ERROR")
            tablaDatos.Add("DEBE", 0)
            tablaDatos.Add("HABER", 0)
            Return tablaDatos
        Else
            If Not IsDBNull(respEscalar) Then
                ' CSng narrows the sum to single precision, about seven significant digits.
                debeAnterior = CSng(respEscalar)
            End If
        End If

        'Comprobamos lo que nos deben
        comandoSql = String.Format("SELECT SUM(Importe) FROM {0} WHERE (CC=@pCC)", THaber)
        comandoSql = comandoSql & " AND (Fecha < @pFechaInicio)"

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pCC", TitularId)
        listaParametros.Add("@pFechaInicio", FechaInicio)

        respEscalar = EjecutarEscalar("")
        ' A failure here discards the debe sum already read and returns zeros for both sides.
        If respEscalar Is Nothing Then
            tablaDatos.Add("ESTADO", "ERROR")
            tablaDatos.Add("DEBE", 0)
            tablaDatos.Add("HABER", 0)
            Return tablaDatos
        Else
            If Not IsDBNull(respEscalar) Then
                haberAnterior = CSng(respEscalar)
            End If
        End If

        tablaDatos.Add("ESTADO", "OK")
        tablaDatos.Add("DEBE", debeAnterior)
        tablaDatos.Add("HABER", haberAnterior)
        Return tablaDatos
    End Function
End Class
