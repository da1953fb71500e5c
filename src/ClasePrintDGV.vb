''' <summary>
''' Imprime las columnas y filas visibles de un DataGridView como un listado paginado con su título.
''' Los márgenes (centésimas de pulgada) y el tamaño de fuente se fijan antes de cada impresión.
''' </summary>
Module ClasePrintDGV
    Public MargenIzquierdo As Single = 20
    Public MargenSuperior As Single = 80
    Public MargenDerecho As Single = 40
    Public MargenInferior As Single = 20
    Public TamañoFuente As Single = 9

    Private dgvListado As DataGridView
    Private tituloListado As String = ""
    Private columnasListado As List(Of DataGridViewColumn)
    Private sumasListado As Dictionary(Of String, Decimal)
    Private filaActual As Integer = 0
    Private paginaActual As Integer = 1
    Private sumaImpresa As Boolean = False

    ''' <summary>
    ''' columnas: nombres de las columnas a sumar separados por '@' ("" sin sumas).
    ''' mostrarDialogo (flag): True deja elegir la impresora en el diálogo de impresión; False imprime
    ''' directamente en la impresora de documentos del puesto.
    ''' </summary>
    Public Sub ImprimirDataGridView(ByVal dgv As DataGridView, ByVal titulo As String, ByVal mostrarDialogo As Boolean, ByVal columnas As String)
        dgvListado = dgv
        tituloListado = titulo
        columnasListado = dgv.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
        sumasListado = SumarColumnas(dgv, columnas)

        Dim documento As New PrintDocument
        documento.DocumentName = titulo
        For Each impresora As String In PrinterSettings.InstalledPrinters
            If impresora = puestoImpresoraDocumentos Then documento.PrinterSettings.PrinterName = impresora
        Next
        If mostrarDialogo Then
            Using dialogo As New PrintDialog
                dialogo.Document = documento
                dialogo.UseEXDialog = True
                If dialogo.ShowDialog() <> DialogResult.OK Then Exit Sub
            End Using
        End If
        AddHandler documento.PrintPage, AddressOf ImprimirPagina
        filaActual = 0
        paginaActual = 1
        sumaImpresa = False
        Try
            documento.Print()
        Catch ex As Exception
            MsgBox("NO SE HA PODIDO IMPRIMIR" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Suma las celdas numéricas de cada columna nombrada. Una columna sin ningún valor numérico
    ''' (Nif, Cliente...) no lleva suma.
    ''' </summary>
    Public Function SumarColumnas(ByVal dgv As DataGridView, ByVal columnas As String) As Dictionary(Of String, Decimal)
        Dim sumas As New Dictionary(Of String, Decimal)
        For Each nombre As String In Split(columnas, "@")
            If String.IsNullOrEmpty(nombre) OrElse Not dgv.Columns.Contains(nombre) Then Continue For
            Dim suma As Decimal = 0
            Dim hayNumeros As Boolean = False
            For Each fila As DataGridViewRow In dgv.Rows
                If fila.IsNewRow Then Continue For
                Dim valor As Object = fila.Cells(nombre).Value
                If Not IsDBNull(valor) AndAlso Not valor Is Nothing AndAlso IsNumeric(valor) Then
                    suma += CDec(valor)
                    hayNumeros = True
                End If
            Next
            If hayNumeros Then sumas.Add(nombre, suma)
        Next
        Return sumas
    End Function

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim fuente As New Font("Arial", TamañoFuente, FontStyle.Regular)
        Dim fuenteNegrita As New Font("Arial", TamañoFuente, FontStyle.Bold)
        Dim fuenteTitulo As New Font("Arial", TamañoFuente + 4, FontStyle.Bold)
        Dim g As Graphics = e.Graphics
        ' Se dibuja en puntos: los márgenes y la página vienen en centésimas de pulgada (x 0,72)
        g.PageUnit = GraphicsUnit.Point
        Dim mIzq As Single = MargenIzquierdo * 0.72F
        Dim anchoUtil As Single = (e.PageBounds.Width - MargenIzquierdo - MargenDerecho) * 0.72F
        Dim altoPagina As Single = (e.PageBounds.Height - MargenInferior) * 0.72F
        Dim limiteInferior As Single = altoPagina - fuente.GetHeight(g) * 2
        Dim altoFila As Single = fuente.GetHeight(g) + 4
        Dim y As Single = MargenSuperior * 0.72F

        ' Anchos proporcionales a los de la rejilla, ajustados al ancho útil de la página
        Dim anchoTotal As Single = columnasListado.Sum(Function(c) CSng(c.Width))
        Dim escala As Single = If(anchoTotal > 0, anchoUtil / anchoTotal, 1)
        Dim formatoCelda As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
        Dim formatoDerecha As New StringFormat(formatoCelda) With {.Alignment = StringAlignment.Far}

        g.DrawString(tituloListado, fuenteTitulo, Brushes.Black, mIzq, y)
        y += fuenteTitulo.GetHeight(g) + 8

        ' Cabecera
        Dim x As Single = mIzq
        For Each c As DataGridViewColumn In columnasListado
            g.DrawString(c.HeaderText, fuenteNegrita, Brushes.Black, New RectangleF(x, y, c.Width * escala, altoFila), If(Derecha(c), formatoDerecha, formatoCelda))
            x += c.Width * escala
        Next
        y += altoFila
        g.DrawLine(Pens.Black, mIzq, y, mIzq + anchoUtil, y)
        y += 2

        ' Filas
        While filaActual < dgvListado.Rows.Count
            Dim fila As DataGridViewRow = dgvListado.Rows(filaActual)
            If Not fila.IsNewRow AndAlso fila.Visible Then
                If y + altoFila > limiteInferior Then Exit While
                x = mIzq
                For Each c As DataGridViewColumn In columnasListado
                    Dim texto As String = TextoCelda(fila.Cells(c.Index).Value, c)
                    g.DrawString(texto, fuente, Brushes.Black, New RectangleF(x, y, c.Width * escala, altoFila), If(Derecha(c), formatoDerecha, formatoCelda))
                    x += c.Width * escala
                Next
                y += altoFila
            End If
            filaActual += 1
        End While

        ' Sumas al final del listado
        If filaActual >= dgvListado.Rows.Count AndAlso sumasListado.Count > 0 Then
            ' Sin sitio en esta página, las sumas pasan a la siguiente
            If y + altoFila * 2 <= limiteInferior Then
                g.DrawLine(Pens.Black, mIzq, y, mIzq + anchoUtil, y)
                y += 2
                x = mIzq
                Dim primera As Boolean = True
                For Each c As DataGridViewColumn In columnasListado
                    If sumasListado.ContainsKey(c.Name) Then
                        g.DrawString(TextoCelda(sumasListado(c.Name), c), fuenteNegrita, Brushes.Black, New RectangleF(x, y, c.Width * escala, altoFila), If(Derecha(c), formatoDerecha, formatoCelda))
                    ElseIf primera Then
                        g.DrawString("SUMA", fuenteNegrita, Brushes.Black, New RectangleF(x, y, c.Width * escala, altoFila), formatoCelda)
                    End If
                    primera = False
                    x += c.Width * escala
                Next
                sumaImpresa = True
            End If
        End If

        g.DrawString("Página " & paginaActual.ToString, fuente, Brushes.Black, mIzq, altoPagina - fuente.GetHeight(g))
        paginaActual += 1
        e.HasMorePages = filaActual < dgvListado.Rows.Count OrElse (sumasListado.Count > 0 AndAlso Not sumaImpresa)
    End Sub

    Private Function Derecha(ByVal c As DataGridViewColumn) As Boolean
        Return c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Function

    ''' <summary>
    ''' Texto de una celda con el formato de su columna ("N2", "c", "d"...)
    ''' </summary>
    Private Function TextoCelda(ByVal valor As Object, ByVal c As DataGridViewColumn) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
        If Not String.IsNullOrEmpty(c.DefaultCellStyle.Format) AndAlso TypeOf valor Is IFormattable Then
            Return CType(valor, IFormattable).ToString(c.DefaultCellStyle.Format, Nothing)
        End If
        Return valor.ToString
    End Function
End Module
