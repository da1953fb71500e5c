''' <summary>
''' Raises the PVP1 price of every ALMACEN row by a percentage the user types, based either on PC
''' alone or on PC plus its IgicCompra percentage, depending on the combo selection. Results and
''' input errors appear in a temporary label that Mensajin shows and PararMensajin hides again when
''' the timer ticks or the label is clicked.
''' </summary>
Public Class FormActualizarPrecios
    ''' <summary>
    ''' Milliseconds a message stays visible; Mensajin copies it into the timer on each call.
    ''' </summary>
    Private intervaloMensajin As Integer = 3000
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Disabling first makes the later re-enable restart the countdown, so a new message gets a
        ' full interval rather than what was left of the previous one.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color = True Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Interval = intervaloMensajin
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

    Private Sub FormActualizarPrecios_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Makes index 0 the default, which selects the plain PC-based formula below.
        ComboBoxPrecio.SelectedItem = "PC"
    End Sub

    Private Sub ButtonProcesar_Click(sender As Object, e As EventArgs) Handles ButtonProcesar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim vPrecio As Integer = ComboBoxPrecio.SelectedIndex
        Dim vPorcentaje As Single = 0
        If String.IsNullOrEmpty(TextBoxPorcentaje.Text) Then
            Mensajin("PORCENTAJE NO VÁLIDO")
        ElseIf Not Single.TryParse(TextBoxPorcentaje.Text, vPorcentaje) Then
            Mensajin("PORCENTAJE NO VÁLIDO")
        End If
        ' Zero or negative percentages skip the update; a typed 0 or negative number does so
        ' without any message.
        If vPorcentaje > 0 Then
            Dim cBd As New ClassBD
            Select Case vPrecio
                Case 0
                    ' InvariantCulture keeps a decimal point in the SQL text; with PC 100 and 20
                    ' percent, PVP1 becomes 120. There is no WHERE, so every row is updated.
                    cBd.comandoSql = String.Format(System.Globalization.CultureInfo.InvariantCulture, "UPDATE ALMACEN SET [ALMACEN].[PVP1]=[ALMACEN].[PC] + (([ALMACEN].[PC] * {0}) / 100)", vPorcentaje)
                Case 1
                    ' Adds the IgicCompra percentage of PC as well: PC 100, IgicCompra 7 and 20
                    ' percent give 100 + 7 + 20 = 127.
                    cBd.comandoSql = String.Format(System.Globalization.CultureInfo.InvariantCulture, "UPDATE ALMACEN SET [ALMACEN].[PVP1]=[ALMACEN].[PC] + (([ALMACEN].[PC] * [ALMACEN].[IgicCompra]) / 100) + (([ALMACEN].[PC] * {0}) / 100)", vPorcentaje)
            End Select
            Dim inserto As Integer = cBd.EjecutarComando(False, "")
            ' A positive count of affected rows counts as success; zero shows the error message.
            If inserto > 0 Then
                Mensajin("ACTUALIZACIÓN SATISFACTORIA", False)
            Else
                Mensajin("ERROR EN LA ACTUALIZACIÓN")
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
