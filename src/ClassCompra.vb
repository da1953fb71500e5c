' Keeps purchase documents (D_COMPRAS), their lines (D_COMPRAS_LINEAS) and their tax rows
' (D_IMPUESTOS_COMPRAS) in step with ALMACEN stock and average cost, and with CIERRES when a
' document is deleted. Each method fills the shared ComandoSql and listaParametros and then runs
' them through the Ejecutar* helpers, so every call overwrites whatever the previous call left
' there. Writes that touch several tables follow one pattern: CrearConexion first, then each
' statement through EjecutarComandoConTrasaccion, then CerrarConexion, whose second argument is
' True only when every step succeeded. Header totals, Concepto, Retencion and tax bases come from
' entidad as the caller already calculated them, while stock quantities and costs are worked out
' here from the line data.
Imports BrinoLix.ModuleMain

Public Class ClassCompra
    Inherits ClassBD

    ''' <summary>
    ''' The working purchase. Callers set its Id before ObtenerDocumento, EliminarDocumento or any
    ''' line method. They also refresh Total, Pendiente, Concepto, Retencion and
    ''' ListaBasesImponibles before any write, because no method here recalculates them.
    ''' </summary>
    Public entidad As New ClassEntidadCompra
    ''' <summary>
    ''' Replaced, together with entidad, by a fresh instance whenever ObtenerDocumento fails on the
    ''' supplier or throws.
    ''' </summary>
    Public entidadOld As New ClassEntidadCompra

    ''' <summary>
    ''' Filled by ObtenerDocumento with the supplier loaded through ClassProveedores, or with a
    ''' fresh entity named CONTADO when the document has no IdProveedor.
    ''' </summary>
    Public entidadTitular As New ClassEntidadProveedor

    ''' <summary>
    ''' This column list and valoresDocumento must keep the same order and length, because
    ''' GrabarNuevoDocumento adds exactly one parameter for each name in valoresDocumento.
    ''' </summary>
    Private ReadOnly camposDocumento As String = "Anyo, NumDocumento, NumFactura, Fecha, IdProveedor, Proveedor, NotasPrivadas, IdUsuario, Concepto, Total, Pendiente, PorDescuento, PorRetencion, Retencion"
    Private ReadOnly valoresDocumento As String = "@pAnyo, @pNumDocumento, @pNumFactura, @pFecha, @pIdProveedor, @pProveedor, @pNotasPrivadas, @pIdUsuario, @pConcepto, @pTotal, @pPendiente, @pPorDescuento, @pPorRetencion, @pRetencion"

    ''' <summary>
    ''' Shared by GrabarNuevoDocumento and InsertarLinea. Id is not listed, so the table supplies it
    ''' and the insert call hands it back.
    ''' </summary>
    Private ReadOnly camposLinea As String = "IdDocumento, IdArticulo, Codigo, IdReferencia, Referencia, Concepto, Cantidad, PC, Descuento, Impuesto, Importe"
    Private ReadOnly valoresLinea As String = "@pIdDocumento, @pIdArticulo, @pCodigo, @pIdReferencia, @pReferencia, @pConcepto, @pCantidad, @pPC, @pDescuento, @pImpuesto, @pImporte"

    ''' <summary>
    ''' Rebuilds entidad.LineasDocumento from every grid row, using the LINEAS_COMPRA schema from
    ''' DScomun, so that ComprobarDocumento and GrabarNuevoDocumento work on what the grid holds.
    ''' Returns False after logging if any cell lookup or conversion fails.
    ''' </summary>
    Public Function PasarLineasTabla(grid As DataGridView) As Boolean
        Try
            Dim dRow As DataRow = Nothing
            Dim dTable As New DataTable
            ' Clone copies the columns and constraints but no rows, so each call starts from an
            ' empty table.
            dTable = DScomun.Tables("LINEAS_COMPRA").Clone
            ' The new table is assigned before the loop, so after an exception entidad keeps only
            ' the rows copied up to that point.
            entidad.LineasDocumento = dTable

            For Each linea As DataGridViewRow In grid.Rows
                dRow = entidad.LineasDocumento.NewRow

                dRow("Id") = linea.Cells("Id").Value
                dRow("IdDocumento") = linea.Cells("IdDocumento").Value
                dRow("IdArticulo") = linea.Cells("IdArticulo").Value
                dRow("Codigo") = linea.Cells("Codigo").Value
                dRow("IdReferencia") = linea.Cells("IdReferencia").Value
                dRow("Referencia") = linea.Cells("Referencia").Value
                dRow("Concepto") = linea.Cells("Concepto").Value
                ' Numeric columns are read from each cell's Tag rather than its Value, so the grid
                ' must keep the number to be stored in Tag, separately from the displayed text.
                dRow("Cantidad") = linea.Cells("Cantidad").Tag
                dRow("PC") = linea.Cells("PC").Tag
                dRow("Descuento") = linea.Cells("Descuento").Tag
                dRow("Impuesto") = linea.Cells("Impuesto").Tag
                dRow("Importe") = linea.Cells("Importe").Tag

                entidad.LineasDocumento.Rows.Add(dRow)
            Next
            Return True
        Catch ex As Exception
            SalvarError("ClassCompra->PasarLineasTabla" & vbCrLf & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Saves entidad as a new purchase in one transaction, in this order: number, header, tax rows,
    ''' then each line with its stock update or new article. Any failure clears NumDocumento, and
    ''' also Id once it exists, then closes with False. Returns True only when the final
    ''' CerrarConexion with True succeeds.
    ''' </summary>
    Public Function GrabarNuevoDocumento() As Boolean

        Dim exito As Boolean = False
        Dim numero As Integer = 0

        ' Nothing is attempted unless CrearConexion succeeds. Every later statement in this method
        ' runs through EjecutarComandoConTrasaccion after it.
        If Not CrearConexion(True, True, Nothing) Then Return exito

        ' ObtenerNumeroDocumento gets True here, like the other calls made while the connection is
        ' open. A result of zero or less stops the save before anything is inserted.
        numero = ObtenerNumeroDocumento(True, "COMPRA")

        If numero > 0 Then
            ' FormatearNumeroDocumento turns the counter into the NumDocumento text stored for the
            ' COMPRA series.
            entidad.NumDocumento = FormatearNumeroDocumento("COMPRA", numero)
        Else
            entidad.NumDocumento = ""
            CerrarConexion(True, False)
            Return exito
        End If

        '---Por agilizar se graban antes los totales del documento----------------

        ComandoSql = String.Format("INSERT INTO D_COMPRAS ({0}) VALUES ({1})", camposDocumento, valoresDocumento)
        listaParametros = New Dictionary(Of String, Object)

        With listaParametros
            ' Mid from the third character keeps the last two digits of a four-digit year. It uses
            ' the current year, not the year of entidad.Fecha.
            .Add("@pAnyo", Mid(Now.Year, 3))
            .Add("@pNumDocumento", entidad.NumDocumento)
            .Add("@pNumFactura", entidad.NumFactura)
            .Add("@pFecha", entidad.Fecha)
            .Add("@pIdProveedor", entidad.IdProveedor)
            .Add("@pProveedor", entidad.Proveedor)
            .Add("@pNotasPrivadas", entidad.NotasPrivadas)
            .Add("@pIdUsuario", entidad.IdUsuario)
            .Add("@pConcepto", entidad.Concepto)
            .Add("@pTotal", entidad.Total)
            .Add("@pPendiente", entidad.Pendiente)
            .Add("@pPorDescuento", entidad.PorDescuento)
            .Add("@pPorRetencion", entidad.PorRetencion)
            .Add("@pRetencion", entidad.Retencion)
        End With

        ' The fifth argument is True only on inserts whose result is used as a new Id. Here the
        ' result becomes entidad.Id, which the tax rows, the lines and any new article all need,
        ' so the header has to be inserted first.
        respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")

        If respComando > 0 Then
            entidad.Id = respComando
        Else
            entidad.NumDocumento = ""
            CerrarConexion(True, False)
            Return exito
        End If

        '--Incorporar impuestos
        For Each baseImp As ClassBaseImponible In entidad.ListaBasesImponibles
            ' Writes one D_IMPUESTOS_COMPRAS row per tax base, storing Tipo in Porcentaje and
            ' Impuesto in Importe. An empty ListaBasesImponibles writes none and the save
            ' continues.
            ComandoSql = "INSERT INTO D_IMPUESTOS_COMPRAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@pIdDocumento, @pBase, @pPorcentaje, @pImporte)"
            listaParametros = New Dictionary(Of String, Object)

            listaParametros.Add("@pIdDocumento", entidad.Id)
            listaParametros.Add("@pBase", baseImp.Base)
            listaParametros.Add("@pPorcentaje", baseImp.Tipo)
            listaParametros.Add("@pImporte", baseImp.Impuesto)

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

            ' From this point on, a failure also sets entidad.Id back to 0, in addition to
            ' clearing NumDocumento.
            If respComando <= 0 Then
                entidad.NumDocumento = ""
                entidad.Id = 0
                CerrarConexion(True, False)
                Return exito
            End If
        Next

        'Grabación de líneas--------------------------------

        Dim cantidad As Single
        Dim idArticulo As Integer
        Dim pc As Single
        Dim impuesto As Single
        Dim codigo As String
        Dim descuento As Single

        ' These values come from entidad.LineasDocumento as PasarLineasTabla built it. The
        ' assignments convert implicitly, so a DBNull in any of these columns throws out of this
        ' method, which has no Try.
        For Each linea As DataRow In entidad.LineasDocumento.Rows

            cantidad = linea("Cantidad")
            idArticulo = linea("IdArticulo")
            pc = linea("PC")
            impuesto = linea("Impuesto")
            codigo = linea("Codigo")
            descuento = linea("Descuento")

            ' This is the net unit cost after the line discount, rounded to gNumDecimales: PC 10
            ' with Descuento 15 gives 8.5. The net value drives the stock cost and the new
            ' article's prices, while the saved line keeps the gross PC and Descuento.
            pc = Math.Round(pc - (pc * descuento / 100), gNumDecimales)


            ' A line with zero quantity skips both the stock update and article creation, but it
            ' is still saved below.
            If cantidad <> 0 Then
                If idArticulo > 0 Then
                    ' For an existing article, stock and weighted cost change through
                    ' ActualizaStockConConexion, using the net cost and the line's tax.
                    If Not ActualizaStockConConexion(idArticulo, cantidad, pc, impuesto) Then
                        entidad.NumDocumento = ""
                        entidad.Id = 0
                        CerrarConexion(True, False)
                        Return exito
                    End If
                Else
                    ' When there is no article Id but there is a code, a new ALMACEN article is
                    ' created. With no code, the line is saved without a link, carrying the
                    ' IdArticulo exactly as it was read.
                    If Not String.IsNullOrEmpty(codigo) Then
                        Dim pcBenf As Single = 0
                        ' If the setting is missing or not numeric, the markup stays 0 and PVP1
                        ' equals the net cost.
                        Dim valor As String = pConfiguracion.Vertical("PORCENTAJE BENEFICIO NUEVOS ARTICULOS", False)

                        If Not String.IsNullOrEmpty(valor) AndAlso IsNumeric(valor) Then
                            pcBenf = CSng(valor)
                        End If

                        ' The new article starts with the bought quantity as its Stock, so
                        ' ActualizaStockConConexion is not called for it. Warehouse, family and
                        ' subfamily are fixed at 1, and the line tax goes into both IgicVenta and
                        ' IgicCompra.
                        Dim nuevoArticulo As New ClassEntidadArticulo
                        With nuevoArticulo
                            .Codigo = codigo
                            .IdAlmacen = 1
                            .Descripcion = linea("Concepto")
                            .Stock = cantidad
                            .IdFamilia = 1
                            .IdSubfamilia = 1
                            ' The sale price is net cost plus the markup: a cost of 8.5 with a 30
                            ' percent markup gives 8.5 + 2.55 = 11.05.
                            .PVP1 = Math.Round(pc + (pc * pcBenf / 100), gNumDecimales)
                            .PVP2 = 0
                            .PVP3 = 0
                            .PVP4 = 0
                            .PC = pc
                            .IgicVenta = impuesto
                            .IgicCompra = impuesto
                            .ControlStock = True
                            .StockMinimo = 0
                            .Tipo = TipoDeArticulo.Normal
                            .UltimoProveedor = entidad.Proveedor
                            .FechaUltimaCompra = entidad.Fecha
                            ' NumDocumento and Id are already set at this point because the header
                            ' was inserted before the lines.
                            .NumDocUltimaCompra = entidad.NumDocumento
                            .IdUltimaCompra = entidad.Id
                            .FechaModificacion = entidad.Fecha
                        End With

                        ' InsertarNuevoArticulo returns 0 when the code already exists in ALMACEN
                        ' or its insert fails, and that aborts the whole save.
                        Dim idNuevoArticulo As Integer = InsertarNuevoArticulo(nuevoArticulo)

                        If idNuevoArticulo = 0 Then
                            entidad.NumDocumento = ""
                            entidad.Id = 0
                            CerrarConexion(True, False)
                            Return exito
                        Else
                            ' The line is stored with the new article's Id, so later edits and
                            ' deletions of this line move that article's stock.
                            idArticulo = idNuevoArticulo
                        End If
                    End If
                End If
            End If

            ' Each line is inserted after its stock step so that it can carry an article Id
            ' created moments before.
            ComandoSql = String.Format("INSERT INTO D_COMPRAS_LINEAS ({0}) VALUES ({1})", camposLinea, valoresLinea)
            listaParametros = New Dictionary(Of String, Object)

            With listaParametros
                .Add("@pIdDocumento", entidad.Id)
                .Add("@pIdArticulo", idArticulo)
                .Add("@pCodigo", codigo)
                .Add("@pIdReferencia", linea("IdReferencia"))
                .Add("@pReferencia", linea("Referencia"))
                .Add("@pConcepto", linea("Concepto"))
                .Add("@pCantidad", cantidad)
                ' The row stores the gross PC and Descuento as entered; only the stock update uses
                ' the net value.
                .Add("@pPC", linea("PC"))
                .Add("@pDescuento", linea("Descuento"))
                .Add("@pImpuesto", impuesto)
                .Add("@pImporte", linea("Importe"))
            End With

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

            If respComando <= 0 Then
                entidad.NumDocumento = ""
                entidad.Id = 0
                CerrarConexion(True, False)
                Return exito
            End If
        Next

        'TERMINA LA TRASACCION----------------------------------
        If CerrarConexion(True, True) Then
            exito = True
        End If

        Return exito
    End Function

    ''' <summary>
    ''' Applies one quantity movement to an ALMACEN article on the caller's open connection: a
    ''' positive cantidad for a purchase, a negative one to undo it. The new PC is the
    ''' stock-weighted average of the old cost and precio. An impuesto of -1, the default, leaves
    ''' IgicCompra alone. The last-purchase fields are stamped from the current entidad even when
    ''' undoing. Returns True only when the UPDATE gives a positive result.
    ''' </summary>
    Public Function ActualizaStockConConexion(idArticulo As Integer, cantidad As Single, precio As Single, Optional impuesto As Single = -1) As Boolean
        Dim exito As Boolean = False

        ' Only articles with ControlStock true and Tipo 0 return a row. Any other article, or an
        ' Id with no row at all, yields no record and is treated as not stock-controlled.
        ComandoSql = "SELECT Stock,PC,IgicCompra FROM ALMACEN WHERE (Id=@pId) AND (ControlStock=@pControlStock) AND (Tipo=@pTipo)"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", idArticulo)
        listaParametros.Add("@pControlStock", True)
        listaParametros.Add("@pTipo", 0)


        ' A Key of True signals an error and ends the call with False; a Value of Nothing means no
        ' row matched the filter.
        respObtenerRegistro = ObtenerRegistroConConexion(True)

        If respObtenerRegistro.Key Then Return exito
        drRegistro = respObtenerRegistro.Value

        'drRegistro queda vació cuando el artículo tiene control de stock off o es un SERVICIO
        Dim controlStock As Boolean = True
        If drRegistro Is Nothing Then controlStock = False

        'Actualizar registro de ALMACEN PVP y stock
        Dim nuevoPrecio As Single = 0
        Dim pcAnterior As Single = 0
        Dim stockAnterior As Single = 0
        Dim nuevoStock As Single = 0
        Dim impuestoAnterior As Single = 0

        ' Without a record, the previous stock, cost and tax all stay 0, so the average below
        ' reduces to precio itself.
        If controlStock Then
            pcAnterior = drRegistro("PC")
            stockAnterior = CSng(drRegistro("Stock"))
            impuestoAnterior = drRegistro("IgicCompra")
        End If

        nuevoStock = stockAnterior + cantidad

        '7 Calculo nuevo PC----------------------------------------------------caculo precio compra
        If precio > 0 Then
            ' Weighted average example: 10 units at 4.00 plus 5 bought at 7.00 gives (40 + 35) /
            ' 15 = 5.00. Undoing those 5 from 15 units at 5.00 gives (75 - 35) / 10 = 4.00. The
            ' result is rounded to 2 decimals, not to gNumDecimales.
            nuevoPrecio = Math.Round(((stockAnterior * pcAnterior) + (cantidad * precio)) / nuevoStock, 2)
        Else
            nuevoPrecio = Math.Round(((stockAnterior * pcAnterior) + (cantidad * precio)) / nuevoStock, 2)
        End If
        ' When the movement empties the stock, the division above is by zero; with Single this
        ' gives infinity or NaN rather than an exception. The previous cost is then kept instead,
        ' and for an article without a record that previous cost is 0.
        If nuevoStock = 0 Then nuevoPrecio = pcAnterior

        listaParametros = New Dictionary(Of String, Object)

        ' Stock is written only for stock-controlled articles. Other articles still get their PC
        ' and last-purchase fields updated.
        If controlStock Then
            ComandoSql = "UPDATE ALMACEN SET Stock=@pStock,PC=@pPC"
            listaParametros.Add("@pStock", nuevoStock)
        Else
            ComandoSql = "UPDATE ALMACEN SET PC=@pPC"
        End If

        listaParametros.Add("@pPC", nuevoPrecio)

        ' The tax is written only when a value was passed and it differs from the stored one, and
        ' removal callers omit it. Without a record, impuestoAnterior is 0, so a tax of 0 is never
        ' written in that case.
        If impuesto > -1 AndAlso impuesto <> impuestoAnterior Then
            ComandoSql &= ",IgicCompra=@pIgicCompra"
            listaParametros.Add("@pIgicCompra", impuesto)
        End If

        ' The last-purchase fields always come from entidad, so the document must be loaded or
        ' saved before this call. Undo paths therefore stamp the document being removed.
        ComandoSql &= ",UltimoProveedor=@pUltimoProveedor,FechaUltimaCompra=@pFechaUltimaCompra,NumDocUltimaCompra=@pNumDocUltimaCompra,IdUltimaCompra=@pIdUltimaCompra,FechaModificacion=@pFechaModificacion"
        listaParametros.Add("@pUltimoProveedor", entidad.Proveedor)
        listaParametros.Add("@pFechaUltimaCompra", entidad.Fecha)
        listaParametros.Add("@pNumDocUltimaCompra", entidad.NumDocumento)
        listaParametros.Add("@pIdUltimaCompra", entidad.Id)
        listaParametros.Add("@pFechaModificacion", entidad.Fecha)

        ComandoSql &= " WHERE Id=@pId"
        listaParametros.Add("@pId", idArticulo)

        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

        If respComando > 0 Then
            exito = True
        End If

        Return exito
    End Function

    ''' <summary>
    ''' Checks entidad before saving and returns the first failing code, NO LINEAS before NO
    ''' PROVEEDOR. It returns Nothing when both checks pass; only the line count and IdProveedor are
    ''' checked.
    ''' </summary>
    Public Function ComprobarDocumento() As String
        If entidad.LineasDocumento.Rows.Count = 0 Then Return "NO LINEAS"
        If entidad.IdProveedor = 0 Then Return "NO PROVEEDOR"


        Return Nothing
    End Function

    ''' <summary>
    ''' Replaces entidad.LineasDocumento with the rows stored for entidad.Id, so PC and Descuento
    ''' come back as saved, gross and discount separately. When the query gives Nothing it returns
    ''' False and the previous lines stay in place.
    ''' </summary>
    Public Function ObtenerLineas() As Boolean
        ComandoSql = "SELECT * FROM D_COMPRAS_LINEAS WHERE IdDocumento=@pIdDocumento"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pIdDocumento", entidad.Id)

        tResp = New DataTable

        Using tResp
            tResp = EjecutarConsulta("", "", False, "")

            If tResp Is Nothing Then Return False

            entidad.LineasDocumento = tResp

            Return True
        End Using
    End Function

    ''' <summary>
    ''' Totals and tax rows are taken from entidad, so it must already reflect the removed line.
    ''' </summary>
    Public Function EliminarLinea(linea As ClassEntidadLinea) As Boolean
        ' Deletes one line, undoes its stock at its own net cost, and then rewrites the header
        ' totals and the whole tax table, all inside one connection. A stock failure closes with
        ' False straight away. A failed tax insert only turns operacion False for the final close.
        Dim exito As Boolean = False
        Dim operacion As Boolean = False

        If Not CrearConexion(True, True, Nothing) Then Return exito

        ' The line is found by its own Id, not by its document. If the delete gives no positive
        ' result, no other step runs and the method returns False.
        ComandoSql = "DELETE * FROM D_COMPRAS_LINEAS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", linea.Id)

        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

        If respComando > 0 Then

            'Actualizar el stock----------------------------------  

            If linea.Cantidad <> 0 And linea.IdArticulo > 0 Then
                ' Undoing uses a negative quantity at the net cost. A 5-unit line at PC 10 with 15
                ' percent discount removes 5 units at 8.5, so 15 in stock at 5.00 becomes (75 -
                ' 42.5) / 10 = 3.25. No tax is passed, so IgicCompra is left unchanged.
                If Not ActualizaStockConConexion(linea.IdArticulo, linea.Cantidad * -1, Math.Round(linea.PC - (linea.PC * linea.Descuento / 100), gNumDecimales)) Then
                    CerrarConexion(True, operacion)
                    Return exito
                End If
            End If

            'MODIFICAR D_COMPRAS---------------------------------------------------

            ComandoSql = "UPDATE D_COMPRAS SET Total=@pTotal, Concepto=@pConcepto, Pendiente=@pPendiente"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pTotal", entidad.Total)
            listaParametros.Add("@pConcepto", entidad.Concepto)
            listaParametros.Add("@pPendiente", entidad.Pendiente)

            ' Retencion is written only when IRPF is enabled with a positive rate; otherwise the
            ' stored value stays as it was.
            If gUsarIRPF And gPorIRPF > 0 Then
                ComandoSql &= ", Retencion=@pRetencion"
                listaParametros.Add("@pRetencion", entidad.Retencion)
            End If

            ComandoSql &= " WHERE Id=@pId"
            listaParametros.Add("@pId", entidad.Id)

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

            If respComando > 0 Then
                operacion = True
                ' D_IMPUESTOS_COMPRAS is written again from the remaining bases, as InsertarLinea does.
                ComandoSql = "DELETE * FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=@pIdDocumento"
                listaParametros = New Dictionary(Of String, Object) From {{"@pIdDocumento", entidad.Id}}
                ' The result of this delete is not checked, so a document that had no tax rows
                ' still goes on to the inserts.
                EjecutarComandoConTrasaccion(False, False, True, False, False, "")
                For Each impuesto As ClassBaseImponible In entidad.ListaBasesImponibles
                    ComandoSql = "INSERT INTO D_IMPUESTOS_COMPRAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@pIdDocumento, @pBase, @pPorcentaje, @pImporte)"
                    listaParametros = New Dictionary(Of String, Object) From {{"@pIdDocumento", entidad.Id}, {"@pBase", impuesto.Base}, {"@pPorcentaje", impuesto.Tipo}, {"@pImporte", impuesto.Impuesto}}
                    ' With an empty ListaBasesImponibles no insert runs and operacion stays True.
                    If EjecutarComandoConTrasaccion(False, False, True, False, False, "") <= 0 Then operacion = False
                Next
            End If
        End If

        ' operacion is the value passed to CerrarConexion. The method returns True only when
        ' operacion is True and the close also succeeds.
        If CerrarConexion(True, operacion) Then
            If operacion Then exito = True
        End If

        Return exito
    End Function

    ''' <summary>
    ''' Rewrites the header totals and the tax table from entidad in one transaction. The descuento
    ''' flag adds PorDescuento and the proveedor flag adds IdProveedor and Proveedor to the update.
    ''' operacion becomes True only after a tax insert succeeds and the tax delete gave a positive
    ''' result. So an empty ListaBasesImponibles, or no stored tax rows, leads to a close with False
    ''' and a False return.
    ''' </summary>
    Public Function ActualizarTotal(proveedor As Boolean, descuento As Boolean) As Boolean
        Dim exito As Boolean = False
        Dim operacion As Boolean = False

        Try
            ' A failed connection returns at once, before the CerrarConexion call at the end.
            If Not CrearConexion(True, True, Nothing) Then Return exito

            'MODIFICAR D_COMPRAS---------------------------------------------------
            listaParametros = New Dictionary(Of String, Object)
            ComandoSql = "UPDATE D_COMPRAS SET Total=@pTotal, Pendiente=@pPendiente"
            listaParametros.Add("@pTotal", entidad.Total)
            listaParametros.Add("@pPendiente", entidad.Pendiente)

            If descuento Then
                ComandoSql += ", PorDescuento=@pPorDescuento"
                listaParametros.Add("@pPorDescuento", entidad.PorDescuento)
            End If

            If gUsarIRPF And gPorIRPF > 0 Then
                ComandoSql += ", Retencion=@pRetencion"
                listaParametros.Add("@pRetencion", entidad.Retencion)
            End If

            If proveedor Then
                ComandoSql += ", IdProveedor=@pIdProveedor, Proveedor=@pProveedor"
                listaParametros.Add("@pIdProveedor", entidad.IdProveedor)
                listaParametros.Add("@pProveedor", entidad.Proveedor)
            End If

            ComandoSql += " WHERE Id=@pId"
            listaParametros.Add("@pId", entidad.Id)

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

            If respComando > 0 Then
                'Borrar D_IMPUESTOS_COMPRAS
                ComandoSql = "DELETE * FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=@pIdDocumento"
                listaParametros = New Dictionary(Of String, Object)

                listaParametros.Add("@pIdDocumento", entidad.Id)

                ' Unlike in EliminarLinea, this delete must give a positive result before the tax
                ' bases are inserted.
                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                If respComando > 0 Then
                    'actualizar impuestos
                    For Each impuesto As ClassBaseImponible In entidad.ListaBasesImponibles
                        ComandoSql = "INSERT INTO D_IMPUESTOS_COMPRAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@pIdDocumento, @pBase, @pPorcentaje, @pImporte)"

                        listaParametros = New Dictionary(Of String, Object)
                        listaParametros.Add("@pIdDocumento", entidad.Id)
                        listaParametros.Add("@pBase", impuesto.Base)
                        listaParametros.Add("@pPorcentaje", impuesto.Tipo)
                        listaParametros.Add("@pImporte", impuesto.Impuesto)

                        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                        ' Each successful insert sets operacion; the first failure clears it and
                        ' stops the loop.
                        If respComando > 0 Then
                            operacion = True
                        Else

                            operacion = False
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' comandoSql is the same shared variable as ComandoSql, because Visual Basic names
            ' ignore case, so the log shows the statement that was last set.
            SalvarError("ClassCompra->ActualizarTotal" & vbCrLf & comandoSql & vbCrLf & ex.Message)
        End Try

        ' This is also reached after an exception, and it closes with whatever value operacion
        ' held at that moment.
        If CerrarConexion(True, operacion) Then
            If operacion Then exito = True
        End If

        Return exito
    End Function

    ''' <summary>
    ''' A single-statement update run through EjecutarComando, with no CrearConexion or transaction
    ''' here. It succeeds when the result is positive.
    ''' </summary>
    Public Function ActualizarUsuario() As Boolean
        Dim exito As Boolean = False

        Try
            ComandoSql = "UPDATE D_COMPRAS SET IdUsuario=@pIdUsuario WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object)

            listaParametros.Add("@pIdUsuario", entidad.IdUsuario)
            listaParametros.Add("@pId", entidad.Id)

            respComando = EjecutarComando(False, "")

            If respComando > 0 Then
                exito = True
            End If
        Catch ex As Exception
            SalvarError("ClassCompra->ActualizarUsuario" & vbCrLf & comandoSql & vbCrLf & ex.Message)
        End Try

        Return exito
    End Function

    ''' <summary>
    ''' Adds one line to an existing document, which needs entidad.Id set, and returns the new
    ''' line's Id or 0 on any failure. exito works as a progress marker: 1 after the stock or
    ''' article step, then the line Id, and 0 as soon as a later step fails, which skips every
    ''' remaining step.
    ''' </summary>
    Public Function InsertarLinea(cLinea As ClassEntidadLinea) As Integer

        Dim exito As Integer = 0
        Dim operacion As Boolean = False

        Try
            If Not CrearConexion(True, True, Nothing) Then Return exito

            ' cLinea.IdArticulo is overwritten when a new article is created, so the caller gets
            ' the article's Id back, or 0 if creation failed.
            Dim idArticulo As Integer = cLinea.IdArticulo

            'Actualizando o insertando nuevo artículo
            If cLinea.Cantidad <> 0 Then
                ' A line gets past this block only with a nonzero quantity and either an article
                ' Id or a code. Any other line leaves exito at 0, so nothing is inserted.
                Dim pc As Single = cLinea.PC
                Dim descuento As Single = cLinea.Descuento

                ' This is the same net cost as in GrabarNuevoDocumento, used only for the stock
                ' update and the new article.
                pc = Math.Round(pc - (pc * descuento / 100), gNumDecimales)

                If idArticulo > 0 Then
                    If ActualizaStockConConexion(idArticulo, cLinea.Cantidad, pc, cLinea.Impuesto) Then
                        exito = 1
                    End If
                Else
                    'tratando de crear un artículo que no existe
                    If Not String.IsNullOrEmpty(cLinea.Codigo) Then
                        Dim pcBenf As Single = 0
                        Dim valor As String = pConfiguracion.Vertical("PORCENTAJE BENEFICIO NUEVOS ARTICULOS", False)

                        If Not String.IsNullOrEmpty(valor) AndAlso IsNumeric(valor) Then
                            pcBenf = CSng(valor)
                        End If

                        Dim nuevoArticulo As New ClassEntidadArticulo
                        With nuevoArticulo
                            .Codigo = cLinea.Codigo
                            .IdAlmacen = 1
                            .Descripcion = cLinea.Concepto
                            .Stock = cLinea.Cantidad
                            .IdFamilia = 1
                            .IdSubfamilia = 1
                            ' PVP1 applies the configured markup to the net cost, exactly as
                            ' GrabarNuevoDocumento does.
                            .PVP1 = Math.Round(pc + (pc * pcBenf / 100), gNumDecimales)
                            .PVP2 = 0
                            .PVP3 = 0
                            .PVP4 = 0
                            .PC = pc
                            .IgicVenta = cLinea.Impuesto
                            .IgicCompra = cLinea.Impuesto
                            .ControlStock = True
                            .StockMinimo = 0
                            .Tipo = TipoDeArticulo.Normal
                            .UltimoProveedor = entidad.Proveedor
                            .FechaUltimaCompra = entidad.Fecha
                            .NumDocUltimaCompra = entidad.NumDocumento
                            .IdUltimaCompra = entidad.Id
                            .FechaModificacion = entidad.Fecha
                        End With

                        ' InsertarNuevoArticulo runs on the connection opened above. It returns 0
                        ' for a code that already exists, and in that case the line is not saved.
                        idArticulo = InsertarNuevoArticulo(nuevoArticulo)
                        cLinea.IdArticulo = idArticulo

                        If idArticulo > 0 Then
                            exito = 1
                        End If
                    End If
                End If
            End If

            If exito > 0 Then
                'inserta la línea------------------------------------------------------------------
                ComandoSql = String.Format("INSERT INTO D_COMPRAS_LINEAS ({0}) VALUES ({1})", camposLinea, valoresLinea)
                listaParametros = New Dictionary(Of String, Object)

                With listaParametros
                    .Add("@pIdDocumento", entidad.Id)
                    .Add("@pIdArticulo", idArticulo)
                    .Add("@pCodigo", cLinea.Codigo)
                    .Add("@pIdReferencia", cLinea.IdReferencia)
                    .Add("@pReferencia", cLinea.Referencia)
                    .Add("@pConcepto", cLinea.Concepto)
                    .Add("@pCantidad", cLinea.Cantidad)
                    .Add("@pPC", cLinea.PC)
                    .Add("@pDescuento", cLinea.Descuento)
                    .Add("@pImpuesto", cLinea.Impuesto)
                    .Add("@pImporte", cLinea.Importe)
                End With

                ' The fifth argument True makes the result the new line Id, which replaces the
                ' marker 1 in exito and is what the method returns.
                respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")

                If respComando > 0 Then
                    exito = respComando
                Else
                    exito = 0
                End If
            End If

            If exito > 0 Then
                ' The totals come from entidad, so the caller must already have recalculated them
                ' including the new line.
                ComandoSql = "UPDATE D_COMPRAS SET Total=@pTotal, Pendiente=@pPendiente, Concepto=@pConcepto"
                listaParametros = New Dictionary(Of String, Object)
                listaParametros.Add("@pTotal", entidad.Total)
                listaParametros.Add("@pPendiente", entidad.Pendiente)
                listaParametros.Add("@pConcepto", entidad.Concepto)

                If gUsarIRPF And gPorIRPF > 0 Then
                    ComandoSql &= ", Retencion=@pRetencion"
                    listaParametros.Add("@pRetencion", entidad.Retencion)
                End If

                ComandoSql &= " WHERE Id=@pId"
                listaParametros.Add("@pId", entidad.Id)

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                If respComando <= 0 Then
                    exito = 0
                End If
            End If

            'Borrar D_IMPUESTOS_COMPRAS
            If exito > 0 Then
                ' The tax rows are replaced as a whole. A delete that gives no positive result
                ' sets exito to 0 and skips the inserts.
                ComandoSql = "DELETE * FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=@pIdDocumento"
                listaParametros = New Dictionary(Of String, Object)

                listaParametros.Add("@pIdDocumento", entidad.Id)

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                If respComando <= 0 Then
                    exito = 0
                End If
            End If


            'actualizar impuestos
            If exito > 0 Then
                For Each impuesto As ClassBaseImponible In entidad.ListaBasesImponibles
                    ComandoSql = "INSERT INTO D_IMPUESTOS_COMPRAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@pIdDocumento, @pBase, @pPorcentaje, @pImporte)"

                    listaParametros = New Dictionary(Of String, Object)
                    listaParametros.Add("@pIdDocumento", entidad.Id)
                    listaParametros.Add("@pBase", impuesto.Base)
                    listaParametros.Add("@pPorcentaje", impuesto.Tipo)
                    listaParametros.Add("@pImporte", impuesto.Impuesto)

                    respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                    ' operacion becomes True only through a successful tax insert, and it is the
                    ' value CerrarConexion receives.
                    If respComando > 0 Then
                        operacion = True
                    Else
                        exito = 0
                        operacion = False
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            SalvarError("ClassCompra->InsertarLinea" & vbCrLf & comandoSql & vbCrLf & ex.Message)
        End Try

        ' A failed close turns the result into 0, even after every step succeeded.
        If Not CerrarConexion(True, operacion) Then
            exito = 0
        End If

        Return exito

    End Function

    ''' <summary>
    ''' Saves only the fields that differ between cLinea and its earlier state cLineaOld, opening
    ''' the connection only when at least one line column changed. Stock follows the old and new
    ''' quantities. The header and the tax table are rewritten from entidad only when quantity,
    ''' cost, discount or tax changed.
    ''' </summary>
    Public Function ActualizarLinea(cLinea As ClassEntidadLinea, cLineaOld As ClassEntidadLinea) As Boolean
        Dim exito As Boolean = False
        Dim operacion As Boolean = False
        Dim modificarIdArticulo As Boolean = False
        Dim modificarConcepto As Boolean = False
        ' Set by a change to any of Cantidad, PC, Descuento or Impuesto. It adds Importe to the
        ' update and triggers the header and tax rewrite.
        Dim modificarCantidad_PC_DTO_IGIC As Boolean = False

        Try
            ComandoSql = ""
            listaParametros = New Dictionary(Of String, Object)

            ' The SET clause is built one field at a time: the first change starts it and each
            ' later one adds a comma first. This IdArticulo check assigns directly, so it only
            ' works as the first check, while ComandoSql is still empty.
            If DetectarCambioEnLinea("IdArticulo", cLinea, cLineaOld) Then
                ComandoSql = "UPDATE D_COMPRAS_LINEAS SET IdArticulo=@pIdArticulo"
                modificarIdArticulo = True
                listaParametros.Add("@pIdArticulo", cLinea.IdArticulo)
            End If

            If DetectarCambioEnLinea("Codigo", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " Codigo=@pCodigo"
                listaParametros.Add("@pCodigo", cLinea.Codigo)
            End If

            If DetectarCambioEnLinea("Referencia", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " IdReferencia=@pIdReferencia, Referencia=@pReferencia"
                listaParametros.Add("@pIdReferencia", cLinea.IdReferencia)
                listaParametros.Add("@pReferencia", cLinea.Referencia)
            End If

            If DetectarCambioEnLinea("Concepto", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " Concepto=@pConcepto"
                modificarConcepto = True
                listaParametros.Add("@pConcepto", cLinea.Concepto)
            End If

            If DetectarCambioEnLinea("Cantidad", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " Cantidad=@pCantidad"
                modificarCantidad_PC_DTO_IGIC = True
                listaParametros.Add("@pCantidad", cLinea.Cantidad)
            End If

            If DetectarCambioEnLinea("PC", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " PC=@pPC"
                modificarCantidad_PC_DTO_IGIC = True
                listaParametros.Add("@pPC", cLinea.PC)
            End If

            ' A PVP change is compared and written, but it does not set
            ' modificarCantidad_PC_DTO_IGIC, so it changes neither stock, Importe nor the totals.
            If DetectarCambioEnLinea("PVP", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " PVP=@pPVP"
                listaParametros.Add("@pPVP", cLinea.PVP)
            End If

            If DetectarCambioEnLinea("Descuento", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql &= "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " Descuento=@pDescuento"
                modificarCantidad_PC_DTO_IGIC = True
                listaParametros.Add("@pDescuento", cLinea.Descuento)
            End If

            If DetectarCambioEnLinea("Impuesto", cLinea, cLineaOld) Then
                If String.IsNullOrEmpty(ComandoSql) Then
                    ComandoSql = "UPDATE D_COMPRAS_LINEAS SET"
                Else
                    ComandoSql &= " ,"
                End If

                ComandoSql &= " Impuesto=@pImpuesto"
                modificarCantidad_PC_DTO_IGIC = True
                listaParametros.Add("@pImpuesto", cLinea.Impuesto)
            End If

            If Not String.IsNullOrEmpty(ComandoSql) Then
                If modificarCantidad_PC_DTO_IGIC Then
                    ' Importe is taken from cLinea exactly as the caller computed it.
                    ComandoSql &= " ,Importe=@pImporte"
                    listaParametros.Add("@pImporte", cLinea.Importe)
                End If

                ComandoSql &= " WHERE Id=@pId"
                listaParametros.Add("@pId", cLinea.Id)

                ' The connection is opened only once a statement is known to be needed; a failed
                ' open returns False without writing anything.
                If Not CrearConexion(True, True, Nothing) Then Return exito

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                If respComando > 0 Then exito = True

                'Actualizar el stock
                If exito Then
                    Dim pc As Single = cLinea.PC
                    Dim descuento As Single = cLinea.Descuento

                    ' The net cost uses the new PC and Descuento. A change of cost alone, with the
                    ' same quantity and article, moves no stock and leaves the PC in ALMACEN
                    ' unchanged.
                    pc = Math.Round(pc - (pc * descuento / 100), gNumDecimales)

                    If modificarIdArticulo Then 'El artículo enlazado ha sido modificado
                        'Se retira el stock anterior 
                        If cLineaOld.Cantidad <> 0 And cLineaOld.IdArticulo > 0 Then
                            ' When the article changed, the old line is undone in full on the old
                            ' article at its own net cost, and then the new line is applied in
                            ' full to the new article.
                            If Not ActualizaStockConConexion(cLineaOld.IdArticulo, cLineaOld.Cantidad * -1, Math.Round(cLineaOld.PC - (cLineaOld.PC * cLineaOld.Descuento / 100), gNumDecimales)) Then
                                exito = False

                            End If
                        End If

                        'Se actualiza el Stock de la nueva línea enlazada
                        If exito Then
                            If cLinea.Cantidad <> 0 And cLinea.IdArticulo > 0 Then
                                If Not ActualizaStockConConexion(cLinea.IdArticulo, cLinea.Cantidad, pc, cLinea.Impuesto) Then
                                    exito = False

                                End If
                            End If
                        End If

                    Else
                        ' With the same article, only the quantity difference moves, priced at the
                        ' new net cost: old 5 and new 8 adds 3 units, old 8 and new 5 removes 3.
                        Dim diferencia As Single = 0

                        If cLinea.IdArticulo > 0 Then
                            'El artículo ya está enlazado
                            diferencia = cLinea.Cantidad - cLineaOld.Cantidad

                            If diferencia <> 0 Then
                                If Not ActualizaStockConConexion(cLinea.IdArticulo, diferencia, pc, cLinea.Impuesto) Then
                                    exito = False

                                End If
                            End If
                        End If
                    End If
                End If

                '2 Actualizar el documento ----------------------------------------------------------
                If exito Then
                    ' Only a change to a priced field rewrites the header and the tax table. A
                    ' concept-only change updates Concepto alone, and any other change just sets
                    ' operacion for the close.
                    If modificarCantidad_PC_DTO_IGIC Then
                        listaParametros = New Dictionary(Of String, Object)
                        ComandoSql = "UPDATE D_COMPRAS SET Total=@pTotal, Pendiente=@pPendiente"
                        listaParametros.Add("@pTotal", entidad.Total)
                        listaParametros.Add("@pPendiente", entidad.Pendiente)

                        ' Concepto is included in the totals update only when the line concept
                        ' changed. The value written is entidad.Concepto, which the caller must
                        ' already have refreshed.
                        If modificarConcepto Then
                            ComandoSql &= ", Concepto=@pConcepto"
                            listaParametros.Add("@pConcepto", entidad.Concepto)
                        End If

                        If gUsarIRPF And gPorIRPF > 0 Then
                            ComandoSql &= ", Retencion=@pRetencion"
                            listaParametros.Add("@pRetencion", entidad.Retencion)
                        End If

                        ComandoSql &= " WHERE Id=@pId"
                        listaParametros.Add("@pId", entidad.Id)

                        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                        If respComando <= 0 Then
                            exito = False
                        End If

                        If exito Then
                            ComandoSql = "DELETE * FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=@pIdDocumento"
                            listaParametros = New Dictionary(Of String, Object)

                            listaParametros.Add("@pIdDocumento", entidad.Id)

                            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                            If respComando <= 0 Then
                                exito = False
                            End If
                        End If


                        If exito Then
                            For Each impuesto As ClassBaseImponible In entidad.ListaBasesImponibles
                                ComandoSql = "INSERT INTO D_IMPUESTOS_COMPRAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@pIdDocumento, @pBase, @pPorcentaje, @pImporte)"

                                listaParametros = New Dictionary(Of String, Object)
                                listaParametros.Add("@pIdDocumento", entidad.Id)
                                listaParametros.Add("@pBase", impuesto.Base)
                                listaParametros.Add("@pPorcentaje", impuesto.Tipo)
                                listaParametros.Add("@pImporte", impuesto.Impuesto)

                                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                                If respComando > 0 Then
                                    operacion = True
                                Else
                                    exito = False
                                    operacion = False
                                    Exit For
                                End If
                            Next
                        End If
                    ElseIf modificarConcepto Then
                        ComandoSql = "UPDATE D_COMPRAS SET Concepto=@pConcepto WHERE Id=@pId"
                        listaParametros = New Dictionary(Of String, Object)
                        listaParametros.Add("@pConcepto", entidad.Concepto)
                        listaParametros.Add("@pId", entidad.Id)

                        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                        If respComando > 0 Then
                            operacion = True
                        Else
                            exito = False
                        End If
                    Else
                        ' Nothing else needs writing, for example when only Codigo, Referencia,
                        ' PVP or the article changed, so operacion is set True for CerrarConexion.
                        operacion = True
                    End If
                End If

                ' An earlier failure leaves operacion False for this close, and a failed close
                ' makes the result False.
                If Not CerrarConexion(True, operacion) Then
                    exito = False
                End If

                'si se ha modificado unicamente el concepto
            ElseIf modificarConcepto Then

                ComandoSql = "UPDATE D_COMPRAS SET Concepto=@pConcepto WHERE Id=@pId"
                listaParametros = New Dictionary(Of String, Object)
                listaParametros.Add("@pConcepto", entidad.Concepto)
                listaParametros.Add("@pId", entidad.Id)

                respComando = EjecutarComando(False, "")

                If respComando > 0 Then
                    exito = True
                End If
            Else
                'No hay cambios en la Línea
                exito = True

            End If

        Catch ex As Exception
            SalvarError("ClassCompra->ActualizarLinea" & vbCrLf & comandoSql & vbCrLf & ex.Message)
        End Try

        Return exito
    End Function

    ''' <summary>
    ''' Compares one named field of the two lines, and returns False for a name it does not know.
    ''' String fields use the Visual Basic &lt;&gt; operator, which treats Nothing and an empty
    ''' string as equal, so a switch between them is not reported. Referencia counts as changed when
    ''' either its text or IdReferencia differs.
    ''' </summary>
    Private Function DetectarCambioEnLinea(aComprobar As String, cLinea As ClassEntidadLinea, cLineaOld As ClassEntidadLinea) As Boolean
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
            Case "Referencia"
                If cLinea.Referencia <> cLineaOld.Referencia OrElse cLinea.IdReferencia <> cLineaOld.IdReferencia Then Return True
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Writes only NotasPrivadas for entidad.Id through EjecutarComando, outside any transaction,
    ''' and returns True when the result is positive.
    ''' </summary>
    Public Function ActualizarNotas() As Boolean

        ComandoSql = "UPDATE D_COMPRAS SET NotasPrivadas=@pNotasPrivadas WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)

        listaParametros.Add("@pNotasPrivadas", entidad.NotasPrivadas)
        listaParametros.Add("@pId", entidad.Id)

        respComando = EjecutarComando(False, "")

        If respComando > 0 Then
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' Loads the header for entidad.Id, then its lines, then the supplier, into entidad and
    ''' entidadTitular. A missing header or a failed line query returns False and leaves entidad
    ''' untouched. A failed supplier load or any exception replaces entidad and entidadOld with
    ''' fresh instances, which also loses the Id.
    ''' </summary>
    Public Function ObtenerDocumento() As Boolean
        Try

            ComandoSql = "SELECT * FROM D_COMPRAS WHERE Id=@pId"
            listaParametros = New Dictionary(Of String, Object)

            listaParametros.Add("@pId", entidad.Id)

            respObtenerRegistro = ObtenerRegistro()

            ' A Key of True is an error; a Value of Nothing means there is no document with that
            ' Id.
            If respObtenerRegistro.Key Then Return False
            drRegistro = respObtenerRegistro.Value

            If drRegistro Is Nothing Then Return False

            ' The lines are loaded before the header fields are copied, so a failed line query
            ' leaves the header fields in entidad unchanged.
            If Not ObtenerLineas() Then Return False

            With entidad

                ' These assignments convert implicitly, so a null in any of these columns throws
                ' and ends in the catch below.
                .Anyo = drRegistro("Anyo")
                .NumDocumento = drRegistro("NumDocumento")
                .NumFactura = drRegistro("NumFactura")
                .Fecha = drRegistro("Fecha")
                .IdProveedor = drRegistro("IdProveedor")
                .Proveedor = drRegistro("Proveedor")
                .NotasPrivadas = drRegistro("NotasPrivadas")
                .IdUsuario = drRegistro("IdUsuario")
                .Concepto = drRegistro("Concepto")
                .Total = drRegistro("Total")
                .Pendiente = drRegistro("Pendiente")
                .PorDescuento = drRegistro("PorDescuento")
                .PorRetencion = drRegistro("PorRetencion")
                .Retencion = drRegistro("Retencion")

            End With

            ' entidadTitular is replaced on every load, so no supplier from an earlier document
            ' carries over.
            entidadTitular = New ClassEntidadProveedor

            If entidad.IdProveedor > 0 Then
                Dim cProveedores As New ClassProveedores
                cProveedores.entidad.Id = entidad.IdProveedor
                If Not cProveedores.ObtenerProveedor Then
                    entidad = New ClassEntidadCompra
                    entidadOld = New ClassEntidadCompra
                    Return False
                End If

                entidadTitular = cProveedores.entidad
            Else
                'Poner otros titulares como contado.
                entidadTitular.NombreRazon = "CONTADO"
            End If

        Catch ex As Exception
            entidad = New ClassEntidadCompra
            entidadOld = New ClassEntidadCompra
            SalvarError("ClassCompra->ObtenerDocumento" & vbCrLf & ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Deletes the document in entidad.Id together with its effects, in one transaction: the
    ''' header, stock for linked lines, the lines, amounts already counted in CIERRES, MOVIMIENTOS,
    ''' and the tax rows. Each step runs only while operacion is True, and the final CerrarConexion
    ''' receives that value.
    ''' </summary>
    Public Function EliminarDocumento() As Boolean

        Dim exito As Boolean = False
        Dim operacion As Boolean = False
        Dim baseImponible As Single = 0

        ' The reload replaces the header and lines with the stored ones, so the stock undone is
        ' what was saved, not unsaved edits. If the reload fails, nothing is deleted.
        If Not ObtenerDocumento() Then Return exito

        ' Only movements already assigned to a closing (IdCierre above 0) are fetched, because
        ' their amounts were added into CIERRES and must be taken back out. The remaining
        ' movements are simply deleted later.
        ComandoSql = "SELECT IdCierre,Forma,Importe FROM V_MOVIMIENTOS WHERE (IdDocumento=@pIdDocumento) AND (IdCierre>@pIdCierre)"
        listaParametros = New Dictionary(Of String, Object)

        listaParametros.Add("@pIdDocumento", entidad.Id)
        listaParametros.Add("@pIdCierre", 0)

        tResp = New DataTable

        Using tResp
            ' This runs before the transaction opens. The rows are read later from
            ' dsBD.Tables("MOVIMIENTOS_CON_CIERRE"), so that name must match the one passed here.
            tResp = EjecutarConsulta("LOCAL", "MOVIMIENTOS_CON_CIERRE", False, "")

            If tResp Is Nothing Then Return exito
        End Using

        If Not CrearConexion(True, True, Nothing) Then Return exito

        ' The header is deleted first. If nothing is deleted, every later step is skipped and the
        ' close receives False.
        ComandoSql = "DELETE * FROM D_COMPRAS WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pId", entidad.Id)

        respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

        If respComando > 0 Then
            operacion = True
        End If

        If operacion Then
            'actualizar stocks
            Dim idArticulo As Integer = 0
            Dim cantidad As Single = 0
            Dim impuesto As Single = 0
            Dim importe As Single = 0
            Dim pc As Single = 0

            For Each linea As DataRow In entidad.LineasDocumento.Rows
                idArticulo = linea("IdArticulo")
                cantidad = linea("Cantidad")
                impuesto = linea("Impuesto")
                importe = linea("Importe")
                pc = linea("PC")
                ' This is the net cost used to undo the stock, computed as in EliminarLinea.
                pc = Math.Round(pc - (pc * CSng(linea("Descuento")) / 100), gNumDecimales)

                Select Case idArticulo

                    ' A linked line with a quantity gets its stock reversed, and the first failure
                    ' stops the loop and cancels the rest. Lines with IdArticulo 0 touch no stock,
                    ' and negative Ids match neither case.
                    Case Is > 0
                        'el artículo es normal con control de stock
                        If cantidad <> 0 Then
                            cantidad *= -1
                            If Not ActualizaStockConConexion(idArticulo, cantidad, pc) Then
                                operacion = False
                                Exit For
                            End If
                        End If

                        If impuesto > 0 Then
                            ' Adds the line amount including its tax: Importe 100 at 7 percent
                            ' adds 107.
                            baseImponible += Math.Round(importe + (importe * impuesto / 100), gNumDecimales)
                        Else
                            baseImponible += importe
                        End If


                    Case 0
                        'La linea no está enlazada al almacén
                        If impuesto > 0 Then
                            baseImponible += Math.Round(importe + (importe * impuesto / 100), gNumDecimales)
                        Else
                            baseImponible += importe
                        End If

                End Select
            Next

            If operacion Then
                ComandoSql = "DELETE * FROM D_COMPRAS_LINEAS WHERE IdDocumento=@pIdDocumento"
                listaParametros = New Dictionary(Of String, Object)
                listaParametros.Add("@pIdDocumento", entidad.Id)

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                ' Only a failed delete counts as failure, so a document whose lines were all
                ' removed can still be deleted.
                If respComando < 0 Then
                    operacion = False
                End If
            End If
        End If

        'eliminar los MOVIMIENTOS
        If operacion Then
            Dim formaPago As String = ""
            Dim importePago As Single = 0
            Dim idCierre As Integer = 0

            ' Each closed movement is taken back out of its CIERRES row. A failed update stops the
            ' loop and cancels the deletion.
            For Each linea As DataRow In dsBD.Tables("MOVIMIENTOS_CON_CIERRE").Rows
                formaPago = linea("Forma")
                importePago = Math.Round(CSng(linea("Importe")), gNumDecimales)
                idCierre = linea("IdCierre")

                listaParametros = New Dictionary(Of String, Object)

                ' A cash payment is reversed in TotalGastos, TotalCaja and the EFECTIVO column, so
                ' a 50.00 cash payment lowers all three by 50.00.
                If formaPago = "EFECTIVO" Then
                    'en las tablas GASTOS SE REGISTRAN EN NEGATIVO, en la tab MOVIMIENTOS y CIERRE en positivo
                    ComandoSql = "UPDATE CIERRES SET TotalGastos=TotalGastos-@pImporte1"
                    ComandoSql &= ",TotalCaja=TotalCaja+@pImporte2"
                    ComandoSql &= ",EFECTIVO=EFECTIVO+@pImporte3"
                    ComandoSql &= " WHERE Id=@pId"
                    listaParametros.Add("@pImporte1", importePago)
                    listaParametros.Add("@pImporte2", importePago * -1)
                    listaParametros.Add("@pImporte3", importePago * -1)
                Else
                    ComandoSql = "UPDATE CIERRES SET TotalGastos=TotalGastos-@pImporte1"
                    ' Any other payment form names its own CIERRES column. Brackets are stripped
                    ' from the value and then placed around it, so the whole name is read as one
                    ' column. TotalCaja is not touched.
                    ComandoSql &= String.Format(",[{0}]=[{0}]+@pImporte2", formaPago.Replace("[", "").Replace("]", ""))
                    ComandoSql &= " WHERE Id=@pId"
                    listaParametros.Add("@pImporte1", importePago)
                    listaParametros.Add("@pImporte2", importePago * -1)
                End If

                listaParametros.Add("@pId", idCierre)

                respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

                If respComando <= 0 Then
                    operacion = False
                    Exit For
                End If
            Next

            ' Removes every movement of the document, closed or not. Only a negative result counts
            ' as failure, so a document with no movements still goes ahead.
            ComandoSql = "DELETE * FROM MOVIMIENTOS WHERE IdDocumento=@pIdDocumento"
            listaParametros = New Dictionary(Of String, Object)
            listaParametros.Add("@pIdDocumento", entidad.Id)

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

            If respComando <= -1 Then
                operacion = False
            End If
        End If


        'Borrar D_IMPUESTOS_COMPRAS
        If operacion Then
            ComandoSql = "DELETE * FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=@pIdDocumento"
            listaParametros = New Dictionary(Of String, Object)

            listaParametros.Add("@pIdDocumento", entidad.Id)

            respComando = EjecutarComandoConTrasaccion(False, False, True, False, False, "")

            ' As with the lines, zero deleted tax rows is accepted; only a negative result fails.
            If respComando <= -1 Then
                operacion = False
            End If
        End If

        If CerrarConexion(True, operacion) Then
            If operacion Then exito = True
        End If

        Return exito
    End Function

    ''' <summary>
    ''' Creates one ALMACEN article and returns its new Id, or 0 when its code already exists or the
    ''' insert fails. The parameter entidad hides the purchase field of the same name, so every
    ''' entidad inside this method is the article. It uses the transactional helpers, so callers
    ''' open the connection first, as GrabarNuevoDocumento and InsertarLinea do.
    ''' </summary>
    Public Function InsertarNuevoArticulo(entidad As ClassEntidadArticulo) As Integer
        Dim Exito As Integer
        Dim listaCampos As String = "Codigo, IdAlmacen, Descripcion, Stock, IdFamilia, IdSubFamilia, PVP1, PVP2, PVP3, PVP4, PC, IgicVenta, IgicCompra, Detalles, Ubicacion, FechaModificacion, Imagen, Web, Obsoleto, Similares, UltimoProveedor, ControlStock, StockMinimo, Tipo, FechaUltimaCompra, NumDocUltimaCompra, IdUltimaCompra"
        Dim listaValores As String = "@pCodigo, @pIdAlmacen, @pDescripcion, @pStock, @pIdFamilia, @pIdSubFamilia, @pPVP1, @pPVP2, @pPVP3, @pPVP4, @pPC, @pIgicVenta, @pIgicCompra, @pDetalles, @pUbicacion, @pFechaModificacion, @pImagen, @pWeb, @pObsoleto, @pSimilares, @pUltimoProveedor, @pControlStock, @pStockMinimo, @pTipo, @pFechaUltimaCompra, @pNumDocUltimaCompra, @pIdUltimaCompra"

        ' The existence check comes first because it overwrites ComandoSql and listaParametros,
        ' which are built for the insert only afterwards.
        Dim existe As String = ComprobarExisteArticuloCodigo(entidad.Codigo)

        Select Case existe
            Case "ERROR"
                Return 0
            Case "EXISTE"
                ' For a duplicate code the user sees a message box, and the calling save then
                ' gives up entirely.
                MessageBox.Show("Atendiendo al código el artículo ya existe en el almacén", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
        End Select

        ComandoSql = String.Format("INSERT INTO ALMACEN ({0}) VALUES ({1})", listaCampos, listaValores)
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
            .Add("@pTipo", entidad.Tipo)
            .Add("@pFechaUltimaCompra", entidad.FechaUltimaCompra)
            .Add("@pNumDocUltimaCompra", entidad.NumDocUltimaCompra)
            .Add("@IdUltimaCompra", entidad.IdUltimaCompra)
        End With

        ' The fifth argument True again makes the result the new article Id.
        respComando = EjecutarComandoConTrasaccion(False, False, True, False, True, "")
        If respComando > 0 Then
            Exito = respComando
        Else
            Exito = 0
        End If

        Return Exito
    End Function
    ''' <summary>
    ''' Looks up an article Id by exact Codigo and returns EXISTE or NO EXISTE. A positive number or
    ''' any non-numeric value counts as existing; Nothing, DBNull, 0 or a negative number do not. It
    ''' replaces the shared ComandoSql and listaParametros.
    ''' </summary>
    Private Function ComprobarExisteArticuloCodigo(codigo As String) As String
        Dim existe As String = "NO EXISTE"


        listaParametros = New Dictionary(Of String, Object)
        comandoSql = "SELECT Id FROM ALMACEN WHERE Codigo=@pCodigo"
        listaParametros.Add("@pCodigo", codigo)

        respEscalar = EjecutarEscalarConTransaccion(False, False, True, False, "")

        If respEscalar IsNot Nothing AndAlso Not IsDBNull(respEscalar) Then
            If IsNumeric(respEscalar) Then
                If CInt(respEscalar) > 0 Then existe = "EXISTE"
            Else
                existe = "EXISTE"
            End If
        End If

        Return existe
    End Function
End Class
