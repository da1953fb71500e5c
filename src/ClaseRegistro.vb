''' <summary>
''' Converts a string of letters and digits into a longer code string and back, and counts the days
''' elapsed since a date written as ddMMyyyy. The constructor fills ht with a six-character code for
''' each of A–Z and 0–9, then builds ht2 as its inverse. Encriptar reads ht and Desencriptar reads
''' ht2.
''' </summary>
Public Class claseRegistro
    Public DiasCaducidad As Integer = 31
    Public DiasAviso As Integer = 10

    Dim ht As New Hashtable
    Dim ht2 As Hashtable
    Public Sub New()
        ht.Add("A", "N7P8Q9")
        ht.Add("B", "R1S2T3")
        ht.Add("C", "U4V5W6")
        ht.Add("D", "X7Y8Z9")
        ht.Add("E", "A1B2C3")
        ht.Add("F", "GGKKJJ")
        ht.Add("G", "NNMMPP")
        ht.Add("H", "SSRRTT")
        ht.Add("I", "D4E5F6")
        ht.Add("J", "G7H8J9")
        ht.Add("K", "K1L2M3")
        ht.Add("L", "N4P5Q6")
        ht.Add("M", "R7S8T9")
        ht.Add("N", "U1V2W3")
        ht.Add("O", "X4Y5Z6")
        ht.Add("P", "E6A2B3")
        ht.Add("Q", "ABCDDE")
        ht.Add("R", "EFGHJK")
        ht.Add("S", "LMNPQR")
        ht.Add("T", "STWVXZ")
        ht.Add("U", "BBAACC")
        ht.Add("V", "C4D5T2")
        ht.Add("W", "EEDDFF")
        ht.Add("X", "U3V4W5")
        ht.Add("Y", "X6Y7Z8")
        ht.Add("Z", "F7G8H9")
        ht.Add("0", "J2K3L4")
        ht.Add("1", "M5N6P7")
        ht.Add("2", "Q8R9S1")
        ht.Add("3", "221133")
        ht.Add("4", "442255")
        ht.Add("5", "887700")
        ht.Add("6", "A3B4C5")
        ht.Add("7", "D6E7F8")
        ht.Add("8", "G9H1J3")
        ht.Add("9", "A4B5C6")

        ' Hashtable.Add throws on a repeated key, so every code in ht must stay distinct for this
        ' inversion to succeed.
        ht2 = New Hashtable
        For Each x As DictionaryEntry In ht
            ht2.Add(x.Value, x.Key)
        Next
    End Sub
    Function Encriptar(valorAencriptar As String) As String
        If valorAencriptar = "" Then Return Nothing

        Dim aleatorio As Random = New Random
        Randomize()
        ' Next excludes its upper bound of 90, so the prefix letter is A to Y. Its code fills the
        ' first six output characters and carries none of the input.
        Dim valorAleatorio As String = Chr(aleatorio.Next(65, 90))
        Dim resultado As String = ht(valorAleatorio).ToString + " "

        ' A character with no table entry after upper-casing makes ht(valor) Nothing, and ToString
        ' then throws. The output has six characters per input character plus the six-character
        ' prefix, so a 2-character input yields 18 characters.
        valorAencriptar = valorAencriptar.ToUpper
        Dim longitud As Int16 = valorAencriptar.Length
        For n As Int16 = 1 To longitud
            Dim valor As String = Mid(valorAencriptar, n, 1)
            resultado += " " & ht(valor).ToString
        Next

        resultado = resultado.Replace(" ", "")

        Return resultado
    End Function
    Function Desencriptar(valorEncriptado As String) As String
        If valorEncriptado = "" Then Return Nothing
        Dim resultado As String = ""

        Try
            ' Starting at position 7 skips the random prefix, and each step reads one
            ' six-character chunk.
            For n As Int16 = 7 To valorEncriptado.Length Step 6
                Dim valorEncriptadoLeido As String = Mid(valorEncriptado, n, 6)
                ' An unknown chunk, including a short trailing one, empties the whole result.
                If String.IsNullOrEmpty(ht2(valorEncriptadoLeido)) Then
                    resultado = ""
                    Exit For
                End If
                resultado += CStr(ht2(valorEncriptadoLeido))
            Next
        Catch ex As Exception
            MsgBox("Un error ha ocurrido en la desencriptación.")
        End Try

        Return resultado
    End Function

    Function DiasTrascurridosDesdeFecha(fechaddMMaaaa As String) As Integer
        If IsNothing(fechaddMMaaaa) Then Return 0
        If fechaddMMaaaa.Length < 8 Then Return 0
        Dim dia As String
        Dim mes As String
        Dim año As String
        Dim trFecha As Date
        dia = Mid(fechaddMMaaaa, 1, 2)
        mes = Mid(fechaddMMaaaa, 3, 2)
        año = Mid(fechaddMMaaaa, 5, 4)
        Try
            ' Characters 1–2, 3–4 and 5–8 become day/month/year, parsed by CDate under the current
            ' culture. Null input, input shorter than 8 characters or an unparseable date returns
            ' 0, and a future date gives a negative count.
            trFecha = CDate(dia & "/" & mes & "/" & año)
            Return DateDiff(DateInterval.Day, trFecha, Now)
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Class
