' Stand-in for the outside program Compactador2012.exe (the Access database compactor), which the program
' starts from %SystemDrive%\Lanletec\Utilidades\ with "/ruta=<folder> /basedatos=<file> /clave=<key>".
' It compacts that database, here a SQLite file, with VACUUM. Mono's Process.Start splits the argument
' string by shell rules, so the backslashes of the folder are lost on the way: the folder is found again by
' walking the file system along what is left of it.

Module Compactador2012

    Function Main(args As String()) As Integer
        Dim linea As String = String.Join(" ", args)
        Dim ruta As String = Regex.Match(linea, "/ruta=(.*?)\s*/basedatos=").Groups(1).Value
        Dim baseDatos As String = Regex.Match(linea, "/basedatos=(.*?)\s*(/clave=|$)").Groups(1).Value
        Dim carpeta As String = ruta.Replace("\", "/")
        If Not Directory.Exists(carpeta) Then carpeta = Buscar("/", ruta.TrimStart("/"c))
        Dim archivo As String = If(carpeta Is Nothing, Nothing, Path.Combine(carpeta, baseDatos))
        If archivo Is Nothing OrElse Not File.Exists(archivo) Then
            Console.Error.WriteLine("Compactador2012: no se encuentra la base de datos " & ruta & " " & baseDatos)
            Return 1
        End If
        Using cn As New SqliteConnection("Data Source=" & archivo)
            cn.Open()
            Using cmd As New SqliteCommand("VACUUM", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return 0
    End Function

    ' The folder under carpeta whose path, separators left out, reads resto.
    Function Buscar(carpeta As String, resto As String) As String
        resto = resto.TrimStart("/"c, "\"c)
        If resto = "" Then Return carpeta
        For Each d As String In Directory.GetDirectories(carpeta)
            Dim nombre As String = Path.GetFileName(d)
            If resto.StartsWith(nombre) Then
                Dim encontrada As String = Buscar(d, resto.Substring(nombre.Length))
                If encontrada IsNot Nothing Then Return encontrada
            End If
        Next
        Return Nothing
    End Function

End Module
