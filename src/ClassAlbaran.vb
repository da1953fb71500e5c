''' <summary>
''' Saves and edits delivery notes, keeping article stock in ALMACEN in step with them. The header
''' goes to D_ALBARANES and the lines go to D_ALBARANES_LINEAS. Every method reads the shared
''' entidad instance and sets the inherited comandoSql and listaParametros fields, so each step must
''' rebuild both before it runs a statement. The multi-step writes (new document, insert, edit or
''' delete a line, delete the document) open one connection with CrearConexion and run each
''' statement through EjecutarComandoConTrasaccion. They send stock changes through
''' ActualizaStockConConexion on that same connection and end with CerrarConexion, whose second
''' argument carries whether every step succeeded. A positive line quantity takes stock out, a
''' negative one puts it back, and removing or replacing a line reverses that effect.
''' </summary>
Public Class ClassAlbaran
    Inherits ClassBD

    ''' <summary>
    ''' Current document, shared by every method. Its Id selects the rows to read, update or delete.
    ''' Its Total, Concepto and other fields are written to the database as they stand, so callers
    ''' must set or recalculate them before calling a saving method.
    ''' </summary>
    Public entidad As New ClassEntidadAlbaran
    ''' <summary>
    ''' Customer data for the document. ObtenerDocumento replaces it either with the customer loaded
    ''' through ClassClientes or with a blank instance whose NombreRazon is CONTADO when IdCliente
    ''' is 0.
    ''' </summary>
    Public entidadTitular As New ClassEntidadCliente
    ''' <summary>
    ''' Column list for the header INSERT. It pairs by position with valoresDocumento, so a column
    ''' added here needs a placeholder at the same position there and a key with that name in the
    ''' parameter dictionary.
    ''' </summary>
    Private ReadOnly camposDocumento As String = "Anyo, NumDocumento, Fecha, IdCliente, Cliente, NotasPrivadas, NotasPublicas, IdUsuario, Concepto, Total, PorDescuento, PorRetencion, IdFactura"

    Private ReadOnly valoresDocumento As String = "@pAnyo, @pNumDocumento, @pFecha, @pIdCliente, @pCliente, @pNotasPrivadas, @pNotasPublicas, @pIdUsuario, @pConcepto, @pTotal, @pPorDescuento, @pPorRetencion, @pIdFactura"

    ''' <summary>
    ''' Column list for line INSERTs, paired by position with valoresLinea. The line Id is not part
    ''' of it; InsertarLinea takes the new Id from the command result instead.
    ''' </summary>
    Private ReadOnly camposLinea As String = "IdDocumento, IdArticulo, Codigo, Concepto, Cantidad, PC, PVP, Descuento, Impuesto, Importe, Detalles"

    Private ReadOnly valoresLinea As String = "@pIdDocumento, @pIdArticulo, @pCodigo, @pConcepto, @pCantidad, @pPC, @pPVP, @pDescuento, @pImpuesto, @pImporte, @pDetalles"

    ''' <summary>
    ''' Replaces entidad.LineasDocumento with the grid's rows so that GrabarNuevoDocumento can
    ''' insert them. It returns True after copying every row. On an exception the error is logged
    ''' and False is returned, and the table keeps the rows copied up to that point.
    ''' </summary>
    Public Function PasarLineasTabla(ByVal grid As DataGridView) As Boolean
        Try
            Dim dr As DataRow = Nothing
            Dim tLineas As New DataTable

            ' DataTable.Clone copies the LINEAS_ALBARAN columns and their types without any data,
            ' so the new table starts empty and each grid row maps to one DataRow by column name.
            tLineas = DScomun.Tables("LINEAS_ALBARAN").Clone
            entidad.LineasDocumento = tLineas

            For Each row As DataGridViewRow In grid.Rows
                dr = entidad.LineasDocumento.NewRow
                dr.Item("Id") = row.Cells("Id").Value
                dr.Item("IdDocumento") = row.Cells("IdDocumento").Value
                dr.Item("IdArticulo") = row.Cells("IdArticulo").Value
                dr.Item("Codigo") = row.Cells("Codigo").Value
                dr.Item("Concepto") = row.Cells("Concepto").Value
                ' The numeric fields (Cantidad, PC, PVP, Descuento, Impuesto, Importe) are read
                ' from the cell Tag rather than from the displayed Value. The grid therefore has
                ' to keep the raw number in Tag for these columns, while the text columns come
                ' from Value.
                dr.Item("Cantidad") = row.Cells("Cantidad").Tag
                dr.Item("PC") = row.Cells("PC").Tag
                dr.Item("PVP") = row.Cells("PVP").Tag
                dr.Item("Descuento") = row.Cells("Descuento").Tag
                dr.Item("Impuesto") = row.Cells("Impuesto").Tag
                dr.Item("Importe") = row.Cells("Importe").Tag
                dr.Item("Detalles") = row.Cells("Detalles").Value

                entidad.LineasDocumento.Rows.Add(dr)
            Next

            Return True

        Catch ex As Exception
            SalvarError("ClassAlbaran->PasarLineasTabla" & vbNewLine & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Inserta el documento (cabecera) y las líneas en la BD.
    ''' </summary>
    ''' <returns>True = todo bien, false=ocurrió un error</returns>
    Public Function GrabarNuevoDocumento() As Boolean
        Dim isOK As Boolean = False
        Dim newNumero As Integer = 0

        ' The connection opens in transaction mode so that numbering, the header, every line and
        ' every stock change share one connection. Every failure path below clears NumDocumento
        ' and closes with False as the second argument.
        If CrearConexion(True, True, Nothing) = False Then
            Return isOK
        End If

        ' The next number is obtained on the open connection. A result of 0 or less means no
        ' number was produced, and the save stops before any insert runs.
        newNumero = ObtenerNumeroDocumento(True, "ALBARAN")
        If newNumero > 0 Then
            entidad.NumDocumento = FormatearNumeroDocumento("ALBARAN", newNumero)
        Else
            entidad.NumDocumento = ""
            CerrarConexion(True, False) 'ocurrió algún error
            Return isOK
        End If

        'insertar el documento
        comandoSql = String.Format("INSERT INTO D_ALBARANES ({0}) VALUES ({1})", camposDocumento, valoresDocumento)

        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            ' Anyo stores the current year from its third character onward, which for a four-digit
            ' year is its last two digits.
            .Add("@pAnyo", Mid(Now.Year, 3))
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
            .Add("@pIdAlbaran", entidad.IdFactura)
        End With

        ' With the fifth argument True, the result is taken as the new header's Id. Each line
        ' insert below needs that Id for IdDocumento, so a result of 0 or less abandons the save
        ' before any line is written.
        respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
        If respComando > 0 Then
            'ok
            entidad.Id = respComando
        Else
            'error
            entidad.NumDocumento = ""
            CerrarConexion(True, False)
            Return isOK
        End If

        'insertar líneas
        For Each drLinea As DataRow In entidad.LineasDocumento.Rows
            'insertar nueva linea
            comandoSql = String.Format("INSERT INTO D_ALBARANES_LINEAS ({0}) VALUES ({1})", camposLinea, valoresLinea)

            ' A fresh dictionary is built for every line because the previous iteration's
            ' ActualizaStockConConexion call replaced both listaParametros and comandoSql with its
            ' own query.
            listaParametros = New Dictionary(Of String, Object)
            With listaParametros
                .Add("@pIdDocumento", entidad.Id)
                .Add("@pIdArticulo", drLinea.Item("IdArticulo"))
                .Add("@pCodigo", drLinea.Item("Codigo"))
                .Add("@pConcepto", drLinea.Item("Concepto"))
                .Add("@pCantidad", drLinea.Item("Cantidad"))
                .Add("@pPC", drLinea.Item("PC"))
                .Add("@pPVP", drLinea.Item("PVP"))
                .Add("@pDescuento", drLinea.Item("Descuento"))
                .Add("@pImpuesto", drLinea.Item("Impuesto"))
                .Add("@pImporte", drLinea.Item("Importe"))
                .Add("@pDetalles", drLinea.Item("Detalles"))
            End With

            ' Here the fifth argument is False because the line's Id is not needed. A result of 0
            ' or less clears NumDocumento and Id and closes the connection as failed.
            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
            If respComando > 0 Then
                'ok
            Else
                'error
                entidad.NumDocumento = ""
                entidad.Id = 0
                CerrarConexion(True, False)
                Return isOK
            End If

            'linea insertada, decrementar stock (si aplica)
            Dim cantidad As Single = drLinea.Item("Cantidad")
            Dim idArticulo As Integer = drLinea.Item("IdArticulo")
            If cantidad <> 0 And idArticulo > 0 Then
                Dim operacionStock As String = ""
                If cantidad > 0 Then
                    operacionStock = "DECREMENTA"
                Else
                    operacionStock = "INCREMENTA"
                End If

                ' The stock update runs on the same open connection. If it fails, the save is
                ' abandoned exactly as for a failed insert: NumDocumento and Id are cleared and
                ' CerrarConexion is told the work failed.
                If ActualizaStockConConexion(idArticulo, Math.Abs(cantidad), operacionStock) = False Then
                    entidad.NumDocumento = ""
                    entidad.Id = 0
                    CerrarConexion(True, False)
                    Return isOK
                End If
            End If

        Next

        ' Success is reported only when the final close, given True as the second argument, also
        ' succeeds. NumDocumento and Id then stay set on entidad for the caller.
        If CerrarConexion(True, True) = True Then
            isOK = True
        End If

        Return isOK
    End Function

    ''' <summary>
    ''' Incrementa, decrementa o no modifica (según la operación deseada) el stock del artículo dado, teniendo en cuenta si es un artículo
    ''' simple o un artículo compuesto (kit). Se asume que hay una conexión ya abierta con la BD.
    ''' </summary>
    ''' <param name="idArticulo">Id del artículo a modificar</param>
    ''' <param name="cantidad">Cantidad a sumar o restar del stock</param>
    ''' <param name="operacion">Operación a realizar y que afecta al stock: INCREMENTA, DECREMENTA, o NINGUNA</param>
    ''' <returns>True si todo correcto, false en caso de error. Si es un artículo NO controlado también se devuelve true.</returns>
    Public Function ActualizaStockConConexion(ByVal idArticulo As Integer, ByVal cantidad As Single, ByVal operacion As String) As Boolean
        Dim isOK As Boolean = False

        'averigüar tipo de artículo : normal o compuesto
        comandoSql = "SELECT Stock,Tipo,ControlStock,Obsoleto FROM ALMACEN WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pId", idArticulo)
        End With

        ' Key True signals a query error and Value carries the row. A missing row, meaning an
        ' unknown article, is also treated as a failure.
        respObtenerRegistro = ObtenerRegistroConConexion(True)
        If respObtenerRegistro.Key = True Then
            'ha ocurrido un error
            Return False
        End If

        drRegistro = respObtenerRegistro.Value
        If drRegistro Is Nothing Then Return False  'está chungo tío!

        Dim idTipo As Integer = drRegistro.Item("Tipo")
        Dim controlStock As Boolean = drRegistro.Item("ControlStock")
        Dim stock As Single = drRegistro.Item("Stock")

        'si está obsoleto no lo controlo
        If CBool(drRegistro.Item("Obsoleto")) = True Then
            Return True
        End If

        ' A Tipo outside the three cases below leaves isOK False, so the call fails and the caller
        ' abandons its work.
        Select Case idTipo
            Case TipoDeArticulo.Normal
                'normal
                If controlStock = True Then
                    Dim newStock As Single
                    'incrementar o decrementar el stock de un artículo normal
                    If operacion = "DECREMENTA" Then
                        newStock = stock - cantidad
                        comandoSql = "UPDATE ALMACEN SET Stock=@pStock WHERE Id=@pId"
                    Else
                        newStock = stock + cantidad
                        comandoSql = "UPDATE ALMACEN SET Stock=@pStock WHERE Id=@pId"
                    End If

                    listaParametros = New Dictionary(Of String, Object)
                    With listaParametros
                        .Add("@pStock", newStock)
                        .Add("@pId", idArticulo)
                    End With
                    ' The update counts as done only when it affects at least one row.
                    respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
                    If respComando > 0 Then
                        isOK = True
                    End If
                Else
                    'no controlado, no actualizar stock
                    isOK = True
                End If
            Case TipoDeArticulo.Servicio
                'servicio no se controla el stock.
                isOK = True
            Case TipoDeArticulo.Compuesto
                'kit.
                'averiguar los artículos que tienen componente este kid.
                comandoSql = "SELECT * FROM COMPUESTOS WHERE IdCompuesto=@pIdCompuesto"
                listaParametros = New Dictionary(Of String, Object)
                With listaParametros
                    .Add("@pIdCompuesto", idArticulo)
                End With

                tResp = New DataTable
                Using tResp
                    tResp = EjecutarConsultaConConexion(True)

                    If tResp IsNot Nothing Then
                        If tResp.Rows.Count > 0 Then
                            'Hay. Actualizar cada uno de sus componentes en base a la cantidad del kit que los utiliza.
                            Dim ok As Boolean = True
                            Dim idArticuloComponente As Integer = 0
                            For Each dr As DataRow In tResp.Rows
                                'incrementar o decrementar el stock del artículo componente esta unidad de kit
                                stock = CSng(dr.Item("Cantidad")) * cantidad
                                idArticuloComponente = dr.Item("IdArticulo")
                                If ActualizaStockConConexion(idArticuloComponente, stock, operacion) = False Then
                                    ok = False
                                    ' The first component that fails stops the loop and makes the
                                    ' kit update fail. Components processed before it have already
                                    ' been changed on this connection, and the caller then closes
                                    ' that connection as failed.
                                    Exit For
                                End If
                            Next

                            If ok = False Then
                                Return isOK
                            Else
                                isOK = True
                            End If
                        Else
                            'el kit no tiene ningún componente. No hacer nada.
                            isOK = True
                        End If
                    Else
                        'algo malo
                        isOK = True
                    End If

                End Using

        End Select

        Return isOK

    End Function

    ''' <summary>
    ''' Realiza algunas comprobaciones en el documento, devolviendo texto sobre el error si alguno existe.
    ''' </summary>
    ''' <returns>Null Si ok. En caso de error, devuelve el texto explicativo de la situación erronea</returns>
    Public Function ComprobarDocumento() As String
        'NO LINEAS
        If entidad.LineasDocumento.Rows.Count = 0 Then
            Return "NO LINEAS"
        End If

        'NO CLIENTE
        If entidad.IdCliente = 0 Then
            Return "NO CLIENTE"
        End If


        Return Nothing
    End Function

    Public Function ObtenerLineas() As Boolean
        ' Loads every line of entidad.Id into entidad.LineasDocumento. The method returns False
        ' when the query result is Nothing. An empty table counts as success for a document
        ' without lines.
        comandoSql = "SELECT * FROM D_ALBARANES_LINEAS WHERE IdDocumento=@pIdDocumento"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pIdDocumento", entidad.Id)
        End With

        tResp = New DataTable
        Using tResp
            ' This query goes through EjecutarConsulta rather than a ...ConConexion variant.
            ' EliminarDocumento reaches it through ObtenerDocumento before opening its own
            ' connection.
            tResp = EjecutarConsulta("", "", False, "")

            If tResp Is Nothing Then
                Return False
            End If

            entidad.LineasDocumento = tResp

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Deletes one line, returns its stock and rewrites the header's Total and Concepto, all on one
    ''' connection. entidad.Total and entidad.Concepto must already reflect the removal, because
    ''' they are written as they are.
    ''' </summary>
    Public Function EliminarLinea(ByVal linea As ClassEntidadLinea) As Boolean
        Dim isOK As Boolean = False
        Dim isTransOK As Boolean = False

        If CrearConexion(True, True, Nothing) = False Then
            Return isOK
        End If

        'borrar línea
        comandoSql = "DELETE * FROM D_ALBARANES_LINEAS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            .Add("@pId", linea.Id)
        End With
        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
        ' A delete that affects no row, for example when the line is already gone or the Id does
        ' not match, skips every following step, and the method returns False.
        If respComando > 0 Then
            'al devolver CERO, hay que ver si es realmente un error o no, porque al no haber 
            'filas afectadas, devuelve CERO
            If linea.Cantidad <> 0 And linea.IdArticulo > 0 Then
                'hay que incrementar (deshacer) el stock
                Dim operacionStock As String = ""
                ' Removing a line reverses its effect. Four units sold are put back with
                ' INCREMENTA 4, and a line of -2 is taken out again with DECREMENTA 2.
                If linea.Cantidad > 0 Then
                    operacionStock = "INCREMENTA"
                Else
                    operacionStock = "DECREMENTA"
                End If

                If ActualizaStockConConexion(linea.IdArticulo, Math.Abs(linea.Cantidad), operacionStock) = False Then
                    'se ha cancelado en la llamada en la anterior
                    CerrarConexion(True, isTransOK)
                    Return isOK
                End If
            End If

            'actualizar total en D_ALBARANES
            comandoSql = "UPDATE D_ALBARANES SET Total=@pTotal, Concepto=@pConcepto"
            listaParametros = New Dictionary(Of String, Object)
            With listaParametros
                .Add("@pTotal", entidad.Total)
                .Add("@pConcepto", entidad.Concepto)
            End With
            comandoSql &= " WHERE Id=@pId"
            listaParametros.Add("@pId", entidad.Id)

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
            If respComando > 0 Then
                isTransOK = True
            End If
        End If

        ' The method returns True only when every step succeeded and the close also succeeded.
        If CerrarConexion(True, isTransOK) = True Then
            If isTransOK = True Then
                isOK = True
            End If
        End If

        Return isOK
    End Function

    ''' <summary>
    ''' Actualiza el total del albarán
    ''' </summary>
    ''' <returns>True=ok. False=error</returns>
    ''' <remarks>Obligatorio tener rellenados los campos en entidad</remarks>
    Public Function ActualizarTotal(ByVal cliente As Boolean, ByVal descuento As Boolean) As Boolean
        Dim isOK As Boolean = False

        Try
            'actualizar documento
            listaParametros = New Dictionary(Of String, Object)
            ' The flags add optional columns. With cliente True and descuento False the text
            ' becomes UPDATE D_ALBARANES SET Total=@pTotal, IdCliente=@pIdCliente,
            ' Cliente=@pCliente WHERE Id=@pId.
            comandoSql = "UPDATE D_ALBARANES SET Total=@pTotal"
            listaParametros.Add("@pTotal", entidad.Total)
            If descuento = True Then
                comandoSql &= ", PorDescuento=@pPorDescuento"
                listaParametros.Add("@pPorDescuento", entidad.PorDescuento)
            End If
            If cliente = True Then
                comandoSql &= ", IdCliente=@pIdCliente, Cliente=@pCliente"
                listaParametros.Add("@pIdCliente", entidad.IdCliente)
                listaParametros.Add("@pCliente", entidad.Cliente)
            End If
            comandoSql &= " WHERE Id=@pId"
            listaParametros.Add("@pId", entidad.Id)
            ' This single statement runs through EjecutarComando, outside any open transaction. A
            ' result of 0 or less, such as when no header has entidad.Id, counts as failure.
            respComando = EjecutarComando(False, "")
            If respComando > 0 Then
                isOK = True
            End If

        Catch ex As Exception
            ' The logged message includes the SQL text as it stood when the exception was raised.
            SalvarError("ClassAlbaran->ActualizarTotal" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try

        Return isOK
    End Function

    Public Function ActualizarUsuario() As Boolean
        Dim isOK As Boolean = False
        Try
            'actualizar documento
            comandoSql = "UPDATE D_ALBARANES SET IdUsuario=@pIdUsuario WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pIdUsuario", entidad.IdUsuario)
            listaParametros.Add("@pId", entidad.Id)
            respComando = EjecutarComando(False, "")
            If respComando > 0 Then
                isOK = True
            End If
        Catch ex As Exception
            SalvarError("ClassAlbaran->ActualizarUsuario" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try

        Return isOK
    End Function

    ''' <summary>
    ''' Inserta la línea cLinea y actualiza el total en entidad
    ''' </summary>
    ''' <param name="cLinea">Instancia que contiene los valores a insertar</param>
    ''' <returns>0=error, número>0 ok</returns>
    Public Function InsertarLinea(ByVal cLinea As ClassEntidadLinea) As Integer
        ' isOK holds the new line's Id, so 0 serves as the failure value returned to the caller.
        Dim isOK As Integer = 0
        Dim isTransOK As Boolean = False

        Try

            ' An early return here happens before any statement has run, and it skips the close
            ' below.
            If CrearConexion(True, True, Nothing) = False Then
                Return isOK
            End If

            'insertar linea
            comandoSql = String.Format("INSERT INTO D_ALBARANES_LINEAS ({0}) VALUES ({1})", camposLinea, valoresLinea)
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
            End With
            ' With the fifth argument True, the result is the new line's Id, which is kept in isOK
            ' and returned on success.
            respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
            If respComando > 0 Then
                isOK = respComando
            End If

            'actualizar stock (si aplica)
            If isOK > 0 Then
                ' The same sign rule applies as when saving a document: a positive quantity takes
                ' stock out and a negative one puts it back. Lines with quantity 0 or IdArticulo 0
                ' leave stock alone.
                If cLinea.Cantidad <> 0 And cLinea.IdArticulo > 0 Then
                    Dim operacionStock As String = ""
                    If cLinea.Cantidad > 0 Then
                        operacionStock = "DECREMENTA"
                    Else
                        operacionStock = "INCREMENTA"
                    End If

                    If ActualizaStockConConexion(cLinea.IdArticulo, Math.Abs(cLinea.Cantidad), operacionStock) = False Then
                        isOK = 0
                    End If
                End If
            End If

            ' Each later step runs only while isOK is positive. The first failure therefore skips
            ' the remaining steps and reaches the close with isTransOK False.
            If isOK > 0 Then
                'actualizar total en D_ALBARANES
                comandoSql = "UPDATE D_ALBARANES SET Total=@pTotal, Concepto=@pConcepto"
                listaParametros = New Dictionary(Of String, Object)
                With listaParametros
                    .Add("@pTotal", entidad.Total)
                    .Add("@pConcepto", entidad.Concepto)
                End With
                comandoSql &= " WHERE Id=@pId"
                listaParametros.Add("@pId", entidad.Id)

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
                If respComando > 0 Then
                    isTransOK = True
                Else
                    isOK = 0
                    isTransOK = False
                End If
            End If

        Catch ex As Exception
            ' After an exception the close below still runs, with isTransOK False.
            SalvarError("ClassAlbaran->InsertarLinea" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try

        ' A failed close turns even a completed insert into a result of 0.
        If CerrarConexion(True, isTransOK) = False Then
            isOK = 0
        End If

        Return isOK

    End Function

    ''' <summary>
    ''' Actualiza los campos de la línea cLinea.
    ''' </summary>
    ''' <param name="cLinea">Línea con los datos editados</param>
    ''' <param name="cLineaOld">Línea con los datos sin editar</param>
    ''' <returns>True = ok, false=error</returns>
    Public Function ActualizarLinea(ByVal cLinea As ClassEntidadLinea, ByVal cLineaOld As ClassEntidadLinea) As Boolean
        Dim isOK As Boolean = False
        Dim isTransOK As Boolean = False

        Dim cambioArticulo As Boolean = False
        Dim cambioConcepto As Boolean = False
        Dim cambioCantidad As Boolean = False
        Dim actualizaTotalLinea As Boolean = False

        Try

            ' The UPDATE text is built only from fields that differ between cLinea and cLineaOld.
            ' The first changed field starts the statement and each later one is joined with a
            ' comma.
            comandoSql = ""
            listaParametros = New Dictionary(Of String, Object)

            'revisar si ha cambiado alguno de los valores
            If DetectarCambioEnLinea("IdArticulo", cLinea, cLineaOld) = True Then
                comandoSql = "UPDATE D_ALBARANES_LINEAS SET IdArticulo=@pIdArticulo"
                cambioArticulo = True
                listaParametros.Add("@pIdArticulo", cLinea.IdArticulo)
            End If

            If DetectarCambioEnLinea("Codigo", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " Codigo=@pCodigo"
                listaParametros.Add("@pCodigo", cLinea.Codigo)
            End If

            If DetectarCambioEnLinea("Concepto", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " Concepto=@pConcepto"
                cambioConcepto = True
                listaParametros.Add("@pConcepto", cLinea.Concepto)
            End If

            If DetectarCambioEnLinea("Cantidad", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " Cantidad=@pCantidad"
                ' Cantidad, PVP, Descuento and Impuesto set actualizaTotalLinea. That flag later
                ' adds Importe to the line update and makes the header Total be rewritten.
                actualizaTotalLinea = True
                listaParametros.Add("@pCantidad", cLinea.Cantidad)
            End If

            If DetectarCambioEnLinea("PC", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " PC=@pPC"
                listaParametros.Add("@pPC", cLinea.PC)
            End If

            If DetectarCambioEnLinea("PVP", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " PVP=@pPVP"
                actualizaTotalLinea = True

                listaParametros.Add("@pPVP", cLinea.PVP)
            End If

            If DetectarCambioEnLinea("Descuento", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql &= "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " Descuento=@pDescuento"
                actualizaTotalLinea = True
                listaParametros.Add("@pDescuento", cLinea.Descuento)
            End If

            If DetectarCambioEnLinea("Impuesto", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " Impuesto=@pImpuesto"
                actualizaTotalLinea = True
                listaParametros.Add("@pImpuesto", cLinea.Impuesto)
            End If

            If DetectarCambioEnLinea("Detalles", cLinea, cLineaOld) = True Then
                If String.IsNullOrEmpty(comandoSql) = True Then
                    comandoSql = "UPDATE D_ALBARANES_LINEAS SET"
                Else
                    comandoSql &= " ,"
                End If
                comandoSql &= " Detalles=@pDetalles"
                listaParametros.Add("@pDetalles", cLinea.Detalles)
            End If

            ' For example, if only Cantidad changed, the text ends as UPDATE D_ALBARANES_LINEAS
            ' SET Cantidad=@pCantidad ,Importe=@pImporte WHERE Id=@pId. If no field differs, the
            ' text stays empty and no connection is opened.
            If String.IsNullOrEmpty(comandoSql) = False Then
                If actualizaTotalLinea = True Then
                    comandoSql &= " ,Importe=@pImporte"
                    ' Importe is taken from cLinea as given; this method does not recompute it
                    ' from quantity, price, discount or tax.
                    listaParametros.Add("@pImporte", cLinea.Importe)
                End If

                comandoSql &= " WHERE Id=@pId"
                listaParametros.Add("@pId", cLinea.Id)

                ' The connection opens only once there is a statement to run. A failed open
                ' returns here without calling the close.
                If CrearConexion(True, True, Nothing) = False Then
                    Return isOK
                End If

                'actualizar línea
                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
                If respComando > 0 Then
                    isOK = True
                End If

                'actualizar stock
                If isOK = True Then
                    Dim operacionStock As String = ""
                    ' When the article changed, the old line is fully undone and the new one fully
                    ' applied. For example, old article 7 with 4 units gets INCREMENTA 4, then new
                    ' article 9 with 4 units gets DECREMENTA 4. If the undo fails, the new article
                    ' is not touched.
                    If cambioArticulo = True Then
                        If cLineaOld.Cantidad <> 0 And cLineaOld.IdArticulo > 0 Then
                            'deshacer artículo antiguo
                            If cLineaOld.Cantidad > 0 Then
                                operacionStock = "INCREMENTA"
                            Else
                                operacionStock = "DECREMENTA"
                            End If
                            If ActualizaStockConConexion(cLineaOld.IdArticulo, Math.Abs(cLineaOld.Cantidad), operacionStock) = False Then
                                isOK = False
                            End If
                        End If

                        'actualizar stock para el nuevo artículo
                        If isOK = True Then
                            If cLinea.Cantidad <> 0 And cLinea.IdArticulo > 0 Then
                                If cLinea.Cantidad > 0 Then
                                    operacionStock = "DECREMENTA"
                                Else
                                    operacionStock = "INCREMENTA"
                                End If
                                If ActualizaStockConConexion(cLinea.IdArticulo, Math.Abs(cLinea.Cantidad), operacionStock) = False Then
                                    isOK = False
                                End If
                            End If
                        End If
                    Else
                        'NO hay cambio de artículo, solo actualizar cantidad(es)
                        If cLinea.IdArticulo > 0 Then
                            Dim diferencia As Single = 0
                            diferencia = cLinea.Cantidad - cLineaOld.Cantidad 'sale positivo y decrementamos stock, negativo y lo incrementamos
                            If diferencia > 0 Then
                                operacionStock = "DECREMENTA"
                            ElseIf diferencia < 0 Then
                                operacionStock = "INCREMENTA"
                            End If
                            If String.IsNullOrEmpty(operacionStock) = False Then
                                If ActualizaStockConConexion(cLinea.IdArticulo, Math.Abs(diferencia), operacionStock) = False Then
                                    isOK = False
                                End If
                            End If

                        End If
                    End If
                End If

                'actualizar el total en D_ALBARANES
                If isOK = True Then
                    ' The header is rewritten only when a field affecting Importe or the concept
                    ' changed. Otherwise the line edit alone is closed as a success.
                    If actualizaTotalLinea = True Or cambioConcepto = True Then
                        listaParametros = New Dictionary(Of String, Object)
                        comandoSql = "UPDATE D_ALBARANES SET Total=@pTotal"
                        listaParametros.Add("@pTotal", entidad.Total)
                        If cambioConcepto = True Then
                            comandoSql &= ", Concepto=@pConcepto"
                            listaParametros.Add("@pConcepto", entidad.Concepto)
                        End If
                        comandoSql &= " WHERE Id=@pId"
                        listaParametros.Add("@pId", entidad.Id)
                        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
                        If respComando > 0 Then
                            isTransOK = True
                        Else
                            isOK = False
                            isTransOK = False
                        End If
                    Else
                        'no hay que actualizar el total del albarán
                        isTransOK = True
                    End If
                End If

                ' The close receives isTransOK, which is True only when the line update, the stock
                ' changes and any needed header update all succeeded. A failed close also turns
                ' the result to False.
                If CerrarConexion(True, isTransOK) = False Then
                    isOK = False
                End If

            Else
                'No hay que actualizar los detalles de esta línea. Comprobar si hay que actualizar el concepto del albarán
                If cambioConcepto = True Then
                    comandoSql = "UPDATE D_ALBARANES SET Concepto=@pConcepto WHERE Id=@pId"
                    listaParametros = New Dictionary(Of String, Object)
                    listaParametros.Add("@pConcepto", entidad.Concepto)
                    listaParametros.Add("@pId", entidad.Id)
                    respComando = EjecutarComando(False, "")
                    If respComando > 0 Then
                        isOK = True
                    End If
                Else
                    'ok
                    isOK = True
                End If

            End If

        Catch ex As Exception
            ' The exception is logged with the SQL text that was being built or run, and the
            ' method returns False.
            SalvarError("ClassAlbaran->ActualizarLinea" & vbNewLine & comandoSql & vbNewLine & ex.Message)
        End Try

        Return isOK
    End Function

    ''' <summary>
    ''' Compara el campo aComprobar con los mismos valores en las instancias de línea dadas. 
    ''' </summary>
    ''' <param name="aComprobar">Nombre de la propiedad en ClassEntidadLinea a comprobar</param>
    ''' <param name="cLinea">Instancia con los valores actuales</param>
    ''' <param name="cLineaOld">Instancia con los valores originales</param>
    ''' <returns>True = hay cambios, False = no ha habido cambios en el par entrante</returns>
    Private Function DetectarCambioEnLinea(ByVal aComprobar As String, ByVal cLinea As ClassEntidadLinea, ByVal cLineaOld As ClassEntidadLinea) As Boolean
        ' A name not listed below falls through to False, so it is treated as unchanged. String
        ' fields use Visual Basic's <> comparison, where Nothing and an empty string compare
        ' equal.
        Select Case aComprobar
            Case "IdArticulo"
                If cLinea.IdArticulo <> cLineaOld.IdArticulo Then
                    Return True
                End If
            Case "Codigo"
                If cLinea.Codigo <> cLineaOld.Codigo Then
                    Return True
                End If
            Case "Concepto"
                If cLinea.Concepto <> cLineaOld.Concepto Then
                    Return True
                End If
            Case "Cantidad"
                If cLinea.Cantidad <> cLineaOld.Cantidad Then
                    Return True
                End If
            Case "PC"
                If cLinea.PC <> cLineaOld.PC Then
                    Return True
                End If
            Case "PVP"
                If cLinea.PVP <> cLineaOld.PVP Then
                    Return True
                End If
            Case "Descuento"
                If cLinea.Descuento <> cLineaOld.Descuento Then
                    Return True
                End If
            Case "Impuesto"
                If cLinea.Impuesto <> cLineaOld.Impuesto Then
                    Return True
                End If
            Case "Detalles"
                If cLinea.Detalles <> cLineaOld.Detalles Then
                    Return True
                End If
        End Select
        Return False
    End Function

    Public Function ActualizarNotas() As Boolean
        ' Writes both note fields of entidad.Id in one statement without a transaction. It returns
        ' True only when a row was affected.
        comandoSql = "UPDATE D_ALBARANES SET NotasPrivadas=@pNotasPrivadas, NotasPublicas=@pNotasPublicas WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pNotasPrivadas", entidad.NotasPrivadas)
        listaParametros.Add("@pNotasPublicas", entidad.NotasPublicas)
        listaParametros.Add("@pId", entidad.Id)
        respComando = EjecutarComando(False, "")
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requiere: Id relleno en la instancia entidad.
    ''' </summary>
    ''' <remarks>True=ok, se ha encontrado el documento. false=error (algo ha fallado o no se ha encontrado)</remarks>
    Public Function ObtenerDocumento() As Boolean
        Try

            ' The header is read first. Key True means a query error, and a Nothing row means no
            ' document has that Id; both cases return False.
            comandoSql = "SELECT * FROM D_ALBARANES WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pId", entidad.Id)

            respObtenerRegistro = ObtenerRegistro()
            If respObtenerRegistro.Key = True Then
                'ha ocurrido error
                Return False
            End If

            drRegistro = respObtenerRegistro.Value
            If drRegistro Is Nothing Then Return False 'No se ha encontrado

            ' Lines are loaded before the header fields are copied. A failure here therefore
            ' leaves the rest of entidad as it was before the call.
            If ObtenerLineas() = False Then
                'ha ocurrido error
                Return False
            End If

            'rellenar los datos en la instancia entidad
            With entidad
                .Anyo = drRegistro.Item("Anyo")
                .NumDocumento = drRegistro.Item("NumDocumento")
                .Fecha = drRegistro.Item("Fecha")
                .IdCliente = drRegistro.Item("IdCliente")
                .Cliente = drRegistro.Item("Cliente")
                .NotasPrivadas = drRegistro.Item("NotasPrivadas")
                .NotasPublicas = drRegistro.Item("NotasPublicas")
                .IdUsuario = drRegistro.Item("IdUsuario")
                .Concepto = drRegistro.Item("Concepto")
                .Total = drRegistro.Item("Total")
                .PorDescuento = drRegistro.Item("PorDescuento")
                .PorRetencion = drRegistro.Item("PorRetencion")
            End With

            'obtener documento del titular/cliente
            entidadTitular = New ClassEntidadCliente
            If entidad.IdCliente > 0 Then
                'obtener su titular
                Dim tCli As New ClassClientes
                tCli.entidad.Id = entidad.IdCliente
                If tCli.ObtenerCliente = False Then
                    Return False
                End If
                entidadTitular = tCli.entidad
            Else
                entidadTitular.NombreRazon = "CONTADO"
            End If

        Catch ex As Exception
            SalvarError("ClassAlbaran->ObtenerDocumento" & vbNewLine & ex.Message)
            Return False
        End Try

        Return True

    End Function

    Public Function EliminarDocumento() As Boolean
        Dim isOK As Boolean = False
        Dim isTransOK As Boolean = False

        'obtener todos los datos del albarán
        If ObtenerDocumento() = False Then
            Return isOK
        End If

        If CrearConexion(True, True, Nothing) = False Then
            Return isOK
        End If

        'borrar cabecera
        comandoSql = "DELETE * FROM D_ALBARANES WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", entidad.Id)
        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
        If respComando > 0 Then
            isTransOK = True
        End If

        If isTransOK = True Then
            'buscar las líneas y actualizar el stock
            Dim idArticulo As Integer = 0
            Dim cantidad As Single = 0
            ' Each line is reversed as in EliminarLinea: positive quantities are put back with
            ' INCREMENTA and negative ones taken out with DECREMENTA. The first stock failure
            ' stops the loop, and the line rows are then not deleted.
            For Each dr As DataRow In entidad.LineasDocumento.Rows
                idArticulo = dr.Item("IdArticulo")
                cantidad = dr.Item("Cantidad")
                If idArticulo > 0 Then
                    Dim operacionStock As String = ""
                    If cantidad <> 0 Then
                        If cantidad > 0 Then
                            operacionStock = "INCREMENTA"
                        Else
                            operacionStock = "DECREMENTA"
                        End If

                        If ActualizaStockConConexion(idArticulo, Math.Abs(cantidad), operacionStock) = False Then
                            isTransOK = False
                            Exit For
                        End If

                    End If

                End If
            Next

            'Borrado de líneas
            If isTransOK = True Then
                comandoSql = "DELETE * FROM D_ALBARANES_LINEAS WHERE IdDocumento=@pIdDocumento"
                listaParametros = New Dictionary(Of String, Object)
                listaParametros.Add("@pIdDocumento", entidad.Id)

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")
                ' A result of zero deleted rows is accepted only when the document had no lines.
                ' With 3 loaded lines, a result of 0 fails the delete; with none, it passes. A
                ' negative result always fails.
                If respComando < 0 Or (respComando = 0 And entidad.LineasDocumento.Rows.Count > 0) Then
                    isTransOK = False
                End If
            End If

        End If

        ' The method returns True only when every step succeeded and the close also succeeded.
        If CerrarConexion(True, isTransOK) = True Then
            If isTransOK = True Then
                isOK = True
            End If
        End If

        Return isOK

    End Function


End Class
