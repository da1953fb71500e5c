
''' <summary>
''' Explotación (ledgers, entries, taxes, 347, commissions, statistics), advances and administration
''' (users, stations, TPVs, tax rates, scripts, activation), through the program's forms and classes.
''' </summary>
Public Class ExplotacionAdminTests

    ''' <summary>
    ''' Its result is used as the new customer's id by every caller below.
    ''' </summary>
    Private Function Cliente(nombre As String, nif As String) As Integer
        Return Sql("INSERT INTO CLIENTES (NombreRazon, Nif) VALUES (@p0, @p1)", nombre, nif)
    End Function

    ''' <summary>An invoice of one customer with one line per (importe, tipo) pair, as ClassFactura stores it.</summary>
    Private Function Factura(idCliente As Integer, fecha As Date, total As Single, Optional dto As Single = 0, Optional operario As Integer = 1, Optional lineas As Single(,) = Nothing) As Integer
        ' Anyo keeps the year's last two digits (2024 gives "24"), and NumDocumento is "F"
        ' followed by the date's Ticks Mod 100000000, because & binds looser than Mod. Pendiente
        ' starts equal to Total, so the invoice begins wholly unpaid; Total, Pendiente and
        ' PorDescuento are stored as given and are not worked out from the lines.
        Dim id As Integer = Sql("INSERT INTO D_FACTURAS (Anyo, NumDocumento, NumFactura, Fecha, IdCliente, Cliente, IdUsuario, Concepto, Total, Pendiente, PorDescuento) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)",
                                Mid(CStr(fecha.Year), 3), "F" & fecha.Ticks Mod 100000000, "", fecha, idCliente, "CLIENTE " & idCliente, operario, "VENTA", total, total, dto)
        ' Each row of lineas is (importe, tipo, article id, cost): column 0 goes to Importe, 1 to
        ' Impuesto, 2 to IdArticulo through CInt, and 3 to PC. Cantidad is always 1.
        If lineas IsNot Nothing Then
            For i As Integer = 0 To lineas.GetLength(0) - 1
                Sql("INSERT INTO D_FACTURAS_LINEAS (IdDocumento, IdArticulo, Concepto, Cantidad, Importe, Impuesto, PC, IdOperario) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                    id, CInt(lineas(i, 2)), "LINEA", 1, lineas(i, 0), lineas(i, 1), lineas(i, 3), operario)
            Next
        End If
        Return id
    End Function

    ''' <summary>
    ''' Collections on invoices use TipoDoc "F" with positive amounts, and payments on purchases use
    ''' "C" with negative ones.
    ''' </summary>
    Private Sub Movimiento(tipoDoc As String, idDocumento As Integer, fecha As Date, importe As Single, Optional forma As Integer = 1)
        Sql("INSERT INTO MOVIMIENTOS (TipoDoc, IdDocumento, Fecha, IdForma, Importe) VALUES (@p0, @p1, @p2, @p3, @p4)", tipoDoc, idDocumento, fecha, forma, importe)
    End Sub

    ''' <summary>
    ''' This is built the same way as Factura, but with a "C" number and no lines; Pendiente again
    ''' starts at the full total.
    ''' </summary>
    Private Function Compra(idProveedor As Integer, fecha As Date, total As Single) As Integer
        Return Sql("INSERT INTO D_COMPRAS (Anyo, NumDocumento, Fecha, IdProveedor, Proveedor, Concepto, Total, Pendiente) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                   Mid(CStr(fecha.Year), 3), "C" & fecha.Ticks Mod 100000000, fecha, idProveedor, "PROVEEDOR", "COMPRA", total, total)
    End Function

    ''' <summary>
    ''' DoEvents after Show lets the form's Load run before the test reads its controls. The same
    ''' instance comes back with its own type, so the caller can use it inline.
    ''' </summary>
    Private Function Abrir(Of T As Form)(f As T) As T
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>What ModuleMain.Main leaves ready: its data object and the master tables.</summary>
    Private Sub CargarMaestros()
        ' Reflection reaches the non-public shared cDatos, and a fresh ClassBD is set there before
        ' the four loads that follow.
        GetType(ModuleMain).GetField("cDatos", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New ClassBD)
        CargaUsuarios()
        CargaFormas()
        CargaImpuestos()
        CargaTPVs()
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Ledgers
    ' ---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub MayorDeClienteConFacturaYCobroDaElSaldoDeudor()
        NuevaBase()
        CargarMaestros()
        Dim cc As Integer = Cliente("FERRETERIA PEPE", "B1")
        ' The invoice from two years back is the 50 that must land in the earlier-balance row.
        Factura(cc, Today.AddYears(-2), 50)
        Dim id As Integer = Factura(cc, Today.AddDays(-10), 121)
        ' Collected today through the collections window, as the invoice's COBRAR does.
        Dim cobro As FormCobrosPagos = Abrir(New FormCobrosPagos With {.idDocumento = id, .total = 121, .pendiente = 121, .idUsuario = 1})
        ' Collecting 100 of the 121 leaves 21 pending on that invoice.
        cobro.TextBoxImporte.Text = "100"
        cobro.ButtonAnotar.PerformClick()
        cobro.Close()

        Dim f As New FormMayor
        f.cAsociada.TipoTitular = "CLIENTE"
        f.cAsociada.TitularId = cc
        Abrir(f)
        ' 50 still owed from before, plus 121 invoiced, less 100 collected, gives 71, and the
        ' debit side gives SALDO DEUDOR.
        Assert.Equal(71D.ToString("c"), f.LabPendiente.Text)
        Assert.Equal("SALDO DEUDOR", f.LabelLeyendaSaldo.Text)
        ' Earlier balance row last, then the newest first.
        Dim filas = f.Dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CONCEPTO").Value)).ToList()
        ' Today's collection is the newest and so comes first, the invoice from 10 days ago comes
        ' second, and the earlier balance is the third row.
        Assert.StartsWith("COBROS", filas(0))
        Assert.StartsWith("ANTERIOR", filas(2))
        f.Close()
    End Sub

    <Fact>
    Public Sub MayorDeProveedorSumaLosPagosAnterioresYLosDelPeriodo()
        NuevaBase()
        Dim pp As Integer = Sql("INSERT INTO PROVEEDORES (NombreRazon) VALUES (@p0)", "MAYORISTA")
        Dim vieja As Integer = Compra(pp, Today.AddYears(-2), 100)
        ' The old purchase of 100 is fully paid before the period, so it adds nothing to the
        ' balance.
        Movimiento("C", vieja, Today.AddYears(-2), -100)
        Dim nueva As Integer = Compra(pp, Today.AddDays(-3), 50)
        Movimiento("C", nueva, Today.AddDays(-2), -20)

        Dim f As New FormMayor
        f.cAsociada.TipoTitular = "PROVEEDOR"
        f.cAsociada.TitularId = pp
        Abrir(f)
        ' (100 − 100) + (50 − 20) gives 30 owed to the supplier, hence SALDO ACREEDOR.
        Assert.Equal(30D.ToString("c"), f.LabPendiente.Text)
        Assert.Equal("SALDO ACREEDOR", f.LabelLeyendaSaldo.Text)
        f.Close()

        ' A purchase before the period shows in the earlier balance row under DEBE, as the period's purchases do.
        Dim otro As Integer = Sql("INSERT INTO PROVEEDORES (NombreRazon) VALUES (@p0)", "PAPELERA")
        Compra(otro, Today.AddYears(-2), 80)
        Dim g As New FormMayor
        g.cAsociada.TipoTitular = "PROVEEDOR"
        g.cAsociada.TitularId = otro
        Abrir(g)
        ' With nothing in the period, the earlier-balance row is the only row and is at index 0.
        Assert.Equal(80.0F, CSng(g.Dgv.Rows(0).Cells("DEBE").Value))
        g.Close()
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Advances
    ' ---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub RegularizacionDeAnticipoEntraEnElHistoricoYEnLosSaldos()
        NuevaBase()
        Dim cc As Integer = Cliente("ANA", "A1")
        Dim otro As Integer = Cliente("LUIS", "L1")
        Dim f As FormAnticipos = Abrir(New FormAnticipos With {.TitularId = cc, .Titular = "ANA"})
        ' The register button is clicked again before each amount, once for the 300 on DEBE and
        ' once for the 120.5 on HABER.
        f.ButtonRegistroRegularizacion.PerformClick()
        f.TextBoxImporteRegularizacion.Text = "300"
        f.RadioButtonDebe.Checked = True
        f.ButtonAceptarRegularizacion.PerformClick()
        f.ButtonRegistroRegularizacion.PerformClick()
        f.TextBoxImporteRegularizacion.Text = "120.5"
        f.RadioButtonHaber.Checked = True
        f.ButtonAceptarRegularizacion.PerformClick()
        ' 300 − 120.5 gives 179.5, and each regularization adds one history row.
        Assert.Equal(179.5D.ToString("c"), f.LabelSaldo.Text)
        Assert.Equal(2, f.DataGridViewAnticipos.Rows.Count)
        ' Only the DEBE amount shows in AnticipoDebe; the HABER 120.5 is not deducted there.
        Assert.Equal(300.0F, CSng(Sql("SELECT AnticipoDebe FROM CLIENTES WHERE Id=@p0", cc)))
        f.Close()

        Dim anticipos As New ClassAnticipos With {.TitularId = otro}
        ' This is the class path without the form: importe 10 on the "DEBE" side for the second
        ' customer.
        anticipos.InsertarAsientoRegularizacion(10, "DEBE")
        Dim saldos As DataTable = anticipos.ObtenerSaldos()
        ' ObtenerSaldos gives one row per holder, ANA first with 179.5 and LUIS second with 10.
        Assert.Equal(cc, CInt(saldos.Rows(0)("CC")))
        Assert.Equal(179.5D, CDec(saldos.Rows(0)("Saldo")))
        Assert.Equal(10D, CDec(saldos.Rows(1)("Saldo")))
    End Sub

    <Fact>
    Public Sub RegularizacionDeUnClienteInexistenteNoDejaAsiento()
        NuevaBase()
        Dim anticipos As New ClassAnticipos With {.TitularId = 99}
        ' With no customer 99, the call returns False and leaves ANTICIPOS_CLIENTES empty.
        Assert.False(anticipos.InsertarAsientoRegularizacion(10, "HABER"))
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ANTICIPOS_CLIENTES")))
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Entries
    ' ---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub AsientosDeCobroYDePagoPorFechasFormaYTitular()
        NuevaBase()
        Dim cc As Integer = Cliente("ANA", "A1")
        Dim id As Integer = Factura(cc, Today.AddDays(-3), 80)
        Movimiento("F", id, Today.AddDays(-2), 50, 1)
        Movimiento("F", id, Today.AddDays(-1), 30, 2)
        Movimiento("C", Compra(1, Today.AddDays(-2), 40), Today.AddDays(-2), -40, 1)

        Dim asientos As New ClassAsientos
        ' The arguments are from, to, holder, payment method and side; 0 for holder or method
        ' applies no filter. The two collections of 50 and 30 add up to 80.
        Dim ventas As DataTable = asientos.ObtenerAsientos(Today.AddDays(-7), Today, cc, 0, "VENTAS")
        Assert.Equal(80D, CDec(ventas.Compute("SUM(Importe)", "")))
        Assert.Equal(cc, CInt(ventas.Rows(0)("CC")))
        ' Method 2 alone keeps only yesterday's 30.
        Assert.Equal(1, asientos.ObtenerAsientos(Today.AddDays(-7), Today, 0, 2, "VENTAS").Rows.Count)
        ' An end date two days back excludes yesterday's method-2 collection, so no rows are left.
        Assert.Equal(0, asientos.ObtenerAsientos(Today.AddDays(-7), Today.AddDays(-2), cc, 2, "VENTAS").Rows.Count)
        Dim compras As DataTable = asientos.ObtenerAsientos(Today.AddDays(-7), Today, 0, 0, "COMPRAS")
        ' Purchase entries keep the payment's negative sign.
        Assert.Equal(-40D, CDec(compras.Rows(0)("Importe")))
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Taxes, 347
    ' ---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub ImpuestoRepercutidoDelMesSumaPorTipoLasBasesDeLasFacturas()
        NuevaBase()
        CargarMaestros()
        ' The 10th of last month keeps both invoices inside that month, while mes.AddMonths(1)
        ' falls in the current month.
        Dim mes As New Date(Today.AddMonths(-1).Year, Today.AddMonths(-1).Month, 10)
        ' The bases per rate as ClassFactura stores them with the invoice (base after the document's discount).
        For Each b As Single() In {New Single() {Factura(1, mes, 165), 100, 21, 21}, New Single() {1, 50, 10, 5},
                                   New Single() {Factura(1, mes.AddDays(5), 217.8), 180, 21, 37.8}, New Single() {Factura(1, mes.AddMonths(1), 121), 100, 21, 21}}
            ' Each array is {document, base, rate, tax}; the Integer id widens to Single and CInt
            ' turns it back. The literal 1 points at document id 1.
            Sql("INSERT INTO D_IMPUESTOS_FACTURAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@p0, @p1, @p2, @p3)", CInt(b(0)), b(1), b(2), b(3))
        Next

        Dim f As FormImpuestos = Abrir(New FormImpuestos With {.tipo = "REPERCUTIDO"})
        ' The sum row is found by its text in the Factura column, with the rate written using a
        ' decimal comma.
        Dim suma As DataRow = CType(f.Dgv.DataSource, DataTable).Select("Factura='SUMA AL 21,00%'")(0)
        ' Only last month counts at 21 %: bases 100 + 180 = 280 and tax 21 + 37.8 = 58.8. The 100
        ' dated this month is left out.
        Assert.Equal(280D, CDec(suma("Base")))
        Assert.Equal(58.8D, CDec(suma("Impuesto")))
        Assert.Equal(1, CType(f.Dgv.DataSource, DataTable).Select("Factura LIKE 'SUMA AL 10*'").Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub ImpuestoSoportadoTomaLasBasesDeLaCompra()
        NuevaBase()
        CargarMaestros()
        Dim id As Integer = Compra(1, New Date(Today.AddMonths(-1).Year, Today.AddMonths(-1).Month, 1), 121)
        Sql("INSERT INTO D_IMPUESTOS_COMPRAS (IdDocumento, Base, Porcentaje, Importe) VALUES (@p0, @p1, @p2, @p3)", id, 100, 21, 21)
        Dim impuestos As New ClassImpuestos
        ' The range from two months back to today covers the purchase dated the 1st of last month;
        ' True means the query filled the table read next.
        Assert.True(impuestos.ObtenerImpuestos(Today.AddMonths(-2), Today, "SOPORTADO"))
        Dim fila As DataRow = impuestos.dsBD.Tables("LIQUIDACION-IMPUESTOS").Rows(0)
        Assert.Equal(21.0F, CSng(fila("Tipo")))
        ' Total is the purchase's 121, which is its base of 100 plus 21 % tax.
        Assert.Equal(121D, CDec(fila("Total")))
    End Sub

    <Fact>
    Public Sub Modelo347SoloLosClientesQuePasanDe3005_06()
        NuevaBase()
        Dim fecha As New Date(Now.Year - 1, 6, 1)
        Dim justo As Integer = Cliente("JUSTO", "J1")
        ' JUSTO adds up to exactly 3000 + 5.06 = 3005.06, so it does not pass the limit.
        Factura(justo, fecha, 3000)
        Factura(justo, fecha, 5.06)
        Factura(Cliente("PASA", "P1"), fecha, 3005.07)
        ' Customer 1 is left out of the grid even with 9000 billed.
        Factura(1, fecha, 9000)

        Dim f As Form347 = Abrir(New Form347)
        ' All invoices are dated last year, and only PASA, at 3005.07, is listed.
        Assert.Equal(1, f.Dgv.Rows.Count)
        Assert.Equal("PASA", CStr(f.Dgv.Rows(0).Cells("Cliente").Value))
        f.ButtonMas.PerformClick()
        ' After ButtonMas, the grid shows none of these customers.
        Assert.Equal(0, f.Dgv.Rows.Count)
        f.Close()
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Commissions, statistics, tax rates
    ' ---------------------------------------------------------------------------------------------

    ''' <summary>The operator as FormUsuarios hands it back, then the form's own load.</summary>
    Private Sub Liquidar(f As Form, idUsuario As Integer, porComision As Integer)
        Dim t As Type = f.GetType()
        ' The operator and the rate are written into private fields, and CargarDatos then runs
        ' again with them, after the first load done by Abrir.
        t.GetField("idUsuario", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, idUsuario)
        ' The ?. skips the rate on a form with no porComision field, where GetField returns
        ' Nothing.
        t.GetField("porComision", BindingFlags.NonPublic Or BindingFlags.Instance)?.SetValue(f, porComision)
        t.GetMethod("CargarDatos", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    <Fact>
    Public Sub LiquidacionDeServiciosAplicaLaComisionDelOperario()
        NuevaBase()
        Dim servicio As Integer = Sql("INSERT INTO ALMACEN (Codigo, Descripcion, Tipo) VALUES (@p0, @p1, @p2)", "CORTE", "CORTE", 1)
        Dim articulo As Integer = Sql("INSERT INTO ALMACEN (Codigo, Descripcion, Tipo, ComisionVenta) VALUES (@p0, @p1, @p2, @p3)", "CHAMPU", "CHAMPU", 0, 10)
        Dim fecha As Date = New Date(Today.AddMonths(-1).Year, Today.AddMonths(-1).Month, 3)
        ' This is operator 2's invoice with a 10 % document discount: a 200 service line at no
        ' cost, and a 50 article line at cost 20 whose article has ComisionVenta 10.
        Factura(1, fecha, 0, 10, 2, New Single(,) {{200, 21, servicio, 0}, {50, 21, articulo, 20}})
        ' Operator 3's 999 must not reach operator 2's settlement.
        Factura(1, fecha, 0, 0, 3, New Single(,) {{999, 21, servicio, 0}})

        Dim s As FormLiquidacionServicios = Abrir(New FormLiquidacionServicios)
        Liquidar(s, 2, 8)
        ' 200 less the 10 % discount gives 180, and 8 % of that gives 14.4.
        Assert.Equal(FormatNumber(180, 2), s.LabelSuma.Text)
        Assert.Equal(FormatNumber(14.4, 2), s.LabelLiquidacion.Text)
        s.Close()

        Dim a As FormLiquidacionArticulos = Abrir(New FormLiquidacionArticulos)
        Liquidar(a, 2, 0)
        ' Sale 45 (after the document's 10%) less cost 20, 10% of it.
        Assert.Equal(FormatNumber(2.5, 2), a.LabelSuma.Text)
        a.Close()
    End Sub

    <Fact>
    Public Sub EstadisticasDeVentasPorMesYOperario()
        NuevaBase()
        ' Operator 1 is given a name and made active and allowed before the masters are loaded
        ' from OPERARIOS.
        Sql("UPDATE OPERARIOS SET Nombre=@p0, Acceso=1, Activo=1 WHERE Id=1", "ADMIN")
        CargarMaestros()
        Factura(1, New Date(Now.Year, 1, 15), 100)
        Factura(1, New Date(Now.Year, 1, 20), 50)
        Factura(1, New Date(Now.Year - 1, 1, 20), 70)

        Dim f As FormVentasEstadisticas = Abrir(New FormVentasEstadisticas)
        f.ButtonEjecutar.PerformClick()
        Dim filas = f.DGV.Rows.Cast(Of DataGridViewRow).ToList()
        ' The three invoices give two rows, and the first holds January's 100 + 50 of this year.
        Assert.Equal(2, filas.Count)
        Assert.Equal(150.0F, CSng(filas(0).Cells("Importe").Value))
        f.CheckBoxComparar.Checked = True
        f.ButtonEjecutar.PerformClick()
        ' Comparing adds the column "Importe 2", where last year's January shows 70.
        Assert.Equal(70.0F, CSng(f.DGV.Rows(0).Cells("Importe 2").Value))
        f.Close()
    End Sub

    <Fact>
    Public Sub TiposDeImpuestoSeAnadenUnaVezYSeBorran()
        NuevaBase()
        CargarMaestros()
        Dim f As FormImpuestosTipos = Abrir(New FormImpuestosTipos)
        f.TextBoxTipo.Text = "7.5"
        f.ButtonNuevo.PerformClick()
        ' The new rate is added to the shared lisImpuestos list as well as saved.
        Assert.Contains(7.5F, lisImpuestos)
        f.TextBoxTipo.Text = "21"
        f.ButtonNuevo.PerformClick()
        ' 21 is already among the loaded rates, so it is refused with this message.
        Assert.Equal("EL VALOR HA INTRODUCIR YA EXISTE", f.LabelMensajin.Text)
        f.ListBoxTipos.SelectedItem = 7.5F
        f.ButtonBorrar.PerformClick()
        ' Deleting removes the 7.5 row from IMPUESTOS.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM IMPUESTOS WHERE Valor=@p0", 7.5F)))
        f.Close()
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Administration, TPVs
    ' ---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub UsuarioNuevoOcupaElPrimerHuecoLibre()
        NuevaBase()
        ' Only Id 1 is filled in, so Id 2 is the first free slot.
        Sql("UPDATE OPERARIOS SET Nombre=@p0, Clave=@p1, Acceso=1, Activo=1, FechaClave=@p2 WHERE Id=1", "ADMIN", "1", Today)
        CargarMaestros()
        Dim f As FormUsuarioDetalle = Abrir(New FormUsuarioDetalle)
        f.TextBoxNombre.Text = "ana"
        f.TextBoxClave.Text = "x"
        f.TextBoxComision.Text = "150"
        f.ButtonAceptar.PerformClick()
        ' A commission of 150 is refused with this message and nothing is saved.
        Assert.Equal("PORCENTAJE DE COMISIÓN NO VÁLIDO", f.LabelMensajin.Text)
        f.TextBoxComision.Text = "12"
        f.CheckBoxActivo.Checked = True
        f.ButtonAceptar.PerformClick()
        Assert.True(f.seGrabo)
        f.Close()
        ' The name is stored in upper case.
        Assert.Equal("ANA", Sql("SELECT Nombre FROM OPERARIOS WHERE Id=2"))
        Assert.Equal(12, CInt(Sql("SELECT PorComision FROM OPERARIOS WHERE Id=2")))
        ' The user is active, so the shared dictionary of active users gets ANA under key 2.
        Assert.Equal("ANA", dicUsuariosActivos(2))
    End Sub

    <Fact>
    Public Sub ParametrosPCGuardaLaImpresoraYLiberaOtroEquipo()
        NuevaBase()
        Sql("UPDATE CONFI_HORIZONTAL SET NombrePC=@p0, Servidor=1 WHERE Estacion=1", "CAJA")
        Sql("UPDATE CONFI_HORIZONTAL SET NombrePC=@p0 WHERE Estacion=2", "ALMACEN")
        ' This machine takes the name of station 1, CAJA.
        puestoNombre = "CAJA"
        Dim f As FormConfiHorizontal = Abrir(New FormConfiHorizontal)
        ' The edit goes straight into the shared DScomun row; closing the form writes it to
        ' CONFI_HORIZONTAL.
        DScomun.Tables("CONFI_HORIZONTAL").Rows.Find(1)("ImpresoraDocumentos") = "PDF"
        f.Close()
        Assert.Equal("PDF", Sql("SELECT ImpresoraDocumentos FROM CONFI_HORIZONTAL WHERE Estacion=1"))

        f = Abrir(New FormConfiHorizontal)
        ' Respuesta is set to Yes before the release that needs it.
        Respuesta = DialogResult.Yes
        f.Dgv.CurrentCell = f.Dgv.Rows(1).Cells("NombrePC")
        f.ButtonLiberar.PerformClick()
        Assert.Equal("LIBRE", Sql("SELECT NombrePC FROM CONFI_HORIZONTAL WHERE Estacion=2"))
        ' After ALMACEN is released, only CAJA's row stays in the grid.
        Assert.Equal(1, f.Dgv.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub TPVNuevoSeGuardaAlCerrar()
        NuevaBase()
        CargarMaestros()
        Dim f As FormTPVS = Abrir(New FormTPVS)
        ' The TPV row is added to the shared table, not through the form's controls, and Respuesta
        ' is Yes when the form closes.
        Dim fila As DataRow = DScomun.Tables("TPVS").NewRow()
        fila("Descripcion") = "BARRA"
        DScomun.Tables("TPVS").Rows.Add(fila)
        Respuesta = DialogResult.Yes
        f.Close()
        ' The new TPV gets Id 2, one after the TPV already there.
        Assert.Equal(2L, CLng(Sql("SELECT Id FROM TPVS WHERE Descripcion=@p0", "BARRA")))
    End Sub

    <Fact>
    Public Sub ScriptDeBaseDeDatosSeEjecutaUnaVezYQuedaApuntado()
        Dim carpeta As String = NuevaBase()
        nombreBBDD = "BrinoLix.accdb"
        ' The "scr001" part gives the script number 1, and Replace on it makes scr002 and scr003
        ' later. The GUID keeps the name apart from other runs.
        Dim script As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-brinolix-scr001.sql")
        File.WriteAllText(script, "CREATE TABLE PRUEBA (Id INTEGER);")
        Dim f As FormScriptBd = Abrir(New FormScriptBd)
        f.ListBoxArchivosScripts.Items.Add(script)
        f.ButtonEjecutarScript.Enabled = True
        f.ButtonEjecutarScript.PerformClick()
        Assert.Contains("EJECUTADO CORRECTAMENTE", f.TextBoxContenidoScript.Text)
        ' The last applied script number is now 1.
        Assert.Equal("1", pConfiguracion.Vertical("ID_ULTIMO_SCRIPT"))
        ' Single requires exactly one .bak copy in carpetaBase; it is deleted so that later runs
        ' of this test also find exactly one.
        Dim copia As String = Directory.GetFiles(carpetaBase, "*.bak").Single()
        f.Close()
        File.Delete(copia)

        ' Already applied: a second form skips it.
        f = Abrir(New FormScriptBd)
        f.ListBoxArchivosScripts.Items.Add(script)
        f.ButtonEjecutarScript.Enabled = True
        f.ButtonEjecutarScript.PerformClick()
        ' Script 1 is not above the stored last number, so it is not run again.
        Assert.DoesNotContain("EJECUTADO", f.TextBoxContenidoScript.Text)

        ' A failed script stops the run and stays next: the one after it waits.
        File.WriteAllText(script.Replace("scr001", "scr002"), "CREATE TABLE PRUEBA (Id INTEGER);")
        File.WriteAllText(script.Replace("scr001", "scr003"), "CREATE TABLE OTRA (Id INTEGER);")
        ' Earlier copies are deleted before the third run.
        Array.ForEach(Directory.GetFiles(carpetaBase, "*.bak"), AddressOf File.Delete)
        f.ListBoxArchivosScripts.Items.Add(script.Replace("scr001", "scr002"))
        f.ListBoxArchivosScripts.Items.Add(script.Replace("scr001", "scr003"))
        f.ButtonEjecutarScript.PerformClick()
        Assert.Contains("ERROR EN LA EJECUCIÓN", f.TextBoxContenidoScript.Text)
        Assert.DoesNotContain("scr003", f.TextBoxContenidoScript.Text)
        ' The failure leaves the stored number at 1, so 002 is still the next script.
        Assert.Equal("1", pConfiguracion.Vertical("ID_ULTIMO_SCRIPT"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ActivacionRechazaUnCodigoFalsoYLaConsultaEnLineaAvisaDelFallo()
        NuevaBase()
        Dim f As FormRegistro = Abrir(New FormRegistro)
        f.TexRegistro.Text = "ABCDEF123456"
        f.BtnAceptar.PerformClick()
        ' The false code is rejected, and CLAVE SECUNDARIA stays empty.
        Assert.Contains(Mensajes, Function(m) m.Contains("no es válido"))
        Assert.True(String.IsNullOrEmpty(pConfiguracion.Vertical("CLAVE SECUNDARIA")))

        ' The hidden client code 25 is set before the online check.
        pConfiguracion("CODIGO CLIENTE LANLETEC", "_OCULTO", "NUMERO", False) = 25
        f.ButtonComprobarEnLinea.PerformClick()
        Assert.Contains("ERROR AL EJECUTAR LA CONSULTA AL SITIO WEB LANLETEC", Mensajes)
        ' The check leaves the typed code in place.
        Assert.Equal("ABCDEF123456", f.TexRegistro.Text)
        f.Close()
    End Sub

End Class
