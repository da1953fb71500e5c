' Dialog for creating or editing a subfamily record. The caller sets SubfamiliaId (0 for new),
' SubfamiliaIdFamilia, SubfamiliaDescripcion and PosX/PosY before showing it. Load fills the
' family combo from dicFamilias and pre-selects values, and Aceptar validates and runs an INSERT
' or UPDATE through ClassBD. SeGrabo becomes True only when the command reports affected rows, so
' the caller can check it after closing to decide whether to refresh. Validation errors appear in
' the Mensajin label, which the timer or a click hides.
Imports BrinoLix.ClassBD


Public Class FormSubfamilia

    Public Property SeGrabo As Boolean = False
    ''' <summary>
    ''' Zero means a new record; any positive value puts Load in edit mode and makes Aceptar issue
    ''' an UPDATE.
    ''' </summary>
    Public Property SubfamiliaId As Integer = 0
    Public Property SubfamiliaIdFamilia As Integer = 0
    Public Property SubfamiliaDescripcion As String = ""

    ''' <summary>
    ''' Offsets added to the main form's panel and toolbar sizes when Load places this form.
    ''' </summary>
    Public Property PosX As Integer = 0
    Public Property PosY As Integer = 0


#Region "MENSAJIN"

    ''' <summary>
    ''' Color True shows red for errors, False shows green; the timer is disabled first so
    ''' re-enabling it restarts the countdown for each new message.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional Color As Boolean = True)

        TimerMensajin.Enabled = False

        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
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

#End Region


    Private Sub FormSubfamilia_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.BackColor = My.Settings.ColorPanel

        For Each _lbl As Control In Me.Controls
            If TypeOf _lbl Is Label Then
                _lbl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' Binding the dictionary yields KeyValuePair items, which Aceptar casts back from
        ' SelectedItem; Key is the family id and Value the shown text.
        ComboBoxFamilias.DataSource = New BindingSource(dicFamilias, Nothing)
        ComboBoxFamilias.DisplayMember = "Value"
        ComboBoxFamilias.ValueMember = "Key"

        If SubfamiliaId > 0 Then

            TextBoxSubfamilia.Text = SubfamiliaDescripcion

            ' Selects the stored family only if it still exists in the dictionary; otherwise the
            ' combo keeps its default selection.
            If dicFamilias.ContainsKey(SubfamiliaIdFamilia) Then
                ComboBoxFamilias.SelectedValue = SubfamiliaIdFamilia
            End If

        Else

            ' New records start on the first entry; Aceptar rejects Key 0, so if that entry has
            ' key 0 the user must pick a family.
            ComboBoxFamilias.SelectedIndex = 0

        End If

        ' ubicacion del form
        Me.Location = New Point(FormMain.PanelLeft.Width + Me.PosX + 10, FormMain.ToolStrip1.Height + FormMain.MenuStrip1.Height + Me.PosY + 24 + 32)

    End Sub

    Private Sub ButtonCancelar_Click(sender As Object, e As EventArgs) Handles ButtonCancelar.Click
        Me.Close()
    End Sub

    Private Sub ButtonAceptar_Click(sender As Object, e As EventArgs) Handles ButtonAceptar.Click

        If String.IsNullOrEmpty(Trim(TextBoxSubfamilia.Text)) Then
            Mensajin("FALTA SUBFAMILIA")
            Exit Sub
        End If

        ' Key 0 is treated as no family chosen.
        Dim kvpfamilia As KeyValuePair(Of Integer, String) = CType(ComboBoxFamilias.SelectedItem, KeyValuePair(Of Integer, String))
        If kvpfamilia.Key = 0 Then
            Mensajin("SELECCIONE FAMILIA")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim UnaBD As New ClassBD

        If SubfamiliaId = 0 Then

            '******************************************************************************************************************
            UnaBD.comandoSql = "INSERT INTO SUBFAMILIAS (IdFamilia,Descripcion) VALUES (@pIdFamilia,@pDescripcion)"
            UnaBD.listaParametros = New Dictionary(Of String, Object)
            UnaBD.listaParametros.Add("@pIdFamilia", kvpfamilia.Key)
            UnaBD.listaParametros.Add("@pDescripcion", TextBoxSubfamilia.Text)
            '******************************************************************************************************************

        Else

            '******************************************************************************************************************
            UnaBD.comandoSql = "UPDATE SUBFAMILIAS SET IdFamilia=@pIdFamilia,Descripcion=@pDescripcion WHERE Id=@pId"
            UnaBD.listaParametros = New Dictionary(Of String, Object)
            UnaBD.listaParametros.Add("@pIdFamilia", kvpfamilia.Key)
            UnaBD.listaParametros.Add("@pDescripcion", TextBoxSubfamilia.Text)
            UnaBD.listaParametros.Add("@pId", SubfamiliaId)
            '******************************************************************************************************************


        End If


        ' Only a positive affected-row count marks the save and closes the form; otherwise the
        ' form stays open with the user's input.
        Dim regAfectados As Integer = UnaBD.EjecutarComando(False, "")

        If regAfectados > 0 Then

            SeGrabo = True
            Me.Close()

        End If

        Me.Cursor = Cursors.Default

    End Sub

End Class
