' Implements the form that closes a point-of-sale till and prints the closing ticket. On load it
' builds two unbound grids, then CargarDatos totals the movements that ClassCaja fetches into its
' dataset (by document type and payment form) and binds the sales, purchase and
' advance-application tables to grids. The user then types the cash left as float;
' ButtonCalcularSaldo_Click works out the cash to withdraw and enables closing.
' ButtonCerrarCaja_Click passes the totals, the per-form hashtable and the floats to
' ClassCaja.CerrarCaja and, on success, swaps in the print button. Printing joins everything into
' the text field L, which the PrintPage handler draws in one call.
Imports System.Drawing.Printing

Public Class FormCerrarCaja

    ''' <summary>
    ''' Single ClassCaja instance whose dsBD dataset feeds every total, grid and the final close.
    ''' </summary>
    Private cAsociada As New ClassCaja
    ''' <summary>
    ''' Totals kept between loading, cash calculation, closing and printing. Each is rounded to
    ''' gNumDecimales when computed, and stays 0 when its Compute finds no rows.
    ''' </summary>
    Private importeVentas As Single = 0
    Private importeCompras As Single = 0
    Private importeSaldoFinal As Single = 0
    ''' <summary>
    ''' Cash withdrawn at closing. It stays 0 until ButtonCalcularSaldo_Click sets it, and that
    ''' value is what CerrarCaja and the ticket receive.
    ''' </summary>
    Private cajaFinal As Single = 0
    Private efectivoEntradas As Single = 0
    Private efectivoSalidas As Single = 0
    Private efectivoSaldo As Single = 0

    ''' <summary>
    ''' Flags so each bound grid has its columns hidden and formatted only once.
    ''' </summary>
    Private gridVentasFormateada As Boolean = False
    Private gridComprasFormateada As Boolean = False
    Private gridAAFormateada As Boolean = False
    ''' <summary>
    ''' Maps payment-form name to its rounded balance, filled in CargarDatos and passed to
    ''' CerrarCaja. A repeated name makes Add throw, which is caught and ends the load with False.
    ''' </summary>
    Private listaImportesPorForma As New Hashtable
    ''' <summary>
    ''' Ticket text built by ImprimirCierreCaja and drawn by the PrintPage handler, so it must be
    ''' filled before Print is called.
    ''' </summary>
    Private L As String = ""
    ''' <summary>
    ''' Cash float typed by the user for the next session; it becomes gTPVFondo after a successful
    ''' close.
    ''' </summary>
    Private fondoFinal As Single = 0

    ''' <summary>
    ''' Set when loading fails; the Shown handler reads it to close the form, because the form is
    ''' not yet visible during Load.
    ''' </summary>
    Private errorCarga As Boolean = False

    Private Sub FormCerrarCaja_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Resets idCierre and sets the TPV id before any data is requested through cAsociada.
        cAsociada.idCierre = 0
        cAsociada.idTPV = puestoIdTPV

        Me.Left = 0
        Me.Top = 0

        ' The print button takes the close button's position, because the close handler hides one
        ' and shows the other.
        ButtonImprimir.Left = ButtonCerrarCaja.Left

        Dim titulo As String = ""
        Dim sFechaHora As String = Now.ToShortDateString & " " & Now.ToShortTimeString

        titulo = String.Format("CIERRE DE CAJA EN TPV {0} - {1}", gTPVnombre, sFechaHora)
        LabelTitulo.Text = titulo

        ' The unbound grids need their named columns before CargarDatos adds rows by column name.
        Call CrearGridResumen()
        Call CrearGridComisionistas()

        If Not CargarDatos() Then
            errorCarga = True
        End If

    End Sub

    ''' <summary>
    ''' Returns True only if the movements and all three document queries succeed. Any earlier False
    ''' leaves errorCarga set, so the form closes when shown.
    ''' </summary>
    Private Function CargarDatos() As Boolean
        Dim bResultado As Boolean = False
        Dim importeTotal As Object = Nothing
        Dim forma As Integer = 0

        Me.Cursor = Cursors.WaitCursor

        '*** RESUMEN ***
        '   totales ventas, compras, saldo
        If cAsociada.ObtenerMovimientos() Then
            'Ventas
            importeTotal = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='F'")
            If Not IsDBNull(importeTotal) Then importeVentas = Math.Round(CSng(importeTotal), gNumDecimales)
            LabelTotalVentas.Text = FormatNumber(importeVentas, gNumDecimales)
            'Compras
            importeTotal = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='C'")
            If Not IsDBNull(importeTotal) Then importeCompras = Math.Round(CSng(importeTotal), gNumDecimales)
            LabelTotalCompras.Text = FormatNumber(importeCompras, gNumDecimales)
            'Saldo
            importeSaldoFinal = importeVentas + importeCompras
            LabelSaldo.Text = FormatNumber(importeSaldoFinal, gNumDecimales)
            'Efectivo
            LabelEfectivoFondo.Text = FormatNumber(gTPVFondo, gNumDecimales)
            'efectivo entradas
            importeTotal = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='F' AND IdForma=1")
            If Not IsDBNull(importeTotal) Then efectivoEntradas = Math.Round(CSng(importeTotal), gNumDecimales)
            LabelEfectivoEntradas.Text = FormatNumber(efectivoEntradas, gNumDecimales)
            'efectivo salidas
            importeTotal = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='C' AND IdForma=1")
            If Not IsDBNull(importeTotal) Then efectivoSalidas = Math.Round(CSng(importeTotal), gNumDecimales)
            LabelefectivoSalidas.Text = FormatNumber(efectivoSalidas, gNumDecimales)
            'efectivo saldo final
            efectivoSaldo = gTPVFondo + efectivoEntradas + efectivoSalidas
            LabelEfectivoSaldo.Text = FormatNumber(efectivoSaldo, gNumDecimales)

            'por formas                         ventas,compras,diferencias
            Dim filaGrid As Integer = 0
            Dim sForma As String = ""

            With DgvResumen

                ' Adds one row per payment form to the grid, except the one named "EFECTIVO",
                ' whose figures are in the labels above. Every form, cash included, goes into
                ' listaImportesPorForma.
                For Each detalle As KeyValuePair(Of Integer, String) In dicFormas
                    Try
                        forma = 0
                        sForma = ""

                        Dim ventasPorForma As Single = 0
                        Dim comprasPorForma As Single = 0
                        Dim saldoPorForma As Single = 0

                        forma = detalle.Key
                        sForma = detalle.Value

                        'ventas formas
                        importeTotal = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", String.Format("TipoDoc='F' AND IdForma={0}", forma))
                        If Not IsDBNull(importeTotal) Then
                            ' Per-form amounts are not rounded here; FormatNumber rounds only the
                            ' displayed text, and the rounded saldo goes into the hashtable.
                            ventasPorForma = CSng(importeTotal)
                        End If
                        'Compras formas 
                        importeTotal = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", String.Format("TipoDoc='C' AND IdForma={0}", forma))
                        If Not IsDBNull(importeTotal) Then
                            comprasPorForma = CSng(importeTotal)
                        End If

                        saldoPorForma = ventasPorForma + comprasPorForma
                        'Si no es efectivo muestro en el grid
                        If sForma <> "EFECTIVO" Then
                            ' Rows.Add returns the new row's index, which is used to reach that
                            ' row and fill its cells by column name.
                            filaGrid = .Rows.Add
                            Dim Fila As New DataGridViewRow
                            Fila = .Rows(filaGrid)
                            Fila.Cells("FORMA").Value = sForma
                            Fila.Cells("VENTAS").Value = FormatNumber(ventasPorForma, gNumDecimales)
                            Fila.Cells("COMPRAS").Value = FormatNumber(comprasPorForma, gNumDecimales)
                            Fila.Cells("SALDO").Value = FormatNumber(saldoPorForma, gNumDecimales)
                        End If

                        saldoPorForma = Math.Round(saldoPorForma, gNumDecimales)
                        listaImportesPorForma.Add(sForma, saldoPorForma)
                    Catch ex As Exception
                        ' Any failure for one form stops the whole load, with the message shown.
                        MsgBox(ex.Message)
                        Return False
                    End Try
                Next
            End With

            '*** VENTAS ***
            If cAsociada.ObtenerDocumentosVentas Then
                DgvVentas.DataSource = cAsociada.dsBD.Tables("V_MOVIMIENTOS_VENTAS")
                If Not gridVentasFormateada Then
                    FormatearGridVentas()
                End If

                'ahora vamos por el resumen de comisionistas
                If cAsociada.dsBD.Tables("V_MOVIMIENTOS_VENTAS").Rows.Count > 0 Then
                    With DgvComisionista
                        For Each detalle As KeyValuePair(Of Integer, String) In dicUsuariosAcceso
                            Dim idoperario As Integer = 0
                            Dim nombreoperario As String = ""
                            Dim importeOperario As Single = 0

                            idoperario = detalle.Key
                            nombreoperario = detalle.Value

                            ' Operators with no matching sales get DBNull from Compute and
                            ' therefore no grid row, so the grid lists only operators who sold
                            ' something.
                            importeTotal = cAsociada.dsBD.Tables("V_MOVIMIENTOS_VENTAS").Compute("SUM(Importe)", String.Format("IdOperario={0}", idoperario))
                            If Not IsDBNull(importeTotal) Then
                                importeOperario = CSng(importeTotal)
                                filaGrid = .Rows.Add
                                Dim Fila As New DataGridViewRow
                                Fila = .Rows(filaGrid)

                                Fila.Cells("COMISIONISTA").Value = nombreoperario
                                Fila.Cells("IMPORTE").Value = FormatNumber(importeOperario, gNumDecimales)
                            End If
                        Next
                    End With
                End If

            Else
                ' Returning here leaves the compras and anticipo grids unbound, and the load
                ' counts as failed.
                Return bResultado
            End If

            '*** COMPRAS ***
            If cAsociada.ObtenerDocumentosCompras Then
                DgvCompras.DataSource = cAsociada.dsBD.Tables("V_MOVIMIENTOS_COMPRAS")
                If Not gridComprasFormateada Then
                    FormatearGridCompras()
                End If
            Else
                Return bResultado
            End If

            '*** A. ANTICIPOS ***
            If cAsociada.ObtenerAplicacionesAnticipo Then
                DgvAA.DataSource = cAsociada.dsBD.Tables("V_APLICACIONES_ANTICIPO")
                If Not gridAAFormateada Then
                    FormatearGridAA()
                End If
            Else
                Return bResultado
            End If

            bResultado = True
        End If
        ' The cursor is reset only on this path; the early returns above leave before reaching it.
        Me.Cursor = Cursors.Default

        Return bResultado
    End Function

    ''' <summary>
    ''' Builds the per-form summary grid. The "c" currency format acts only on numeric cell values,
    ''' and CargarDatos stores text already made by FormatNumber.
    ''' </summary>
    Private Sub CrearGridResumen()

        With DgvResumen
            Dim colResumen As DataGridViewTextBoxColumn = Nothing

            colResumen = New DataGridViewTextBoxColumn
            colResumen.Name = "FORMA"
            colResumen.HeaderText = "FORMA"
            .Columns.Add(colResumen)

            colResumen = New DataGridViewTextBoxColumn
            colResumen.Name = "VENTAS"
            colResumen.HeaderText = "VENTAS"
            .Columns.Add(colResumen)


            colResumen = New DataGridViewTextBoxColumn
            colResumen.Name = "COMPRAS"
            colResumen.HeaderText = "COMPRAS"
            .Columns.Add(colResumen)

            colResumen = New DataGridViewTextBoxColumn
            colResumen.Name = "SALDO"
            colResumen.HeaderText = "SALDO"
            .Columns.Add(colResumen)

            .Columns("VENTAS").DefaultCellStyle.Format = "c"
            .Columns("COMPRAS").DefaultCellStyle.Format = "c"
            .Columns("SALDO").DefaultCellStyle.Format = "c"

            .Columns("VENTAS").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("COMPRAS").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("SALDO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        End With
    End Sub

    ''' <summary>
    ''' Builds the operator totals grid, read back when printing the "POR OPERARIOS" section.
    ''' </summary>
    Private Sub CrearGridComisionistas()
        With DgvComisionista
            Dim colResumen As DataGridViewTextBoxColumn = Nothing

            colResumen = New DataGridViewTextBoxColumn
            colResumen.Name = "COMISIONISTA"
            colResumen.HeaderText = "COMISIONISTA"
            .Columns.Add(colResumen)

            colResumen = New DataGridViewTextBoxColumn
            colResumen.Name = "IMPORTE"
            colResumen.HeaderText = "IMPORTE"
            .Columns.Add(colResumen)

            .Columns("IMPORTE").DefaultCellStyle.Format = "c"
            .Columns("IMPORTE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
    End Sub

    ''' <summary>
    ''' Hides the key and code columns of the bound sales table; the column names must exist in
    ''' V_MOVIMIENTOS_VENTAS or the indexer fails.
    ''' </summary>
    Private Sub FormatearGridVentas()
        With DgvVentas
            .Columns("IdCierre").Visible = False
            .Columns("IdOperario").Visible = False
            .Columns("IdTPV").Visible = False
            .Columns("Fecha").Visible = False
            .Columns("CC").Visible = False
            .Columns("IdForma").Visible = False
            .Columns("EsAnticipo").Visible = False
            .Columns("Id").Visible = False
            .Columns("TipoDoc").Visible = False

            .Columns("Importe").DefaultCellStyle.Format = "c"
            .Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        gridVentasFormateada = True
    End Sub

    ''' <summary>
    ''' Same as the sales grid for V_MOVIMIENTOS_COMPRAS, which has fewer columns to hide.
    ''' </summary>
    Private Sub FormatearGridCompras()
        With DgvCompras
            .Columns("IdCierre").Visible = False
            .Columns("IdTPV").Visible = False
            .Columns("CC").Visible = False
            .Columns("IdForma").Visible = False
            .Columns("Id").Visible = False
            .Columns("TipoDoc").Visible = False

            .Columns("Importe").DefaultCellStyle.Format = "c"
            .Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        gridComprasFormateada = True
    End Sub

    ''' <summary>
    ''' Formats the advance-applications grid bound to V_APLICACIONES_ANTICIPO.
    ''' </summary>
    Private Sub FormatearGridAA()
        With DgvAA
            .Columns("TPVId").Visible = False
            .Columns("Cliente").Width = 300

            .Columns("Importe").DefaultCellStyle.Format = "c"
            .Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        gridAAFormateada = True
    End Sub

    ''' <summary>
    ''' Needs confirmation and at least one pending movement before asking ClassCaja to close.
    ''' </summary>
    Private Sub ButtonCerrarCaja_Click(sender As Object, e As EventArgs) Handles ButtonCerrarCaja.Click
        If MessageBox.Show("¿Desea cerrar la caja?", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        If cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Rows.Count = 0 Then
            MsgBox("NO HAY MOVIMIENTOS PENDIENTES DE CERRAR", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The cash figures sent are the ones fixed by ButtonCalcularSaldo_Click. On success the
        ' close button is replaced by the print button, so the same session cannot be closed twice
        ' from this form.
        If cAsociada.CerrarCaja(importeVentas, importeCompras, cajaFinal, listaImportesPorForma, gTPVFondo, fondoFinal) Then
            ButtonCerrarCaja.Visible = False
            ButtonImprimir.Visible = True
            LabelCajaCerrada.Visible = True
            'Actualizo el fondo de la caja
            gTPVFondo = fondoFinal
        Else
            MsgBox("HA OCURRIDO UN ERROR AL CERRAR LA CAJA", MsgBoxStyle.Critical)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButtonCencelar_Click(sender As Object, e As EventArgs) Handles ButtonCencelar.Click
        Me.Close()
    End Sub

    Private Sub ButtonImprimir_Click(sender As Object, e As EventArgs) Handles ButtonImprimir.Click
        Call ImprimirCierreCaja()
    End Sub

    Private Sub ImprimirCierreCaja()
        Dim valor As String = ""
        Dim anchoCaracteres As Integer = 40
        Dim lineaGuiones As String = ""

        ' The ticket width in characters comes from configuration when it is numeric; otherwise it
        ' stays at 40.
        valor = pConfiguracion.Vertical("ANCHO EN CARACTERES CIERRE DE CAJA", False)
        If Not String.IsNullOrEmpty(valor) Then
            If IsNumeric(valor) Then
                anchoCaracteres = CInt(valor)
            End If
        End If

        lineaGuiones = New String("-"c, anchoCaracteres)

        Dim k As Integer = 0
        ' Picks the installed printer whose name equals the station's ticket printer. If none
        ' matches, PDcierreCaja keeps its previous printer.
        For k = 0 To PrinterSettings.InstalledPrinters.Count - 1
            If PrinterSettings.InstalledPrinters.Item(k).ToString = puestoImpresoraTickets Then
                PDcierreCaja.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters.Item(k).ToString
                Exit For
            End If
        Next

        Dim datoTitulo As String = ""
        Dim datoCantidad As String = ""

        L = vbCrLf & vbCrLf
        L &= "CIERRE DE CAJA" & vbCrLf
        L &= lineaGuiones & vbCrLf
        L &= "FECHA-HORA: " & Now.ToString & vbCrLf
        L &= "NÚMERO: " & cAsociada.numeroCajaTxt & vbCrLf
        L &= "TPV: " & gTPVnombre & vbCrLf
        L &= "OPERARIO: " & UsuarioApp.Nombre & vbCrLf

        'RESUMEN
        L &= vbCrLf & vbCrLf
        L &= "RESUMEN" & vbCrLf
        L &= lineaGuiones & vbCrLf

        datoTitulo = "TOTAL VENTAS: "
        datoCantidad = FormatNumber(importeVentas, gNumDecimales)
        ' Right-aligns the amount by padding with spaces to the full width. Example: width 40,
        ' "TOTAL VENTAS: " is 14 chars, "1.234,50" is 8, so 18 spaces.
        L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf

        datoTitulo = "TOTAL COMPRAS: "
        datoCantidad = FormatNumber(importeCompras, gNumDecimales)
        L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf

        'EFECTIVO
        L &= vbCrLf & vbCrLf
        L &= "CAJA (EFECTIVO)" & vbCrLf
        L &= lineaGuiones & vbCrLf

        datoTitulo = "FONDO INICIAL EFECTIVO: "
        ' Takes the float label's text, set during load from gTPVFondo before any close changed
        ' it, so the ticket shows the opening float.
        datoCantidad = LabelEfectivoFondo.Text
        L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf

        datoTitulo = "FONDO FINAL EFECTIVO: "
        datoCantidad = FormatNumber(fondoFinal, gNumDecimales)
        L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf

        datoTitulo = "TOTAL EFECTIVO: "
        datoCantidad = FormatNumber(cajaFinal, gNumDecimales)
        L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf

        'POR FORMAS
        L &= vbCrLf & vbCrLf
        L &= "POR FORMAS:" & vbCrLf
        L &= lineaGuiones & vbCrLf

        ' Prints each payment form except cash, read back from the summary grid as
        ' already-formatted text.
        For Each dr As DataGridViewRow In DgvResumen.Rows
            datoTitulo = CStr(dr.Cells("FORMA").Value)
            datoCantidad = CStr(dr.Cells("SALDO").Value)
            ' Cuts the name so that name plus amount fit the width, which keeps the padding count
            ' from going below zero.
            If datoTitulo.Length > (anchoCaracteres - datoCantidad.Length) Then
                datoTitulo = Mid(datoTitulo, 1, (anchoCaracteres - datoCantidad.Length))
            End If
            L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf
        Next

        'COMISIONISTAS (OPERARIOS)
        Dim mostrarFacturadoOperarios As Boolean = True

        ' A configuration value of exactly "1" hides the operator section; any other value or none
        ' shows it.
        valor = pConfiguracion.Vertical("OCULTAR FACTURADO POR OPERARIOS", False)
        If Not String.IsNullOrEmpty(valor) Then
            If valor = "1" Then
                mostrarFacturadoOperarios = False
            End If
        End If
        If mostrarFacturadoOperarios Then
            L &= vbCrLf & vbCrLf
            L &= "POR OPERARIOS:" & vbCrLf
            L &= lineaGuiones & vbCrLf

            For Each dr As DataGridViewRow In DgvComisionista.Rows
                datoTitulo = CStr(dr.Cells("COMISIONISTA").Value)
                datoCantidad = CStr(dr.Cells("IMPORTE").Value)

                If datoTitulo.Length > (anchoCaracteres - datoCantidad.Length) Then
                    datoTitulo = Mid(datoTitulo, 1, (anchoCaracteres - datoCantidad.Length))
                End If

                L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf
            Next
        End If

        'CLIENTES (TITULARES)
        Dim mostrarFacturadoClientes As Boolean = True

        ' A configuration value of exactly "1" hides the customer section.
        valor = pConfiguracion.Vertical("OCULTAR FACTURADO A CLIENTES", False)
        If Not String.IsNullOrEmpty(valor) Then
            If valor = "1" Then
                mostrarFacturadoClientes = False
            End If
        End If

        If mostrarFacturadoClientes Then
            If DgvVentas.Rows.Count > 0 Then
                L &= vbCrLf & vbCrLf
                L &= "POR CLIENTES:" & vbCrLf
                L &= lineaGuiones & vbCrLf

                For Each dr As DataGridViewRow In DgvVentas.Rows
                    ' Each sale line shows at most 26 characters of the holder, then the amount
                    ' plus the first 4 letters of its payment form.
                    datoTitulo = Mid(CStr(dr.Cells("Titular").Value), 1, 26)
                    datoCantidad = FormatNumber(CStr(dr.Cells("Importe").Value), gNumDecimales) & " " & Mid(CStr(dr.Cells("Forma").Value), 1, 4)

                    If datoTitulo.Length > (anchoCaracteres - datoCantidad.Length) Then
                        datoTitulo = Mid(datoTitulo, 1, (anchoCaracteres - datoCantidad.Length))
                    End If

                    L &= datoTitulo & Space(anchoCaracteres - datoTitulo.Length - datoCantidad.Length) & datoCantidad & vbCrLf
                Next
            End If
        End If

        ' Print raises PrintPage, which draws the whole of L on one page.
        PDcierreCaja.Print()
        Application.DoEvents()
    End Sub

    Private Sub PDcierreCaja_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PDcierreCaja.PrintPage

        ' A monospaced font keeps the space-padded columns lined up.
        Dim fuente As New Font("COURIER NEW", 12, FontStyle.Bold)
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim valor As String = ""

        ' X and Y offsets come from configuration as integers and are passed straight to
        ' DrawString as the drawing origin.
        valor = pConfiguracion.Vertical("X MM ARQUEO DE CAJA", False)
        If Not String.IsNullOrEmpty(valor) Then
            If IsNumeric(valor) Then
                x = CInt(valor)
            End If
        End If

        valor = pConfiguracion.Vertical("Y MM ARQUEO DE CAJA", False)
        If Not String.IsNullOrEmpty(valor) Then
            If IsNumeric(valor) Then
                y = CInt(valor)
            End If
        End If

        ' With no X offset, a 9-point font is used instead of 12. The first font is disposed
        ' before it is replaced.
        If x = 0 Then
            fuente.Dispose()
            fuente = New Font("COURIER NEW", 9, FontStyle.Bold)
        End If

        e.Graphics.DrawString(L, fuente, Brushes.Black, x, y)
        fuente.Dispose()

    End Sub

    ''' <summary>
    ''' Parses the float the user wants to leave in the till, checks it against the expected cash,
    ''' computes the cash to withdraw and locks the input. It is the step that enables the close
    ''' button.
    ''' </summary>
    Private Sub ButtonCalcularSaldo_Click(sender As Object, e As EventArgs) Handles ButtonCalcularSaldo.Click

        Dim sFondoFinal As String = TextBoxFondo.Text
        If sFondoFinal.Trim.Length = 0 Then
            MsgBox("NO HA INDICADO EL FONDO EN EFECTIVO FINAL", MsgBoxStyle.Exclamation)
            TextBoxFondo.Focus()
            Exit Sub
        End If

        ' Turns any dot into a comma before parsing with the current culture, so "50.25" is read
        ' as 50,25 where the comma is the decimal separator.
        sFondoFinal = sFondoFinal.Replace(".", ",")
        If Not Single.TryParse(sFondoFinal, fondoFinal) Then
            MsgBox("EL IMPORTE DEL FONDO FINAL EN EFECTIVO NO ES VÁLIDO", MsgBoxStyle.Exclamation)
            TextBoxFondo.Focus()
            Exit Sub
        End If
        fondoFinal = Math.Round(fondoFinal, gNumDecimales)

        Dim resp As DialogResult
        ' A float above the expected cash is allowed only after the user confirms it.
        If fondoFinal > Math.Round(efectivoSaldo, gNumDecimales) Then
            resp = MessageBox.Show("EL IMPORTE DEL FONDO FINAL EN EFECTIVO ES SUPERIOR AL EFECTIVO EN CAJA" & vbCrLf & "¿Desea continuar de todas formas?", "Asignando fondo de caja", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If resp = DialogResult.No Then
                TextBoxFondo.Focus()
                Exit Sub
            End If
        End If

        'CAJA FINAL
        importeVentas = Math.Round(importeVentas, gNumDecimales)
        importeCompras = Math.Round(importeCompras, gNumDecimales)
        importeSaldoFinal = Math.Round(importeSaldoFinal, gNumDecimales)

        ' Cash to withdraw = entries + exits + opening float - final float. Example: 250 + (-40) +
        ' 100 - 60 = 250.
        cajaFinal = efectivoEntradas + efectivoSalidas + gTPVFondo - fondoFinal
        cajaFinal = Math.Round(cajaFinal, gNumDecimales)

        ' Hides the calculate button and makes the box read-only, so the figures sent to
        ' CerrarCaja cannot change afterwards.
        ButtonCalcularSaldo.Visible = False
        TextBoxFondo.ReadOnly = True
        TextBoxFondo.BackColor = Color.FromArgb(255, 255, 128)
        TextBoxFondo.TextAlign = HorizontalAlignment.Right
        TextBoxFondo.Text = FormatNumber(fondoFinal, gNumDecimales)

        ' The cash label now shows the withdrawal amount instead of the expected cash in the till.
        LabelEfectivoSaldo.Text = FormatNumber(cajaFinal, gNumDecimales)
        ButtonCerrarCaja.Enabled = True
        ButtonCerrarCaja.Focus()
    End Sub

    Private Sub TextBoxFondo_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxFondo.KeyUp
        'si es RETURN simulamos una pulsacion en CALCULAR SALDO
        If e.KeyCode = Keys.Enter Then
            ButtonCalcularSaldo.PerformClick()
        End If
    End Sub

    Private Sub FormCerrarCaja_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Closes the form when CargarDatos failed during Load.
        If errorCarga Then
            Me.Close()
        End If
    End Sub
End Class
