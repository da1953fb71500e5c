''' <summary>
''' Graba, modifica y borra facturas (y anticipos) con sus líneas, sus bases imponibles
''' (D_IMPUESTOS_FACTURAS) y el stock de ALMACEN, como ClassAlbaran y ClassCompra. Los totales, el
''' pendiente, el concepto y ListaBasesImponibles de entidad se graban tal como estén: quien llama los
''' recalcula antes.
''' </summary>
Public Class ClassFactura
    Inherits ClassBD

    Public entidad As New ClassEntidadFactura
    Public entidadTitular As New ClassEntidadCliente

    Private ReadOnly camposDocumento As String() = {"Anyo", "NumDocumento", "NumFactura", "Fecha", "IdCliente", "Cliente", "NotasPrivadas", "NotasPublicas", "IdUsuario", "Concepto", "Total", "Pendiente", "PorDescuento", "PorRetencion", "Retencion", "EsAnticipo"}
    Private ReadOnly camposLinea As String() = {"IdArticulo", "Codigo", "Concepto", "Cantidad", "PC", "PVP", "Descuento", "Impuesto", "Importe", "Detalles", "IdOperario", "IdAlbaran", "LineaAlbaranPrincipal", "IdBonoDetalle", "ContraIdBonoDetalle", "IdTarjetaRegalo"}

    ''' <summary>
    ''' Rebuilds LineasDocumento from the grid, like ClassAlbaran: the numeric cells keep the number in
    ''' Tag, the other columns in Value.
    ''' </summary>
    Public Function PasarLineasTabla(ByVal grid As DataGridView) As Boolean
        Try
            entidad.LineasDocumento = DScomun.Tables("LINEAS_FACTURA").Clone
            For Each row As DataGridViewRow In grid.Rows
                Dim dr As DataRow = entidad.LineasDocumento.NewRow
                dr("Id") = row.Cells("Id").Value
                dr("IdDocumento") = entidad.Id
                For Each c As String In camposLinea
                    If row.Cells(c).Tag IsNot Nothing Then dr(c) = row.Cells(c).Tag Else dr(c) = row.Cells(c).Value
                Next
                entidad.LineasDocumento.Rows.Add(dr)
            Next
            Return True
        Catch ex As Exception
            SalvarError("ClassFactura->PasarLineasTabla" & vbNewLine & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs pasos on one connection and transaction; commits only when they all went well.
    ''' </summary>
    Private Function EnTransaccion(ByVal pasos As Func(Of Boolean)) As Boolean
        If Not CrearConexion(True, True, Nothing) Then Return False
        Dim ok As Boolean = False
        Try
            ok = pasos()
        Catch ex As Exception
            SalvarError("ClassFactura" & vbNewLine & comandoSql & vbNewLine & ex.ToString)
        End Try
        Return CerrarConexion(True, ok) AndAlso ok
    End Function

    ''' <summary>
    ''' Deja sql en comandoSql con los valores como @p0, @p1...
    ''' </summary>
    Private Sub PrepararComando(ByVal sql As String, ByVal valores() As Object)
        comandoSql = sql
        listaParametros = New Dictionary(Of String, Object)
        For i As Integer = 0 To valores.Length - 1
            listaParametros.Add("@p" & i, valores(i))
        Next
    End Sub

    Private Function ComandoConTransaccion(ByVal sql As String, ParamArray valores() As Object) As Integer
        PrepararComando(sql, valores)
        Return EjecutarComandoConTrasaccion(False, False, True, False, False, "")
    End Function

    ''' <summary>
    ''' Inserta la cabecera con un nuevo NumDocumento (contador FACTURA_DOCUMENTO), las líneas, las
    ''' bases y el movimiento de stock, y marca como facturados los albaranes de las líneas.
    ''' </summary>
    Public Function GrabarNuevoDocumento() As Boolean
        Dim ok As Boolean = EnTransaccion(
            Function()
                Dim numero As Integer = ObtenerNumeroDocumento(True, "FACTURA_DOCUMENTO")
                If numero < 1 Then Return False
                entidad.NumDocumento = FormatearNumeroDocumento("FACTURA_DOCUMENTO", numero)
                entidad.Anyo = Mid(CStr(Now.Year), 3)

                comandoSql = String.Format("INSERT INTO D_FACTURAS ({0}) VALUES (@p{1})", String.Join(", ", camposDocumento), String.Join(", @p", camposDocumento))
                listaParametros = New Dictionary(Of String, Object)
                For Each c As String In camposDocumento
                    listaParametros.Add("@p" & c, If(c = "PorRetencion", If(gUsarIRPF, gPorIRPF, 0), CallByName(entidad, c, CallType.Get)))
                Next
                entidad.Id = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
                If entidad.Id < 1 Then Return False

                For Each dr As DataRow In entidad.LineasDocumento.Rows
                    If InsertarLineaConConexion(Function(c) dr(c)) = 0 Then Return False
                    If CInt(dr("IdAlbaran")) > 0 AndAlso ComandoConTransaccion("UPDATE D_ALBARANES SET IdFactura=@p0 WHERE Id=@p1", entidad.Id, dr("IdAlbaran")) < 0 Then Return False
                Next
                Return GrabarBasesConConexion()
            End Function)
        If Not ok Then
            entidad.Id = 0
            entidad.NumDocumento = ""
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Inserta una línea con el valor de cada columna que da valor(columna) y mueve su stock. Las
    ''' líneas traídas de un albarán no mueven stock: ya lo movió el albarán. Devuelve el Id o 0.
    ''' </summary>
    Private Function InsertarLineaConConexion(ByVal valor As Func(Of String, Object)) As Integer
        comandoSql = String.Format("INSERT INTO D_FACTURAS_LINEAS (IdDocumento, {0}) VALUES (@pIdDocumento, @p{1})", String.Join(", ", camposLinea), String.Join(", @p", camposLinea))
        listaParametros = New Dictionary(Of String, Object) From {{"@pIdDocumento", entidad.Id}}
        For Each c As String In camposLinea
            listaParametros.Add("@p" & c, valor(c))
        Next
        Dim idLinea As Integer = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
        If idLinea < 1 Then Return 0
        If CInt(valor("IdAlbaran")) = 0 AndAlso Not MoverStock(CInt(valor("IdArticulo")), CSng(valor("Cantidad"))) Then Return 0
        If Not MoverSaldoTarjeta(CInt(valor("IdTarjetaRegalo")), CSng(valor("Importe"))) Then Return 0
        Return idLinea
    End Function

    ''' <summary>
    ''' Una línea pagada con tarjeta regalo (IdTarjetaRegalo) tiene importe negativo: sumarlo al saldo
    ''' lo gasta, restarlo lo devuelve.
    ''' </summary>
    Private Function MoverSaldoTarjeta(ByVal idTarjeta As Integer, ByVal importe As Single) As Boolean
        Return idTarjeta < 1 OrElse ComandoConTransaccion("UPDATE TARJETAS_REGALO SET Saldo=Saldo+@p0 WHERE Id=@p1", importe, idTarjeta) > 0
    End Function

    ''' <summary>
    ''' Saca del stock la cantidad dada (negativa, la devuelve), como ClassAlbaran.ActualizaStockConConexion:
    ''' solo artículos normales con control de stock, o los componentes de un kit; los obsoletos no.
    ''' </summary>
    Private Function MoverStock(ByVal idArticulo As Integer, ByVal cantidad As Single) As Boolean
        If idArticulo < 1 OrElse cantidad = 0 Then Return True
        comandoSql = "SELECT Tipo,ControlStock,Obsoleto FROM ALMACEN WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From {{"@pId", idArticulo}}
        Dim resp As KeyValuePair(Of Boolean, DataRow) = ObtenerRegistroConConexion(True)
        If resp.Key OrElse resp.Value Is Nothing Then Return False
        If CBool(resp.Value("Obsoleto")) Then Return True
        Select Case CInt(resp.Value("Tipo"))
            Case TipoDeArticulo.Normal
                If Not CBool(resp.Value("ControlStock")) Then Return True
                Return ComandoConTransaccion("UPDATE ALMACEN SET Stock=Stock-@p0 WHERE Id=@p1", cantidad, idArticulo) > 0
            Case TipoDeArticulo.Compuesto
                comandoSql = "SELECT IdArticulo,Cantidad FROM COMPUESTOS WHERE IdCompuesto=@pIdCompuesto"
                listaParametros = New Dictionary(Of String, Object) From {{"@pIdCompuesto", idArticulo}}
                Dim componentes As DataTable = EjecutarConsultaConConexion(True)
                If componentes Is Nothing Then Return True
                For Each r As DataRow In componentes.Rows
                    If Not MoverStock(CInt(r("IdArticulo")), CSng(r("Cantidad")) * cantidad) Then Return False
                Next
        End Select
        Return True
    End Function

    Private Function GrabarBasesConConexion() As Boolean
        If ComandoConTransaccion("DELETE * FROM D_IMPUESTOS_FACTURAS WHERE IdDocumento=@p0", entidad.Id) < 0 Then Return False
        If entidad.ListaBasesImponibles Is Nothing Then Return True
        For Each b As ClassBaseImponible In entidad.ListaBasesImponibles
            If ComandoConTransaccion("INSERT INTO D_IMPUESTOS_FACTURAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@p0, @p1, @p2, @p3)", entidad.Id, b.Base, b.Tipo, b.Impuesto) < 1 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Graba titular, concepto, totales y bases de entidad en la factura ya grabada.
    ''' </summary>
    Private Function GrabarTotalesConConexion() As Boolean
        If ComandoConTransaccion("UPDATE D_FACTURAS SET IdCliente=@p0, Cliente=@p1, Concepto=@p2, Total=@p3, Pendiente=@p4, PorDescuento=@p5, Retencion=@p6 WHERE Id=@p7",
                                 entidad.IdCliente, entidad.Cliente, entidad.Concepto, entidad.Total, entidad.Pendiente, entidad.PorDescuento, entidad.Retencion, entidad.Id) < 1 Then Return False
        Return GrabarBasesConConexion()
    End Function

    Public Function ActualizarTotal() As Boolean
        Return EnTransaccion(AddressOf GrabarTotalesConConexion)
    End Function

    Public Function ActualizarTitular() As Boolean
        Return ActualizarTotal()
    End Function

    ''' <summary>
    ''' Inserta la línea en la factura grabada y graba los totales de entidad. Devuelve su Id o 0.
    ''' </summary>
    Public Function InsertarLinea(ByVal linea As ClassEntidadLinea) As Integer
        Dim idLinea As Integer = 0
        If EnTransaccion(Function()
                             idLinea = InsertarLineaConConexion(Function(c) CallByName(linea, c, CallType.Get))
                             Return idLinea > 0 AndAlso GrabarTotalesConConexion()
                         End Function) Then Return idLinea
        Return 0
    End Function

    Public Function EliminarLinea(ByVal linea As ClassEntidadLinea) As Boolean
        Return EnTransaccion(Function()
                                 If ComandoConTransaccion("DELETE * FROM D_FACTURAS_LINEAS WHERE Id=@p0", linea.Id) < 1 Then Return False
                                 If linea.IdAlbaran = 0 AndAlso Not MoverStock(linea.IdArticulo, -linea.Cantidad) Then Return False
                                 If Not MoverSaldoTarjeta(linea.IdTarjetaRegalo, -linea.Importe) Then Return False
                                 Return GrabarTotalesConConexion()
                             End Function)
    End Function

    ''' <summary>
    ''' Graba solo los campos que difieren de lineaOld; el importe se recalcula en la tabla con los
    ''' valores ya grabados (el anticipo solo trae Id, PVP e Impuesto). El stock deshace lo antiguo y
    ''' aplica lo nuevo. Luego graba los totales de entidad.
    ''' </summary>
    Public Function ActualizarLinea(ByVal linea As ClassEntidadLinea, ByVal lineaOld As ClassEntidadLinea) As Boolean
        Return EnTransaccion(
            Function()
                Dim cambios As New List(Of String)
                Dim valores As New List(Of Object)
                For Each c As String In {"IdArticulo", "Codigo", "Concepto", "Cantidad", "PC", "PVP", "Descuento", "Impuesto", "Detalles"}
                    Dim v As Object = CallByName(linea, c, CallType.Get)
                    If Not Object.Equals(v, CallByName(lineaOld, c, CallType.Get)) Then
                        cambios.Add(String.Format("{0}=@p{1}", c, valores.Count))
                        valores.Add(v)
                    End If
                Next
                If cambios.Count = 0 Then Return True
                valores.Add(linea.Id)
                If ComandoConTransaccion(String.Format("UPDATE D_FACTURAS_LINEAS SET {0} WHERE Id=@p{1}", String.Join(", ", cambios), cambios.Count), valores.ToArray) < 1 Then Return False
                If ComandoConTransaccion("UPDATE D_FACTURAS_LINEAS SET Importe=(PVP-PVP*Descuento/100)*Cantidad WHERE Id=@p0", linea.Id) < 1 Then Return False
                If linea.IdAlbaran = 0 AndAlso Not (MoverStock(lineaOld.IdArticulo, -lineaOld.Cantidad) AndAlso MoverStock(linea.IdArticulo, linea.Cantidad)) Then Return False
                If Not MoverSaldoTarjeta(linea.IdTarjetaRegalo, linea.Importe - lineaOld.Importe) Then Return False
                Return GrabarTotalesConConexion()
            End Function)
    End Function

    Private Function ActualizarCabecera(ByVal campos As String, ParamArray valores() As Object) As Boolean
        PrepararComando(String.Format("UPDATE D_FACTURAS SET {0} WHERE Id=@pId", campos), valores)
        listaParametros.Add("@pId", entidad.Id)
        Return EjecutarComando(False, "") > 0
    End Function

    Public Function ActualizarNotas() As Boolean
        Return ActualizarCabecera("NotasPrivadas=@p0, NotasPublicas=@p1", entidad.NotasPrivadas, entidad.NotasPublicas)
    End Function

    Public Function ActualizarUsuario() As Boolean
        Return ActualizarCabecera("IdUsuario=@p0", entidad.IdUsuario)
    End Function

    Public Function ActualizarFecha() As Boolean
        Return ActualizarCabecera("Fecha=@p0", entidad.Fecha)
    End Function

    ''' <summary>
    ''' Número escrito a mano ("xxxxx/yy") para una factura sin número: "EXISTE" si otra factura ya lo
    ''' tiene, "SUPERA" si es de un año posterior o, del año en curso, no es menor que el último que dio
    ''' el contador FACTURA; "OK" si quedó grabado; "ERROR" en otro caso.
    ''' </summary>
    Public Function AsignarNumeroFacturaManualmente(ByVal nuevoNumero As String) As String
        Try
            comandoSql = "SELECT COUNT(Id) FROM D_FACTURAS WHERE NumFactura=@pNumFactura"
            listaParametros = New Dictionary(Of String, Object) From {{"@pNumFactura", nuevoNumero}}
            respEscalar = EjecutarEscalar()
            If Not IsNumeric(respEscalar) Then Return "ERROR"
            If CInt(respEscalar) > 0 Then Return "EXISTE"

            Dim partes As String() = nuevoNumero.Split("/"c)
            Dim anyo As Integer = CInt(Format(Now, "yy"))
            If CInt(partes(1)) > anyo Then Return "SUPERA"
            If CInt(partes(1)) = anyo Then
                comandoSql = "SELECT Numero FROM CONTADORES WHERE Documento=@pDocumento"
                listaParametros = New Dictionary(Of String, Object) From {{"@pDocumento", "FACTURA"}}
                respEscalar = EjecutarEscalar()
                If Not IsNumeric(respEscalar) Then Return "ERROR"
                If CInt(partes(0)) >= CInt(respEscalar) Then Return "SUPERA"
            End If

            If ActualizarCabecera("NumFactura=@p0", nuevoNumero) Then Return "OK"
        Catch ex As Exception
            SalvarError("ClassFactura->AsignarNumeroFacturaManualmente" & vbNewLine & ex.Message)
        End Try
        Return "ERROR"
    End Function

    ''' <summary>
    ''' "ASIGNAR" da a la factura el siguiente número del contador FACTURA. "QUITAR" se lo quita y,
    ''' si es del año en curso, lo deja en NumerosLibres para que el contador lo vuelva a dar.
    ''' </summary>
    Public Function ActualizarNumeroFactura(ByVal accion As String) As Boolean
        Dim numero As String = ""
        Dim ok As Boolean = EnTransaccion(
            Function()
                If accion = "ASIGNAR" Then
                    Dim n As Integer = ObtenerNumeroDocumento(True, "FACTURA")
                    If n < 1 Then Return False
                    numero = FormatearNumeroDocumento("FACTURA", n)
                ElseIf Not LiberarNumeroConConexion() Then
                    Return False
                End If
                Return ComandoConTransaccion("UPDATE D_FACTURAS SET NumFactura=@p0 WHERE Id=@p1", numero, entidad.Id) > 0
            End Function)
        If ok Then entidad.NumFactura = numero
        Return ok
    End Function

    ''' <summary>
    ''' Un número de factura del año en curso que se quita o se borra queda en NumerosLibres del
    ''' contador FACTURA, para que ObtenerNumeroDocumento lo vuelva a dar.
    ''' </summary>
    Private Function LiberarNumeroConConexion() As Boolean
        Dim partes As String() = entidad.NumFactura.Split("/"c)
        If partes.Length <> 2 OrElse partes(1) <> Format(Now, "yy") Then Return True
        comandoSql = "SELECT NumerosLibres FROM CONTADORES WHERE Documento=@pDocumento"
        listaParametros = New Dictionary(Of String, Object) From {{"@pDocumento", "FACTURA"}}
        Dim resp As KeyValuePair(Of Boolean, DataRow) = ObtenerRegistroConConexion(True)
        If resp.Key OrElse resp.Value Is Nothing Then Return False
        Dim libres As New List(Of String)(CStr(resp.Value("NumerosLibres")).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries))
        libres.Add(CInt(partes(0)).ToString)
        Return ComandoConTransaccion("UPDATE CONTADORES SET NumerosLibres=@p0 WHERE Documento=@p1", String.Join(";", libres), "FACTURA") > 0
    End Function

    ''' <summary>
    ''' Replaces LineasDocumento with the stored lines of entidad.Id.
    ''' </summary>
    Public Function ObtenerLineas() As Boolean
        comandoSql = "SELECT * FROM D_FACTURAS_LINEAS WHERE IdDocumento=@pIdDocumento ORDER BY Id"
        listaParametros = New Dictionary(Of String, Object) From {{"@pIdDocumento", entidad.Id}}
        tResp = EjecutarConsulta("", "", False, "")
        If tResp Is Nothing Then Return False
        entidad.LineasDocumento = tResp
        Return True
    End Function

    Public Function ObtenerListaBasesImponibles(ByVal idDocumento As Integer) As List(Of ClassBaseImponible)
        comandoSql = "SELECT Base,Porcentaje,Importe FROM D_IMPUESTOS_FACTURAS WHERE IdDocumento=@pIdDocumento ORDER BY Id"
        listaParametros = New Dictionary(Of String, Object) From {{"@pIdDocumento", idDocumento}}
        Dim t As DataTable = EjecutarConsulta("", "", False, "")
        If t Is Nothing Then Return Nothing
        Dim lista As New List(Of ClassBaseImponible)
        For Each r As DataRow In t.Rows
            Dim b As New ClassBaseImponible
            b.Base = CSng(r("Base"))
            b.Suma = b.Base
            b.Tipo = CSng(r("Porcentaje"))
            b.Impuesto = CSng(r("Importe"))
            b.Subtotal = b.Base + b.Impuesto
            lista.Add(b)
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Requiere entidad.Id. Carga cabecera, líneas, bases y titular (CONTADO si IdCliente es 0).
    ''' </summary>
    Public Function ObtenerDocumento() As Boolean
        Try
            comandoSql = "SELECT * FROM D_FACTURAS WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object) From {{"@pId", entidad.Id}}
            respObtenerRegistro = ObtenerRegistro()
            If respObtenerRegistro.Key OrElse respObtenerRegistro.Value Is Nothing Then Return False
            Dim dr As DataRow = respObtenerRegistro.Value
            For Each c As String In camposDocumento
                If c <> "PorRetencion" Then CallByName(entidad, c, CallType.Let, dr(c))
            Next
            If Not ObtenerLineas() Then Return False
            entidad.ListaBasesImponibles = ObtenerListaBasesImponibles(entidad.Id)

            entidadTitular = New ClassEntidadCliente
            If entidad.IdCliente > 0 Then
                Dim cClientes As New ClassClientes
                cClientes.entidad.Id = entidad.IdCliente
                If Not cClientes.ObtenerCliente Then Return False
                entidadTitular = cClientes.entidad
            Else
                entidadTitular.NombreRazon = "CONTADO"
            End If
        Catch ex As Exception
            SalvarError("ClassFactura->ObtenerDocumento" & vbNewLine & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Borra la factura: libera su número, devuelve el stock de sus líneas (no el de las de albarán,
    ''' cuyo albarán vuelve a quedar sin facturar), borra sus bases, sus cobros, sus apuntes de anticipo
    ''' (corrigiendo el saldo del cliente) y el bono o la tarjeta regalo que se vendió con ella. Lo
    ''' pagado con tarjeta regalo vuelve a su saldo.
    ''' </summary>
    Public Function EliminarDocumento() As Boolean
        If Not ObtenerDocumento() Then Return False
        Return EnTransaccion(
            Function()
                If ComandoConTransaccion("DELETE * FROM D_FACTURAS WHERE Id=@p0", entidad.Id) < 1 OrElse Not LiberarNumeroConConexion() Then Return False
                For Each dr As DataRow In entidad.LineasDocumento.Rows
                    If CInt(dr("IdAlbaran")) = 0 AndAlso Not MoverStock(CInt(dr("IdArticulo")), -CSng(dr("Cantidad"))) Then Return False
                    If Not MoverSaldoTarjeta(CInt(dr("IdTarjetaRegalo")), -CSng(dr("Importe"))) Then Return False
                Next
                comandoSql = "SELECT ClienteId, SUM(Debe) AS SDebe, SUM(Haber) AS SHaber FROM ANTICIPOS_CLIENTES WHERE DocumentoId=@pDocumentoId GROUP BY ClienteId"
                listaParametros = New Dictionary(Of String, Object) From {{"@pDocumentoId", entidad.Id}}
                Dim apuntes As DataTable = EjecutarConsultaConConexion(True)
                If apuntes Is Nothing Then Return False
                For Each r As DataRow In apuntes.Rows
                    If ComandoConTransaccion("UPDATE CLIENTES SET AnticipoDebe=AnticipoDebe-@p0, AnticipoHaber=AnticipoHaber-@p1 WHERE Id=@p2", CSng(r("SDebe")), CSng(r("SHaber")), r("ClienteId")) < 1 Then Return False
                Next
                Dim sqls As New List(Of String) From {
                    "DELETE * FROM D_FACTURAS_LINEAS WHERE IdDocumento=@p0",
                    "DELETE * FROM D_IMPUESTOS_FACTURAS WHERE IdDocumento=@p0",
                    "DELETE * FROM MOVIMIENTOS WHERE TipoDoc='F' AND IdDocumento=@p0",
                    "DELETE * FROM ANTICIPOS_CLIENTES WHERE DocumentoId=@p0",
                    "UPDATE D_ALBARANES SET IdFactura=0 WHERE IdFactura=@p0"}
                If UsoDeTarjetasRegalo Then sqls.Add("DELETE * FROM TARJETAS_REGALO WHERE IdFactura=@p0")
                If UsoDeBonos Then sqls.AddRange({"DELETE * FROM BONOS_DETALLE WHERE IdBono IN (SELECT Id FROM BONOS WHERE IdFactura=@p0)", "DELETE * FROM BONOS WHERE IdFactura=@p0"})
                For Each sql As String In sqls
                    If ComandoConTransaccion(sql, entidad.Id) < 0 Then Return False
                Next
                Return True
            End Function)
    End Function

    ''' <summary>
    ''' Key = Id del bono, Value = Id de la tarjeta regalo vendidos con esta factura; 0 = ninguno.
    ''' </summary>
    Public Function ComprobarFacturaDesdeBonoTarjeta() As KeyValuePair(Of Integer, Integer)
        Return New KeyValuePair(Of Integer, Integer)(IdVendidoConFactura("BONOS", UsoDeBonos), IdVendidoConFactura("TARJETAS_REGALO", UsoDeTarjetasRegalo))
    End Function

    Private Function IdVendidoConFactura(ByVal tabla As String, ByVal enUso As Boolean) As Integer
        If Not enUso Then Return 0
        comandoSql = String.Format("SELECT Id FROM {0} WHERE IdFactura=@pIdFactura", tabla)
        listaParametros = New Dictionary(Of String, Object) From {{"@pIdFactura", entidad.Id}}
        respEscalar = EjecutarEscalar()
        If IsNumeric(respEscalar) Then Return CInt(respEscalar)
        Return 0
    End Function

    ''' <summary>
    ''' False cuando la factura es un anticipo y el saldo de anticipos del cliente cc no es cero.
    ''' </summary>
    Public Function ComprobarBorrarFacturaAnticipo(ByVal cc As Integer) As Boolean
        comandoSql = "SELECT EsAnticipo FROM D_FACTURAS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From {{"@pId", entidad.Id}}
        respObtenerRegistro = ObtenerRegistro()
        If respObtenerRegistro.Key OrElse respObtenerRegistro.Value Is Nothing Then Return True
        If Not CBool(respObtenerRegistro.Value("EsAnticipo")) Then Return True
        comandoSql = "SELECT AnticipoDebe-AnticipoHaber FROM CLIENTES WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From {{"@pId", cc}}
        respEscalar = EjecutarEscalar()
        Return IsNumeric(respEscalar) AndAlso Math.Round(CSng(respEscalar), gNumDecimales) = 0
    End Function

End Class
