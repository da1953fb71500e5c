''' <summary>Ficha de artículo (ClassAlmacen), cierre de caja (ClassCaja), bonos y tarjetas regalo.</summary>
Public Class AlmacenCajaBonosTests

    ''' <summary>Un artículo como lo entrega la ficha al grabar.</summary>
    Private Function Articulo(codigo As String, Optional tipo As TipoDeArticulo = TipoDeArticulo.Normal) As ClassAlmacen
        ' Each article made here has stock 2 under a minimum of 5, so it counts as below minimum
        ' until it is marked obsolete. InsertarRegistro fills entidad.Id, which the callers read
        ' back from the returned instance.
        Dim c As New ClassAlmacen
        With c.entidad
            .Codigo = codigo
            .Descripcion = "ARTÍCULO " & codigo
            .Tipo = tipo
            .PC = 4
            .PVP1 = 10
            .IgicVenta = 7
            .Stock = 2
            .StockMinimo = 5
        End With
        Assert.True(c.InsertarRegistro())
        Return c
    End Function

    <Fact>
    Public Sub ArticuloDeLaFichaSeGrabaSeLeeYSeModifica()
        ' The row counts asserted in this test assume no articles other than those created after
        ' this call.
        NuevaBase()
        Dim nuevo As ClassAlmacen = Articulo("A1")

        ' Only Id is set here, and ObtenerArticulo finds the article by it. At 113 only Codigo is
        ' set, and ObtenerArticulo(True) finds the article by code instead.
        Dim ficha As New ClassAlmacen
        ficha.entidad.Id = nuevo.entidad.Id
        Assert.True(ficha.ObtenerArticulo())
        Assert.Equal("ARTÍCULO A1", ficha.entidad.Descripcion)
        Assert.Equal(10.0F, ficha.entidad.PVP1)
        ' The price is changed on the instance that was read back and then saved. A second,
        ' separate instance rereads the article by code, which shows the change from 10 to 12.5
        ' reached the table.
        ficha.entidad.PVP1 = 12.5F
        Assert.True(ficha.ActualizarRegistro())

        Dim leido As New ClassAlmacen
        leido.entidad.Codigo = "A1"
        Assert.True(leido.ObtenerArticulo(True))
        Assert.Equal(12.5F, leido.entidad.PVP1)
        ' Un código de barras añadido desde la ficha encuentra el artículo.
        Assert.True(ficha.InsertarBarra("8412345678905"))
        ' This instance has nothing set, so it can find the article only through the barcode
        ' inserted on ficha.
        Dim porBarra As New ClassAlmacen
        Assert.True(porBarra.ObtenerArticuloPorBarra("8412345678905"))
        Assert.Equal("A1", porBarra.entidad.Codigo)
        ' Bajo mínimos (stock 2 < 5) hasta que se da de baja.
        Assert.Equal(1, leido.ObtenerArticulosBajoMinimo().Rows.Count)
        ' Saving Obsoleto drops the article from the below-minimum list (1 to 0) and puts it among
        ' the discontinued articles.
        leido.entidad.Obsoleto = True
        Assert.True(leido.ModificarObsoleto())
        Assert.Equal(0, leido.ObtenerArticulosBajoMinimo().Rows.Count)
        Assert.Equal(1, leido.ObtenerArticulosBaja().Rows.Count)
    End Sub

    <Fact>
    Public Sub CompuestoGuardaSusComponentes()
        NuevaBase()
        Dim pieza As ClassAlmacen = Articulo("P1")
        Dim kit As ClassAlmacen = Articulo("K1", TipoDeArticulo.Compuesto)
        ' K1 is created as Compuesto, and P1 is added as its only component with quantity 3.
        Assert.True(kit.InsertarCompuesto(pieza.entidad.Id, 3))

        ' Each component row holds the component's own Id under IdArticulo and its quantity under
        ' Cantidad.
        Dim componentes As DataTable = kit.ObtenerCompuesto()
        Assert.Equal(1, componentes.Rows.Count)
        Assert.Equal(pieza.entidad.Id, CInt(componentes.Rows(0)("IdArticulo")))
        Assert.Equal(3, CInt(componentes.Rows(0)("Cantidad")))
        ' La ficha no deja dar de baja una pieza de un compuesto.
        Assert.True(pieza.ComprobarParticipacionEnCompuesto())
        ' K1 is not part of any other compound, so the check is False for it.
        Assert.False(kit.ComprobarParticipacionEnCompuesto())
    End Sub

    <Fact>
    Public Sub CodigoRepetidoSeRechaza()
        NuevaBase()
        Articulo("X1")
        Dim otro As ClassAlmacen = Articulo("X2")

        ' Code X1 is already taken. Inserting a new article with it fails, and so does renaming X2
        ' to it. Each failure adds one entry to Mensajes, and only the two original rows remain.
        Dim repetido As New ClassAlmacen
        repetido.entidad.Codigo = "X1"
        Assert.False(repetido.InsertarRegistro())
        otro.entidad.Codigo = "X1"
        Assert.False(otro.ActualizarRegistro())
        Assert.Equal(2, Mensajes.Count)
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM ALMACEN")))
    End Sub

    <Fact>
    Public Sub CierreMarcaLosMovimientosAbiertosDeEsteTPVYGuardaElTotalPorForma()
        NuevaBase()
        Dim factura As Integer = Sql("INSERT INTO D_FACTURAS (NumDocumento, Cliente) VALUES (@p0, @p1)", "F26000001", "CONTADO")
        Dim compra As Integer = Sql("INSERT INTO D_COMPRAS (NumDocumento, Proveedor) VALUES (@p0, @p1)", "C26000001", "CONTADO")
        Dim mov As String = "INSERT INTO MOVIMIENTOS (TipoDoc, IdDocumento, IdCierre, IdTPV, IdForma, Importe, Fecha) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)"
        ' IdCierre 0 marks a movement as open. TPV 1 has three open movements: sales of 100 in
        ' form 1 and 50 in form 2, and a purchase of -30 in form 1. There is also an open movement
        ' in TPV 2 and one of TPV 1 already closed under cierre 9. Only the first three belong to
        ' this closing.
        Dim efectivo As Integer = Sql(mov, "F", factura, 0, 1, 1, 100, Now)
        Sql(mov, "F", factura, 0, 1, 2, 50, Now)
        Sql(mov, "C", compra, 0, 1, 1, -30, Now)
        Dim otroTPV As Integer = Sql(mov, "F", factura, 0, 2, 1, 20, Now)
        Dim yaCerrado As Integer = Sql(mov, "F", factura, 9, 1, 1, 5, Now)

        ' With only idTPV set, ObtenerMovimientos loads the three open movements of TPV 1.
        ' V_MOVIMIENTOS_VENTAS keeps only the two sales among them.
        Dim caja As New ClassCaja With {.idTPV = 1}
        Assert.True(caja.ObtenerMovimientos())
        Assert.Equal(3, caja.dsBD.Tables("MOVIMIENTOS_CIERRE").Rows.Count)
        Assert.True(caja.ObtenerDocumentosVentas())
        Assert.Equal(2, caja.dsBD.Tables("V_MOVIMIENTOS_VENTAS").Rows.Count)
        ' Como FormCerrarCaja: el saldo de cada forma de pago por su nombre.
        Dim porForma As New Hashtable From {{"EFECTIVO", 70.0F}, {"TARJETA", 50.0F}}
        ' The checks below show that the second argument is stored as TotalGastos (-30) and the
        ' last argument becomes the Fondo of the TPV (20).
        Assert.True(caja.CerrarCaja(150, -30, 60, porForma, 10, 20))

        Assert.StartsWith("CC", caja.numeroCajaTxt)
        Assert.Equal(70.0, CDbl(Sql("SELECT EFECTIVO FROM CIERRES WHERE Id=@p0", caja.idCierre)))
        Assert.Equal(50.0, CDbl(Sql("SELECT TARJETA FROM CIERRES WHERE Id=@p0", caja.idCierre)))
        Assert.Equal(-30.0, CDbl(Sql("SELECT TotalGastos FROM CIERRES WHERE Id=@p0", caja.idCierre)))
        ' The closing stamps its new Id on the three movements it covered. It leaves the other
        ' TPV's movement at 0 and the earlier closing's movement at 9.
        Assert.Equal(3L, CLng(Sql("SELECT COUNT(*) FROM MOVIMIENTOS WHERE IdCierre=@p0", caja.idCierre)))
        Assert.Equal(caja.idCierre, CInt(Sql("SELECT IdCierre FROM MOVIMIENTOS WHERE Id=@p0", efectivo)))
        Assert.Equal(0, CInt(Sql("SELECT IdCierre FROM MOVIMIENTOS WHERE Id=@p0", otroTPV)))
        Assert.Equal(9, CInt(Sql("SELECT IdCierre FROM MOVIMIENTOS WHERE Id=@p0", yaCerrado)))
        Assert.Equal(20.0, CDbl(Sql("SELECT Fondo FROM TPVS WHERE Id=@p0", 1)))

        ' Once everything is closed, a new closing of the same TPV finds no open movements.
        Dim otraVez As New ClassCaja With {.idTPV = 1}
        Assert.True(otraVez.ObtenerMovimientos())
        Assert.Equal(0, otraVez.dsBD.Tables("MOVIMIENTOS_CIERRE").Rows.Count)
        ' FormCierre lee los movimientos del cierre por su Id.
        Dim visto As New ClassCaja With {.idCierre = caja.idCierre, .idTPV = 1}
        Assert.True(visto.ObtenerMovimientos())
        Assert.Equal(3, visto.dsBD.Tables("MOVIMIENTOS_CIERRE").Rows.Count)
    End Sub

    <Fact>
    Public Sub ElTicketDelCierreLlevaElFondoConElQueEmpezoLaCaja()
        NuevaBase()
        Dim factura As Integer = Sql("INSERT INTO D_FACTURAS (NumDocumento, Cliente) VALUES (@p0, @p1)", "F26000001", "CONTADO")
        ' One open sales movement of 40 in cash for TPV 1. The dictionaries and gTPVFondo below
        ' are globals the form reads, and 5 is the starting fund.
        Sql("INSERT INTO MOVIMIENTOS (TipoDoc, IdDocumento, IdCierre, IdTPV, IdForma, Importe, Fecha) VALUES ('F', @p0, 0, 1, 1, 40, @p1)", factura, Now)
        dicFormas = New Dictionary(Of Integer, String) From {{1, "EFECTIVO"}}
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        gTPVFondo = 5
        Dim f As New FormCerrarCaja
        f.Show()
        Application.DoEvents()
        ' The typed final fund of 10 replaces gTPVFondo once the caja is closed. The ticket
        ' printed afterwards must still show 5 as the initial fund.
        f.TextBoxFondo.Text = "10"
        f.ButtonCalcularSaldo.PerformClick()
        ' Respuesta is set to Yes before the click, so the confirmation asked by the button is
        ' answered Yes.
        Respuesta = DialogResult.Yes
        f.ButtonCerrarCaja.PerformClick()
        Assert.Equal(10.0F, gTPVFondo)
        ' IMPRIMIR builds the ticket's text; the printing itself is cancelled.
        AddHandler f.PDcierreCaja.BeginPrint, Sub(s, e) e.Cancel = True
        f.ButtonImprimir.PerformClick()
        ' The ticket text is read by reflection from the form's private field L.
        Dim ticket As String = CStr(GetType(FormCerrarCaja).GetField("L", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        ' These are regex patterns. ": +" matches the colon and one or more spaces, so the "+" is
        ' not a literal sign. The \r\n escapes match CR LF, and the comma is the decimal mark.
        Assert.Matches("FONDO INICIAL EFECTIVO: +5,00\r\n", ticket)
        Assert.Matches("FONDO FINAL EFECTIVO: +10,00\r\n", ticket)
        f.Close()
        ' The global fund is put back to 0 so later tests do not start with 10.
        gTPVFondo = 0
    End Sub

    <Fact>
    Public Sub ListadoDeCierresEntreFechasYVistoBueno()
        NuevaBase()
        Dim cierre As String = "INSERT INTO CIERRES (Numero, Fecha, IdTPV) VALUES (@p0, @p1, 1)"
        ' CC26001 is today at 23:00, CC26002 is 3 days ago, and CC26003 is 40 days ago. A range of
        ' the last 30 days up to today's date returns two closings, so the upper date covers the
        ' whole day and not just midnight.
        Dim hoy As Integer = Sql(cierre, "CC26001", Now.Date.AddHours(23))
        Sql(cierre, "CC26002", Now.Date.AddDays(-3))
        Sql(cierre, "CC26003", Now.Date.AddDays(-40))

        Dim caja As New ClassCaja
        Assert.True(caja.ObtenerListadoCierres(Now.Date.AddDays(-30), Now.Date))
        Dim lista As DataTable = caja.dsBD.Tables("V_CIERRES")
        Assert.Equal(2, lista.Rows.Count)
        ' The list shows the TPV's name (PRINCIPAL for Id 1), not its Id.
        Assert.Equal("PRINCIPAL", CStr(lista.Rows(0)("TPV")))

        caja.idCierre = hoy
        ' Verificar acts on the closing whose Id is set in idCierre.
        Assert.True(caja.Verificar())
        Assert.True(CBool(Sql("SELECT Verificado FROM CIERRES WHERE Id=@p0", hoy)))
    End Sub

    <Fact>
    Public Sub BonoVendidoYEnUsoImpideBorrarSuFactura()
        NuevaBase()
        ' La forma de BONOS_DETALLE que ModuleMain carga al arrancar.
        Dim forma As New ClassBD With {.comandoSql = "SELECT * FROM BONOS_DETALLE WHERE Id=0"}
        forma.EjecutarConsulta("COMUN", "BONOS_DETALLE")
        UsoDeBonos = True
        Dim bonos As New ClassBonos With {.Bono = New ClassEntidadBono With {.IdCliente = 1, .Concepto = "10 SESIONES", .Importe = 50}}
        bonos.Bono.Detalle = DScomun.Tables("BONOS_DETALLE").Clone
        Dim linea As DataRow = bonos.Bono.Detalle.NewRow
        linea("IdArticulo") = 0
        linea("Concepto") = "SESIÓN"
        linea("Cantidad") = 10
        linea("Importe") = 50
        bonos.Bono.Detalle.Rows.Add(linea)
        Assert.True(bonos.GrabarBono())
        Dim factura As Integer = Sql("INSERT INTO D_FACTURAS (NumDocumento) VALUES (@p0)", "F26000001")
        bonos.Bono.IdFactura = factura
        ' Linking the bono to its invoice updates exactly one row.
        Assert.Equal(1, bonos.ActualizarBonoIdFactura())
        Assert.Equal(1, bonos.ObtenerBonosActivos().Rows.Count)
        ' Nothing has been consumed yet, so the bono is not in use.
        Assert.False(bonos.BonoEnUso())

        ' Una factura posterior consume dos sesiones del bono.
        Sql("INSERT INTO D_FACTURAS_LINEAS (IdDocumento, Cantidad, ContraIdBonoDetalle) VALUES (@p0, 2, @p1)", factura + 1, bonos.Bono.Detalle.Rows(0)("Id"))
        ' The line inserted above points at the bono's detail line through ContraIdBonoDetalle
        ' with quantity 2. That makes the bono in use and leaves 10 - 2 = 8 sessions pending.
        Assert.True(bonos.BonoEnUso())
        Assert.Equal(8.0, CDbl(bonos.ObtenerBonosActivos().Rows(0)("Pendiente")))
        Dim cFactura As New ClassFactura
        cFactura.entidad.Id = factura
        ' For the invoice that sold the bono, the Key of the returned pair is the bono's Id.
        Assert.Equal(bonos.Bono.Id, cFactura.ComprobarFacturaDesdeBonoTarjeta().Key)
    End Sub

    <Fact>
    Public Sub TarjetaRegaloEnUsoTrasGastarParteDeSuSaldo()
        NuevaBase()
        Dim tarjetas As New ClassTarjetaRegalo With {.Tarjeta = New ClassEntidadTarjetaRegalo With {.IdCliente = 1, .Importe = 40, .Saldo = 40, .Beneficiario = "ANA"}}
        Assert.True(tarjetas.GrabarTarjeta())
        ' GrabarTarjeta assigns a number starting with TR. With the balance still equal to the
        ' amount of 40, the card is not in use.
        Assert.StartsWith("TR", tarjetas.Tarjeta.NumTarjeta)
        Assert.False(tarjetas.TarjetaEnUso())

        Sql("UPDATE TARJETAS_REGALO SET Saldo=Saldo-@p0 WHERE Id=@p1", 15, tarjetas.Tarjeta.Id)
        ' Spending 15 directly in the table leaves a balance of 25 below the amount of 40, and
        ' that is enough to count as in use.
        Assert.True(tarjetas.TarjetaEnUso())
        ' A new instance given only the card number reads the card back with its current balance.
        Dim leida As New ClassTarjetaRegalo With {.Tarjeta = New ClassEntidadTarjetaRegalo With {.NumTarjeta = tarjetas.Tarjeta.NumTarjeta}}
        Assert.True(leida.ObtenerTarjeta())
        Assert.Equal(25.0F, leida.Tarjeta.Saldo)
        Assert.Equal(1, leida.ObtenerTarjetasActivas().Rows.Count)
    End Sub

End Class
