Imports System.IO
''' <summary>
''' Backs up the data file, then runs the listed .sql scripts and records the highest numbered one
''' that succeeded with no failed one below it. Scripts numbered at or below the stored value are skipped.
''' </summary>
Public Class FormScriptBd
    ''' <summary>
    ''' Loaded once in the Load handler and changed by the manual entry on Label2 and by a run
    ''' that records a higher script number.
    ''' </summary>
    Dim idUltimoScriptOld As Integer = 0

    Private Sub ButtonSeleccionarScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSeleccionarScript.Click
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Try
                ' Clear the ListBox Items.
                Me.ListBoxArchivosScripts.Items.Clear()

                Dim infoArchivos As FileInfo
                For Each cadaArchivo As String In OpenFileDialog1.FileNames
                    infoArchivos = New FileInfo(cadaArchivo)
                    ' The ListBox is Sorted, so scripts run in alphabetical order of their full
                    ' path, not in the order they were picked.
                    Me.ListBoxArchivosScripts.Items.Add(infoArchivos.DirectoryName & "\" & infoArchivos.Name)
                Next
                ButtonEjecutarScript.Enabled = True
            Catch ex As Exception
                MsgBox("Error al seleccionar los archivos de script.", MsgBoxStyle.Critical)
                ButtonEjecutarScript.Enabled = False
            End Try
        End If
    End Sub




    Private Sub ButtonEjecutarScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEjecutarScript.Click
        Me.Cursor = Cursors.WaitCursor
        Dim linkScript As New ClassBD

        ' With no scripts selected, nothing runs and no backup is made.
        If (ListBoxArchivosScripts.Items.Count > 0) Then
            If (My.Computer.FileSystem.FileExists(carpetaDatos & nombreBBDD)) Then
                ' Only "/" and ":" are removed, so the backup name follows the current culture's
                ' date and time format. If the data file is missing, the scripts still run with no
                ' backup.
                Dim cadenaFecha As String = Now.ToShortDateString & Now.ToLongTimeString
                cadenaFecha = cadenaFecha.Replace("/", "")
                cadenaFecha = cadenaFecha.Replace(":", "")
                My.Computer.FileSystem.CopyFile(carpetaDatos & nombreBBDD, carpetaBase & cadenaFecha & ".bak")
            End If


            ' Holds the highest script number applied in this run. It starts at the stored value,
            ' so it can only grow.
            Dim indice As Integer = idUltimoScriptOld
            Dim cadaScript As String
            For Each cadaScript In ListBoxArchivosScripts.Items
                Try

                    ' The number is the 3 characters that start 12 after "brinolix-". For example,
                    ' "brinolix-abc042.sql" gives "042", which is 42. A value that is neither
                    ' numeric nor "tmp" throws in CInt and stops the run.
                    Dim contInicio As Integer = InStr(cadaScript, "brinolix-")
                    Dim npart As String = Mid(cadaScript, contInicio + 12, 3)
                    Dim nPartScript As Integer

                    ' A "tmp" script always runs, because it counts as one above the stored value.
                    ' It never changes the recorded number.
                    If (npart = "tmp") Then
                        nPartScript = idUltimoScriptOld + 1
                    Else
                        nPartScript = CInt(npart)
                    End If

                    If (nPartScript > idUltimoScriptOld) Then

                        linkScript.comandoSql = My.Computer.FileSystem.ReadAllText(cadaScript)
                        TextBoxContenidoScript.AppendText(vbCrLf & cadaScript)

                        Dim blnEjecutado As Boolean = False

                        ' Only the exact result "ERROR" counts as a failure. A failed numbered
                        ' script stops the loop, so the recorded number stays below it.
                        linkScript.respEscalar = linkScript.EjecutarEscalar("")
                        If linkScript.respEscalar Is Nothing Then
                            TextBoxContenidoScript.AppendText(vbCrLf & "EJECUTADO CORRECTAMENTE")
                            blnEjecutado = True
                        ElseIf (linkScript.respEscalar.ToString() <> "ERROR") Then
                            TextBoxContenidoScript.AppendText(vbCrLf & "EJECUTADO CORRECTAMENTE")
                            blnEjecutado = True
                        Else
                            TextBoxContenidoScript.AppendText(vbCrLf & "ERROR EN LA EJECUCIÓN")
                        End If
                        TextBoxContenidoScript.AppendText(vbCrLf & "##########################################" & vbCrLf)

                        If (blnEjecutado = True) Then
                            If npart <> "tmp" Then
                                If (nPartScript > indice) Then
                                    indice = nPartScript
                                End If
                            End If
                        ElseIf npart <> "tmp" Then
                            Exit For
                        End If
                    End If


                Catch ex As Exception
                    ' Any exception stops the remaining scripts. Scripts that already ran in this
                    ' pass are still recorded.
                    Me.Cursor = Cursors.Default
                    MsgBox("Se ha producido un error al recuperar el contenido del archivo " & cadaScript, MsgBoxStyle.Critical)
                    Exit For
                End Try
            Next
            TextBoxContenidoScript.AppendText(vbCrLf & "##########################################" & vbCrLf)
            TextBoxContenidoScript.AppendText(vbCrLf & "FINALIZADO")

            If (indice > idUltimoScriptOld) Then
                pConfiguracion("ID_ULTIMO_SCRIPT", "APLICACION", "TEXT", False) = indice
                LabeIdUltimoScript.Text = String.Format("Último script: {0}", indice.ToString)
                idUltimoScriptOld = indice
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormScriptBd_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Location = New Point(0, 0)
        ' A missing key is created as 0. A non-numeric stored value leaves the field at 0, so
        ' every numbered script would run.
        If Not (pConfiguracion.VerticalExiste(ccMain, "ID_ULTIMO_SCRIPT", Nothing, "NUMERO")) Then
            pConfiguracion("ID_ULTIMO_SCRIPT", "_OCULTO", "NUMERO", False) = 0
        ElseIf (IsNumeric(pConfiguracion.Vertical("ID_ULTIMO_SCRIPT", False))) Then
            idUltimoScriptOld = CInt(pConfiguracion.Vertical("ID_ULTIMO_SCRIPT", False))
        End If
        LabeIdUltimoScript.Text = String.Format("Último script: {0}", idUltimoScriptOld.ToString)
    End Sub

    Private Sub Label2_DoubleClick(sender As System.Object, e As System.EventArgs) Handles Label2.DoubleClick
        ' Cancel returns an empty string. That is not numeric, so nothing changes.
        Dim idult As String = InputBox("ID ULTIMO SCRIPT")
        If (IsNumeric(idult)) Then
            pConfiguracion("ID_ULTIMO_SCRIPT", "APLICACION", "TEXT", False) = idult
            idUltimoScriptOld = CInt(idult)
            LabeIdUltimoScript.Text = String.Format("Último script: {0}", idUltimoScriptOld.ToString)
        End If
    End Sub
End Class
