' Stand-in for Microsoft.Office.Interop.Excel, Excel's COM interop assembly, which needs Excel and COM.
' It has only the members ClassImportar calls: a workbook opened here lists the sheet names of the
' .xlsx/.xls file, read through ExcelDataReader. Nothing else of Excel is replaced.

Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks
    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Public Function Open(fileName As String) As Workbook
        Dim libro As New Workbook
        Using s As FileStream = File.Open(fileName, FileMode.Open, FileAccess.Read), lector As IExcelDataReader = ExcelReaderFactory.CreateReader(s)
            Do
                libro.Worksheets.Add(New Worksheet With {.Name = lector.Name})
            Loop While lector.NextResult()
        End Using
        Return libro
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property Worksheets As New List(Of Worksheet)
    Public Sub Close()
    End Sub
End Class

Public Class Worksheet
    Public Property Name As String
End Class
