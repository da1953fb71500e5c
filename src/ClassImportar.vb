''' <summary>
''' Lists and reads the worksheets of an Excel workbook, and empties database tables with a backup
''' afterwards. SeleccionarExcel returns the sheet names a caller can pick from. ObtenerDatosExcel
''' checks that the picked name exists, then reads that sheet through an OLE DB query. VaciarTabla
''' deletes all rows through the inherited command helper and, on success, copies the database file
''' and starts an external compactor. The Excel methods show any error in a message box and return
''' Nothing.
''' </summary>
Public Class ClassImportar
    Inherits Brinolix.ClassBD

    Public Sub New()
    End Sub

    Public Function SeleccionarExcel(ByVal nombreArchivo As String) As List(Of String)
        Try
            Dim libroExcel As New Microsoft.Office.Interop.Excel.Application
            Dim libro As Microsoft.Office.Interop.Excel.Workbook = libroExcel.Workbooks.Open(nombreArchivo)
            Dim hojas As List(Of String) = New List(Of String)
            ' Names are added in the workbook's sheet order, ready to pass to ObtenerDatosExcel.
            For Each h As Microsoft.Office.Interop.Excel.Worksheet In libro.Worksheets
                hojas.Add(h.Name)
            Next
            libro.Close()
            libroExcel.Quit()
            Return hojas
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function ObtenerDatosExcel(ByVal nombreArchivo As String, ByVal nombreHoja As String) As DataTable
        Try
            Dim libroExcel As New Microsoft.Office.Interop.Excel.Application
            Dim libro As Microsoft.Office.Interop.Excel.Workbook = libroExcel.Workbooks.Open(nombreArchivo)
            Dim esta As Boolean = False
            For Each h As Microsoft.Office.Interop.Excel.Worksheet In libro.Worksheets
                ' This interop pass only confirms that the sheet exists, so an unknown name
                ' returns Nothing before any OLE DB connection opens.
                If h.Name = nombreHoja Then
                    esta = True
                    Exit For
                End If
            Next
            libro.Close()
            libroExcel.Quit()
            If esta = False Then
                Return Nothing
            End If
            Dim connStr As String = String.Format("Provider = Microsoft.ACE.OLEDB.12.0; Data Source = {0}; Extended Properties = 'Excel 12.0;'", nombreArchivo)
            Dim cnxnExcel As DbConnection = Factoria.CreateConnection()
            cnxnExcel.ConnectionString = connStr
            cnxnExcel.Open()
            Dim cmd As DbCommand = cnxnExcel.CreateCommand()
            ' The trailing $ addresses the whole worksheet by name, and Fill puts its rows in the
            ' DataSet's first table.
            cmd.CommandText = String.Format("SELECT * FROM [{0}$]", nombreHoja)
            Dim da As DbDataAdapter = Factoria.CreateDataAdapter()
            da.SelectCommand = cmd
            Dim ds As DataSet = New DataSet()
            da.Fill(ds)
            cnxnExcel.Close()
            Return ds.Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return Nothing
    End Function

    Public Function VaciarTabla(ByVal nombreTabla As String) As Boolean
        ' Doubling any ] keeps the table name inside the brackets.
        comandoSql = String.Format("DELETE * FROM [{0}]", Replace(nombreTabla, "]", "]]"))
        respComando = EjecutarComando(False, "")
        If respComando >= 0 Then
            'copia de seguridad
            Dim nombreCopia As String = WeekdayName(Weekday(Now, FirstDayOfWeek.Monday)) & "_" & nombreBBDD

            My.Computer.FileSystem.CopyFile(carpetaDatos & nombreBBDD, carpetaBase & nombreCopia, True)
            'compactamos base de datos
            Dim argumentos As String = ""
            Dim archivo As String = carpetaLanletec & "Utilidades\Compactador2012.exe"
            argumentos = "/ruta=" & carpetaDatos
            argumentos &= " /basedatos=" & nombreBBDD
            argumentos &= " /clave=DEFECTO"

            ' The compactor starts without being awaited, so True returns before compaction ends.
            Process.Start(archivo, argumentos)

            Return True
        End If
        Return False
    End Function

End Class
