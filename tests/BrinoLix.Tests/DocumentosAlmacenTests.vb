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

End Class
