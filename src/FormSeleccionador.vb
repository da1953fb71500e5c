''' <summary>
''' Shows one clickable label per entry, stacks them in a single column, and sizes and centers the
''' form to fit them; clicking a label stores its text in seleccionado (and, in "COLECCION_DATAROWS"
''' mode, its Tag in seleccionadoId) and closes the form. Callers set the public fields such as
''' modo, listaItems, titulo, campo and campoId before the form loads, and read seleccionado and
''' seleccionadoId after it closes.
''' </summary>
Public Class FormSeleccionador
    Public modo As String = "COLECCION_DATAROWS"
    Public seleccionadoId As Integer = 0
    Public seleccionado As String = ""
    Public queQuiero As String = ""
    Public campoId As String = ""
    Public campo As String = ""
    ''' <summary>
    ''' Has no default value, so when modo is not "COLECCION_DATAROWS" it must be assigned before
    ''' Load, or listaItems.Count throws NullReferenceException.
    ''' </summary>
    Public listaItems As List(Of String)
    Public titulo As String = "SELECCIONADOR"
    Private ReadOnly claseBD As New ClassBD

    Private Sub FormSeleccionador_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = titulo
        If (modo = "COLECCION_DATAROWS") Then
            Dim archivo() As DataRow = Nothing
            Dim queQuiero As String = Me.queQuiero
            MsgBox("No se ha pasado el fichero desde el que seleccionar")
            If (Not (archivo Is Nothing)) Then
                If (archivo.Length > 0) Then
                    Dim lbl As Label = Nothing
                    Dim ico As Integer = 4
                    Dim intAltura As Integer = ico
                    Dim anchuraMaxLabel As Integer = 0
                    Dim alturaButton As Integer = 40

                    For Each [each] As DataRow In archivo
                        lbl = New Label
                        lbl.Left = 0
                        lbl.Top = intAltura
                        lbl.AutoSize = True

                        lbl.BackColor = Color.SteelBlue
                        lbl.ForeColor = Color.White
                        lbl.Text = CStr([each].Item(campo))

                        lbl.TextAlign = ContentAlignment.MiddleCenter
                        lbl.Font = New Font(Me.Font.Name, 15)
                        lbl.Tag = CStr([each].Item(campoId))
                        intAltura = intAltura + lbl.Height + 4
                        Me.Controls.Add(lbl)
                        AddHandler lbl.Click, AddressOf SeleccionarElemento

                        If (lbl.Width > anchuraMaxLabel) Then
                            anchuraMaxLabel = lbl.Width
                        End If
                    Next

                    If (anchuraMaxLabel < 275) Then
                        anchuraMaxLabel = 275
                    End If

                    intAltura = ico
                    For Each [each] As Control In Me.Controls
                        If (TypeOf [each] Is Label) Then
                            [each].AutoSize = False
                            [each].Top = intAltura
                            [each].Height = alturaButton
                            If (anchuraMaxLabel > Me.Width) Then
                                [each].Width = anchuraMaxLabel
                            Else
                                [each].Width = anchuraMaxLabel
                            End If
                            intAltura = intAltura + (alturaButton + 4)
                        End If
                    Next

                    Me.Width = anchuraMaxLabel + 16
                    Dim pantallaBounds As Drawing.Rectangle = My.Computer.Screen.Bounds
                    If (intAltura + 50) > pantallaBounds.Height Then
                        Me.Height = pantallaBounds.Height - 50
                        Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
                        Me.Top = 0
                    Else
                        Me.Height = intAltura + alturaButton
                        Me.Top = ((pantallaBounds.Height) - (intAltura + 30)) / 2
                    End If
                End If
            End If
        Else
            ' An empty list adds no labels, and the form keeps its designer size and position.
            If (listaItems.Count > 0) Then

                Dim lbl As Label = Nothing
                Dim ico As Integer = 4
                Dim intAltura As Integer = ico
                Dim anchuraMaxLabel As Integer = 0
                Dim alturaButton As Integer = 40

                ' In the first pass the labels are AutoSize, so each one's Width reflects its text
                ' at font size 15. Only the widest value is kept; the tops set here are
                ' overwritten in the second pass.
                For Each [each] As String In listaItems
                    lbl = New Label
                    lbl.Left = 0
                    lbl.Top = intAltura
                    lbl.AutoSize = True

                    lbl.BackColor = Color.SteelBlue
                    lbl.ForeColor = Color.White
                    lbl.Text = [each]

                    lbl.TextAlign = ContentAlignment.MiddleCenter
                    lbl.Font = New Font(Me.Font.Name, 15)
                    lbl.Tag = [each]
                    intAltura = intAltura + lbl.Height + 4
                    Me.Controls.Add(lbl)
                    AddHandler lbl.Click, AddressOf SeleccionarElemento

                    If (lbl.Width > anchuraMaxLabel) Then
                        anchuraMaxLabel = lbl.Width
                    End If
                Next

                ' Sets a minimum of 275 pixels, so short entries still give a usable click target.
                If (anchuraMaxLabel < 275) Then
                    anchuraMaxLabel = 275
                End If

                intAltura = ico
                ' In the second pass every Label on the form gets a fixed height of 40 and the
                ' common width, with a 4 pixel gap between labels. With 3 items the tops are 4, 48
                ' and 92, and intAltura ends at 136.
                For Each [each] As Control In Me.Controls
                    If (TypeOf [each] Is Label) Then
                        [each].AutoSize = False
                        [each].Top = intAltura
                        [each].Height = alturaButton
                        If (anchuraMaxLabel > Me.Width) Then
                            [each].Width = anchuraMaxLabel
                        Else
                            [each].Width = anchuraMaxLabel
                        End If
                        intAltura = intAltura + (alturaButton + 4)
                    End If
                Next

                ' The extra 16 pixels leave room for the form border around the label width.
                Me.Width = anchuraMaxLabel + 16
                Dim pantallaBounds As Drawing.Rectangle = My.Computer.Screen.Bounds
                ' If the list would not fit on screen, the form is capped 50 pixels short of the
                ' screen height, widened by a scroll bar's width, and placed at the top.
                If (intAltura + 50) > pantallaBounds.Height Then
                    Me.Height = pantallaBounds.Height - 50
                    Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
                    Me.Top = 0
                Else
                    ' Example: with intAltura 136 the height is 176, and on a 1080 pixel screen
                    ' Top is (1080 - 166) / 2 = 457.
                    Me.Height = intAltura + alturaButton
                    Me.Top = ((pantallaBounds.Height) - (intAltura + 30)) / 2
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Attached as the Click handler of every label created in Load, so sender is always one of
    ''' those labels.
    ''' </summary>
    Private Sub SeleccionarElemento(sender As System.Object, e As System.EventArgs)
        Dim etq As Label = CType(sender, Label)
        If (modo = "COLECCION_DATAROWS") Then
            ' Tag holds a string, and this assignment converts it to Integer. A non-numeric Tag
            ' throws InvalidCastException.
            seleccionadoId = etq.Tag
        End If

        seleccionado = etq.Text
        ' Closing returns control to the caller with seleccionado already set. If the form is
        ' closed without a click, the fields keep their defaults.
        Me.Close()
    End Sub
End Class
