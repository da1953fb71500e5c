''' <summary>
''' Acceso a datos de los bonos: cabecera en BONOS y líneas en BONOS_DETALLE. Bono debe
''' asignarse antes de llamar a cualquier método, como Tarjeta en ClassTarjetaRegalo.
''' </summary>
Public Class ClassBonos
    Inherits ClassBD

    Public Property Bono As ClassEntidadBono

    ''' <summary>
    ''' Graba la cabecera con un número nuevo del contador BONO y cada fila de Bono.Detalle. El Id
    ''' de cada línea grabada queda en su fila, para enlazarla con la línea de la factura.
    ''' </summary>
    Public Function GrabarBono() As Boolean
        Dim ok As Boolean = False
        If Not CrearConexion(True) Then Return False
        Dim ndoc As Integer = ObtenerNumeroDocumento(True, "BONO")
        If ndoc > 0 Then
            Bono.NumBono = FormatearNumeroDocumento("BONO", ndoc)
            comandoSql = "INSERT INTO BONOS (NumBono,IdCliente,Concepto,Importe,Fecha,IdFactura) VALUES (@pNumBono,@pIdCliente,@pConcepto,@pImporte,@pFecha,@pIdFactura)"
            listaParametros = New Dictionary(Of String, Object) From
                {{"@pNumBono", Bono.NumBono},
                 {"@pIdCliente", Bono.IdCliente},
                 {"@pConcepto", Bono.Concepto},
                 {"@pImporte", Bono.Importe},
                 {"@pFecha", Bono.Fecha},
                 {"@pIdFactura", Bono.IdFactura}}
            respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
            If respComando > 0 Then
                Bono.Id = respComando
                ok = True
                For Each r As DataRow In Bono.Detalle.Rows
                    comandoSql = "INSERT INTO BONOS_DETALLE (IdBono,IdArticulo,Concepto,Cantidad,Importe) VALUES (@pIdBono,@pIdArticulo,@pConcepto,@pCantidad,@pImporte)"
                    listaParametros = New Dictionary(Of String, Object) From
                        {{"@pIdBono", Bono.Id},
                         {"@pIdArticulo", r("IdArticulo")},
                         {"@pConcepto", r("Concepto")},
                         {"@pCantidad", r("Cantidad")},
                         {"@pImporte", r("Importe")}}
                    respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
                    If respComando <= 0 Then
                        ok = False
                        Exit For
                    End If
                    r("IdBono") = Bono.Id
                    r("Id") = respComando
                Next
            End If
        End If
        If Not CerrarConexion(True, ok) Then ok = False
        If Not ok Then Bono.Id = 0
        Return ok
    End Function

    ''' <summary>
    ''' Borra el bono y sus líneas. Devuelve las filas de cabecera borradas.
    ''' </summary>
    Public Function BorrarBono() As Integer
        comandoSql = "DELETE * FROM BONOS_DETALLE WHERE IdBono=@pIdBono"
        listaParametros = New Dictionary(Of String, Object) From {{"@pIdBono", Bono.Id}}
        If EjecutarComando(False, "") < 0 Then Return 0
        comandoSql = "DELETE * FROM BONOS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From {{"@pId", Bono.Id}}
        Return EjecutarComando(False, "")
    End Function

    Public Function ActualizarBonoIdFactura() As Integer
        comandoSql = "UPDATE BONOS SET IdFactura=@pIdFactura WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pIdFactura", Bono.IdFactura},
             {"@pId", Bono.Id}}
        Return EjecutarComando(False, "")
    End Function

    ''' <summary>
    ''' Un bono está en uso cuando alguna línea de factura consume una de sus líneas
    ''' (ContraIdBonoDetalle). Un fallo de lectura también responde True.
    ''' </summary>
    Public Function BonoEnUso() As Boolean
        comandoSql = "SELECT COUNT(Id) FROM D_FACTURAS_LINEAS WHERE ContraIdBonoDetalle IN (SELECT Id FROM BONOS_DETALLE WHERE IdBono=@pIdBono)"
        listaParametros = New Dictionary(Of String, Object) From {{"@pIdBono", Bono.Id}}
        respEscalar = EjecutarEscalar()
        If respEscalar IsNot Nothing AndAlso IsNumeric(respEscalar) Then
            Return CInt(respEscalar) > 0
        End If
        Return True
    End Function

    ''' <summary>
    ''' Busca el bono por Bono.NumBono y llena su Id y su IdCliente. Devuelve sus líneas con lo ya
    ''' consumido de cada una (Consumido, nulo si nada), o Nothing si no existe o no se pudo leer.
    ''' </summary>
    Public Function ObtenerBonoDetalle() As DataTable
        comandoSql = "SELECT D.Id, D.IdBono, D.Concepto, D.Cantidad, B.IdCliente, (SELECT SUM(L.Cantidad) FROM D_FACTURAS_LINEAS AS L WHERE L.ContraIdBonoDetalle=D.Id) AS Consumido FROM BONOS AS B INNER JOIN BONOS_DETALLE AS D ON D.IdBono=B.Id WHERE B.NumBono=@pNumBono ORDER BY D.Id"
        listaParametros = New Dictionary(Of String, Object) From {{"@pNumBono", Bono.NumBono}}
        tResp = EjecutarConsulta("", "", False, "")
        If tResp Is Nothing OrElse tResp.Rows.Count = 0 Then Return Nothing
        Bono.Id = CInt(tResp.Rows(0)("IdBono"))
        Bono.IdCliente = CInt(tResp.Rows(0)("IdCliente"))
        Return tResp
    End Function

    ''' <summary>
    ''' Bonos con unidades pendientes de consumir.
    ''' </summary>
    Public Function ObtenerBonosActivos() As DataTable
        comandoSql = "SELECT * FROM V_BONOS WHERE Pendiente>@pPendiente"
        listaParametros = New Dictionary(Of String, Object) From {{"@pPendiente", 0}}
        Return EjecutarConsulta("", "", False, "")
    End Function

End Class
