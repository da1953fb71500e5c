''' <summary>
''' Keeps an in-memory copy of the CONFI_VERTICAL key/value table, answers lookups by key or group
''' from it, and writes changes back through the base class's parameterised commands. CargarVertical
''' must succeed before the main-table accessors run, because they read _tablaConfi_vertical and
''' Rows.Find needs the CLAVE primary key it sets. CargarVerticalAppVinculada plays the same part
''' for the linked table. Commands are issued by assigning the inherited comandoSql and
''' listaParametros and then calling EjecutarComando, EjecutarEscalar or EjecutarConsulta. For the
''' station, RegistrarEquipo claims a CONFI_HORIZONTAL row marked LIBRE for this computer's name,
''' and CargarPuesto copies this computer's row into the puesto and TPV globals.
''' </summary>
Public Class ClaseSetup
    Inherits ClassBD

    Dim _tablaConfi_vertical As DataTable
    Dim _rowConfi_horizontal As DataRow
    Dim _tablaConfi_vertical_vinculada As DataTable

    Public Function CargarVertical() As Boolean

        _tablaConfi_vertical = New DataTable
        _tablaConfi_vertical = ObtenerTabla("CONFI_VERTICAL", True, True, "", "")
        ' A null or empty result returns False and leaves the field Nothing or an empty table, so
        ' callers must check the result before relying on any accessor.
        If _tablaConfi_vertical Is Nothing Then
            Return False
        End If
        If _tablaConfi_vertical.Rows.Count = 0 Then
            Return False
        End If
        Dim pk(1) As DataColumn

        ' The primary key on CLAVE is what lets Rows.Find(clave) in VerticalSet, Vertical and
        ' VerticalExiste locate a row.
        pk(0) = _tablaConfi_vertical.Columns("CLAVE")
        _tablaConfi_vertical.PrimaryKey = pk

        Return True
    End Function
    Function RetornaVertical() As DataTable
        Return _tablaConfi_vertical
    End Function
    Public Function CargarHorizontal() As Boolean
        ' Selects only stations already assigned (NombrePC not LIBRE) whose Estacion is at most
        ' LimiteOrdenadores. It returns False when the query yields nothing or no rows.
        comandoSql = "SELECT " & camposConfiHorizontal & " FROM CONFI_HORIZONTAL WHERE (NombrePC<>@p1) AND (Estacion<=@p2)"
        listaParametros = New Generic.Dictionary(Of String, Object)
        listaParametros.Add("@p1", "LIBRE")
        listaParametros.Add("@p2", LimiteOrdenadores)
        tResp = New DataTable
        Using tResp
            tResp = EjecutarConsulta("COMUN", "CONFI_HORIZONTAL", True, "")
            If tResp Is Nothing Then Return False
            If tResp.Rows.Count = 0 Then Return False
        End Using

        Return True
    End Function
    Function CargarPuesto() As Boolean
        Dim vNombrePC As String = My.Computer.Name
        Dim rowsResult() As DataRow = Nothing

        ' Exactly one row must carry this computer's name. No match or several matches return
        ' False and leave the puesto globals unchanged.
        rowsResult = DScomun.Tables("CONFI_HORIZONTAL").Select(String.Format("NombrePC='{0}'", vNombrePC))
        If Not (rowsResult Is Nothing) Then
            If rowsResult.Count = 1 Then
                puestoId = rowsResult(0)("Estacion")
                If Not IsDBNull(rowsResult(0)("NombrePC")) Then
                    puestoNombre = rowsResult(0)("NombrePC").ToString
                Else
                    puestoNombre = "PUESTO SIN NOMBRE"
                End If
                ' A null ID_TPV falls back to TPV 1. The TPVS lookup uses Rows.Find, so that table
                ' needs a primary key, and an unknown id leaves gTPVnombre and gTPVFondo
                ' unchanged.
                If Not IsDBNull(rowsResult(0)("ID_TPV")) Then
                    puestoIdTPV = rowsResult(0)("ID_TPV")
                Else
                    puestoIdTPV = 1
                End If
                Dim rowTPV As DataRow = Nothing
                rowTPV = DScomun.Tables("TPVS").Rows.Find(puestoIdTPV)
                If Not rowTPV Is Nothing Then
                    gTPVnombre = rowTPV("Descripcion")
                    gTPVFondo = rowTPV("Fondo")
                End If
                ' Null printer columns keep whatever printer values were set before.
                If Not IsDBNull(rowsResult(0)("ImpresoraTickets")) Then
                    puestoImpresoraTickets = rowsResult(0)("ImpresoraTickets")
                End If
                If Not IsDBNull(rowsResult(0)("ImpresoraDocumentos")) Then
                    puestoImpresoraDocumentos = rowsResult(0)("ImpresoraDocumentos")
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Default indexer, so obj(clave) = value writes a setting. grupo and tipo matter only when a
    ''' new row is inserted, and value.ToString is stored as text, so a Nothing value throws.
    ''' </summary>
    Default Public WriteOnly Property VerticalSet(ByVal clave As String, Optional ByVal grupo As String = "APLICACION", Optional ByVal tipo As String = "TEXT", Optional vinculada As Boolean = False) As Object
        Set(ByVal value As Object)
            If Not vinculada Then
                Dim Respuesta As Boolean = False
                Dim rowBuscado As DataRow = _tablaConfi_vertical.Rows.Find(clave)

                ' For an unknown key, it inserts with VALOR1 and POR_DEFECTO both set to the
                ' value. The EjecutarComando(True, "") result is used as the new row's ID, and 0
                ' or less counts as failure.
                If rowBuscado Is Nothing Then
                    Dim rowNueva As DataRow

                    comandoSql = "INSERT INTO CONFI_VERTICAL (GRUPO,CLAVE,VALOR1,VALOR2,COMENTARIO,TIPO,POR_DEFECTO) VALUES (@GRUPO,@CLAVE,@VALOR1,@VALOR2,@COMENTARIO,@TIPO,@POR_DEFECTO)"
                    listaParametros = New Generic.Dictionary(Of String, Object)
                    listaParametros.Add("@GRUPO", grupo)
                    listaParametros.Add("@CLAVE", clave)
                    listaParametros.Add("@VALOR1", value.ToString)
                    listaParametros.Add("@VALOR2", "")
                    listaParametros.Add("@COMENTARIO", "")
                    listaParametros.Add("@TIPO", tipo)
                    listaParametros.Add("@POR_DEFECTO", value.ToString)

                    respComando = EjecutarComando(True, "")
                    If respComando > 0 Then
                        rowNueva = _tablaConfi_vertical.NewRow
                        rowNueva("ID") = respComando
                        rowNueva("GRUPO") = grupo
                        rowNueva("CLAVE") = clave
                        rowNueva("VALOR1") = value.ToString
                        rowNueva("VALOR2") = ""
                        rowNueva("COMENTARIO") = ""
                        rowNueva("TIPO") = tipo
                        rowNueva("POR_DEFECTO") = value.ToString
                        Respuesta = True
                    End If
                Else
                    ' For a known key, only VALOR1 changes, and the cached row is updated only
                    ' once the command reports affected rows.
                    comandoSql = "UPDATE CONFI_VERTICAL SET VALOR1=@pValor1 WHERE CLAVE=@pClave"
                    listaParametros = New Generic.Dictionary(Of String, Object)
                    listaParametros.Add("@pValor1", value.ToString)
                    listaParametros.Add("@pClave", rowBuscado("clave"))

                    respComando = EjecutarComando(False, "")
                    If respComando > 0 Then
                        rowBuscado("VALOR1") = value.ToString
                        Respuesta = True
                    End If
                End If
                ' After a successful insert or update, the whole table is reloaded from the
                ' database. If that reload fails, the program shows a message and stops with End.
                If Respuesta Then
                    If Not CargarVertical() Then
                        MsgBox("ERROR AL RECARGAR LA CONFIGURACIÓN VERTICAL. EL PROGRAMA FINALIZARÁ.", MsgBoxStyle.Critical)
                        End
                    End If
                End If
            Else
                ' The linked branch only updates an existing key through ccAppVinculada. It never
                ' inserts, does not check the result and does not refresh
                ' _tablaConfi_vertical_vinculada.
                comandoSql = "UPDATE CONFI_VERTICAL SET VALOR1=@pValor1 WHERE CLAVE=@pClave"
                listaParametros = New Generic.Dictionary(Of String, Object)
                listaParametros.Add("@pValor1", value.ToString)
                listaParametros.Add("@pClave", (clave))

                respComando = EjecutarComando(False, ccAppVinculada)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Inserts without first checking whether the key exists, and leaves POR_DEFECTO empty, unlike
    ''' VerticalSet.
    ''' </summary>
    Public Function VerticalSetInsert(ByVal clave As String, ByVal valor As String, Optional ByVal grupo As String = "APLICACION", Optional ByVal tipo As String = "TEXT") As Boolean
        comandoSql = "INSERT INTO CONFI_VERTICAL (GRUPO,CLAVE,VALOR1,VALOR2,COMENTARIO,TIPO,POR_DEFECTO) VALUES (@GRUPO,@CLAVE,@VALOR1,@VALOR2,@COMENTARIO,@TIPO,@POR_DEFECTO)"
        listaParametros = New Generic.Dictionary(Of String, Object)
        listaParametros.Add("@GRUPO", grupo)
        listaParametros.Add("@CLAVE", clave)
        listaParametros.Add("@VALOR1", valor)
        listaParametros.Add("@VALOR2", String.Empty)
        listaParametros.Add("@COMENTARIO", String.Empty)
        listaParametros.Add("@TIPO", tipo)
        listaParametros.Add("@POR_DEFECTO", String.Empty)

        respComando = EjecutarComando(False, "")
        If respComando > 0 Then
            ' On success, it blocks the calling thread for 5000 ms and then reloads, ending the
            ' program if the reload fails. When no rows are affected, it returns False without
            ' reloading.
            Threading.Thread.Sleep(5000)
            If Not CargarVertical() Then
                MsgBox("ERROR AL RECARGAR LA CONFIGURACIÓN VERTICAL. EL PROGRAMA FINALIZARÁ.", MsgBoxStyle.Critical)
                End
            End If
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' This untyped overload returns Object, and porDefecto doubles as a mode. COMENTARIO returns
    ''' the row's COMENTARIO or an empty string. ? returns VALOR1 or an empty string without
    ''' writing. Any other value returns VALOR1 if present; otherwise that value is saved as the
    ''' key's value and returned.
    ''' </summary>
    Public ReadOnly Property VerticalClave(ByVal clave As String, ByVal porDefecto As String)
        Get
            Dim cadena As String = "CLAVE='" + clave + "'"
            Dim rows() As DataRow = _tablaConfi_vertical.Select(cadena)
            If rows.Length = 1 Then
                If porDefecto = "COMENTARIO" Then
                    If Not IsDBNull(rows(0)("COMENTARIO")) Then Return rows(0)("COMENTARIO").ToString
                Else
                    If Not IsDBNull(rows(0)("valor1")) Then Return rows(0)("valor1")
                End If
            End If


            If porDefecto = "COMENTARIO" Then
                porDefecto = ""
                Return porDefecto
            Else
                If porDefecto.ToUpper = "?" Then
                    Return ""
                End If
            End If
            ' For example, VerticalClave("X", "5") with no row X inserts X in group APLICACION
            ' with type TEXT and value 5, reloads the table and returns 5.
            VerticalSet(clave) = porDefecto

            Return porDefecto
        End Get
    End Property
    ''' <summary>
    ''' Lookup is by key alone; Grupo is used only as the group of a newly inserted row.
    ''' </summary>
    Public ReadOnly Property VerticalClave(ByVal Grupo As String, ByVal clave As String, ByVal porDefecto As String) As String
        Get
            Dim cadena As String = String.Format("CLAVE='{0}'", clave)
            Dim rows() As DataRow = _tablaConfi_vertical.Select(cadena)

            ' Unlike the two-argument overload, a found row with null VALOR1 returns an empty
            ' string and writes nothing.
            If rows.Length = 1 Then
                If Not IsDBNull(rows(0)("VALOR1")) Then Return rows(0)("VALOR1").ToString
            Else
                If porDefecto.ToUpper = "?" Then
                    Return ""
                End If

                VerticalSet(clave, Grupo) = porDefecto
                Return porDefecto
            End If
            Return ""

        End Get
    End Property
    ''' <summary>
    ''' This read-only lookup by primary key never writes, and a missing key or null VALOR1 gives an
    ''' empty string. With enAppVinculada, CargarVerticalAppVinculada must have loaded the linked
    ''' table first, or Find is called on Nothing.
    ''' </summary>
    Public ReadOnly Property Vertical(ByVal clave As String, Optional ByVal enAppVinculada As Boolean = False) As String
        Get
            Dim Respuesta As String = ""
            Dim rowBuscado As DataRow
            If enAppVinculada Then
                rowBuscado = _tablaConfi_vertical_vinculada.Rows.Find(clave)
            Else
                rowBuscado = _tablaConfi_vertical.Rows.Find(clave)
            End If
            If Not rowBuscado Is Nothing Then
                If Not IsDBNull(rowBuscado("VALOR1")) Then
                    Respuesta = rowBuscado("VALOR1")
                End If
            End If
            Return Respuesta
        End Get
    End Property
    ''' <summary>
    ''' Returns every row of the group from the main or linked table, or an empty array when none
    ''' match.
    ''' </summary>
    Public ReadOnly Property VerticalGrupo(ByVal grupo As String, Optional ByVal enAppVinculada As Boolean = False) As DataRow()
        Get
            Dim Respuesta() As DataRow = Nothing
            Dim sort As String = ""

            sort = String.Format("GRUPO='{0}'", grupo)

            If enAppVinculada Then
                Respuesta = _tablaConfi_vertical_vinculada.Select(sort)
            Else
                Respuesta = _tablaConfi_vertical.Select(sort)
            End If

            Return Respuesta
        End Get
    End Property
    ''' <summary>
    ''' The result depends on the match count: Nothing for none, or the raw valor1 (possibly DBNull)
    ''' for exactly one unless ForzarMatrizDataRows is set. In all other cases it returns the
    ''' DataRow array. An empty clave filters by group only, so a group with three rows returns an
    ''' array of three.
    ''' </summary>
    Public ReadOnly Property Vertical(ByVal grupo As String, ByVal clave As String, ByVal ForzarMatrizDataRows As Boolean) As Object
        Get
            Dim sort As String = "GRUPO='" & grupo & "'"
            If Not clave = "" Then
                sort += " AND CLAVE='" & clave & "'"
            End If

            Dim rows() As DataRow = _tablaConfi_vertical.Select(sort)
            If rows.Length = 1 Then
                If ForzarMatrizDataRows Then
                    Return rows
                Else
                    Return rows(0)("valor1")
                End If
            ElseIf rows.Length = 0 Then
                Return Nothing
            Else
                Return rows
            End If
        End Get
    End Property
    ''' <summary>
    ''' DBNull gives an empty string. Any error, such as an unknown column name, shows the field
    ''' name and message and returns an empty string.
    ''' </summary>
    Public ReadOnly Property Horizontal(ByVal NombreCampo As String) As Object
        Get
            Try
                If IsDBNull(_rowConfi_horizontal(NombreCampo)) Then Return ""
                Return _rowConfi_horizontal(NombreCampo)
            Catch ex As Exception
                MsgBox("Horizontal: " + NombreCampo + ": " + ex.Message)
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Passing ? means the lookup on pConfiguracion never creates the key. The result is True when
    ''' CLAVE PRIMARIA is missing, null or empty.
    ''' </summary>
    Function ComprobarPrimeraEjecucion() As Boolean
        Dim Respuesta As Boolean = False

        If String.IsNullOrEmpty(pConfiguracion.VerticalClave("CLAVE PRIMARIA", "?")) Then
            Respuesta = True
        End If

        Return Respuesta
    End Function
    ''' <summary>
    ''' Returns True when the key exists. A missing key with a non-empty ValorPorDefecto is inserted
    ''' into group APLICACION and, on success, added straight to the cached table instead of
    ''' reloading it. An empty default returns False and writes nothing.
    ''' </summary>
    ReadOnly Property VerticalExiste(ByVal queCC As String, ByVal clave As String, ByVal ValorPorDefecto As String, ByVal Tipo As String) As Boolean
        Get
            Dim Respuesta As Boolean = False
            Dim rowBuscado As DataRow
            rowBuscado = _tablaConfi_vertical.Rows.Find(clave)
            If rowBuscado Is Nothing Then
                If Not String.IsNullOrEmpty(ValorPorDefecto) Then
                    Dim rowNueva As DataRow

                    comandoSql = "INSERT INTO CONFI_VERTICAL (GRUPO,CLAVE,VALOR1,VALOR2,COMENTARIO,TIPO,POR_DEFECTO) VALUES (@GRUPO,@CLAVE,@VALOR1,@VALOR2,@COMENTARIO,@TIPO,@POR_DEFECTO)"
                    listaParametros = New Generic.Dictionary(Of String, Object)
                    listaParametros.Add("@GRUPO", "APLICACION")
                    listaParametros.Add("@CLAVE", clave)
                    listaParametros.Add("@VALOR1", ValorPorDefecto)
                    listaParametros.Add("@VALOR2", "")
                    listaParametros.Add("@COMENTARIO", "")
                    listaParametros.Add("@TIPO", Tipo)
                    listaParametros.Add("@POR_DEFECTO", ValorPorDefecto)


                    respComando = EjecutarComando(True, "")
                    If respComando > 0 Then
                        rowNueva = _tablaConfi_vertical.NewRow
                        rowNueva("ID") = respComando
                        rowNueva("GRUPO") = "APLICACION"
                        rowNueva("CLAVE") = clave
                        rowNueva("VALOR1") = ValorPorDefecto
                        rowNueva("VALOR2") = ""
                        rowNueva("COMENTARIO") = ""
                        rowNueva("TIPO") = Tipo
                        rowNueva("POR_DEFECTO") = ValorPorDefecto
                        _tablaConfi_vertical.Rows.Add(rowNueva)
                        Respuesta = True
                    End If
                End If
            Else
                Respuesta = True
            End If

            Return Respuesta
        End Get
    End Property

    ''' <summary>
    ''' Takes the first CONFI_HORIZONTAL row named LIBRE within LimiteOrdenadores, renames it to
    ''' this computer, then reloads the stations and this computer's puesto data.
    ''' </summary>
    Public Function RegistrarEquipo() As Boolean
        Dim Respuesta As Boolean = False
        Dim IdRegistroLibre As Integer = 0
        comandoSql = "SELECT TOP 1 Estacion FROM CONFI_HORIZONTAL WHERE (NombrePC=@p1) AND (Estacion<=@p2)"
        listaParametros = New Generic.Dictionary(Of String, Object)
        listaParametros.Add("@p1", "LIBRE")
        listaParametros.Add("@p2", LimiteOrdenadores)

        respEscalar = EjecutarEscalar("")
        ' Nothing or the string ERROR from EjecutarEscalar is treated as failure, and the method
        ' returns False with nothing changed.
        If respEscalar Is Nothing Then Return Respuesta
        If CStr(respEscalar) = "ERROR" Then Return Respuesta

        IdRegistroLibre = CType(respEscalar, Integer)
        If IdRegistroLibre > 0 Then
            comandoSql = "UPDATE CONFI_HORIZONTAL SET NombrePC=@p1 WHERE Estacion=@pId"
            listaParametros = New Generic.Dictionary(Of String, Object)
            listaParametros.Add("@p1", My.Computer.Name)
            listaParametros.Add("@pId", IdRegistroLibre)

            respComando = EjecutarComando(False, "")
            ' After the rename the row no longer reads LIBRE, so CargarHorizontal's
            ' NombrePC<>LIBRE filter now includes it. CargarHorizontal runs before CargarPuesto,
            ' and a failure in either ends the program after an information message.
            If respComando < 1 Then Return Respuesta
            If Not CargarHorizontal() Then
                MsgBox("No se han podido recargar los parámetros de la configuración horizontal. La aplicación finalizará. En la siguiente ejecución se cargarán los cambios.", MsgBoxStyle.Information)
                End
            End If

            If Not CargarPuesto() Then
                MsgBox("No se han podido recargar los parámetros de este ordenador. La aplicación finalizará. En la siguiente ejecución se cargarán los cambios.", MsgBoxStyle.Information)
                End
            End If
            Respuesta = True
        Else
            ' A station id of 0 or less is treated as no free row.
            MsgBox("No hay registros libres para añadir este ordenador.", MsgBoxStyle.Critical)
        End If

        Return Respuesta
    End Function
    ''' <summary>
    ''' Follows the same steps as CargarVertical, but calls ObtenerTabla with ccAppVinculada and
    ''' both flags False. The CLAVE primary key lets Vertical(clave, True) use Rows.Find on this
    ''' table.
    ''' </summary>
    Public Function CargarVerticalAppVinculada() As Boolean
        _tablaConfi_vertical_vinculada = New DataTable
        _tablaConfi_vertical_vinculada = ObtenerTabla("CONFI_VERTICAL", False, False, ccAppVinculada, "")
        If _tablaConfi_vertical_vinculada Is Nothing Then
            Return False
        End If
        If _tablaConfi_vertical_vinculada.Rows.Count = 0 Then
            Return False
        End If
        Dim pk(1) As DataColumn

        pk(0) = _tablaConfi_vertical_vinculada.Columns("CLAVE")
        _tablaConfi_vertical_vinculada.PrimaryKey = pk

        Return True
    End Function
End Class
