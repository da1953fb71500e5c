
''' <summary>
''' Acceso a la base de datos. Las clases de negocio heredan de ella y los formularios la instancian:
''' se carga comandoSql y listaParametros, se llama a un Ejecutar*/Obtener* y se leen los resp*.
''' Las conexiones salen del proveedor registrado como "System.Data.OleDb" (en Windows el motor ACE).
''' Una cadena de conexión vacía es ccMain; otra (ccAppVinculada) apunta a la base de datos vinculada.
''' </summary>
Public Class ClassBD

    Public comandoSql As String = ""
    Public listaParametros As Dictionary(Of String, Object) = Nothing
    Public tResp As DataTable = Nothing
    Public respComando As Integer = 0
    Public respEscalar As Object = Nothing
    Public respObtenerRegistro As KeyValuePair(Of Boolean, DataRow)
    Public drRegistro As DataRow = Nothing
    Public dsBD As New DataSet

    Private conexion As DbConnection = Nothing
    Private transaccion As DbTransaction = Nothing

    ''' <summary>El proveedor "System.Data.OleDb", salvo que el ajuste ProveedorBD del archivo de configuración nombre otro.</summary>
    Protected Shared ReadOnly Property Factoria As DbProviderFactory
        Get
            Dim proveedor As String = System.Configuration.ConfigurationManager.AppSettings("ProveedorBD")
            Return DbProviderFactories.GetFactory(If(String.IsNullOrEmpty(proveedor), "System.Data.OleDb", proveedor))
        End Get
    End Property

    Private Function AbrirConexion(ByVal cadenaConexion As String) As DbConnection
        Dim cn As DbConnection = Factoria.CreateConnection()
        cn.ConnectionString = If(String.IsNullOrEmpty(cadenaConexion), ccMain, cadenaConexion)
        cn.Open()
        Return cn
    End Function

    ''' <summary>Crea el comando con comandoSql y los parámetros en el orden en que se añadieron.</summary>
    Private Function CrearComando(ByVal cn As DbConnection, Optional ByVal tr As DbTransaction = Nothing) As DbCommand
        Dim cmd As DbCommand = cn.CreateCommand()
        cmd.CommandText = comandoSql
        cmd.Transaction = tr
        If listaParametros IsNot Nothing Then
            For Each par As KeyValuePair(Of String, Object) In listaParametros
                Dim p As DbParameter = cmd.CreateParameter()
                p.ParameterName = par.Key
                p.Value = If(par.Value Is Nothing, DBNull.Value, par.Value)
                cmd.Parameters.Add(p)
            Next
        End If
        Return cmd
    End Function

    Private Function LlenarTabla(ByVal cmd As DbCommand, ByVal nombreTabla As String, ByVal clavePrimaria As Boolean) As DataTable
        Dim dt As New DataTable(If(String.IsNullOrEmpty(nombreTabla), "TABLA", nombreTabla))
        Using da As DbDataAdapter = Factoria.CreateDataAdapter()
            da.SelectCommand = cmd
            da.Fill(dt)
        End Using
        If clavePrimaria AndAlso dt.Columns.Count > 0 Then
            dt.PrimaryKey = New DataColumn() {dt.Columns(0)}
            ' Como el autonumérico de Access: una fila nueva de la rejilla toma el Id siguiente.
            If dt.Columns(0).DataType Is GetType(Long) OrElse dt.Columns(0).DataType Is GetType(Integer) Then
                dt.Columns(0).AutoIncrementSeed = If(dt.Rows.Count = 0, 1, CLng(dt.Compute("MAX(" & dt.Columns(0).ColumnName & ")", "")) + 1)
                dt.Columns(0).AutoIncrement = True
            End If
        End If
        Return dt
    End Function

    ''' <summary>Deja la tabla en DScomun ("COMUN") o en dsBD ("LOCAL") con su nombre, sustituyendo la anterior.</summary>
    Private Sub GuardarEnDataSet(ByVal destino As String, ByVal dt As DataTable)
        Dim ds As DataSet = Nothing
        If destino = "COMUN" Then
            If DScomun Is Nothing Then DScomun = New DataSet
            ds = DScomun
        ElseIf destino = "LOCAL" Then
            ds = dsBD
        End If
        If ds Is Nothing Then Return
        If ds.Tables.Contains(dt.TableName) Then ds.Tables.Remove(dt.TableName)
        ds.Tables.Add(dt)
    End Sub

    Public Function EjecutarConsulta(Optional ByVal destino As String = "", Optional ByVal nombreTabla As String = "", Optional ByVal clavePrimaria As Boolean = False, Optional ByVal cadenaConexion As String = "") As DataTable
        Try
            Using cn As DbConnection = AbrirConexion(cadenaConexion)
                Dim dt As DataTable = LlenarTabla(CrearComando(cn), nombreTabla, clavePrimaria)
                GuardarEnDataSet(destino, dt)
                Return dt
            End Using
        Catch ex As Exception
            SalvarError("ClassBD->EjecutarConsulta" & vbCrLf & comandoSql & vbCrLf & ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function EjecutarConsultaConConexion(ByVal conConexion As Boolean) As DataTable
        Try
            Return LlenarTabla(CrearComando(conexion, transaccion), "", False)
        Catch ex As Exception
            SalvarError("ClassBD->EjecutarConsultaConConexion" & vbCrLf & comandoSql & vbCrLf & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>SELECT * de una tabla o consulta. conDataSetComun la deja además en DScomun.</summary>
    Public Function ObtenerTabla(ByVal nombreTabla As String, Optional ByVal conDataSetComun As Boolean = False, Optional ByVal clavePrimaria As Boolean = False, Optional ByVal cadenaConexion As String = "", Optional ByVal filtro As String = "") As DataTable
        comandoSql = String.Format("SELECT * FROM {0}", nombreTabla)
        listaParametros = Nothing
        Return EjecutarConsulta(If(conDataSetComun, "COMUN", ""), nombreTabla, clavePrimaria, cadenaConexion)
    End Function

    ''' <summary>Filas afectadas o, con devolverId, el Id del registro insertado. -1 si hay error.</summary>
    Public Function EjecutarComando(Optional ByVal devolverId As Boolean = False, Optional ByVal cadenaConexion As String = "") As Integer
        Try
            Using cn As DbConnection = AbrirConexion(cadenaConexion)
                respComando = Ejecutar(cn, Nothing, devolverId)
            End Using
        Catch ex As Exception
            SalvarError("ClassBD->EjecutarComando" & vbCrLf & comandoSql & vbCrLf & ex.Message)
            respComando = -1
        End Try
        Return respComando
    End Function

    Private Function Ejecutar(ByVal cn As DbConnection, ByVal tr As DbTransaction, ByVal devolverId As Boolean) As Integer
        Dim filas As Integer = CrearComando(cn, tr).ExecuteNonQuery()
        If Not devolverId OrElse filas < 1 Then Return filas
        Dim cmdId As DbCommand = cn.CreateCommand()
        cmdId.CommandText = "SELECT @@IDENTITY"
        cmdId.Transaction = tr
        Return CInt(cmdId.ExecuteScalar())
    End Function

    Public Function EjecutarComandoConTrasaccion(Optional ByVal f1 As Boolean = False, Optional ByVal f2 As Boolean = False, Optional ByVal f3 As Boolean = False, Optional ByVal f4 As Boolean = False, Optional ByVal devolverId As Boolean = False, Optional ByVal cadenaConexion As String = "") As Integer
        Try
            respComando = Ejecutar(conexion, transaccion, devolverId)
        Catch ex As Exception
            SalvarError("ClassBD->EjecutarComandoConTrasaccion" & vbCrLf & comandoSql & vbCrLf & ex.Message)
            respComando = -1
        End Try
        Return respComando
    End Function

    ''' <summary>El primer valor del resultado, Nothing si no hay filas, "ERROR" si falla.</summary>
    Public Function EjecutarEscalar(Optional ByVal cadenaConexion As String = "") As Object
        Try
            Using cn As DbConnection = AbrirConexion(cadenaConexion)
                respEscalar = CrearComando(cn).ExecuteScalar()
            End Using
        Catch ex As Exception
            SalvarError("ClassBD->EjecutarEscalar" & vbCrLf & comandoSql & vbCrLf & ex.Message)
            respEscalar = "ERROR"
        End Try
        Return respEscalar
    End Function

    Public Function EjecutarEscalarConTransaccion(ByVal f1 As Boolean, ByVal f2 As Boolean, ByVal f3 As Boolean, ByVal f4 As Boolean, ByVal cadenaConexion As String) As Object
        Try
            respEscalar = CrearComando(conexion, transaccion).ExecuteScalar()
        Catch ex As Exception
            SalvarError("ClassBD->EjecutarEscalarConTransaccion" & vbCrLf & comandoSql & vbCrLf & ex.Message)
            respEscalar = "ERROR"
        End Try
        Return respEscalar
    End Function

    ''' <summary>Key True = la lectura falló; Value = la primera fila o Nothing.</summary>
    Public Function ObtenerRegistro() As KeyValuePair(Of Boolean, DataRow)
        Return PrimeraFila(EjecutarConsulta())
    End Function

    Public Function ObtenerRegistroConConexion(ByVal conConexion As Boolean) As KeyValuePair(Of Boolean, DataRow)
        Return PrimeraFila(EjecutarConsultaConConexion(True))
    End Function

    Private Function PrimeraFila(ByVal dt As DataTable) As KeyValuePair(Of Boolean, DataRow)
        If dt Is Nothing Then
            drRegistro = Nothing
            respObtenerRegistro = New KeyValuePair(Of Boolean, DataRow)(True, Nothing)
        Else
            drRegistro = If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
            respObtenerRegistro = New KeyValuePair(Of Boolean, DataRow)(False, drRegistro)
        End If
        Return respObtenerRegistro
    End Function

    ''' <summary>Abre la conexión y la transacción que usan los métodos *ConTrasaccion / *ConConexion.</summary>
    Public Function CrearConexion(ByVal conTransaccion As Boolean, Optional ByVal f2 As Boolean = False, Optional ByVal obj As Object = Nothing) As Boolean
        Try
            conexion = AbrirConexion("")
            If conTransaccion Then transaccion = conexion.BeginTransaction()
            Return True
        Catch ex As Exception
            SalvarError("ClassBD->CrearConexion" & vbCrLf & ex.Message)
            conexion = Nothing
            Return False
        End Try
    End Function

    ''' <summary>Confirma (commit) o deshace la transacción abierta y cierra la conexión.</summary>
    Public Function CerrarConexion(ByVal conTransaccion As Boolean, ByVal commit As Boolean) As Boolean
        Dim isOK As Boolean = True
        Try
            If transaccion IsNot Nothing Then
                If commit Then transaccion.Commit() Else transaccion.Rollback()
            End If
        Catch ex As Exception
            SalvarError("ClassBD->CerrarConexion" & vbCrLf & ex.Message)
            isOK = False
        Finally
            transaccion = Nothing
            If conexion IsNot Nothing Then conexion.Close()
            conexion = Nothing
        End Try
        Return isOK
    End Function

    ''' <summary>
    ''' Siguiente número del tipo de documento según CONTADORES, dentro de la transacción abierta:
    ''' primero se reutiliza un número libre (NumerosLibres, separados por ";"), si no el siguiente a Numero.
    ''' 0 si hay error.
    ''' </summary>
    Public Function ObtenerNumeroDocumento(ByVal conTransaccion As Boolean, ByVal tipoDocumento As String) As Integer
        comandoSql = "SELECT Numero, NumerosLibres FROM CONTADORES WHERE Documento=@pDocumento"
        listaParametros = New Dictionary(Of String, Object) From {{"@pDocumento", tipoDocumento}}
        Dim fila As KeyValuePair(Of Boolean, DataRow) = ObtenerRegistroConConexion(True)
        If fila.Key OrElse fila.Value Is Nothing Then Return 0

        Dim numero As Integer = CInt(fila.Value("Numero"))
        Dim libres As New List(Of String)(fila.Value("NumerosLibres").ToString.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries))
        Dim nuevo As Integer
        If libres.Count > 0 Then
            nuevo = CInt(libres(0))
            libres.RemoveAt(0)
        Else
            numero += 1
            nuevo = numero
        End If

        comandoSql = "UPDATE CONTADORES SET Numero=@pNumero, NumerosLibres=@pNumerosLibres WHERE Documento=@pDocumento"
        listaParametros = New Dictionary(Of String, Object) From {{"@pNumero", numero}, {"@pNumerosLibres", String.Join(";", libres)}, {"@pDocumento", tipoDocumento}}
        If EjecutarComandoConTrasaccion() < 1 Then Return 0
        Return nuevo
    End Function

    ''' <summary>
    ''' Guarda en la base de datos los cambios de la tabla de DScomun, con los comandos que el
    ''' proveedor genera a partir de la consulta que la cargó.
    ''' </summary>
    Public Function GrabaConjuntoRegistros(ByVal nombreTabla As String, ByVal consulta As String, ByVal p3 As Object, ByVal accion As String, ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal b4 As Boolean, ByVal cadenaConexion As String, ByVal p10 As Object) As Boolean
        Dim tabla As DataTable = DScomun.Tables(nombreTabla)
        Try
            Using cn As DbConnection = AbrirConexion(cadenaConexion)
                Using da As DbDataAdapter = Factoria.CreateDataAdapter()
                    comandoSql = consulta
                    listaParametros = Nothing
                    da.SelectCommand = CrearComando(cn)
                    Dim cb As DbCommandBuilder = Factoria.CreateCommandBuilder()
                    cb.DataAdapter = da
                    da.Update(tabla)
                End Using
            End Using
            Return True
        Catch ex As Exception
            SalvarError("ClassBD->GrabaConjuntoRegistros" & vbCrLf & consulta & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>"OK" si la base de datos abre; "FALTA MOTOR" si el proveedor no está instalado; si no, el error.</summary>
    Public Function ProbarConexion(ByVal cadenaConexion As String) As String
        Dim fac As DbProviderFactory
        Try
            fac = Factoria
        Catch ex As Exception
            Return "FALTA MOTOR"
        End Try
        Try
            Using cn As DbConnection = AbrirConexion(cadenaConexion)
            End Using
            Return "OK"
        Catch ex As InvalidOperationException When ex.Message.Contains("provider") OrElse ex.Message.Contains("proveedor")
            Return "FALTA MOTOR"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
