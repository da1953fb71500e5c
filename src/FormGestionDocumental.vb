
''' <summary>
''' Document management of a customer ("C") or supplier ("P") card. The files of a titular live in
''' carpetaDatos\GestionDocumental\&lt;titularTipo&gt;&lt;titularId&gt;\&lt;type Id&gt;\, one folder per
''' document type of dicTiposDocumentos.
''' </summary>
Public Class FormGestionDocumental
    ''' <summary>
    ''' The caller sets these three fields before showing the form; they are read at Load and by
    ''' CarpetaTitular. A titularTipo of "P" is labelled PROVEEDOR, and any other value is labelled
    ''' CLIENTE.
    ''' </summary>
    Public titularId As Integer = 0
    Public titularNombre As String = ""
    Public titularTipo As String = "C"

    ''' <summary>
    ''' Color True shows red for errors, and False shows green for confirmations. Turning the timer
    ''' off and on restarts the hide countdown for each new message.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = System.Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = System.Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    ''' <summary>
    ''' carpetaDatos is concatenated without adding a separator, so it has to end with one. Example:
    ''' titularTipo "C" and titularId 27 give carpetaDatos &amp; "GestionDocumental\C27\".
    ''' </summary>
    Private ReadOnly Property CarpetaTitular() As String
        Get
            Return String.Format("{0}GestionDocumental\{1}{2}\", carpetaDatos, titularTipo, titularId)
        End Get
    End Property

    Private Sub FormGestionDocumental_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal
        For Each ctrl As Control In Controls
            ' LabelMensajin is skipped so it keeps the red or green colour that Mensajin sets.
            If TypeOf ctrl Is Label AndAlso ctrl IsNot LabelMensajin Then ctrl.ForeColor = My.Settings.ColorLabelPrincipal
        Next
        Me.Left = 0
        Me.Top = 0
        LabelTitular.Text = String.Format("{0} {1} - {2}", If(titularTipo = "P", "PROVEEDOR", "CLIENTE"), titularId, titularNombre)
        ' With no types the combo has no SelectedValue to name a destination folder, so adding is
        ' disabled. The list is still built, and it stays empty.
        If dicTiposDocumentos.Count > 0 Then
            ComboBoxTipo.DataSource = New BindingSource(dicTiposDocumentos, Nothing)
            ComboBoxTipo.DisplayMember = "Value"
            ComboBoxTipo.ValueMember = "Key"
        Else
            ButtonAnadir.Enabled = False
            Mensajin("NO HAY TIPOS DE DOCUMENTOS (FICHEROS › GESTIÓN DOCUMENTAL. TIPOS)")
        End If
        CargarDocumentos()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole table from disk on each call. Only subfolders whose name is the Id of a
    ''' type currently in dicTiposDocumentos are scanned, so files in any other folder are never
    ''' listed. Ruta keeps the full path for AbrirDocumento.
    ''' </summary>
    Private Sub CargarDocumentos()
        Dim dt As New DataTable
        dt.Columns.Add("Tipo", GetType(String))
        dt.Columns.Add("Documento", GetType(String))
        dt.Columns.Add("Fecha", GetType(Date))
        dt.Columns.Add("Ruta", GetType(String))
        ' An exception stops the scan, but the rows added before it are still bound and shown.
        Try
            For Each tipo As KeyValuePair(Of Integer, String) In dicTiposDocumentos
                Dim carpeta As String = CarpetaTitular & tipo.Key.ToString & "\"
                If Directory.Exists(carpeta) Then
                    For Each fichero As String In Directory.GetFiles(carpeta)
                        dt.Rows.Add(tipo.Value, Path.GetFileName(fichero), File.GetLastWriteTime(fichero), fichero)
                    Next
                End If
            Next
        Catch ex As Exception
            SalvarError("FormGestionDocumental->CargarDocumentos" & vbNewLine & ex.Message)
            Mensajin("NO SE HAN PODIDO LEER LOS DOCUMENTOS")
        End Try
        DgvDocumentos.DataSource = dt
        DgvDocumentos.Columns("Ruta").Visible = False
        DgvDocumentos.Columns("Documento").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Copies the chosen file into the folder of the chosen type. A file of the same name under
    ''' that type is not overwritten.
    ''' </summary>
    Private Sub ButtonAnadir_Click(sender As Object, e As EventArgs) Handles ButtonAnadir.Click
        Using dialogo As New OpenFileDialog
            dialogo.Title = "Documento a archivar"
            If dialogo.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' The subfolder is named by the type Id (the Key). Example: type Id 3 for customer 27
            ' gives ...\GestionDocumental\C27\3\.
            Dim carpeta As String = CarpetaTitular & CStr(ComboBoxTipo.SelectedValue) & "\"
            Dim destino As String = carpeta & Path.GetFileName(dialogo.FileName)
            ' This check runs before the copy, so an existing file is reported rather than
            ' replaced.
            If File.Exists(destino) Then
                Mensajin("YA EXISTE UN DOCUMENTO CON ESE NOMBRE EN ESE TIPO")
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Try
                ' CreateDirectory also creates any missing parent folders and does nothing if the
                ' folder already exists.
                Directory.CreateDirectory(carpeta)
                File.Copy(dialogo.FileName, destino)
                Mensajin("DOCUMENTO ARCHIVADO", False)
            Catch ex As Exception
                SalvarError("FormGestionDocumental->Añadir" & vbNewLine & ex.Message)
                Mensajin("NO SE HA PODIDO ARCHIVAR EL DOCUMENTO")
            End Try
            Me.Cursor = Cursors.Default
        End Using
        ' This runs only after a copy attempt, whether it succeeded or failed. Cancelling the
        ' dialog or hitting an existing name exits the Sub before this point.
        CargarDocumentos()
    End Sub

    Private Sub AbrirDocumento()
        If DgvDocumentos.CurrentRow Is Nothing Then
            Mensajin("NO HA SELECCIONADO EL DOCUMENTO")
            Exit Sub
        End If
        Try
            ' The stored full path is passed to Process.Start. Failures are caught and logged, for
            ' example when the file has gone since the list was loaded.
            Process.Start(CStr(DgvDocumentos.CurrentRow.Cells("Ruta").Value))
        Catch ex As Exception
            SalvarError("FormGestionDocumental->Abrir" & vbNewLine & ex.Message)
            Mensajin("NO SE HA PODIDO ABRIR EL DOCUMENTO")
        End Try
    End Sub

    Private Sub ButtonAbrir_Click(sender As Object, e As EventArgs) Handles ButtonAbrir.Click
        AbrirDocumento()
    End Sub

    Private Sub DgvDocumentos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDocumentos.CellDoubleClick
        ' Row index -1 is the header row, so double-clicking a header does not try to open
        ' anything.
        If e.RowIndex > -1 Then AbrirDocumento()
    End Sub

End Class
