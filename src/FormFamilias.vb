'---- INFORMACION --------------------------------------------------------------------------------
'
' Form para gestionar las familias
'
'-------------------------------------------------------------------------------------------------

Imports System.ComponentModel

Public Class FormFamilias


    ' ************************************************************************************************
    '
    '       D E C L A R A C I O N E S
    '
    ' ************************************************************************************************
    Private ReadOnly claseBD As New ClassBD

    ''' <summary>
    ''' These names must match the table and column names in DScomun.
    ''' </summary>
    Private ReadOnly tabla As String = "FAMILIAS"
    Private ReadOnly campoId As String = "Id"
    Private ReadOnly campoNombre As String = "Descripcion"

    Private ReadOnly anchoCampoColumnaCampoNombre As Integer = 220

    ''' <summary>
    ''' Descriptions are limited to 30 characters while they are typed in the grid.
    ''' </summary>
    Private ReadOnly limiteCampoNombre As Integer = 30

    ''' <summary>
    ''' Lets CargaDatos reload the data without formatting the grid again.
    ''' </summary>
    Private gridFormateada As Boolean = False
    Private borradoConfirmado As Boolean = False


    ' ************************************************************************************************
    '
    '       M E N S A J I N
    '
    ' ************************************************************************************************
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)

        ' The timer is stopped first so each new message gets the full 10000 ms interval.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        ' True (the default) shows the message in red; False shows it in GreenYellow.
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


    Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub


    Private Sub LabelMensajin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub


    ' ************************************************************************************************
    '
    '       LOAD FORM
    '
    ' ************************************************************************************************
    Private Sub FormFamilias_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Damos color al formulario
        Me.BackColor = My.Settings.ColorFormPrincipal

        ' Todas las Label de este form
        For Each ctl As Control In Me.Controls
            ' Controls lists only direct children, so the labels inside each panel are coloured in
            ' separate loops.
            If TypeOf ctl Is Label Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' Todas las Label del Panel Up
        For Each ctl As Control In PanelUp.Controls
            If TypeOf ctl Is Label Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' Todas las Label del Panel Down
        For Each ctl As Control In PanelDown.Controls
            If TypeOf ctl Is Label Then
                ' This colour is replaced each time Mensajin shows a message.
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' Colocar el form en la esquina superior izquierda
        Me.Location = New Point(0, 0)

        ' Cargar datos
        CargaDatos()

    End Sub


    ' ************************************************************************************************
    '
    '       C A R G A    D A T O S
    '
    ' ************************************************************************************************
    Private Function CargaDatos() As Boolean

        ' Always returns False.
        Dim hayError As Boolean = False

        ' Cargar datos del DS en el grid
        Dgv.DataSource = DScomun.Tables(tabla)

        ' Formatear el grid (solo la 1ª vez)
        If Not gridFormateada Then FormateaGrid()

        Return hayError

    End Function


    ' ************************************************************************************************
    '
    '       F O R M A T E A R    G R I D
    '
    ' ************************************************************************************************
    Private Sub FormateaGrid()

        ' Quitar columnas que no quiera que aparezcan y poner ancho a la que si
        Dgv.Columns(campoId).Visible = False
        ' FormateaGrid needs both the Id and Descripcion columns in the bound table, or the column
        ' lookup throws.
        Dgv.Columns(campoNombre).Width = anchoCampoColumnaCampoNombre

        ' Para que no se ejecute más veces esta formateada
        gridFormateada = True

    End Sub


    ' ************************************************************************************************
    '
    '       M A X   C A R A C T E R E S   X   C O L U M N A
    '
    ' ************************************************************************************************
    Private Sub Dgv_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Dgv.EditingControlShowing

        ' Obtener columna
        Dim currentcol As Integer = Dgv.CurrentCell.ColumnIndex

        ' Si es la columna nombre
        If Dgv.Columns(currentcol).Name = campoNombre Then
            ' Assumes the name column is edited through a TextBox.
            CType(e.Control, System.Windows.Forms.TextBox).MaxLength = limiteCampoNombre
        End If

    End Sub


    ' ************************************************************************************************
    '
    '       S A L V A R    D A T O S
    '
    ' ************************************************************************************************
    Private Function SalvarDatos(ByVal preguntar As Boolean) As Boolean

        ' resultado is returned as True when there is nothing to save, when the user declines, or
        ' when the save succeeds; it becomes False only when GrabaConjuntoRegistros fails.
        Dim resultado As Boolean = True

        ' ¿Hay algún registro modificado? (Añadido, borrado o modificado)
        ' Cuando en el DS aceptemos los cambios con AcceptChanges(), el objeto "dtCambios" quedará Nothing
        Dim dtCambios = DScomun.Tables(tabla).GetChanges
        ' GetChanges returns Nothing when the table has no added, deleted or modified rows, so the
        ' Nothing test must come before Rows.Count.
        If dtCambios IsNot Nothing AndAlso dtCambios.Rows.Count > 0 Then

            ' Preguntar si desea guardar los cambios
            Dim resp = True
            If preguntar Then
                ' Answering No discards every pending change in the table, not only the current
                ' row.
                If MessageBox.Show("Hay cambios ¿Desea guardar estos cambios?", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    resp = False
                End If
            End If

            ' Si ha dicho que sí quiere guardar
            If resp Then

                Me.Cursor = Cursors.WaitCursor
                Mensajin("ACTUALIZANDO DATOS...", False)

                ' Prepara el comando SQL
                claseBD.comandoSql = String.Format("SELECT * FROM {0}", tabla)

                ' Llama a función de actualización de la BD
                If claseBD.GrabaConjuntoRegistros(tabla, claseBD.comandoSql, Nothing, "ACTUALIZAR", True, True, False, False, "", Nothing) Then
                    ' On success the progress message is cleared at once; on failure it stays
                    ' until the timer hides it.
                    PararMensajin()

                    ' Recarga el fichero en el OBJETO
                    ' Si hay error, informa (mensaje de error genérico. El específico ya se ha dado)
                    If Not CargaFamilias() Then
                        ' A failed reload leaves the table out of step with the database; only
                        ' this generic message is shown here.
                        MsgBox("No se ha podido recargar el fichero. Reinicie aplicación.", MsgBoxStyle.Critical)
                    End If

                Else
                    resultado = False
                    ' No se da mensaje de error porque el método de actualización (ClassBD) ya los da.
                End If

                ' The cursor is restored whether the save succeeded or failed.
                Me.Cursor = Cursors.Default

            Else

                ' No se actualiza. Dejarlo como estaba
                DScomun.Tables(tabla).RejectChanges()

            End If

        End If

        Return resultado

    End Function


    ' ************************************************************************************************
    '
    '       VALIDACION DE DATOS DE LAS CELDAS TODAS O NINGUNA
    '
    ' ************************************************************************************************
    Private Sub Dgv_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Dgv.CellValidating

        ' Si están en la columna nombre
        If Not Dgv.CurrentRow.IsNewRow AndAlso Dgv.Columns(e.ColumnIndex).Name = campoNombre Then
            ' Que introduzcan valor
            If String.IsNullOrEmpty(CStr(e.FormattedValue)) Then
                ' Only existing rows are checked, so the user can leave the blank new row without
                ' being blocked.
                Mensajin("VALOR OBLIGATORIO")
                ' Cancelling keeps the focus in the cell; the ESC keystroke then ends the edit and
                ' restores the previous value.
                e.Cancel = True
                ' Para que se cancele la edición de la celda
                SendKeys.Send("{ESC}")
                Exit Sub
            End If
        End If

    End Sub


    ' ************************************************************************************************
    '
    '       C I E R R A N D O   F O R M
    '
    ' ************************************************************************************************
    Private Sub FormFamilias_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        ' Salvar datos y el que pregunte de salvar los cambios
        SalvarDatos(True)

    End Sub


    ' ************************************************************************************************
    '
    '       B O R R A R   F A M I L I A
    '
    ' ************************************************************************************************
    Private Sub Dgv_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles Dgv.UserDeletingRow

        ' Comprobar si la familia a borrar está en uso

        ' 1) En almacén
        claseBD.comandoSql = "SELECT COUNT(Id) FROM ALMACEN WHERE IdFamilia=@pIdFamilia"
        claseBD.listaParametros = New Dictionary(Of String, Object)
        claseBD.listaParametros.Add("@pIdFamilia", CInt(Dgv.CurrentRow.Cells("Id").Value))

        ' Ejecución del comando. Respuesta será REGISTRO o ERROR (si hay error en la ejecución)
        claseBD.respEscalar = claseBD.EjecutarEscalar("")

        ' EjecutarEscalar returns the text "ERROR" on failure, so it must be checked before CInt,
        ' which would throw on that text.
        If CStr(claseBD.respEscalar) = "ERROR" Then
            Mensajin("ERROR AL COMPROBAR SI ES POSIBLE BORRAR")
            e.Cancel = True
            Exit Sub
        ElseIf CInt(claseBD.respEscalar) > 0 Then
            Mensajin("EL REGISTRO A BORRAR SE USA")
            e.Cancel = True
            Exit Sub
        End If

        ' 2) En SubFamilias
        claseBD.comandoSql = "SELECT COUNT(Id) FROM SUBFAMILIAS WHERE IdFamilia=@pIdFamilia"
        claseBD.listaParametros = New Dictionary(Of String, Object)
        claseBD.listaParametros.Add("@pIdFamilia", CInt(Dgv.CurrentRow.Cells("Id").Value))

        ' Ejecución del comando. Respuesta será REGISTRO o ERROR (si hay error en la ejecución)
        claseBD.respEscalar = claseBD.EjecutarEscalar("")

        ' Same pattern as the ALMACEN check, now for SUBFAMILIAS; either check can block the
        ' deletion on its own.
        If CStr(claseBD.respEscalar) = "ERROR" Then
            Mensajin("ERROR AL COMPROBAR SI ES POSIBLE BORRAR")
            e.Cancel = True
            Exit Sub
        ElseIf CInt(claseBD.respEscalar) > 0 Then
            Mensajin("EL REGISTRO A BORRAR SE USA")
            e.Cancel = True
            Exit Sub
        End If


        ' SI LLEGA AQUI, ES PORQUE PUEDE BORRAR
        If MessageBox.Show(String.Format("¿Está seguro que desea borrar la familia {0}?", CStr(Dgv.CurrentRow.Cells("Descripcion").Value)), "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Saving happens in UserDeletedRow, once the grid has removed the row.
            borradoConfirmado = True
        Else
            ' Answering No cancels the row removal in the grid.
            e.Cancel = True
        End If


    End Sub


    Private Sub Dgv_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles Dgv.UserDeletedRow

        If Not borradoConfirmado Then Exit Sub
        borradoConfirmado = False
        ' Saves without asking, and refreshes the grid only when SalvarDatos returns True.
        If SalvarDatos(False) Then CargaDatos()

    End Sub

End Class
