Imports System.ComponentModel

Public Class FormAlmacenes
    ' CLASE DE BASE DE DATOS
    Private ReadOnly claseBD As New ClassBD

    ' NOMBRE DE TABLA Y CAMPOS DE FORMULARIO
    Private ReadOnly tabla As String = "ALMACENES"
    Private ReadOnly campoId As String = "Id"
    Private ReadOnly campoNombre As String = "Descripcion"

    ' CONSTANTES PARA DEFINIR CARACTERISTICAS CAMPOS FORMULARIO
    Private ReadOnly anchoCampoColumnaCampoNombre As Int32 = 220
    ''' <summary>
    ''' This limit is enforced only in the cell editor through MaxLength.
    ''' </summary>
    Private ReadOnly limiteCampoNombre As Int32 = 15

    ' VARIABLES GENERALES PARA EL FORMULARIO
    Private gridFormateada As Boolean = False
    Private borradoConfirmado As Boolean = False

    ''' <summary>
    ''' Color True shows red for errors and False shows green for information. The timer is stopped
    ''' before it is restarted, so each new message stays for the full 10 seconds.
    ''' </summary>
    Public Sub Mensajin(Mensaje As String, Optional Color As Boolean = True)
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

    Private Sub TimerMensajin_Tick(sender As Object, e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormAlmacenes_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' CUSTOMIZACION DEL FORMULARIO
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is Label Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        ' Me.Controls only covers direct children, so labels inside each panel need their own
        ' loop.
        For Each ctl As Control In Me.PanelUp.Controls
            If TypeOf ctl Is Label Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctl As Control In Me.PanelDown.Controls
            If TypeOf ctl Is Label Then
                ctl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        Me.Location = New Point(0, 0)
        ' CARGA DE DATOS
        CargaDatos()
    End Sub

    Private Sub FormAlmacenes_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' GUARDA LOS DATOS, PREGUNTANDO ANTES
        SalvarDatos(True)
    End Sub

    Private Function CargaDatos() As Boolean
        Dim resultado As Boolean = False
        Dgv.DataSource = DScomun.Tables(tabla)
        ' Columns are set up only the first time, so rebinding after a delete keeps the column
        ' settings.
        If Not gridFormateada Then
            FormateaGrid()
        End If
        Return resultado
    End Function

    Private Sub FormateaGrid()
        ' The DScomun table must have columns named after campoId and campoNombre, or these
        ' lookups fail.
        Dgv.Columns(campoId).Visible = False
        Dgv.Columns(campoNombre).Width = anchoCampoColumnaCampoNombre
        gridFormateada = True
    End Sub

    Private Sub Dgv_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Dgv.EditingControlShowing
        Dim Columna As Int32 = Dgv.CurrentCell.ColumnIndex
        ' PONIENDO LIMITE AL NOMBRE
        If Dgv.Columns(Columna).Name = campoNombre Then
            ' The cast assumes the name column edits through a TextBox. MaxLength stops typing at
            ' 15 characters.
            CType(e.Control, TextBox).MaxLength = limiteCampoNombre
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when GrabaConjuntoRegistros fails. It returns True when there is nothing
    ''' to save, when the user answers No, and when the save works.
    ''' </summary>
    Private Function SalvarDatos(preguntar As Boolean) As Boolean
        Dim resultado As Boolean = True
        ' COMPRUEBA QUE AL MENOS EXISTE UNA FILA MODIFICADA
        Dim dtCopia As DataTable = DScomun.Tables(tabla).GetChanges()
        ' SI HAY CAMBIOS LO GUARDA
        If Not dtCopia Is Nothing AndAlso dtCopia.Rows.Count > 0 Then
            Dim Hacer As Boolean = True
            If preguntar AndAlso MessageBox.Show("Hay cambios ¿Desea guardar estos cambios?", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Hacer = False
            End If
            If Hacer Then
                ' MUESTRA EL RELOJ MIENTRAS ACTUALIZA
                Me.Cursor = Cursors.WaitCursor
                ' MENSAJIN INFORMANDO
                Mensajin("ACTUALIZANDO DATOS...", False)
                ' QUERY COMANDOSQL QUE SE USARA PARA EL ROBOT
                claseBD.comandoSql = String.Format("SELECT * FROM {0}", tabla)
                ' SE LLAMA A LA FUNCION PARA QUE SE REALICE EL UPDATE POR EL ROBOT SIN EDITAR EL DATAGRIDVIEW
                If claseBD.GrabaConjuntoRegistros(tabla, claseBD.comandoSql, Nothing, "ACTUALIZAR", True, True, False, False, "", Nothing) Then
                    PararMensajin()
                    ' After a successful save the shared warehouse data is reloaded so the rest of
                    ' the application sees the change.
                    If Not ModuleMain.CargaAlmacenes() Then
                        MsgBox("No se ha podido recargar el fichero. Reinicie aplicación.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    End If
                Else
                    resultado = False
                End If
                Me.Cursor = Cursors.Default
            Else
                ' Answering No throws away every pending change in the table, not just the current
                ' row.
                DScomun.Tables(tabla).RejectChanges()
            End If
        End If
        Return resultado
    End Function

    Private Sub Dgv_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Dgv.CellValidating
        ' EL NOMBRE ES OBLIGATORIO
        If Not Dgv.CurrentRow.IsNewRow AndAlso Dgv.Columns(e.ColumnIndex).Name = campoNombre AndAlso String.IsNullOrEmpty(e.FormattedValue) Then
            Mensajin("VALOR OBLIGATORIO", True)
            e.Cancel = True
            ' Cancelling keeps focus in the empty cell, and the Escape key then throws away the
            ' edit so the cell goes back to its previous value.
            System.Windows.Forms.SendKeys.Send("{ESC}")
        End If
    End Sub

    Private Sub Dgv_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles Dgv.UserDeletingRow
        ' COMPRUEBA SI EL REGISTRO SE USA, EN CUYO CASO PROHIBE BORRAR
        ' CONSTRUYE COMANDOSQL
        claseBD.comandoSql = "SELECT COUNT(Id) FROM ALMACEN WHERE IdAlmacen=@pIdAlmacen"
        ' PARÁMETROS
        claseBD.listaParametros = New Dictionary(Of String, Object)()
        claseBD.listaParametros.Add("@pIdAlmacen", CInt(Dgv.CurrentRow.Cells("Id").Value))
        ' RESPUESTA
        claseBD.respEscalar = claseBD.EjecutarEscalar("")

        ' EjecutarEscalar reports failure with the text "ERROR", so this check must come before
        ' CInt, which would throw on that text.
        If CStr(claseBD.respEscalar) = "ERROR" Then
            Mensajin("ERROR AL COMPROBAR SI ES POSIBLE BORRAR", True)
            e.Cancel = True
            Exit Sub
        End If

        ' A count of zero means no ALMACEN row references this warehouse, so it can be deleted.
        If CInt(claseBD.respEscalar) = 0 Then
            ' NO SE USA EL REGISTRO, PREGUNTA SI DE VERDAD QUIERE BORRAR
            If MessageBox.Show(String.Format("¿Está seguro que desea borrar el almacén {0}?", CStr(Dgv.CurrentRow.Cells("Descripcion").Value)), "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' EL BORRADO SE GUARDA EN Dgv_UserDeletedRow, CUANDO LA FILA YA ESTA BORRADA
                borradoConfirmado = True
            Else
                e.Cancel = True
            End If
        Else
            ' SE USA EL REGISTRO
            Mensajin("EL REGISTRO A BORRAR SE USA", True)
            e.Cancel = True
        End If
    End Sub

    Private Sub Dgv_UserDeletedRow(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles Dgv.UserDeletedRow
        If Not borradoConfirmado Then Exit Sub
        borradoConfirmado = False
        ' BORRA EL REGISTRO CON EL MODULO DE SALVADO
        If SalvarDatos(False) Then
            CargaDatos()
        End If
    End Sub

End Class
