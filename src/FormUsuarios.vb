''' <summary>
''' Shows the OPERARIOS table from DScomun in a grid and works in one of two modes chosen by
''' modoCaptura before the form loads. In normal mode, users create or edit a record through a
''' FormUsuarioDetalle dialog, and the grid is reloaded only when that dialog reports seGrabo. In
''' capture mode, the form only lets a row be picked, copies its Id, Nombre and PorComision into
''' usuarioSeleccionado, and closes so the caller can read the result. Mensajin shows short red or
''' green-yellow notices that TimerMensajin or a click hides again.
''' </summary>
Public Class FormUsuarios

    ''' <summary>
    ''' Read only in Load and on double-click, so it must be set before the form is shown to change
    ''' which buttons appear.
    ''' </summary>
    Public modoCaptura As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless a row was picked in capture mode, so callers should test it after the
    ''' form closes.
    ''' </summary>
    Public usuarioSeleccionado As Hashtable = Nothing
    ''' <summary>
    ''' Keeps column formatting to the first binding, because reloading only swaps the DataSource.
    ''' </summary>
    Private Property GridFormateada As Boolean = False

#Region "--------------------------------------- MENSAJIN DE ERRORES ---------------------------------------------"

    ''' <summary>
    ''' Passing True or nothing shows the text in red, and False shows it in green-yellow.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Turning the timer off before turning it back on restarts its countdown, so a new message
        ' gets its full display time.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If (Color) Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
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
    Private Sub TimerMensajin_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

#End Region

    Private Sub FormUsuarios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0
        Me.BackColor = My.Settings.ColorFormPrincipal
        Dim Ctrl As Control
        For Each Ctrl In Me.PanelUp.Controls
            If TypeOf (Ctrl) Is Label Then
                Ctrl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        If Me.modoCaptura = True Then
            Me.ButtonNuevo.Visible = False
            Me.ButtonEditar.Visible = False
            Me.ButtonSeleccionar.Visible = True
            ' Moves the select button into the place of the hidden new button.
            Me.ButtonSeleccionar.Left = Me.ButtonNuevo.Left
        Else
            Me.ButtonNuevo.Visible = True
            Me.ButtonEditar.Visible = True
            Me.ButtonSeleccionar.Visible = False
        End If

        Call CargarRegistros()
    End Sub

    Private Function CargarRegistros() As Boolean

        Dim dt As System.Data.DataTable
            dt = DScomun.Tables("OPERARIOS")

            Me.Dgv.DataSource = dt

        If Me.GridFormateada = False Then FormateaGrid()

    End Function

    Private Sub FormateaGrid()
        Dim i As Integer

        ' Columns from index 2 onward are hidden but stay in the grid, so EditarRegistro can still
        ' read cells such as Clave or Nivel by name.
        For i = 2 To Me.Dgv.ColumnCount - 1
            Me.Dgv.Columns(i).Visible = False
        Next
        Me.Dgv.Columns("Id").Width = 100
        Me.Dgv.Columns("Nombre").Width = 350

        Me.GridFormateada = True

    End Sub

    Private Sub ButtonEditar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEditar.Click
        EditarRegistro()
    End Sub

    Private Sub EditarRegistro()
        If Me.Dgv.CurrentRow Is Nothing Then
            Mensajin("SELECCIONE EL REGISTRO A EDITAR")
        Else
            Me.Cursor() = Cursors.WaitCursor

            Dim FUD As New FormUsuarioDetalle
            ' The dialog starts with the current row's values, and leaving them unset as
            ' NuevoRegistro does opens it empty.
            With FUD.cAsociada.eUsuario
                .Id = Me.Dgv.CurrentRow.Cells("Id").Value
                .Nombre = Me.Dgv.CurrentRow.Cells("Nombre").Value
                .Nivel = Me.Dgv.CurrentRow.Cells("Nivel").Value
                .PorComision = Me.Dgv.CurrentRow.Cells("PorComision").Value
                .Clave = Me.Dgv.CurrentRow.Cells("Clave").Value
                .Acceso = Me.Dgv.CurrentRow.Cells("Acceso").Value
                .Activo = Me.Dgv.CurrentRow.Cells("Activo").Value

                .FechaClave = Me.Dgv.CurrentRow.Cells("FechaClave").Value
                .IncentivarVenta = Me.Dgv.CurrentRow.Cells("IncentivarVenta").Value

                .IdUsuarioAppVinculada = Me.Dgv.CurrentRow.Cells("IdUsuarioAppVinculada").Value

            End With

            FUD.ShowDialog()
            ' Reloads only when the dialog reports a save, so a cancel keeps the grid as it was.
            If FUD.seGrabo Then RecargarRegistros()
            FUD.Dispose()

            Me.Cursor() = Cursors.Default
        End If
    End Sub

    Private Sub NuevoRegistro()
        Me.Cursor = Cursors.WaitCursor
        Dim FUD As New FormUsuarioDetalle
        FUD.ShowDialog()
        If FUD.seGrabo Then RecargarRegistros()
        FUD.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonNuevo_Click(sender As System.Object, e As System.EventArgs) Handles ButtonNuevo.Click
        NuevoRegistro()
    End Sub

    Private Sub RecargarRegistros()
        ' If CargaUsuarios returns False, End stops the whole application.
        If CargaUsuarios() = False Then
            End
        End If

        ' Runs after the data reload and before the grid is bound again.
        CrearDiccionarioOperarios()

        CargarRegistros()
    End Sub

    Private Sub Dgv_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        If Me.modoCaptura = True Then
            DevolverUsuarioSeleccionado()
        Else
            EditarRegistro()
        End If
    End Sub

    Private Sub DevolverUsuarioSeleccionado()
        If Me.Dgv.CurrentRow Is Nothing Then
            Mensajin("NO HAY USUARIO SELECCIONADO")
        Else
            Me.Cursor() = Cursors.WaitCursor
            Me.usuarioSeleccionado = New Hashtable()
            ' CInt rounds to the nearest integer, with halves going to the even number, so a
            ' PorComision of 12.5 is stored as 12 and 13.5 as 14.
            Me.usuarioSeleccionado.Add("Id", CInt(Me.Dgv.CurrentRow.Cells("Id").Value))
            Me.usuarioSeleccionado.Add("Nombre", CStr(Me.Dgv.CurrentRow.Cells("Nombre").Value))
            Me.usuarioSeleccionado.Add("PorComision", CInt(Me.Dgv.CurrentRow.Cells("PorComision").Value))
            Me.Cursor = Cursors.Default
            Me.Close()
        End If
    End Sub

    Private Sub ButtonSeleccionar_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSeleccionar.Click
        DevolverUsuarioSeleccionado()
    End Sub
End Class
