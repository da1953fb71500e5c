''' <summary>
''' Windows form for listing, adding and deleting tax-rate values stored in the IMPUESTOS table. The
''' list box is bound to lisImpuestos. After each successful insert or delete, CargaImpuestos
''' refills that list and CargaDatos binds it again. All database work goes through the one cDatos
''' instance, whose comandoSql and listaParametros are set just before each execution call. User
''' feedback goes through Mensajin, which shows a label that TimerMensajin or a click on the label
''' hides again.
''' </summary>
Public Class FormImpuestosTipos
    ''' <summary>
    ''' Shared by SalvarDatos and ButtonBorrar_Click. Each use overwrites comandoSql and
    ''' listaParametros, so both must be set again right before every EjecutarEscalar or
    ''' EjecutarComando call.
    ''' </summary>
    Private ReadOnly cDatos As New ClassBD
    '-----------------------------------------------------------------------------------------
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        'Detener posible borrado automático (TimerMensajin)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        ' Color defaults to True, so calls without a second argument show red error text. Only the
        ' success message after an insert passes False.
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        ' The timer is switched off at the top and on again here, so each new message gets a full
        ' interval before TimerMensajin_Tick hides it.
        TimerMensajin.Enabled = True
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub PararMensajin()
        'Rutina para parar la ejecución del borrado automático (TimerMensajin)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        ' Hides the message once the interval ends. PararMensajin also stops the timer, so it does
        ' not keep ticking.
        PararMensajin()
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        ' Lets the user dismiss a message before the timer does.
        PararMensajin()
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub FormImpuestosTipos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        '
        Dim ctrl As Control
        '
        'Buscar controles tipo LABEL y cambiar colores
        For Each ctrl In Controls
            ' Controls only holds the form's direct children, so labels inside PanelUp and
            ' PanelDown need the two loops below.
            If TypeOf (ctrl) Is Label Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        For Each ctrl In PanelUp.Controls
            If TypeOf (ctrl) Is Label Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        For Each ctrl In PanelDown.Controls
            If TypeOf (ctrl) Is Label Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        '
        Location = New Point(0, 0)
        ' CargaDatos only binds lisImpuestos, so that list must already be filled when the form
        ' loads.
        CargaDatos()
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub CargaDatos()
        'Cargar controles
        ListBoxTipos.DataSource = lisImpuestos
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub SalvarDatos()
        'Añadir nuevo tipo
        Cursor = Cursors.WaitCursor
        Dim valorTipo As Single = 0.0
        Dim Nuevo As String = TextBoxTipo.Text
        'Chequear datos
        If Nuevo.Length = 0 Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        ' Dots are turned into commas, so "7.5" and "7,5" give the same text. Single.TryParse then
        ' reads it with the current culture's separators.
        Nuevo = Nuevo.Replace(".", ",")
        If Not (Single.TryParse(Nuevo, valorTipo)) Then
            Mensajin("VALOR NO VÁLIDO")
            Cursor = Cursors.Default
            Exit Sub
        End If
        ' Zero and negative rates are rejected, for example "0" or "-4".
        If valorTipo <= 0.0 Then
            Mensajin("VALOR NO VÁLIDO")
            Cursor = Cursors.Default
            Exit Sub
        End If
        'Comprobar que no esté en la BD
        Dim TodoOk As Boolean = False
        Dim MensajeError As String = "No se ha podido comprobar si el nuevo valor ya existe en la base de datos."
        ' Checks for a duplicate before inserting, so the same rate is not stored twice.
        cDatos.comandoSql = "SELECT Valor FROM IMPUESTOS WHERE Valor=@pValor"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pValor", valorTipo)
        cDatos.respEscalar = cDatos.EjecutarEscalar("")
        If cDatos.respEscalar IsNot Nothing Then
            If IsNumeric(cDatos.respEscalar) Then
                ' If the returned value equals the typed one, the box is cleared and refocused so
                ' the user can type another rate.
                If CSng(cDatos.respEscalar) = valorTipo Then
                    Mensajin("EL VALOR HA INTRODUCIR YA EXISTE")
                    TextBoxTipo.Text = ""
                    TextBoxTipo.Focus()
                    Cursor = Cursors.Default
                    Exit Sub
                Else
                    TodoOk = True
                End If
            End If
        Else
            TodoOk = True
        End If
        'Si no ha podido hacer la comprobación, mostrar mensaje y salir.
        'Si está todo en orden, añadir nuevo valor
        If Not TodoOk Then
            Cursor = Cursors.Default
            ' Shown only when the duplicate check returned something that could not be read as a
            ' number.
            MsgBox(MensajeError, MsgBoxStyle.Critical)
        Else
            cDatos.comandoSql = "INSERT INTO IMPUESTOS (Valor) VALUES (@pValor)"
            cDatos.listaParametros = New Dictionary(Of String, Object)
            cDatos.listaParametros.Add("@pValor", valorTipo)
            'Ejecutar comando SQL
            cDatos.respComando = cDatos.EjecutarComando(False, "")
            ' A count above zero means at least one row was inserted.
            If cDatos.respComando > 0 Then
                'Todo ok
                If CargaImpuestos() Then
                    ' Binds the list again so the new rate appears in the list box.
                    CargaDatos()
                    'Mostrar mensaje Ok
                    Mensajin("OK", False)
                Else
                    'No se ha podido leer la BD
                    Mensajin("NO SE HA PODIDO RECARGAR DATOS")
                End If
                'Limpiar TextBoxTipo
                TextBoxTipo.Text = ""
            Else
                'No se ha podido insertar
                Mensajin("VALOR NO INTRODUCIDO")
            End If
            ' The cursor is reset on every path, whether the insert succeeded or failed.
            Cursor = Cursors.Default
        End If
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub TextBoxTipo_GotFocus(sender As Object, e As EventArgs) Handles TextBoxTipo.GotFocus
        ' The box turns yellow while it has focus, and TextBoxTipo_LostFocus sets it back to
        ' white.
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub TextBoxTipo_LostFocus(sender As Object, e As EventArgs) Handles TextBoxTipo.LostFocus
        'Formatear color del textbox
        CType(sender, TextBox).BackColor = Color.White
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub TextBoxTipo_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxTipo.KeyUp
        ' Pressing Enter does the same as clicking ButtonNuevo.
        If e.KeyCode = Keys.Enter Then SalvarDatos()
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub ButtonNuevo_Click(sender As Object, e As EventArgs) Handles ButtonNuevo.Click
        SalvarDatos()
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub ButtonBorrar_Click(sender As Object, e As EventArgs) Handles ButtonBorrar.Click
        'Borrar tipo seleccionado
        Cursor = Cursors.WaitCursor
        If ListBoxTipos.SelectedItem IsNot Nothing Then
            ' The selected item is converted to Single. The DELETE then removes every row whose
            ' Valor equals it.
            Dim TipoSeleccionado As Single = CSng(ListBoxTipos.SelectedItem)
            cDatos.comandoSql = "DELETE * FROM IMPUESTOS WHERE Valor=@pValor"
            cDatos.listaParametros = New Dictionary(Of String, Object)
            cDatos.listaParametros.Add("@pValor", TipoSeleccionado)
            'Ejecutar comando SQL
            If cDatos.EjecutarComando(False, "") > 0 Then
                'Todo ok
                If CargaImpuestos() Then
                    CargaDatos()
                Else
                    'No se ha podido leer la BD
                    Mensajin("NO SE HA PODIDO RECARGAR LOS TIPOS")
                End If
            Else
                'No se ha podido borrar
                Mensajin("NO SE HA PODIDO BORRAR")
            End If
        Else
            ' Nothing is deleted when no rate is selected.
            Mensajin("NO HA SELECCIONADO EL TIPO")
        End If
        ' Reached on all three paths, so the wait cursor never stays on.
        Cursor = Cursors.Default
    End Sub
    '-----------------------------------------------------------------------------------------
End Class
