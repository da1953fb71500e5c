''' <summary>
''' Shows one cash-register closing for a TPV and lets the user mark it as verified. The opening
''' code sets the public fields before the form is shown. Load copies the closing id, TPV and date
''' into a ClassCaja and builds the two unbound grids. CargarDatos then asks that object for
''' movement, sales, purchase and advance-application tables, totals them with DataTable.Compute
''' into labels and grids, and binds the rest. A failed load sets errorCarga, so Shown closes the
''' form. Verification goes through the same ClassCaja, and only a verification made here makes
''' FormClosing refresh an open FormCierresCaja window.
''' </summary>
Public Class FormCierre

    ''' <summary>
    ''' Set by the opening code before the form is shown; Load passes idCierre, idTPV and fecha on
    ''' to cAsociada and uses TPV only in the title.
    ''' </summary>
    Public idCierre As Integer = 0
    Public idTPV As Integer = 0
    Public fecha As Date = Now.ToShortDateString
    Public fondoInicial As Single = 0.0
    Public fondoFinal As Single = 0.0
    Public TPV As String = ""
    ''' <summary>
    ''' Verification state as loaded; it picks the initial label and whether ButtonVerificar shows,
    ''' and this form never writes it.
    ''' </summary>
    Public verificado As Boolean = False

    ''' <summary>
    ''' Holds the dataset that all grids and totals read from; each Obtener call here is followed by
    ''' reading a named table from its dsBD.
    ''' </summary>
    Private cAsociada As New ClassCaja

    ''' <summary>
    ''' Totals shown in the labels; SUM over no matching rows gives DBNull, which leaves the value
    ''' as it was, 0 on the first load.
    ''' </summary>
    Dim importeVentas As Single = 0.0
    Dim importeCompras As Single = 0.0
    Dim importeSaldoFinal As Single = 0.0
    Dim cajaFinal As Single = 0.0
    Dim efectivoEntradas As Single = 0.0
    Dim efectivoSalidas As Single = 0.0
    Dim efectivoSaldo As Single = 0.0

    ''' <summary>
    ''' Each flag is set once its Formatear routine has run, so column hiding and styling are
    ''' applied only on the first bind.
    ''' </summary>
    Private gridVentasFormateada As Boolean = False
    Private gridComprasFormateada As Boolean = False
    Private gridAAFormateada As Boolean = False

    ''' <summary>
    ''' Filled by CargarDatos with one entry per payment method name, holding that method's rounded
    ''' net; Hashtable.Add rejects a repeated name.
    ''' </summary>
    Private listaImportesPorForma As New Collections.Hashtable
    Dim L As String = ""
    Private errorCarga As Boolean = False

    ''' <summary>
    ''' True only after ButtonVerificar succeeds in this form; FormClosing uses it to decide whether
    ''' the closings list needs refreshing.
    ''' </summary>
    Private seVerifico As Boolean = False

    ''' <summary>
    ''' Returns True only if all four cAsociada loads succeed and the per-method loop raises
    ''' nothing; any early exit leaves False, which Load turns into errorCarga.
    ''' </summary>
    Private Function CargarDatos() As Boolean

        Me.Cursor = Cursors.WaitCursor
        CargarDatos = False
        Dim x As Object = Nothing 'Valor devuelto
        Dim resu As Boolean

        If cAsociada.ObtenerMovimientos = True Then

            ' TipoDoc 'F' rows are summed as sales and 'C' rows as purchases, each rounded to
            ' gNumDecimales before display.
            x = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='F'")
            If Not IsDBNull(x) Then importeVentas = Math.Round(CSng(x), gNumDecimales)
            LabelTotalVentas.Text = FormatNumber(importeVentas, gNumDecimales)

            x = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='C'")
            If Not IsDBNull(x) Then importeCompras = Math.Round(CSng(x), gNumDecimales)
            LabelTotalCompras.Text = FormatNumber(importeCompras, gNumDecimales)

            ' The two totals are added as stored, so 150.00 in sales and -40.00 in purchases show
            ' a saldo of 110.00.
            importeSaldoFinal = importeVentas + importeCompras
            LabelSaldo.Text = FormatNumber(importeSaldoFinal, gNumDecimales)

            LabelEfectivoFondo.Text = FormatNumber(fondoInicial, gNumDecimales)
            ' The cash block filters on IdForma=1 alone.
            x = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='F' AND IdForma=1")
            If Not IsDBNull(x) Then efectivoEntradas = Math.Round(CSng(x), gNumDecimales)
            LabelEfectivoEntradas.Text = FormatNumber(efectivoEntradas, gNumDecimales)
            x = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", "TipoDoc='C' AND IdForma=1")
            If Not IsDBNull(x) Then efectivoSalidas = Math.Round(CSng(x), gNumDecimales)
            LabelefectivoSalidas.Text = FormatNumber(efectivoSalidas, gNumDecimales)
            LabelFondoFinal.Text = FormatNumber(fondoFinal, gNumDecimales)
            ' Entries 200, outputs -50, opening fund 100 and closing fund 250 give 200 + (-50) +
            ' 100 - 250 = 0.
            efectivoSaldo = efectivoEntradas + efectivoSalidas + fondoInicial - fondoFinal
            LabelEfectivoSaldo.Text = FormatNumber(efectivoSaldo, gNumDecimales)

            'Resumen por formas de pago
            Dim tablaR As DataGridView = DgvResumen
            Dim nfila As Integer = 0

            Dim kvtp As KeyValuePair(Of Integer, String)
            ' One pass per entry of dicFormas, summing sales and purchases of that method
            ' separately with the same DBNull rule as above.
            For Each kvtp In dicFormas
                Try
                    Dim id As Integer = 0
                    Dim nombre As String = ""

                    Dim vVentas As Single = 0.0
                    Dim vCompras As Single = 0.0
                    Dim vSaldo As Single = 0.0

                    id = kvtp.Key
                    nombre = kvtp.Value

                    x = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", String.Format("TipoDoc='F' AND IdForma={0}", id))
                    If Not IsDBNull(x) Then vVentas = x

                    x = cAsociada.dsBD.Tables("MOVIMIENTOS_CIERRE").Compute("SUM(Importe)", String.Format("TipoDoc='C' AND IdForma={0}", id))
                    If Not IsDBNull(x) Then vCompras = x

                    vSaldo = vVentas + vCompras
                    ' The EFECTIVO method is left out of the summary grid, since cash has its own
                    ' labels, but it still goes into listaImportesPorForma below.
                    If nombre <> "EFECTIVO" Then
                        ' Rows.Add returns the new row's index, used to reach its cells by the
                        ' column names made in CrearGridResumen.
                        nfila = tablaR.Rows.Add
                        Dim filaR As New DataGridViewRow
                        filaR = tablaR.Rows.Item(nfila)
                        filaR.Cells("FORMA").Value = nombre
                        filaR.Cells("VENTAS").Value = FormatNumber(vVentas, gNumDecimales)
                        filaR.Cells("COMPRAS").Value = FormatNumber(vCompras, gNumDecimales)
                        filaR.Cells("SALDO").Value = FormatNumber(vSaldo, gNumDecimales)
                    End If

                    'Guarda para comparar con saldo de cierre por forma de pago
                    vSaldo = Math.Round(vSaldo, gNumDecimales)
                    ' A name already present makes Add throw, which the Catch reports and turns
                    ' into a False return.
                    listaImportesPorForma.Add(nombre, vSaldo)

                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' Leaves with False and skips the document, commission, purchase and advance
                    ' loads.
                    Exit Function
                End Try
            Next

            'Documentos de venta
            resu = cAsociada.ObtenerDocumentosVentas
            ' Each of the three document loads ends the whole load with False if it fails, leaving
            ' the later grids unbound.
            If Not resu Then
                Exit Function
            Else
                DgvVentas.DataSource = cAsociada.dsBD.Tables("V_MOVIMIENTOS_VENTAS")
                If gridVentasFormateada = False Then FormatearGridVentas()
            End If

            'Por comisionista
            If cAsociada.dsBD.Tables("V_MOVIMIENTOS_VENTAS").Rows.Count > 0 Then
                ' Commission rows are built only when there are sales documents, and only for
                ' users in dicUsuariosAcceso whose IdOperario has at least one sale; others get no
                ' row rather than a zero.
                Dim tablaG As DataGridView = DgvComisionista

                Dim kvto As KeyValuePair(Of Integer, String)
                For Each kvto In dicUsuariosAcceso
                    Dim id As Integer = 0
                    Dim nombre As String = ""

                    Dim vImporte As Single = 0.0

                    id = kvto.Key
                    nombre = kvto.Value

                    x = cAsociada.dsBD.Tables("V_MOVIMIENTOS_VENTAS").Compute("SUM(Importe)", String.Format("IdOperario={0}", id))
                    If Not IsDBNull(x) Then
                        vImporte = x
                        nfila = tablaG.Rows.Add
                        Dim filaG As New DataGridViewRow
                        filaG = tablaG.Rows.Item(nfila)
                        filaG.Cells("COMISIONISTA").Value = nombre
                        filaG.Cells("IMPORTE").Value = FormatNumber(vImporte, gNumDecimales)
                    End If
                Next

            End If

            'Compras
            resu = cAsociada.ObtenerDocumentosCompras
            If Not resu Then
                Exit Function
            Else
                DgvCompras.DataSource = cAsociada.dsBD.Tables("V_MOVIMIENTOS_COMPRAS")
                If gridComprasFormateada = False Then FormatearGridCompras()
            End If

            'Anticipos
            resu = cAsociada.ObtenerAplicacionesAnticipo
            If Not resu Then
                Exit Function
            Else
                DgvAA.DataSource = cAsociada.dsBD.Tables("V_APLICACIONES_ANTICIPO")
                If gridAAFormateada = False Then FormatearGridAA()
            End If

            CargarDatos = True
        End If

        Me.Cursor = Cursors.Default

    End Function

    ''' <summary>
    ''' Builds the unbound columns that CargarDatos fills by name; it has to run before CargarDatos
    ''' and only once per form, as Load does.
    ''' </summary>
    Private Sub CrearGridResumen()
        With DgvResumen
            Dim col As DataGridViewTextBoxColumn = Nothing

            col = New DataGridViewTextBoxColumn
            col.Name = "FORMA"
            col.HeaderText = "FORMA"
            .Columns.Add(col)

            col = New DataGridViewTextBoxColumn
            col.Name = "VENTAS"
            col.HeaderText = "VENTAS"
            .Columns.Add(col)

            col = New DataGridViewTextBoxColumn
            col.Name = "COMPRAS"
            col.HeaderText = "COMPRAS"
            .Columns.Add(col)

            col = New DataGridViewTextBoxColumn
            col.Name = "SALDO"
            col.HeaderText = "SALDO"
            .Columns.Add(col)

            .Columns("VENTAS").DefaultCellStyle.Format = "c"
            .Columns("COMPRAS").DefaultCellStyle.Format = "c"
            .Columns("SALDO").DefaultCellStyle.Format = "c"

            .Columns("VENTAS").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("COMPRAS").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("SALDO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        End With
    End Sub
    ''' <summary>
    ''' Builds the commission grid, whose COMISIONISTA and IMPORTE names CargarDatos writes to.
    ''' </summary>
    Private Sub CrearGridComisionistas()
        With DgvComisionista
            Dim col As DataGridViewTextBoxColumn = Nothing

            col = New DataGridViewTextBoxColumn
            col.Name = "COMISIONISTA"
            col.HeaderText = "COMISIONISTA"
            .Columns.Add(col)

            col = New DataGridViewTextBoxColumn
            col.Name = "IMPORTE"
            col.HeaderText = "IMPORTE"
            .Columns.Add(col)

            .Columns("IMPORTE").DefaultCellStyle.Format = "c"
            .Columns("IMPORTE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        End With
    End Sub

    ''' <summary>
    ''' Hides key and code columns of the bound sales view by name, so the view must expose each of
    ''' these columns.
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
    ''' Same for the purchases view, which is expected to carry fewer hidden columns than sales.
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
    ''' Hides the TPV key of the advance-applications view and widens the client column.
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


    Private Sub FormCierre_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Left = 0
        Me.Top = 0

        ' The closing id, TPV and date reach cAsociada before any of its loads run; the date is
        ' cut to its short form, dropping the time that the title still shows.
        cAsociada.idCierre = idCierre
        cAsociada.idTPV = idTPV
        cAsociada.fecha = fecha.ToShortDateString

        LabelTitulo.Text = String.Format("CIERRE DE CAJA EN TPV {0} - {1}", TPV, fecha.ToShortDateString & " " & fecha.ToShortTimeString)

        CrearGridResumen()
        CrearGridComisionistas()
        ' The columns are created first because CargarDatos adds rows by column name.
        If CargarDatos() = False Then errorCarga = True

        LabelVerificado.BackColor = Color.Black
        If verificado = True Then
            LabelVerificado.ForeColor = Color.Lime
            LabelVerificado.Text = "VERIFICADO"
            ButtonVerificar.Visible = False
        Else
            LabelVerificado.ForeColor = Color.Red
            LabelVerificado.Text = "NO VERIFICADO"
            ButtonVerificar.Visible = True
        End If
    End Sub

    Private Sub FormCierre_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' A failed load closes the form as soon as it is first shown.
        If errorCarga = True Then Me.Close()
    End Sub

    Private Sub ButtonVerificar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonVerificar.Click
        Me.Cursor = Cursors.WaitCursor
        ' On failure nothing changes; the label stays red and the button stays visible so the user
        ' can try again.
        If cAsociada.Verificar Then
            LabelVerificado.ForeColor = Color.Lime
            LabelVerificado.Text = "VERIFICADO"
            ButtonVerificar.Visible = False
            seVerifico = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormCierre_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If seVerifico = True Then
            Try
                ' This type is used for the MDI child search.
                Dim frmTipo As Type = GetType(FormCierresCaja)
                ' Takes the first open MDI child of FormMain that is a FormCierresCaja; if none is
                ' open, nothing is refreshed.
                Dim frmC As Form = My.Forms.FormMain.MdiChildren.FirstOrDefault(Function(x) x.GetType Is frmTipo)
                If Not frmC Is Nothing Then
                    CType(frmC, FormCierresCaja).ActualizarDatos()
                End If
            Catch ex As Exception
                ' A failed refresh is reported and logged, but the close goes ahead.
                MsgBox("Error al intentar actualizar el listado de la ventana de cierres de caja.", vbOKOnly Or vbCritical)
                SalvarError("FormCierre->FormCierre_FormClosing->Actualizar ventana cierres" & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

End Class
