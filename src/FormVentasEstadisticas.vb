Public Class FormVentasEstadisticas
    ''' <summary>
    ''' Data-access object shared by ObtenerDatos, which fills it, and PresentaDatos, which later
    ''' reads its dsBD table named V_ESTADISTICAS_MES.
    ''' </summary>
    Dim cDatos As New ClassBD
    Dim Fecha1 As DateTime
    Dim Fecha2 As DateTime
    Private OperarioId As Integer = 0
    ''' <summary>
    ''' Set only by EjecutaConsulta; while it is empty PresentaDatos selects no rows and leaves the
    ''' grid as it is, so the grid stays blank after load until the run button is pressed.
    ''' </summary>
    Private Anyo As String = ""

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Color True paints the text red and False paints it green-yellow. The timer is switched off
    ''' before and on after, so a new message restarts the full interval instead of inheriting the
    ''' previous one's remaining time.
    ''' </summary>
    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormVentasEstadisticas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.BackColor = My.Settings.ColorFormPrincipal

        ' Labels tagged "0" keep their designer colour; an untagged label has a Nothing Tag, which
        ' VB compares as an empty string, so it is recoloured.
        For Each c As Control In Me.Controls
            If TypeOf c Is Label AndAlso CStr(c.Tag) <> "0" Then
                DirectCast(c, Label).ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' Controls inside PanelSuperior are not reached by the loop over Me.Controls, so they get
        ' their own pass, which also recolours the check boxes.
        For Each c As Control In PanelSuperior.Controls
            If TypeOf c Is Label AndAlso CStr(c.Tag) <> "0" Then
                DirectCast(c, Label).ForeColor = My.Settings.ColorLabelPrincipal
            End If
            If TypeOf c Is CheckBox Then
                DirectCast(c, CheckBox).ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        Me.Left = 0
        Me.Top = 0
        ' Fits the form below FormMain's menu and tool strips, with 30 pixels of extra margin.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30
        ComboBoxOperarios.Items.Add(New KeyValuePair(Of Integer, String)(0, "TODOS"))
        For Each kvp As KeyValuePair(Of Integer, String) In dicUsuariosActivos
            ComboBoxOperarios.Items.Add(kvp)
        Next
        ComboBoxOperarios.DisplayMember = "Value"
        ComboBoxOperarios.ValueMember = "Key"
        ComboBoxOperarios.SelectedIndex = 0

        LabelAnyo.Text = Year(Now).ToString
        Dim Fecha1 As Date, Fecha2 As Date
        ' CDate parses these strings with the current culture's date order, so "31/12/" needs a
        ' day-first culture.
        Fecha1 = CDate("01/01/" & Year(Now))
        Fecha2 = CDate("31/12/" & Year(Now))
        ' The view is loaded once here for every year; changing the year or operator afterwards
        ' only re-filters this cached data.
        ObtenerDatos(Fecha1, Fecha2)

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub LabelAnyoMas_Click(sender As Object, e As EventArgs) Handles LabelAnyoMas.Click
        Dim Anyo As Integer = CInt(LabelAnyo.Text)
        ' The year can go up to the current year and no further; going down has no lower limit.
        If Anyo < Year(Now) Then
            LabelAnyo.Text = CStr(Anyo + 1)
        Else
            LabelAnyo.Text = Year(Now).ToString
        End If
    End Sub

    Private Sub LabelAnyoMenos_Click(sender As Object, e As EventArgs) Handles LabelAnyoMenos.Click
        Dim Anyo As Integer = CInt(LabelAnyo.Text)
        LabelAnyo.Text = CStr(Anyo - 1)
    End Sub

    Private Sub LabelAnyo_Click(sender As Object, e As EventArgs) Handles LabelAnyo.Click
        LabelAnyo.Text = Year(Now).ToString
    End Sub

    Private Sub ButtonEjecutar_Click(sender As Object, e As EventArgs) Handles ButtonEjecutar.Click
        EjecutaConsulta()
    End Sub

    Private Sub EjecutaConsulta()
        Anyo = LabelAnyo.Text

        PresentaDatos()
    End Sub

    Private Function ObtenerDatos(Fecha1 As DateTime, Fecha2 As DateTime) As Boolean
        ObtenerDatos = False

        'Definimos la sentencia SELECT de la vista
        cDatos.comandoSql = "SELECT * FROM V_ESTADISTICAS_MES"

        ' Borramos parámetros
        cDatos.listaParametros = Nothing

        'Datatable de respuesta
        cDatos.tResp = New DataTable
        ' The Using block disposes cDatos.tResp when it ends, so the result has to be used within
        ' it or through cDatos.dsBD.
        Using cDatos.tResp
            'Pedimos los datos
            cDatos.tResp = cDatos.EjecutarConsulta("LOCAL", "V_ESTADISTICAS_MES", False, "")

            'Comprobamos que hay datos
            If cDatos.tResp Is Nothing Then
                Mensajin("NO SE HA PODIDO OBTENER LOS DATOS", True)
                Exit Function
            End If

            ' Hay datos
            ObtenerDatos = True

        End Using
    End Function

    Private Function PresentaDatos() As Boolean
        Dim OperarioId As Integer = 0
        Dim Rows() As DataRow = Nothing
        Dim Tabla As DataTable
        Dim MesActual As String = ""
        Dim BackColorLineas As Color = Drawing.Color.White
        Dim AnyoStr As String = ""
        Dim Anyo2Str As String = ""
        ' The view's Anyo holds two-digit years. For example, "2024" gives AnyoStr "24" and
        ' Anyo2Str "23", so the comparison filter is "Anyo=24 OR Anyo=23".
        AnyoStr = Mid(LabelAnyo.Text, 3)
        Anyo2Str = Mid(CStr(CInt(LabelAnyo.Text) - 1), 3)
        ' Reads the Key of the selected KeyValuePair; 0 means all operators, any other value adds
        ' an "Id=" condition to the filter.
        OperarioId = (DirectCast(ComboBoxOperarios.SelectedItem, KeyValuePair(Of Integer, String))).Key
        If OperarioId = 0 Then
            If Not String.IsNullOrEmpty(Anyo) Then
                If CheckBoxComparar.Checked Then
                    Rows = cDatos.dsBD.Tables("V_ESTADISTICAS_MES").Select("Anyo=" & AnyoStr & " OR Anyo=" & Anyo2Str)
                Else
                    Rows = cDatos.dsBD.Tables("V_ESTADISTICAS_MES").Select("Anyo=" & AnyoStr)
                End If
            End If
        Else
            If Not String.IsNullOrEmpty(Anyo) Then
                If CheckBoxComparar.Checked Then
                    Rows = cDatos.dsBD.Tables("V_ESTADISTICAS_MES").Select("(Anyo=" & AnyoStr & " OR Anyo=" & Anyo2Str & ") AND Id=" & OperarioId)
                Else
                    Rows = cDatos.dsBD.Tables("V_ESTADISTICAS_MES").Select("Anyo=" & AnyoStr & " AND Id=" & OperarioId)
                End If

            End If
        End If

        If Rows Is Nothing Then
            Return True
        End If

        ' Comparison mode builds one row per month (per active user when all are chosen), with
        ' this year and the previous year as separate Single columns. An "Operario" column exists
        ' only for all operators, so the positional Rows.Add calls below must match that column
        ' order.
        If CheckBoxComparar.Checked Then
            Tabla = New DataTable
            If OperarioId = 0 Then
                Dim Column As New DataColumn
                Column.ColumnName = "Operario"
                Tabla.Columns.Add(Column)
            End If
            Dim Column2 As New DataColumn
            Column2.ColumnName = "Mes"
            Tabla.Columns.Add(Column2)
            Dim Column3 As New DataColumn
            Column3.ColumnName = "Importe 1"
            Column3.DataType = GetType(Single)
            Tabla.Columns.Add(Column3)
            Dim Column4 As New DataColumn
            Column4.ColumnName = "Importe 2"
            Column4.DataType = GetType(Single)
            Tabla.Columns.Add(Column4)

            ' Ahora rellenamos la tabla
            Dim OperarioId2 As Integer = 0
            Dim OperarioName As String = ""
            Dim Importe As Single = 0
            Dim Importe2 As Single = 0
            Dim Suma As Single = 0
            Dim Suma2 As Single = 0
            If OperarioId = 0 Then
                ' Recorremos los usuarios
                For j As Byte = 1 To 12
                    For Each kvp As KeyValuePair(Of Integer, String) In dicUsuariosActivos
                        OperarioId2 = kvp.Key
                        OperarioName = kvp.Value
                        ' Primer año
                        Importe = 0
                        For Each row As DataRow In Rows
                            If CByte(row("Mes")) = j And CInt(row("Id")) = OperarioId2 And CStr(row("Anyo")) = AnyoStr Then
                                Importe = CSng(row("Importe"))
                                Suma += Importe
                                Exit For
                            End If
                        Next
                        ' Segundo año
                        Importe2 = 0
                        For Each row As DataRow In Rows
                            If CByte(row("Mes")) = j And CInt(row("Id")) = OperarioId2 And CStr(row("Anyo")) = Anyo2Str Then
                                Importe2 = CSng(row("Importe"))
                                Suma2 += Importe2
                                Exit For
                            End If
                        Next
                        ' MonthName gives the month in the current culture, and ProperCase
                        ' capitalises it, e.g. "Enero".
                        Dim mes As String = StrConv(MonthName(j), VbStrConv.ProperCase)
                        Tabla.Rows.Add(OperarioName, mes, Importe, Importe2)
                    Next
                Next
                ' Añadimos totales
                Tabla.Rows.Add("", "TOTAL", Suma, Suma2)
            Else
                ' Only one operator is chosen, so there is no Operario column and each row holds
                ' just the month and the two amounts: 12 rows plus "TOTALES".
                OperarioId2 = OperarioId
                For j As Byte = 1 To 12
                    ' Primer año
                    Importe = 0
                    For Each row As DataRow In Rows
                        If CByte(row("Mes")) = j And CInt(row("Id")) = OperarioId2 And CStr(row("Anyo")) = AnyoStr Then
                            Importe = CSng(row("Importe"))
                            Suma += Importe
                            Exit For
                        End If
                    Next
                    ' Segundo año
                    Importe2 = 0
                    For Each row As DataRow In Rows
                        If CByte(row("Mes")) = j And CInt(row("Id")) = OperarioId2 And CStr(row("Anyo")) = Anyo2Str Then
                            Importe2 = CSng(row("Importe"))
                            Suma2 += Importe2
                            Exit For
                        End If
                    Next
                    Dim mes As String = StrConv(MonthName(j), VbStrConv.ProperCase)
                    Tabla.Rows.Add(mes, Importe, Importe2)
                Next
                ' Añadimos totales
                Tabla.Rows.Add("TOTALES", Suma, Suma2)
            End If
            DGV.DataSource = Tabla
            DGV.Columns("Mes").Width = 80
            DGV.Columns("Importe 1").DefaultCellStyle.Format = "N2"
            DGV.Columns("Importe 1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DGV.Columns("Importe 2").DefaultCellStyle.Format = "N2"
            DGV.Columns("Importe 2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The amount columns are headed with the two-digit years, e.g. "24" and "23".
            DGV.Columns("Importe 1").HeaderText = AnyoStr
            DGV.Columns("Importe 2").HeaderText = Anyo2Str
            Dim num As Byte = 1
            ' Consecutive rows with the same Mes text share a background. It switches between
            ' white and light gray each time the month changes, starting with white for the first
            ' group.
            For Each Row As DataGridViewRow In DGV.Rows
                If Not String.IsNullOrEmpty(MesActual) Then
                    If MesActual <> CStr(Row.Cells("Mes").Value) Then
                        MesActual = CStr(Row.Cells("Mes").Value)
                        If num > 1 Then
                            BackColorLineas = Drawing.Color.White
                            num = 1
                        Else
                            BackColorLineas = Drawing.Color.LightGray
                            num = 2
                        End If
                    End If
                Else
                    MesActual = CStr(Row.Cells("Mes").Value)
                End If
                Row.DefaultCellStyle.BackColor = BackColorLineas
            Next
        Else
            ' Without comparison, each selected row is copied as it comes from Select, in that
            ' order, with only the month number turned into its name and the amounts summed into a
            ' final TOTAL row.
            Tabla = New DataTable
            Dim Column As New DataColumn
            Column.ColumnName = "Año"
            Tabla.Columns.Add(Column)
            Dim Column2 As New DataColumn
            Column2.ColumnName = "Mes"
            Tabla.Columns.Add(Column2)
            Dim Column3 As New DataColumn
            Column3.ColumnName = "Operario"
            Tabla.Columns.Add(Column3)
            Dim Column4 As New DataColumn
            Column4.ColumnName = "Importe"
            Column4.DataType = GetType(Single)
            Tabla.Columns.Add(Column4)

            Dim Suma As Single = 0
            For Each row As DataRow In Rows
                Dim mes As String = StrConv(MonthName(CInt(row("Mes"))), VbStrConv.ProperCase)
                Tabla.Rows.Add(row("Anyo"), mes, row("Nombre"), row("Importe"))
                Suma += CSng(row("Importe"))
            Next
            ' Añadimos total
            Tabla.Rows.Add("", "", "TOTAL", Suma)
            DGV.DataSource = Tabla
            DGV.Columns("Año").Width = 50
            DGV.Columns("Mes").Width = 80
            DGV.Columns("Importe").DefaultCellStyle.Format = "N2"
            DGV.Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Dim num As Byte = 1
            ' The same month banding as in comparison mode; here only adjacent rows that share a
            ' month form a band, because rows are not sorted by month.
            For Each Row As DataGridViewRow In DGV.Rows
                If Not String.IsNullOrEmpty(MesActual) Then
                    If MesActual <> CStr(Row.Cells("Mes").Value) Then
                        MesActual = CStr(Row.Cells("Mes").Value)
                        If num > 1 Then
                            BackColorLineas = Drawing.Color.White
                            num = 1
                        Else
                            BackColorLineas = Drawing.Color.LightGray
                            num = 2
                        End If
                    End If
                Else
                    MesActual = CStr(Row.Cells("Mes").Value)
                End If
                Row.DefaultCellStyle.BackColor = BackColorLineas
            Next
        End If
        Return True
    End Function

End Class
