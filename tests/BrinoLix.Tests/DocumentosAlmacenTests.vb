''' <summary>Delivery notes, document lists, articles, families and warehouses, suppliers.</summary>
Public Class DocumentosAlmacenTests

    ''' <summary>A new database with ModuleMain's own reader (cDatos) in place, as Main leaves it.</summary>
    Private Sub Base()
        NuevaBase()
        GetType(ModuleMain).GetField("cDatos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, New ClassBD)
    End Sub

    ''' <summary>An article in warehouse 1 with stock control; a whole cost is stored as a whole number, as typed.</summary>
    Private Function NuevoArticulo(codigo As String, pc As Object, stock As Single, Optional minimo As Single = 0, Optional igicCompra As Single = 0) As Integer
        Dim bd As New ClassBD With {.comandoSql = "INSERT INTO ALMACEN (Codigo, IdAlmacen, Descripcion, Stock, StockMinimo, IdFamilia, IdSubFamilia, PC, IgicCompra, ControlStock, Tipo) VALUES (@p1, 1, @p2, @p3, @p4, 1, 1, @p5, @p6, True, 0)",
                                    .listaParametros = New Dictionary(Of String, Object) From {{"@p1", codigo}, {"@p2", "ARTICULO " & codigo}, {"@p3", stock}, {"@p4", minimo}, {"@p5", pc}, {"@p6", igicCompra}}}
        ' EjecutarComando(True) returns the new article's Id.
        Return bd.EjecutarComando(True)
    End Function

    ''' <summary>A saved delivery note of 3 of an article with stock 10, as FormDAlbaran leaves it.</summary>
    Private Function AlbaranGrabado(idArticulo As Integer) As ClassAlbaran
        ' This query yields the D_ALBARANES_LINEAS columns, which the note's line table uses.
        Dim bd As New ClassBD With {.comandoSql = "SELECT * FROM D_ALBARANES_LINEAS WHERE Id=0"}
        Dim albaran As New ClassAlbaran
        albaran.entidad.IdCliente = 1
        albaran.entidad.Fecha = Today
        albaran.entidad.LineasDocumento = bd.EjecutarConsulta()
        ' Rows.Add fills the row by column position, so the values must follow the table's column
        ' order. The line is 3 units at 2, for an amount of 6.
        albaran.entidad.LineasDocumento.Rows.Add(Nothing, 0, idArticulo, "T6", "TORNILLO", 3, 1, 2, 0, 0, 6, "")
        albaran.entidad.Total = 6
        ' Saving takes the 3 out of stock, so an article with 10 is left with 7.
        Assert.True(albaran.GrabarNuevoDocumento())
        Return albaran
    End Function

    <Fact>
    Public Sub FamiliaNuevaSeGrabaAlCerrarFormFamilias()
        Base()
        ' Fills the FAMILIAS table of DScomun that the form edits.
        Assert.True(CargaFamilias())
        Dim f As New FormFamilias
        f.Show()
        Dim t As DataTable = DScomun.Tables("FAMILIAS")
        ' The row is added straight to the shared table the form shows, instead of being typed
        ' into the grid.
        Dim r As DataRow = t.NewRow
        r("Descripcion") = "TORNILLERIA"
        t.Rows.Add(r)
        Respuesta = DialogResult.Yes
        f.Close()
        ' Closing with changes asks exactly one question, and it is this one.
        Assert.Equal("Hay cambios ¿Desea guardar estos cambios?", Mensajes.Single())
        ' The new family gets Id 2, and the dictionary dicFamilias is updated along with the
        ' table.
        Assert.Equal("TORNILLERIA", Sql("SELECT Descripcion FROM FAMILIAS WHERE Id=2"))
        Assert.Equal("TORNILLERIA", dicFamilias(2))
    End Sub

    <Fact>
    Public Sub ActualizarPreciosPoneElPvp1SobreElCoste()
        NuevaBase()
        ' T6 costs a whole 3. P1 costs 10 and has a 7 % purchase tax.
        Dim entero As Integer = NuevoArticulo("T6", 3, 50)
        Dim conImpuesto As Integer = NuevoArticulo("P1", 10, 4, 0, 7)
        Dim f As New FormActualizarPrecios
        f.Show()
        f.TextBoxPorcentaje.Text = "25"
        ' With the default price option PVP1 becomes cost plus 25 %, and the purchase tax is
        ' ignored: 3 → 3.75 and 10 → 12.5.
        f.ButtonProcesar.PerformClick()
        Assert.Equal(3.75, CDbl(Sql("SELECT PVP1 FROM ALMACEN WHERE Id=" & entero)), 3)
        Assert.Equal(12.5, CDbl(Sql("SELECT PVP1 FROM ALMACEN WHERE Id=" & conImpuesto)), 3)

        ' PC total: the purchase tax is added on the cost as well.
        f.ComboBoxPrecio.SelectedIndex = 1
        f.TextBoxPorcentaje.Text = "20"
        f.ButtonProcesar.PerformClick()
        ' With index 1 the result is 10 + 20 % (2) + 7 % tax (0.7) = 12.7. That is not 10.7 × 1.2
        ' = 12.84.
        Assert.Equal(12.7, CDbl(Sql("SELECT PVP1 FROM ALMACEN WHERE Id=" & conImpuesto)), 3)

        ' No valid percentage: nothing changes.
        f.TextBoxPorcentaje.Text = "X"
        f.ButtonProcesar.PerformClick()
        Assert.Equal("PORCENTAJE NO VÁLIDO", f.LabelMensajin.Text)
        ' After the error message, PVP1 keeps the 12.7 from the previous run.
        Assert.Equal(12.7, CDbl(Sql("SELECT PVP1 FROM ALMACEN WHERE Id=" & conImpuesto)), 3)
        f.Close()
    End Sub

    <Fact>
    Public Sub AlbaranModificadoYBorradoDevuelveElStock()
        NuevaBase()
        Dim idArticulo As Integer = NuevoArticulo("T6", 1, 10)
        Dim albaran As ClassAlbaran = AlbaranGrabado(idArticulo)
        ' The saved note took 3 out of 10.
        Assert.Equal(7.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))

        ' The line goes from 3 to 1: two come back to the store.
        Dim antes As New ClassEntidadLinea With {.Id = CInt(Sql("SELECT Id FROM D_ALBARANES_LINEAS")), .IdArticulo = idArticulo,
                                                 .Codigo = "T6", .Concepto = "TORNILLO", .Cantidad = 3, .PC = 1, .PVP = 2, .Importe = 6}
        Dim despues As New ClassEntidadLinea With {.Id = antes.Id, .IdArticulo = idArticulo, .Codigo = "T6", .Concepto = "TORNILLO",
                                                   .Cantidad = 1, .PC = 1, .PVP = 2, .Importe = 2}
        albaran.entidad.Total = 2
        ' ActualizarLinea takes the new line and the old line and moves only the difference back
        ' to stock: 3 − 1 = 2, so 7 → 9. It also writes the line quantity and the note's Total of
        ' 2.
        Assert.True(albaran.ActualizarLinea(despues, antes))
        Assert.Equal(9.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))
        Assert.Equal(1.0, CDbl(Sql("SELECT Cantidad FROM D_ALBARANES_LINEAS")))
        Assert.Equal(2.0, CDbl(Sql("SELECT Total FROM D_ALBARANES")))

        ' Deleting the note gives back the rest and leaves no lines; a note already gone is refused.
        Dim borrar As New ClassAlbaran
        borrar.entidad.Id = albaran.entidad.Id
        ' Deleting the note returns the 1 still on it, bringing stock back to 10.
        Assert.True(borrar.EliminarDocumento())
        Assert.Equal(10.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM D_ALBARANES_LINEAS")))
        ' A second delete of the same Id returns False.
        Assert.False(borrar.EliminarDocumento())
    End Sub

    <Fact>
    Public Sub LineaBorradaDeUnAlbaranDevuelveSuStock()
        NuevaBase()
        Dim idArticulo As Integer = NuevoArticulo("T6", 1, 10)
        Dim albaran As ClassAlbaran = AlbaranGrabado(idArticulo)
        ' After the delete the header in D_ALBARANES holds Total 0, so EliminarLinea writes these
        ' header values along with the line.
        albaran.entidad.Total = 0
        albaran.entidad.Concepto = ""
        ' Only Id, IdArticulo and Cantidad are set. The 3 is what goes back to stock.
        Dim linea As New ClassEntidadLinea With {.Id = CInt(Sql("SELECT Id FROM D_ALBARANES_LINEAS")), .IdArticulo = idArticulo, .Cantidad = 3}
        Assert.True(albaran.EliminarLinea(linea))
        Assert.Equal(10.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))
        Assert.Equal(0.0, CDbl(Sql("SELECT Total FROM D_ALBARANES")))

        ' A line already gone changes nothing.
        Assert.False(albaran.EliminarLinea(linea))
        Assert.Equal(10.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))

        ' The note left without lines can still be deleted.
        Dim borrar As New ClassAlbaran
        borrar.entidad.Id = albaran.entidad.Id
        Assert.True(borrar.EliminarDocumento())
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM D_ALBARANES")))
    End Sub

    <Fact>
    Public Sub ConsultaDeAlbaranesSumaYBorraElElegido()
        NuevaBase()
        Dim idArticulo As Integer = NuevoArticulo("T6", 1, 10)
        Dim primero As ClassAlbaran = AlbaranGrabado(idArticulo)
        ' Two identical notes of 6 each, so the list totals 12.
        AlbaranGrabado(idArticulo)
        Dim f As New FormConsultaDocumentos With {.TipoDocumento = "A"}
        f.Show()
        Assert.Equal(2, f.DgvDocumentos.Rows.Count)
        ' The label shows the total in the current culture's currency format.
        Assert.Equal(12.0F.ToString("c"), f.LabelTotalImporte.Text)

        ' Row 1 is the second note. The remaining Id is the first one's, which shows the grid
        ' lists the notes in the order they were saved.
        f.DgvDocumentos.CurrentCell = f.DgvDocumentos.Rows(1).Cells("Fecha")
        Respuesta = DialogResult.Yes
        f.ButtonBorrar.PerformClick()
        Assert.Single(Mensajes)
        Assert.Equal(CLng(primero.entidad.Id), CLng(Sql("SELECT Id FROM D_ALBARANES")))
        ' Both notes took 3 each from 10, leaving 4. The deleted one gives its 3 back, so 7.
        Assert.Equal(7.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))
        Assert.Equal(1, f.DgvDocumentos.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub PendientesDeUnClienteSoloSusFacturasConSaldo()
        Base()
        ' ANA gets Id 2 because the fresh base already holds customer 1, the CONTADO one used by
        ' F3.
        Ejecutar("INSERT INTO CLIENTES (NombreRazon, Activo) VALUES ('ANA', True)")
        Ejecutar("INSERT INTO D_FACTURAS (NumDocumento, Fecha, IdCliente, Cliente, Total, Pendiente) VALUES ('F1', '2026-01-10 00:00:00', 2, 'ANA', 100, 40)")
        Ejecutar("INSERT INTO D_FACTURAS (NumDocumento, Fecha, IdCliente, Cliente, Total, Pendiente) VALUES ('F2', '2026-01-11 00:00:00', 2, 'ANA', 50, 0)")
        Ejecutar("INSERT INTO D_FACTURAS (NumDocumento, Fecha, IdCliente, Cliente, Total, Pendiente) VALUES ('F3', '2026-01-12 00:00:00', 1, 'CONTADO', 30, 30)")

        Dim f As New FormDocumentosPendientes With {.TipoDocumento = "F", .TitularId = 2, .TitularNombre = "ANA"}
        f.Show()
        ' For titular 2 only F1 qualifies. F2 has nothing pending and F3 belongs to customer 1.
        Assert.Equal(1, f.DgvDocumentos.Rows.Count)
        Assert.Equal("F1", CStr(f.DgvDocumentos.Rows(0).Cells("Documento").Value))
        Assert.Equal(40.0F.ToString("c"), f.LabelTotalPendiente.Text)
        f.Close()

        ' Without a titular, pending invoices of every customer are listed: F1 with 40 plus F3
        ' with 30 makes 70. F2 is still left out.
        Dim todos As New FormDocumentosPendientes With {.TipoDocumento = "F"}
        todos.Show()
        Assert.Equal(2, todos.DgvDocumentos.Rows.Count)
        Assert.Equal(70.0F.ToString("c"), todos.LabelTotalPendiente.Text)
        todos.Close()
    End Sub

    <Fact>
    Public Sub ProveedorGrabadoEncontradoYListadoDeBaja()
        NuevaBase()
        UsuarioApp = New ClassEntidadUsuario With {.Id = 1}
        Dim p As New ClassProveedores
        With p.entidad
            .Nif = "B35999888" : .NombreRazon = "PINTURAS DEL ATLANTICO SL" : .Activo = True
            .FechaAlta = Today : .FechaModificacion = Today
        End With
        Assert.True(p.InsertarProveedor())

        Dim leido As New ClassProveedores
        leido.entidad.Id = p.entidad.Id
        Assert.True(leido.ObtenerProveedor())
        Assert.Equal("PINTURAS DEL ATLANTICO SL", leido.entidad.NombreRazon)
        ' Its own NIF is no duplicate; the same NIF on a new supplier is.
        Assert.False(leido.ComprobarExistenciaProveedor())
        Dim otro As New ClassProveedores
        otro.entidad.Nif = "B35999888"
        Assert.True(otro.ComprobarExistenciaProveedor())

        leido.entidad.Activo = False
        ' Deactivating through ActualizarProveedor is enough for the supplier to appear in
        ' ObtenerBajas.
        Assert.True(leido.ActualizarProveedor())
        Dim bajas As DataTable = New ClassProveedores().ObtenerBajas()
        Assert.Equal(1, bajas.Rows.Count)
        Assert.Equal("PINTURAS DEL ATLANTICO SL", CStr(bajas.Rows(0)("Razón")))
    End Sub

    <Fact>
    Public Sub MovimientosDeUnArticuloEntreFechas()
        NuevaBase()
        Dim id As Integer = NuevoArticulo("P1", 4, 0)
        ' The sales fall on 2 March and 1 May, and the purchase on 1 March.
        Ejecutar("INSERT INTO D_FACTURAS (Id, NumDocumento, Fecha) VALUES (1, 'F26000001', '2026-03-02 00:00:00')")
        Ejecutar("INSERT INTO D_FACTURAS (Id, NumDocumento, Fecha) VALUES (2, 'F26000002', '2026-05-01 00:00:00')")
        Ejecutar("INSERT INTO D_COMPRAS (Id, NumDocumento, Fecha) VALUES (1, 'C26000001', '2026-03-01 00:00:00')")
        Ejecutar("INSERT INTO D_FACTURAS_LINEAS (IdDocumento, IdArticulo, Cantidad) VALUES (1, " & id & ", 2)")
        Ejecutar("INSERT INTO D_FACTURAS_LINEAS (IdDocumento, IdArticulo, Cantidad) VALUES (2, " & id & ", 5)")
        Ejecutar("INSERT INTO D_COMPRAS_LINEAS (IdDocumento, IdArticulo, Cantidad) VALUES (1, " & id & ", 10)")

        Dim almacen As New ClassAlmacen
        ' Only the March invoice falls within the dates. The May sale of 5 is outside them.
        Assert.True(almacen.ObtenerMovimientosVentas(#3/1/2026#, #3/31/2026#, id))
        Assert.True(almacen.ObtenerMovimientosCompras(#3/1/2026#, #3/31/2026#, id))
        Dim ventas As DataTable = almacen.dsBD.Tables("MOVIMIENTOS_ARTICULOS_VENTAS")
        Assert.Equal("F26000001", CStr(ventas.Rows.Cast(Of DataRow).Single()("Documento")))
        ' The purchase line of 10 on 1 March is inside the range.
        Assert.Equal(10, CInt(almacen.dsBD.Tables("MOVIMIENTOS_ARTICULOS_COMPRAS").Rows(0)("Cantidad")))
        ' FormAlmacenMovimientos merges both tables by position.
        Assert.Equal({"IdDocumento", "Fecha", "Documento", "Cantidad", "IdArticulo"}, ventas.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
    End Sub

    <Fact>
    Public Sub BajoMinimoYBajasSegunControlDeStockYObsoleto()
        NuevaBase()
        ' P1 holds 2 against a minimum of 5, so it is below the minimum. T6 holds 50 against 10,
        ' so it is not.
        Dim bajo As Integer = NuevoArticulo("P1", 4, 2, 5)
        NuevoArticulo("T6", 1, 50, 10)
        Dim obsoleto As Integer = NuevoArticulo("B30", 1, 0, 5)
        Ejecutar("UPDATE ALMACEN SET Obsoleto=True WHERE Id=" & obsoleto)
        Dim sinControl As Integer = NuevoArticulo("S1", 1, 0, 5)
        Ejecutar("UPDATE ALMACEN SET ControlStock=False WHERE Id=" & sinControl)

        Dim almacen As New ClassAlmacen
        ' The obsolete article and the one without stock control are also below their minimum of
        ' 5, yet only P1 is listed.
        Assert.Equal({bajo}, almacen.ObtenerArticulosBajoMinimo().Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Id"))).ToArray())
        ' Only the obsolete article is listed as withdrawn. The one with stock control off is not.
        Assert.Equal({obsoleto}, almacen.ObtenerArticulosBaja().Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Id"))).ToArray())
    End Sub

    <Fact>
    Public Sub AlmacenesNuevoYBorradoSeGrabanYUnoSinNombreNo()
        Base()
        ' Fills DScomun's ALMACENES table, which the form edits and which has a primary key for
        ' Rows.Find.
        Assert.True(CargaAlmacenes())
        Dim f As New FormAlmacenes
        f.Show()
        ' The Id is left as Nothing and the database assigns 2, since one warehouse already
        ' exists.
        DScomun.Tables("ALMACENES").Rows.Add(Nothing, "TIENDA")
        Respuesta = DialogResult.Yes
        f.Close()
        Assert.Equal("TIENDA", Sql("SELECT Descripcion FROM ALMACENES WHERE Id=2"))

        ' Deleted in the grid, then saved on closing.
        f = New FormAlmacenes
        f.Show()
        DScomun.Tables("ALMACENES").Rows.Find(2).Delete()
        ' Respuesta still holds Yes from above, so closing saves the deletion.
        f.Close()
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ALMACENES WHERE Id=2")))

        ' A warehouse without a name is refused by the database: nothing is saved.
        f = New FormAlmacenes
        f.Show()
        DScomun.Tables("ALMACENES").Rows.Add(Nothing, Nothing)
        f.Close()
        ' Only the one warehouse of the fresh base is left.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM ALMACENES")))
    End Sub

    <Fact>
    Public Sub ArticuloRepetidoEnUnAlbaranGrabadoSeSumaALaLineaConSuImporte()
        NuevaBase()
        Dim idArticulo As Integer = NuevoArticulo("T6", 1, 10)
        ' The customer buys at price tier 2.
        Ejecutar("UPDATE ALMACEN SET PVP1=5, PVP2=2 WHERE Id=" & idArticulo)
        Ejecutar("UPDATE CLIENTES SET TipoPVP=2 WHERE Id=1")
        Dim albaran As ClassAlbaran = AlbaranGrabado(idArticulo)
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        lisImpuestos = New List(Of Single)
        ' With grouping on, a repeated article adds to its existing line instead of making a new
        ' one.
        gAgruparElementosDocumento = True
        DemoFinalizada = False      ' within the trial, as Proteccion leaves it

        Dim f As New FormDAlbaran
        f.cAlbaran.entidad.Id = albaran.entidad.Id
        f.Show()
        Application.DoEvents()
        ' The code typed in CÓDIGO and Enter, then Aceptar: one more of the same article.
        GetType(FormDAlbaran).GetMethod("ObtenerArticuloPorCodigo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {"T6"})
        f.ButtonLineaAceptar.PerformClick()
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM D_ALBARANES_LINEAS")))
        ' The line grows 3 + 1 = 4 at 2 each, so 8. The note's total follows at 8, and stock goes
        ' 7 − 1 = 6.
        Assert.Equal(4.0, CDbl(Sql("SELECT Cantidad FROM D_ALBARANES_LINEAS")))
        Assert.Equal(8.0, CDbl(Sql("SELECT Importe FROM D_ALBARANES_LINEAS")))
        Assert.Equal(8.0, CDbl(Sql("SELECT Total FROM D_ALBARANES")))
        Assert.Equal(6.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Id=" & idArticulo)))
        f.Close()
    End Sub

    <Fact>
    Public Sub ConExigirTitularSeGrabaElAlbaranDeUnClienteYNoElDeContado()
        NuevaBase()
        NuevoArticulo("T6", 1, 10)
        ' Sql returns the new row's Id for an insert.
        Dim idCliente As Integer = Sql("INSERT INTO CLIENTES (NombreRazon) VALUES (@p0)", "ANA GARCIA LOPEZ")
        Dim bd As New ClassBD With {.comandoSql = "SELECT * FROM D_ALBARANES_LINEAS WHERE Id=0"}
        bd.EjecutarConsulta("COMUN", "LINEAS_ALBARAN")      ' as Main leaves it
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        lisImpuestos = New List(Of Single)
        DemoFinalizada = False      ' within the trial, as Proteccion leaves it
        gExigirTitular = True
        Dim avisos As New List(Of String)
        ' The first pass uses the named customer, and the second uses customer 1 with
        ' gExigirTitular on.
        For Each titular As Integer In {idCliente, 1}
            Dim f As New FormDAlbaran
            f.cAlbaran.entidad.IdCliente = titular
            f.Show()
            Application.DoEvents()
            GetType(FormDAlbaran).GetMethod("ObtenerArticuloPorCodigo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {"T6"})
            f.ButtonLineaAceptar.PerformClick()
            f.ButtonGrabar.PerformClick()
            avisos.Add(f.LabelMensajin.Text)
            f.Close()
        Next
        gExigirTitular = False
        ' Only the note of the named customer is saved. The second pass is refused with the
        ' message checked below.
        Assert.Equal(idCliente, CInt(Sql("SELECT IdCliente FROM D_ALBARANES")))
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM D_ALBARANES")))
        Assert.Equal("FALTA EL TITULAR DEL DOCUMENTO", avisos(1))
    End Sub

    <Fact>
    Public Sub AlbaranNuevoDelLlamadorMiniConservaElTitularQueTrae()
        NuevaBase()
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        lisImpuestos = New List(Of Single)
        Dim f As New FormDAlbaran With {.quienLlama = "GESFACPROMINI"}
        ' Both the Id and the titular entity are set before Show, and the form keeps them and
        ' shows the name.
        f.cAlbaran.entidad.IdCliente = 7
        f.cAlbaran.entidadTitular = New ClassEntidadCliente With {.Id = 7, .NombreRazon = "ANA GARCIA LOPEZ"}
        f.Show()
        Assert.Equal(7, f.cAlbaran.entidad.IdCliente)
        Assert.Equal("ANA GARCIA LOPEZ", f.LabelCliente.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ConsultaDePresupuestosBorraUnoYLaDeFacturasSumaLoPendiente()
        NuevaBase()
        ' Built to match the way the dates are stored, so the rows fall on today.
        Dim hoy As String = Today.ToString("yyyy-MM-dd") & " 00:00:00"
        Ejecutar("INSERT INTO D_PRESUPUESTOS (NumDocumento, Fecha, IdCliente, Cliente, Total) VALUES ('P26000001', '" & hoy & "', 1, 'CONTADO', 80)")
        Ejecutar("INSERT INTO D_PRESUPUESTOS_LINEAS (IdDocumento, Concepto, Cantidad, Importe) VALUES (1, 'PINTAR', 1, 80)")
        Ejecutar("INSERT INTO D_FACTURAS (NumDocumento, Fecha, IdCliente, Cliente, Total, Pendiente) VALUES ('F1', '" & hoy & "', 1, 'CONTADO', 100, 40)")
        Ejecutar("INSERT INTO D_FACTURAS (NumDocumento, Fecha, IdCliente, Cliente, Total, Pendiente) VALUES ('F2', '2020-01-01 00:00:00', 1, 'CONTADO', 50, 50)")

        Dim f As New FormConsultaDocumentos With {.TipoDocumento = "P"}
        f.Show()
        Assert.Equal(80.0F.ToString("c"), f.LabelTotalImporte.Text)
        Respuesta = DialogResult.Yes
        ' No row is picked, and the only budget is deleted.
        f.ButtonBorrar.PerformClick()
        ' Both the header and its line are gone.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM D_PRESUPUESTOS")) + CLng(Sql("SELECT COUNT(*) FROM D_PRESUPUESTOS_LINEAS")))
        Assert.Equal(0, f.DgvDocumentos.Rows.Count)
        f.Close()

        ' Invoices of today only: the one of 2020 is outside the dates.
        Dim facturas As New FormConsultaDocumentos With {.TipoDocumento = "F"}
        facturas.Show()
        Assert.Equal(1, facturas.DgvDocumentos.Rows.Count)
        Assert.Equal(100.0F.ToString("c"), facturas.LabelTotalImporte.Text)
        ' Only F1 is counted, with its 40 pending.
        Assert.Equal(40.0F.ToString("c"), facturas.LabelTotalPendiente.Text)
        facturas.Close()
    End Sub

    <Fact>
    Public Sub FacturacionDeAlbaranesListaLosDelClienteSinFacturar()
        Base()
        Dim idArticulo As Integer = NuevoArticulo("T6", 1, 10)
        Dim facturado As ClassAlbaran = AlbaranGrabado(idArticulo)
        Dim pendiente As ClassAlbaran = AlbaranGrabado(idArticulo)
        ' Setting IdFactura marks the first note as already invoiced.
        Ejecutar("UPDATE D_ALBARANES SET IdFactura=7 WHERE Id=" & facturado.entidad.Id)

        Dim f As New FormFacturacionAlbaranes
        f.Show()
        f.RecargarDatos()
        Assert.Equal(0, f.Dgv.Rows.Count)      ' no customer chosen yet
        ' The private titular field is set by reflection to customer 1, the owner of both notes.
        GetType(FormFacturacionAlbaranes).GetField("localTitularId", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, 1)
        f.RecargarDatos()
        ' Only the note without IdFactura is listed.
        Assert.Equal(1, f.Dgv.Rows.Count)
        Assert.Equal(pendiente.entidad.NumDocumento, CStr(f.Dgv.Rows(0).Cells("NumDocumento").Value))
        f.Close()
    End Sub

    <Fact>
    Public Sub ProveedoresSeBuscanPorNombreOTelefonoYSoloActivos()
        NuevaBase()
        Ejecutar("INSERT INTO PROVEEDORES (Nif, NombreRazon, Telefono, Activo) VALUES ('B1', 'PINTURAS DEL ATLANTICO SL', '928111222', True)")
        Ejecutar("INSERT INTO PROVEEDORES (Nif, NombreRazon, Telefono, Activo) VALUES ('B2', 'PINTURAS VIEJAS SA', '928333444', False)")
        Ejecutar("INSERT INTO PROVEEDORES (Nif, NombreRazon, Telefono, Activo) VALUES ('B3', 'TORNILLOS NORTE SL', '928555666', True)")
        Dim f As New FormProveedores
        f.Show()
        ' The starting list leaves out the inactive supplier, so 2 of the 3 are shown.
        Assert.Equal(2, f.Dgv.Rows.Count)

        f.ComboBoxFiltro.SelectedItem = "Nombre"
        f.RadioButtonContenga.Checked = True
        f.TextBoxCadenaBuscar.Text = "ATLANT"
        f.ButtonBuscar.PerformClick()
        Assert.Equal("B1", CStr(f.Dgv.Rows.Cast(Of DataGridViewRow).Single().Cells("Nif").Value))

        f.ComboBoxFiltro.SelectedItem = "Teléfono"
        ' The contains mode chosen above still applies. Only B3's phone holds 928555.
        f.TextBoxCadenaBuscar.Text = "928555"
        f.ButtonBuscar.PerformClick()
        Assert.Equal("B3", CStr(f.Dgv.Rows.Cast(Of DataGridViewRow).Single().Cells("Nif").Value))

        ' A 2-character search is refused, since at least 3 characters are required.
        f.TextBoxCadenaBuscar.Text = "92"
        f.ButtonBuscar.PerformClick()
        Assert.Equal("MÍNIMO 3 CARACTERES A BUSCAR", f.LabelMensajin.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ArticulosSeBuscanPorDescripcionEId()
        Base()
        ' And evaluates all three loads, so each of them runs even if one fails.
        Assert.True(CargaFamilias() And CargaSubfamilias() And CargaAlmacenes())
        NuevoArticulo("T6", 3, 50)
        Dim esmalte As Integer = NuevoArticulo("P1", 4, 8)
        Ejecutar("UPDATE ALMACEN SET Descripcion='ESMALTE BLANCO 750ML' WHERE Id=" & esmalte)
        Dim f As New FormAlmacen
        f.Show()
        ' Both articles are listed before any search.
        Assert.Equal(2, f.Dgv.Rows.Count)

        f.RadioButtonContenga.Checked = True
        f.TextBoxCadenaBuscar.Text = "BLANCO"
        f.ButtonBuscar.PerformClick()
        Assert.Equal(esmalte, CInt(f.Dgv.Rows.Cast(Of DataGridViewRow).Single().Cells("Id").Value))

        ' The ID filter needs a number, so the letter is refused.
        f.ComboBoxFiltro.SelectedItem = "ID"
        f.TextBoxCadenaBuscar.Text = "X"
        f.ButtonBuscar.PerformClick()
        Assert.Equal("SE ESPERA UN NÚMERO", f.LabelMensajin.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub SubfamiliaNuevaYEditadaEnSuFamilia()
        NuevaBase()
        Ejecutar("INSERT INTO FAMILIAS (Descripcion) VALUES ('PINTURA')")
        ' The combo is filled from this dictionary. Index 1 is PINTURA, with Id 2.
        dicFamilias = New Dictionary(Of Integer, String) From {{1, "GENERAL"}, {2, "PINTURA"}}
        Dim f As New FormSubfamilia
        f.Show()
        ' With no name typed, nothing is saved and the message is shown.
        f.ButtonAceptar.PerformClick()
        Assert.Equal("FALTA SUBFAMILIA", f.LabelMensajin.Text)
        f.TextBoxSubfamilia.Text = "ESMALTES"
        f.ComboBoxFamilias.SelectedIndex = 1
        f.ButtonAceptar.PerformClick()
        ' SeGrabo tells that the new subfamily was saved.
        Assert.True(f.SeGrabo)
        Dim id As Integer = CInt(Sql("SELECT Id FROM SUBFAMILIAS WHERE Descripcion='ESMALTES' AND IdFamilia=2"))

        ' Setting SubfamiliaId opens the form on an existing subfamily. The combo starts on family
        ' 2.
        Dim editar As New FormSubfamilia With {.SubfamiliaId = id, .SubfamiliaIdFamilia = 2, .SubfamiliaDescripcion = "ESMALTES"}
        editar.Show()
        Assert.Equal(2, CInt(editar.ComboBoxFamilias.SelectedValue))
        editar.TextBoxSubfamilia.Text = "ESMALTES AL AGUA"
        editar.ButtonAceptar.PerformClick()
        ' The same Id now carries the new description.
        Assert.Equal("ESMALTES AL AGUA", Sql("SELECT Descripcion FROM SUBFAMILIAS WHERE Id=" & id))
    End Sub

    <Fact>
    Public Sub ClientesSeBuscanPorCorreo()
        NuevaBase()
        Ejecutar("INSERT INTO CLIENTES (Nif, NombreRazon, Correo, Activo) VALUES ('43123456K', 'SUAREZ PEREZ, JUAN', 'juan@example.com', True)")
        Ejecutar("INSERT INTO CLIENTES (Nif, NombreRazon, Correo, Activo) VALUES ('44999000P', 'RAMOS SL', 'ramos@example.com', True)")
        Dim f As New FormClientes
        f.Show()
        f.ComboBoxFiltro.SelectedItem = "Correo"
        f.RadioButtonContenga.Checked = True
        ' Only the first customer's mail contains this text.
        f.TextBoxCadenaBuscar.Text = "juan@"
        f.ButtonBuscar.PerformClick()
        Assert.Equal("43123456K", CStr(f.Dgv.Rows.Cast(Of DataGridViewRow).Single().Cells("Nif").Value))
        f.Close()
    End Sub

End Class
