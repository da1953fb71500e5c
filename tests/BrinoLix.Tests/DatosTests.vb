''' <summary>The data layer (ClassBD) through the classes that inherit it.</summary>
Public Class DatosTests

    <Fact>
    Public Sub AlbaranGrabadoSeLeeConSusLineasYMueveElStock()
        NuevaBase()
        ' Each key of listaParametros matches a placeholder in comandoSql.
        Dim bd As New ClassBD With {.comandoSql = "INSERT INTO ALMACEN (Codigo, Descripcion, Stock, ControlStock) VALUES (@p1, @p2, @p3, @p4)",
                                    .listaParametros = New Dictionary(Of String, Object) From {{"@p1", "T1"}, {"@p2", "TORNILLO"}, {"@p3", 10}, {"@p4", True}}}
        Dim idArticulo As Integer = bd.EjecutarComando(True)
        bd.comandoSql = "SELECT * FROM D_ALBARANES_LINEAS WHERE Id=@pId"
        bd.listaParametros = New Dictionary(Of String, Object) From {{"@pId", 0}}

        Dim albaran As New ClassAlbaran
        ' The query with @pId 0 gives an empty table with the shape of D_ALBARANES_LINEAS. The row
        ' below is filled by position in column order, with the article Id third and quantity 3
        ' sixth.
        albaran.entidad.LineasDocumento = bd.EjecutarConsulta()
        albaran.entidad.LineasDocumento.Rows.Add(Nothing, 0, idArticulo, "T1", "TORNILLO", 3, 1, 2, 0, 21, 6, "")
        Assert.True(albaran.GrabarNuevoDocumento())

        Dim leido As New ClassAlbaran
        leido.entidad.Id = albaran.entidad.Id
        Assert.True(leido.ObtenerLineas())
        Assert.Equal(1, leido.entidad.LineasDocumento.Rows.Count)
        Assert.Equal(3.0F, CSng(leido.entidad.LineasDocumento.Rows(0)("Cantidad")))
        Assert.Equal(albaran.entidad.NumDocumento, Sql("SELECT NumDocumento FROM D_ALBARANES WHERE Id=@p0", albaran.entidad.Id))
        ' Saving the delivery note takes 3 out of stock: 10 - 3 = 7.
        Assert.Equal(7.0F, CSng(Sql("SELECT Stock FROM ALMACEN WHERE Id=@p0", idArticulo)))
    End Sub

    <Fact>
    Public Sub UnComandoQueFallaEnLaTransaccionNoDejaNada()
        NuevaBase()
        Dim bd As New ClassBD
        ' CrearConexion(True) opens a transaction that both commands share. The failing command
        ' returns less than 1, and CerrarConexion(True, False) discards the first insert as well.
        Assert.True(bd.CrearConexion(True))
        bd.comandoSql = "INSERT INTO FAMILIAS (Descripcion) VALUES (@p1)"
        bd.listaParametros = New Dictionary(Of String, Object) From {{"@p1", "FERRETERIA"}}
        Assert.Equal(1, bd.EjecutarComandoConTrasaccion())
        bd.comandoSql = "INSERT INTO NO_EXISTE (Descripcion) VALUES (@p1)"
        Assert.True(bd.EjecutarComandoConTrasaccion() < 1)
        bd.CerrarConexion(True, False)

        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM FAMILIAS WHERE Descripcion=@p0", "FERRETERIA")))
        ' The helper returns "ERROR" for a failing query, which shows the table was not created.
        Assert.Equal("ERROR", Sql("SELECT * FROM NO_EXISTE"))
    End Sub

    <Fact>
    Public Sub ClaseSetupGrabaUnParametroYLoLeeDeNuevo()
        NuevaBase()
        ' The second write replaces the first. CargarVertical returns the value as the text "4".
        pConfiguracion("NUMERO DECIMALES", "APLICACION", "NUMERO", False) = 3
        pConfiguracion("NUMERO DECIMALES", "APLICACION", "NUMERO", False) = 4

        Dim releido As New ClaseSetup
        Assert.True(releido.CargarVertical())
        Assert.Equal("4", releido.Vertical("NUMERO DECIMALES"))
    End Sub

    <Fact>
    Public Sub ElNumeroDeDocumentoSaleDeContadoresYAvanza()
        NuevaBase()
        Dim bd As New ClassBD
        bd.CrearConexion(True)
        ' Each call moves the ALBARAN counter on by one within the open transaction.
        Dim primero As Integer = bd.ObtenerNumeroDocumento(True, "ALBARAN")
        Assert.Equal(primero + 1, bd.ObtenerNumeroDocumento(True, "ALBARAN"))
        bd.CerrarConexion(True, True)

        ' A freed number is given again before the counter moves on.
        Sql("UPDATE CONTADORES SET NumerosLibres=@p0 WHERE Documento=@p1", CStr(primero), "ALBARAN")
        bd.CrearConexion(True)
        Assert.Equal(primero, bd.ObtenerNumeroDocumento(True, "ALBARAN"))
        Assert.Equal(primero + 2, bd.ObtenerNumeroDocumento(True, "ALBARAN"))
        Assert.Equal(0, bd.ObtenerNumeroDocumento(True, "NO_EXISTE"))
        bd.CerrarConexion(True, True)
    End Sub

End Class
