<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUsuarioDetalle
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
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBoxEsAdministrador = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAcceso = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIncentivar = New System.Windows.Forms.CheckBox()
        Me.LabelAppVinculada = New System.Windows.Forms.Label()
        Me.TextBoxIdVinculada = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBoxActivo = New System.Windows.Forms.CheckBox()
        Me.TextBoxId = New System.Windows.Forms.TextBox()
        Me.TextBoxNombre = New System.Windows.Forms.TextBox()
        Me.TextBoxClave = New System.Windows.Forms.TextBox()
        Me.TextBoxComision = New System.Windows.Forms.TextBox()
        Me.ButtonAceptar = New System.Windows.Forms.Button()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.PanelVinculada = New System.Windows.Forms.Panel()
        Me.PanelVinculada.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 285)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(482, 26)
        Me.LabelMensajin.TabIndex = 3
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Nombre"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Clave"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Comisión (%)"
        '
        'CheckBoxEsAdministrador
        '
        Me.CheckBoxEsAdministrador.AutoSize = True
        Me.CheckBoxEsAdministrador.Location = New System.Drawing.Point(16, 129)
        Me.CheckBoxEsAdministrador.Name = "CheckBoxEsAdministrador"
        Me.CheckBoxEsAdministrador.Size = New System.Drawing.Size(326, 17)
        Me.CheckBoxEsAdministrador.TabIndex = 8
        Me.CheckBoxEsAdministrador.Text = "Es administrador (Permite acceso a configuración y explotación)"
        Me.CheckBoxEsAdministrador.UseVisualStyleBackColor = True
        '
        'CheckBoxAcceso
        '
        Me.CheckBoxAcceso.AutoSize = True
        Me.CheckBoxAcceso.Checked = True
        Me.CheckBoxAcceso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAcceso.Location = New System.Drawing.Point(16, 152)
        Me.CheckBoxAcceso.Name = "CheckBoxAcceso"
        Me.CheckBoxAcceso.Size = New System.Drawing.Size(62, 17)
        Me.CheckBoxAcceso.TabIndex = 9
        Me.CheckBoxAcceso.Text = "Acceso"
        Me.CheckBoxAcceso.UseVisualStyleBackColor = True
        '
        'CheckBoxIncentivar
        '
        Me.CheckBoxIncentivar.AutoSize = True
        Me.CheckBoxIncentivar.Location = New System.Drawing.Point(16, 175)
        Me.CheckBoxIncentivar.Name = "CheckBoxIncentivar"
        Me.CheckBoxIncentivar.Size = New System.Drawing.Size(108, 17)
        Me.CheckBoxIncentivar.TabIndex = 10
        Me.CheckBoxIncentivar.Text = "Incentivar ventas"
        Me.CheckBoxIncentivar.UseVisualStyleBackColor = True
        '
        'LabelAppVinculada
        '
        Me.LabelAppVinculada.AutoSize = True
        Me.LabelAppVinculada.Location = New System.Drawing.Point(9, 10)
        Me.LabelAppVinculada.Name = "LabelAppVinculada"
        Me.LabelAppVinculada.Size = New System.Drawing.Size(99, 13)
        Me.LabelAppVinculada.TabIndex = 0
        Me.LabelAppVinculada.Text = "LabelAppVinculada"
        '
        'TextBoxIdVinculada
        '
        Me.TextBoxIdVinculada.Location = New System.Drawing.Point(36, 29)
        Me.TextBoxIdVinculada.MaxLength = 2
        Me.TextBoxIdVinculada.Name = "TextBoxIdVinculada"
        Me.TextBoxIdVinculada.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxIdVinculada.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "ID"
        '
        'CheckBoxActivo
        '
        Me.CheckBoxActivo.AutoSize = True
        Me.CheckBoxActivo.Checked = True
        Me.CheckBoxActivo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxActivo.Location = New System.Drawing.Point(84, 152)
        Me.CheckBoxActivo.Name = "CheckBoxActivo"
        Me.CheckBoxActivo.Size = New System.Drawing.Size(56, 17)
        Me.CheckBoxActivo.TabIndex = 12
        Me.CheckBoxActivo.Text = "Activo"
        Me.CheckBoxActivo.UseVisualStyleBackColor = True
        '
        'TextBoxId
        '
        Me.TextBoxId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBoxId.Location = New System.Drawing.Point(91, 10)
        Me.TextBoxId.Name = "TextBoxId"
        Me.TextBoxId.ReadOnly = True
        Me.TextBoxId.Size = New System.Drawing.Size(65, 20)
        Me.TextBoxId.TabIndex = 13
        Me.TextBoxId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxNombre
        '
        Me.TextBoxNombre.Location = New System.Drawing.Point(91, 37)
        Me.TextBoxNombre.MaxLength = 20
        Me.TextBoxNombre.Name = "TextBoxNombre"
        Me.TextBoxNombre.Size = New System.Drawing.Size(187, 20)
        Me.TextBoxNombre.TabIndex = 14
        '
        'TextBoxClave
        '
        Me.TextBoxClave.Location = New System.Drawing.Point(91, 64)
        Me.TextBoxClave.MaxLength = 20
        Me.TextBoxClave.Name = "TextBoxClave"
        Me.TextBoxClave.Size = New System.Drawing.Size(187, 20)
        Me.TextBoxClave.TabIndex = 15
        '
        'TextBoxComision
        '
        Me.TextBoxComision.Location = New System.Drawing.Point(91, 91)
        Me.TextBoxComision.MaxLength = 3
        Me.TextBoxComision.Name = "TextBoxComision"
        Me.TextBoxComision.Size = New System.Drawing.Size(65, 20)
        Me.TextBoxComision.TabIndex = 16
        '
        'ButtonAceptar
        '
        Me.ButtonAceptar.Location = New System.Drawing.Point(395, 276)
        Me.ButtonAceptar.Name = "ButtonAceptar"
        Me.ButtonAceptar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAceptar.TabIndex = 17
        Me.ButtonAceptar.Text = "Aceptar"
        Me.ButtonAceptar.UseVisualStyleBackColor = True
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.Location = New System.Drawing.Point(314, 276)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancelar.TabIndex = 18
        Me.ButtonCancelar.Text = "Cancelar"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        '
        'PanelVinculada
        '
        Me.PanelVinculada.Controls.Add(Me.LabelAppVinculada)
        Me.PanelVinculada.Controls.Add(Me.Label6)
        Me.PanelVinculada.Controls.Add(Me.TextBoxIdVinculada)
        Me.PanelVinculada.Location = New System.Drawing.Point(16, 213)
        Me.PanelVinculada.Name = "PanelVinculada"
        Me.PanelVinculada.Size = New System.Drawing.Size(262, 60)
        Me.PanelVinculada.TabIndex = 19
        Me.PanelVinculada.Visible = False
        '
        'FormUsuarioDetalle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 311)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelVinculada)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.Controls.Add(Me.ButtonAceptar)
        Me.Controls.Add(Me.TextBoxComision)
        Me.Controls.Add(Me.TextBoxClave)
        Me.Controls.Add(Me.TextBoxNombre)
        Me.Controls.Add(Me.TextBoxId)
        Me.Controls.Add(Me.CheckBoxActivo)
        Me.Controls.Add(Me.CheckBoxIncentivar)
        Me.Controls.Add(Me.CheckBoxAcceso)
        Me.Controls.Add(Me.CheckBoxEsAdministrador)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelMensajin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FormUsuarioDetalle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usuario. Detalle"
        Me.PanelVinculada.ResumeLayout(False)
        Me.PanelVinculada.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEsAdministrador As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAcceso As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxIncentivar As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxIdVinculada As System.Windows.Forms.TextBox
    Friend WithEvents LabelAppVinculada As System.Windows.Forms.Label
    Friend WithEvents CheckBoxActivo As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxId As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNombre As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxClave As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxComision As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAceptar As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
    Friend WithEvents PanelVinculada As System.Windows.Forms.Panel
End Class
