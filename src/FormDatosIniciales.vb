' Runs the first-start setup dialog: it collects the company's identification and contact data,
' can link to a sibling application found on disk, prepares the active database and can register
' the customer with the developer's web service. When the form is shown, it looks for a sibling's
' database file and, if the user agrees, prefills the text boxes from that sibling's configuration
' and sets vincularCon. A non-empty vincularCon makes the Next click run Vincular, which in turn
' runs ClonarUsuariosDesdeAppVinculada. The Next click validates input, backs up and replaces the
' database unless soloRegistrar is set, and stores the data through pConfiguracion; it then either
' closes or posts the registration and waits for a second click. The demo button instead installs
' the demo database and closes, and SelecionOK records that one of these paths finished.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class FormDatosIniciales
    ''' <summary>
    ''' Set to True only when the demo database was installed or the Next click got past validation
    ''' and the database step; it stays False if the form is closed any other way.
    ''' </summary>
    Public SelecionOK As Boolean = False
    ''' <summary>
    ''' When True, the database is neither backed up nor replaced and no linking runs; the Load
    ''' handler also hides the demo button and disables the registration checkbox, so it must be set
    ''' before the form loads for that part to apply.
    ''' </summary>
    Public soloRegistrar As Boolean = False
    ''' <summary>
    ''' Becomes True once a registration attempt has shown its outcome; the next Next click then
    ''' closes the form without validating again.
    ''' </summary>
    Private registro As Boolean = False
    ''' <summary>
    ''' Sent unescaped as the aplicacion field of the registration POST.
    ''' </summary>
    Private appId As String = "brinolix"
    ''' <summary>
    ''' This and bdVacia are file names under carpetaBase; the chosen one overwrites the active
    ''' database at carpetaDatos &amp; nombreBBDD.
    ''' </summary>
    Private bdDemo As String = "BrinoLixDemo.accdb"
    Private bdVacia As String = "BrinoLixInicial.accdb"
    ''' <summary>
    ''' Empty unless the Shown handler linked a sibling application; a non-empty value makes the
    ''' Next click call Vincular, which stores it upper-cased.
    ''' </summary>
    Private vincularCon As String = ""

    ''' <summary>
    ''' Works in two phases: the first click validates, prepares the database, saves the data and
    ''' optionally registers; if registration ran, the form stays open and the following click only
    ''' closes it.
    ''' </summary>
    Private Sub BtnSiguiente_Click(sender As System.Object, e As System.EventArgs) Handles BtnSiguiente.Click
        ' Hides the data-protection notice so it does not cover the fields that validation may
        ' focus.
        If PanelLOPD.Visible Then
            PanelLOPD.Visible = False
        End If
        If registro Then Close() : Exit Sub
        ' Length is measured before trimming, so "  a" passes (not empty once trimmed, 3
        ' characters untrimmed) while "ab" is rejected.
        If TexEmpresa.Text.Trim = "" Or TexEmpresa.Text.Length < 3 Then
            MsgBox("Hay que indicar el nombre o razón social de la empresa.", MsgBoxStyle.Critical)
            TexEmpresa.Focus()
            Exit Sub
        End If
        If TexCIF.Text.Trim = "" Or TexCIF.Text.Length < 5 Then
            MsgBox("Hay que indicar el Número de Identificación Fiscal de la empresa (CIF o NIF)", MsgBoxStyle.Critical)
            TexCIF.Focus()
            Exit Sub
        End If
        If TexCorreoE.Text.Trim = "" Or TexCorreoE.Text.Length < 5 Then
            MsgBox("Hay que indicar el correo electrónico", MsgBoxStyle.Critical)
            TexCorreoE.Focus()
            Exit Sub
        End If
        ' Only the presence of "@" and "." anywhere in the text is checked, so "a.b@c" also
        ' passes.
        If InStr(TexCorreoE.Text, "@") = 0 Or InStr(TexCorreoE.Text, ".") = 0 Then
            MsgBox("Hay que indicar el correo electrónico", MsgBoxStyle.Critical)
            TexCorreoE.Focus()
            Exit Sub
        End If
        ' The button is disabled and DoEvents lets the wait cursor and disabled state paint before
        ' the blocking file copy and network call below.
        Me.Cursor = Cursors.WaitCursor
        Me.BtnSiguiente.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        ' Strips separators and punctuation from the tax ID: "b-12.345/678" becomes "b12345678",
        ' which is saved upper-cased as "B12345678", while the text box and the registration POST
        ' keep the lower case.
        TexCIF.Text = TexCIF.Text.Replace(" ", "")
        TexCIF.Text = TexCIF.Text.Replace("/", "")
        TexCIF.Text = TexCIF.Text.Replace("-", "")
        TexCIF.Text = TexCIF.Text.Replace("!", "")
        TexCIF.Text = TexCIF.Text.Replace("""", "")
        TexCIF.Text = TexCIF.Text.Replace("'", "")
        TexCIF.Text = TexCIF.Text.Replace("·", "")
        TexCIF.Text = TexCIF.Text.Replace("$", "")
        TexCIF.Text = TexCIF.Text.Replace("%", "")
        TexCIF.Text = TexCIF.Text.Replace("&", "")
        TexCIF.Text = TexCIF.Text.Replace("(", "")
        TexCIF.Text = TexCIF.Text.Replace(")", "")
        TexCIF.Text = TexCIF.Text.Replace("=", "")
        TexCIF.Text = TexCIF.Text.Replace("?", "")
        TexCIF.Text = TexCIF.Text.Replace("¿", "")
        TexCIF.Text = TexCIF.Text.Replace("¡", "")
        TexCIF.Text = TexCIF.Text.Replace("*", "")
        TexCIF.Text = TexCIF.Text.Replace("+", "")
        TexCIF.Text = TexCIF.Text.Replace(";", "")
        TexCIF.Text = TexCIF.Text.Replace(".", "")
        TexCIF.Text = TexCIF.Text.Replace("_", "")
        'Copia la BBDD Inicial
        If Not soloRegistrar Then
            Try
                ' The current database is first copied to a .bak file in carpetaBase named from
                ' the current date and long time with "/" and ":" removed; the format follows the
                ' machine's culture, so any other separators stay in the name.
                If My.Computer.FileSystem.FileExists(carpetaDatos & nombreBBDD) Then
                    Dim copiaSeguridadBD As String = (Now.ToShortDateString & Now.ToLongTimeString).Replace("/", "")
                    copiaSeguridadBD = copiaSeguridadBD.Replace(":", "")
                    My.Computer.FileSystem.CopyFile(carpetaDatos & nombreBBDD, carpetaBase & copiaSeguridadBD & ".bak")
                End If
                ' Overwrite is True, so the empty template replaces the active database whether or
                ' not a backup was made.
                My.Computer.FileSystem.CopyFile(carpetaBase & bdVacia, carpetaDatos & nombreBBDD, True)
            Catch ex As Exception
                MsgBox("Error al inicializar la base de datos. El programa finalizará.", MsgBoxStyle.Critical)
                ' The error is logged before End terminates the whole application, not just this
                ' form.
                SalvarError("FormDatosIniciales->BtnSiguiente_Click" & Chr(13) & Chr(10) & ex.Message)
                End
            End Try
        End If
        ' Each field is stored as a TEXT entry in the DATOS EMPRESA group; the contact person
        ' field is not stored here and is only sent in the registration POST.
        pConfiguracion.VerticalSet("EMPRESA", "DATOS EMPRESA", "TEXT") = TexEmpresa.Text
        pConfiguracion.VerticalSet("CIF", "DATOS EMPRESA", "TEXT") = TexCIF.Text.ToUpper
        pConfiguracion.VerticalSet("DIRECCION", "DATOS EMPRESA", "TEXT") = TexDireccion.Text
        pConfiguracion.VerticalSet("LOCALIDAD", "DATOS EMPRESA", "TEXT") = TexLocalidad.Text
        pConfiguracion.VerticalSet("PROVINCIA", "DATOS EMPRESA", "TEXT") = TexProvincia.Text
        pConfiguracion.VerticalSet("CP", "DATOS EMPRESA", "TEXT") = TexCP.Text
        pConfiguracion.VerticalSet("TELEFONO", "DATOS EMPRESA", "TEXT") = TexTelefono.Text
        pConfiguracion.VerticalSet("CORREO ELECTRONICO", "DATOS EMPRESA", "TEXT") = TexCorreoE.Text
        If Not soloRegistrar Then
            ' AndAlso means Vincular runs only when the Shown handler picked a sibling; a failed
            ' link only shows a warning and setup carries on.
            If vincularCon <> "" AndAlso Not Vincular() Then
                MsgBox("No se ha podido vincular", MsgBoxStyle.Exclamation)
            End If
        End If
        '--Registrar al usuario
        SelecionOK = True
        ' With registration requested the form stays open to show the result; otherwise it closes
        ' at once.
        If Me.CheckBoxRegistrar.Checked Then
            LabUnMomento.Visible = True
            System.Windows.Forms.Application.DoEvents()
            Dim tPostVars As String = "", tRta As String = ""
            Try
                ' The endpoint receives a form-urlencoded POST; every user value is escaped with
                ' Uri.EscapeDataString, so an "&" or "=" in a company name stays inside its own
                ' field.
                Dim de_Request As WebRequest = WebRequest.Create(miEmpresaUrlRegistroPrimeraVez)
                de_Request.Method = "POST"
                de_Request.ContentType = "application/x-www-form-urlencoded"
                Dim por As Stream = de_Request.GetRequestStream()
                Dim postBuffer As New UTF8Encoding()
                tPostVars = "aplicacion=" & appId & "&nombre=" & Uri.EscapeDataString(TexEmpresa.Text) & "&telefono=" & Uri.EscapeDataString(TexTelefono.Text) & "&nif=" & Uri.EscapeDataString(TexCIF.Text) & "&correoe=" & Uri.EscapeDataString(TexCorreoE.Text) &
                    "&direccion=" & Uri.EscapeDataString(TexDireccion.Text) & "&cp=" & Uri.EscapeDataString(TexCP.Text) & "&localidad=" & Uri.EscapeDataString(TexLocalidad.Text) & "&provincia=" & Uri.EscapeDataString(TexProvincia.Text) &
                    "&personacontacto=" & Uri.EscapeDataString(TexContacto.Text)
                Dim de_ByteData() As Byte = postBuffer.GetBytes(tPostVars)
                por.Write(de_ByteData, 0, de_ByteData.Length)
                ' The request stream is closed so the body is complete before GetResponse sends it
                ' and waits for the reply.
                por.Close()
                ' GetResponse throws a WebException for error statuses such as 404 or 500, which
                ' the Catch reports as a failed registration; the non-200 branch below is reached
                ' only by other success codes such as 204.
                Dim estado As Net.HttpWebResponse = CType(de_Request.GetResponse(), HttpWebResponse)
                ' The numeric status is converted to text, so the test below compares strings.
                Dim tRespuesta As String = CType(estado.StatusCode(), Int32)
                Dim tDescRpta = estado.StatusDescription()
                Dim par As Stream = de_Request.GetResponse.GetResponseStream()
                Dim de_Reader As StreamReader = New StreamReader(par)
                Dim de_ResponseData As String = de_Reader.ReadToEnd()
                estado.Close()
                If tRespuesta = "200" Then
                    Dim iPos As Integer = 0, tCodigo As String = ""
                    ' InStr is 1-based and "CODIGO_CLIENTE:" has 15 characters, so Mid starts
                    ' right after the colon and takes 4 characters: a body containing
                    ' "CODIGO_CLIENTE:0042" yields "0042".
                    iPos = InStr(de_ResponseData, "CODIGO_CLIENTE:")
                    If iPos > 0 Then
                        tCodigo = Mid(de_ResponseData, iPos + 15, 4)
                        ' A code that converts to 0, such as "0000", counts as a failure, and a
                        ' non-numeric slice makes CInt throw into the Catch; a non-zero code is
                        ' stored as the received text, leading zeros included.
                        If CInt(tCodigo) = 0 Then
                            tRta = "El registro en la web del desarrollador no ha sido completado satisfactoriamente."
                        Else
                            pConfiguracion.VerticalSet("CODIGO CLIENTE LANLETEC", "APLICACION", "TEXT") = tCodigo
                            tRta = "Registro en la web del desarrollador satisfactorio. Su código de cliente es " & tCodigo
                        End If
                    Else
                        tRta = "El registro en la web del desarrollador no ha sido completado satisfactoriamente."
                    End If
                Else
                    tRta = "El registro en la web del desarrollador no ha sido completado satisfactoriamente."
                End If
            Catch ex As Exception
                ' Any exception, from a network error to a bad code, ends here, and the form still
                ' moves to its result state below.
                tRta = "El registro en la web del desarrollador ha fracasado."
            End Try
            LabUnMomento.Visible = False
            Me.BtnSiguiente.Enabled = True
            LabelRegistro.Text = tRta
            LabelRegistro.Visible = True
            ' The relabelled button together with registro = True turns the next click into a
            ' plain close.
            Me.BtnSiguiente.Text = "OK"
            registro = True
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.Default
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Places the data-protection panel and fills its notice with the application name and the
    ''' responsible party and website taken from shared values.
    ''' </summary>
    Private Sub FormDatosIniciales_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        PanelLOPD.Location = New Point(10, 74)
        LabelLOPD.Text = "Esta es la primera vez que ejecuta la aplicación '" & nombreApp & "'. Por este motivo necesitamos unos datos necesarios para la configuración." & System.Environment.NewLine &
            "Atendiendo a la actual Ley de Protección de Datos, estos datos pasarán a un fichero informatizado cuyo responsable es " & miEmpresaLOPD & ". Estos datos se tratarán confidencialmente y nunca serán cedidos a un tercero salvo razón legal. La finalidad es la gestión de la relación comercial y soporte técnico. Los datos se conservarán hasta que el interesado revoque su consentimiento. Tiene derecho al acceso, rectificación o cancelación dirigiéndose al responsable." & System.Environment.NewLine &
            "Podrá recabar más información complementaria sobre nuestra política de datos en el sitio web " & miEmpresaWeb
        ' In register-only mode the demo path and the registration choice are locked.
        If soloRegistrar Then
            ButtonDemo.Visible = False
            CheckBoxRegistrar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Installs the demo database in place of the active one, with the same timestamped backup as
    ''' the Next click, and closes without storing any company data.
    ''' </summary>
    Private Sub ButtonDemo_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDemo.Click
        Me.Cursor = Cursors.WaitCursor
        'Copia la BBDD Demo
        Try
            If My.Computer.FileSystem.FileExists(carpetaDatos & nombreBBDD) Then
                Dim copiaSeguridadBD As String = (Now.ToShortDateString & Now.ToLongTimeString).Replace("/", "")
                copiaSeguridadBD = copiaSeguridadBD.Replace(":", "")
                My.Computer.FileSystem.CopyFile(carpetaDatos & nombreBBDD, carpetaBase & copiaSeguridadBD & ".bak")
            End If
            My.Computer.FileSystem.CopyFile(carpetaBase & bdDemo, carpetaDatos & nombreBBDD, True)
        Catch ex As Exception
            ' A failure here also terminates the application after logging.
            MsgBox("Error al copiar la base de datos demo como base de datos activa. La aplicación finalizará.", MsgBoxStyle.Critical)
            SalvarError("FormDatosIniciales :: ButtonDemo_Click" & Chr(13) & Chr(10) & ex.Message)
            End
        End Try
        ' Counts as a completed choice, just like a successful Next click.
        SelecionOK = True
        Me.Cursor = Cursors.Default
        Close()
    End Sub
    ''' <summary>
    ''' Toggles the notice; BringToFront keeps it above the input fields it overlaps.
    ''' </summary>
    Private Sub LabelSobreLOPD_Click(sender As System.Object, e As System.EventArgs) Handles LabelSobreLOPD.Click
        If PanelLOPD.Visible Then
            PanelLOPD.Visible = False
        Else
            PanelLOPD.Visible = True
            PanelLOPD.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Runs once the form is visible, so the question dialog appears over it. Sibling database
    ''' files are checked in a fixed order and only the first one found is offered; declining leaves
    ''' vincularCon empty and no other sibling is tried.
    ''' </summary>
    Private Sub FormDatosIniciales_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Dim tAux() As DataRow = Nothing, i As Integer, tip As String = ""
        If My.Computer.FileSystem.FileExists(carpetaLanletec & "GesMePro\GesMePro.accdb") Then
            If MessageBox.Show("Se ha encontrado la aplicación 'GesMePro' en su sistema" & Chr(13) & Chr(10) &
                               "¿Desea vincularla a " & nombreApp & "?", "Toma de datos inicial", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' The linked application's data and local folders both point at the sibling's own
                ' folder before its setup file and configuration are loaded.
                carpetaDatosAppVinculada = carpetaLanletec & "GesMePro\"
                carpetaLocalAppVinculada = carpetaLanletec & "GesMePro\"
                ' AndAlso skips loading the configuration if the setup file failed to load; either
                ' failure leaves the form unfilled and vincularCon empty.
                If CargarSetupAppVinculada("SetupGesMePro.xml") AndAlso pConfiguracion.CargarVerticalAppVinculada Then
                    tAux = pConfiguracion.VerticalGrupo("DATOS EMPRESA", True)
                    If tAux IsNot Nothing Then
                        For i = 0 To tAux.Length - 1
                            ' Rows whose VALOR1 is DBNull or empty are skipped, so an empty
                            ' sibling value never clears what is already typed; keys other than
                            ' the eight listed are ignored.
                            If Not IsDBNull(tAux(i)("VALOR1")) AndAlso Not String.IsNullOrEmpty(tAux(i)("VALOR1")) Then
                                tip = tAux(i)("CLAVE")
                                Select Case tip
                                    Case "EMPRESA"
                                        TexEmpresa.Text = tAux(i)("VALOR1")
                                    Case "CIF"
                                        TexCIF.Text = tAux(i)("VALOR1")
                                    Case "CORREO ELECTRONICO"
                                        TexCorreoE.Text = tAux(i)("VALOR1")
                                    Case "DIRECCION"
                                        TexDireccion.Text = tAux(i)("VALOR1")
                                    Case "CP"
                                        TexCP.Text = tAux(i)("VALOR1")
                                    Case "LOCALIDAD"
                                        TexLocalidad.Text = tAux(i)("VALOR1")
                                    Case "PROVINCIA"
                                        TexProvincia.Text = tAux(i)("VALOR1")
                                    Case "TELEFONO"
                                        TexTelefono.Text = tAux(i)("VALOR1")
                                End Select
                            End If
                        Next
                        ' Set only when the group was returned, so a sibling without company data
                        ' is never linked even though the folders above were already changed.
                        vincularCon = "GesMePro"
                        ' This write happens as soon as the user consents, before any Next click,
                        ' so it is made even if the demo database is chosen afterwards.
                        pConfiguracion.VerticalSet("BRINOLIX", "APLICACION", "TEXT", True) = 1
                    End If
                End If
            End If
        ElseIf My.Computer.FileSystem.FileExists(carpetaLanletec & "Odonges\Odonges.accdb") Then
            If MessageBox.Show("Se ha encontrado la aplicación 'OdonGes' en su sistema" & Chr(13) & Chr(10) &
                   "¿Desea vincularla a " & nombreApp & "?", "Toma de datos inicial", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                carpetaDatosAppVinculada = carpetaLanletec & "Odonges\"
                carpetaLocalAppVinculada = carpetaLanletec & "Odonges\"
                If CargarSetupAppVinculada("SetupOdonges.xml") AndAlso pConfiguracion.CargarVerticalAppVinculada Then
                    tAux = pConfiguracion.VerticalGrupo("DATOS EMPRESA", True)
                    If tAux IsNot Nothing Then
                        For i = 0 To tAux.Length - 1
                            If Not IsDBNull(tAux(i)("VALOR1")) AndAlso Not String.IsNullOrEmpty(tAux(i)("VALOR1")) Then
                                tip = tAux(i)("CLAVE")
                                Select Case tip
                                    Case "EMPRESA"
                                        TexEmpresa.Text = tAux(i)("VALOR1")
                                    Case "CIF"
                                        TexCIF.Text = tAux(i)("VALOR1")
                                    Case "CORREO ELECTRONICO"
                                        TexCorreoE.Text = tAux(i)("VALOR1")
                                    Case "DIRECCION"
                                        TexDireccion.Text = tAux(i)("VALOR1")
                                    Case "CP"
                                        TexCP.Text = tAux(i)("VALOR1")
                                    Case "LOCALIDAD"
                                        TexLocalidad.Text = tAux(i)("VALOR1")
                                    Case "PROVINCIA"
                                        TexProvincia.Text = tAux(i)("VALOR1")
                                    Case "TELEFONO"
                                        TexTelefono.Text = tAux(i)("VALOR1")
                                End Select
                            End If
                        Next
                        vincularCon = "Odonges"
                        ' Only this sibling also sets this option to 0, and without the fourth
                        ' argument.
                        pConfiguracion.VerticalSet("AGRUPAR ITEMS REPETIDOS EN DOCUMENTO", "APLICACION", "TEXT") = 0
                        pConfiguracion.VerticalSet("BRINOLIX", "APLICACION", "TEXT", True) = 1
                    End If
                End If
            End If
        ElseIf My.Computer.FileSystem.FileExists(carpetaLanletec & "GesMecanic\GesMecanic.accdb") Then
            If MessageBox.Show("Se ha encontrado la aplicación 'GesMecanic' en su sistema" & Chr(13) & Chr(10) &
                      "¿Desea vincularla a " & nombreApp & "?", "Toma de datos inicial", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                carpetaDatosAppVinculada = carpetaLanletec & "GesMecanic\"
                carpetaLocalAppVinculada = carpetaLanletec & "GesMecanic\"
                If CargarSetupAppVinculada("SetupGesMecanic.xml") AndAlso pConfiguracion.CargarVerticalAppVinculada Then
                    tAux = pConfiguracion.VerticalGrupo("DATOS EMPRESA", True)
                    If tAux IsNot Nothing Then
                        For i = 0 To tAux.Length - 1
                            If Not IsDBNull(tAux(i)("VALOR1")) AndAlso Not String.IsNullOrEmpty(tAux(i)("VALOR1")) Then
                                tip = tAux(i)("CLAVE")
                                Select Case tip
                                    Case "EMPRESA"
                                        TexEmpresa.Text = tAux(i)("VALOR1")
                                    Case "CIF"
                                        TexCIF.Text = tAux(i)("VALOR1")
                                    Case "CORREO ELECTRONICO"
                                        TexCorreoE.Text = tAux(i)("VALOR1")
                                    Case "DIRECCION"
                                        TexDireccion.Text = tAux(i)("VALOR1")
                                    Case "CP"
                                        TexCP.Text = tAux(i)("VALOR1")
                                    Case "LOCALIDAD"
                                        TexLocalidad.Text = tAux(i)("VALOR1")
                                    Case "PROVINCIA"
                                        TexProvincia.Text = tAux(i)("VALOR1")
                                    Case "TELEFONO"
                                        TexTelefono.Text = tAux(i)("VALOR1")
                                End Select
                            End If
                        Next
                        vincularCon = "GesMecanic"
                        pConfiguracion.VerticalSet("BRINOLIX", "APLICACION", "TEXT", True) = 1
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' There are three steps, each run only if the previous one succeeded. First the users are
    ''' cloned. Then "APP VINCULADA" is set in this database to the upper-cased sibling name. Last,
    ''' "BRINOLIX" is set to 1 in the sibling database through ccAppVinculada. The result is true
    ''' only if each update affected a row. Nothing is rolled back, so earlier steps stay if a later
    ''' one fails.
    ''' </summary>
    Private Function Vincular() As Boolean
        Dim tRta As Boolean = False
        If ClonarUsuariosDesdeAppVinculada() = True Then
            'Marcar Creagestión como aplicación vinculada
            Dim cBD1 As New ClassBD
            cBD1.comandoSql = "UPDATE CONFI_VERTICAL SET VALOR1=@pVALOR1 WHERE CLAVE=@pCLAVE"
            cBD1.listaParametros = New Dictionary(Of String, Object)
            cBD1.listaParametros.Add("@pVALOR1", UCase(vincularCon))
            cBD1.listaParametros.Add("@pCLAVE", "APP VINCULADA")
            cBD1.respComando = cBD1.EjecutarComando()
            ' An UPDATE never creates the key, so a database without an "APP VINCULADA" row stops
            ' here with nothing written to the sibling.
            If cBD1.respComando > 0 Then
                cBD1.comandoSql = "UPDATE CONFI_VERTICAL SET VALOR1=@pVALOR1 WHERE CLAVE=@pCLAVE"
                cBD1.listaParametros = New Dictionary(Of String, Object)
                cBD1.listaParametros.Add("@pVALOR1", 1)
                cBD1.listaParametros.Add("@pCLAVE", "BRINOLIX")
                cBD1.respComando = cBD1.EjecutarComando(, ccAppVinculada)
                If cBD1.respComando > 0 Then
                    tRta = True
                End If
            End If
        End If
        Return tRta
    End Function
    ''' <summary>
    ''' Copies each sibling user, except rows named "LIBRE", onto the OPERARIOS row with the same
    ''' Id. Returns True only if the sibling has at least one such user and every update changed a
    ''' row; an empty result also yields False, which makes Vincular fail.
    ''' </summary>
    Private Function ClonarUsuariosDesdeAppVinculada() As Boolean
        Dim cBD1 As New ClassBD
        Try
            cBD1.comandoSql = "SELECT Id,NombreCorto,Clave,EjecutarPrograma,EsAdministrador,Activo FROM Usuarios WHERE (Nombre<>@pNombre)"
            cBD1.listaParametros = New Dictionary(Of String, Object)
            cBD1.listaParametros.Add("@pNombre", "LIBRE")
            cBD1.tResp = cBD1.EjecutarConsulta(, , , ccAppVinculada)
            If cBD1.tResp IsNot Nothing AndAlso cBD1.tResp.Rows.Count > 0 Then
                ' Only existing rows are updated: a sibling Id with no matching OPERARIOS row
                ' affects 0 rows and aborts the loop, leaving the rows already changed as they
                ' are.
                For Each registro As DataRow In cBD1.tResp.Rows
                    cBD1.comandoSql = "UPDATE OPERARIOS SET Nombre=@pNombre,Nivel=@pNivel,Clave=@pClave,Acceso=@pAcceso,Activo=@pActivo,FechaClave=@pFechaClave,IdUsuarioAppVinculada=@pIdUsuarioAppVinculada WHERE Id=@pId"
                    cBD1.listaParametros = New Dictionary(Of String, Object)
                    cBD1.listaParametros.Add("@pNombre", CStr(registro("NombreCorto")))
                    ' Administrators map to level 0 and everyone else to level 1.
                    If registro("EsAdministrador") Then
                        cBD1.listaParametros.Add("@pNivel", 0)
                    Else
                        cBD1.listaParametros.Add("@pNivel", 1)
                    End If
                    cBD1.listaParametros.Add("@pClave", CStr(registro("Clave")))
                    If registro("EjecutarPrograma") Then cBD1.listaParametros.Add("@pAcceso", True) Else cBD1.listaParametros.Add("@pAcceso", False)
                    If registro("Activo") Then cBD1.listaParametros.Add("@pActivo", True) Else cBD1.listaParametros.Add("@pActivo", False)
                    ' ToShortDateString followed by CDate drops the time, so FechaClave holds
                    ' today at midnight.
                    cBD1.listaParametros.Add("@pFechaClave", CDate(Now.ToShortDateString))
                    ' The sibling Id is kept in IdUsuarioAppVinculada and also used to pick the
                    ' row to update.
                    cBD1.listaParametros.Add("@pIdUsuarioAppVinculada", CInt(registro("Id")))
                    cBD1.listaParametros.Add("@pId", CInt(registro("Id")))
                    cBD1.respComando = cBD1.EjecutarComando()
                    If cBD1.respComando <= 0 Then
                        Return False
                    End If
                Next
                Return True
            End If
        Catch ex As Exception
            ' On an exception, the SQL text being run is logged with the message and the function
            ' falls through to return False.
            MsgBox("Se ha producido un error al clonar los usuarios desde la aplicación vinculada a esta.", MsgBoxStyle.Critical)
            SalvarError("FormDatosIniciales->ClonarUsuariosDesdeAppVinculada" & Chr(13) & Chr(10) & cBD1.comandoSql & Chr(13) & Chr(10) & ex.Message)
        End Try
        Return False
    End Function
End Class
