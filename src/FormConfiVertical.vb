''' <summary>
''' Parámetros de la aplicación (CONFI_VERTICAL) por grupos, leídos y grabados con ClaseSetup.
''' El grupo _OCULTO sólo aparece con mostrarOcultos (Mayúsculas al abrir el menú). Cada valor se
''' graba al terminar de editarlo, tal como se escribe.
''' </summary>
Public Class FormConfiVertical

    ''' <summary>
    ''' This is read only during Load, so the caller must set it before the form is shown.
    ''' </summary>
    Public mostrarOcultos As Boolean = False

    Private Sub FormConfiVertical_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        PanelUp.BackColor = My.Settings.ColorFormPrincipal
        LabelGrupo.ForeColor = My.Settings.ColorLabelPrincipal
        Me.Location = New System.Drawing.Point(0, 0)
        ' ToTable with distinct set to True yields each group name once. _OCULTO is skipped unless
        ' mostrarOcultos is set.
        For Each fila As DataRow In pConfiguracion.RetornaVertical().DefaultView.ToTable(True, "GRUPO").Rows
            If fila("GRUPO").ToString <> "_OCULTO" Or mostrarOcultos Then ComboBoxGrupo.Items.Add(fila("GRUPO").ToString)
        Next
        ' Setting the index raises SelectedIndexChanged, which fills the grid for the first group.
        If ComboBoxGrupo.Items.Count > 0 Then ComboBoxGrupo.SelectedIndex = 0
    End Sub

    Private Sub ComboBoxGrupo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxGrupo.SelectedIndexChanged
        ' The grid is unbound and rebuilt with key, value and type for each group change.
        Dgv.Rows.Clear()
        For Each fila As DataRow In pConfiguracion.VerticalGrupo(ComboBoxGrupo.Text)
            Dgv.Rows.Add(fila("CLAVE").ToString, fila("VALOR1").ToString, fila("TIPO").ToString)
        Next
    End Sub

    Private Sub Dgv_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles Dgv.CellEndEdit
        Dim fila As DataGridViewRow = Dgv.Rows(e.RowIndex)
        Dim clave As String = fila.Cells("ColumnClave").Value.ToString
        ' A cleared cell has no value, and If turns it into an empty string before comparing.
        Dim valor As String = If(fila.Cells("ColumnValor").Value, "").ToString
        ' An unchanged value is not written again.
        If valor = pConfiguracion.Vertical(clave, False) Then Exit Sub
        pConfiguracion(clave, ComboBoxGrupo.Text, fila.Cells("ColumnTipo").Value.ToString, False) = valor
        ' Reading the key back after the write decides whether success or failure is reported.
        If pConfiguracion.Vertical(clave, False) = valor Then
            LabelMensajin.Text = String.Format("{0} GRABADO. ALGUNOS CAMBIOS SE APLICAN AL REINICIAR EL PROGRAMA", clave)
        Else
            LabelMensajin.Text = String.Format("{0} NO SE GRABÓ", clave)
        End If
    End Sub

End Class
