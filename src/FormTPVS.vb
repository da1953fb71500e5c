' Edits the shared dataset table named in `tabla` through a grid bound directly to it, so every
' cell edit changes `DScomun` itself. On load it recolours labels from settings, binds the grid
' and formats it once. On closing, `SalvarDatos` collects pending changes, asks the user, and
' either writes them through `claseBD` and then calls `CargaTPVs`, or rejects them. `Mensajin` and
' `PararMensajin` drive a short-lived status label that the timer tick or a click hides.
Option Strict On

Public Class FormTPVS

    Private claseBD As New ClassBD
    Private gridFormateada As Boolean = False

    Private tabla As String = "TPVS"

    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)

        ' Disabling the timer first restarts its interval, so a new message gets a full display
        ' period instead of the time left over from an earlier one.
        TimerMensajin.Enabled = False

        LabelMensajin.Text = Mensaje
        ' The default `True` gives red for errors such as validation failures; `False` gives
        ' green-yellow for progress notices.
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If

        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True

    End Sub


    ''' <summary>
    ''' Shared by the timer tick, a label click and `SalvarDatos` to clear the label.
    ''' </summary>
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

    Private Sub FormTPVS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Carga personalización de Labels
        Me.BackColor = My.Settings.ColorFormPrincipal
        ' `Me.Controls` holds only top-level controls, so labels inside `PanelUp` and `PanelDown`
        ' need their own loops; labels nested deeper than that are not recoloured.
        For Each c As Control In Me.Controls
            If TypeOf (c) Is Label Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each c As Control In Me.PanelUp.Controls
            If TypeOf (c) Is Label Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each c As Control In Me.PanelDown.Controls
            If TypeOf (c) Is Label Then
                c.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        ' Fin personalización

        Me.Left = 0 : Me.Top = 0

        CargaDatos()

    End Sub

    Private Sub FormTPVS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        SalvarDatos()

    End Sub


    Private Function CargaDatos() As Boolean

        Dim aviso As Boolean = False

        ' Binding the table itself means grid edits are tracked in its row states, which
        ' `SalvarDatos` later reads through `GetChanges`.
        Dgv.DataSource = DScomun.Tables(tabla)

        If Not gridFormateada Then
            FormateaGrid()
        End If

        Return aviso

    End Function

    Private Sub FormateaGrid()

        ' Looking columns up by name needs the table to have `Id`, `Fondo` and `Descripcion`
        ' columns.
        Dgv.Columns("Id").Visible = False
        Dgv.Columns("Fondo").Visible = False

        Dgv.Columns("Descripcion").Width = 250

        gridFormateada = True

    End Sub

    Private Sub Dgv_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Dgv.EditingControlShowing

        ' The event arguments carry no column, so the current cell tells which column is being
        ' edited.
        Dim numColumn As Integer = Dgv.CurrentCell.ColumnIndex
        Dim nombreColumn As String = Dgv.Columns(numColumn).Name

        If nombreColumn = "Descripcion" Then
            ' `Descripcion` is edited through a `TextBox`, whose `MaxLength` stops typing after 30
            ' characters.
            Dim tBox As TextBox = CType(e.Control, TextBox)
            tBox.MaxLength = 30
        End If


    End Sub


    Private Sub SalvarDatos()

        Me.Cursor = Cursors.WaitCursor

        Dim tablaNueva As New DataTable
        ' SI HAY NULOS - PONER A CERO - PARA ASÍ/NO poner a cero en BD los campos a nulos.
        For Each rr As DataRow In DScomun.Tables(tabla).Rows
            ' Deleted rows are skipped because reading a field of a deleted row throws. Setting
            ' null `Fondo` to 0 before `GetChanges` also makes such rows count as modified.
            If rr.RowState <> DataRowState.Deleted AndAlso IsDBNull(rr("Fondo")) Then rr("Fondo") = 0
        Next


        ' `GetChanges` returns `Nothing` when no row is added, modified or deleted, hence the
        ' check below.
        tablaNueva = DScomun.Tables(tabla).GetChanges

        If Not tablaNueva Is Nothing AndAlso tablaNueva.Rows.Count > 0 Then

            Dim eleccion As Integer = MessageBox.Show("Hay cambios. ¿Desea guardar estos cambios?", "Guardar datos", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If eleccion = DialogResult.Yes Then
                Mensajin("ACTUALIZANDO DATOS...", False)
                claseBD.comandoSql = String.Format("SELECT * FROM {0}", tabla)
                claseBD.GrabaConjuntoRegistros(tabla, claseBD.comandoSql, Nothing, "ACTUALIZAR", True, True, False, False, "", Nothing)
                PararMensajin()

                ' A failed reload after saving is reported as critical and the user is told to
                ' restart.
                If Not CargaTPVs() Then
                    MsgBox("No se ha podido recargar el fichero de tipos de TPVs. Reinicie aplicación.", MsgBoxStyle.Critical)
                End If

            Else
                ' Returns every row to its last accepted state, including the `Fondo` zeros set
                ' above, so answering No discards all edits.
                DScomun.Tables(tabla).RejectChanges()
            End If

        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Dgv_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Dgv.CellValidating

        ' Si es fila nueva que sale en blanco sin alborotar:
        If Dgv.CurrentRow.IsNewRow Then Exit Sub

        Dim nombreColumn As String = Dgv.Columns(e.ColumnIndex).Name

        If nombreColumn = "Descripcion" Then
            If String.IsNullOrEmpty(CStr(e.FormattedValue)) Then
                Mensajin("VALOR OBLIGATORIO")
                ' Cancelling keeps focus in the cell; the queued Escape key then cancels the edit,
                ' restoring the cell's previous value.
                e.Cancel = True
                SendKeys.Send("{ESC}")
            End If
        End If


    End Sub

End Class
