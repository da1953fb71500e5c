<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConfiLocal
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
        Me.LabelRuta = New System.Windows.Forms.Label()
        Me.TextBoxRuta = New System.Windows.Forms.TextBox()
        Me.LabelBaseDatos = New System.Windows.Forms.Label()
        Me.TextBoxBaseDatos = New System.Windows.Forms.TextBox()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelRuta
        '
        Me.LabelRuta.AutoSize = True
        Me.LabelRuta.Location = New System.Drawing.Point(12, 9)
        Me.LabelRuta.Name = "LabelRuta"
        Me.LabelRuta.TabIndex = 0
        Me.LabelRuta.Text = "Carpeta de datos (LOCAL = la de la instalación)"
        '
        'TextBoxRuta
        '
        Me.TextBoxRuta.Location = New System.Drawing.Point(12, 25)
        Me.TextBoxRuta.Name = "TextBoxRuta"
        Me.TextBoxRuta.Size = New System.Drawing.Size(400, 20)
        Me.TextBoxRuta.TabIndex = 1
        '
        'LabelBaseDatos
        '
        Me.LabelBaseDatos.AutoSize = True
        Me.LabelBaseDatos.Location = New System.Drawing.Point(12, 55)
        Me.LabelBaseDatos.Name = "LabelBaseDatos"
        Me.LabelBaseDatos.TabIndex = 2
        Me.LabelBaseDatos.Text = "Base de datos"
        '
        'TextBoxBaseDatos
        '
        Me.TextBoxBaseDatos.Location = New System.Drawing.Point(12, 71)
        Me.TextBoxBaseDatos.Name = "TextBoxBaseDatos"
        Me.TextBoxBaseDatos.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxBaseDatos.TabIndex = 3
        '
        'ButtonGrabar
        '
        Me.ButtonGrabar.Location = New System.Drawing.Point(256, 102)
        Me.ButtonGrabar.Name = "ButtonGrabar"
        Me.ButtonGrabar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonGrabar.TabIndex = 4
        Me.ButtonGrabar.Text = "Grabar"
        Me.ButtonGrabar.UseVisualStyleBackColor = True
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.Location = New System.Drawing.Point(337, 102)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancelar.TabIndex = 5
        Me.ButtonCancelar.Text = "Cancelar"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        '
        'FormConfiLocal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 137)
        Me.Controls.Add(Me.LabelRuta)
        Me.Controls.Add(Me.TextBoxRuta)
        Me.Controls.Add(Me.LabelBaseDatos)
        Me.Controls.Add(Me.TextBoxBaseDatos)
        Me.Controls.Add(Me.ButtonGrabar)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConfiLocal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modificar ruta de datos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRuta As System.Windows.Forms.Label
    Friend WithEvents TextBoxRuta As System.Windows.Forms.TextBox
    Friend WithEvents LabelBaseDatos As System.Windows.Forms.Label
    Friend WithEvents TextBoxBaseDatos As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
End Class
