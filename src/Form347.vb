' Shows the amounts invoiced per client for one year from the V_MODELO347 view, lets the user step
' the year back and forward, and prints the grid. Load sets the colours and size, starts on the
' previous year and loads the data. If that first load fails, a flag makes Shown report the error
' and close the form. CargarDatos is the one path from the year label to the grid, and the grid's
' column setup runs only on the first successful load. Mensajin shows a temporary status label
' that a timer tick or a click hides.
Imports System.Data.OleDb

Public Class Form347

#Region "Declaraciones"
  ''' <summary>
  ''' Set by FormatearGrid so that later reloads, which bind the same columns again, skip the column
  ''' setup.
  ''' </summary>
  Private gridFormateada As Boolean = False
  ''' <summary>
  ''' Cleared in Load when the first CargarDatos fails, and read in Shown to decide whether to close
  ''' the form.
  ''' </summary>
  Private cargaDatosInicial As Boolean = True

  Private cDatos As New ClassBD

#End Region

#Region "Mensajin"
  Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
    ' Disabling and re-enabling the timer restarts its interval, so a new message gets its full
    ' display time even if an earlier one was still showing.
    TimerMensajin.Enabled = False

    LabelMensajin.Text = Mensaje
    ' Color defaults to True, which shows the message in red. Passing False shows it in
    ' green-yellow.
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
  Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
    PararMensajin()
  End Sub
  Private Sub LabelMensajin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
    PararMensajin()
  End Sub
#End Region

#Region "Form Load"
  ' ****************************************************************************************
  ' Form Load
  ' ****************************************************************************************
  Private Sub Form347_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    ' Cursor espera
    Cursor = Cursors.WaitCursor

    ' Colores
    Me.BackColor = My.Settings.ColorFormPrincipal
    For Each ctl As Control In Me.Controls
      ' Labels tagged "0" keep their designer colour. Labels with any other tag, or no tag, take
      ' the configured colour.
      If TypeOf ctl Is Label AndAlso CStr(ctl.Tag) <> "0" Then
        ctl.ForeColor = My.Settings.ColorLabelPrincipal
      End If
    Next
    ' Colores PanelUp
    For Each ctl As Control In PanelUp.Controls
      If TypeOf ctl Is Label AndAlso CStr(ctl.Tag) <> "0" Then
        ctl.ForeColor = My.Settings.ColorLabelPrincipal
      End If
    Next
    ' Colores PanelDown
    For Each ctl As Control In PanelDown.Controls
      If TypeOf ctl Is Label AndAlso CStr(ctl.Tag) <> "0" Then
        ctl.ForeColor = My.Settings.ColorLabelPrincipal
      End If
    Next

    ' Abrir formularios en la parte superior izquierda
    Me.Left = 0
    Me.Top = 0
    ' The height fits the main form's client area below its toolbar and menu, less a 30-pixel
    ' margin.
    Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - 30

    ' Año anterior
    LabelAnyo.Text = (Now.Year - 1).ToString

    ' Cargar datos
    If Not (CargarDatos()) Then
      cargaDatosInicial = False
    End If

    ' Cursor normal
    Cursor = Cursors.Default
  End Sub
#End Region

#Region "Botones Añadir/Disminuir año"
  Private Sub ButtonMas_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMas.Click
    Dim Anyo As Integer = LabelAnyo.Text
    Dim AnyoSumado As Integer = Anyo + 1
    ' The year can't pass the current year. ButtonMenos has no lower limit.
    If AnyoSumado <= Now.Year Then
      LabelAnyo.Text = AnyoSumado.ToString
      CargarDatos()
    End If
  End Sub
  Private Sub ButtonMenos_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMenos.Click
    Dim Anyo As Integer = LabelAnyo.Text
    LabelAnyo.Text = (Anyo - 1).ToString
    CargarDatos()
  End Sub
#End Region

#Region "Cargar datos"
  Private Function CargarDatos() As Boolean
    ' Cursor espera
    Cursor = Cursors.WaitCursor

    ' Valor devuelto por la función
    Dim bAcumular As Boolean = False
    ' Only the last two digits are sent, as a string. For example, "2023" gives "23".
    Dim Anyo As String = Mid(LabelAnyo.Text, 3)

    '' Buscar datos
    cDatos.comandoSql = "SELECT * FROM V_MODELO347 WHERE Anyo=@pAnyo"
    cDatos.listaParametros = New Dictionary(Of String, Object)
    cDatos.listaParametros.Add("@pAnyo", Anyo)
    cDatos.tResp = New DataTable
    Using cDatos.tResp

      ' Ejecutar consulta y volcar tabla en datagrid
      cDatos.tResp = cDatos.EjecutarConsulta("", "", False, "")
      ' A Nothing result marks a failed query. The function then restores the cursor and returns
      ' False.
      If cDatos.tResp Is Nothing Then
        ' No continuar, da fallo la conexión con la BD
        Mensajin("NO SE HA PODIDO OBTENER LOS DATOS")
        Cursor = Cursors.Default
        Return bAcumular
      End If
      Dgv.DataSource = cDatos.tResp

      ' Formatear grid
      If Not (gridFormateada) Then
        ' The named columns must exist in the view's result, so the setup runs only after a
        ' successful bind.
        FormatearGrid()
      End If

      ' Ha llenado las lineas
      bAcumular = True

    End Using

    ' Cursor normal
    Cursor = Cursors.Default

    ' Salir
    Return bAcumular
  End Function

  Private Sub FormatearGrid()
    With Dgv
      .Columns("Anyo").Visible = False
      .Columns("Cliente").Width = 300
      .Columns("Facturado").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
      .Columns("Facturado").DefaultCellStyle.Format = "N2"
    End With

    gridFormateada = True
  End Sub
#End Region

#Region "Form Shown"
  Private Sub Form347_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
    ' The failure is reported here rather than in Load, so the message box appears once the form
    ' is on screen.
    If Not (cargaDatosInicial) Then
      MsgBox("No se han podido cargar los datos", MsgBoxStyle.Critical)
      Me.Close()
      Exit Sub
    End If
  End Sub
#End Region

#Region "Botones Imprimir Listado"
  Private Sub ButtonImprimir_Click(sender As System.Object, e As System.EventArgs) Handles ButtonImprimir.Click
    ' Si no hay líneas en el Dgv no continuar
    If Dgv.Rows.Count <= 0 Then Exit Sub

    ' Margenes
    ClasePrintDGV.MargenIzquierdo = 20.0
    ' The margins and font size are shared settings on ClasePrintDGV, which the print call below
    ' reads. The report title includes the year currently shown.
    ClasePrintDGV.MargenSuperior = 80.0
    ClasePrintDGV.MargenDerecho = 40.0
    ClasePrintDGV.MargenInferior = 20.0

    ' Tamaño de fuente
    ClasePrintDGV.TamañoFuente = 9

    ' Imprimir datagrid
    ClasePrintDGV.ImprimirDataGridView(Dgv, String.Format("Liquidación modelo 347. Año {0}", LabelAnyo.Text), True, "Nif@Cliente@Facturado")

  End Sub
#End Region

End Class
