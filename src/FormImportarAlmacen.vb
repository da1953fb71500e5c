''' <summary>
''' Lets the user pick an Excel workbook and sheet, map the sheet's column headers onto a fixed list
''' of warehouse fields in DgvGmp, and then replace the ALMACEN table with one record per sheet row.
''' Control runs in order: the workbook button stores the path, the sheet button loads the rows into
''' tExcel through ClassImportar and captures its headers, double-clicks on the mapping column fill
''' in headers, and the import button validates, empties the table and inserts. Every step reports
''' through the shared LabelMensajin, which Timer1 hides unless MensajinFijo pins it.
''' </summary>
Public Class FormImportarAlmacen

    Private ReadOnly cAsociada As New ClassImportar
    Private tExcel As DataTable
    Private nombreExcel As String = ""
    Private listaEncabezadosExcel As List(Of String)
    ''' <summary>
    ''' Pin flag for the status label: while True, Mensajin does not start Timer1 and ParaMensajin
    ''' does nothing, so neither a tick nor a click can hide a progress message.
    ''' </summary>
    Private _MensajinFijo As Boolean = False
    Private Property MensajinFijo As Boolean
        Get
            Return _MensajinFijo
        End Get
        Set(ByVal value As Boolean)
            _MensajinFijo = value
        End Set
    End Property

    ''' <summary>
    ''' The first tick after a message hides it, because ParaMensajin also disables the timer.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ParaMensajin()
    End Sub

    ''' <summary>
    ''' Any colour code other than "R" shows green-yellow, so the "V" used by the import is simply
    ''' the non-error case.
    ''' </summary>
    Private Sub Mensajin(ByVal texto As String, ByVal queColor As String)
        If queColor = "R" Then
            LabelMensajin.ForeColor = Color.Red
        Else
            LabelMensajin.ForeColor = Color.GreenYellow
        End If
        LabelMensajin.Text = texto
        LabelMensajin.Visible = True
        LabelMensajin.BringToFront()

        If Not MensajinFijo Then Timer1.Enabled = True

    End Sub
    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        ParaMensajin()
    End Sub
    ''' <summary>
    ''' Both the timer and a click on the label go through here, so a pinned message survives both
    ''' until MensajinFijo is set back to False.
    ''' </summary>
    Private Sub ParaMensajin()
        If Not MensajinFijo Then
            Timer1.Enabled = False
            LabelMensajin.Text = ""
            LabelMensajin.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Puts the form at the top-left corner, blanks the workbook and sheet labels, and builds the
    ''' mapping grid before any button can be used.
    ''' </summary>
    Private Sub FormImportarClientes_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Location = New Point(0, 0)
        LabelExcel.Text = ""
        LabelHoja.Text = ""
        CrearColumnasDgvGmp()

    End Sub
    ''' <summary>
    ''' Builds four columns, of which only the first ("BRINOLIX") and the last ("EXCEL") have names,
    ''' because ButtonImportar_Click reads cells by those names. The EXCEL column ends up at index
    ''' 3, which DgvGmp_CellDoubleClick checks for. The seven rows are the target fields, and the
    ''' lengths 16 and 50 shown for Codigo and Descripcion match the Mid truncation applied during
    ''' import.
    ''' </summary>
    Private Sub CrearColumnasDgvGmp()

        Dim col As DataGridViewColumn

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "BRINOLIX"
            .HeaderText = "Campo BBDD BrinoLix"
            .Width = 200
            .ValueType = System.Type.GetType("System.String")
        End With
        DgvGmp.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .HeaderText = "Tipo"
            .Width = 100
            .ValueType = System.Type.GetType("System.String")
        End With
        DgvGmp.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .HeaderText = "longitud"
            .Width = 100
            .ValueType = System.Type.GetType("System.String")
        End With
        DgvGmp.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "EXCEL"
            .HeaderText = "Columna Excel"
            .Width = 200
            .ValueType = System.Type.GetType("System.String")
        End With
        DgvGmp.Columns.Add(col)

        'Código			Descripcion			Stock		PVP			PC			Impuesto venta			Impuesto compra

        Dim fila As String() = {"Codigo", "TEXT", "16", ""}
        DgvGmp.Rows.Add(fila)
        fila = {"Descripcion", "TEXT", "50", ""}
        DgvGmp.Rows.Add(fila)
        fila = {"Stock", "NUMERO", "DECIMAL", ""}
        DgvGmp.Rows.Add(fila)
        fila = {"PVP", "NUMERO", "DECIMAL", ""}
        DgvGmp.Rows.Add(fila)
        fila = {"PC", "NUMERO", "DECIMAL", ""}
        DgvGmp.Rows.Add(fila)
        fila = {"Impuesto venta", "NUMERO", "DECIMAL", ""}
        DgvGmp.Rows.Add(fila)
        fila = {"Impuesto compra", "NUMERO", "DECIMAL", ""}
        DgvGmp.Rows.Add(fila)

        'Establecemos el estilo a todas las columnas menos la que se puede editar
        For Each c As DataGridViewColumn In DgvGmp.Columns
            ' The EXCEL column stays editable, so a header can be typed directly as well as picked
            ' by double-click; either way, the cell text is later used verbatim as a column name
            ' of tExcel.
            If c.Name <> "EXCEL" Then
                c.DefaultCellStyle.BackColor = Color.LightYellow
                c.ReadOnly = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' The button is disabled while the dialog is open. A cancelled dialog keeps the previous path,
    ''' and only an accepted one enables sheet selection.
    ''' </summary>
    Private Sub ButtonSeleccionarExcel_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarExcel.Click
        Me.Cursor = Cursors.WaitCursor
        ButtonSeleccionarExcel.Enabled = False
        Dim openFd As New OpenFileDialog
        openFd.Filter = "Excel | *.xls;*.xlsx"
        openFd.Title = "Seleccionar archivo"
        If openFd.ShowDialog() = DialogResult.OK Then
            nombreExcel = openFd.FileName
            ButtonSeleccionarHoja.Enabled = True
            LabelExcel.Text = nombreExcel
        End If
        openFd.Dispose()
        ButtonSeleccionarExcel.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Gets the sheet names from ClassImportar and shows them in FormSeleccionador, then loads the
    ''' chosen sheet into tExcel. Its column names become the choices for the mapping grid. Each
    ''' exit path resets the cursor.
    ''' </summary>
    Private Sub ButtonSeleccionarHoja_Click(sender As Object, e As EventArgs) Handles ButtonSeleccionarHoja.Click

        Me.Cursor = Cursors.WaitCursor
        If Not String.IsNullOrEmpty(nombreExcel) Then
            Dim listaHojas As List(Of String) = cAsociada.SeleccionarExcel(nombreExcel)
            If listaHojas Is Nothing Then
                Mensajin("NO SE HA OBTENIDO LA RELACIÓN DE HOJAS DEL EXCEL SELECCIONADO", "R")
                ButtonSeleccionarExcel.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Dim nombreHoja As String

            Dim f As New FormSeleccionador
            f.modo = "LISTA"
            f.listaItems = listaHojas
            f.titulo = "Seleccione hoja"
            f.ShowDialog()
            If String.IsNullOrEmpty(f.seleccionado) Then
                Mensajin("NO SE HA SELECCIONADO LA HOJA DEL EXCEL", "R")
                f.Dispose()
                ButtonSeleccionarExcel.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                nombreHoja = f.seleccionado
            End If
            f.Dispose()

            LabelHoja.Text = nombreHoja

            ' The empty table is replaced at once by the one ObtenerDatosExcel returns.
            tExcel = New DataTable
            tExcel = cAsociada.ObtenerDatosExcel(nombreExcel, nombreHoja)
            ' Import is disabled before the outcome is known, so a Nothing result or an empty
            ' sheet leaves it off. Only a sheet with rows and at least one header enables it
            ' again.
            ButtonImportar.Enabled = False
            If tExcel IsNot Nothing Then
                If tExcel.Rows.Count = 0 Then
                    Mensajin("EXCEL SIN REGISTROS", "R")
                    tExcel = Nothing
                    ButtonSeleccionarExcel.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    listaEncabezadosExcel = New List(Of String)
                    For Each c As DataColumn In tExcel.Columns
                        listaEncabezadosExcel.Add(c.ColumnName)
                    Next
                    If listaEncabezadosExcel.Count > 0 Then
                        ButtonImportar.Enabled = True
                    End If
                End If
            End If
        Else
            Mensajin("NO HAY LIBRO EXCEL SELECCIONADO", "R")
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Header and row-header double-clicks arrive with index -1 and are ignored. After a
    ''' double-click, CurrentCell is the clicked cell, so the chosen header lands in that row's
    ''' EXCEL cell. A cancelled chooser leaves the cell unchanged.
    ''' </summary>
    Private Sub DgvGmp_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvGmp.CellDoubleClick
        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            If e.ColumnIndex = 3 Then
                If listaEncabezadosExcel Is Nothing Then
                    Mensajin("NO PARECE QUE HAYA SELECCIONADO UNA HOJA DE EXCEL", "R")
                    Exit Sub
                End If
                If listaEncabezadosExcel.Count > 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim f As New FormSeleccionador
                    f.modo = "LISTA"
                    f.listaItems = listaEncabezadosExcel
                    f.titulo = "Seleccione campo"
                    f.ShowDialog()
                    If Not String.IsNullOrEmpty(f.seleccionado) Then
                        DgvGmp.CurrentCell.Value = f.seleccionado
                    End If
                    f.Dispose()
                    Me.Cursor = Cursors.Default
                Else
                    Mensajin("LA HOJA DE EXCEL NO TIENE ENCABEZADOS", "R")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' First checks that both Codigo and Descripcion are mapped, exiting on the first one that is
    ''' not. It then confirms with the user, empties ALMACEN, builds a field-to-header map and
    ''' inserts the sheet rows one by one, stopping at the first failed insert.
    ''' </summary>
    Private Sub ButtonImportar_Click(sender As Object, e As EventArgs) Handles ButtonImportar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim huboMinimo As Boolean = False
        For Each r As DataGridViewRow In DgvGmp.Rows
            ' Cells not yet mapped still hold the "" they were created with, so they read as empty
            ' strings.
            Dim campoBrinoLix As String = r.Cells("BRINOLIX").Value
            Dim campoAsociadoExcel As String = r.Cells("EXCEL").Value
            If campoBrinoLix = "Codigo" Or campoBrinoLix = "Descripcion" Then 'Vendrían a ser los campos obligatorios
                If String.IsNullOrEmpty(campoAsociadoExcel) Then
                    Mensajin($"NO HA ASOCIADO EL CAMPO OBLIGATORIO {campoBrinoLix}", "R")
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    huboMinimo = True
                End If
            End If
        Next

        If huboMinimo Then

            ' The message is pinned before the confirmation box opens, so it stays visible behind
            ' the dialog.
            MensajinFijo = True
            Mensajin("PROCESO DE IMPORTACIÓN EN CURSO. ESPERE...", "V")

            If MessageBox.Show($"Se informa de que la tabla ALMACÉN será vaciada.{vbNewLine}¿Desea continuar?", "Importación de datos", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                MensajinFijo = False
                Mensajin("PROCESO DE IMPORTACIÓN ABORTADO", "V")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ButtonImportar.Enabled = False

            ' The table is emptied before any insert. If an insert later fails, ALMACEN holds only
            ' the rows inserted up to that point.
            If Not cAsociada.VaciarTabla("ALMACEN") Then
                MensajinFijo = False
                Mensajin("NO SE HA PODIDO VACIAR LA TABLA DE ALMACÉN", "R")
                ButtonImportar.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' The keys are the BRINOLIX names added in CrearColumnasDgvGmp. Each lookup below
            ' must spell them exactly, because a Hashtable returns Nothing for a missing key,
            ' which reads as an unmapped field.
            Dim COL As New Collections.Hashtable

            ' One key per grid row. An unmapped field maps to "", which the checks below treat as
            ' "not imported".
            For Each r As DataGridViewRow In DgvGmp.Rows
                Dim campoBrinoLix As String = r.Cells("BRINOLIX").Value
                Dim campoAsociadoExcel As String = r.Cells("EXCEL").Value
                COL.Add(campoBrinoLix, campoAsociadoExcel)
            Next

            ' A single ClassAlmacen is reused for every row. The numeric fields are reset to 0 on
            ' each pass, so an unmapped or unparsable value is stored as 0. Codigo and Descripcion
            ' need no reset, because a row without them is skipped before insert.
            Dim almacen As New ClassAlmacen
            Dim totalRegistros As Integer = tExcel.Rows.Count
            ' contador counts every sheet row, including skipped ones. With 10 rows and row 3
            ' lacking a code, the progress message for the next inserted row reads "REGISTRO 4 DE
            ' 10".
            Dim contador As Integer = 1
            Dim valor
            For Each r As DataRow In tExcel.Rows
                almacen.entidad.Stock = 0
                almacen.entidad.PVP1 = 0
                almacen.entidad.PC = 0
                almacen.entidad.IgicVenta = 0
                almacen.entidad.IgicCompra = 0
                '1 => Codigo
                If Not String.IsNullOrEmpty(COL("Codigo")) Then
                    ' Mid is 1-based. A 20-character code keeps its first 16 characters; a shorter
                    ' one is kept whole.
                    valor = r.Item(COL("Codigo").ToString).ToString.Trim
                    If Not String.IsNullOrEmpty(valor) Then
                        almacen.entidad.Codigo = Mid(valor, 1, 16)
                    Else
                        contador += 1
                        Continue For
                    End If
                Else
                    contador += 1
                    Continue For
                End If
                '2 => Descripcion
                If Not String.IsNullOrEmpty(COL("Descripcion")) Then
                    valor = r.Item(COL("Descripcion").ToString).ToString.Trim
                    If Not String.IsNullOrEmpty(valor) Then
                        almacen.entidad.Descripcion = Mid(valor, 1, 50)
                    Else
                        contador += 1
                        Continue For
                    End If
                Else
                    contador += 1
                    Continue For
                End If
                '3 => Stock
                If Not String.IsNullOrEmpty(COL("Stock")) Then
                    If Not String.IsNullOrEmpty(COL("Stock")) Then
                        valor = r.Item(COL("Stock").ToString).ToString.Trim
                        If Not String.IsNullOrEmpty(valor) Then
                            ' TryParse uses the current culture and leaves Stock at 0 on failure.
                            ' For example, "12,5" parses to 12.5 under a culture that uses a comma
                            ' as its decimal separator.
                            Single.TryParse(valor, almacen.entidad.Stock)
                        End If
                    End If
                End If
                '4 => PVP
                If Not String.IsNullOrEmpty(COL("PVP")) Then
                    If Not String.IsNullOrEmpty(COL("PVP")) Then
                        valor = r.Item(COL("PVP").ToString).ToString.Trim
                        If Not String.IsNullOrEmpty(valor) Then
                            Single.TryParse(valor, almacen.entidad.PVP1)
                        End If
                    End If
                End If
                '5 => PC
                If Not String.IsNullOrEmpty(COL("PC")) Then
                    If Not String.IsNullOrEmpty(COL("PC")) Then
                        valor = r.Item(COL("PC").ToString).ToString.Trim
                        If Not String.IsNullOrEmpty(valor) Then
                            Single.TryParse(valor, almacen.entidad.PC)
                        End If
                    End If
                End If
                '6 => Impuesto venta
                If Not String.IsNullOrEmpty(COL("Impuesto venta")) Then
                    If Not String.IsNullOrEmpty(COL("Impuesto venta")) Then
                        valor = r.Item(COL("Impuesto venta").ToString).ToString.Trim
                        If Not String.IsNullOrEmpty(valor) Then
                            Single.TryParse(valor, almacen.entidad.IgicVenta)
                        End If
                    End If
                End If
                '7 => Impuesto compra
                If Not String.IsNullOrEmpty(COL("Impuesto compra")) Then
                    If Not String.IsNullOrEmpty(COL("Impuesto compra")) Then
                        valor = r.Item(COL("Impuesto compra").ToString).ToString.Trim
                        If Not String.IsNullOrEmpty(valor) Then
                            Single.TryParse(valor, almacen.entidad.IgicCompra)
                        End If
                    End If
                End If

                ' A failed insert aborts the remaining rows and names the failing row by its code
                ' value from the sheet.
                If Not almacen.InsertarRegistro Then
                    MensajinFijo = False
                    Mensajin($"EL PROCESO HA FALLADO EN EL REGISTRO DEL EXCEL CON CÓDIGO {r.Item(COL("Codigo").ToString)}", "R")
                    ButtonImportar.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                MensajinFijo = True
                Mensajin($"IMPORTACIÓN EN CURSO. REGISTRO {contador.ToString} DE {totalRegistros.ToString}", "V")
                ' Lets the label repaint during the loop. ButtonImportar stays disabled meanwhile,
                ' so processed clicks cannot start a second import.
                Application.DoEvents()

                contador += 1

            Next

            ' Unpinning lets Timer1 hide the final message, and the button is re-enabled for
            ' another run.
            MensajinFijo = False
            Mensajin("PROCESO DE IMPORTACIÓN FINALIZADO SATISFACTORIAMENTE", "V")
            ButtonImportar.Enabled = True

        Else
            Mensajin("NO EXISTE NINGÚN CAMPO ASOCIADO ENTRE EL ORIGEN Y EL DESTINO DE LA IMPORTACIÓN", "R")
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
