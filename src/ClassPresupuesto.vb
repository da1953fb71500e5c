' Keeps documents made of one header row in D_PRESUPUESTOS and detail rows in
' D_PRESUPUESTOS_LINEAS, reading them into and writing them from the shared entidad object. Every
' method puts its SQL in the inherited comandoSql and its values in listaParametros, then calls an
' inherited executor, so the two must be set together before each call. Operations that touch
' several rows open a connection with CrearConexion(True), run each statement through
' EjecutarComandoConTrasaccion, and pass a success flag to CerrarConexion so the header and lines
' change together. Single-row updates call EjecutarComando directly. Header Total and Concepto are
' always written from entidad as it stands, so callers must recompute them before a line change.
Imports System.Data.SqlClient
Public Class ClassPresupuesto
    Inherits ClassBD
    ''' <summary>
    ''' Current document state shared by every method: ObtenerDocumento fills it, the Grabar and
    ''' Actualizar methods read it, and GrabarNuevoDocumento writes back the new Id and
    ''' NumDocumento.
    ''' </summary>
    Public entidad As New ClassEntidadPresupuesto
    ''' <summary>
    ''' Customer data for the loaded document. ObtenerDocumento replaces it on each load, with
    ''' NombreRazon "CONTADO" when IdCliente is 0.
    ''' </summary>
    Public entidadTitular As New ClassEntidadCliente
    ''' <summary>
    ''' Column list and parameter list are paired by position inside INSERT ... VALUES, so both
    ''' lists must keep the same order and count. Adding a column to one without the other breaks
    ''' every insert.
    ''' </summary>
    Private ReadOnly camposDocumento As String = "Anyo, NumDocumento, Fecha, IdCliente, Cliente, NotasPrivadas, NotasPublicas, IdUsuario, Concepto, Total, PorDescuento, PorRetencion"
    Private ReadOnly valoresDocumento As String = "@pAnyo, @pNumDocumento, @pFecha, @pIdCliente, @pCliente, @pNotasPrivadas, @pNotasPublicas, @pIdUsuario, @pConcepto, @pTotal, @pPorDescuento, @pPorRetencion"
    Private ReadOnly camposLinea As String = "IdDocumento, IdArticulo, Codigo, Concepto, Cantidad, PC, PVP, Descuento, Impuesto, Importe, Detalles"
    Private ReadOnly valoresLinea As String = "@pIdDocumento, @pIdArticulo, @pCodigo, @pConcepto, @pCantidad, @pPC, @pPVP, @pDescuento, @pImpuesto, @pImporte, @pDetalles"
    ''' <summary>
    ''' Copies the grid into a fresh entidad.LineasDocumento, so GrabarNuevoDocumento can later
    ''' insert the lines without reading the grid. Returns False and logs the error if any named
    ''' cell is missing. In that case entidad.LineasDocumento keeps the rows copied before the
    ''' failure.
    ''' </summary>
    Public Function PasarLineasTabla(ByVal grid As DataGridView) As Boolean
        Try
            Dim row As System.Data.DataRow = Nothing
            Dim dtDetalle As New DataTable
            ' Clone takes only the LINEAS_PRESUPUESTO schema, without its rows, so each call
            ' starts from an empty table with the same column names used below.
            dtDetalle = DScomun.Tables("LINEAS_PRESUPUESTO").Clone

            entidad.LineasDocumento = dtDetalle
            For Each linea As DataGridViewRow In grid.Rows
                row = entidad.LineasDocumento.NewRow
                row.Item("Id") = linea.Cells("Id").Value
                row.Item("IdDocumento") = linea.Cells("IdDocumento").Value
                row.Item("IdArticulo") = linea.Cells("IdArticulo").Value
                row.Item("Codigo") = linea.Cells("Codigo").Value
                row.Item("Concepto") = linea.Cells("Concepto").Value
                ' The numeric columns take the cell's Tag, not its displayed Value. The text
                ' columns above and Detalles below take Value.
                row.Item("Cantidad") = linea.Cells("Cantidad").Tag
                row.Item("PC") = linea.Cells("PC").Tag
                row.Item("PVP") = linea.Cells("PVP").Tag
                row.Item("Descuento") = linea.Cells("Descuento").Tag
                row.Item("Impuesto") = linea.Cells("Impuesto").Tag
                row.Item("Importe") = linea.Cells("Importe").Tag
                row.Item("Detalles") = linea.Cells("Detalles").Value
                entidad.LineasDocumento.Rows.Add(row)
            Next
            Return True
        Catch ex As Exception
            SalvarError("ClassPresupuesto->PasarLineasTabla" & vbNewLine & ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Numbers, inserts the header, then inserts each row of entidad.LineasDocumento, all on one
    ''' connection. Any failure resets NumDocumento, closes with False and returns False. Only
    ''' CerrarConexion(True, True) succeeding makes the result True.
    ''' </summary>
    Public Function GrabarNuevoDocumento() As Boolean
        Dim bolRespuesta As Boolean = False
        Dim respLineas As Boolean = False
        Dim numDoc As Integer = 0
        If Not (CrearConexion(True)) Then Return bolRespuesta
        ' A result of 0 or less means no number was obtained. The document is then abandoned
        ' before anything is inserted.
        numDoc = ObtenerNumeroDocumento(True, "PRESUPUESTO")
        If numDoc > 0 Then
            entidad.NumDocumento = FormatearNumeroDocumento("PRESUPUESTO", numDoc)
        Else
            entidad.NumDocumento = ""
            CerrarConexion(True, False)
            Return bolRespuesta
        End If
        comandoSql = String.Format("INSERT INTO D_PRESUPUESTOS ({0}) VALUES ({1})", camposDocumento, valoresDocumento)
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            ' Keeps the current year from its third character on, which for a four-digit year is
            ' its last two digits.
            .Add("@pAnyo", Mid(CStr(Now.Year), 3))
            .Add("@pNumDocumento", entidad.NumDocumento)
            .Add("@pFecha", entidad.Fecha)
            .Add("@pIdCliente", entidad.IdCliente)
            .Add("@pCliente", entidad.Cliente)
            .Add("@pNotasPrivadas", entidad.NotasPrivadas)
            .Add("@pNotasPublicas", entidad.NotasPublicas)
            .Add("@pIdUsuario", entidad.IdUsuario)
            .Add("@pConcepto", entidad.Concepto)
            .Add("@pTotal", entidad.Total)
            .Add("@pPorDescuento", entidad.PorDescuento)
            .Add("@pPorRetencion", entidad.PorRetencion)
            ' In this five-argument form, a positive return is taken as the Id of the inserted
            ' header. That Id becomes the IdDocumento of every line inserted below.
            respComando = EjecutarComandoConTrasaccion(False, False, True, False, True)
        End With
        If respComando > 0 Then
            entidad.Id = respComando
        Else
            entidad.NumDocumento = ""
            CerrarConexion(True, False)
            Return bolRespuesta
        End If
        ' The IdDocumento and Id columns of the copied rows are not used. Each line is linked to
        ' the header just inserted through entidad.Id, and the database assigns its own Id.
        For Each fila As DataRow In entidad.LineasDocumento.Rows
            comandoSql = String.Format("INSERT INTO D_PRESUPUESTOS_LINEAS ({0}) VALUES ({1})", camposLinea, valoresLinea)
            listaParametros = New Dictionary(Of String, Object)
            With listaParametros
                .Add("@pIdDocumento", entidad.Id)
                .Add("@pIdArticulo", fila.Item("IdArticulo"))
                .Add("@pCodigo", fila.Item("Codigo"))
                .Add("@pConcepto", fila.Item("Concepto"))
                .Add("@pCantidad", fila.Item("Cantidad"))
                .Add("@pPC", fila.Item("PC"))
                .Add("@pPVP", fila.Item("PVP"))
                .Add("@pDescuento", fila.Item("Descuento"))
                .Add("@pImpuesto", fila.Item("Impuesto"))
                .Add("@pImporte", fila.Item("Importe"))
                .Add("@pDetalles", fila.Item("Detalles"))
                ' Lines use the three-argument form, so only success (greater than 0) is checked
                ' and no Id is read back.
                respComando = EjecutarComandoConTrasaccion(False, False, True)
            End With
            If respComando <= 0 Then
                entidad.NumDocumento = ""
                entidad.Id = 0
                CerrarConexion(True, False)
                Return bolRespuesta
            End If
        Next
        If CerrarConexion(True, True) Then bolRespuesta = True
        Return bolRespuesta
    End Function
    ''' <summary>
    ''' Returns a code naming the first problem found, or Nothing when the document can be saved.
    ''' Lines are checked first, so a document with no lines and no customer returns "NO LINEAS".
    ''' </summary>
    Public Function ComprobarDocumento() As String
        If entidad.LineasDocumento.Rows.Count = 0 Then Return "NO LINEAS"
        If entidad.IdCliente = 0 Then Return "NO CLIENTE"
        Return Nothing
    End Function
    ''' <summary>
    ''' Replaces entidad.LineasDocumento with the stored lines of entidad.Id. Returns False and
    ''' leaves the previous lines when the query yields Nothing.
    ''' </summary>
    Public Function ObtenerLineas() As Boolean
        comandoSql = "SELECT * FROM D_PRESUPUESTOS_LINEAS WHERE IdDocumento=@pIdDocumento"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pIdDocumento", entidad.Id)
        tResp = New DataTable
        Using tResp
            tResp = EjecutarConsulta()
            If tResp Is Nothing Then
                Return False
            Else
                entidad.LineasDocumento = tResp
                Return True
            End If
        End Using
    End Function
    ''' <summary>
    ''' Deletes one line, then writes entidad.Total and entidad.Concepto to the header. The caller
    ''' must already have recalculated those values without the removed line. If the delete touches
    ''' no row, the header is not updated and False is returned.
    ''' </summary>
    Public Function EliminarLinea(ByVal linea As ClassEntidadLinea) As Boolean
        Dim bolRespuesta As Boolean = False
        Dim bolTotal As Boolean = False
        If Not (CrearConexion(True)) Then Return bolRespuesta
        comandoSql = "DELETE * FROM D_PRESUPUESTOS_LINEAS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", linea.Id)
        respComando = EjecutarComandoConTrasaccion()
        If respComando > 0 Then
            comandoSql = "UPDATE D_PRESUPUESTOS SET Total=@pTotal, Concepto=@pConcepto"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pTotal", entidad.Total)
            listaParametros.Add("@pConcepto", entidad.Concepto)
            comandoSql += " WHERE Id=@pId"
            listaParametros.Add("@pId", entidad.Id)
            respComando = EjecutarComandoConTrasaccion()
            If respComando > 0 Then bolTotal = True
        End If
        ' bolTotal is True only when both statements changed a row. It is passed on so that a
        ' partial result is not kept.
        If CerrarConexion(True, bolTotal) Then
            If bolTotal Then bolRespuesta = True
        End If
        Return bolRespuesta
    End Function
    Public Function ActualizarTotal(ByVal cliente As Boolean, ByVal descuento As Boolean) As Boolean
        Dim bolRespuesta As Boolean = False
        Try
            listaParametros = New Dictionary(Of String, Object)
            comandoSql = "UPDATE D_PRESUPUESTOS SET Total=@pTotal"
            listaParametros.Add("@pTotal", entidad.Total)
            If descuento Then
                comandoSql += ", PorDescuento=@pPorDescuento"
                listaParametros.Add("@pPorDescuento", entidad.PorDescuento)
            End If
            If cliente Then
                comandoSql += ", IdCliente=@pIdCliente, Cliente=@pCliente"
                listaParametros.Add("@pIdCliente", entidad.IdCliente)
                listaParametros.Add("@pCliente", entidad.Cliente)
            End If
            comandoSql += " WHERE Id=@pId"
            listaParametros.Add("@pId", entidad.Id)
            ' Runs without CrearConexion or a transaction, unlike the line methods.
            respComando = EjecutarComando()
            If respComando > 0 Then bolRespuesta = True
        Catch ex As Exception
            SalvarError("ClassPresupuesto->ActualizarTotal" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try
        Return bolRespuesta
    End Function
    ''' <summary>
    ''' Writes only entidad.IdUsuario to the header of entidad.Id. Returns True when at least one
    ''' row changed.
    ''' </summary>
    Public Function ActualizarUsuario() As Boolean
        Dim bolRespuesta As Boolean = False
        Try
            comandoSql = "UPDATE D_PRESUPUESTOS SET IdUsuario=@pIdUsuario WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pIdUsuario", entidad.IdUsuario)
            listaParametros.Add("@pId", entidad.Id)
            respComando = EjecutarComando()
            If respComando > 0 Then bolRespuesta = True
        Catch ex As Exception
            SalvarError("ClassPresupuesto->ActualizarUsuario" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try
        Return bolRespuesta
    End Function
    ''' <summary>
    ''' Inserts the line and rewrites the header Total and Concepto on one connection. Returns the
    ''' new line Id, or 0 when the insert, the header update, an exception or closing the connection
    ''' fails.
    ''' </summary>
    Public Function InsertarLinea(ByVal cLinea As ClassEntidadLinea) As Integer
        Dim intRespuesta As Integer = 0
        Dim bolTotal As Boolean = False
        Try
            If Not (CrearConexion(True)) Then Return intRespuesta
            comandoSql = String.Format("INSERT INTO D_PRESUPUESTOS_LINEAS ({0}) VALUES ({1})", camposLinea, valoresLinea)
            listaParametros = New Dictionary(Of String, Object)
            With listaParametros
                .Add("@pIdDocumento", entidad.Id)
                .Add("@pIdArticulo", cLinea.IdArticulo)
                .Add("@pCodigo", cLinea.Codigo)
                .Add("@pConcepto", cLinea.Concepto)
                .Add("@pCantidad", cLinea.Cantidad)
                .Add("@pPC", cLinea.PC)
                .Add("@pPVP", cLinea.PVP)
                .Add("@pDescuento", cLinea.Descuento)
                .Add("@pImpuesto", cLinea.Impuesto)
                .Add("@pImporte", cLinea.Importe)
                .Add("@pDetalles", cLinea.Detalles)
                ' Same five-argument form as the header insert: a positive return is the new
                ' line's Id.
                respComando = EjecutarComandoConTrasaccion(False, False, True, False, True)
            End With
            If respComando > 0 Then
                intRespuesta = respComando
            End If
            If intRespuesta > 0 Then
                comandoSql = "UPDATE D_PRESUPUESTOS SET Total=@pTotal, Concepto=@pConcepto"
                listaParametros = New Dictionary(Of String, Object)
                listaParametros.Add("@pTotal", entidad.Total)
                listaParametros.Add("@pConcepto", entidad.Concepto)
                comandoSql += " WHERE Id=@pId"
                listaParametros.Add("@pId", entidad.Id)
                respComando = EjecutarComandoConTrasaccion()
                If respComando > 0 Then
                    bolTotal = True
                Else
                    intRespuesta = 0
                    bolTotal = False
                End If
            End If
        Catch ex As Exception
            SalvarError("ClassPresupuesto->InsertarLinea" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try
        ' After an exception bolTotal is still False, so the connection is closed with False and 0
        ' is returned.
        If Not (CerrarConexion(True, bolTotal)) Then intRespuesta = 0
        Return intRespuesta
    End Function
    Public Function ActualizarLinea(ByVal cLinea As ClassEntidadLinea, ByVal cLineaOld As ClassEntidadLinea) As Boolean
        Dim bolRespuesta As Boolean = False
        Dim bolTotal As Boolean = False
        Dim bolConcepto As Boolean = False
        Dim bolImporte As Boolean = False
        Try
            comandoSql = ""
            listaParametros = New Dictionary(Of String, Object)
            If DetectarCambioEnLinea("IdArticulo", cLinea, cLineaOld) Then
                comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET IdArticulo=@pIdArticulo"
                listaParametros.Add("@pIdArticulo", cLinea.IdArticulo)
            End If
            If DetectarCambioEnLinea("Codigo", cLinea, cLineaOld) Then
                ' Each block either starts the statement or appends a comma separator. Because of
                ' that, the blocks can be reordered or removed without breaking the SQL syntax.
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " Codigo=@pCodigo"
                listaParametros.Add("@pCodigo", cLinea.Codigo)
            End If
            If DetectarCambioEnLinea("Concepto", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " Concepto=@pConcepto"
                bolConcepto = True
                listaParametros.Add("@pConcepto", cLinea.Concepto)
            End If
            If DetectarCambioEnLinea("Cantidad", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " Cantidad=@pCantidad"
                bolImporte = True
                listaParametros.Add("@pCantidad", cLinea.Cantidad)
            End If
            If DetectarCambioEnLinea("PC", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " PC=@pPC"
                listaParametros.Add("@pPC", cLinea.PC)
            End If
            If DetectarCambioEnLinea("PVP", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " PVP=@pPVP"
                bolImporte = True
                listaParametros.Add("@pPVP", cLinea.PVP)
            End If
            If DetectarCambioEnLinea("Descuento", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql += "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " Descuento=@pDescuento"
                bolImporte = True
                listaParametros.Add("@pDescuento", cLinea.Descuento)
            End If
            If DetectarCambioEnLinea("Impuesto", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " Impuesto=@pImpuesto"
                bolImporte = True
                listaParametros.Add("@pImpuesto", cLinea.Impuesto)
            End If
            If DetectarCambioEnLinea("Detalles", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(comandoSql) Then
                    comandoSql = "UPDATE D_PRESUPUESTOS_LINEAS SET"
                Else
                    comandoSql += " ,"
                End If
                comandoSql += " Detalles=@pDetalles"
                listaParametros.Add("@pDetalles", cLinea.Detalles)
            End If
            ' A non-empty comandoSql means at least one field changed. Only then is a connection
            ' opened and the line updated.
            If Not String.IsNullOrEmpty(comandoSql) Then
                If bolImporte Then
                    comandoSql += " ,Importe=@pImporte"
                    listaParametros.Add("@pImporte", cLinea.Importe)
                End If
                comandoSql += " WHERE Id=@pId"
                listaParametros.Add("@pId", cLinea.Id)
                ' Returning here skips CerrarConexion, since no connection was opened.
                If Not (CrearConexion(True)) Then Return bolRespuesta
                respComando = EjecutarComandoConTrasaccion()
                If respComando > 0 Then bolRespuesta = True
                If bolRespuesta Then
                    ' The header is updated when an amount or the line's Concepto changed. When it
                    ' is, Concepto is sent along only if the line's Concepto also changed.
                    If bolImporte OrElse bolConcepto Then
                        listaParametros = New Dictionary(Of String, Object)
                        comandoSql = "UPDATE D_PRESUPUESTOS SET Total=@pTotal"
                        listaParametros.Add("@pTotal", entidad.Total)
                        If bolConcepto Then
                            comandoSql += ", Concepto=@pConcepto"
                            listaParametros.Add("@pConcepto", entidad.Concepto)
                        End If
                        comandoSql += " WHERE Id=@pId"
                        listaParametros.Add("@pId", entidad.Id)
                        respComando = EjecutarComandoConTrasaccion()
                        If respComando > 0 Then
                            bolTotal = True
                        Else
                            bolRespuesta = False
                            bolTotal = False
                        End If
                    Else
                        ' With no amount or Concepto change, only the line update needs committing.
                        bolTotal = True
                    End If
                End If
                ' bolTotal is passed as the success flag. If the line update failed, bolTotal
                ' stays False, and a failed header update also sets it to False.
                If Not (CerrarConexion(True, bolTotal)) Then bolRespuesta = False

            Else
                ' An unchanged line reports success without touching the database.
                If bolConcepto Then
                    comandoSql = "UPDATE D_PRESUPUESTOS SET Concepto=@pConcepto WHERE Id=@pId"
                    listaParametros = New Dictionary(Of String, Object)
                    listaParametros.Add("@pConcepto", entidad.Concepto)
                    listaParametros.Add("@pId", entidad.Id)
                    respComando = EjecutarComando()
                    If respComando > 0 Then
                        bolRespuesta = True
                    End If
                Else
                    bolRespuesta = True
                End If
            End If

        Catch ex As Exception
            SalvarError("ClassPresupuesto->ActualizarLinea" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try
        Return bolRespuesta
    End Function
    ''' <summary>
    ''' Compares one named field of the two lines. Any name not listed returns False. For the string
    ''' fields, Visual Basic's &lt;&gt; treats Nothing and an empty string as equal, so that
    ''' difference is not reported as a change.
    ''' </summary>
    Private Function DetectarCambioEnLinea(ByVal aComprobar As String, ByVal cLinea As ClassEntidadLinea, ByVal cLineaOld As ClassEntidadLinea) As Boolean
        Select Case aComprobar
            Case "IdArticulo"
                If cLinea.IdArticulo <> cLineaOld.IdArticulo Then Return True
            Case "Codigo"
                If cLinea.Codigo <> cLineaOld.Codigo Then Return True
            Case "Concepto"
                If cLinea.Concepto <> cLineaOld.Concepto Then Return True
            Case "Cantidad"
                If cLinea.Cantidad <> cLineaOld.Cantidad Then Return True
            Case "PC"
                If cLinea.PC <> cLineaOld.PC Then Return True
            Case "PVP"
                If cLinea.PVP <> cLineaOld.PVP Then Return True
            Case "Descuento"
                If cLinea.Descuento <> cLineaOld.Descuento Then Return True
            Case "Impuesto"
                If cLinea.Impuesto <> cLineaOld.Impuesto Then Return True
            Case "Detalles"
                If cLinea.Detalles <> cLineaOld.Detalles Then Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Rewrites both note fields from entidad in one statement, without a transaction or Try. An
    ''' exception from EjecutarComando reaches the caller.
    ''' </summary>
    Public Function ActualizarNotas() As Boolean
        comandoSql = "UPDATE D_PRESUPUESTOS SET NotasPrivadas=@pNotasPrivadas, NotasPublicas=@pNotasPublicas WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pNotasPrivadas", entidad.NotasPrivadas)
        listaParametros.Add("@pNotasPublicas", entidad.NotasPublicas)
        listaParametros.Add("@pId", entidad.Id)
        respComando = EjecutarComando()
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Loads the header of entidad.Id, its lines and its customer. Returns False if any step fails.
    ''' The lines are read before the header fields are copied, so when loading the lines fails,
    ''' entidad keeps its previous header values.
    ''' </summary>
    Public Function ObtenerDocumento() As Boolean
        Try
            comandoSql = "SELECT * FROM D_PRESUPUESTOS WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pId", entidad.Id)
            respObtenerRegistro = ObtenerRegistro()
            ' A True Key marks a failed query. A Nothing Value marks that no header has this Id.
            If respObtenerRegistro.Key Then Return False
            drRegistro = respObtenerRegistro.Value
            If drRegistro Is Nothing Then Return False
            If Not (ObtenerLineas()) Then Return False
            With entidad
                ' CStr, CInt, CDate and CSng throw on a DBNull column. The Catch below then logs
                ' the error and returns False, and entidad may be left partly filled.
                .Anyo = CStr(drRegistro.Item("Anyo"))
                .NumDocumento = CStr(drRegistro.Item("NumDocumento"))
                .Fecha = CDate(drRegistro.Item("Fecha"))
                .IdCliente = CInt(drRegistro.Item("IdCliente"))
                .Cliente = CStr(drRegistro.Item("Cliente"))
                .NotasPrivadas = CStr(drRegistro.Item("NotasPrivadas"))
                .NotasPublicas = CStr(drRegistro.Item("NotasPublicas"))
                .IdUsuario = CInt(drRegistro.Item("IdUsuario"))
                .Concepto = CStr(drRegistro.Item("Concepto"))
                .Total = CSng(drRegistro.Item("Total"))
                .PorDescuento = CSng(drRegistro.Item("PorDescuento"))
                .PorRetencion = CSng(drRegistro.Item("PorRetencion"))
            End With
            entidadTitular = New ClassEntidadCliente
            If entidad.IdCliente > 0 Then 'Si tiene titular, obtener datos de este
                Dim objClientes As New ClassClientes
                objClientes.entidad.Id = entidad.IdCliente
                ' A failure to load the customer returns False even though entidad already holds
                ' the new header and lines.
                If Not (objClientes.ObtenerCliente) Then Return False
                entidadTitular = objClientes.entidad
            Else
                entidadTitular.NombreRazon = "CONTADO"
            End If
        Catch ex As Exception
            SalvarError("ClassPresupuesto->ObtenerDocumento" & vbNewLine & ex.Message)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Deletes the header and then its lines in one transaction. The commit happens only if the
    ''' header delete returns more than zero and the lines delete does not return less than zero.
    ''' </summary>
    Public Function EliminarDocumento() As Boolean
        Dim bolRespuesta As Boolean = False
        Dim bolTotal As Boolean = False
        If Not (CrearConexion(True)) Then Return bolRespuesta
        comandoSql = "DELETE * FROM D_PRESUPUESTOS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", entidad.Id)
        respComando = EjecutarComandoConTrasaccion()
        If respComando > 0 Then
            bolTotal = True
        End If
        If bolTotal Then
            comandoSql = "DELETE * FROM D_PRESUPUESTOS_LINEAS WHERE IdDocumento=@pIdDocumento"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pIdDocumento", entidad.Id)
            respComando = EjecutarComandoConTrasaccion()
            ' A document with no lines deletes 0 line rows. 0 is not below zero, so it still
            ' counts as success.
            If respComando < 0 Then bolTotal = False
        End If
        If CerrarConexion(True, bolTotal) Then
            If bolTotal Then bolRespuesta = True
        End If
        Return bolRespuesta
    End Function
    ''' <summary>
    ''' Returns the stored line with this Id, or Nothing when the query fails or finds no row. Only
    ''' the fields copied below are filled in.
    ''' </summary>
    Public Function ObtenerLinea(ByVal idLinea As Integer) As ClassEntidadLinea
        comandoSql = "SELECT * FROM D_PRESUPUESTOS_LINEAS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", idLinea)
        respObtenerRegistro = ObtenerRegistro()
        If respObtenerRegistro.Key Then Return Nothing
        drRegistro = respObtenerRegistro.Value
        If drRegistro Is Nothing Then Return Nothing
        Dim cLinea As New ClassEntidadLinea
        With cLinea
            .IdArticulo = CInt(drRegistro.Item("IdArticulo"))
            .Codigo = CStr(drRegistro.Item("Codigo"))
            .Concepto = CStr(drRegistro.Item("Concepto"))
            ' CInt rounds to the nearest integer, with halves going to the even number, so a
            ' stored quantity of 2.5 becomes 2 and 3.5 becomes 4.
            .Cantidad = CInt(drRegistro.Item("Cantidad"))
            .PC = CSng(drRegistro.Item("PC"))
            .PVP = CSng(drRegistro.Item("PVP"))
            .Descuento = CSng(drRegistro.Item("Descuento"))
            .Impuesto = CSng(drRegistro.Item("Impuesto"))
            .Importe = CSng(drRegistro.Item("Importe"))
            .Detalles = CStr(drRegistro.Item("Detalles"))
        End With
        Return cLinea
    End Function
End Class
