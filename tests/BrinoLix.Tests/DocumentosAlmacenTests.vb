''' <summary>Delivery notes, document lists, articles, families and warehouses, suppliers.</summary>
Public Class DocumentosAlmacenTests

    Private Function Escalar(sql As String) As Object
        Dim bd As New ClassBD With {.comandoSql = sql}
        Return bd.EjecutarEscalar()
    End Function

    ''' <summary>A new database with ModuleMain's own reader (cDatos) in place, as Main leaves it.</summary>
    Private Sub Base()
        NuevaBase()
        GetType(ModuleMain).GetField("cDatos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, New ClassBD)
    End Sub

    <Fact>
    Public Sub FamiliaNuevaSeGrabaAlCerrarFormFamilias()
        Base()
        Assert.True(CargaFamilias())
        Dim f As New FormFamilias
        f.Show()
        Dim t As DataTable = DScomun.Tables("FAMILIAS")
        Dim r As DataRow = t.NewRow
        r("Descripcion") = "TORNILLERIA"
        t.Rows.Add(r)
        Respuesta = DialogResult.Yes
        f.Close()
        Assert.Equal("Hay cambios ¿Desea guardar estos cambios?", Mensajes.Single())
        Assert.Equal("TORNILLERIA", Escalar("SELECT Descripcion FROM FAMILIAS WHERE Id=2"))
        Assert.Equal("TORNILLERIA", dicFamilias(2))
    End Sub

    Private Function NuevoArticulo(codigo As String, pc As Object, stock As Single, Optional minimo As Single = 0, Optional igicCompra As Single = 0) As Integer
        Dim bd As New ClassBD With {.comandoSql = "INSERT INTO ALMACEN (Codigo, IdAlmacen, Descripcion, Stock, StockMinimo, IdFamilia, IdSubFamilia, PC, IgicCompra, ControlStock, Tipo) VALUES (@p1, 1, @p2, @p3, @p4, 1, 1, @p5, @p6, True, 0)",
                                    .listaParametros = New Dictionary(Of String, Object) From {{"@p1", codigo}, {"@p2", "ARTICULO " & codigo}, {"@p3", stock}, {"@p4", minimo}, {"@p5", pc}, {"@p6", igicCompra}}}
        Return bd.EjecutarComando(True)
    End Function

    <Fact>
    Public Sub ActualizarPreciosPoneElPvp1SobreElCoste()
        NuevaBase()
        Dim entero As Integer = NuevoArticulo("T6", 3, 50)
        Dim conImpuesto As Integer = NuevoArticulo("P1", 10, 4, 0, 7)
        Dim f As New FormActualizarPrecios
        f.Show()
        f.TextBoxPorcentaje.Text = "25"
        f.ButtonProcesar.PerformClick()
        Assert.Equal(3.75, CDbl(Escalar("SELECT PVP1 FROM ALMACEN WHERE Id=" & entero)), 3)
        Assert.Equal(12.5, CDbl(Escalar("SELECT PVP1 FROM ALMACEN WHERE Id=" & conImpuesto)), 3)

        ' PC total: the purchase tax is added on the cost as well.
        f.ComboBoxPrecio.SelectedIndex = 1
        f.TextBoxPorcentaje.Text = "20"
        f.ButtonProcesar.PerformClick()
        Assert.Equal(12.7, CDbl(Escalar("SELECT PVP1 FROM ALMACEN WHERE Id=" & conImpuesto)), 3)

        ' No valid percentage: nothing changes.
        f.TextBoxPorcentaje.Text = "X"
        f.ButtonProcesar.PerformClick()
        Assert.Equal("PORCENTAJE NO VÁLIDO", f.LabelMensajin.Text)
        Assert.Equal(12.7, CDbl(Escalar("SELECT PVP1 FROM ALMACEN WHERE Id=" & conImpuesto)), 3)
        f.Close()
    End Sub

End Class
