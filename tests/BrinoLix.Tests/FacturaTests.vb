''' <summary>Facturas y anticipos a través de ClassFactura: grabar, modificar, borrar, numerar.</summary>
Public Class FacturaTests

    ''' <summary>
    ''' Base nueva con los artículos 11 y 12 (stock 10, con control) y el albarán 1 (sin facturar);
    ''' devuelve una factura de contado con 2 del artículo 11 a 10, 1 del 12 a 5, y 5 del 11 que vienen
    ''' del albarán 1, todo al 21 %.
    ''' </summary>
    Private Function FacturaPreparada() As ClassFactura
        NuevaBase()
        Ejecutar("INSERT INTO ALMACEN (Codigo,Descripcion,Stock,PVP1,IgicVenta,ControlStock) VALUES ('A1','UNO',10,10,21,1),('A2','DOS',10,5,21,1)")
        Ejecutar("INSERT INTO D_ALBARANES (Anyo,NumDocumento,IdCliente,Cliente) VALUES ('26','A26000001',1,'CONTADO')")
        ' The filter Id=0 returns no rows, so the query only supplies the columns of an invoice
        ' line.
        Dim bd As New ClassBD With {.comandoSql = "SELECT * FROM D_FACTURAS_LINEAS WHERE Id=0", .listaParametros = New Dictionary(Of String, Object)}
        Dim f As New ClassFactura
        ' Clone copies the columns without rows, so NewRow below builds rows that fit the table
        ' the invoice saves.
        f.entidad.LineasDocumento = bd.EjecutarConsulta("COMUN", "LINEAS_FACTURA").Clone
        ' Each array is IdArticulo, Cantidad, PVP, Importe, IdAlbaran. The third row has Importe 0
        ' and points at delivery note 1, so it adds nothing to the totals.
        For Each l As Object() In {New Object() {11, 2, 10, 20, 0}, New Object() {12, 1, 5, 5, 0}, New Object() {11, 5, 10, 0, 1}}
            Dim r As DataRow = f.entidad.LineasDocumento.NewRow
            r("Id") = 0 : r("IdDocumento") = 0 : r("IdArticulo") = l(0) : r("Codigo") = "A" : r("Concepto") = "ARTICULO"
            r("Cantidad") = l(1) : r("PC") = 0 : r("PVP") = l(2) : r("Descuento") = 0 : r("Impuesto") = 21 : r("Importe") = l(3)
            r("Detalles") = "" : r("IdOperario") = 1 : r("IdAlbaran") = l(4) : r("LineaAlbaranPrincipal") = False
            r("IdBonoDetalle") = 0 : r("ContraIdBonoDetalle") = 0 : r("IdTarjetaRegalo") = 0
            f.entidad.LineasDocumento.Rows.Add(r)
        Next
        ' The base is 20 + 5 = 25 from the two priced lines. At 21 % that gives 5.25 tax, so 25 +
        ' 5.25 = 30.25 is the Total and Pendiente set below.
        f.entidad.ListaBasesImponibles = New List(Of ClassBaseImponible) From {New ClassBaseImponible With {.Base = 25, .Tipo = 21, .Impuesto = 5.25F}}
        f.entidad.Total = 30.25F
        f.entidad.Pendiente = 30.25F
        Return f
    End Function

    <Fact>
    Public Sub GrabarFacturaGuardaCabeceraLineasBasesYStock()
        Dim f As ClassFactura = FacturaPreparada()
        Assert.True(f.GrabarNuevoDocumento())
        ' The document number is "F", the two-digit year and a six-digit counter, and the first
        ' invoice in a fresh base gets 000001.
        Assert.Equal("F" & Format(Now, "yy") & "000001", f.entidad.NumDocumento)
        Assert.Equal(30.25, CDbl(Sql("SELECT Total FROM D_FACTURAS WHERE Id=" & f.entidad.Id)), 2)
        Assert.Equal(3, CInt(Sql("SELECT COUNT(*) FROM D_FACTURAS_LINEAS WHERE IdDocumento=" & f.entidad.Id)))
        ' The subtotal read back from the saved tax bases is base plus tax, 25 + 5.25.
        Assert.Equal(30.25, CDbl(f.ObtenerListaBasesImponibles(f.entidad.Id).Single.Subtotal), 2)
        ' La línea del albarán no mueve stock; el albarán queda facturado.
        Assert.Equal(8, CInt(Sql("SELECT Stock FROM ALMACEN WHERE Id=11")))
        ' Article 12 drops from 10 to 9 for its single unit, while article 11 loses only the 2
        ' units of the line that is not from the delivery note.
        Assert.Equal(9, CInt(Sql("SELECT Stock FROM ALMACEN WHERE Id=12")))
        ' Saving links the delivery note to the new invoice through IdFactura.
        Assert.Equal(f.entidad.Id, CInt(Sql("SELECT IdFactura FROM D_ALBARANES WHERE Id=1")))
    End Sub

    <Fact>
    Public Sub ModificarLineaMueveLaDiferenciaDeStockYRecalculaElImporte()
        Dim f As ClassFactura = FacturaPreparada()
        Assert.True(f.GrabarNuevoDocumento())
        Assert.True(f.ObtenerDocumento())
        ' The first row read back is taken as the 2-unit line of article 11.
        Dim fila As DataRow = f.entidad.LineasDocumento.Rows(0)
        ' antes describes the line as saved and ahora the same line at 5 units. ActualizarLinea
        ' compares the two, so only the 3-unit difference leaves stock: 8 - 3 = 5.
        Dim antes As New ClassEntidadLinea With {.Id = fila("Id"), .IdArticulo = 11, .Codigo = "A", .Concepto = "ARTICULO", .Cantidad = 2, .PVP = 10, .Impuesto = 21}
        Dim ahora As New ClassEntidadLinea With {.Id = fila("Id"), .IdArticulo = 11, .Codigo = "A", .Concepto = "ARTICULO", .Cantidad = 5, .PVP = 10, .Impuesto = 21}
        ' The caller supplies the new total: 30.25 + 3 × 10 × 1.21 = 66.55, and it is stored as
        ' given.
        f.entidad.Total = 66.55F
        Assert.True(f.ActualizarLinea(ahora, antes))
        Assert.Equal(5, CInt(Sql("SELECT Stock FROM ALMACEN WHERE Id=11")))
        ' ahora sets no Importe, yet 5 × 10 = 50 is stored, so ActualizarLinea works it out from
        ' Cantidad and PVP.
        Assert.Equal(50.0, CDbl(Sql("SELECT Importe FROM D_FACTURAS_LINEAS WHERE Id=" & ahora.Id)), 2)
        Assert.Equal(66.55, CDbl(Sql("SELECT Total FROM D_FACTURAS WHERE Id=" & f.entidad.Id)), 2)
    End Sub

    <Fact>
    Public Sub BorrarFacturaDeshaceLoGrabado()
        Dim f As ClassFactura = FacturaPreparada()
        Assert.True(f.GrabarNuevoDocumento())
        ' The invoice number is assigned here so that deleting the invoice has a number to hand
        ' back to the counter.
        Assert.True(f.ActualizarNumeroFactura("ASIGNAR"))
        Dim borrar As New ClassFactura
        ' Only the Id is set, and it is enough for EliminarDocumento to undo everything below.
        borrar.entidad.Id = f.entidad.Id
        Assert.True(borrar.EliminarDocumento())
        For Each tabla As String In {"D_FACTURAS", "D_FACTURAS_LINEAS", "D_IMPUESTOS_FACTURAS"}
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM " & tabla)))
        Next
        ' Stock returns from 8 and 9 to the starting 10, and the delivery note loses its link to
        ' the invoice (IdFactura 0).
        Assert.Equal(10, CInt(Sql("SELECT Stock FROM ALMACEN WHERE Id=11")))
        Assert.Equal(10, CInt(Sql("SELECT Stock FROM ALMACEN WHERE Id=12")))
        Assert.Equal(0, CInt(Sql("SELECT IdFactura FROM D_ALBARANES WHERE Id=1")))
        ' Su número de factura vuelve al contador.
        Assert.Equal("1", CStr(Sql("SELECT NumerosLibres FROM CONTADORES WHERE Documento='FACTURA'")))
    End Sub

    <Fact>
    Public Sub NumeroDeFacturaAutomaticoYManual()
        Dim f As ClassFactura = FacturaPreparada()
        Assert.True(f.GrabarNuevoDocumento())
        Dim anyo As String = Format(Now, "yy")
        Assert.True(f.ActualizarNumeroFactura("ASIGNAR"))
        ' Invoice numbers take the form of a five-digit counter, a slash and the two-digit year.
        Assert.Equal("00001/" & anyo, f.entidad.NumFactura)

        Dim otra As New ClassFactura
        ' Clone carries the columns but not the rows, so this second invoice is saved with no
        ' lines and serves only to try manual numbers.
        otra.entidad.LineasDocumento = f.entidad.LineasDocumento.Clone
        Assert.True(otra.GrabarNuevoDocumento())
        ' EXISTE is returned because f already holds number 00001 for this year.
        Assert.Equal("EXISTE", otra.AsignarNumeroFacturaManualmente("00001/" & anyo))
        ' SUPERA is returned for a number in the following year, e.g. 00001/27 when the current
        ' year is 26.
        Assert.Equal("SUPERA", otra.AsignarNumeroFacturaManualmente("00001/" & (CInt(anyo) + 1)))
        ' A number in the previous year is accepted. ToString("00") keeps the year at two digits.
        Assert.Equal("OK", otra.AsignarNumeroFacturaManualmente("00007/" & (CInt(anyo) - 1).ToString("00")))

        ' Un número quitado vuelve al contador y es el siguiente en darse.
        Assert.True(f.ActualizarNumeroFactura("QUITAR"))
        ' QUITAR leaves NumFactura stored as an empty string.
        Assert.Equal("", CStr(Sql("SELECT NumFactura FROM D_FACTURAS WHERE Id=" & f.entidad.Id)))
        Assert.True(f.ActualizarNumeroFactura("ASIGNAR"))
        ' The freed 1 is handed out again rather than moving on to 2.
        Assert.Equal("00001/" & anyo, f.entidad.NumFactura)
    End Sub

    <Fact>
    Public Sub BorrarAnticipoSoloSinSaldoDelCliente()
        NuevaBase()
        ' Client 2 owes 50 in advances (AnticipoDebe), and no AnticipoHaber is set yet.
        Ejecutar("INSERT INTO CLIENTES (Id,NombreRazon,AnticipoDebe) VALUES (2,'CLIENTE',50)")
        ' Row Id 1 is the advance (EsAnticipo = 1) and row Id 2 an ordinary invoice of the same
        ' client, as the checks below address them.
        Ejecutar("INSERT INTO D_FACTURAS (Anyo,NumDocumento,IdCliente,Cliente,EsAnticipo) VALUES ('26','F26000001',2,'CLIENTE',1),('26','F26000002',2,'CLIENTE',0)")
        Dim anticipo As New ClassFactura
        anticipo.entidad.Id = 1
        ' The advance cannot be deleted while the client's advance balance is open.
        Assert.False(anticipo.ComprobarBorrarFacturaAnticipo(2))
        Dim factura As New ClassFactura
        factura.entidad.Id = 2
        ' An ordinary invoice passes the check whatever the balance is.
        Assert.True(factura.ComprobarBorrarFacturaAnticipo(2))
        Ejecutar("UPDATE CLIENTES SET AnticipoHaber=50 WHERE Id=2")
        ' Once AnticipoHaber matches AnticipoDebe at 50, the advance may be deleted.
        Assert.True(anticipo.ComprobarBorrarFacturaAnticipo(2))
    End Sub

    ''' <summary>Añade a la factura una línea sin artículo ni impuesto, de 1 a pvp, con enlace = id.</summary>
    Private Sub AnadirLinea(f As ClassFactura, pvp As Single, enlace As String, id As Integer)
        ' The new row copies every value of the second line (article 12) and then overrides a few,
        ' so the invoice must already have at least two lines.
        Dim r As DataRow = f.entidad.LineasDocumento.Rows.Add(f.entidad.LineasDocumento.Rows(1).ItemArray)
        r("IdArticulo") = 0 : r("Cantidad") = 1 : r("PVP") = pvp : r("Importe") = pvp : r("Impuesto") = 0 : r(enlace) = id
    End Sub

    <Fact>
    Public Sub TarjetaRegaloPagaParteDeLaFacturaYRecuperaSuSaldoAlBorrarla()
        Dim f As ClassFactura = FacturaPreparada()
        Dim tarjeta As New ClassTarjetaRegalo With {.Tarjeta = New ClassEntidadTarjetaRegalo With {.IdCliente = 1, .Importe = 20, .Saldo = 20}}
        Assert.True(tarjeta.GrabarTarjeta())
        ' A line of -12 linked to the card spends 12 of its 20 balance.
        AnadirLinea(f, -12, "IdTarjetaRegalo", tarjeta.Tarjeta.Id)
        Assert.True(f.GrabarNuevoDocumento())
        Assert.True(tarjeta.ObtenerTarjeta())
        ' After saving, the balance is 20 - 12 = 8. Deleting the invoice below brings it back to
        ' 20.
        Assert.Equal(8.0F, tarjeta.Tarjeta.Saldo)
        Dim borrar As New ClassFactura
        borrar.entidad.Id = f.entidad.Id
        Assert.True(borrar.EliminarDocumento())
        Assert.True(tarjeta.ObtenerTarjeta())
        Assert.Equal(20.0F, tarjeta.Tarjeta.Saldo)
    End Sub

    <Fact>
    Public Sub UnidadDeBonoConsumidaEnUnaFacturaPoneElBonoEnUso()
        Dim f As ClassFactura = FacturaPreparada()
        Ejecutar("INSERT INTO BONOS (Id,NumBono,IdCliente) VALUES (1,'B26001',1)")
        ' Bond detail 5 holds 3 units, and its Consumido starts null.
        Ejecutar("INSERT INTO BONOS_DETALLE (Id,IdBono,Concepto,Cantidad) VALUES (5,1,'SESION',3)")
        Dim bonos As New ClassBonos With {.Bono = New ClassEntidadBono With {.NumBono = "B26001"}}
        Assert.True(IsDBNull(bonos.ObtenerBonoDetalle().Rows(0)("Consumido")))
        Assert.False(bonos.BonoEnUso())
        ' A zero-priced line that names detail 5 in ContraIdBonoDetalle consumes one unit of it.
        AnadirLinea(f, 0, "ContraIdBonoDetalle", 5)
        Assert.True(f.GrabarNuevoDocumento())
        Assert.Equal(1.0, CDbl(bonos.ObtenerBonoDetalle().Rows(0)("Consumido")), 2)
        Assert.True(bonos.BonoEnUso())
    End Sub

End Class
