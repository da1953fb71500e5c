''' <summary>
''' Checks an activation key, either typed or fetched online, and records it in configuration when
''' it matches. claseRegistro decrypts the key: its first three characters must equal IdUnicoApp,
''' and the rest must equal the stored CIF with spaces and hyphens removed. IdUnicoApp starts with a
''' default and can be replaced on Load from the linked-application setting, or by double-clicking
''' the label. Validation, the hidden key generator and the online request all read that same field,
''' so each uses whatever id is current when it runs.
''' </summary>
Public Class FormRegistro

    ''' <summary>
    ''' Text appended to the application id when the hidden generator builds a key; this form never
    ''' assigns it, so a caller must set it before showing the form.
    ''' </summary>
    Public valorAcodificar As string = ""
    Public Property AppRegistrada As Boolean = False
    ''' <summary>
    ''' Compared with exactly three decrypted characters, so an id of any other length can never
    ''' validate.
    ''' </summary>
    Private Property IdUnicoApp As String = "CRE"

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Worked case: if the key decrypts to "CREB12345678" and CIF is stored as "B-123 456 78", the
    ''' id part is "CRE", the normalised CIF is "B12345678", and activation succeeds.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles BtnAceptar.Click

        If TexRegistro.Text.Trim = "" Then
            MsgBox("Debe introducir la clave de registro.", vbInformation)
            TexRegistro.Focus()
            Exit Sub
        End If

        Dim usoRegistro As New claseRegistro

        Dim clave As String = TexRegistro.Text
        Dim RespuestaPosible As String = usoRegistro.Desencriptar(clave)

        ' Mid is 1-based, so positions 1 to 3 are the id and position 4 onward is the customer
        ' code.
        Dim idApp As String = Mid(RespuestaPosible, 1, 3)

        ' Only the stored CIF is normalised; the received part is compared exactly as decrypted,
        ' so separators inside it cause a mismatch.
        Dim CodigoSecundario As String = pConfiguracion.VerticalClave("CIF", "")
        Dim CodigoRecibido As String = Mid(RespuestaPosible, 4)
        CodigoSecundario = CodigoSecundario.Trim
        CodigoSecundario = CodigoSecundario.Replace(" ", "")
        CodigoSecundario = CodigoSecundario.Replace("-", "")

 
        If idApp <> IdUnicoApp Then

            MsgBox("El código de activación introducido no es válido" & vbNewLine & _
                   "Póngase en contacto con el soporte técnico de la aplicación.", MsgBoxStyle.Critical)

            Exit Sub
        End If

        ' codigo de cliente activado

        If CodigoSecundario = CodigoRecibido Then

            ' activación correcta

            pConfiguracion.VerticalSet("CLAVE SECUNDARIA", "_OCULTO", "TEXT", False) = usoRegistro.Encriptar(CodigoRecibido)

            ' The following End stops the process at once, so the re-encrypted code saved just
            ' before this only takes effect on the next start, as the message tells the user.
            MsgBox("ACTIVACIÓN SATISFACTORIA." & vbNewLine & "El programa se cerrará. A continuación ejecútelo de nuevo para aplicar los cambios.", MsgBoxStyle.Information)

            End

        Else

            MsgBox("El código de activación introducido no es válido." & vbNewLine & "Póngase en contacto con el soporte técnico de la aplicación.", MsgBoxStyle.Critical)

        End If


    End Sub

    ''' <summary>
    ''' With Shift held and the right passphrase, fills the key box with IdUnicoApp plus
    ''' valorAcodificar, encrypted the same way Accept decrypts. The input is lowercased before
    ''' comparing, so letter case does not matter.
    ''' </summary>
    Private Sub FrmRegistro_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Const clavePosible As String = "bio1501"

        If My.Computer.Keyboard.ShiftKeyDown Then
            If InputBox("clave boniato").ToLower = clavePosible Then

                ' generador de código válido

                Dim usoGreg As New claseRegistro
                Dim codigoActivacionMal As String = usoGreg.Encriptar(IdUnicoApp & valorAcodificar)
                TexRegistro.Text = codigoActivacionMal

            End If

        End If

    End Sub

    Private Sub ButtonComprobarEnLinea_Click(sender As Object, e As EventArgs) Handles ButtonComprobarEnLinea.Click

        Me.Cursor = Cursors.WaitCursor

        Dim CodigoCliente As Integer = 0

        Dim valorCodigoCliente As String = pConfiguracion.Vertical("CODIGO CLIENTE LANLETEC", False)

        If IsNumeric(valorCodigoCliente) Then CodigoCliente = CInt(valorCodigoCliente)

        ' A missing, non-numeric or non-positive customer code skips the request and offers
        ' registration instead.
        If CodigoCliente > 0 Then

            Try
                Dim postData As String = ""
                Dim request As System.Net.WebRequest
                request = System.Net.WebRequest.Create(miEmpresaUrlActivacion)
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                Dim strm As System.IO.Stream
                strm = request.GetRequestStream()
                Dim encoding As New System.Text.UTF8Encoding()
                ' The form-encoded body carries the customer code and the current IdUnicoApp, sent
                ' as UTF-8.
                postData = String.Format("codigocliente={0}&codigoaplicacion={1}", CodigoCliente, IdUnicoApp)
                Dim bytes As Byte() = encoding.GetBytes(postData)
                strm.Write(bytes, 0, bytes.Length)
                strm.Close()

                Dim response As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)

                Dim numeroRespuesta As String = response.StatusCode

                Dim DescripcionRespuesta As String = response.StatusDescription
                Dim myreader As New System.IO.StreamReader(request.GetResponse().GetResponseStream())
                Dim myData As String = myreader.ReadToEnd()

                response.Close()

                If numeroRespuesta = "200" Then

                    ' respuesta front-end correcta

                    ' busca el codigo de activación

                    Dim ia As Integer = 0
                    Dim iz As Integer = 0
                    Dim CodigoActivacion As String = ""
                    ' 19 is the length of the opening marker. With
                    ' "xxCODIGO_ACTIVACION_1ABC2_CODIGO_ACTIVACION", ia is 3 and iz is 25, so Mid
                    ' starts at 22 with length 25-3-19=3, giving "ABC".
                    ia = InStr(myData, "CODIGO_ACTIVACION_1")
                    iz = InStr(myData, "2_CODIGO_ACTIVACION")

                    ' If either marker is absent, CodigoActivacion stays empty and the user gets
                    ' the informational message.
                    If ia > 0 And iz > 0 Then
                        CodigoActivacion = Mid(myData, ia + 19, iz - ia - 19)
                    End If

                    If String.IsNullOrEmpty(CodigoActivacion) Then

                        MessageBox.Show("No existe el código de activación atendiendo a sus datos." & vbNewLine & "Puede ocurrir que sus datos no hayan sido actualizados aún en la web de Lanletec. Intente obtenerlo en otro momento.", "Respuesta Lanletec", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Else

                        ' The fetched key is only placed in the box; the user must still press
                        ' Accept to validate it.
                        TexRegistro.Text = CodigoActivacion

                    End If


                Else
                    MsgBox("ERROR AL EJECUTAR LA CONSULTA AL SITIO WEB LANLETEC", MsgBoxStyle.Critical)
                End If

            Catch ex As Exception
                MsgBox("ERROR AL EJECUTAR LA CONSULTA AL SITIO WEB LANLETEC", MsgBoxStyle.Critical)
                ' Logs the method name and exception text after showing the same message as a
                ' non-200 reply.
                SalvarError("FormRegistro->ButtonComprobarEnLinea_Click" & vbNewLine & ex.Message)
            End Try

        Else

            Beep()
            If MessageBox.Show("No se encontró su código de cliente." & vbNewLine & "Su empresa debe estar registrada en la web Lanletec para usar esta opción" & vbNewLine & "¿Desea registrarse ahora?", "Obtener código activación", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                ' Opens FormDatosIniciales modally with soloRegistrar set, and disposes it once it
                ' closes.
                Dim miwa As New FormDatosIniciales With {.soloRegistrar = True}
                miwa.ShowDialog()
                miwa.Dispose()

            End If

        End If

        ' Reached after both branches, restoring the cursor set at the start.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Maps the linked-application setting to a three-letter id; empty or unrecognised values keep
    ''' the default.
    ''' </summary>
    Private Sub FormRegistro_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim variedadVinculada As String = pConfiguracion.Vertical("APP VINCULADA", False)

        If Not String.IsNullOrEmpty(variedadVinculada) Then
            Select Case variedadVinculada
                Case "GESMEPRO"
                    IdUnicoApp = "GMP"
                Case "GESMECANIC"
                    IdUnicoApp = "MEC"
                Case "ODONGES"
                    IdUnicoApp = "ODO"
            End Select
        End If

        LabelIdApp.Text = String.Format("ID APP = {0}", IdUnicoApp)

        FormAcercaDe.Close()

    End Sub

    Private Sub LabelIdApp_DoubleClick(sender As Object, e As EventArgs) Handles LabelIdApp.DoubleClick
        ' Any text is accepted here, including an empty string when the box is cancelled, and it
        ' replaces the id used by validation, generation and the online request.
        IdUnicoApp = InputBox("Introduzca el identificador de la aplicación")
        LabelIdApp.Text = String.Format("ID APP = {0}", IdUnicoApp)
    End Sub
End Class
