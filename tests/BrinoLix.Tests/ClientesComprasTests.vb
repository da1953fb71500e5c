''' <summary>Customers (ClassClientes), purchases (ClassCompra) and the payments dialog (FormCobrosPagos).</summary>
Public Class ClientesComprasTests

    ''' <summary>
    ''' Inserts a customer owned by user 1 and fails the test at once if InsertarCliente returns
    ''' False. Callers read entidad.Id from the returned instance, so the tests rely on the insert
    ''' filling in the new Id.
    ''' </summary>
    Private Function NuevoCliente(nombre As String, nif As String, Optional activo As Boolean = True) As ClassClientes
        Dim c As New ClassClientes
        c.localUsuarioId = 1
        c.entidad.NombreRazon = nombre
        c.entidad.Nif = nif
        c.entidad.Activo = activo
        Assert.True(c.InsertarCliente())
        Return c
    End Function

    <Fact>
    Public Sub ClienteSeInsertaLeeYActualiza()
        NuevaBase()
        Dim id As Integer = NuevoCliente("GARCÍA LÓPEZ, ANA", "12345678Z").entidad.Id
        ' A second instance reads the record by Id alone, so the round trip goes through the
        ' database and not through the object that did the insert.
        Dim c As New ClassClientes
        c.entidad.Id = id
        Assert.True(c.ObtenerCliente())
        Assert.Equal("GARCÍA LÓPEZ, ANA", c.entidad.NombreRazon)
        ' Only Descuento and Localidad change on the read-back record. A third instance then reads
        ' the update back from the database.
        c.entidad.Descuento = 5
        c.entidad.Localidad = "ARUCAS"
        Assert.True(c.ActualizarCliente())
        Dim r As New ClassClientes
        r.entidad.Id = id
        Assert.True(r.ObtenerCliente())
        Assert.Equal(5.0F, r.entidad.Descuento)
        Assert.Equal("ARUCAS", r.entidad.Localidad)
        ' ImportePendiente was never set, so a new customer is expected to read back with 0
        ' pending.
        Assert.Equal(0.0F, r.entidad.ImportePendiente)
    End Sub

    <Fact>
    Public Sub FichaDeClienteGuardaElDescuentoEscritoConPunto()
        NuevaBase()
        ' cDatos is a private static field, so it is set by reflection. A fresh ClassBD gives the
        ' form's loading code a reader.
        GetType(ModuleMain).GetField("cDatos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, New ClassBD)
        CargaUsuarios()
        CargaFormas()
        DemoFinalizada = False      ' within the trial, as Proteccion leaves it
        Dim f As New FormClienteFicha
        f.Show()
        f.TexNombreRazon.Text = "PEREZ, LUIS"
        f.TexNIF.Text = "11111111H"
        ' The discount is typed with a point. The check reads 12.5 back, so the point must be kept
        ' as the decimal mark and not dropped as a group separator, which would give 125.
        f.TexDescuento.Text = "12.5"
        ' PerformClick runs the save handler synchronously, so the query right after it already
        ' sees the new row.
        f.ButtonGrabar.PerformClick()
        Assert.Equal(12.5, CDbl(Sql("SELECT Descuento FROM CLIENTES WHERE Nif='11111111H'")))
        f.Close()
    End Sub

    <Fact>
    Public Sub NifRepetidoSoloCuentaEnOtroCliente()
        NuevaBase()
        Dim existente As ClassClientes = NuevoCliente("UNO", "11111111H")
        Dim nuevo As New ClassClientes
        nuevo.entidad.Nif = "11111111H"
        ' A new customer with no Id finds the NIF of the existing one, so it counts as a
        ' duplicate.
        Assert.True(nuevo.ComprobarExistenciaCliente())
        ' The existing customer checking its own NIF gets False. The check leaves out the record
        ' with the same Id.
        Assert.False(existente.ComprobarExistenciaCliente())
    End Sub

    <Fact>
    Public Sub ObtenerBajasDaSoloLosInactivos()
        NuevaBase()
        ' Both customers have an empty NIF, and the insert helper asserts success, so an empty NIF
        ' does not block a second customer.
        NuevoCliente("ACTIVO", "")
        Dim baja As Integer = NuevoCliente("DE BAJA", "", False).entidad.Id
        ' Only the customer inserted with Activo False comes back. The result exposes the columns
        ' Id and Razón.
        Dim dt As DataTable = New ClassClientes().ObtenerBajas()
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(baja, CInt(dt.Rows(0)("Id")))
        Assert.Equal("DE BAJA", CStr(dt.Rows(0)("Razón")))
    End Sub

    ''' <summary>Article 1 (code EXIST, stock 10) and a purchase of 5 of it plus 3 of an unknown code NUEVO.</summary>
    Private Function GrabarCompra() As ClassCompra
        NuevaBase()
        Dim bd As New ClassBD
        ' This query loads the D_COMPRAS_LINEAS columns into DScomun as LINEAS_COMPRA, which the
        ' purchase lines below clone for their structure.
        bd.comandoSql = "SELECT * FROM D_COMPRAS_LINEAS WHERE Id=0"
        Assert.NotNull(bd.EjecutarConsulta("COMUN", "LINEAS_COMPRA"))
        bd.comandoSql = "INSERT INTO ALMACEN (Codigo, IdAlmacen, Descripcion, Stock, IdFamilia, IdSubFamilia, PC, ControlStock, Tipo) VALUES (@p1, 1, @p2, 10, 1, 1, 2, True, 0)"
        bd.listaParametros = New Dictionary(Of String, Object) From {{"@p1", "EXIST"}, {"@p2", "EXISTENTE"}}
        ' EjecutarComando(True) returns the new row's Id, which becomes the article of the first
        ' line.
        Dim idArticulo As Integer = bd.EjecutarComando(True)
        Assert.True(idArticulo > 0)

        Dim compra As New ClassCompra
        With compra.entidad
            .NumFactura = "FP-77"
            .Fecha = Today
            .Concepto = "COMPRA"
            .LineasDocumento = DScomun.Tables("LINEAS_COMPRA").Clone
            ' Each array holds IdArticulo, Codigo, Cantidad and Importe: 5 of EXIST for 20, and 3
            ' of NUEVO for 10. NUEVO has IdArticulo 0 and no ALMACEN row; the tests show that
            ' saving creates one.
            For Each l In {New Object() {idArticulo, "EXIST", 5, 20}, New Object() {0, "NUEVO", 3, 10}}
                Dim r As DataRow = .LineasDocumento.NewRow
                r("Id") = 0 : r("IdDocumento") = 0 : r("IdArticulo") = l(0) : r("Codigo") = l(1)
                r("IdReferencia") = 0 : r("Referencia") = "" : r("Concepto") = l(1)
                r("Cantidad") = l(2) : r("PC") = 2 : r("Descuento") = 0 : r("Impuesto") = 7 : r("Importe") = l(3)
                .LineasDocumento.Rows.Add(r)
            Next
            ' A single 7 % base matches both lines: 20 + 10 = 30, giving tax 2.1 and total 32.1,
            ' all of it still pending.
            .ListaBasesImponibles = New List(Of ClassBaseImponible) From {New ClassBaseImponible With {.Base = 30, .Tipo = 7, .Impuesto = 2.1}}
            .Total = 32.1
            .Pendiente = 32.1
        End With
        ' The save must succeed and fill entidad.Id, which every caller uses to query the saved
        ' rows.
        Assert.True(compra.GrabarNuevoDocumento())
        Return compra
    End Function

    <Fact>
    Public Sub CompraGrabaLineasStockYBases()
        Dim compra As ClassCompra = GrabarCompra()
        Dim id As Integer = compra.entidad.Id
        ' The new purchase gets a document number starting with C.
        Assert.StartsWith("C", compra.entidad.NumDocumento)
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM D_COMPRAS_LINEAS WHERE IdDocumento=" & id)))
        ' EXIST had 10 in stock and receives 5, so 15. NUEVO is created holding the 3 bought.
        Assert.Equal(15.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='EXIST'")))
        Assert.Equal(3.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='NUEVO'")))
        ' One tax row holds the base of 30, compared to 2 decimals.
        Assert.Equal(30.0, CDbl(Sql("SELECT Base FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=" & id)), 2)
    End Sub

    <Fact>
    Public Sub PagoAnotadoYBorradoCambiaPendiente()
        Dim compra As ClassCompra = GrabarCompra()
        dicFormas = New Dictionary(Of Integer, String) From {{1, "EFECTIVO"}}
        ' vieneDesde "C" ties the dialog to a purchase; the movement it writes is stored with
        ' TipoDoc 'C'.
        Dim f As New FormCobrosPagos With {.vieneDesde = "C", .total = 32.1, .pendiente = 32.1, .idDocumento = compra.entidad.Id, .idUsuario = 1}
        f.Show()
        ' The amount is typed with a decimal comma, so 32.1 − 12.1 = 20 is left pending, both on
        ' the form and in D_COMPRAS.
        f.TextBoxImporte.Text = "12,10"
        f.ButtonAnotar.PerformClick()
        Assert.Equal(20.0F, f.pendiente)
        Assert.Equal(20.0, CDbl(Sql("SELECT Pendiente FROM D_COMPRAS WHERE Id=" & compra.entidad.Id)), 2)
        ' A payment on a purchase is stored as a negative movement.
        Assert.Equal(-12.1, CDbl(Sql("SELECT Importe FROM MOVIMIENTOS WHERE TipoDoc='C'")), 2)

        ' Set before the click so that the delete's confirmation question is answered Yes.
        Respuesta = DialogResult.Yes
        f.ButtonBorrar.PerformClick()
        ' Deleting the payment restores the pending amount to 32.1, records one deleted entry, and
        ' leaves no MOVIMIENTOS rows.
        Assert.Equal(32.1F, f.pendiente)
        Assert.Single(f.listaAsientosBorrados)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM MOVIMIENTOS")))
        f.Close()
    End Sub

    <Fact>
    Public Sub CobroDeAnticipoVaALaCuentaDeAnticiposDelCliente()
        NuevaBase()
        Dim idCliente As Integer = NuevoCliente("CON ANTICIPO", "").entidad.Id
        Dim bd As New ClassBD
        ' An invoice flagged as an advance, for 100 and fully pending.
        bd.comandoSql = "INSERT INTO D_FACTURAS (IdCliente, Total, Pendiente, EsAnticipo) VALUES (@p1, 100, 100, True)"
        bd.listaParametros = New Dictionary(Of String, Object) From {{"@p1", idCliente}}
        Dim idFactura As Integer = bd.EjecutarComando(True)
        dicFormas = New Dictionary(Of Integer, String) From {{1, "EFECTIVO"}}
        ' No vieneDesde here, unlike the purchase test. esAnticipo together with titularId sends
        ' the payment to this customer's advance account.
        Dim f As New FormCobrosPagos With {.total = 100, .pendiente = 100, .idDocumento = idFactura, .idUsuario = 1, .titularId = idCliente, .esAnticipo = True}
        f.Show()
        ' No amount is typed, and pendiente ends at 0, so Anotar takes the whole 100 pending.
        f.ButtonAnotar.PerformClick()
        Assert.Equal(0.0F, f.pendiente)
        ' The 100 shows both in the customer's AnticipoDebe and in the Debe of the
        ' ANTICIPOS_CLIENTES row for this invoice.
        Assert.Equal(100.0, CDbl(Sql("SELECT AnticipoDebe FROM CLIENTES WHERE Id=" & idCliente)), 2)
        Assert.Equal(100.0, CDbl(Sql("SELECT Debe FROM ANTICIPOS_CLIENTES WHERE DocumentoId=" & idFactura)), 2)
        Respuesta = DialogResult.Yes
        f.ButtonBorrar.PerformClick()
        Assert.Equal(100.0F, f.pendiente)
        ' Deleting the payment brings AnticipoDebe back to 0 as well as pendiente back to 100.
        Assert.Equal(0.0, CDbl(Sql("SELECT AnticipoDebe FROM CLIENTES WHERE Id=" & idCliente)), 2)
        f.Close()
    End Sub

    <Fact>
    Public Sub BorrarCompraDevuelveElStock()
        Dim compra As ClassCompra = GrabarCompra()
        ' A fresh instance with only the Id set is enough to delete the saved purchase.
        Dim borrar As New ClassCompra
        borrar.entidad.Id = compra.entidad.Id
        Assert.True(borrar.EliminarDocumento())
        ' Deleting subtracts what was bought: EXIST goes 15 − 5 = 10. NUEVO goes 3 − 3 = 0, and
        ' its ALMACEN row stays.
        Assert.Equal(10.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='EXIST'")))
        Assert.Equal(0.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='NUEVO'")))
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM D_COMPRAS")))
    End Sub

    <Fact>
    Public Sub LineasBorradasDeUnaCompraRetiranSuStockYLaCompraVaciaSeBorra()
        Dim compra As ClassCompra = GrabarCompra()
        For Each codigo In {"EXIST", "NUEVO"}
            ' Each line is rebuilt from the database by code through the @p0 parameter, with PC 2
            ' as it was saved.
            Dim linea As New ClassEntidadLinea With {.Id = CInt(Sql("SELECT Id FROM D_COMPRAS_LINEAS WHERE Codigo=@p0", codigo)),
                                                     .IdArticulo = CInt(Sql("SELECT Id FROM ALMACEN WHERE Codigo=@p0", codigo)),
                                                     .Cantidad = CSng(Sql("SELECT Cantidad FROM D_COMPRAS_LINEAS WHERE Codigo=@p0", codigo)), .PC = 2}
            ' Each deleted line takes its quantity back out of stock: EXIST 15 − 5 = 10, NUEVO 3 −
            ' 3 = 0.
            Assert.True(compra.EliminarLinea(linea))
        Next
        Assert.Equal(10.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='EXIST'")))
        Assert.Equal(0.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='NUEVO'")))

        ' The purchase left without lines can still be deleted.
        Dim borrar As New ClassCompra
        borrar.entidad.Id = compra.entidad.Id
        Assert.True(borrar.EliminarDocumento())
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM D_COMPRAS")))
    End Sub

    <Fact>
    Public Sub LineaDeUnArticuloNuevoEnUnaCompraGrabadaGuardaSuReferenciaYSeBorraConSuStockYSuImpuesto()
        Dim compra As ClassCompra = GrabarCompra()
        ' Gives user 1 ADMIN access and offers a 7 % rate, so the combo can select 7.0F.
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        lisImpuestos = New List(Of Single) From {7}
        DemoFinalizada = False      ' within the trial, as Proteccion leaves it
        Dim f As New FormDCompra
        ' The Id is set before Show, so the form opens the saved purchase.
        f.cCompra.entidad.Id = compra.entidad.Id
        f.Show()
        ' Processes queued window messages before the boxes are filled.
        Application.DoEvents()
        ' 4 of a code the warehouse lacks, at 3 and 7 %.
        f.TextBoxCodigo.Text = "NUEVO2" : f.TextBoxConcepto.Text = "NUEVO2" : f.TextBoxCantidad.Text = "4" : f.TextBoxPVP.Text = "3"
        f.ComboBoxImpuesto.SelectedItem = 7.0F
        f.ButtonLineaAceptar.PerformClick()
        ' Accepting the line on an already saved purchase creates the NUEVO2 article at once, with
        ' the 4 as its stock.
        Assert.Equal(4.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='NUEVO2'")))
        ' The line picked again in the grid: the supplier's reference typed, then the line deleted.
        Dim elegir = Sub() GetType(FormDCompra).GetMethod("DgvLineas_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.DgvLineas, New DataGridViewCellEventArgs(f.DgvLineas.Columns("Concepto").Index, 2)})
        f.DgvLineas.CurrentCell = f.DgvLineas.Rows(2).Cells("Concepto")
        elegir()
        f.TextBoxReferencia.Text = "RF-9"
        f.ButtonLineaAceptar.PerformClick()
        ' Accepting the picked line again updates it in place with the typed reference.
        Assert.Equal("RF-9", Sql("SELECT Referencia FROM D_COMPRAS_LINEAS WHERE Codigo='NUEVO2'"))
        f.DgvLineas.CurrentCell = f.DgvLineas.Rows(2).Cells("Concepto")
        elegir()
        f.ButtonLineaBorrar.PerformClick()
        ' Deleting the line removes its 4 from stock.
        Assert.Equal(0.0, CDbl(Sql("SELECT Stock FROM ALMACEN WHERE Codigo='NUEVO2'")))
        ' The tax rows hold the two lines left, 5 x 2 + 3 x 2.
        Assert.Equal(16.0, CDbl(Sql("SELECT SUM(Base) FROM D_IMPUESTOS_COMPRAS WHERE IdDocumento=" & compra.entidad.Id)), 2)
        f.Close()
    End Sub

    <Fact>
    Public Sub RetencionDeUnaCompraSeTomaDeTodasSusLineas()
        NuevaBase()
        For Each articulo In {New Object() {"R2", 2}, New Object() {"R4", 4}}
            ' Two articles with costs 2 and 4 and no stock.
            Sql("INSERT INTO ALMACEN (Codigo, IdAlmacen, Descripcion, Stock, IdFamilia, IdSubFamilia, PC, ControlStock, Tipo) VALUES (@p0, 1, @p0, 0, 1, 1, @p1, True, 0)", articulo(0), articulo(1))
        Next
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        ' No tax rates are offered, so the lines carry no tax.
        lisImpuestos = New List(Of Single)
        DemoFinalizada = False      ' within the trial, as Proteccion leaves it
        ' IRPF is switched on globally at 15 %.
        gUsarIRPF = True : gPorIRPF = 15
        Dim f As New FormDCompra
        f.Show()
        For Each codigo In {"R2", "R4"}
            ' The private lookup is invoked by reflection to fill the line fields with the article
            ' before Aceptar adds the line.
            GetType(FormDCompra).GetMethod("ObtenerArticuloPorCodigo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {codigo})
            f.ButtonLineaAceptar.PerformClick()
        Next
        ' The globals are reset before the asserts, so a failing assert does not leave IRPF on for
        ' other tests.
        gUsarIRPF = False : gPorIRPF = 0
        ' 15 % of both lines, 2 + 4.
        Assert.Equal(0.9F, f.cCompra.entidad.Retencion)
        ' The 0.9 is taken off the base: 6 − 0.9 = 5.1.
        Assert.Equal(5.1F, f.cCompra.entidad.Total)
        f.Close()
    End Sub

End Class
