<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNotas
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelPublicas = New System.Windows.Forms.Label()
        Me.TextBoxPublicas = New System.Windows.Forms.TextBox()
        Me.LabelPrivadas = New System.Windows.Forms.Label()
        Me.TextBoxPrivadas = New System.Windows.Forms.TextBox()
        Me.ButtonAceptar = New System.Windows.Forms.Button()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelPublicas
        '
        Me.LabelPublicas.AutoSize = True
        Me.LabelPublicas.Location = New System.Drawing.Point(12, 9)
        Me.LabelPublicas.Name = "LabelPublicas"
        Me.LabelPublicas.TabIndex = 0
        Me.LabelPublicas.Text = "Notas públicas (se imprimen en el documento)"
        '
        'TextBoxPublicas
        '
        Me.TextBoxPublicas.Location = New System.Drawing.Point(12, 25)
        Me.TextBoxPublicas.Multiline = True
        Me.TextBoxPublicas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxPublicas.Name = "TextBoxPublicas"
        Me.TextBoxPublicas.Size = New System.Drawing.Size(460, 100)
        Me.TextBoxPublicas.TabIndex = 1
        '
        'LabelPrivadas
        '
        Me.LabelPrivadas.AutoSize = True
        Me.LabelPrivadas.Location = New System.Drawing.Point(12, 135)
        Me.LabelPrivadas.Name = "LabelPrivadas"
        Me.LabelPrivadas.TabIndex = 2
        Me.LabelPrivadas.Text = "Notas privadas"
        '
        'TextBoxPrivadas
        '
        Me.TextBoxPrivadas.Location = New System.Drawing.Point(12, 151)
        Me.TextBoxPrivadas.Multiline = True
        Me.TextBoxPrivadas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxPrivadas.Name = "TextBoxPrivadas"
        Me.TextBoxPrivadas.Size = New System.Drawing.Size(460, 100)
        Me.TextBoxPrivadas.TabIndex = 3
        '
        'ButtonAceptar
        '
        Me.ButtonAceptar.Location = New System.Drawing.Point(316, 262)
        Me.ButtonAceptar.Name = "ButtonAceptar"
        Me.ButtonAceptar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAceptar.TabIndex = 4
        Me.ButtonAceptar.Text = "Aceptar"
        Me.ButtonAceptar.UseVisualStyleBackColor = True
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.Location = New System.Drawing.Point(397, 262)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancelar.TabIndex = 5
        Me.ButtonCancelar.Text = "Cancelar"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        '
        'FormNotas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 297)
        Me.Controls.Add(Me.LabelPublicas)
        Me.Controls.Add(Me.TextBoxPublicas)
        Me.Controls.Add(Me.LabelPrivadas)
        Me.Controls.Add(Me.TextBoxPrivadas)
        Me.Controls.Add(Me.ButtonAceptar)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNotas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Notas del documento"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelPublicas As System.Windows.Forms.Label
    Friend WithEvents TextBoxPublicas As System.Windows.Forms.TextBox
    Friend WithEvents LabelPrivadas As System.Windows.Forms.Label
    Friend WithEvents TextBoxPrivadas As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAceptar As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
End Class
