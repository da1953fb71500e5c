' Searches the PROVEEDORES table for active suppliers with Id above 1 and lists them in Dgv,
' either as a standalone MDI child or as a picker when modoCaptura is set. IniciarBusqueda checks
' the typed text and maps the combo label to a column. CargarRegistros then writes comandoSQL and
' listaParametros into the class fields, and ObtenerRegistros runs those stored fields through
' ClassBD and binds the result. In picker mode, choosing a row fills proveedorSeleccionado with Id
' and NombreRazon and closes the form; otherwise each row opens as a detail MDI child. Status text
' goes through Mensajin, which TimerMensajin hides again.
Option Explicit On
Imports System.Windows.Forms

Public Class FormProveedores
#Region "Variables Nivel Class"
    ''' <summary>
    ''' Set by the caller before showing the form; when True, ButtonCaptura is shown, a double-click
    ''' selects the row instead of opening it, and detail forms open modally.
    ''' </summary>
    Public modoCaptura As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless a supplier is picked (by Capturar or from a new record in
    ''' NuevoRegistro), so the caller can test it after the form closes.
    ''' </summary>
    Public proveedorSeleccionado As Hashtable = Nothing
    ''' <summary>
    ''' When non-empty at load, it is put in the search box and searched by name instead of listing
    ''' the latest suppliers.
    ''' </summary>
    Public cadenaBusqueda As String = ""
    ''' <summary>
    ''' FormateaGrid can only run once the first query has bound the table and created the columns,
    ''' so this flag delays it to then and keeps it to one run.
    ''' </summary>
    Private gridFormateada As Boolean = False
    Private claseBD As ClassBD = Nothing
    ''' <summary>
    ''' comandoSQL and listaParametros are shared state: CargarRegistros writes them and
    ''' ObtenerRegistros (also through ActualizarDatos) reads them.
    ''' </summary>
    Private comandoSQL As String = ""
    Private listaParametros As Dictionary(Of String, Object) = Nothing
    Private tRegistros As DataTable = Nothing
    ''' <summary>
    ''' Every query selects these columns; FormateaGrid and Capturar look up columns by these names,
    ''' so renaming one here breaks those lookups.
    ''' </summary>
    Private campos As String = "Id, Nif, NombreRazon, NombreComercial, Telefono, Movil, Direccion, Correo, Observaciones, Alerta"
#End Region

    ''' <summary>
    ''' Color True (the default) shows red text and False shows green. Disabling and re-enabling the
    ''' timer restarts its interval, so each new message gets the full display time.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional Color As Boolean = True)
        'Color true es rojo, color false es verde
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    ''' <summary>
    ''' Reruns the last stored SQL and parameters without rebuilding them, so a refresh keeps the
    ''' current filter.
    ''' </summary>
    Public Sub ActualizarDatos()
        ObtenerRegistros()
    End Sub

    Private Sub FormProveedores_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        'Colorear los label de color especificado en las settings
        For Each ctrl As Control In Me.Controls
            ' Only direct children of the form and of PanelUp and PanelDown are recoloured;
            ' controls nested deeper keep their colour.
            If TypeOf ctrl Is Label Or TypeOf ctrl Is RadioButton Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        For Each ctrl As Control In PanelUp.Controls
            If TypeOf ctrl Is Label Or TypeOf ctrl Is RadioButton Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        For Each ctrl As Control In PanelDown.Controls
            If TypeOf ctrl Is Label Or TypeOf ctrl Is RadioButton Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        Me.Location = New Point(0, 0)
        claseBD = New ClassBD
        ' These texts must match the Case labels in IniciarBusqueda exactly, accents included; a
        ' label without a matching Case runs no search.
        ComboBoxFiltro.Items.Add("Nombre")
        ComboBoxFiltro.Items.Add("ID")
        ComboBoxFiltro.Items.Add("NIF")
        ComboBoxFiltro.Items.Add("Teléfono")
        ComboBoxFiltro.Items.Add("Móvil")
        ComboBoxFiltro.Items.Add("Dirección")
        ComboBoxFiltro.Items.Add("Correo")
        ComboBoxFiltro.Items.Add("Observaciones")

        'FORM MODAL: el botón aceptar seleccionar está visible.
        'FORM MDI HIJO: el botón aceptar seleccionar está oculto.
        ButtonCaptura.Visible = False
        If modoCaptura Then
            ButtonCaptura.Visible = True
        Else
            ' As an MDI child the form fills the main window's client height minus the tool, menu
            ' and status strips and two 3D borders.
            Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - _
                        FormMain.StatusStrip1.Height - (System.Windows.Forms.SystemInformation.Border3DSize.Height * 2)
        End If
        ' A preset cadenaBusqueda is always searched as a name, whatever the combo shows.
        If Not String.IsNullOrEmpty(cadenaBusqueda) Then
            If Not String.IsNullOrEmpty(cadenaBusqueda) Then
                TextBoxCadenaBuscar.Text = cadenaBusqueda
                CargarRegistros("Nombre", cadenaBusqueda)
            Else
                If CargarRegistros("ULTIMOS", Nothing) Then Mensajin("MOSTRANDO ÚLTIMOS PROVEEDORES AÑADIDOS...", False)
            End If
        Else
            ' The message appears only when the query returned a table, even an empty one.
            If CargarRegistros("ULTIMOS", Nothing) Then Mensajin("MOSTRANDO ÚLTIMOS PROVEEDORES AÑADIDOS...", False)
        End If
    End Sub

    Private Sub CajaTextoObtieneFoco(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCadenaBuscar.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub

    Private Sub CajaTextoPierdeFoco(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCadenaBuscar.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Returns True when ObtenerRegistros got a table back, even with zero rows. It returns False
    ''' when an exception is caught; that exception is logged through SalvarError and shown as a red
    ''' message.
    ''' </summary>
    Private Function CargarRegistros(ByVal filtro As String, ByVal cadenaBuscar As String) As Boolean
        Dim registrosEncontrados As Boolean = False
        Try
            ' A fresh dictionary on each call keeps parameters from the previous search out of the
            ' new query.
            listaParametros = New Dictionary(Of String, Object)
            Select Case filtro
                Case "ULTIMOS"
                    ' With no search text, this lists the 500 highest Ids, newest first, without
                    ' parameters.
                    comandoSQL = String.Format("SELECT TOP 500 {0} FROM PROVEEDORES WHERE (Id>1) AND (Activo=True) ORDER BY Id DESC", campos)
                Case "Id"
                    comandoSQL = String.Format("SELECT {0} FROM PROVEEDORES WHERE (Id>1) AND (Activo=True) AND (Id=@p1)", campos)
                    listaParametros.Add("@p1", cadenaBuscar)
                ' One parameter, @p2, serves both name columns. For example, "abc" becomes "abc%"
                ' when RadioButtonEmpieza is checked and "%abc%" otherwise.
                Case "Nombre"
                    comandoSQL = String.Format("SELECT {0} FROM PROVEEDORES WHERE (Id>1) AND (Activo=True) AND " & _
                                               "(NombreRazon LIKE @p2 OR NombreComercial LIKE @p2)", campos, filtro)
                    If RadioButtonEmpieza.Checked Then
                        listaParametros.Add("@p2", String.Format("{0}%", cadenaBuscar))
                    Else
                        listaParametros.Add("@p2", String.Format("%{0}%", cadenaBuscar))
                    End If
                Case Else
                    ' filtro is used both as the column name and as the parameter name. For
                    ' example, "Telefono" gives "(Telefono LIKE @Telefono)" with "@Telefono" bound
                    ' to the pattern, so filtro must be one of the column names IniciarBusqueda
                    ' passes.
                    comandoSQL = String.Format("SELECT {0} FROM PROVEEDORES WHERE (Id>1) AND (Activo=True) AND ({1} LIKE @{1})", campos, filtro)
                    If RadioButtonEmpieza.Checked Then
                        listaParametros.Add(String.Format("@{0}", filtro), String.Format("{0}%", cadenaBuscar))
                    Else
                        listaParametros.Add(String.Format("@{0}", filtro), String.Format("%{0}%", cadenaBuscar))
                    End If
            End Select
            registrosEncontrados = ObtenerRegistros()
        Catch ex As Exception
            Mensajin("ERROR CARGA REGISTROS")
            SalvarError("FormProveedores->CargarRegistros" & vbNewLine & ex.Message)
        End Try
        Return registrosEncontrados
    End Function

    ''' <summary>
    ''' Hands the stored SQL and parameters to claseBD, runs EjecutarConsulta and binds the result
    ''' to Dgv. It returns True when the result is not Nothing.
    ''' </summary>
    Private Function ObtenerRegistros() As Boolean
        Dim registrosEncontrados As Boolean = False
        claseBD.comandoSql = comandoSQL
        claseBD.listaParametros = New Dictionary(Of String, Object)
        claseBD.listaParametros = listaParametros
        tRegistros = New DataTable
        tRegistros = claseBD.EjecutarConsulta("", "", False, "")
        Using tRegistros
            ' A Nothing result is shown as zero records with the same message as an empty table,
            ' but the grid keeps its previous data source.
            If Not IsNothing(tRegistros) Then
                registrosEncontrados = True
                Dgv.DataSource = tRegistros
                If tRegistros.Rows.Count = 0 Then
                    Mensajin("NO SE HAN ENCONTRADO REGISTROS", False)
                End If
                LabelNumRegistros.Text = "Nº Registros: " & tRegistros.Rows.Count.ToString
            Else
                LabelNumRegistros.Text = "Nº Registros: 0"
                Mensajin("NO SE HAN ENCONTRADO REGISTROS", False)
            End If
        End Using
        If Not gridFormateada Then FormateaGrid()
        Return registrosEncontrados
    End Function

    Private Sub FormateaGrid()
        'FORMATEO DEL GRID PRINCIPAL
        Dgv.Columns("NombreComercial").Visible = False
        Dgv.Columns("Correo").Visible = False
        Dgv.Columns("Observaciones").Visible = False
        Dgv.Columns("Alerta").Visible = False
        Dgv.Columns("NombreRazon").Width = 200
        Dgv.Columns("Correo").Width = 200
        Dgv.Columns("Direccion").Width = 200
        Dgv.Columns("Id").HeaderText = "ID"
        Dgv.Columns("NombreRazon").HeaderText = "Proveedor"
        gridFormateada = True
    End Sub

    Private Sub FormProveedores_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Items exist only after Load, so the default filter, Nombre, is selected here, when the
        ' form is shown.
        ComboBoxFiltro.SelectedIndex = 0
        TextBoxCadenaBuscar.Focus()
    End Sub

    Private Sub ComboBoxFiltro_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxFiltro.SelectionChangeCommitted
        ' Clearing the text stops a value typed for one filter from being searched under another.
        TextBoxCadenaBuscar.Text = ""
        TextBoxCadenaBuscar.Focus()
    End Sub

    Private Sub IniciarBusqueda()
        ' Trimming and removing "%" stops the user from adding wildcards; CargarRegistros adds the
        ' LIKE pattern itself. For example, "  ab%c " becomes "abc".
        Dim cadenaBuscar As String = TextBoxCadenaBuscar.Text.Trim.Replace("%", "")
        Dim filtro As String = ComboBoxFiltro.SelectedItem
        Select Case filtro
            Case "ID"
                ' IsNumeric is False for an empty string, so an empty ID search shows the number
                ' message instead of listing the latest suppliers.
                If IsNumeric(cadenaBuscar) = False Then
                    Mensajin("SE ESPERA UN NÚMERO")
                    Exit Sub
                End If
            Case Else
                ' For text filters, one or two characters are rejected, and an empty box switches
                ' to the latest-suppliers list. For example, "ab" is refused while "" lists the
                ' newest 500.
                If cadenaBuscar.Length > 0 And cadenaBuscar.Length < 3 Then
                    Mensajin("MÍNIMO 3 CARACTERES A BUSCAR")
                    Exit Sub
                Else
                    If cadenaBuscar.Length = 0 Then filtro = "ULTIMOS"
                End If
        End Select
        ' Maps each accented combo label to its column name; Teléfono and Móvil also require
        ' numeric text.
        Select Case filtro
            Case "Nombre"
                CargarRegistros("Nombre", cadenaBuscar)
            Case "ID"
                CargarRegistros("Id", cadenaBuscar)
            Case "NIF"
                CargarRegistros("Nif", cadenaBuscar)
            Case "Dirección"
                CargarRegistros("Direccion", cadenaBuscar)
            Case "Teléfono"
                If IsNumeric(cadenaBuscar) Then
                    CargarRegistros("Telefono", cadenaBuscar)
                Else
                    Mensajin("SE ESPERA UN NÚMERO")
                End If
            Case "Correo"
                CargarRegistros("Correo", cadenaBuscar)
            Case "Observaciones"
                CargarRegistros("Observaciones", cadenaBuscar)
            Case "Móvil"
                If IsNumeric(cadenaBuscar) Then
                    CargarRegistros("Movil", cadenaBuscar)
                Else
                    Mensajin("SE ESPERA UN NÚMERO")
                End If
            Case "ULTIMOS"
                CargarRegistros(filtro, cadenaBuscar)
        End Select
    End Sub
    Private Sub ButtonBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonBuscar.Click
        IniciarBusqueda()
    End Sub

    Private Sub TextBoxApellidos_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxCadenaBuscar.KeyUp
        If e.KeyCode = Keys.Enter Then IniciarBusqueda()
    End Sub

    Private Sub TextBoxNombre_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then IniciarBusqueda()
    End Sub

    Private Sub ButtonDetalle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDetalle.Click
        If Dgv.CurrentRow Is Nothing Then
            Mensajin("SELECCIONE REGISTRO")
        Else
            VerFicha()
        End If
    End Sub

    ''' <summary>
    ''' Before opening a detail form, it looks for an MDI child named "Proveedor" plus the row Id
    ''' and restores that one instead of opening a duplicate. New forms get the same name pattern
    ''' and the row Id. In picker mode the form is shown modally and disposed after closing;
    ''' otherwise it becomes a child of FormMain.
    ''' </summary>
    Private Sub VerFicha()
        Me.Cursor = Cursors.WaitCursor
        For Each frm As Form In FormMain.MdiChildren
            If frm.Name = String.Format("Proveedor{0}", CType(Dgv.CurrentRow.Cells("Id").Value, String)) Then
                'si el form está minimizado lo maximizamos
                frm.WindowState = FormWindowState.Normal
                'ponemos el form en primer plano
                frm.BringToFront()
                ' The cursor must be reset here because this path leaves before the final reset.
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next
        Dim fProveedores As New FormProveedorFicha
        fProveedores.Name = String.Format("Proveedor{0}", CType(Dgv.CurrentRow.Cells("Id").Value, String))
        fProveedores.cAsociada.entidad.Id = Dgv.CurrentRow.Cells("Id").Value
        If modoCaptura Then
            fProveedores.ShowDialog()
            fProveedores.Dispose()
        Else
            fProveedores.MdiParent = FormMain
            fProveedores.Show()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' RowIndex -1 is the header row, so double-clicks there are ignored.
        If e.RowIndex > -1 Then
            If modoCaptura Then
                Capturar()
            Else
                VerFicha()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty detail form with Id 0. In picker mode it is modal; if that form reports a
    ''' supplier, its Id and NombreRazon are copied and this form closes, so the caller receives the
    ''' new supplier directly.
    ''' </summary>
    Private Sub NuevoRegistro()
        Me.Cursor = Cursors.WaitCursor
        Dim fProveedores As New FormProveedorFicha
        fProveedores.cAsociada.entidad.Id = 0
        fProveedores.cAsociada.entidad.Nif = ""
        fProveedores.cAsociada.entidad.NombreRazon = ""
        If Me.modoCaptura Then
            fProveedores.modoCaptura = True
            fProveedores.ShowDialog()
            'Si del form hijo hemos obtenido proveedor seleccionado cerramos el form padre.
            If Not IsNothing(fProveedores.proveedorSeleccionado) Then
                proveedorSeleccionado = New Hashtable
                proveedorSeleccionado.Add("Id", fProveedores.proveedorSeleccionado.Item("Id"))
                proveedorSeleccionado.Add("NombreRazon", fProveedores.proveedorSeleccionado.Item("NombreRazon"))
                Me.Close()
            End If
        Else
            fProveedores.MdiParent = FormMain
            fProveedores.Show()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNuevo.Click
        NuevoRegistro()
    End Sub

    Private Sub Capturar()
        If Not Dgv.CurrentRow Is Nothing Then
            ' A database null in Alerta turns into an empty string through ToString, so only
            ' suppliers with alert text show the warning before they are picked.
            If Not String.IsNullOrEmpty(Dgv.CurrentRow.Cells("Alerta").Value.ToString) Then
                MessageBox.Show(Dgv.CurrentRow.Cells("NombreRazon").Value & vbNewLine & CType(Dgv.CurrentRow.Cells("Alerta").Value, String),
                                "ALERTA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            proveedorSeleccionado = New Hashtable
            ' Id is stored as an Integer and NombreRazon as a String; the caller reads these two
            ' keys after the form closes.
            proveedorSeleccionado.Add("Id", CType(Dgv.CurrentRow.Cells("Id").Value, Integer))
            proveedorSeleccionado.Add("NombreRazon", CType(Dgv.CurrentRow.Cells("NombreRazon").Value, String))
            Me.Close()
        Else
            Mensajin("SELECCIONE REGISTRO", True)
        End If
    End Sub

    Private Sub ButtonCaptura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCaptura.Click
        Capturar()
    End Sub
End Class
