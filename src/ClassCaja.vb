''' <summary>
''' Cierres de caja. Sin idCierre trabaja con los movimientos del TPV idTPV aún sin cerrar
''' (IdCierre=0); con idCierre, con los del cierre indicado. Los resultados quedan en dsBD.
''' </summary>
Public Class ClassCaja
    Inherits ClassBD

    Public idCierre As Integer = 0
    Public idTPV As Integer = 0
    ''' <summary>
    ''' Día de las aplicaciones de anticipo que se muestran. Hoy para la caja abierta.
    ''' </summary>
    Public fecha As Date = CDate(Now.ToShortDateString)
    Public numeroCajaTxt As String = ""

    ''' <summary>
    ''' Filtro común: el cierre indicado o los movimientos pendientes del TPV.
    ''' </summary>
    Private Function Filtro() As String
        listaParametros = New Dictionary(Of String, Object)
        If idCierre > 0 Then
            listaParametros.Add("@pIdCierre", idCierre)
            Return " WHERE IdCierre=@pIdCierre"
        End If
        listaParametros.Add("@pIdTPV", idTPV)
        listaParametros.Add("@pIdCierre", 0)
        Return " WHERE (IdTPV=@pIdTPV) AND (IdCierre=@pIdCierre)"
    End Function

    Public Function ObtenerMovimientos() As Boolean
        comandoSql = "SELECT * FROM MOVIMIENTOS" & Filtro()
        Return EjecutarConsulta("LOCAL", "MOVIMIENTOS_CIERRE") IsNot Nothing
    End Function

    Public Function ObtenerDocumentosVentas() As Boolean
        comandoSql = "SELECT * FROM V_MOVIMIENTOS_VENTAS" & Filtro()
        Return EjecutarConsulta("LOCAL", "V_MOVIMIENTOS_VENTAS") IsNot Nothing
    End Function

    Public Function ObtenerDocumentosCompras() As Boolean
        comandoSql = "SELECT * FROM V_MOVIMIENTOS_COMPRAS" & Filtro()
        Return EjecutarConsulta("LOCAL", "V_MOVIMIENTOS_COMPRAS") IsNot Nothing
    End Function

    Public Function ObtenerAplicacionesAnticipo() As Boolean
        comandoSql = "SELECT * FROM V_APLICACIONES_ANTICIPO WHERE (TPVId=@pTPVId) AND (Fecha>=@pDesde) AND (Fecha<@pHasta)"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pTPVId", idTPV},
             {"@pDesde", fecha.Date},
             {"@pHasta", fecha.Date.AddDays(1)}}
        Return EjecutarConsulta("LOCAL", "V_APLICACIONES_ANTICIPO") IsNot Nothing
    End Function

    ''' <summary>
    ''' Graba el cierre con un número del contador CAJA, un total por forma de pago (una columna de
    ''' CIERRES por cada forma), marca con su Id los movimientos pendientes del TPV y deja
    ''' fondoFinal como fondo del TPV.
    ''' </summary>
    Public Function CerrarCaja(importeVentas As Single, importeCompras As Single, cajaFinal As Single, listaImportesPorForma As Hashtable, fondo As Single, fondoFinal As Single) As Boolean
        Dim ok As Boolean = False
        If Not CrearConexion(True) Then Return False
        Dim ndoc As Integer = ObtenerNumeroDocumento(True, "CAJA")
        If ndoc > 0 Then
            numeroCajaTxt = FormatearNumeroDocumento("CAJA", ndoc)
            Dim campos As String = "Numero,Fecha,IdTPV,IdUsuario,FondoInicial,FondoFinal,TotalVentas,TotalGastos,TotalCaja,Verificado"
            Dim valores As String = "@pNumero,@pFecha,@pIdTPV,@pIdUsuario,@pFondoInicial,@pFondoFinal,@pTotalVentas,@pTotalGastos,@pTotalCaja,@pVerificado"
            listaParametros = New Dictionary(Of String, Object) From
                {{"@pNumero", numeroCajaTxt},
                 {"@pFecha", Now},
                 {"@pIdTPV", idTPV},
                 {"@pIdUsuario", UsuarioApp.Id},
                 {"@pFondoInicial", fondo},
                 {"@pFondoFinal", fondoFinal},
                 {"@pTotalVentas", importeVentas},
                 {"@pTotalGastos", importeCompras},
                 {"@pTotalCaja", cajaFinal},
                 {"@pVerificado", False}}
            Dim n As Integer = 0
            For Each forma As DictionaryEntry In listaImportesPorForma
                n += 1
                campos &= String.Format(",[{0}]", CStr(forma.Key).Replace("[", "").Replace("]", ""))
                valores &= ",@pForma" & n
                listaParametros.Add("@pForma" & n, forma.Value)
            Next
            comandoSql = String.Format("INSERT INTO CIERRES ({0}) VALUES ({1})", campos, valores)
            respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
            If respComando > 0 Then
                Dim nuevoId As Integer = respComando
                comandoSql = "UPDATE MOVIMIENTOS SET IdCierre=@pNuevo WHERE (IdTPV=@pIdTPV) AND (IdCierre=@pIdCierre)"
                listaParametros = New Dictionary(Of String, Object) From
                    {{"@pNuevo", nuevoId}, {"@pIdTPV", idTPV}, {"@pIdCierre", 0}}
                If EjecutarComandoConTrasaccion(False, False, True, False, False, "") >= 0 Then
                    comandoSql = "UPDATE TPVS SET Fondo=@pFondo WHERE Id=@pId"
                    listaParametros = New Dictionary(Of String, Object) From
                        {{"@pFondo", fondoFinal}, {"@pId", idTPV}}
                    If EjecutarComandoConTrasaccion(False, False, True, False, False, "") >= 0 Then
                        idCierre = nuevoId
                        ok = True
                    End If
                End If
            End If
        End If
        If Not CerrarConexion(True, ok) Then ok = False
        Return ok
    End Function

    ''' <summary>
    ''' Da el visto bueno al cierre idCierre.
    ''' </summary>
    Public Function Verificar() As Boolean
        comandoSql = "UPDATE CIERRES SET Verificado=@pVerificado WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pVerificado", True}, {"@pId", idCierre}}
        Return EjecutarComando() > 0
    End Function

    ''' <summary>
    ''' Cierres entre las dos fechas, ambos días incluidos, en dsBD.Tables("V_CIERRES").
    ''' </summary>
    Public Function ObtenerListadoCierres(desde As Date, hasta As Date) As Boolean
        comandoSql = "SELECT * FROM V_CIERRES WHERE (Fecha>=@pDesde) AND (Fecha<@pHasta) ORDER BY Fecha"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pDesde", desde.Date},
             {"@pHasta", hasta.Date.AddDays(1)}}
        Return EjecutarConsulta("LOCAL", "V_CIERRES") IsNot Nothing
    End Function

End Class
