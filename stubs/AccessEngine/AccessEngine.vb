' Stand-in for the Access (ACE OLE DB) engine, used where there is neither OLE DB nor ACE (builds off Windows).
' The program's App.config registers AccessFactory under the invariant name AccessEngine (mono always lists its
' own System.Data.OleDb first, with no OLE DB behind it, and no config can replace it). Its connection opens the
' file named by Data Source as a SQLite database through Mono.Data.Sqlite; its command rewrites the Access SQL
' that the program sends and SQLite lacks, and binds parameters by position as OLE DB does; its reader gives the
' columns the .NET types the Access provider gives; LIKE folds case as Access does. A connection string that names
' an Excel workbook (Extended Properties = 'Excel ...', as ClassImportar opens one) opens that workbook, read with
' ExcelDataReader, as a database in memory with each sheet a table named <sheet>$: its first row gives the column
' names (as ACE does by default), the other rows the values, so the given SELECT runs unchanged.

Public NotInheritable Class AccessFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New AccessFactory()

    Public Overrides Function CreateConnection() As DbConnection
        Return New AccessConnection()
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New AccessCommand()
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        ' This returns a SqliteParameter, which has no OleDbType. OleDbFactory returns an
        ' OleDbParameter instead.
        Return New SqliteParameter()
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New AccessDataAdapter()
    End Function

    Public Overrides Function CreateCommandBuilder() As DbCommandBuilder
        Return New AccessCommandBuilder()
    End Function
End Class

Public Class AccessConnection
    Inherits DbConnection

    Private cadena As String = ""
    Friend Interna As SqliteConnection

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(AccessLike))
    End Sub

    Public Overrides Property ConnectionString As String
        Get
            Return cadena
        End Get
        Set(value As String)
            cadena = If(value, "")
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return Archivo()
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return If(Interna Is Nothing, "", Interna.ServerVersion)
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return If(Interna Is Nothing, ConnectionState.Closed, Interna.State)
        End Get
    End Property

    ' The file named by Data Source (backslashes made /, a path on a drive letter left as it is); the rest of the
    ' Access connection string (Provider, database password, Persist Security Info) does not apply.
    Private Function Archivo() As String
        Dim partes As New DbConnectionStringBuilder() With {.ConnectionString = cadena}
        Dim ruta As Object = Nothing
        If Not partes.TryGetValue("Data Source", ruta) Then Return ""
        If Regex.IsMatch(CStr(ruta), "^[A-Za-z]:") Then Return CStr(ruta)
        Return CStr(ruta).Replace("\", "/")
    End Function

    Public Overrides Sub Open()
        Dim ruta As String = Archivo()
        ' A missing file raises IO.FileNotFoundException here. The OLE DB provider raises an
        ' OleDbException with this same message.
        If Not IO.File.Exists(ruta) Then Throw New IO.FileNotFoundException(String.Format("Could not find file '{0}'.", ruta), ruta)
        Dim partes As New DbConnectionStringBuilder() With {.ConnectionString = cadena}
        Dim propiedades As Object = Nothing
        Dim libro As Boolean = partes.TryGetValue("Extended Properties", propiedades) AndAlso CStr(propiedades).Trim().StartsWith("Excel", StringComparison.OrdinalIgnoreCase)
        ' Nothing checks whether the connection is already open, so a second Open replaces
        ' Interna. OleDbConnection instead throws InvalidOperationException when Open is called on
        ' an open connection.
        Interna = New SqliteConnection(New SqliteConnectionStringBuilder() With {.DataSource = If(libro, ":memory:", ruta)}.ConnectionString)
        Interna.Open()
        If libro Then CargarLibro(ruta)
    End Sub

    ' Each sheet of the workbook as the table <sheet>$: columns named by its first row (F1, F2... where that is empty),
    ' DOUBLE where every value is a number, DATETIME where every value is a date, else TEXT.
    Private Sub CargarLibro(ruta As String)
        Using s As IO.FileStream = IO.File.Open(ruta, IO.FileMode.Open, IO.FileAccess.Read), lector As IExcelDataReader = ExcelReaderFactory.CreateReader(s)
            Do
                Dim filas As New List(Of Object())
                Do While lector.Read()
                    Dim fila(lector.FieldCount - 1) As Object
                    lector.GetValues(fila)
                    filas.Add(fila)
                Loop
                If filas.Count = 0 Then Continue Do
                Dim columnas As New List(Of String)
                Dim tipos As New List(Of String)
                For i As Integer = 0 To filas(0).Length - 1
                    Dim nombre As String = Convert.ToString(filas(0)(i)).Trim()
                    columnas.Add(Identificador(If(nombre = "", "F" & (i + 1), nombre)))
                    Dim columna As Integer = i
                    Dim valores = filas.Skip(1).Select(Function(f) f(columna)).Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
                    tipos.Add(If(valores.Count = 0, "TEXT", If(valores.All(Function(v) TypeOf v Is Double), "DOUBLE", If(valores.All(Function(v) TypeOf v Is Date), "DATETIME", "TEXT"))))
                Next
                Dim tabla As String = Identificador(lector.Name & "$")
                Using c As SqliteCommand = Interna.CreateCommand()
                    c.CommandText = "CREATE TABLE " & tabla & " (" & String.Join(", ", columnas.Select(Function(n, i) n & " " & tipos(i))) & ")"
                    c.ExecuteNonQuery()
                    c.CommandText = "INSERT INTO " & tabla & " VALUES (" & String.Join(", ", columnas.Select(Function(n, i) "@v" & i)) & ")"
                    For Each fila As Object() In filas.Skip(1)
                        c.Parameters.Clear()
                        For i As Integer = 0 To columnas.Count - 1
                            Dim v As Object = If(fila(i), DBNull.Value)
                            If TypeOf v Is Date Then v = CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                            If tipos(i) = "TEXT" AndAlso Not TypeOf v Is DBNull Then v = Convert.ToString(v)
                            c.Parameters.Add(New SqliteParameter("@v" & i, v))
                        Next
                        c.ExecuteNonQuery()
                    Next
                End Using
            Loop While lector.NextResult()
        End Using
    End Sub

    Private Shared Function Identificador(nombre As String) As String
        Return """" & nombre.Replace("""", """""") & """"
    End Function

    Public Overrides Sub Close()
        If Interna IsNot Nothing Then Interna.Dispose()
        Interna = Nothing
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Close()
        MyBase.Dispose(disposing)
    End Sub

    Public Overrides Sub ChangeDatabase(databaseName As String)
        Throw New NotSupportedException()
    End Sub

    Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
        ' The isolation level asked for is ignored and SQLite's default is used. OleDbConnection
        ' passes the level to the provider.
        Return New AccessTransaction(Me, Interna.BeginTransaction())
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New AccessCommand() With {.Connection = Me}
    End Function
End Class

'  LIKE as Access compares text: without regard to case, accented letters and Ñ included (SQLite folds only A-Z).
<SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class AccessLike
    Inherits SqliteFunction

    Public Overrides Function Invoke(args() As Object) As Object
        If TypeOf args(0) Is DBNull OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
        ' Regex.Escape turns '[' into a literal, so a bracketed list such as [a-c] only matches
        ' those characters as written. In Access's LIKE it matches one character of the range.
        Dim patron As String = "^" & Regex.Escape(Convert.ToString(args(0), CultureInfo.InvariantCulture)).Replace("%", ".*").Replace("_", ".") & "$"
        Return If(Regex.IsMatch(Convert.ToString(args(1), CultureInfo.InvariantCulture), patron, RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant), 1L, 0L)
    End Function
End Class

Public Class AccessTransaction
    Inherits DbTransaction

    Private ReadOnly conexion As AccessConnection
    Friend ReadOnly Interna As SqliteTransaction

    Friend Sub New(conexion As AccessConnection, interna As SqliteTransaction)
        Me.conexion = conexion
        Me.Interna = interna
    End Sub

    Protected Overrides ReadOnly Property DbConnection As DbConnection
        Get
            Return conexion
        End Get
    End Property

    Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
        Get
            Return Interna.IsolationLevel
        End Get
    End Property

    Public Overrides Sub Commit()
        Interna.Commit()
    End Sub

    Public Overrides Sub Rollback()
        Interna.Rollback()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Interna.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

Public Class AccessCommand
    Inherits DbCommand

    Private conexion As AccessConnection
    Private transaccion As AccessTransaction
    Private ReadOnly parametros As DbParameterCollection = New SqliteCommand().Parameters

    Public Overrides Property CommandText As String = ""
    Public Overrides Property CommandTimeout As Integer = 30
    ''' <summary>
    ''' CommandType is kept but never read; Preparar always runs CommandText as SQL. OleDbCommand
    ''' honours StoredProcedure and TableDirect.
    ''' </summary>
    Public Overrides Property CommandType As CommandType = CommandType.Text
    Public Overrides Property DesignTimeVisible As Boolean
    Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.None

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return conexion
        End Get
        Set(value As DbConnection)
            conexion = CType(value, AccessConnection)
        End Set
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return transaccion
        End Get
        Set(value As DbTransaction)
            transaccion = CType(value, AccessTransaction)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return parametros
        End Get
    End Property

    Public Overrides Sub Cancel()
    End Sub

    ''' <summary>
    ''' This does nothing. OleDbCommand.Prepare prepares the command on the data source.
    ''' </summary>
    Public Overrides Sub Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New SqliteParameter()
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        Using c As SqliteCommand = Preparar()
            Return c.ExecuteNonQuery()
        End Using
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Using r As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
            Dim valor As Object = Nothing
            If r.FieldCount > 0 AndAlso r.Read() Then valor = r.GetValue(0)
            Do While r.NextResult()
            Loop
            Return valor
        End Using
    End Function

    Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
        Dim c As SqliteCommand = Preparar()
        Return New AccessDataReader(c.ExecuteReader(behavior), c)
    End Function

    ' The SQLite command for this one: SQL translated, the N-th supplied parameter bound to the N-th placeholder.
    Private Function Preparar() As SqliteCommand
        Dim total As Integer
        Dim c As New SqliteCommand(Traducir(CommandText, total))
        If conexion IsNot Nothing Then c.Connection = conexion.Interna
        If transaccion IsNot Nothing Then c.Transaction = transaccion.Interna
        c.CommandTimeout = CommandTimeout
        If parametros.Count < total Then
            c.Dispose()
            Throw New InvalidOperationException("No value given for one or more required parameters.")
        End If
        For i As Integer = 0 To total - 1
            c.Parameters.Add(New SqliteParameter("@p" & (i + 1), Valor(parametros(i).Value)))
        Next
        Return c
    End Function

    ' Values as stored: dates as 'yyyy-MM-dd HH:mm:ss' text, Yes/No as 1/0, Single and Currency as the double they read as.
    Private Shared Function Valor(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        Select Case Type.GetTypeCode(v.GetType())
            Case TypeCode.DateTime
                Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Case TypeCode.Boolean
                Return If(CBool(v), 1L, 0L)
            Case TypeCode.Single
                Return Double.Parse(CSng(v).ToString("R", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
            Case TypeCode.Decimal
                Return CDbl(v)
        End Select
        Return v
    End Function

    ' Access SQL to SQLite: SELECT [DISTINCT] TOP n, DELETE * FROM, #date# literals, @@IDENTITY, / as real division, table-qualified SET
    ' targets. Each distinct @name (each ?) becomes @pN, N its order of first appearance; total is how many.
    Friend Shared Function Traducir(sql As String, ByRef total As Integer) As String
        Dim literales As New List(Of String)
        Dim s As String = Regex.Replace(If(sql, ""), "'(?:[^']|'')*'|""(?:[^""]|"""")*""",
                                        Function(m)
                                            literales.Add(m.Value)
                                            Return ChrW(1) & (literales.Count - 1) & ChrW(1)
                                        End Function)
        s = Regex.Replace(s, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bDELETE\s+\*\s*FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "#(\d{1,4}[-/]\d{1,2}[-/]\d{1,4}(?:\s+\d{1,2}:\d{2}(?::\d{2})?(?:\s*[AP]M)?)?)#",
                          Function(m) "'" & Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'",
                          RegexOptions.IgnoreCase)
        s = s.Replace("/", "*1.0/")     ' Access divides as floating point; SQLite would truncate two whole numbers
        Dim top As Match = Regex.Match(s, "^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
        If top.Success Then s = top.Groups(1).Value & s.Substring(top.Length).TrimEnd(" "c, ";"c, ChrW(13), ChrW(10)) & " LIMIT " & top.Groups(2).Value
        If Regex.IsMatch(s, "^\s*UPDATE\s", RegexOptions.IgnoreCase) Then
            s = Regex.Replace(s, "(\bSET\s+|,\s*)(?:\[[^\]]*\]|\w+)\.(\[[^\]]*\]|\w+)(?=\s*=)", "$1$2", RegexOptions.IgnoreCase)
        End If
        Dim nombres As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim n As Integer = 0
        s = Regex.Replace(s, "\?|(?<![@\w])@\w+",
                          Function(m)
                              If m.Value = "?" Then n += 1 : Return "@p" & n
                              If Not nombres.ContainsKey(m.Value) Then n += 1 : nombres(m.Value) = n
                              Return "@p" & nombres(m.Value)
                          End Function)
        total = n
        Return Regex.Replace(s, ChrW(1) & "(\d+)" & ChrW(1), Function(m) literales(CInt(m.Groups(1).Value)))
    End Function
End Class

' Rows with the types the Access provider gives: Long Integer as Int32, Single as Single, Byte as Byte (the rest
' as Mono.Data.Sqlite maps the declared type: BIT Boolean, DATETIME DateTime, CURRENCY Decimal, DOUBLE Double);
' a computed column (no declared type) that holds numbers as Decimal.
Public Class AccessDataReader
    Inherits DbDataReader

    Private ReadOnly r As SqliteDataReader
    Private ReadOnly comando As SqliteCommand
    Private tipos As Type()

    Friend Sub New(lector As SqliteDataReader, comando As SqliteCommand)
        r = lector
        Me.comando = comando
    End Sub

    Public Overrides Function GetFieldType(ordinal As Integer) As Type
        If tipos Is Nothing Then tipos = New Type(r.FieldCount - 1) {}
        If tipos(ordinal) Is Nothing Then
            Dim t As Type = r.GetFieldType(ordinal)
            Select Case Regex.Replace(r.GetDataTypeName(ordinal), "\(.*", "").Trim().ToUpperInvariant()
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT"
                    t = GetType(Integer)
                Case "SINGLE"
                    t = GetType(Single)
                Case "BYTE", "TINYINT"
                    t = GetType(Byte)
                Case ""
                    If t Is GetType(Long) OrElse t Is GetType(Double) Then t = GetType(Decimal)
            End Select
            tipos(ordinal) = t
        End If
        Return tipos(ordinal)
    End Function

    Public Overrides Function GetValue(ordinal As Integer) As Object
        Dim v As Object = r.GetValue(ordinal)
        Dim t As Type = GetFieldType(ordinal)
        If TypeOf v Is DBNull OrElse v.GetType() Is t Then Return v
        Return Convert.ChangeType(v, t, CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetValues(values() As Object) As Integer
        Dim n As Integer = Math.Min(values.Length, r.FieldCount)
        For i As Integer = 0 To n - 1
            values(i) = GetValue(i)
        Next
        Return n
    End Function

    Public Overrides Function GetSchemaTable() As DataTable
        Dim t As DataTable = r.GetSchemaTable()
        If t Is Nothing Then Return Nothing
        t.Columns("DataType").ReadOnly = False
        For Each fila As DataRow In t.Rows
            fila("DataType") = GetFieldType(CInt(fila("ColumnOrdinal")))
        Next
        Return t
    End Function

    Public Overrides Function NextResult() As Boolean
        tipos = Nothing
        Return r.NextResult()
    End Function

    Public Overrides Function Read() As Boolean
        Return r.Read()
    End Function

    Public Overrides Sub Close()
        r.Close()
        comando.Dispose()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Close()
    End Sub

    Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
        Get
            Return GetValue(ordinal)
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(name As String) As Object
        Get
            Return GetValue(r.GetOrdinal(name))
        End Get
    End Property

    Public Overrides ReadOnly Property Depth As Integer
        Get
            Return r.Depth
        End Get
    End Property

    Public Overrides ReadOnly Property FieldCount As Integer
        Get
            Return r.FieldCount
        End Get
    End Property

    Public Overrides ReadOnly Property HasRows As Boolean
        Get
            Return r.HasRows
        End Get
    End Property

    Public Overrides ReadOnly Property IsClosed As Boolean
        Get
            Return r.IsClosed
        End Get
    End Property

    Public Overrides ReadOnly Property RecordsAffected As Integer
        Get
            Return r.RecordsAffected
        End Get
    End Property

    Public Overrides Function GetName(ordinal As Integer) As String
        Return r.GetName(ordinal)
    End Function

    Public Overrides Function GetOrdinal(name As String) As Integer
        Return r.GetOrdinal(name)
    End Function

    Public Overrides Function GetDataTypeName(ordinal As Integer) As String
        Return r.GetDataTypeName(ordinal)
    End Function

    Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
        Return r.IsDBNull(ordinal)
    End Function

    Public Overrides Function GetEnumerator() As IEnumerator
        Return New DbEnumerator(Me)
    End Function

    Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
        Return Convert.ToBoolean(GetValue(ordinal))
    End Function

    Public Overrides Function GetByte(ordinal As Integer) As Byte
        Return Convert.ToByte(GetValue(ordinal))
    End Function

    Public Overrides Function GetChar(ordinal As Integer) As Char
        Return Convert.ToChar(GetValue(ordinal))
    End Function

    Public Overrides Function GetDateTime(ordinal As Integer) As Date
        Return Convert.ToDateTime(GetValue(ordinal))
    End Function

    Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
        Return Convert.ToDecimal(GetValue(ordinal))
    End Function

    Public Overrides Function GetDouble(ordinal As Integer) As Double
        Return Convert.ToDouble(GetValue(ordinal))
    End Function

    Public Overrides Function GetFloat(ordinal As Integer) As Single
        Return Convert.ToSingle(GetValue(ordinal))
    End Function

    Public Overrides Function GetGuid(ordinal As Integer) As Guid
        Return r.GetGuid(ordinal)
    End Function

    Public Overrides Function GetInt16(ordinal As Integer) As Short
        Return Convert.ToInt16(GetValue(ordinal))
    End Function

    Public Overrides Function GetInt32(ordinal As Integer) As Integer
        Return Convert.ToInt32(GetValue(ordinal))
    End Function

    Public Overrides Function GetInt64(ordinal As Integer) As Long
        Return Convert.ToInt64(GetValue(ordinal))
    End Function

    Public Overrides Function GetString(ordinal As Integer) As String
        Return Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
        Return r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
    End Function

    Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
        Return r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
    End Function
End Class

' Fill and Update; raises RowUpdating so that AccessCommandBuilder can give Update its commands.
Public Class AccessDataAdapter
    Inherits DbDataAdapter

    ''' <summary>
    ''' Only RowUpdating is raised. OnRowUpdated is not overridden, so no RowUpdated event reaches
    ''' callers as it does with OleDbDataAdapter.
    ''' </summary>
    Public Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)

    Protected Overrides Sub OnRowUpdating(value As RowUpdatingEventArgs)
        RaiseEvent RowUpdating(Me, value)
    End Sub
End Class

' INSERT/UPDATE/DELETE for an AccessDataAdapter's table, with ? placeholders as OLE DB's command builder writes them.
Public Class AccessCommandBuilder
    Inherits DbCommandBuilder

    Public Sub New()
        QuotePrefix = "["
        QuoteSuffix = "]"
    End Sub

    ''' <summary>
    ''' This leaves the parameters as created, so their types follow the values bound at run time.
    ''' OleDbCommandBuilder sets OleDbType, precision and scale from the table's schema here.
    ''' </summary>
    Protected Overrides Sub ApplyParameterInfo(parameter As DbParameter, row As DataRow, statementType As StatementType, whereClause As Boolean)
    End Sub

    Protected Overrides Function GetParameterName(parameterOrdinal As Integer) As String
        Return "@p" & parameterOrdinal
    End Function

    Protected Overrides Function GetParameterName(parameterName As String) As String
        Return "@" & parameterName
    End Function

    Protected Overrides Function GetParameterPlaceholder(parameterOrdinal As Integer) As String
        Return "?"
    End Function

    Protected Overrides Sub SetRowUpdatingHandler(adapter As DbDataAdapter)
        If adapter Is DataAdapter Then
            RemoveHandler CType(adapter, AccessDataAdapter).RowUpdating, AddressOf AlActualizarFila
        Else
            AddHandler CType(adapter, AccessDataAdapter).RowUpdating, AddressOf AlActualizarFila
        End If
    End Sub

    Private Sub AlActualizarFila(sender As Object, e As RowUpdatingEventArgs)
        RowUpdatingHandler(e)
    End Sub
End Class
