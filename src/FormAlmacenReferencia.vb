''' <summary>
''' Collects a supplier and a non-empty reference text, which the caller reads from idProveedor and
''' referencia after the dialog closes. The supplier is picked through FormProveedores in capture
''' mode. Cancelling resets both fields to 0 and empty text, and accepting closes only when both
''' values are present. Validation messages appear in a label that the timer or a click on it hides.
''' </summary>
Public Class FormAlmacenReferencia
    Public idProveedor As Integer = 0
    Public referencia As String = ""

    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Turning the timer off before turning it back on restarts its interval, so each new
        ' message stays up for the full time.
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

    Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub ButtonCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancelar.Click
        idProveedor = 0
        referencia = ""
        Me.Close()
    End Sub

    Private Sub Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aceptar.Click
        ' Only ButtonSeleccionar sets idProveedor, so a supplier must have been picked first.
        If idProveedor = 0 Then
            Mensajin("FALTA PROVEEDOR", True)
            Exit Sub
        End If
        If TextBoxReferencia.Text.Trim().Length = 0 Then
            Mensajin("FALTA REFERENCIA", True)
            TextBoxReferencia.Focus()
            Exit Sub
        End If
        ' The text is stored untrimmed; the trim above only checks that it is not blank.
        referencia = TextBoxReferencia.Text
        Me.Close()
    End Sub

    Private Sub ButtonSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionar.Click
        Dim elForm As FormProveedores = New FormProveedores
        elForm.modoCaptura = True
        elForm.ShowDialog()
        ' When proveedorSeleccionado is Nothing, the earlier supplier and its label are kept.
        If elForm.proveedorSeleccionado IsNot Nothing Then
            idProveedor = CInt(elForm.proveedorSeleccionado("Id"))
            LabelProveedor.Text = CStr(elForm.proveedorSeleccionado("NombreRazon"))
            TextBoxReferencia.Focus()
        End If
        elForm.Dispose()
    End Sub

End Class
