''' <summary>
''' Ventana de carga que ModuleMain.Main muestra mientras arranca y cierra antes de pedir la
''' contraseña.
''' </summary>
Public Class FormCarga

    Private Sub FormCarga_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelCargando.ForeColor = My.Settings.ColorLabelPrincipal
    End Sub

End Class
