
' The program keeps its state in ModuleMain's globals: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test needs: its own database made from src/BrinoLix.sql with ModuleMain pointed at it,
''' and the message boxes the code shows closed and recorded instead of waiting for a click.
''' </summary>
Public Module Entorno

    Public ReadOnly Raiz As String = BuscarRaiz()
    Public Mensajes As New List(Of String)
    Public Respuesta As DialogResult = DialogResult.OK
    Private plantilla As String
    Private WithEvents reloj As Timer

    Private Function BuscarRaiz() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(d.FullName, "src", "BrinoLix.vbproj"))
            d = d.Parent
        Loop
        Return d.FullName
    End Function

    ''' <summary>A new data folder with BrinoLix.accdb made from the schema; ModuleMain points at it.</summary>
    Public Function NuevaBase() As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "brinolix-tests", Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(carpeta & "Base")
        Directory.CreateDirectory(carpeta & "Imagenes")
        If plantilla Is Nothing Then
            plantilla = Path.Combine(Path.GetTempPath(), "brinolix-tests", "plantilla-" & Guid.NewGuid().ToString("N") & ".accdb")
            Using cn As New SqliteConnection("Data Source=" & plantilla)
                cn.Open()
                Using cmd As SqliteCommand = cn.CreateCommand()
                    cmd.CommandText = File.ReadAllText(Path.Combine(Raiz, "src", "BrinoLix.sql"))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End If
        File.Copy(plantilla, carpeta & "BrinoLix.accdb")
        carpetaDatos = carpeta
        carpetaLocal = carpeta
        carpetaBase = carpeta & "Base/"
        carpetaFotosArticulos = carpeta & "Imagenes/"
        ccMain = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & carpeta & "BrinoLix.accdb;" & pCredenciales
        DScomun = New DataSet
        pConfiguracion = New ClaseSetup
        pConfiguracion.CargarVertical()
        CerrarMensajes()
        Return carpeta
    End Function

    ''' <summary>From now on every modal window (MsgBox) is closed with Respuesta and its text kept in Mensajes.</summary>
    Public Sub CerrarMensajes()
        Mensajes.Clear()
        Respuesta = DialogResult.OK
        reloj = New Timer With {.Interval = 100, .Enabled = True}
    End Sub

    Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Then Continue For
            Dim texto As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Mensajes.Add(If(texto Is Nothing, f.Text, CStr(texto.GetValue(f))))
            f.DialogResult = Respuesta
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' One SQL statement through ClassBD, its values bound as @p0, @p1…: a SELECT gives its first value,
    ''' an INSERT the new Id, any other statement the rows affected.
    ''' </summary>
    Public Function Sql(texto As String, ParamArray valores() As Object) As Object
        Dim bd As New ClassBD With {.comandoSql = texto, .listaParametros = New Dictionary(Of String, Object)}
        For i As Integer = 0 To valores.Length - 1
            bd.listaParametros.Add("@p" & i, valores(i))
        Next
        If texto.StartsWith("SELECT") Then Return bd.EjecutarEscalar()
        Return bd.EjecutarComando(texto.StartsWith("INSERT"))
    End Function

    ''' <summary>A statement that must change at least one row.</summary>
    Public Sub Ejecutar(texto As String)
        Assert.True(CInt(Sql(texto)) > 0, texto)
    End Sub

End Module
