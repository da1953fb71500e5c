''' <summary>
''' Activación de la licencia en régimen de alquiler. El código se comprueba en el sitio web
''' (miEmpresaUrlAlquiler), que devuelve la fecha de fin de alquiler ya encriptada (FFA). Si no hay
''' respuesta válida la licencia no se activa.
''' </summary>
Public Class FormModoAlquiler

    ''' <summary>
    ''' Becomes True only once the server has returned a date and that date has been stored as FFA.
    ''' The caller reads this flag after the form closes, so Cancelar, an empty code, a rejected
    ''' code and any exception all leave it False.
    ''' </summary>
    Public AlquilerLicenciaOK As Boolean = False

    Private Sub FormModoAlquiler_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackColor = My.Settings.ColorFormPrincipal
        LabelCodigo.ForeColor = My.Settings.ColorLabelPrincipal
    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click

        If TextBoxCodigo.Text.Trim = "" Then
            MsgBox("Debe introducir el código de activación.", vbInformation)
            TextBoxCodigo.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(miEmpresaUrlAlquiler)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Dim postData As String = String.Format("codigocliente={0}&codigoactivacion={1}",
                                                   pConfiguracion.Vertical("CODIGO CLIENTE LANLETEC", False), TextBoxCodigo.Text.Trim)
            Dim bytes As Byte() = New System.Text.UTF8Encoding().GetBytes(postData)
            Dim strm As System.IO.Stream = request.GetRequestStream()
            strm.Write(bytes, 0, bytes.Length)
            strm.Close()

            ' An HTTP error status makes GetResponse throw a WebException. That ends in the Catch
            ' below, so the 200 test further on only sees statuses that did not throw.
            Dim response As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
            Dim myData As String = New System.IO.StreamReader(response.GetResponseStream()).ReadToEnd()
            Dim numeroRespuesta As Integer = response.StatusCode
            response.Close()

            ' busca la fecha de fin de alquiler
            Dim fechaFin As String = ""
            ' The date is the text between the two markers. "FECHA_FIN_ALQUILER_1" has 20
            ' characters, so ia + 20 is the first character after it and iz - ia - 20 is the
            ' length. For example, with ia = 1 and iz = 29, Mid takes 8 characters starting at
            ' position 21.
            Dim ia As Integer = InStr(myData, "FECHA_FIN_ALQUILER_1")
            Dim iz As Integer = InStr(myData, "2_FECHA_FIN_ALQUILER")
            ' If the closing marker directly follows the opening one, the length is 0 and fechaFin
            ' stays empty, which is treated as an invalid code. If the closing marker comes
            ' earlier, the negative length makes Mid throw, and the Catch handles it.
            If numeroRespuesta = 200 And ia > 0 And iz > 0 Then fechaFin = Mid(myData, ia + 20, iz - ia - 20)

            If String.IsNullOrEmpty(fechaFin) Then
                MsgBox("El código de activación introducido no es válido." & vbNewLine & "Póngase en contacto con el soporte técnico de la aplicación.", MsgBoxStyle.Critical)
            Else
                ' The text is stored exactly as received (already encrypted), with no check on its
                ' format.
                pConfiguracion("FFA", "APLICACION", "TEXT", False) = fechaFin
                AlquilerLicenciaOK = True
                MsgBox("ACTIVACIÓN SATISFACTORIA.", MsgBoxStyle.Information)
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox("ERROR AL EJECUTAR LA CONSULTA AL SITIO WEB LANLETEC", MsgBoxStyle.Critical)
            SalvarError("FormModoAlquiler->ButtonAceptar_Click" & vbNewLine & ex.Message)
        End Try

        ' Runs after success, rejection or an exception alike, since the Catch does not leave the
        ' method.
        Me.Cursor = Cursors.Default

    End Sub

End Class
