''' <summary>
''' Cambia la carpeta (ruta) y el archivo (basedatos) de la base de datos en SetupBrinoLix.xml.
''' Se graba con SalvarSetupPuestoXml, en el orden que lee CargarSetUpPuestoXml, y se aplica al
''' arrancar de nuevo; la sesión actual sigue con la base de datos abierta.
''' </summary>
Public Class FormConfiLocal

    Private Sub FormConfiLocal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelRuta.ForeColor = My.Settings.ColorLabelPrincipal
        LabelBaseDatos.ForeColor = My.Settings.ColorLabelPrincipal
        TextBoxRuta.Text = rutaBD
        TextBoxBaseDatos.Text = nombreBBDD
    End Sub

    Private Sub ButtonGrabar_Click(sender As Object, e As EventArgs) Handles ButtonGrabar.Click
        Dim carpetaActual As String = carpetaDatos
        Dim baseActual As String = nombreBBDD
        carpetaDatos = TextBoxRuta.Text.Trim
        nombreBBDD = TextBoxBaseDatos.Text.Trim
        SalvarSetupPuestoXml()
        carpetaDatos = carpetaActual
        nombreBBDD = baseActual
        MsgBox("CONFIGURACIÓN GRABADA." & vbCrLf & "La nueva ruta de datos se usará la próxima vez que ejecute el programa.", MsgBoxStyle.Information)
        Me.Close()
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

End Class
