''' <summary>
''' Lists active customers from the CLIENTES table in a grid and lets the user search them by one
''' field, open a customer's record, or open FormMayor and FormAnticipos for the selected customer.
''' A search goes from IniciarBusqueda, which checks the typed text and turns the combo's display
''' label into a column name, to CargarRegistros, which stores the SQL text and parameters in shared
''' fields, and then to ObtenerRegistros, which hands them to ClassBD and binds the result to Dgv.
''' The form has two modes, chosen by setting modoCaptura before it loads. Normally it fills the
''' main window's height and opens records as MDI children. In capture mode it works as a picker: it
''' fills clienteSeleccionado with Id and NombreRazon and then closes. If cadenaBusqueda is set
''' before load, the form starts with a name search instead of the latest-customers list.
''' </summary>
Public Class FormClientes

#Region "DECLARACIONES"
    ''' <summary>
    ''' When True, the form is a picker: Load shows ButtonCaptura and keeps the designer height, a
    ''' double-click captures the row instead of opening it, and new records open in a modal dialog.
    ''' </summary>
    Public modoCaptura As Boolean = False
    ''' <summary>
    ''' Holds the capture result, with keys "Id" and "NombreRazon"; it stays Nothing if the form
    ''' closes without a choice.
    ''' </summary>
    Public clienteSeleccionado As Hashtable = Nothing
    Public cadenaBusqueda As String = "" 'Cadena para rellenar la caja de texto y realizar su busqueda al inicio (Caso de creacion rapida de ficha desde otro lugar del programa)
    ''' <summary>
    ''' Set after the first formatting so that FormateaGrid runs only once, since every query
    ''' returns the same column set from campos.
    ''' </summary>
    Private gridFormateada As Boolean = False
    Private cDatos As ClassBD = Nothing 'Conexion a la BBDD
    ''' <summary>
    ''' CargarRegistros writes comandoSQL and listaParametros and ObtenerRegistros reads them, so
    ''' ActualizarDatos reruns whatever search was built last.
    ''' </summary>
    Private comandoSQL As String = ""
    Private listaParametros As Dictionary(Of String, Object) = Nothing
    Private tRegistros As DataTable = Nothing
    ''' <summary>
    ''' Every query selects exactly these columns. FormateaGrid, Capturar, VerFicha and the button
    ''' handlers look up cells by these names.
    ''' </summary>
    Private campos As String = "Id, Nif, NombreRazon, NombreComercial, Telefono, Movil, Direccion, Correo, Observaciones," _
                             & " Alerta, TipoPVP, Descuento"
#End Region

#Region "FUNCIONES Y PROCEDIMIENTOS PUBLICOS"
    ''' <summary>
    ''' Shows the message in red when Color is True and in green-yellow otherwise. The timer is
    ''' switched off and on again so its interval restarts with each new message rather than hiding
    ''' it early.
    ''' </summary>
    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If

        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    ''' <summary>
    ''' Repeats the last query with its saved parameters; until CargarRegistros has run, comandoSQL
    ''' is still the empty string it started with.
    ''' </summary>
    Public Sub ActualizarDatos()

        ObtenerRegistros()

    End Sub

#End Region

#Region "FUNCIONES Y PROCEDIMIENTOS PRIVADOS"

    ''' <summary>
    ''' Called both by the timer tick and by a click on the label, so a message goes away after the
    ''' interval or as soon as the user clicks it.
    ''' </summary>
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

#End Region

