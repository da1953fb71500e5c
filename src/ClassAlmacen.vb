' Reads and writes warehouse articles in the ALMACEN table and in the tables attached to an
' article: supplier references, barcodes, composite parts and movement views. The public entidad
' object is the shared state: callers fill its properties, call a method, then read the results
' back from it. Most queries set comandoSql and listaParametros, inherited from ClassBD, and then
' call one of the inherited executors. Insert and update first run ComprobarExisteArticuloCodigo
' so that an article code stays unique. The barcode and supplier-reference lookups resolve an Id
' first and leave it in entidad.Id for the fuller reads.
Imports System.IO.File
Public Class ClassAlmacen
    Inherits ClassBD
    ''' <summary>
    ''' Single article record shared by all methods: inputs such as Id and Codigo are read from it
    ''' and query results are written back into it, so callers must set it before a call and read it
    ''' afterwards.
    ''' </summary>
    Public entidad As New ClassEntidadArticulo()

    Private ReadOnly campos As String
    Private ReadOnly valores As String
    Private ReadOnly camposValores As String

    ''' <summary>
    ''' Builds the three SQL fragments once per instance. Id appears in none of them, and
    ''' ObtenerArticulo adds it in front. camposValores leaves out Stock, UltimoProveedor,
    ''' FechaUltimaCompra, NumDocUltimaCompra and IdUltimaCompra, so ActualizarRegistro never
    ''' changes stock or last-purchase data; of the methods here, only InsertarRegistro writes those
    ''' columns.
    ''' </summary>
    Public Sub New()
        campos = "Codigo, IdAlmacen, Descripcion, Stock, IdFamilia, IdSubFamilia, PVP1, PVP2, PVP3, PVP4, PC, IgicVenta, IgicCompra, Detalles, Ubicacion, FechaModificacion, Imagen, Web, Obsoleto, Similares, UltimoProveedor, ControlStock, StockMinimo, ComisionVenta, Tipo, FechaUltimaCompra, NumDocUltimaCompra, IdUltimaCompra"
        ' Placeholders listed in the same order as campos, because INSERT pairs columns and values
        ' by position; adding a column means adding it at the same place in both strings and a
        ' matching entry in InsertarRegistro.
        valores = "@pCodigo, @pIdAlmacen, @pDescripcion, @pStock, @pIdFamilia, @pIdSubFamilia, @pPVP1, @pPVP2, @pPVP3, @pPVP4, @pPC, @pIgicVenta, @pIgicCompra, @pDetalles, @pUbicacion, @pFechaModificacion, @pImagen, @pWeb, @pObsoleto, @pSimilares, @pUltimoProveedor, @pControlStock, @pStockMinimo, @pComisionVenta, @pTipo, @pFechaUltimaCompra, @pNumDocUltimaCompra, @pIdUltimaCompra"
        camposValores = "Codigo=@pCodigo, IdAlmacen=@pIdAlmacen, Descripcion=@pDescripcion, IdFamilia=@pIdFamilia, IdSubFamilia=@pIdSubFamilia, PVP1=@pPVP1, PVP2=@pPVP2, PVP3=@pPVP3, PVP4=@pPVP4, PC=@pPC, IgicVenta=@pIgicVenta, IgicCompra=@pIgicCompra, Detalles=@pDetalles, Ubicacion=@pUbicacion, FechaModificacion=@pFechaModificacion, Imagen=@pImagen, Web=@pWeb, Obsoleto=@pObsoleto, Similares=@pSimilares, ControlStock=@pControlStock, StockMinimo=@pStockMinimo, ComisionVenta=@pComisionVenta, Tipo=@pTipo"

    End Sub

    ''' <summary>
    ''' Adds entidad as a new ALMACEN row and returns True with entidad.Id set to the new key;
    ''' returns False when the code is already taken or the command gives no positive result.
    ''' </summary>
    Public Function InsertarRegistro() As Boolean
        ' False makes the duplicate check match any row with this Codigo, since the new article
        ' has no row of its own yet.
        Dim resp = ComprobarExisteArticuloCodigo(False)
        If resp = "ERROR" Then
            Return False
        ElseIf resp = "EXISTE" Then
            ' The duplicate case is shown to the user here, so callers receive only False and
            ' cannot tell it apart from a failed insert.
            MessageBox.Show("Atendiendo al código el artículo ya existe en el almacén", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        comandoSql = String.Format("INSERT INTO ALMACEN ({0}) VALUES ({1})", campos, valores)
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pCodigo", entidad.Codigo)
            .Add("@pIdAlmacen", entidad.IdAlmacen)
            .Add("@pDescripcion", entidad.Descripcion)
            .Add("@pStock", entidad.Stock)
            .Add("@pIdFamilia", entidad.IdFamilia)
            .Add("@pIdSubFamilia", entidad.IdSubfamilia)
            .Add("@pPVP1", entidad.PVP1)
            .Add("@pPVP2", entidad.PVP2)
            .Add("@pPVP3", entidad.PVP3)
            .Add("@pPVP4", entidad.PVP4)
            .Add("@pPC", entidad.PC)
            .Add("@pIgicVenta", entidad.IgicVenta)
            .Add("@pIgicCompra", entidad.IgicCompra)
            .Add("@pDetalles", entidad.Detalles)
            .Add("@pUbicacion", entidad.Ubicacion)
            .Add("@pFechaModificacion", entidad.FechaModificacion)
            .Add("@pImagen", entidad.Imagen)
            .Add("@pWeb", entidad.Web)
            .Add("@pObsoleto", entidad.Obsoleto)
            .Add("@pSimilares", entidad.Similares)
            .Add("@pUltimoProveedor", entidad.UltimoProveedor)
            .Add("@pControlStock", entidad.ControlStock)
            .Add("@pStockMinimo", entidad.StockMinimo)
            .Add("@pComisionVenta", entidad.ComisionVenta)
            .Add("@pTipo", entidad.Tipo)
            .Add("@pFechaUltimaCompra", entidad.FechaUltimaCompra)
            .Add("@pNumDocUltimaCompra", entidad.NumDocUltimaCompra)
            .Add("@IdUltimaCompra", entidad.IdUltimaCompra)
        End With

        ' The result of EjecutarComando(True) is treated as the new row's key: any positive value
        ' is copied to entidad.Id, and zero or less counts as failure.
        respComando = EjecutarComando(True)
        If respComando > 0 Then
            entidad.Id = respComando
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Loads the ALMACEN columns into entidad, picking the row by entidad.Codigo when porCodigo is
    ''' True and by entidad.Id otherwise; returns False on a failed read or when no row matches.
    ''' </summary>
    Public Function ObtenerArticulo(Optional porCodigo As Boolean = False) As Boolean
        ' This local campos shadows the field to put Id in front, so a lookup by code also brings
        ' back the key.
        Dim campos = String.Format("Id, {0}", Me.campos)
        listaParametros = New Dictionary(Of String, Object)
        If porCodigo Then
            comandoSql = String.Format("SELECT {0} FROM ALMACEN WHERE Codigo=@pCodigo", campos)
            listaParametros.Add("@pCodigo", entidad.Codigo)
        Else
            comandoSql = String.Format("SELECT {0} FROM ALMACEN WHERE Id=@pId", campos)
            listaParametros.Add("@pId", entidad.Id)
        End If

        respObtenerRegistro = ObtenerRegistro()
        ' A True Key from ObtenerRegistro is taken as a failed read; Value is only read when Key
        ' is False, and a Nothing Value means no matching row.
        If respObtenerRegistro.Key Then
            Return False
        End If
        drRegistro = respObtenerRegistro.Value
        If drRegistro IsNot Nothing Then
            entidad.Id = drRegistro("Id")
            entidad.Codigo = drRegistro("Codigo")
            entidad.IdAlmacen = drRegistro("IdAlmacen")
            entidad.Descripcion = drRegistro("Descripcion")
            entidad.Stock = drRegistro("Stock")
            entidad.IdFamilia = drRegistro("IdFamilia")
            entidad.IdSubfamilia = drRegistro("IdSubfamilia")
            entidad.PVP1 = drRegistro("PVP1")
            entidad.PVP2 = drRegistro("PVP2")
            entidad.PVP3 = drRegistro("PVP3")
            entidad.PVP4 = drRegistro("PVP4")
            entidad.PC = drRegistro("PC")
            entidad.IgicVenta = drRegistro("IgicVenta")
            entidad.IgicCompra = drRegistro("IgicCompra")
            ' Nullable columns are copied only when not DBNull; otherwise the property keeps
            ' whatever entidad held before, so reusing entidad for a second article can carry over
            ' values such as Detalles or Imagen from the first.
            If Not IsDBNull(drRegistro("Detalles")) Then
                entidad.Detalles = drRegistro("Detalles")
            End If
            If Not IsDBNull(drRegistro("Ubicacion")) Then
                entidad.Ubicacion = drRegistro("Ubicacion")
            End If
            entidad.FechaModificacion = drRegistro("FechaModificacion")
            If Not IsDBNull(drRegistro("Imagen")) Then
                entidad.Imagen = drRegistro("Imagen")
            End If
            If Not IsDBNull(drRegistro("Web")) Then
                entidad.Web = drRegistro("Web")
            End If
            entidad.Obsoleto = drRegistro("Obsoleto")
            If Not IsDBNull(drRegistro("Similares")) Then
                entidad.Similares = drRegistro("Similares")
            End If
            If Not IsDBNull(drRegistro("UltimoProveedor")) Then
                entidad.UltimoProveedor = drRegistro("UltimoProveedor")
            End If
            entidad.ControlStock = drRegistro("ControlStock")
            entidad.StockMinimo = drRegistro("StockMinimo")
            If Not IsDBNull(drRegistro("ComisionVenta")) Then
                entidad.ComisionVenta = drRegistro("ComisionVenta")
            End If
            entidad.Tipo = drRegistro("Tipo")
            If Not IsDBNull(drRegistro("FechaUltimaCompra")) Then
                entidad.FechaUltimaCompra = drRegistro("FechaUltimaCompra")
            End If
            If Not IsDBNull(drRegistro("NumDocUltimaCompra")) Then
                entidad.NumDocUltimaCompra = drRegistro("NumDocUltimaCompra")
            End If
            If Not IsDBNull(drRegistro("IdUltimaCompra")) Then
                entidad.IdUltimaCompra = drRegistro("IdUltimaCompra")
            End If
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Lists the supplier references of the article in entidad.Id, read from the
    ''' V_REFERENCIAS_PROVEEDOR view.
    ''' </summary>
    Public Function ObtenerReferenciasProveedor() As DataTable
        comandoSql = "SELECT * FROM V_REFERENCIAS_PROVEEDOR WHERE IdArticulo=@pIdArticulo"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pIdArticulo", entidad.Id)

        tResp = New DataTable()
        tResp = EjecutarConsulta()
        Return tResp

    End Function

    ''' <summary>
    ''' Lists the parts of the composite article entidad.Id: in COMPUESTOS, IdCompuesto holds the
    ''' composite and IdArticulo each component, as InsertarCompuesto writes them.
    ''' </summary>
    Public Function ObtenerCompuesto() As DataTable
        comandoSql = "SELECT * FROM V_COMPUESTOS WHERE IdCompuesto=@IdCompuesto"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@IdCompuesto", entidad.Id)

        tResp = New DataTable()
        tResp = EjecutarConsulta()
        Return tResp

    End Function

    ''' <summary>
    ''' Lists the barcodes stored for the article in entidad.Id.
    ''' </summary>
    Public Function ObtenerCodigosBarra() As DataTable
        comandoSql = "SELECT * FROM CODIGOS_BARRA WHERE IdArticulo=@pIdArticulo"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@IdArticulo", entidad.Id)

        tResp = New DataTable()
        tResp = EjecutarConsulta()
        Return tResp

    End Function


    ''' <summary>
    ''' Writes only the Obsoleto flag of row entidad.Id; True when the command gives a positive
    ''' result.
    ''' </summary>
    Public Function ModificarObsoleto() As Boolean
        comandoSql = "UPDATE ALMACEN SET Obsoleto=@pObsoleto WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pObsoleto", entidad.Obsoleto)
            .Add("@pId", entidad.Id)
        End With
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Links entidad.Id to a supplier's own reference code, the pair that
    ''' ObtenerArticuloPorReferencia later searches for.
    ''' </summary>
    Public Function InsertarReferencia(idProveedor As Integer, referencia As String) As Boolean
        comandoSql = "INSERT INTO REFERENCIAS_PROVEEDOR (IdArticulo, IdProveedor, Referencia) VALUES (@pIdArticulo, @pIdProveedor, @pReferencia)"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pIdArticulo", entidad.Id)
            .Add("@pIdProveedor", idProveedor)
            .Add("@pReferencia", referencia)
        End With
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Removes the row with the given Id from the table named by tabla; the name goes into the SQL
    ''' text through String.Format because table names cannot be parameters, so callers must pass a
    ''' real table name.
    ''' </summary>
    Public Function EliminarAdjunto(tabla As String, id As Integer) As Boolean
        comandoSql = String.Format("DELETE * FROM {0} WHERE Id=@pId", tabla)
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", id)
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Adds a barcode for entidad.Id; ObtenerArticuloPorBarra later resolves the article from this
    ''' code.
    ''' </summary>
    Public Function InsertarBarra(codigo As String) As Boolean
        comandoSql = "INSERT INTO CODIGOS_BARRA (IdArticulo, Codigo) VALUES (@pIdArticulo, @pCodigo)"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pIdArticulo", entidad.Id)
            .Add("@pCodigo", codigo)
        End With
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds idArticulo as a component, with the given cantidad, of the composite entidad.Id;
    ''' ComprobarParticipacionEnCompuesto counts these rows from the component's side.
    ''' </summary>
    Public Function InsertarCompuesto(idArticulo As Integer, cantidad As Integer) As Boolean
        comandoSql = "INSERT INTO COMPUESTOS (IdCompuesto, Cantidad, IdArticulo) VALUES (@pIdCompuesto, @pCantidad, @pIdArticulo)"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pIdCompuesto", entidad.Id)
            .Add("@pCantidad", cantidad)
            .Add("@pIdArticulo", idArticulo)
        End With
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Saves just entidad.Imagen for row entidad.Id, without the code check or the other columns
    ''' that ActualizarRegistro writes.
    ''' </summary>
    Public Function ActualizarFoto() As Boolean
        comandoSql = "UPDATE ALMACEN SET Imagen=@pImagen WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pImagen", entidad.Imagen)
        listaParametros.Add("@pId", entidad.Id)
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Finds the article that owns a barcode and loads it fully into entidad. For example, if code
    ''' X maps to IdArticulo 42, entidad.Id becomes 42 and ObtenerArticulo reads row 42 by Id.
    ''' </summary>
    Public Function ObtenerArticuloPorBarra(codigo As String) As Boolean
        Dim id As Integer = 0
        comandoSql = "SELECT IdArticulo FROM CODIGOS_BARRA WHERE Codigo=@pCodigo"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pCodigo", codigo)
        respEscalar = EjecutarEscalar()
        ' A missing, non-numeric or non-positive scalar leaves entidad untouched and returns
        ' False; once a positive Id is found, entidad.Id is overwritten even if the following read
        ' fails.
        If respEscalar IsNot Nothing AndAlso IsNumeric(respEscalar) Then
            id = respEscalar
            If id > 0 Then
                entidad.Id = id
                If ObtenerArticulo() Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Saves entidad over its existing row while keeping the code unique among the other articles;
    ''' returns False on a duplicate code or when the command gives no positive result.
    ''' </summary>
    Public Function ActualizarRegistro() As Boolean
        ' True excludes the article's own row, so saving it under its unchanged code is not
        ' reported as a duplicate. For example, Id 5 keeping code A1 passes, but if row 7 already
        ' has A1 the check returns EXISTE.
        Dim resp = ComprobarExisteArticuloCodigo(True)
        If resp = "ERROR" Then
            Return False
        ElseIf resp = "EXISTE" Then
            MessageBox.Show("Atendiendo al código el artículo ya existe en el almacén", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        comandoSql = String.Format("UPDATE ALMACEN SET {0} WHERE Id=@pId", camposValores)
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pCodigo", entidad.Codigo)
            .Add("@pIdAlmacen", entidad.IdAlmacen)
            .Add("@pDescripcion", entidad.Descripcion)
            .Add("@pIdFamilia", entidad.IdFamilia)
            .Add("@pIdSubFamilia", entidad.IdSubfamilia)
            .Add("@pPVP1", entidad.PVP1)
            .Add("@pPVP2", entidad.PVP2)
            .Add("@pPVP3", entidad.PVP3)
            .Add("@pPVP4", entidad.PVP4)
            .Add("@pPC", entidad.PC)
            .Add("@pIgicVenta", entidad.IgicVenta)
            .Add("@pIgicCompra", entidad.IgicCompra)
            .Add("@pDetalles", entidad.Detalles)
            .Add("@pUbicacion", entidad.Ubicacion)
            .Add("@pFechaModificacion", entidad.FechaModificacion)
            .Add("@pImagen", entidad.Imagen)
            .Add("@pWeb", entidad.Web)
            .Add("@pObsoleto", entidad.Obsoleto)
            .Add("@pSimilares", entidad.Similares)
            .Add("@pControlStock", entidad.ControlStock)
            .Add("@pStockMinimo", entidad.StockMinimo)
            .Add("@pComisionVenta", entidad.ComisionVenta)
            .Add("@pTipo", entidad.Tipo)
            .Add("@Id", entidad.Id)
        End With
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Looks up a supplier reference by supplier and reference text; on a match it fills only
    ''' IdReferencia, Referencia and entidad.Id, so a caller that needs the article's other data
    ''' calls ObtenerArticulo next.
    ''' </summary>
    Public Function ObtenerArticuloPorReferencia(idProveedor As Integer, referencia As String) As Boolean
        comandoSql = "SELECT Id, IdArticulo FROM REFERENCIAS_PROVEEDOR WHERE (IdProveedor=@pIdProveedor) AND (Referencia=@pReferencia)"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pIdProveedor", idProveedor)
        listaParametros.Add("@pReferencia", referencia)

        respObtenerRegistro = ObtenerRegistro()
        If respObtenerRegistro.Key Then
            Return False
        End If
        drRegistro = respObtenerRegistro.Value
        If drRegistro IsNot Nothing Then
            entidad.IdReferencia = drRegistro("Id")
            entidad.Referencia = referencia
            entidad.Id = drRegistro("IdArticulo")
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Queries the sales movements of one article between the two dates, both inclusive under SQL
    ''' BETWEEN. The table comes from EjecutarConsulta with LOCAL and a name and is not returned
    ''' here; the Boolean only says whether a table came back.
    ''' </summary>
    Public Function ObtenerMovimientosVentas(fechaDesde As Date, fechaHasta As Date, articuloId As Integer) As Boolean
        comandoSql = "SELECT * FROM V_MOVIMIENTOS_ARTICULOS_VENTAS WHERE"
        comandoSql &= " (Fecha BETWEEN @pFecha1 AND @pFecha2) AND (IdArticulo=@pIdArticulo)"

        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pFecha1", fechaDesde)
            .Add("@pFecha2", fechaHasta)
            .Add("@pIdArticulo", articuloId)
        End With


        tResp = New DataTable()
        Using tResp
            tResp = EjecutarConsulta("LOCAL", "MOVIMIENTOS_ARTICULOS_VENTAS")
            If tResp IsNot Nothing Then
                Return True
            End If
        End Using

        Return False
    End Function


    ''' <summary>
    ''' Works like ObtenerMovimientosVentas, but over the purchase-movements view and under its own
    ''' table name.
    ''' </summary>
    Public Function ObtenerMovimientosCompras(fechaDesde As Date, fechaHasta As Date, articuloId As Integer) As Boolean
        comandoSql = "SELECT * FROM V_MOVIMIENTOS_ARTICULOS_COMPRAS WHERE"
        comandoSql &= " (Fecha BETWEEN @pFecha1 AND @pFecha2) AND (IdArticulo=@pIdArticulo)"

        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pFecha1", fechaDesde)
            .Add("@pFecha2", fechaHasta)
            .Add("@pIdArticulo", articuloId)
        End With


        tResp = New DataTable()
        Using tResp
            tResp = EjecutarConsulta("LOCAL", "MOVIMIENTOS_ARTICULOS_COMPRAS")
            If tResp IsNot Nothing Then
                Return True
            End If
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Returns the whole V_ARTICULOS_BAJO_MINIMO view through ObtenerTabla, with no filter or
    ''' parameters.
    ''' </summary>
    Public Function ObtenerArticulosBajoMinimo() As DataTable
        tResp = New DataTable()
        tResp = ObtenerTabla("V_ARTICULOS_BAJO_MINIMO")
        Return tResp

    End Function

    ''' <summary>
    ''' Returns the whole V_ARTICULOS_BAJA view through ObtenerTabla.
    ''' </summary>
    Public Function ObtenerArticulosBaja() As DataTable
        tResp = New DataTable()
        tResp = ObtenerTabla("V_ARTICULOS_BAJA")
        Return tResp

    End Function

    ''' <summary>
    ''' Refreshes only Stock, ControlStock, StockMinimo and Tipo for entidad.Id, and only when the
    ''' article is not obsolete; an obsolete or missing article gives False and leaves those
    ''' properties unchanged.
    ''' </summary>
    Public Function ObtenerArticuloFactura() As Boolean
        comandoSql = "SELECT Stock,ControlStock,StockMinimo,Tipo FROM ALMACEN WHERE (Obsoleto=@pObsoleto) AND (Id=@pId)"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pObsoleto", False)
        listaParametros.Add("@pId", entidad.Id)
        respObtenerRegistro = ObtenerRegistro()
        If respObtenerRegistro.Key Then
            Return False
        End If
        drRegistro = respObtenerRegistro.Value
        If drRegistro IsNot Nothing Then
            entidad.Stock = drRegistro("Stock")
            entidad.ControlStock = drRegistro("ControlStock")
            entidad.StockMinimo = drRegistro("StockMinimo")
            entidad.Tipo = drRegistro("Tipo")
            Return True
        Else
            Return False
        End If
    End Function


#Region "Funciones privadas"

    ''' <summary>
    ''' Returns EXISTE when a matching ALMACEN row already holds entidad.Codigo, else NO EXISTE. A
    ''' null or DBNull scalar means no match; a numeric Id above zero or any non-numeric value
    ''' counts as a match, while a numeric 0 or less does not.
    ''' </summary>
    Private Function ComprobarExisteArticuloCodigo(evitarPropio As Boolean) As String
        Dim resp = "NO EXISTE"
        listaParametros = New Dictionary(Of String, Object)
        If evitarPropio Then
            ' With evitarPropio the row entidad.Id itself is excluded, which lets
            ' ActualizarRegistro save an article under its own code.
            comandoSql = "SELECT Id FROM ALMACEN WHERE (Id<>@pId) AND (Codigo=@pCodigo)"
            listaParametros.Add("@pId", entidad.Id)
        Else
            comandoSql = "SELECT Id FROM ALMACEN WHERE Codigo=@pCodigo"
        End If
        listaParametros.Add("@pCodigo", entidad.Codigo)
        respEscalar = EjecutarEscalar()
        If respEscalar IsNot Nothing AndAlso Not IsDBNull(respEscalar) Then
            If IsNumeric(respEscalar) Then
                Dim id As Integer = respEscalar
                If id > 0 Then
                    Return "EXISTE"
                End If
            Else
                Return "EXISTE"
            End If
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Tells whether entidad.Id is a component of any composite, by counting the COMPUESTOS rows
    ''' where it is IdArticulo. A count of 3 gives True; a count of 0 or a null scalar gives False;
    ''' a non-numeric scalar also gives True.
    ''' </summary>
    Public Function ComprobarParticipacionEnCompuesto() As Boolean
        Dim resp = False
        comandoSql = "SELECT COUNT(Id) FROM COMPUESTOS WHERE IdArticulo=@pIdArticulo"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pIdArticulo", entidad.Id)
        respEscalar = EjecutarEscalar()
        If respEscalar IsNot Nothing AndAlso Not IsDBNull(respEscalar) Then
            If IsNumeric(respEscalar) Then
                Dim count As Integer = respEscalar
                If count > 0 Then
                    resp = True
                End If
            Else
                Return True
            End If
        End If
        Return resp
    End Function

#End Region




End Class
