''' <summary>
''' Lists subfamilies from the shared DScomun SUBFAMILIAS table in a grid, filtered by a family
''' combo whose first entry (key 0, "TODAS") shows every row. New and edit open FormSubfamilia as a
''' modal dialog; when it reports SeGrabo, CargaSubfamilias is called and, if it returns True,
''' CargarSubFamilias rebinds the grid. Delete first counts ALMACEN rows that reference the
''' subfamily and deletes only when there are none and the user confirms. Status messages appear in
''' LabelMensajin and clear on the timer tick or on a click. The gridFormateada flag makes column
''' formatting run only once.
''' </summary>
Public Class FormSubfamilias
    Private ReadOnly claseBD As New ClassBD
    ''' <summary>
    ''' Set by FormateaGrid so column hiding and width are applied on the first bind only, not each
    ''' time the filter changes.
    ''' </summary>
    Private gridFormateada As Boolean = False

    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
        ' Color -> TRUE CUANDO ES CRITICO.  FALSE que es accion realizada
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If (Color) Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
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

    Private Sub FormSubfamilias_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal

        ' PONGO MISMO COLOR LABEL PARA TODO EL FORMULARIO
        For Each ctrl As Windows.Forms.Control In Me.Controls
            If TypeOf (ctrl) Is Label Then
                ctrl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        For Each ctrl As Windows.Forms.Control In Me.PanelUp.Controls
            If TypeOf (ctrl) Is Label Then
                ctrl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        For Each ctrl As Windows.Forms.Control In Me.PanelDown.Controls
            If TypeOf (ctrl) Is Label Then
                ctrl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        Me.Location = New Point(0, 0)

        ' Key 0 means all families; CargarSubFamilias adds a filter only for keys above 0, so a
        ' family Id of 0 or below can't be filtered on.
        Dim kp As KeyValuePair(Of Integer, String) = New KeyValuePair(Of Integer, String)(0, "TODAS")
        ComboBoxFamilias.Items.Add(kp)
        ' Each FAMILIAS row becomes a pair with Key=Id and Value=Descripcion; DisplayMember and
        ' ValueMember below name those KeyValuePair properties, so the combo shows the
        ' description.
        For Each d As DataRow In DScomun.Tables("FAMILIAS").Rows
            kp = New KeyValuePair(Of Integer, String)(CInt(d("Id")), CStr(d("Descripcion")))
            ComboBoxFamilias.Items.Add(kp)
        Next
        ComboBoxFamilias.DisplayMember = "Value"
        ComboBoxFamilias.ValueMember = "Key"
        ' Setting the selection in code doesn't raise SelectionChangeCommitted, hence the explicit
        ' CargarSubFamilias call that follows.
        ComboBoxFamilias.SelectedIndex = 0
        CargarSubFamilias()
    End Sub

    Private Function CargarSubFamilias() As Boolean
        Dim Retorno As Boolean = False

        ' A new DataView is built on each call; selecting family 3 gives RowFilter "IdFamilia=3",
        ' while "TODAS" leaves the filter empty and shows every row.
        Dim dv As New DataView(DScomun.Tables("SUBFAMILIAS"))
        Dim Kp As KeyValuePair(Of Integer, String) = ComboBoxFamilias.SelectedItem
        If (Kp.Key > 0) Then
            dv.RowFilter = String.Format("IdFamilia={0}", Kp.Key.ToString)
        End If
        Dgv.DataSource = dv

        ' Columns exist only after DataSource is set, so formatting must follow the binding.
        If (Not gridFormateada) Then FormateaGrid()

        Return Retorno
    End Function

    Private Sub FormateaGrid()
        ' Id and IdFamilia stay in the grid, only hidden, because EditarRegistro and the delete
        ' handler read them from the current row.
        Dgv.Columns("Id").Visible = False
        Dgv.Columns("IdFamilia").Visible = False
        Dgv.Columns("Descripcion").Width = 300
        gridFormateada = True
    End Sub

    Private Sub ComboBoxFamilias_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxFamilias.SelectionChangeCommitted
        CargarSubFamilias()
    End Sub

    Private Sub ButtonNuevo_Click(sender As Object, e As EventArgs) Handles ButtonNuevo.Click
        Me.Cursor = Cursors.WaitCursor

        Dim f As New FormSubfamilia With {.PosX = Me.Left, .PosY = Me.Top}
        f.ShowDialog()
        ' Only a saved dialog triggers a reload; CargaSubfamilias (not CargarSubFamilias) runs
        ' first, and the grid is rebound only when it returns True, otherwise the red message
        ' shows and the grid keeps its old view.
        If (f.SeGrabo) Then
            If (CargaSubfamilias()) Then
                CargarSubFamilias()
            Else
                Mensajin("ERROR RECARGA FICHERO", True)
            End If
        End If
        ' A form shown with ShowDialog isn't disposed when closed, so it is released here.
        f.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonEditar_Click(sender As Object, e As EventArgs) Handles ButtonEditar.Click
        EditarRegistro()
    End Sub

    Private Sub EditarRegistro()
        ' Needs exactly one selected row; no selection or several selected rows show a red message
        ' and open nothing.
        If (Dgv.SelectedRows.Count <> 1) Then
            Mensajin("SELECCIONE EL REGISTRO A EDITAR", True)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The dialog is pre-filled through its properties with the current row's Id, family and
        ' description, and placed at this form's position.
        Dim f As New FormSubfamilia With {.SubfamiliaId = CInt(Dgv.CurrentRow.Cells("Id").Value), .SubfamiliaIdFamilia = CInt(Dgv.CurrentRow.Cells("IdFamilia").Value), _
                                        .SubfamiliaDescripcion = CStr(Dgv.CurrentRow.Cells("Descripcion").Value), _
                                        .PosX = Me.Left, .PosY = Me.Top}
        f.ShowDialog()
        If (f.SeGrabo) Then
            If (CargaSubfamilias()) Then
                CargarSubFamilias()
            Else
                Mensajin("ERROR RECARGA FICHERO", True)
            End If
        End If
        f.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonEliminar_Click(sender As Object, e As EventArgs) Handles ButtonEliminar.Click
        If (Dgv.SelectedRows.Count <> 1) Then
            Mensajin("SELECCIONE EL REGISTRO A BORRAR", True)
            Exit Sub
        End If

        ' PRIMERO DETERMINO SI SE PUEDE BORRAR
        ' CHEQUEO QUE NO EXISTE ALGUN ALMACEN CON ESA SUBFAMILIA
        claseBD.comandoSql = "SELECT COUNT(Id) FROM ALMACEN WHERE IdSubFamilia=@pIdSubFamilia"
        claseBD.listaParametros = New Dictionary(Of String, Object)
        claseBD.listaParametros.Add("@pIdSubFamilia", CInt(Dgv.CurrentRow.Cells("Id").Value))
        claseBD.respEscalar = claseBD.EjecutarEscalar("")
        ' The scalar is compared as text to "ERROR" before conversion, so a failure reported that
        ' way is caught before CInt runs.
        If (CStr(claseBD.respEscalar) = "ERROR") Then
            Mensajin("ERROR AL COMPROBAR SI ES POSIBLE BORRAR", True)
            Exit Sub
        End If

        ' A count of 0 goes on to confirmation; any positive count shows the "in use" message.
        If (CInt(claseBD.respEscalar) = 0) Then ' SE PUEDE BORRAR
            Dim resp As DialogResult = MessageBox.Show(
                String.Format("¿Está seguro que desea borrar la subfamilia {0}?", CStr(Dgv.CurrentRow.Cells("Descripcion").Value)),
                "Confirmar",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question
                )
            If (resp = Windows.Forms.DialogResult.Yes) Then
                claseBD.comandoSql = "DELETE * FROM SUBFAMILIAS WHERE Id=@pId"
                claseBD.listaParametros = New Dictionary(Of String, Object)
                claseBD.listaParametros.Add("@pId", CInt(Dgv.CurrentRow.Cells("Id").Value))
                ' A positive affected-row count counts as success; zero rows leaves the grid
                ' unchanged and shows no message.
                If (claseBD.EjecutarComando(False, "")) > 0 Then
                    ' YA BORRÉ. AHORA RECARGO EL FICHERO
                    If (CargaSubfamilias()) Then
                        CargarSubFamilias()
                    Else
                        Mensajin("ERROR RECARGA FICHERO", True)
                    End If
                Else
                    'No ha borrado
                End If
            Else
                ' No quiso borrar
            End If
        Else
            Mensajin("NO ES POSIBLE BORRAR PORQUE SE USA", True)
        End If
    End Sub

    Private Sub Dgv_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' Header double-clicks have RowIndex -1 and are ignored, so only data rows open the
        ' editor.
        If (e.RowIndex > -1) Then
            EditarRegistro()
        End If
    End Sub
End Class
