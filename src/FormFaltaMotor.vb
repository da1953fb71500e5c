''' <summary>
''' ModuleMain.Main la muestra cuando ProbarConexion responde "FALTA MOTOR"; después el programa
''' termina.
''' </summary>
Public Class FormFaltaMotor

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click
        Me.Close()
    End Sub

End Class
