<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCambiaClave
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
        Me.LabelClaveActual = New System.Windows.Forms.Label()
        Me.TextBoxClaveActual = New System.Windows.Forms.TextBox()
        Me.LabelClaveNueva = New System.Windows.Forms.Label()
        Me.TextBoxClaveNueva = New System.Windows.Forms.TextBox()
        Me.LabelClaveRepita = New System.Windows.Forms.Label()
        Me.TextBoxClaveRepita = New System.Windows.Forms.TextBox()
        Me.ButtonAceptar = New System.Windows.Forms.Button()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelClaveActual
        '
        Me.LabelClaveActual.AutoSize = True
        Me.LabelClaveActual.Location = New System.Drawing.Point(12, 18)
        Me.LabelClaveActual.Name = "LabelClaveActual"
        Me.LabelClaveActual.TabIndex = 0
        Me.LabelClaveActual.Text = "Contraseña actual"
        '
        'TextBoxClaveActual
        '
        Me.TextBoxClaveActual.Location = New System.Drawing.Point(140, 15)
        Me.TextBoxClaveActual.Name = "TextBoxClaveActual"
        Me.TextBoxClaveActual.Size = New System.Drawing.Size(150, 20)
        Me.TextBoxClaveActual.TabIndex = 1
        '
        'LabelClaveNueva
        '
        Me.LabelClaveNueva.AutoSize = True
        Me.LabelClaveNueva.Location = New System.Drawing.Point(12, 45)
        Me.LabelClaveNueva.Name = "LabelClaveNueva"
        Me.LabelClaveNueva.TabIndex = 2
        Me.LabelClaveNueva.Text = "Contraseña nueva"
        '
        'TextBoxClaveNueva
        '
        Me.TextBoxClaveNueva.Location = New System.Drawing.Point(140, 42)
        Me.TextBoxClaveNueva.Name = "TextBoxClaveNueva"
        Me.TextBoxClaveNueva.Size = New System.Drawing.Size(150, 20)
        Me.TextBoxClaveNueva.TabIndex = 3
        '
        'LabelClaveRepita
        '
        Me.LabelClaveRepita.AutoSize = True
        Me.LabelClaveRepita.Location = New System.Drawing.Point(12, 72)
        Me.LabelClaveRepita.Name = "LabelClaveRepita"
        Me.LabelClaveRepita.TabIndex = 4
        Me.LabelClaveRepita.Text = "Repita contraseña nueva"
        '
        'TextBoxClaveRepita
        '
        Me.TextBoxClaveRepita.Location = New System.Drawing.Point(140, 69)
        Me.TextBoxClaveRepita.Name = "TextBoxClaveRepita"
        Me.TextBoxClaveRepita.Size = New System.Drawing.Size(150, 20)
        Me.TextBoxClaveRepita.TabIndex = 5
        Me.TextBoxClaveActual.MaxLength = 20
        Me.TextBoxClaveActual.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxClaveNueva.MaxLength = 20
        Me.TextBoxClaveNueva.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxClaveRepita.MaxLength = 20
        Me.TextBoxClaveRepita.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'ButtonAceptar
        '
        Me.ButtonAceptar.Location = New System.Drawing.Point(134, 101)
        Me.ButtonAceptar.Name = "ButtonAceptar"
        Me.ButtonAceptar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAceptar.TabIndex = 6
        Me.ButtonAceptar.Text = "Aceptar"
        Me.ButtonAceptar.UseVisualStyleBackColor = True
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.Location = New System.Drawing.Point(215, 101)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancelar.TabIndex = 7
        Me.ButtonCancelar.Text = "Cancelar"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.ForeColor = System.Drawing.Color.Red
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(304, 20)
        Me.LabelMensajin.TabIndex = 8
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AcceptButton = Me.ButtonAceptar
        '
        'FormCambiaClave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 155)
        Me.Controls.Add(Me.LabelClaveActual)
        Me.Controls.Add(Me.TextBoxClaveActual)
        Me.Controls.Add(Me.LabelClaveNueva)
        Me.Controls.Add(Me.TextBoxClaveNueva)
        Me.Controls.Add(Me.LabelClaveRepita)
        Me.Controls.Add(Me.TextBoxClaveRepita)
        Me.Controls.Add(Me.ButtonAceptar)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.Controls.Add(Me.LabelMensajin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCambiaClave"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cambiar contraseña"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelClaveActual As System.Windows.Forms.Label
    Friend WithEvents TextBoxClaveActual As System.Windows.Forms.TextBox
    Friend WithEvents LabelClaveNueva As System.Windows.Forms.Label
    Friend WithEvents TextBoxClaveNueva As System.Windows.Forms.TextBox
    Friend WithEvents LabelClaveRepita As System.Windows.Forms.Label
    Friend WithEvents TextBoxClaveRepita As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAceptar As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
End Class
