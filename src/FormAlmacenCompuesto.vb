' A dialog for choosing one article and a whole-number quantity, which it leaves in public fields
' for the caller to read after it closes. Selecting opens FormAlmacen in capture mode and accepts
' only normal articles that are not marked obsolete. Accepting closes the form only once an
' article is chosen and the quantity parses. Errors show in a label that hides itself when its
' timer ticks or when it is clicked.
Imports System.Data.SqlClient


Public Class FormAlmacenCompuesto

    ''' <summary>
    ''' Zero in idArticulo means no article: Cancelar resets both fields to 0, and Aceptar will not
    ''' close while it is 0.
    ''' </summary>
    Public idArticulo As Integer = 0
    Public cantidad As Integer = 0

    ''' <summary>
    ''' Color True, the default, shows red for errors and False shows green; the timer is switched
    ''' off first so each new message gets the full interval.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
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

    Private Sub ButtonCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancelar.Click
        idArticulo = 0
        cantidad = 0
        Me.Close()
    End Sub

    Private Sub ButtonAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAceptar.Click
        If idArticulo = 0 Then
            Mensajin("FALTA ARTÍCULO")
            Exit Sub
        End If

        If TextBoxCantidad.Text.Trim.Length = 0 Then
            Mensajin("FALTA CANTIDAD")
            TextBoxCantidad.Focus()
            Exit Sub
        End If

        ' TryParse writes straight into the public cantidad field and leaves 0 there on failure,
        ' so "3a" gives cantidad 0.
        If Not Integer.TryParse(TextBoxCantidad.Text, cantidad) Then
            Mensajin("CANTIDAD NO VÁLIDA")
            TextBoxCantidad.Text = ""
            TextBoxCantidad.Focus()
            Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub ButtonSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionar.Click
        Me.Cursor = Cursors.WaitCursor
        Dim f As New FormAlmacen
        f.modoCaptura = True
        f.ShowDialog()
        If Not f.RegistroSeleccionado Is Nothing Then
            ' Only TipoDeArticulo.Normal passes; the early exits dispose the picker and restore
            ' the cursor themselves because they skip the cleanup at the end.
            If CType(f.RegistroSeleccionado.Cells("Tipo").Value, TipoDeArticulo) <> TipoDeArticulo.Normal Then
                Mensajin("SERVICIO O ARTÍCULO COMPUESTO NO SE ADMITE")
                f.Dispose()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If CType(f.RegistroSeleccionado.Cells("Obsoleto").Value, Boolean) = True Then
                Mensajin("EL ARTÍCULO SELECCIONADO ESTÁ DE BAJA")
                f.Dispose()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            idArticulo = CType(f.RegistroSeleccionado.Cells("Id").Value, Integer)
            LabelArticulo.Text = CType(f.RegistroSeleccionado.Cells("Descripcion").Value, String)
            ' The picker's quantity replaces the text only when it differs, so f.cantidad 5
            ' against text "5" leaves the box untouched.
            If CType(f.cantidad, String) <> TextBoxCantidad.Text Then
                TextBoxCantidad.Text = CType(f.cantidad, String)
            End If
            ButtonAceptar.Focus()
        End If
        f.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

End Class
