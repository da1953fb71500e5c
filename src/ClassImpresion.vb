' Renders invoices, receipts, delivery notes and quotes onto printer pages with
' System.Drawing.Printing, either in an A4 layout or in an A5 layout that puts an original and a
' copy on the two halves of one sheet. A caller fills entidad and the public options, then calls
' InicializarA4 or InicializarA5, which build a PrintDocument, pick the printer through
' EstablecerImpresora and start printing. PrintDocument then calls FacturaA4 or FacturaA5 once per
' page, and these delegate to ImprimirFacturaA4 or ImprimirFacturaA5. Those functions keep
' pagination state in Static locals between calls, return True while content remains, and clear
' that state after the last page.
Imports System.Drawing.Printing
Public Class ClassImpresion
    ''' <summary>
    ''' Document data that both layouts read during Print: TipoDoc, the number fields, ListaTitular,
    ''' the Lineas rows, Notas, the date and the totals. It must be filled before InicializarA4 or
    ''' InicializarA5 is called, because the pages are rendered inside those calls.
    ''' </summary>
    Public entidad As New ClassEntidadImpresion
    ''' <summary>
    ''' Read only by InicializarA4 to decide how many A4 prints run and which heading each one
    ''' carries. The A5 layout draws an ORIGINAL and a COPIA half on every sheet and never looks at
    ''' this value.
    ''' </summary>
    Public queImprimir As String = "ORIGINAL+COPIA"
    ''' <summary>
    ''' When True, the item list leaves out its price, discount, tax and amount columns, and those
    ''' rows add nothing to sumaImportes. The payment badge and the whole totals block are also
    ''' skipped. The GESMECANIC labour row is still summed and still printed with its figures.
    ''' </summary>
    Public sinPrecios As Boolean = False
    ''' <summary>
    ''' When True, both the logo and the company header block are skipped, because the company lines
    ''' are drawn inside the same If as the logo.
    ''' </summary>
    Public sinLogo As Boolean = False
    ''' <summary>
    ''' Printer name that EstablecerImpresora compares, by exact string equality, with each
    ''' installed printer name.
    ''' </summary>
    Public impresoraDestino As String = ""
    ''' <summary>
    ''' Heading drawn at the top right of each page. InicializarA4 sets it before each Print call,
    ''' and ImprimirFacturaA5 overwrites it for each half from isCopia. A value set by a caller
    ''' therefore only shows on A4, and only when queImprimir matches none of the cases.
    ''' </summary>
    Public tituloOriginalCopia As String = ""
    Private _NombreDocumento As String = ""
    ''' <summary>
    ''' Copied into PrintDocument.DocumentName only by InicializarA4, so it must be set before that
    ''' call to have any effect.
    ''' </summary>
    Public Property NombreDocumento() As String
        Get
            Return _NombreDocumento
        End Get
        Set(ByVal value As String)
            _NombreDocumento = value
        End Set
    End Property

    ''' <summary>
    ''' Each InicializarA4 or InicializarA5 call replaces this with a new PrintDocument and attaches
    ''' one PrintPage handler to it. Handlers are therefore never attached twice to the same
    ''' document.
    ''' </summary>
    Private ImprimirDoc As PrintDocument
    ''' <summary>
    ''' Scratch holder for each configuration value the constructor reads.
    ''' </summary>
    Private respVertical As String = ""
    ''' <summary>
    ''' Page origin offsets in millimetres, because every render sets PageUnit to Millimeter. Almost
    ''' every drawing position is added to them. The default of 7 stays unless the X0 or Y0 setting
    ''' returns a number.
    ''' </summary>
    Private desX As Integer = 7
    Private desY As Integer = 7
    ''' <summary>
    ''' Logo position, added on top of desX and desY.
    ''' </summary>
    Private desLogoX As Integer = 7
    Private desLogoY As Integer = 7
    ''' <summary>
    ''' Logo height in mm; the width comes from the image aspect ratio. Rendering lowers this value
    ''' when the derived width has to be capped. The lowered value then stays for all later pages
    ''' and prints made by this instance.
    ''' </summary>
    Private altoLogo As Integer = 25
    ''' <summary>
    ''' Read from the main form's picture box once, when the instance is built. A Nothing image
    ''' means no logo is drawn, but the company block is still printed.
    ''' </summary>
    Private imagenLogo As Image = FormMain.PictureBoxLogo.Image
    ''' <summary>
    ''' Lowest body Y for A4, relative to desY, before text is carried to the next page. With desY 7
    ''' and the default of 230, any body text that would end below Y 237 overflows.
    ''' </summary>
    Private lineaFinal As Integer = 230
    ''' <summary>
    ''' Same limit for each A5 half; no configuration key sets it. With desY 7 the original half
    ''' overflows past Y 101. The copy half is drawn with desY 150, so it overflows past Y 244.
    ''' </summary>
    Private lineaFinalA5 As Integer = 94
    ''' <summary>
    ''' Closing paragraph printed after the notes on the last page. It is split into paragraphs on
    ''' line breaks, like the notes, and nothing is printed when it is empty.
    ''' </summary>
    Private parrafoProteccionDatos As String = ""
    ''' <summary>
    ''' Heading of the tax column in the totals block. The NOMBRE DADO AL IMPUESTO setting replaces
    ''' it whenever that setting is not empty.
    ''' </summary>
    Private nombreImpuesto As String = "IGIC"
    ''' <summary>
    ''' Configured Y origin, kept apart because ImprimirFacturaA5 moves desY to 150 for the copy
    ''' half. Both render functions restore desY from this value when they start.
    ''' </summary>
    Private desYoriginal As Integer = 0
    ''' <summary>
    ''' Width in mm used to estimate how many extra wrapped lines a paragraph needs. A measured
    ''' width of 450 gives 450 \ 200 = 2 extra lines, and any width up to 200 gives none.
    ''' </summary>
    Private limiteAnchoLinea As Integer = 200
    ''' <summary>
    ''' Fonts shared by every page of this instance. Their sizes are in points, even though all
    ''' drawing coordinates are in millimetres.
    ''' </summary>
    Private ReadOnly Fuente6 As New Font("arial", 6, FontStyle.Regular)
    Private ReadOnly Fuente8 As New Font("arial", 8, FontStyle.Regular)
    Private ReadOnly Fuente9 As New Font("arial", 9, FontStyle.Regular)
    Private ReadOnly Fuente10 As New Font("arial", 10, FontStyle.Regular)
    Private ReadOnly Fuente10B As New Font("arial", 10, FontStyle.Bold)
    Private ReadOnly Fuente11 As New Font("arial", 11, FontStyle.Regular)
    Private ReadOnly Fuente14 As New Font("Arial", 14, FontStyle.Regular)
    Private ReadOnly Fuente16 As New Font("arial", 16, FontStyle.Regular)
    Private ReadOnly FuenteCourier10 As New Font("courier new", 10, FontStyle.Bold)
    ''' <summary>
    ''' Large bold font for the document-type title and its number.
    ''' </summary>
    Private ReadOnly FuenteD As New Font("Arial Narrow", 20, FontStyle.Bold)

    ''' <summary>
    ''' Reads the layout settings through pConfiguracion. A numeric setting replaces its default
    ''' only when the returned text is non-empty and passes IsNumeric. Anything else leaves the
    ''' field initialiser's value in place.
    ''' </summary>
    Public Sub New()
        respVertical = pConfiguracion.Vertical("LINEA FINAL IMPRESION DOCUMENTOS", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                lineaFinal = CInt(respVertical)
            End If
        End If
        respVertical = pConfiguracion.Vertical("X0 IMPRESION DOCUMENTO", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                desX = CInt(respVertical)
            End If
        End If
        respVertical = pConfiguracion.Vertical("Y0 IMPRESION DOCUMENTO", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                desY = CInt(respVertical)
            End If
        End If
        ' Taken after Y0 has been read, so desYoriginal holds the configured origin rather than
        ' the default 7.
        desYoriginal = desY

        respVertical = pConfiguracion.Vertical("X LOGO IMPRESORA DOCUMENTOS", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                desLogoX = CInt(respVertical)
            End If
        End If
        respVertical = pConfiguracion.Vertical("Y LOGO IMPRESORA DOCUMENTOS", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                desLogoY = CInt(respVertical)
            End If
        End If
        respVertical = pConfiguracion.Vertical("ALTO LOGO IMPRESORA DOCUMENTOS", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                altoLogo = CInt(respVertical)
            End If
        End If
        ' This text setting is read with VerticalClave and a second key. It is kept exactly as
        ' returned, and its line breaks later divide it into printed paragraphs.
        respVertical = CStr(pConfiguracion.VerticalClave("PARRAFO DOCUMENTOS", "COMENTARIO"))
        If Not String.IsNullOrEmpty(respVertical) Then
            parrafoProteccionDatos = respVertical
        End If
        respVertical = pConfiguracion.Vertical("NOMBRE DADO AL IMPUESTO", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            nombreImpuesto = respVertical
        End If
    End Sub

    ''' <summary>
    ''' Walks the installed printers and assigns the first name equal to impresoraDestino. Without a
    ''' match, PrinterName keeps the PrintDocument default. ImprimirDoc must already exist when this
    ''' runs.
    ''' </summary>
    Private Sub EstablecerImpresora()
        Dim n As Integer = 0
        While n < PrinterSettings.InstalledPrinters.Count
            'Chequeamos si la impresora está seleccionada
            If PrinterSettings.InstalledPrinters.Item(n).ToString = impresoraDestino Then
                ImprimirDoc.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters.Item(n).ToString
                Exit While
            End If
            n = n + 1
        End While
    End Sub
    ''' <summary>
    ''' Creates the A4 document and prints it once per copy. Each Print call runs the PrintPage
    ''' handler until it returns False, which also resets the static pagination state, so every copy
    ''' starts at page 1. ORIGINAL+COPIA prints twice, ORIGINAL+2COPIA three times, and ORIGINAL or
    ''' COPIA once. Any other value prints once with the current heading.
    ''' </summary>
    Public Sub InicializarA4()
        ImprimirDoc = New PrintDocument()
        ImprimirDoc.DocumentName = NombreDocumento
        AddHandler ImprimirDoc.PrintPage, AddressOf Me.FacturaA4
        EstablecerImpresora()
        Select Case queImprimir
            Case "ORIGINAL+COPIA"
                tituloOriginalCopia = "ORIGINAL"
                ImprimirDoc.Print()
                tituloOriginalCopia = "COPIA"
            Case "ORIGINAL+2COPIA"
                tituloOriginalCopia = "ORIGINAL"
                ImprimirDoc.Print()
                tituloOriginalCopia = "COPIA"
                ImprimirDoc.Print()
            Case "ORIGINAL"
                tituloOriginalCopia = "ORIGINAL"
            Case "COPIA"
                tituloOriginalCopia = "COPIA"
        End Select
        ' Every case ends with this Print call, which is why the copy cases set the COPIA heading
        ' last without printing it themselves.
        ImprimirDoc.Print()
    End Sub
    ''' <summary>
    ''' Creates the A5 document and prints once. Every sheet carries both the ORIGINAL and the COPIA
    ''' half, so queImprimir is not consulted.
    ''' </summary>
    Public Sub InicializarA5()
        ImprimirDoc = New PrintDocument()
        AddHandler ImprimirDoc.PrintPage, AddressOf Me.FacturaA5
        EstablecerImpresora()
        ImprimirDoc.Print()
    End Sub
    ''' <summary>
    ''' PrintPage handler. HasMorePages follows the return value of ImprimirFacturaA4, so
    ''' PrintDocument keeps asking for pages while body content is still being carried over.
    ''' </summary>
    Private Sub FacturaA4(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        If ImprimirFacturaA4(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub
    ''' <summary>
    ''' Same as FacturaA4 for the A5 layout; one call draws a whole sheet with both halves.
    ''' </summary>
    Private Sub FacturaA5(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        If ImprimirFacturaA5(e.Graphics) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub
    ''' <summary>
    ''' Draws one A4 page and returns True when content remains. Header parts are drawn on every
    ''' page. Item rows, their DETALLES paragraphs, the notes and the closing paragraph fill the
    ''' body from desY+73 down to desY+lineaFinal. The first piece that would pass that limit ends
    ''' the page and records where to resume. The date and the totals appear only on the page that
    ''' returns False.
    ''' </summary>
    Public Function ImprimirFacturaA4(ByVal L As Graphics) As Boolean
        ' tamPag counts the item rows already finished on earlier pages; rows numbered up to it
        ' are skipped. pagina is the number printed in the SUMA Y SIGUE footer.
        Static tamPag As Integer = 0
        Static pagina As Integer = 1
        ' sumaYSigue means every row is done and the notes overflowed, so later pages skip the row
        ' loop. notasFIN means the notes are done as well, and only the closing paragraph remains.
        Static sumaYSigue As Boolean = False
        Static notasFIN As Boolean = False
        ' Running total of the printed row amounts across all pages, shown as SUMA on the last
        ' page.
        Static sumaImportes As Single = 0
        ' p is the paragraph index to resume from. A single index serves DETALLES, the notes and
        ' the closing paragraph, because each page stops at its first overflow and so only one of
        ' them can be interrupted.
        Static p As Integer = 0
        ' transportar means the row at position tamPag+1 already had its columns printed and only
        ' its DETALLES continue. That row's columns are therefore not drawn again and its amount
        ' is not added again.
        Static transportar As Boolean = False
        ' Makes the GESMECANIC labour row count only once in sumaImportes, even though the row
        ' loop meets that row on every page it runs.
        Static sumadoMO As Boolean = False
        Dim lineas As String = ""
        Dim lineaActual As Integer = 0
        Dim xEntera As Integer = 0
        Dim AnchoMaxDatosEmpresa As Integer = 0
        Dim anchoLinea As Integer = 0
        Dim tamLinea As SizeF
        ' Restores the origin on every page. This path never moves desY itself, but an earlier A5
        ' render on the same instance may have left the field at 150.
        desY = desYoriginal
        L.PageUnit = GraphicsUnit.Millimeter
        ' The background form image is drawn first, so all later text lands on top of it.
        L.DrawImage(My.Resources.DocumentoA4, New Point(desX, desY))
        If sinLogo = False Then
            If Not imagenLogo Is Nothing Then
                Dim anchoLogo As Single = 0
                ' Width follows the aspect ratio. For example, with altoLogo 25 and a 600×100
                ' image the width is 150 mm. That exceeds the cap, so the width becomes 100 and
                ' the height CInt(100*100/600) = 17.
                anchoLogo = CSng((altoLogo * imagenLogo.Width) / imagenLogo.Height)
                If anchoLogo > 100 Then
                    anchoLogo = 100
                    altoLogo = CInt(anchoLogo * imagenLogo.Height / imagenLogo.Width)
                End If
                L.DrawImage(imagenLogo, desX + desLogoX, desY + desLogoY, anchoLogo, altoLogo)
            End If
            '4
            Dim anchoMaximo As Integer = 0
            tamLinea = L.MeasureString("A", Fuente10B)
            AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
            ' The first pass measures every non-empty company line in Fuente11 to find the widest.
            ' The second pass then right-aligns the whole block so it ends at desX+200.
            For Each ltitu As DictionaryEntry In gListaEmpresaImpresionDocumentos
                lineas = CStr(ltitu.Value)
                If Not String.IsNullOrEmpty(lineas) Then
                    tamLinea = L.MeasureString(lineas, Fuente11)
                    Dim anchoLargo As Integer = CInt(tamLinea.Width)
                    If anchoLargo > anchoMaximo Then
                        anchoMaximo = anchoLargo
                    End If
                End If
            Next
            '5
            For Each ltitu As DictionaryEntry In gListaEmpresaImpresionDocumentos
                lineas = CStr(ltitu.Value)
                If Not String.IsNullOrEmpty(lineas) Then
                    Dim r As New Rectangle
                    ' A negative origin would push the company block above the page, so in that
                    ' case its top is clamped to 0.
                    If desY < 0 Then
                        r = New Rectangle(desX + 200 - anchoMaximo, 0 + (lineaActual * AnchoMaxDatosEmpresa), anchoMaximo + 1, AnchoMaxDatosEmpresa)
                    Else
                        ' The left edge is shared by every company line. For example, with desX 7
                        ' and a widest line of 60 mm, each rectangle starts at X 147 and is 61 mm
                        ' wide. Each row is one Fuente10B line height tall.
                        r = New Rectangle(desX + 200 - anchoMaximo, desY + (lineaActual * AnchoMaxDatosEmpresa), anchoMaximo + 1, AnchoMaxDatosEmpresa)
                    End If
                    L.DrawString(lineas, Fuente10B, Brushes.Black, r)
                    lineaActual += 1
                End If
            Next
        End If
        lineaActual = 0
        xEntera = 0
        tamLinea = L.MeasureString("A", Fuente10)
        AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
        ' Customer lines are stacked from desY+30, one Fuente10 line height apart. Empty entries
        ' are skipped without leaving a gap.
        For Each ltitu As DictionaryEntry In entidad.ListaTitular
            lineas = CStr(ltitu.Value)
            If Not String.IsNullOrEmpty(lineas) Then
                xEntera = desY + 30 + (lineaActual * AnchoMaxDatosEmpresa)
                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 7, xEntera)
                lineaActual += 1
            End If
        Next
        ' Title and number by document type. For F the number comes from entidad.Factura, with
        ' entidad.Documento printed small beneath it. The other listed types print Documento
        ' beside the title. P starts at desX+100 instead of 111, and any other TipoDoc gets no
        ' title.
        Select Case entidad.TipoDoc
            Case "F"
                tamLinea = L.MeasureString("FACTURA", FuenteD)
                anchoLinea = CInt(tamLinea.Width)
                L.DrawString("FACTURA", FuenteD, Brushes.Black, desX + 111, desY + 28)
                L.DrawString(entidad.Factura, FuenteD, Brushes.Black, desX + 111 + anchoLinea, desY + 28)
                L.DrawString(entidad.Documento, Fuente8, Brushes.Black, desX + 118, desY + 40)
            Case "R"
                tamLinea = L.MeasureString("RECIBO", FuenteD)
                anchoLinea = CInt(tamLinea.Width)
                L.DrawString("RECIBO", FuenteD, Brushes.Black, desX + 111, desY + 28)
                L.DrawString(entidad.Documento, FuenteD, Brushes.Black, desX + 111 + anchoLinea, desY + 28)
            Case "A"
                tamLinea = L.MeasureString("ALBARÁN", FuenteD)
                anchoLinea = CInt(tamLinea.Width)
                L.DrawString("ALBARÁN", FuenteD, Brushes.Black, desX + 111, desY + 28)
                L.DrawString(entidad.Documento, FuenteD, Brushes.Black, desX + 111 + anchoLinea, desY + 28)
            Case "P"
                tamLinea = L.MeasureString("PRESUPUESTO", FuenteD)
                anchoLinea = CInt(tamLinea.Width)
                L.DrawString("PRESUPUESTO", FuenteD, Brushes.Black, desX + 100, desY + 28)
                L.DrawString(entidad.Documento, FuenteD, Brushes.Black, desX + 100 + anchoLinea, desY + 28)
        End Select
        '3
        tamLinea = L.MeasureString(tituloOriginalCopia, Fuente10)
        anchoLinea = CInt(tamLinea.Width)
        Dim anchoOriginal As Single = (75 - anchoLinea)
        L.DrawString(tituloOriginalCopia, Fuente10, Brushes.Black, desX + 118 + anchoOriginal, desY + 40)


        '2
        Dim yEntero As Integer = desY + 73
        Dim tamPagAux As Integer = 0
        Dim transportarAux As Boolean = False
        Dim tipoPrecio As String = ""
        ' tipoPrecio names the price column read from each row. It is PVP for every listed type
        ' and stays empty for any other TipoDoc.
        Select Case entidad.TipoDoc
            Case "F", "A", "P", "R", "FR"
                tipoPrecio = "PVP"
        End Select
        Dim filaMO As DataRow = Nothing
        ' The row loop is skipped entirely once the notes have overflowed, because every row was
        ' finished on an earlier page.
        If sumaYSigue = False Then
            For Each Rw As DataRow In entidad.Lineas.Rows
                '---------APAÑO PARA GESMECANIC: LA LÍNEA DE MANO DE OBRA (MO) SE IMPRIME APARTE AL PIE
                If UCase(NombreAppVinculada) = "GESMECANIC" And transportarAux = False AndAlso UCase(CStr(Rw("Codigo"))) = "MO" Then
                    filaMO = Rw
                    If sumadoMO = False Then
                        sumaImportes += CSng(Math.Round(CSng(Rw("importe")), gNumDecimales))
                        sumadoMO = True
                    End If
                Else
                    ' tamPagAux numbers the body rows met on this page, not counting GESMECANIC
                    ' labour rows. Rows numbered up to tamPag were finished earlier and are
                    ' skipped.
                    tamPagAux += 1
                    If tamPagAux > tamPag Then
                        If transportar = False Then
                            lineas = CStr(Rw("Concepto"))
                            ' Each numeric column is right-aligned by subtracting the measured
                            ' text width from the column's right edge. For example, an amount 15
                            ' mm wide starts at desX+178 so that it ends at desX+193.
                            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 7, yEntero)
                            lineas = CStr(Rw("Cantidad"))
                            tamLinea = L.MeasureString(lineas, Fuente10)
                            anchoLinea = CInt(tamLinea.Width)
                            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 125 - anchoLinea, yEntero)
                            If sinPrecios = False Then
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw(tipoPrecio), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 145 - anchoLinea, yEntero)
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw("descuento"), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 160 - anchoLinea, yEntero)
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw("Impuesto"), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 170 - anchoLinea, yEntero)
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw("Importe"), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 193 - anchoLinea, yEntero)

                                ' Only rows whose figures are printed add to the total. Each
                                ' amount is rounded to gNumDecimales first, so SUMA agrees with
                                ' the figures on the page.
                                sumaImportes += CSng(Math.Round(CSng(Rw("importe")), gNumDecimales))
                            End If
                        End If
                        lineas = CStr(Rw("DETALLES"))
                        If Not String.IsNullOrEmpty(lineas) Then
                            ' DETALLES is split on line breaks into paragraphs. When the carried
                            ' row resumes, the loop starts at p instead of 0, and an empty
                            ' paragraph still moves down one line.
                            Dim parrafos() As String = Split(lineas, vbNewLine)
                            For Lin As Integer = p To parrafos.Length - 1
                                tamLinea = L.MeasureString("A", Fuente10)
                                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                                lineas = parrafos(Lin)
                                If Not String.IsNullOrEmpty(lineas) Then
                                    '6
                                    yEntero += AnchoMaxDatosEmpresa
                                    Dim lineasArea As Integer = 0
                                    tamLinea = L.MeasureString(lineas, Fuente10)
                                    anchoLinea = CInt(tamLinea.Width)
                                    If anchoLinea > limiteAnchoLinea Then
                                        lineasArea = anchoLinea \ limiteAnchoLinea
                                    End If
                                    ' Estimated bottom of the paragraph, including its extra
                                    ' wrapped lines. For example, with a line height of 4, yEntero
                                    ' at 200 and a measured width of 450, it adds 2 extra lines
                                    ' and gives 208.
                                    Dim yEnteroTMP As Integer = yEntero + (AnchoMaxDatosEmpresa * lineasArea)
                                    ' If the paragraph and its estimated wraps pass the limit, the
                                    ' position is kept for the next page. tamPag is set one row
                                    ' back from the current one. For example, overflow in the 5th
                                    ' counted row gives tamPag = 4, so the next page resumes
                                    ' row 5.
                                    If yEnteroTMP > (desY + lineaFinal) Then
                                        p = Lin
                                        transportar = True
                                        tamPag = tamPagAux - 1
                                        transportarAux = True
                                        Exit For
                                    End If
                                    '7
                                    If transportarAux = False Then
                                        ' Draws in Fuente9 inside a rectangle 180 mm wide,
                                        ' starting 4 mm right of the concept column, so long text
                                        ' wraps inside it. yEntero then moves by the estimated
                                        ' extra lines. Clearing p and transportar marks the
                                        ' carried row as fully caught up.
                                        Dim r As New Rectangle(desX + 7 + 4, yEntero, 180, yEntero + lineasArea)
                                        L.DrawString(lineas, Fuente9, Brushes.Black, r)
                                        yEntero += (AnchoMaxDatosEmpresa * lineasArea)
                                        p = 0
                                        transportar = False
                                    End If
                                Else
                                    yEntero += AnchoMaxDatosEmpresa
                                End If
                            Next
                        End If '591
                        ' An overflow inside DETALLES ends the row loop at once. Otherwise the
                        ' next row moves one line down. If that line passes the limit, the current
                        ' row counts as finished (tamPag = tamPagAux), and the next page starts at
                        ' the following row with its columns.
                        If transportarAux Then
                            Exit For
                        Else
                            tamLinea = L.MeasureString("A", Fuente10)
                            AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                            yEntero += AnchoMaxDatosEmpresa
                            If yEntero > (desY + lineaFinal) Then
                                tamPag = tamPagAux
                                transportarAux = True
                                Exit For
                            End If
                        End If
                    End If
                End If

            Next
        End If
        ' Notes follow the rows only when every row fitted on this page. On overflow, p keeps the
        ' paragraph index, and sumaYSigue makes later pages skip the rows and start directly at
        ' the notes.
        If notasFIN = False And transportarAux = False Then
            lineas = entidad.Notas
            If Not String.IsNullOrEmpty(lineas) And transportarAux = False Then
                Dim parrafos() As String = Split(lineas, vbNewLine)
                For Lin As Integer = p To parrafos.Length - 1
                    tamLinea = L.MeasureString("A", Fuente10)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    lineas = parrafos(Lin)
                    If Not String.IsNullOrEmpty(lineas) Then
                        '6
                        yEntero += AnchoMaxDatosEmpresa
                        Dim lineasArea As Integer = 0
                        tamLinea = L.MeasureString(lineas, Fuente10)
                        anchoLinea = CInt(tamLinea.Width)
                        If anchoLinea > limiteAnchoLinea Then
                            lineasArea = anchoLinea \ limiteAnchoLinea
                        End If
                        Dim yEnteroTMP As Integer = yEntero + (AnchoMaxDatosEmpresa * lineasArea)
                        If yEnteroTMP > (desY + lineaFinal) Then
                            p = Lin
                            sumaYSigue = True
                            transportarAux = True
                            Exit For
                        End If
                        '7
                        If transportarAux = False Then
                            Dim r As New Rectangle(desX + 7 + 4, yEntero, 180, yEntero + lineasArea)
                            L.DrawString(lineas, Fuente9, Brushes.Black, r)
                            yEntero += (AnchoMaxDatosEmpresa * lineasArea)
                            p = 0
                        End If
                    Else
                        yEntero += AnchoMaxDatosEmpresa
                    End If
                Next
                ' Leaves one blank line after the notes.
                yEntero += AnchoMaxDatosEmpresa
            End If
        End If
        ' Finds the labour row when the row loop did not capture it, for example because
        ' sumaYSigue skipped that loop. If several rows carry MO, the last one wins.
        If UCase(NombreAppVinculada) = "GESMECANIC" And transportarAux = False AndAlso filaMO Is Nothing Then
            For Each Rw As DataRow In entidad.Lineas.Rows
                If UCase(CStr(Rw("Codigo"))) = "MO" Then
                    filaMO = Rw
                End If
            Next
        End If
        ' The labour row is drawn only on a page that did not overflow, so it appears on the last
        ' page alone. It goes at fixed Y 240 inside a 188×7 mm box at (13,238). These Y positions
        ' ignore desY, while the text X positions still use desX.
        If UCase(NombreAppVinculada) = "GESMECANIC" And transportarAux = False AndAlso Not filaMO Is Nothing Then
            Dim yFijoMO As Integer = 240
            Dim cuadro2 As Rectangle = New Rectangle(13, 238, 188, 7)
            Dim linea As Pen = New Pen(Color.Black, 0.4F)
            L.DrawRectangle(linea, cuadro2)
            linea.Dispose()
            '-------------
            lineas = CStr(filaMO("Concepto"))
            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 7, yFijoMO)
            '-------------
            lineas = CStr(filaMO("Cantidad"))
            tamLinea = L.MeasureString(lineas, Fuente10)
            anchoLinea = CInt(tamLinea.Width)
            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 125 - anchoLinea, yFijoMO)
            '--------------
            lineas = FormatNumber(filaMO(tipoPrecio), gNumDecimales)
            tamLinea = L.MeasureString(lineas, Fuente10)
            anchoLinea = CInt(tamLinea.Width)
            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 145 - anchoLinea, yFijoMO)
            '--------------
            lineas = FormatNumber(filaMO("descuento"), gNumDecimales)
            tamLinea = L.MeasureString(lineas, Fuente10)
            anchoLinea = CInt(tamLinea.Width)
            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 160 - anchoLinea, yFijoMO)
            '-------------
            lineas = FormatNumber(filaMO("Impuesto"), gNumDecimales)
            tamLinea = L.MeasureString(lineas, Fuente10)
            anchoLinea = CInt(tamLinea.Width)
            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 170 - anchoLinea, yFijoMO)
            '---------------
            lineas = FormatNumber(filaMO("Importe"), gNumDecimales)
            tamLinea = L.MeasureString(lineas, Fuente10)
            anchoLinea = CInt(tamLinea.Width)
            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 193 - anchoLinea, yFijoMO)
        End If
        ' Printed after the notes on the last page. On overflow, both sumaYSigue and notasFIN are
        ' set, so the next page skips the rows and the notes and resumes this paragraph at p.
        If (Not String.IsNullOrEmpty(parrafoProteccionDatos)) And transportarAux = False Then
            Dim parrafos() As String = Split(parrafoProteccionDatos, vbNewLine)
            For Lin As Integer = p To parrafos.Length - 1
                tamLinea = L.MeasureString("A", Fuente10)
                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                lineas = parrafos(Lin)
                If (Not String.IsNullOrEmpty(lineas)) Then
                    '6
                    yEntero += AnchoMaxDatosEmpresa
                    Dim lineasArea As Integer = 0
                    tamLinea = L.MeasureString(lineas, Fuente10)
                    anchoLinea = CInt(tamLinea.Width)
                    If anchoLinea > limiteAnchoLinea Then
                        lineasArea = anchoLinea \ limiteAnchoLinea
                    End If
                    Dim yEnteroTMP As Integer = yEntero + (AnchoMaxDatosEmpresa * lineasArea)
                    If yEnteroTMP > (desY + lineaFinal) Then
                        p = Lin
                        sumaYSigue = True
                        notasFIN = True
                        transportarAux = True
                        Exit For
                    End If
                    '7
                    If transportarAux = False Then
                        Dim r As New Rectangle(desX + 7 + 4, yEntero, 180, yEntero + lineasArea)
                        L.DrawString(lineas, Fuente9, Brushes.Black, r)
                        yEntero += (AnchoMaxDatosEmpresa * lineasArea)
                        p = 0
                    End If
                Else
                    yEntero += AnchoMaxDatosEmpresa
                End If
            Next
        End If
        ' On an overflow page the numbered SUMA Y SIGUE footer is right-aligned to desX+180 at
        ' fixed Y 262. Returning True makes the handler request another page, and no totals are
        ' drawn here.
        If transportarAux = True Then
            lineas = "SUMA Y SIGUE...Pag: " & CStr(pagina)
            tamLinea = L.MeasureString(lineas, Fuente14)
            anchoLinea = CInt(tamLinea.Width)
            L.DrawString(lineas, Fuente14, Brushes.Black, desX + 180 - anchoLinea, 262)
            pagina += 1
            ImprimirFacturaA4 = True
        Else
            '1
            yEntero = desY + 242
            L.DrawString("FECHA: " & entidad.Fecha.ToShortDateString, Fuente16, Brushes.Black, desX + 7, yEntero)

            ' Invoices with prices get a status badge, decided by the pending amount rounded to
            ' gNumDecimales. With 2 decimals, a Pendiente of 0.004 rounds to 0 and shows COBRADO
            ' on green, or ABONADO when the total is negative. Any other value shows a red badge
            ' with the pending amount, worded as cobro or abono by the sign of the total.
            If (entidad.TipoDoc = "F") AndAlso sinPrecios = False Then
                Dim yFijoFechaFactura As Integer = 252
                Dim PendienteImpDocum As Single = 0
                Dim fue As Font = New Font("courier new", 9, FontStyle.Bold)
                PendienteImpDocum = CSng(Math.Round(entidad.Pendiente, gNumDecimales))
                If PendienteImpDocum = 0 Then
                    If CSng(Math.Round(entidad.Total, gNumDecimales)) >= 0 Then
                        lineas = "C O B R A D O"
                    Else
                        lineas = "A B O N A D O"
                    End If
                    tamLinea = L.MeasureString(lineas, fue)
                    anchoLinea = CInt(tamLinea.Width)
                    tamLinea = L.MeasureString(lineas, fue)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    ' The background rectangle takes the measured width and height of the text, so
                    ' the white text sits exactly on its box.
                    L.FillRectangle(Brushes.Green, desX + 7, desY + yFijoFechaFactura, anchoLinea, AnchoMaxDatosEmpresa)
                    L.DrawString(lineas, fue, Brushes.White, desX + 7, desY + yFijoFechaFactura)
                Else
                    If CSng(Math.Round(entidad.Total, gNumDecimales)) >= 0 Then
                        lineas = "PENDIENTE DE COBRO: " & FormatNumber(PendienteImpDocum, gNumDecimales) & " "
                    Else
                        lineas = "PENDIENTE DE ABONO: " & FormatNumber(PendienteImpDocum, gNumDecimales) & " "
                    End If
                    tamLinea = L.MeasureString(lineas, fue)
                    anchoLinea = CInt(tamLinea.Width)
                    tamLinea = L.MeasureString(lineas, fue)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    L.FillRectangle(Brushes.Red, desX + 7, desY + yFijoFechaFactura, anchoLinea, AnchoMaxDatosEmpresa)
                    L.DrawString(lineas, fue, Brushes.White, desX + 7, desY + yFijoFechaFactura)

                End If
                fue.Dispose()
            End If
            ' SUMA is the running sumaImportes, including any labour row. It is right-aligned to
            ' desX+190 on the same line as the date, and the tax headings follow one line below.
            If sinPrecios = False Then
                tamLinea = L.MeasureString("A", Fuente10)
                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                yEntero = desY + 242
                lineas = "SUMA: " & FormatNumber(sumaImportes, gNumDecimales) & " DESCUENTO (%): " & FormatNumber(entidad.PorDescuento, gNumDecimales)
                tamLinea = L.MeasureString(lineas, Fuente10)
                anchoLinea = CInt(tamLinea.Width)
                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 190 - anchoLinea, yEntero)
                yEntero += AnchoMaxDatosEmpresa
                lineas = "BASE IMP."
                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 80, yEntero)
                L.DrawString(nombreImpuesto, Fuente10, Brushes.Black, desX + 110, yEntero)
                lineas = "IMPORTE"
                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 140, yEntero)
                lineas = "SUBTOTAL"
                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 170, yEntero)
                yEntero += AnchoMaxDatosEmpresa
                Dim SumaBase As Single = 0
                ' Base rows use Courier, a fixed-width font, so PadLeft(12) right-aligns the
                ' numbers within each column. For example, a value formatted to 8 characters gets
                ' 4 leading spaces.
                tamLinea = L.MeasureString("A", FuenteCourier10)
                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                Dim yEnteroTot As Integer
                For Each base As ClassBaseImponible In entidad.ListaBasesImponibles
                    SumaBase += base.Base
                    lineas = FormatNumber(base.Base, gNumDecimales).PadLeft(12, " "c)
                    L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 72, yEntero)
                    lineas = FormatNumber(base.Tipo, gNumDecimales).PadLeft(12, " "c)
                    L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 102, yEntero)
                    lineas = FormatNumber(base.Impuesto, gNumDecimales).PadLeft(12, " "c)
                    L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 132, yEntero)
                    lineas = FormatNumber(base.Subtotal, gNumDecimales).PadLeft(12, " "c)
                    L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 162, yEntero)
                    yEntero += AnchoMaxDatosEmpresa
                Next
                ' IRPF and TOTAL share fixed Y 274, independent of desY.
                yEnteroTot = 274
                If entidad.PorRetencion > 0 Then
                    ' The retention is computed from the sum of the bases. For example, bases of
                    ' 100 and 50 at 15% give 22.5, which is printed as a negative amount. It is
                    ' for display only: TOTAL prints entidad.Total unchanged.
                    Dim cantRetencion As Single = SumaBase * entidad.PorRetencion / 100
                    lineas = "IRPF (" & FormatNumber(entidad.PorRetencion, gNumDecimales) & "%) " & FormatNumber(cantRetencion * -1, gNumDecimales) & " " & gMoneda
                    tamLinea = L.MeasureString(lineas, Fuente10)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString(lineas, Fuente10, Brushes.Black, desX + 120 - anchoLinea, yEnteroTot)
                End If
                lineas = "TOTAL " & FormatNumber(entidad.Total, gNumDecimales) & " " & gMoneda
                tamLinea = L.MeasureString("A", Fuente10)
                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                tamLinea = L.MeasureString(lineas, Fuente14)
                anchoLinea = CInt(tamLinea.Width)
                L.DrawString(lineas, Fuente14, Brushes.Black, desX + 190 - anchoLinea, yEnteroTot)
            End If
            ' Resets every Static value, so the next Print call, such as the COPIA pass in
            ' InicializarA4, starts again at the first row and page 1.
            tamPag = 0
            pagina = 1
            sumaYSigue = False
            notasFIN = False
            sumaImportes = 0
            p = 0
            transportar = False
            sumadoMO = False
            ImprimirFacturaA4 = False
        End If

    End Function
    ''' <summary>
    ''' Draws one A5 sheet with two halves. The ORIGINAL uses the configured origin, and the COPIA
    ''' is drawn with desY set to 150 below a dashed cut line. Each half keeps its own pagination
    ''' values, so their body content is laid out separately on every sheet. The return value
    ''' follows the copy half: True when the copy overflowed.
    ''' </summary>
    Public Function ImprimirFacturaA5(ByVal L As Graphics) As Boolean
        ' Two parallel sets of pagination state, the plain ones for the ORIGINAL half and the
        ' COPIA ones for the copy half, each working like its A4 counterpart. Unlike A4's single
        ' p, separate resume indexes are kept for DETALLES, the notes and the closing paragraph.
        ' isCopia says which half is being drawn.
        Static tamPag As Integer = 0
        Static pagina As Integer = 1
        Static sumaYSigue As Boolean = False
        Static notasFIN As Boolean = False
        Static sumaImportes As Single = 0
        Static tamPagCOPIA As Integer = 0
        Static paginaCOPIA As Integer = 1
        Static sumaYSigueCOPIA As Boolean = False
        Static notasFINCOPIA As Boolean = False
        Static sumaImportesCOPIA As Single = 0
        Static isCopia As Boolean = False
        Static pDetalle As Integer = 0
        Static pDetalleCOPIA As Integer = 0
        Static pNotas As Integer = 0
        Static pNotasCOPIA As Integer = 0
        Static pProteccion As Integer = 0
        Static pProteccionCOPIA As Integer = 0
        Static transportar As Boolean = False
        Static transportarCOPIA As Boolean = False
        Dim lineas As String = ""
        Dim lineaActual As Integer = 0
        Dim xEntera As Integer = 0
        Dim AnchoMaxDatosEmpresa As Integer = 0
        Dim anchoLinea As Integer = 0
        Dim tamLinea As SizeF
        ' Every sheet starts at the configured origin with the ORIGINAL half.
        desY = desYoriginal
        L.PageUnit = GraphicsUnit.Millimeter
        ' Runs at most twice per call, once per half. The original half always moves on to the
        ' copy half, whether it fitted or overflowed. The copy half either leaves the loop when
        ' everything is done or returns True.
        Do
            If isCopia = True Then
                ' A light dashed line across the page at Y 145 marks the cut, drawn just before
                ' the copy half.
                Dim linea1 As New Pen(Color.LightGray, 0.5F)
                linea1.DashStyle = Drawing2D.DashStyle.Dash
                L.DrawLine(linea1, 0, 145, 220, 145)
                linea1.Dispose()
            End If
            ' The background form is placed at desY, so the copy half's form starts at Y 150.
            L.DrawImage(My.Resources.DocumentoA5, New Point(desX, desY))
            If sinLogo = False Then
                If Not imagenLogo Is Nothing Then
                    Dim anchoLogo As Single = 0
                    anchoLogo = CSng((altoLogo * imagenLogo.Width) / imagenLogo.Height)
                    If anchoLogo > 100 Then
                        anchoLogo = 100
                        ' Same cap as A4. A lowered altoLogo also shrinks the logo on the copy
                        ' half and on later sheets.
                        altoLogo = CInt(anchoLogo * imagenLogo.Height / imagenLogo.Width)
                    End If
                    L.DrawImage(imagenLogo, desX + desLogoX, desY + desLogoY, anchoLogo, altoLogo)
                End If
                '4
                Dim anchoMaximo As Integer = 0
                tamLinea = L.MeasureString("A", Fuente10B)
                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                For Each ltitu As DictionaryEntry In gListaEmpresaImpresionDocumentos
                    lineas = CStr(ltitu.Value)
                    If Not String.IsNullOrEmpty(lineas) Then
                        tamLinea = L.MeasureString(lineas, Fuente11)
                        Dim anchoLargo As Integer = CInt(tamLinea.Width)
                        If anchoLargo > anchoMaximo Then
                            anchoMaximo = anchoLargo
                        End If
                    End If
                Next
                '5
                lineaActual = 0
                For Each ltitu As DictionaryEntry In gListaEmpresaImpresionDocumentos
                    lineas = CStr(ltitu.Value)
                    If Not String.IsNullOrEmpty(lineas) Then
                        Dim r As New Rectangle
                        If desY < 0 Then
                            r = New Rectangle(desX + 200 - anchoMaximo, 0 + (lineaActual * AnchoMaxDatosEmpresa), anchoMaximo + 1, AnchoMaxDatosEmpresa)
                        Else
                            r = New Rectangle(desX + 200 - anchoMaximo, desY + (lineaActual * AnchoMaxDatosEmpresa), anchoMaximo + 1, AnchoMaxDatosEmpresa)
                        End If
                        L.DrawString(lineas, Fuente10B, Brushes.Black, r)
                        lineaActual += 1
                    End If
                Next
            End If
            lineaActual = 0
            xEntera = 0
            tamLinea = L.MeasureString("A", Fuente10)
            AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
            For Each Tit As DictionaryEntry In entidad.ListaTitular
                lineas = CStr(Tit.Value)
                If Not String.IsNullOrEmpty(lineas) Then
                    xEntera = desY + 30 + (lineaActual * AnchoMaxDatosEmpresa)
                    L.DrawString(lineas, Fuente10, Brushes.Black, desX + 7, xEntera)
                    lineaActual += 1
                End If
            Next
            '2

            Select Case entidad.TipoDoc
                Case "F"
                    tamLinea = L.MeasureString("FACTURA", FuenteD)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString("FACTURA", FuenteD, Brushes.Black, desX + 111, desY + 28)
                    L.DrawString(entidad.Factura, FuenteD, Brushes.Black, desX + 111 + anchoLinea, desY + 28)
                    L.DrawString(entidad.Documento, Fuente8, Brushes.Black, desX + 118, desY + 40)
                Case "R"
                    tamLinea = L.MeasureString("RECIBO", FuenteD)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString("RECIBO", FuenteD, Brushes.Black, desX + 111, desY + 28)
                    L.DrawString(entidad.Documento, FuenteD, Brushes.Black, desX + 111 + anchoLinea, desY + 28)
                Case "A"
                    tamLinea = L.MeasureString("ALBARÁN", FuenteD)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString("ALBARÁN", FuenteD, Brushes.Black, desX + 111, desY + 28)
                    L.DrawString(entidad.Documento, FuenteD, Brushes.Black, desX + 111 + anchoLinea, desY + 28)
                Case "P"
                    tamLinea = L.MeasureString("PRESUPUESTO", FuenteD)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString("PRESUPUESTO", FuenteD, Brushes.Black, desX + 100, desY + 28)
                    L.DrawString(entidad.Documento, FuenteD, Brushes.Black, desX + 100 + anchoLinea, desY + 28)
            End Select
            '3
            If isCopia Then
                tituloOriginalCopia = "COPIA"
            Else
                tituloOriginalCopia = "ORIGINAL"
            End If
            tamLinea = L.MeasureString(tituloOriginalCopia, Fuente10)
            anchoLinea = CInt(tamLinea.Width)
            Dim anchoOriginal As Single = (75 - anchoLinea)
            L.DrawString(tituloOriginalCopia, Fuente10, Brushes.Black, desX + 118 + anchoOriginal, desY + 40)

            '2
            Dim yEntero As Integer = desY + 69
            Dim cuentoLineas As Integer = 0
            Dim transportarAux As Boolean = False
            Dim tipoPrecio As String = ""

            Dim tamPagAux As Integer = 0
            Dim sumaYSigueAux As Boolean = False
            Dim notasFINAux As Boolean = False
            Dim sumaImportesAux As Single = 0
            Dim transportarTMP As Boolean = False

            ' Copies the state of the half being drawn into locals. The loops below read these
            ' locals and write back to that half's statics only where pagination changes.
            If isCopia Then
                tamPagAux = tamPagCOPIA
                sumaYSigueAux = sumaYSigueCOPIA
                notasFINAux = notasFINCOPIA
                sumaImportesAux = sumaImportesCOPIA
                transportarTMP = transportarCOPIA
            Else
                tamPagAux = tamPag
                sumaYSigueAux = sumaYSigue
                notasFINAux = notasFIN
                sumaImportesAux = sumaImportes
                transportarTMP = transportar
            End If

            Select Case entidad.TipoDoc
                Case "F", "A", "P", "R", "FR"
                    tipoPrecio = "PVP"
            End Select
            If sumaYSigueAux = False Then
                For Each Rw As DataRow In entidad.Lineas.Rows
                    ' Counts every row, including any MO row, because A5 has no separate labour
                    ' slot. Rows up to the half's resume count are skipped.
                    cuentoLineas += 1
                    If cuentoLineas > tamPagAux Then
                        If transportarTMP = False Then
                            lineas = CStr(Rw("Concepto"))
                            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 7, yEntero)
                            lineas = CStr(Rw("Cantidad"))
                            tamLinea = L.MeasureString(lineas, Fuente10)
                            anchoLinea = CInt(tamLinea.Width)
                            L.DrawString(lineas, Fuente10, Brushes.Black, desX + 129 - anchoLinea, yEntero)
                            If sinPrecios = False Then
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw(tipoPrecio), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 149 - anchoLinea, yEntero)
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw("descuento"), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 160 - anchoLinea, yEntero)
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw("Impuesto"), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 169 - anchoLinea, yEntero)
                                '--------------------------------------------------------
                                lineas = FormatNumber(Rw("Importe"), gNumDecimales)
                                tamLinea = L.MeasureString(lineas, Fuente10)
                                anchoLinea = CInt(tamLinea.Width)
                                L.DrawString(lineas, Fuente10, Brushes.Black, desX + 193 - anchoLinea, yEntero)

                                ' The running sum is written straight back to the statics of the
                                ' half being drawn, so each half accumulates its own total across
                                ' sheets.
                                sumaImportesAux += CSng(Math.Round(CSng(Rw("importe")), gNumDecimales))
                                If isCopia Then
                                    sumaImportesCOPIA = sumaImportesAux
                                Else
                                    sumaImportes = sumaImportesAux
                                End If
                            End If
                        End If
                        lineas = CStr(Rw("DETALLES"))
                        If Not String.IsNullOrEmpty(lineas) Then
                            Dim parrafos() As String = Split(lineas, vbNewLine)
                            Dim pTMP As Integer = 0
                            If isCopia Then
                                pTMP = pDetalleCOPIA
                            Else
                                pTMP = pDetalle
                            End If
                            For Lin As Integer = pTMP To parrafos.Length - 1
                                tamLinea = L.MeasureString("A", Fuente10)
                                AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                                lineas = parrafos(Lin)
                                If Not String.IsNullOrEmpty(lineas) Then
                                    '6
                                    yEntero += AnchoMaxDatosEmpresa
                                    Dim lineasArea As Integer = 0
                                    tamLinea = L.MeasureString(lineas, Fuente10)
                                    anchoLinea = CInt(tamLinea.Width)
                                    If anchoLinea > limiteAnchoLinea Then
                                        lineasArea = anchoLinea \ limiteAnchoLinea
                                    End If
                                    Dim yEnteroTMP As Integer = yEntero + (AnchoMaxDatosEmpresa * lineasArea)
                                    ' The second test stops a paragraph printed directly under the
                                    ' half's first row from ever being deferred. At least that
                                    ' paragraph is therefore drawn, even when its estimated height
                                    ' passes the limit.
                                    If yEnteroTMP > (desY + lineaFinalA5) AndAlso yEntero > (desY + 69 + AnchoMaxDatosEmpresa) Then
                                        If isCopia Then
                                            pDetalleCOPIA = Lin
                                            transportarCOPIA = True
                                            ' Stores the resume point one row back, as in A4, but
                                            ' only for the half being drawn.
                                            tamPagCOPIA = cuentoLineas - 1
                                        Else
                                            pDetalle = Lin
                                            transportar = True
                                            tamPag = cuentoLineas - 1
                                        End If
                                        transportarAux = True
                                        Exit For
                                    End If
                                    '7
                                    If transportarAux = False Then
                                        Dim r As New Rectangle(desX + 7 + 4, yEntero, 180, yEntero + lineasArea)
                                        L.DrawString(lineas, Fuente9, Brushes.Black, r)
                                        yEntero += (AnchoMaxDatosEmpresa * lineasArea)
                                        ' Drawing a paragraph clears the half's carry flag, and
                                        ' clearing transportarTMP lets the following rows print
                                        ' their columns again.
                                        If isCopia Then
                                            pDetalleCOPIA = 0
                                            transportarCOPIA = False
                                        Else
                                            pDetalle = 0
                                            transportar = False
                                        End If
                                        transportarTMP = False
                                    End If
                                Else
                                    yEntero += AnchoMaxDatosEmpresa
                                End If
                            Next
                        End If '591
                        If transportarAux Then
                            Exit For
                        Else
                            tamLinea = L.MeasureString("A", Fuente10)
                            AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                            yEntero += AnchoMaxDatosEmpresa
                            ' When the line after a row passes the limit, that row counts as
                            ' finished for this half, and the next sheet starts at the following
                            ' row.
                            If yEntero > (desY + lineaFinalA5) Then
                                If isCopia Then
                                    tamPagCOPIA = cuentoLineas
                                Else
                                    tamPag = cuentoLineas
                                End If
                                transportarAux = True
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
            ' Notes resume from the half's own pNotas index. An overflow here sets sumaYSigue for
            ' that half only.
            If notasFINAux = False And transportarAux = False Then
                lineas = entidad.Notas
                If Not String.IsNullOrEmpty(lineas) And transportarAux = False Then
                    Dim parrafos() As String = Split(lineas, vbNewLine)
                    Dim pTMP As Integer = 0
                    If isCopia Then
                        pTMP = pNotasCOPIA
                    Else
                        pTMP = pNotas
                    End If
                    For Lin As Integer = pTMP To parrafos.Length - 1
                        tamLinea = L.MeasureString("A", Fuente10)
                        AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                        lineas = parrafos(Lin)
                        If Not String.IsNullOrEmpty(lineas) Then
                            '6
                            yEntero += AnchoMaxDatosEmpresa
                            Dim lineasArea As Integer = 0
                            tamLinea = L.MeasureString(lineas, Fuente10)
                            anchoLinea = CInt(tamLinea.Width)
                            If anchoLinea > limiteAnchoLinea Then
                                lineasArea = anchoLinea \ limiteAnchoLinea
                            End If
                            Dim yEnteroTMP As Integer = yEntero + (AnchoMaxDatosEmpresa * lineasArea)
                            If yEnteroTMP > (desY + lineaFinalA5) AndAlso yEntero > (desY + 69 + AnchoMaxDatosEmpresa) Then
                                If isCopia Then
                                    sumaYSigueCOPIA = True
                                    pNotasCOPIA = Lin
                                Else
                                    pNotas = Lin
                                    sumaYSigue = True
                                End If
                                transportarAux = True
                                Exit For
                            End If
                            '7
                            If transportarAux = False Then
                                Dim r As New Rectangle(desX + 7 + 4, yEntero, 180, yEntero + lineasArea)
                                L.DrawString(lineas, Fuente9, Brushes.Black, r)
                                yEntero += (AnchoMaxDatosEmpresa * lineasArea)
                            End If
                        Else
                            yEntero += AnchoMaxDatosEmpresa
                        End If
                    Next
                    yEntero += AnchoMaxDatosEmpresa
                End If
            End If
            ' On overflow of the closing paragraph, the half records its own resume index and sets
            ' both of its skip flags. Its next sheet then skips rows and notes.
            If Not String.IsNullOrEmpty(parrafoProteccionDatos) And transportarAux = False Then
                Dim parrafos() As String = Split(parrafoProteccionDatos, vbNewLine)
                Dim pTMP As Integer = 0
                If isCopia Then
                    pTMP = pProteccionCOPIA
                Else
                    pTMP = pProteccion
                End If
                For Lin As Integer = pTMP To parrafos.Length - 1
                    tamLinea = L.MeasureString("A", Fuente10)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    lineas = parrafos(Lin)
                    If (Not String.IsNullOrEmpty(lineas)) Then
                        '6
                        yEntero += AnchoMaxDatosEmpresa
                        Dim lineasArea As Integer = 0
                        tamLinea = L.MeasureString(lineas, Fuente10)
                        anchoLinea = CInt(tamLinea.Width)
                        If anchoLinea > limiteAnchoLinea Then
                            lineasArea = anchoLinea \ limiteAnchoLinea
                        End If
                        Dim yEnteroTMP As Integer = yEntero + (AnchoMaxDatosEmpresa * lineasArea)
                        If yEnteroTMP > (desY + lineaFinalA5) AndAlso yEntero > (desY + 69 + AnchoMaxDatosEmpresa) Then
                            If isCopia Then
                                pProteccionCOPIA = Lin
                                sumaYSigueCOPIA = True
                                notasFINCOPIA = True
                            Else
                                pProteccion = Lin
                                sumaYSigue = True
                                notasFIN = True
                            End If
                            transportarAux = True
                            Exit For
                        End If
                        '7
                        If transportarAux = False Then
                            Dim r As New Rectangle(desX + 7 + 4, yEntero, 180, yEntero + lineasArea)
                            L.DrawString(lineas, Fuente9, Brushes.Black, r)
                            yEntero += (AnchoMaxDatosEmpresa * lineasArea)
                        End If
                    Else
                        yEntero += AnchoMaxDatosEmpresa
                    End If
                Next
                yEntero += AnchoMaxDatosEmpresa
            End If
            ' When a half overflowed, its own page counter is printed and then advanced. The
            ' original half hands over to the copy half. An overflowing copy half restores the
            ' origin and returns True, so the next sheet continues both halves.
            If transportarAux = True Then
                If isCopia Then
                    lineas = "SUMA Y SIGUE...Pag: " & CStr(paginaCOPIA)
                    paginaCOPIA += 1
                Else
                    lineas = "SUMA Y SIGUE...Pag: " & CStr(pagina)
                    pagina += 1
                End If
                tamLinea = L.MeasureString(lineas, Fuente14)
                anchoLinea = CInt(tamLinea.Width)
                ' The footer Y is relative to desY, so it lands inside the half being drawn.
                L.DrawString(lineas, Fuente14, Brushes.Black, desX + 180 - anchoLinea, desY + 120)
                If isCopia = False Then
                    ' Absolute Y 150, not an offset from the configured origin.
                    desY = 150
                    isCopia = True
                Else
                    desY = desYoriginal
                    isCopia = False
                    ImprimirFacturaA5 = True
                    Exit Function
                End If
            Else
                '1
                yEntero = desY + 111
                L.DrawString("FECHA: " & entidad.Fecha.ToShortDateString, Fuente16, Brushes.Black, desX + 7, yEntero)


                If (entidad.TipoDoc = "F") AndAlso sinPrecios = False Then
                    Dim yFijoFechaFactura As Integer = 120
                    Dim PendienteImpDocum As Single = 0
                    Dim fue As Font = New Font("courier new", 9, FontStyle.Bold)
                    PendienteImpDocum = CSng(Math.Round(entidad.Pendiente, gNumDecimales))
                    If PendienteImpDocum = 0 Then
                        If CSng(Math.Round(entidad.Total, gNumDecimales)) >= 0 Then
                            lineas = "C O B R A D O"
                        Else
                            lineas = "A B O N A D O"
                        End If
                        tamLinea = L.MeasureString(lineas, fue)
                        anchoLinea = CInt(tamLinea.Width)
                        tamLinea = L.MeasureString(lineas, fue)
                        AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                        L.FillRectangle(Brushes.Green, desX + 7, desY + yFijoFechaFactura, anchoLinea, AnchoMaxDatosEmpresa)
                        L.DrawString(lineas, fue, Brushes.White, desX + 7, desY + yFijoFechaFactura)
                    Else
                        If CSng(Math.Round(entidad.Total, gNumDecimales)) >= 0 Then
                            lineas = "PENDIENTE DE COBRO: " & FormatNumber(PendienteImpDocum, gNumDecimales) & " "
                        Else
                            lineas = "PENDIENTE DE ABONO: " & FormatNumber(PendienteImpDocum, gNumDecimales) & " "
                        End If
                        tamLinea = L.MeasureString(lineas, fue)
                        anchoLinea = CInt(tamLinea.Width)
                        tamLinea = L.MeasureString(lineas, fue)
                        AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                        L.FillRectangle(Brushes.Red, desX + 7, desY + yFijoFechaFactura, anchoLinea, AnchoMaxDatosEmpresa)
                        L.DrawString(lineas, fue, Brushes.White, desX + 7, desY + yFijoFechaFactura)

                    End If
                    fue.Dispose()
                End If
                If sinPrecios = False Then
                    tamLinea = L.MeasureString("A", Fuente10)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    yEntero = desY + 106
                    ' Both halves print sumaImportes, the running total kept for the original
                    ' half.
                    lineas = "SUMA: " & FormatNumber(sumaImportes, gNumDecimales) & " DESCUENTO (%): " & FormatNumber(entidad.PorDescuento, gNumDecimales)
                    tamLinea = L.MeasureString(lineas, Fuente10)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString(lineas, Fuente10, Brushes.Black, desX + 190 - anchoLinea, yEntero)
                    yEntero += AnchoMaxDatosEmpresa
                    lineas = "BASE IMP."
                    L.DrawString(lineas, Fuente10, Brushes.Black, desX + 80, yEntero)
                    L.DrawString(nombreImpuesto, Fuente10, Brushes.Black, desX + 110, yEntero)
                    lineas = "IMPORTE"
                    L.DrawString(lineas, Fuente10, Brushes.Black, desX + 140, yEntero)
                    lineas = "SUBTOTAL"
                    L.DrawString(lineas, Fuente10, Brushes.Black, desX + 170, yEntero)
                    yEntero += AnchoMaxDatosEmpresa
                    Dim SumaBase As Single = 0
                    tamLinea = L.MeasureString("A", FuenteCourier10)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    Dim yEnteroTot As Integer
                    For Each base As ClassBaseImponible In entidad.ListaBasesImponibles
                        SumaBase += base.Base
                        lineas = FormatNumber(base.Base, gNumDecimales).PadLeft(12, " "c)
                        L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 72, yEntero)
                        lineas = FormatNumber(base.Tipo, gNumDecimales).PadLeft(12, " "c)
                        L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 102, yEntero)
                        lineas = FormatNumber(base.Impuesto, gNumDecimales).PadLeft(12, " "c)
                        L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 132, yEntero)
                        lineas = FormatNumber(base.Subtotal, gNumDecimales).PadLeft(12, " "c)
                        L.DrawString(lineas, FuenteCourier10, Brushes.Black, desX + 162, yEntero)
                        yEntero += AnchoMaxDatosEmpresa
                    Next
                    ' IRPF and TOTAL sit at desY+123, so they follow the half, unlike the fixed Y
                    ' used in A4.
                    yEnteroTot = desY + 123
                    If entidad.PorRetencion > 0 Then
                        Dim cantRetencion As Single = SumaBase * entidad.PorRetencion / 100
                        lineas = "IRPF (" & FormatNumber(entidad.PorRetencion, gNumDecimales) & "%) " & FormatNumber(cantRetencion * -1, gNumDecimales) & " " & gMoneda
                        tamLinea = L.MeasureString(lineas, Fuente10)
                        anchoLinea = CInt(tamLinea.Width)
                        L.DrawString(lineas, Fuente10, Brushes.Black, desX + 120 - anchoLinea, yEnteroTot)
                    End If
                    lineas = "TOTAL " & FormatNumber(entidad.Total, gNumDecimales) & " " & gMoneda
                    tamLinea = L.MeasureString("A", Fuente10)
                    AnchoMaxDatosEmpresa = CInt(tamLinea.Height)
                    tamLinea = L.MeasureString(lineas, Fuente14)
                    anchoLinea = CInt(tamLinea.Width)
                    L.DrawString(lineas, Fuente14, Brushes.Black, desX + 190 - anchoLinea, yEnteroTot)
                End If
                ' A finished copy half ends the sheet. A finished original half moves on to the
                ' copy half at Y 150.
                If isCopia = True Then
                    Exit Do
                Else
                    isCopia = True
                    desY = 150
                End If
            End If
        Loop
        ' Reached only after the copy half finishes. Clears both halves' state so a later print
        ' starts fresh, and returns False to end the print job.
        tamPag = 0
        pagina = 1
        sumaYSigue = False
        notasFIN = False
        sumaImportes = 0

        'COPIA
        tamPagCOPIA = 0
        paginaCOPIA = 1
        sumaYSigueCOPIA = False
        notasFINCOPIA = False
        sumaImportesCOPIA = 0

        isCopia = False
        pNotas = 0
        pNotasCOPIA = 0
        pProteccion = 0
        pProteccionCOPIA = 0
        pDetalle = 0
        pDetalleCOPIA = 0
        transportar = False
        transportarCOPIA = False
        ImprimirFacturaA5 = False
    End Function

End Class
