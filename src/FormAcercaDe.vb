''' <summary>
''' Shows the application's about dialog. On load it fills labels with the web link, the product
''' version, the last script id from configuration and the activation state, which is either
''' activated or demo with the remaining days. Clicking the registration label follows one of three
''' paths. Rental mode opens the rental dialog and shows an end date built from the stored "FFA"
''' value. An activated app just gets a message. Otherwise the registration form opens with the
''' stored "CIF" value. Double-clicking the developer label swaps this dialog for the script form.
''' </summary>
Public Class FormAcercaDe
    Private Sub FrmAcercaDe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LinkLabel1.Text = miEmpresaWeb
        LabVer.Text = "Versión: " & Me.ProductVersion


        Dim script As String = pConfiguracion.Vertical("ID_ULTIMO_SCRIPT", False)
        ' A missing or empty setting shows "USBD: 0" instead of a bare prefix.
        If Not String.IsNullOrEmpty(script) Then
            LabeIdUltimoScript.Text = String.Format("USBD: {0}", script)
        Else
            LabeIdUltimoScript.Text = "USBD: 0"
        End If


        If RegistradoOK Then
            LabRegistro.Text = "Aplicación activada"
            LabRegistro.ForeColor = Color.Green
        Else

            Dim sdias As String
            ' An expired demo can have negative days left, so the label shows 0 instead.
            If DemoDiasRestantes < 0 Then
                sdias = "0"
            Else
                sdias = DemoDiasRestantes.ToString()
            End If

            LabRegistro.Text = "Modo DEMO. Nº días restantes: " & sdias
            LabRegistro.ForeColor = Color.Red
        End If
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(miEmpresaWeb)
        LinkLabel1.LinkVisited = True
    End Sub

    Private Sub LabRegistro_Click(sender As Object, e As EventArgs) Handles LabRegistro.Click

        ' Rental mode is checked before activation, and the Return keeps the registration form
        ' from also opening.
        If AlquilerEnModo Then

            Dim frm As New FormModoAlquiler
            frm.ShowDialog()
            If frm.AlquilerLicenciaOK Then
                Dim clase As New claseRegistro
                Dim fffin As String = ""

                ' If the stored value fails to decrypt or convert, the label shows "Modo
                ' alquiler." with no end date.
                Try
                    fffin = "Fin: " & ConvertirNumeroFecha(clase.Desencriptar(CStr(pConfiguracion.VerticalClave("FFA", "?"))))
                Catch ex As Exception
                    fffin = ""
                End Try

                LabRegistro.Text = "Modo alquiler." & fffin
                LabRegistro.ForeColor = Color.Green
            End If
            frm.Dispose()
            Return
        End If

        If RegistradoOK Then
            MsgBox("¡Aplicación activada!", MsgBoxStyle.Information)
            Return
        End If

        Dim frmreg As New FormRegistro
        frmreg.valorAcodificar = CStr(pConfiguracion.VerticalClave("CIF", "?"))
        frmreg.ShowDialog()
        frmreg.Dispose()
    End Sub

    Private Sub LinManual_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinManual.LinkClicked
        System.Diagnostics.Process.Start(miEmpresaUrlManual)
        LinManual.LinkVisited = True
    End Sub

    Private Sub LabelDesarrolloDe_DoubleClick(sender As Object, e As EventArgs) Handles LabelDesarrolloDe.DoubleClick
        Dim frm As New FormScriptBd
        'pasamos la referencia del padre
        frm.MdiParent = My.Forms.FormMain
        ' The script form is modeless and owned by the main form, so it stays open after this
        ' dialog closes.
        frm.Show()
        Me.Close()

    End Sub
End Class
