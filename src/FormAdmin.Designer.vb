<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAdmin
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
        Me.components = New System.ComponentModel.Container()
        Me.LabelRepitaClave = New System.Windows.Forms.Label()
        Me.TbClaveRepita = New System.Windows.Forms.TextBox()
        Me.TbClave = New System.Windows.Forms.TextBox()
        Me.TbNombre = New System.Windows.Forms.TextBox()
        Me.LabelClave = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LabelRepitaClave
        '
        Me.LabelRepitaClave.AutoSize = True
        Me.LabelRepitaClave.Location = New System.Drawing.Point(194, 45)
        Me.LabelRepitaClave.Name = "LabelRepitaClave"
        Me.LabelRepitaClave.Size = New System.Drawing.Size(94, 13)
        Me.LabelRepitaClave.TabIndex = 26
        Me.LabelRepitaClave.Text = "Repita contraseña"
        '
        'TbClaveRepita
        '
        Me.TbClaveRepita.Location = New System.Drawing.Point(293, 42)
        Me.TbClaveRepita.MaxLength = 20
        Me.TbClaveRepita.Name = "TbClaveRepita"
        Me.TbClaveRepita.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TbClaveRepita.Size = New System.Drawing.Size(100, 20)
        Me.TbClaveRepita.TabIndex = 3
        '
        'TbClave
        '
        Me.TbClave.Location = New System.Drawing.Point(89, 42)
        Me.TbClave.MaxLength = 20
        Me.TbClave.Name = "TbClave"
        Me.TbClave.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TbClave.Size = New System.Drawing.Size(100, 20)
        Me.TbClave.TabIndex = 2
        '
        'TbNombre
        '
        Me.TbNombre.Location = New System.Drawing.Point(89, 15)
        Me.TbNombre.MaxLength = 20
        Me.TbNombre.Name = "TbNombre"
        Me.TbNombre.Size = New System.Drawing.Size(304, 20)
        Me.TbNombre.TabIndex = 1
        '
        'LabelClave
        '
        Me.LabelClave.AutoSize = True
        Me.LabelClave.Location = New System.Drawing.Point(12, 45)
        Me.LabelClave.Name = "LabelClave"
        Me.LabelClave.Size = New System.Drawing.Size(61, 13)
        Me.LabelClave.TabIndex = 23
        Me.LabelClave.Text = "Contraseña"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Nombre"
        '
        'ButtonGrabar
        '
        Me.ButtonGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonGrabar.Location = New System.Drawing.Point(316, 74)
        Me.ButtonGrabar.Name = "ButtonGrabar"
        Me.ButtonGrabar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonGrabar.TabIndex = 4
        Me.ButtonGrabar.Text = "Grabar"
        Me.ButtonGrabar.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.ForeColor = System.Drawing.Color.Red
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 110)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(403, 20)
        Me.LabelMensajin.TabIndex = 1013
        Me.LabelMensajin.Text = "MENSAJE DE ERROR"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 130)
        Me.Controls.Add(Me.ButtonGrabar)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Controls.Add(Me.LabelRepitaClave)
        Me.Controls.Add(Me.TbClaveRepita)
        Me.Controls.Add(Me.TbClave)
        Me.Controls.Add(Me.TbNombre)
        Me.Controls.Add(Me.LabelClave)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crear administrador de GesFacPro"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRepitaClave As System.Windows.Forms.Label
    Friend WithEvents TbClaveRepita As System.Windows.Forms.TextBox
    Friend WithEvents TbClave As System.Windows.Forms.TextBox
    Friend WithEvents TbNombre As System.Windows.Forms.TextBox
    Friend WithEvents LabelClave As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
End Class
