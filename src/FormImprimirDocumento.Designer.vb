<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormImprimirDocumento
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxImpresoras = New System.Windows.Forms.ComboBox()
        Me.GroupBoxFormato = New System.Windows.Forms.GroupBox()
        Me.RadioButtonA4 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonA5 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxCopias = New System.Windows.Forms.ComboBox()
        Me.CheckBoxSinPrecios = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSinLogo = New System.Windows.Forms.CheckBox()
        Me.ButtonImprimir = New System.Windows.Forms.Button()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.GroupBoxFormato.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Impresora"
        '
        'ComboBoxImpresoras
        '
        Me.ComboBoxImpresoras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxImpresoras.FormattingEnabled = True
        Me.ComboBoxImpresoras.Location = New System.Drawing.Point(80, 12)
        Me.ComboBoxImpresoras.Name = "ComboBoxImpresoras"
        Me.ComboBoxImpresoras.Size = New System.Drawing.Size(250, 21)
        Me.ComboBoxImpresoras.TabIndex = 1
        '
        'GroupBoxFormato
        '
        Me.GroupBoxFormato.Controls.Add(Me.RadioButtonA4)
        Me.GroupBoxFormato.Controls.Add(Me.RadioButtonA5)
        Me.GroupBoxFormato.Location = New System.Drawing.Point(12, 45)
        Me.GroupBoxFormato.Name = "GroupBoxFormato"
        Me.GroupBoxFormato.Size = New System.Drawing.Size(318, 45)
        Me.GroupBoxFormato.TabIndex = 2
        Me.GroupBoxFormato.TabStop = False
        Me.GroupBoxFormato.Text = "Formato"
        '
        'RadioButtonA4
        '
        Me.RadioButtonA4.AutoSize = True
        Me.RadioButtonA4.Checked = True
        Me.RadioButtonA4.Location = New System.Drawing.Point(15, 19)
        Me.RadioButtonA4.Name = "RadioButtonA4"
        Me.RadioButtonA4.Size = New System.Drawing.Size(38, 17)
        Me.RadioButtonA4.TabIndex = 0
        Me.RadioButtonA4.TabStop = True
        Me.RadioButtonA4.Text = "A4"
        '
        'RadioButtonA5
        '
        Me.RadioButtonA5.AutoSize = True
        Me.RadioButtonA5.Location = New System.Drawing.Point(120, 19)
        Me.RadioButtonA5.Name = "RadioButtonA5"
        Me.RadioButtonA5.Size = New System.Drawing.Size(128, 17)
        Me.RadioButtonA5.TabIndex = 1
        Me.RadioButtonA5.Text = "A5 (original y copia)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Copias"
        '
        'ComboBoxCopias
        '
        Me.ComboBoxCopias.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCopias.FormattingEnabled = True
        Me.ComboBoxCopias.Items.AddRange(New Object() {"ORIGINAL+COPIA", "ORIGINAL", "COPIA", "ORIGINAL+2COPIA"})
        Me.ComboBoxCopias.Location = New System.Drawing.Point(80, 100)
        Me.ComboBoxCopias.Name = "ComboBoxCopias"
        Me.ComboBoxCopias.Size = New System.Drawing.Size(250, 21)
        Me.ComboBoxCopias.TabIndex = 4
        '
        'CheckBoxSinPrecios
        '
        Me.CheckBoxSinPrecios.AutoSize = True
        Me.CheckBoxSinPrecios.Location = New System.Drawing.Point(15, 134)
        Me.CheckBoxSinPrecios.Name = "CheckBoxSinPrecios"
        Me.CheckBoxSinPrecios.Size = New System.Drawing.Size(78, 17)
        Me.CheckBoxSinPrecios.TabIndex = 5
        Me.CheckBoxSinPrecios.Text = "Sin precios"
        '
        'CheckBoxSinLogo
        '
        Me.CheckBoxSinLogo.AutoSize = True
        Me.CheckBoxSinLogo.Location = New System.Drawing.Point(120, 134)
        Me.CheckBoxSinLogo.Name = "CheckBoxSinLogo"
        Me.CheckBoxSinLogo.Size = New System.Drawing.Size(149, 17)
        Me.CheckBoxSinLogo.TabIndex = 6
        Me.CheckBoxSinLogo.Text = "Sin logotipo ni cabecera"
        '
        'ButtonImprimir
        '
        Me.ButtonImprimir.Image = My.Resources.Resources.printer_32
        Me.ButtonImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonImprimir.Location = New System.Drawing.Point(96, 165)
        Me.ButtonImprimir.Name = "ButtonImprimir"
        Me.ButtonImprimir.Size = New System.Drawing.Size(114, 38)
        Me.ButtonImprimir.TabIndex = 7
        Me.ButtonImprimir.Text = "Imprimir"
        Me.ButtonImprimir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonImprimir.UseVisualStyleBackColor = True
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancelar.Location = New System.Drawing.Point(216, 165)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(114, 38)
        Me.ButtonCancelar.TabIndex = 8
        Me.ButtonCancelar.Text = "Cancelar"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        '
        'FormImprimirDocumento
        '
        Me.AcceptButton = Me.ButtonImprimir
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancelar
        Me.ClientSize = New System.Drawing.Size(344, 215)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.Controls.Add(Me.ButtonImprimir)
        Me.Controls.Add(Me.CheckBoxSinLogo)
        Me.Controls.Add(Me.CheckBoxSinPrecios)
        Me.Controls.Add(Me.ComboBoxCopias)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBoxFormato)
        Me.Controls.Add(Me.ComboBoxImpresoras)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormImprimirDocumento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Imprimir documento"
        Me.GroupBoxFormato.ResumeLayout(False)
        Me.GroupBoxFormato.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxImpresoras As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxFormato As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonA4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonA5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCopias As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxSinPrecios As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSinLogo As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonImprimir As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
End Class