#Region "MANEJADORES DE EVENTOS"

    ''' <summary>
    ''' Order matters here: the ClassBD object must exist before any query runs, and the filter
    ''' items must be added before Shown selects index 0.
    ''' </summary>
    Private Sub FormPacientes_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.BackColor = My.Settings.ColorFormPrincipal

        ' Recoloring reaches labels and radio buttons placed on the form itself or directly on
        ' PanelUp and PanelDown; controls nested deeper keep their designer colors.
        For Each c As Control In Me.Controls
            If TypeOf (c) Is Label Or TypeOf (c) Is RadioButton Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        For Each c As Control In PanelUp.Controls
            If TypeOf (c) Is Label Or TypeOf (c) Is RadioButton Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        For Each cr As Control In PanelDown.Controls
            If TypeOf (cr) Is Label Or TypeOf (cr) Is RadioButton Then
                cr.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        Me.Location = New Point(0, 0)

        cDatos = New ClassBD()


        ComboBoxFiltro.Items.Add("Nombre")
        ComboBoxFiltro.Items.Add("ID")
        ComboBoxFiltro.Items.Add("NIF")
        ComboBoxFiltro.Items.Add("Teléfono")
        ComboBoxFiltro.Items.Add("Móvil")
        ComboBoxFiltro.Items.Add("Dirección")
        ComboBoxFiltro.Items.Add("Correo")
        ComboBoxFiltro.Items.Add("Observaciones")

        ButtonCaptura.Visible = False

        If modoCaptura Then
            ButtonCaptura.Visible = True
        Else
            ' Outside capture mode the form takes the main window's client height minus its tool,
            ' menu and status strips and two 3D border heights, so it fills the space below the
            ' bars.
            Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - FormMain.StatusStrip1.Height - (System.Windows.Forms.SystemInformation.Border3DSize.Height * 2)
        End If

        ' A preset cadenaBusqueda starts a name search with that text. Otherwise the form shows up
        ' to 1000 of the newest customers, and the green notice appears only when that query
        ' returned a table.
        If Not String.IsNullOrEmpty(cadenaBusqueda) Then
            If Not String.IsNullOrEmpty(cadenaBusqueda) Then
                TextBoxCadenaBuscar.Text = cadenaBusqueda
                CargarRegistros("Nombre", cadenaBusqueda)
            Else
                If CargarRegistros("ULTIMOS", Nothing) Then
                    Call Mensajin("MOSTRANDO ÚLTIMOS CLIENTES AÑADIDOS...", False)
                End If
            End If
        Else
            If CargarRegistros("ULTIMOS", Nothing) Then
                Call Mensajin("MOSTRANDO ÚLTIMOS CLIENTES AÑADIDOS...", False)
            End If
        End If

    End Sub

    Private Sub CajaTextoObtieneFoco(sender As Object, e As EventArgs) Handles TextBoxCadenaBuscar.GotFocus
        DirectCast(sender, TextBox).BackColor = System.Drawing.Color.Yellow
    End Sub
    Private Sub CajaTextoPierdeFoco(sender As Object, e As EventArgs) Handles TextBoxCadenaBuscar.LostFocus
        DirectCast(sender, TextBox).BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Builds the SQL for one filter and runs it. It returns True only when ObtenerRegistros got a
    ''' table back; on any exception it returns False after showing and logging the error. filtro
    ''' must be "ULTIMOS", "Id", "Nombre" or a real column name, because the default branch puts it
    ''' into the SQL text.
    ''' </summary>
    Private Function CargarRegistros(filtro As String, cadenaBuscar As String) As Boolean
        CargarRegistros = False
        Try

            ' A new dictionary on each call keeps the parameters of one search from carrying over
            ' into the next.
            listaParametros = New Dictionary(Of String, Object)
            Select Case filtro
                Case "ULTIMOS"
                    ' Every branch leaves out Id 1 and inactive rows; ULTIMOS takes the 1000
                    ' highest Ids, newest first.
                    comandoSQL = String.Format("SELECT TOP 1000 {0} FROM CLIENTES WHERE (Id>1) AND (Activo=True) ORDER BY Id DESC", campos)
                Case "Id"
                    comandoSQL = String.Format("SELECT {0} FROM CLIENTES WHERE (Id>1) AND (Activo=True) AND (Id=@p1)", campos)
                    listaParametros.Add("@p1", cadenaBuscar)
                Case "Nombre"
                    ' The single parameter @p2 serves both name columns, so a match on either the
                    ' legal name or the trade name is enough.
                    comandoSQL = String.Format("SELECT {0} FROM CLIENTES WHERE (Id>1) AND (Activo=True) AND (NombreRazon LIKE @p2 OR NombreComercial LIKE @p2)", campos, filtro)
                    ' Starts-with adds only a trailing wildcard, while contains wraps both sides;
                    ' for example "gar" becomes "gar%" or "%gar%".
                    If RadioButtonEmpieza.Checked Then
                        listaParametros.Add("@p2", String.Format("{0}%", cadenaBuscar))
                    Else
                        listaParametros.Add("@p2", String.Format("%{0}%", cadenaBuscar))
                    End If
                Case Else
                    ' The parameter is named after the column: with filtro "Nif" and a starts-with
                    ' search for "123", the SQL reads "(Nif LIKE @Nif)" and @Nif is "123%".
                    comandoSQL = String.Format("SELECT {0} FROM CLIENTES WHERE (Id>1) AND (Activo=True) AND ({1} LIKE @{1})", campos, filtro)
                    If RadioButtonEmpieza.Checked Then
                        listaParametros.Add(String.Format("@{0}", filtro), String.Format("{0}%", cadenaBuscar))
                    Else
                        listaParametros.Add(String.Format("@{0}", filtro), String.Format("%{0}%", cadenaBuscar))
                    End If
            End Select

            CargarRegistros = ObtenerRegistros()

        Catch ex As Exception
            Call Mensajin("ERROR CARGA REGISTROS", True)
            SalvarError("FormClientes->CargarRegistros" & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Sends the stored SQL and parameters to ClassBD, binds the returned table to Dgv and updates
    ''' the record counter. It returns True whenever a table comes back, even an empty one. A
    ''' Nothing result sets the counter to zero and shows a notice.
    ''' </summary>
    Private Function ObtenerRegistros() As Boolean
        ObtenerRegistros = False
        cDatos.comandoSql = comandoSQL
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros = Me.listaParametros

        tRegistros = New DataTable()
        tRegistros = cDatos.EjecutarConsulta("", "", False, "")

        Using tRegistros
            If Not tRegistros Is Nothing Then
                ObtenerRegistros = True
                Dgv.DataSource = tRegistros

                If tRegistros.Rows.Count = 0 Then
                    Call Mensajin("NO SE HAN ENCONTRADO REGISTROS", False)
                End If
                LabelNumRegistros.Text = "Nº Registros: " & tRegistros.Rows.Count.ToString

            Else
                LabelNumRegistros.Text = "Nº Registros: " & 0
                Call Mensajin("NO SE HAN ENCONTRADO REGISTROS", False)
            End If
        End Using

        ' Formatting runs after binding because the columns it hides and resizes exist only once
        ' DataSource has generated them.
        If Not gridFormateada Then
            FormateaGrid()
        End If

    End Function

    ''' <summary>
    ''' Hides the secondary columns, which code can still read through the row cells, widens the
    ''' name and address columns and renames the Id and name headers; the column names used here
    ''' must match campos.
    ''' </summary>
    Private Sub FormateaGrid()

        Dgv.Columns("NombreComercial").Visible = False
        Dgv.Columns("Correo").Visible = False
        Dgv.Columns("Observaciones").Visible = False
        Dgv.Columns("Alerta").Visible = False
        Dgv.Columns("TipoPVP").Visible = False
        Dgv.Columns("Descuento").Visible = False

        Dgv.Columns("NombreRazon").Width = 200
        Dgv.Columns("Correo").Width = 200
        Dgv.Columns("Direccion").Width = 200

        Dgv.Columns("Id").HeaderText = "ID"
        Dgv.Columns("NombreRazon").HeaderText = "Cliente"

        gridFormateada = True

    End Sub

    ''' <summary>
    ''' Sets the filter to its first item, "Nombre", once the form is visible, then moves the cursor
    ''' into the search box.
    ''' </summary>
    Private Sub FormPacientes_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ComboBoxFiltro.SelectedIndex = 0
        TextBoxCadenaBuscar.Focus()
    End Sub

    ''' <summary>
    ''' Changing the filter clears the search text and gives focus back to the box.
    ''' </summary>
    Private Sub ComboBoxFiltro_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxFiltro.SelectionChangeCommitted
        TextBoxCadenaBuscar.Text = ""
        TextBoxCadenaBuscar.Focus()

    End Sub

    ''' <summary>
    ''' Checks the typed term against the chosen filter and turns the combo's display label into the
    ''' name CargarRegistros expects; for example "Teléfono" becomes "Telefono". Percent signs are
    ''' removed so the user cannot add wildcards of their own.
    ''' </summary>
    Private Sub IniciarBusqueda()
        Dim txtBuscar As String = TextBoxCadenaBuscar.Text.Trim.Replace("%", "")
        Dim filtro As String = ComboBoxFiltro.SelectedItem

        ' The ID filter needs a numeric term, and an empty box fails that test too. Other filters
        ' need at least 3 characters, and an empty term falls back to the latest-customers list.
        If filtro = "ID" Then
            If Not IsNumeric(txtBuscar) Then
                Mensajin("SE ESPERA UN NÚMERO", True)
                Exit Sub
            End If
        Else
            If (txtBuscar.Length > 0) And (txtBuscar.Length < 3) Then
                Mensajin("MÍNIMO 3 CARACTERES A BUSCAR", True)
                Exit Sub
            End If
            If txtBuscar.Length = 0 Then
                filtro = "ULTIMOS"
            End If
        End If

        Select Case filtro
            Case "ULTIMOS"
                CargarRegistros(filtro, txtBuscar)
            Case "Nombre"
                CargarRegistros("Nombre", txtBuscar)
            Case "ID"
                CargarRegistros("Id", txtBuscar)
            Case "NIF"
                CargarRegistros("Nif", txtBuscar)
            Case "Dirección"
                CargarRegistros("Direccion", txtBuscar)
            Case "Teléfono"
                ' Phone and mobile searches also need a numeric term, checked after the length
                ' rule: "12" is rejected for its length and "abc" for not being a number.
                If Not IsNumeric(txtBuscar) Then
                    Mensajin("SE ESPERA UN NÚMERO", True)
                    Exit Sub
                Else
                    CargarRegistros("Telefono", txtBuscar)
                End If

            Case "Correo"
                CargarRegistros("Correo", txtBuscar)
            Case "Observaciones"
                CargarRegistros("Observaciones", txtBuscar)
            Case "Móvil"
                If Not IsNumeric(txtBuscar) Then
                    Mensajin("SE ESPERA UN NÚMERO", True)
                    Exit Sub
                Else
                    CargarRegistros("Movil", txtBuscar)
                End If
        End Select


    End Sub

    Private Sub ButtonBuscar_Click(sender As Object, e As EventArgs) Handles ButtonBuscar.Click
        IniciarBusqueda()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the search box runs the same search as the search button.
    ''' </summary>
    Private Sub TextBoxApellidos_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxCadenaBuscar.KeyUp
        If e.KeyCode = Keys.Enter Then
            IniciarBusqueda()
        End If
    End Sub


    Private Sub TextBoxNombre_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            IniciarBusqueda()
        End If
    End Sub

    Private Sub ButtonDetalle_Click(sender As Object, e As EventArgs) Handles ButtonDetalle.Click
        VerFicha()
    End Sub

    ''' <summary>
    ''' Opens the selected customer's record. If an MDI child named "Cliente" plus the Id (for
    ''' example "Cliente42") is already open, that window is restored and brought to the front
    ''' instead of opening a second copy.
    ''' </summary>
    Private Sub VerFicha()

        If Dgv.CurrentRow Is Nothing Then
            Call Mensajin("SELECCIONE REGISTRO", True)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        For Each f As Form In FormMain.MdiChildren
            If f.Name = String.Format("Cliente{0}", CStr(Dgv.CurrentRow.Cells("Id").Value)) Then
                f.WindowState = FormWindowState.Normal
                f.BringToFront()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next


        Dim ficha As New FormClienteFicha()
        ficha.Name = String.Format("Cliente{0}", CStr(Dgv.CurrentRow.Cells("Id").Value))
        ficha.cAsociada.entidad.Id = Dgv.CurrentRow.Cells("Id").Value

        ' In capture mode the record opens as a modal dialog and is disposed when it closes;
        ' otherwise it opens as a non-modal child of the main window.
        If modoCaptura Then
            ficha.ShowDialog()
            ficha.Dispose()
        Else
            ficha.MdiParent = FormMain
            ficha.Show()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Header cells have RowIndex -1 and are ignored. A double-click on a row captures it in picker
    ''' mode and opens its record otherwise.
    ''' </summary>
    Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick

        If e.RowIndex > -1 Then
            If modoCaptura Then
                Call Capturar()
            Else
                Call VerFicha()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens an empty record with Id 0. In capture mode the modal record also acts as a picker: if
    ''' it returns a customer, that Id and NombreRazon become this form's result and this form
    ''' closes as well.
    ''' </summary>
    Private Sub NuevoRegistro()
        Me.Cursor = Cursors.WaitCursor

        Dim ficha As New FormClienteFicha()
        ficha.cAsociada.entidad.Id = 0
        ficha.cAsociada.entidad.Nif = ""
        ficha.cAsociada.entidad.NombreRazon = ""

        If modoCaptura Then
            'Es modalmente capturador
            ficha.modoCaptura = True
            ficha.ShowDialog()
            If Not (ficha.clienteSeleccionado Is Nothing) Then
                clienteSeleccionado = New Hashtable()
                clienteSeleccionado.Add("Id", ficha.clienteSeleccionado.Item("Id"))
                clienteSeleccionado.Add("NombreRazon", ficha.clienteSeleccionado.Item("NombreRazon"))
                Me.Close()
            End If

        Else
            ficha.MdiParent = FormMain
            ficha.Show()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ButtonNuevo_Click(sender As Object, e As EventArgs) Handles ButtonNuevo.Click
        NuevoRegistro()
    End Sub

    ''' <summary>
    ''' Returns the selected row as the picker result and closes the form. If the row's Alerta text
    ''' is not empty, it is shown first in a warning box.
    ''' </summary>
    Private Sub Capturar()

        If Not Dgv.CurrentRow Is Nothing Then
            If Not String.IsNullOrEmpty(Dgv.CurrentRow.Cells("Alerta").Value.ToString) Then
                MessageBox.Show(CStr(Dgv.CurrentRow.Cells("NombreRazon").Value) & vbCrLf & CStr(Dgv.CurrentRow.Cells("Alerta").Value),
                                "ALERTA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            clienteSeleccionado = New Hashtable()
            clienteSeleccionado.Add("Id", CType(Dgv.CurrentRow.Cells("Id").Value, Integer))
            clienteSeleccionado.Add("NombreRazon", CType(Dgv.CurrentRow.Cells("NombreRazon").Value, String))
            Me.Close()
        Else
            Call Mensajin("SELECCIONE REGISTRO", True)
        End If

    End Sub

    Private Sub ButtonCaptura_Click(sender As Object, e As EventArgs) Handles ButtonCaptura.Click
        Capturar()
    End Sub

    ''' <summary>
    ''' A change on either radio button sends focus back to the search box; the starts-with choice
    ''' is read only when the next query is built.
    ''' </summary>
    Private Sub SeleccionaFiltroEmpiezaContiene(sender As Object, e As EventArgs) Handles RadioButtonEmpieza.CheckedChanged, RadioButtonContenga.CheckedChanged
        TextBoxCadenaBuscar.Focus()
    End Sub

    ''' <summary>
    ''' Opens FormMayor for the selected row, giving it the holder type "CLIENTE" together with the
    ''' customer's name and Id.
    ''' </summary>
    Private Sub ButtonMayor_Click(sender As Object, e As EventArgs) Handles ButtonMayor.Click
        If Dgv.CurrentRow Is Nothing Then
            Call Mensajin("SELECCIONE REGISTRO", True)
            Exit Sub
        Else
            Me.Cursor = Cursors.WaitCursor
            Dim ficha As New FormMayor()
            ficha.cAsociada.TipoTitular = "CLIENTE"
            ficha.cAsociada.Titular = Dgv.CurrentRow.Cells("NombreRazon").Value
            ficha.cAsociada.TitularId = Dgv.CurrentRow.Cells("Id").Value
            ficha.MdiParent = FormMain
            ficha.Show()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens FormAnticipos for the selected row, with the customer's Id and name as its holder.
    ''' </summary>
    Private Sub ButtonAnticipos_Click(sender As Object, e As EventArgs) Handles ButtonAnticipos.Click

        If Dgv.CurrentRow Is Nothing Then
            Call Mensajin("SELECCIONE REGISTRO", True)
        Else
            Me.Cursor = Cursors.WaitCursor
            Dim ficha As New FormAnticipos()
            ficha.TitularId = Dgv.CurrentRow.Cells("Id").Value
            ficha.Titular = Dgv.CurrentRow.Cells("NombreRazon").Value
            ficha.MdiParent = FormMain
            ficha.Show()
            Me.Cursor = Cursors.Default
        End If

    End Sub

#End Region

End Class
