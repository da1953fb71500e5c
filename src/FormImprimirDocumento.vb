
''' <summary>
''' Diálogo de impresión de un documento. El llamador rellena cImpresion.entidad antes de abrirlo;
''' aquí se elige impresora, formato y copias, y se imprime a través de ClassImpresion.
''' </summary>
Public Class FormImprimirDocumento
    Public cImpresion As New ClassImpresion

    Private Sub FormImprimirDocumento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        For i = 0 To PrinterSettings.InstalledPrinters.Count - 1
            ComboBoxImpresoras.Items.Add(PrinterSettings.InstalledPrinters.Item(i))
        Next
        ' Por defecto la impresora de documentos del puesto, si no la de tickets, si no la del sistema
        If ComboBoxImpresoras.Items.Contains(puestoImpresoraDocumentos) Then
            ComboBoxImpresoras.SelectedItem = puestoImpresoraDocumentos
        ElseIf ComboBoxImpresoras.Items.Contains(puestoImpresoraTickets) Then
            ComboBoxImpresoras.SelectedItem = puestoImpresoraTickets
        Else
            ComboBoxImpresoras.SelectedItem = New PrinterSettings().PrinterName
        End If
        ComboBoxCopias.SelectedItem = cImpresion.queImprimir
    End Sub

    Private Sub RadioButtonA5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonA5.CheckedChanged
        ' En A5 cada hoja lleva original y copia
        ComboBoxCopias.Enabled = Not RadioButtonA5.Checked
    End Sub

    Private Sub ButtonImprimir_Click(sender As Object, e As EventArgs) Handles ButtonImprimir.Click
        If String.IsNullOrEmpty(ComboBoxImpresoras.SelectedItem) Then
            MsgBox("SELECCIONE IMPRESORA", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        With cImpresion
            .impresoraDestino = ComboBoxImpresoras.SelectedItem
            .queImprimir = ComboBoxCopias.SelectedItem
            .sinPrecios = CheckBoxSinPrecios.Checked
            .sinLogo = CheckBoxSinLogo.Checked
            .NombreDocumento = If(String.IsNullOrEmpty(.entidad.Factura), .entidad.Documento, .entidad.Factura).Replace("/", "-")
            Try
                If RadioButtonA5.Checked Then
                    .InicializarA5()
                Else
                    .InicializarA4()
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox("NO SE HA PODIDO IMPRIMIR" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End With
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub
End Class
