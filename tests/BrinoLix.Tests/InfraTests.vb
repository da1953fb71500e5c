''' <summary>The setup file of the station (SetupBrinoLix.xml), the dates of the registration and the Excel import.</summary>
Public Class InfraTests

    Private Sub EscribirSetup(carpeta As String, cuerpo As String)
        ' archivoSetup is appended straight onto the folder, so the folder passed in must end with
        ' a separator, as NuevaBase's result does.
        File.WriteAllText(carpeta & archivoSetup, "<?xml version=""1.0"" encoding=""utf-8""?><configuracion>" & cuerpo & "</configuracion>")
    End Sub

    <Fact>
    Public Sub SetupLocalConstruyeLaConexionSobreCarpetaDatos()
        Dim carpeta As String = NuevaBase()
        ' With LOCAL as the ruta, the data folder stays the folder returned by NuevaBase.
        EscribirSetup(carpeta, "<ruta>LOCAL</ruta><basedatos>BrinoLix.accdb</basedatos><C_UsuarioPorDefectoPrograma>3</C_UsuarioPorDefectoPrograma>")
        Assert.True(CargarSetUpPuestoXml())
        ' The connection string is the ACE provider, Data Source set to the folder plus the
        ' basedatos name, and then pCredenciales.
        Assert.Equal("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & carpeta & "BrinoLix.accdb;" & pCredenciales, ccMain)
        Assert.Equal(3, usuarioDefecto)
        Assert.Equal(carpeta, carpetaDatos)
    End Sub

    <Fact>
    Public Sub SetupConRutaMueveLasCarpetasDeDatos()
        Dim carpeta As String = NuevaBase()
        EscribirSetup(carpeta, "<ruta>/srv/datos</ruta><basedatos>Otra.accdb</basedatos><C_UsuarioPorDefectoPrograma>1</C_UsuarioPorDefectoPrograma>")
        Assert.True(CargarSetUpPuestoXml())
        ' A backslash is appended even to a slash-style path. The Base and Imagenes folders are
        ' then built under it.
        Assert.Equal("/srv/datos\", carpetaDatos)
        Assert.Equal("/srv/datos\Base\", carpetaBase)
        Assert.Equal("/srv/datos\Imagenes\", carpetaFotosArticulos)
        Assert.StartsWith("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=/srv/datos\Otra.accdb;", ccMain)
    End Sub

    <Fact>
    Public Sub SetupConElementosDesordenadosFalla()
        Dim carpeta As String = NuevaBase()
        ' basedatos comes before ruta here, and that order alone makes loading fail.
        EscribirSetup(carpeta, "<basedatos>BrinoLix.accdb</basedatos><ruta>LOCAL</ruta><C_UsuarioPorDefectoPrograma>1</C_UsuarioPorDefectoPrograma>")
        Assert.False(CargarSetUpPuestoXml())
        ' The failure is reported in Mensajes with a text that contains "RUTA BBDD".
        Assert.Contains(Mensajes, Function(m) m.Contains("RUTA BBDD"))
    End Sub

    <Fact>
    Public Sub DiasTrascurridosCuentaDesdeUnaFechaDdMMyyyy()
        Dim registro As New claseRegistro
        ' A ddMMyyyy date ten days back gives 10. The four-character "3112", which has no year,
        ' gives 0.
        Assert.Equal(10, registro.DiasTrascurridosDesdeFecha(Today.AddDays(-10).ToString("ddMMyyyy")))
        Assert.Equal(0, registro.DiasTrascurridosDesdeFecha("3112"))
    End Sub

    <Fact>
    Public Sub ImportarListaLasHojasDelLibroYLeeLaElegida()
        NuevaBase()
        ' The workbook is read from the repository's tests folder under Raiz.
        Dim libro As String = Path.Combine(Raiz, "tests", "BrinoLix.Tests", "almacen.xlsx")
        Dim hojas As List(Of String) = New ClassImportar().SeleccionarExcel(libro)
        Assert.Equal(New String() {"Articulos", "Proveedores"}, hojas)
        ' The sheet through the Access engine: its first row names the columns, the others are the rows.
        Dim hoja As DataTable = New ClassImportar().ObtenerDatosExcel(libro, "Articulos")
        Assert.Equal(New String() {"Referencia", "Descripcion", "Precio"}, hoja.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(2, hoja.Rows.Count)
        ' The price comes back as the text "0,10", with a decimal comma, not as a number.
        Assert.Equal(New Object() {"A002", "Tuerca", "0,10"}, hoja.Rows(1).ItemArray)
        ' Asking for a sheet the workbook lacks returns Nothing.
        Assert.Null(New ClassImportar().ObtenerDatosExcel(libro, "Clientes"))
    End Sub

End Class
