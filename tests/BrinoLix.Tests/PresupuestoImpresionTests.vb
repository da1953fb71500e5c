''' <summary>Quotes (ClassPresupuesto as FormDPresupuesto drives it), a document's page (ClassImpresion) and the listing sums (ClasePrintDGV).</summary>
Public Class PresupuestoImpresionTests

    ''' <summary>The lines grid as FormDPresupuesto fills it: text in Value, numbers in Tag.</summary>
    Private Function Rejilla(ParamArray lineas()() As Object) As DataGridView
        ' With no new-row line, Rows holds only the lines added here.
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        ' Each line array is read by position in this same column order and must have 12 items.
        For Each nombre As String In {"Id", "IdDocumento", "IdArticulo", "Codigo", "Concepto", "Cantidad", "PC", "PVP", "Descuento", "Impuesto", "Importe", "Detalles"}
            dgv.Columns.Add(nombre, nombre)
        Next
        For Each l As Object() In lineas
            Dim fila As DataGridViewRow = dgv.Rows(dgv.Rows.Add())
            For i As Integer = 0 To 11
                fila.Cells(i).Value = l(i)
                ' Columns 5 to 10, Cantidad to Importe, also keep the number in Tag.
                If i >= 5 And i <= 10 Then fila.Cells(i).Tag = l(i)
            Next
        Next
        Return dgv
    End Function

    ''' <summary>Two lines for customer 1: 2 x 10 at 4 % and 100 x 0,50 less 10 % at 10 %, total 70,30.</summary>
    Private Function GrabarPresupuesto() As ClassPresupuesto
        Dim bd As New ClassBD
        ' The LINEAS_PRESUPUESTO table is loaded into COMUN before PasarLineasTabla puts the grid
        ' lines into it.
        bd.comandoSql = "SELECT * FROM D_PRESUPUESTOS_LINEAS WHERE Id=0"
        bd.EjecutarConsulta("COMUN", "LINEAS_PRESUPUESTO")
        Dim p As New ClassPresupuesto
        Assert.True(p.PasarLineasTabla(Rejilla(
            New Object() {0, 0, 0, "MART01", "MARTILLO", 2.0F, 5.0F, 10.0F, 0.0F, 4.0F, 20.0F, ""},
            New Object() {0, 0, 0, "TORN01", "TORNILLO", 100.0F, 0.1F, 0.5F, 10.0F, 10.0F, 45.0F, ""})))
        ' ComprobarDocumento returns Nothing when the quote can be saved, and a reason such as "NO
        ' LINEAS" when it cannot.
        Assert.Null(p.ComprobarDocumento())
        ' The total is set on the entity by the test before saving.
        p.entidad.Total = 70.3F
        p.entidad.Concepto = "MARTILLO + TORNILLO"
        Assert.True(p.GrabarNuevoDocumento())
        Return p
    End Function

    <Fact>
    Public Sub PresupuestoGrabadoSeLeeConSusLineasYTotal()
        NuevaBase()
        Dim id As Integer = GrabarPresupuesto().entidad.Id
        Dim p As New ClassPresupuesto
        p.entidad.Id = id
        Assert.True(p.ObtenerDocumento())
        ' The first quote in a fresh base is "P", the year's last two digits and 000001.
        Assert.Equal("P" & Mid(CStr(Now.Year), 3) & "000001", p.entidad.NumDocumento)
        Assert.Equal(70.3F, p.entidad.Total)
        ' With no customer given, the quote's customer is CONTADO.
        Assert.Equal("CONTADO", p.entidad.Cliente)
        Assert.Equal(2, p.entidad.LineasDocumento.Rows.Count)
        Assert.Equal(45.0, CDbl(p.entidad.LineasDocumento.Select("Codigo='TORN01'")(0)("Importe")))
    End Sub

    <Fact>
    Public Sub PresupuestoSinLineasNoSeGraba()
        NuevaBase()
        Dim bd As New ClassBD
        bd.comandoSql = "SELECT * FROM D_PRESUPUESTOS_LINEAS WHERE Id=0"
        bd.EjecutarConsulta("COMUN", "LINEAS_PRESUPUESTO")
        Dim p As New ClassPresupuesto
        Assert.True(p.PasarLineasTabla(Rejilla()))
        Assert.Equal("NO LINEAS", p.ComprobarDocumento())
    End Sub

    <Fact>
    Public Sub ArticuloAnadidoAUnPresupuestoGrabadoLlevaLaTarifaDelCliente()
        NuevaBase()
        Dim id As Integer = GrabarPresupuesto().entidad.Id
        Dim idCliente As Integer = Sql("INSERT INTO CLIENTES (NombreRazon, TipoPVP) VALUES (@p0, 2)", "ANA GARCIA LOPEZ")
        ' The UPDATE has no WHERE, so it reaches every quote; in this base there is only the one
        ' just saved.
        Ejecutar("UPDATE D_PRESUPUESTOS SET IdCliente=" & idCliente)
        ' CLAVO has PVP1 5 and PVP2 2, so the price shows which rate was used.
        Sql("INSERT INTO ALMACEN (Codigo, IdAlmacen, Descripcion, PVP1, PVP2, IdFamilia, IdSubFamilia, ControlStock, Tipo) VALUES (@p0, 1, @p0, 5, 2, 1, 1, True, 0)", "CLAVO")
        ' The access dictionary and the rate list are set before the form is opened.
        dicUsuariosAcceso = New Dictionary(Of Integer, String) From {{1, "ADMIN"}}
        lisImpuestos = New List(Of Single)
        Dim f As New FormDPresupuesto
        f.cPresupuesto.entidad.Id = id
        f.Show()
        Application.DoEvents()
        GetType(FormDPresupuesto).GetMethod("ObtenerArticuloPorCodigo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {"CLAVO"})
        ' The customer's TipoPVP of 2 picks PVP2, which is 2.
        Assert.Equal(2.0F, CSng(f.TextBoxPVP.Tag))
        f.Close()
    End Sub

    <Fact>
    Public Sub ModificarUnaLineaActualizaElTotal()
        NuevaBase()
        Dim p As ClassPresupuesto = GrabarPresupuesto()
        p.ObtenerLineas()
        Dim idLinea As Integer = CInt(p.entidad.LineasDocumento.Select("Codigo='MART01'")(0)("Id"))
        ' The line is read twice, giving separate before and after values, and Id is set on both.
        Dim antes As ClassEntidadLinea = p.ObtenerLinea(idLinea)
        Dim ahora As ClassEntidadLinea = p.ObtenerLinea(idLinea)
        antes.Id = idLinea
        ahora.Id = idLinea
        ahora.Cantidad = 3
        ahora.Importe = 30
        ' 3 × 10 = 30 at 4 % gives 31.2 in place of 20.8, so 70.3 + 10.4 = 80.7.
        p.entidad.Total = 80.7F
        Assert.True(p.ActualizarLinea(ahora, antes))
        Dim r As New ClassPresupuesto
        r.entidad.Id = p.entidad.Id
        Assert.True(r.ObtenerDocumento())
        Assert.Equal(80.7F, r.entidad.Total)
        Assert.Equal(30.0, CDbl(r.entidad.LineasDocumento.Select("Id=" & idLinea)(0)("Importe")))
    End Sub

    <Fact>
    Public Sub LaPaginaDelDocumentoLlevaTitularLineasYTotales()
        NuevaBase()
        ' Keys 1 and 2 hold the company's NIF and name, the same layout as ListaTitular.
        gListaEmpresaImpresionDocumentos = New SortedList From {{1, "B12345678"}, {2, "FERRETERIA EJEMPLO"}}
        Dim p As ClassPresupuesto = GrabarPresupuesto()
        p.ObtenerLineas()
        Dim imp As New ClassImpresion
        With imp.entidad
            .TipoDoc = "P"
            .Documento = p.entidad.NumDocumento
            .ListaTitular = New SortedList From {{1, "43123456X"}, {2, "CONSTRUCCIONES PEREZ SL"}}
            .Lineas = p.entidad.LineasDocumento
            .Total = 70.3F
            .ListaBasesImponibles = New List(Of ClassBaseImponible) From {
                New ClassBaseImponible With {.Base = 20, .Tipo = 4, .Impuesto = 0.8F, .Subtotal = 20.8F},
                New ClassBaseImponible With {.Base = 45, .Tipo = 10, .Impuesto = 4.5F, .Subtotal = 49.5F}}
        End With
        ' The page goes to a PostScript file and ghostscript gives back its text.
        Dim ps As String = Path.GetTempFileName()
        Dim doc As New Drawing.Printing.PrintDocument
        doc.PrinterSettings.PrintToFile = True
        doc.PrinterSettings.PrintFileName = ps
        ' The return value of ImprimirFacturaA4 sets HasMorePages.
        AddHandler doc.PrintPage, Sub(s, e) e.HasMorePages = imp.ImprimirFacturaA4(e.Graphics)
        ' libgdiplus is not thread-safe: a font left over (most likely the grid's above), deleted by the finalizer thread while the page is
        ' drawn, crashes mono (seen in a core dump); it is finalized first.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        doc.Print()
        ' The txtwrite device writes the page's text to standard output.
        Dim gs As Process = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- " & ps) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim texto As String = gs.StandardOutput.ReadToEnd()
        gs.WaitForExit()
        ' The amounts use a decimal comma: 45,00 is the screw line, SUMA 65,00 is the bases 20 +
        ' 45, and 49,50 is the subtotal at 10 %.
        For Each esperado As String In {"PRESUPUESTO", p.entidad.NumDocumento, "CONSTRUCCIONES PEREZ SL", "MARTILLO", "TORNILLO", "45,00", "SUMA: 65,00", "49,50", "TOTAL 70,30"}
            Assert.Contains(esperado, texto)
        Next
    End Sub

    <Fact>
    Public Sub ElListadoSumaSoloLasColumnasNombradasConNumeros()
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        dgv.Columns.Add("Nif", "Nif")
        dgv.Columns.Add("Cliente", "Cliente")
        dgv.Columns.Add("Facturado", "Facturado")
        dgv.Columns.Add("Pendiente", "Pendiente")
        dgv.Rows.Add("43123456X", "PEREZ", 3500.5D, 10D)
        dgv.Rows.Add("12345678Z", "GARCIA", 4000.25D, 20D)
        ' The names are joined by "@". Nif and Cliente hold text and are not summed, and Pendiente
        ' is not named, so only Facturado is summed: 3500.5 + 4000.25 = 7500.75.
        Dim sumas As Dictionary(Of String, Decimal) = ClasePrintDGV.SumarColumnas(dgv, "Nif@Cliente@Facturado")
        Assert.Equal(1, sumas.Count)
        Assert.Equal(7500.75D, sumas("Facturado"))
        ' An empty name list gives an empty dictionary.
        Assert.Empty(ClasePrintDGV.SumarColumnas(dgv, ""))
    End Sub

End Class
