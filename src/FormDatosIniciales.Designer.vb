<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDatosIniciales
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDatosIniciales))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelLOPD = New System.Windows.Forms.Panel()
        Me.LabelLOPD = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LabelRegistro = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TexContacto = New System.Windows.Forms.TextBox()
        Me.ButtonDemo = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TexProvincia = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TexCorreoE = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TexTelefono = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TexCP = New System.Windows.Forms.TextBox()
        Me.TexLocalidad = New System.Windows.Forms.TextBox()
        Me.TexDireccion = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TexCIF = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TexEmpresa = New System.Windows.Forms.TextBox()
        Me.LabUnMomento = New System.Windows.Forms.Label()
        Me.BtnSiguiente = New System.Windows.Forms.Button()
        Me.CheckBoxRegistrar = New System.Windows.Forms.CheckBox()
        Me.LabelSobreLOPD = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.PanelLOPD.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkSalmon
        Me.Panel1.Controls.Add(Me.PanelLOPD)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.LabelRegistro)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.TexContacto)
        Me.Panel1.Controls.Add(Me.ButtonDemo)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.TexProvincia)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.TexCorreoE)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.TexTelefono)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.TexCP)
        Me.Panel1.Controls.Add(Me.TexLocalidad)
        Me.Panel1.Controls.Add(Me.TexDireccion)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TexCIF)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TexEmpresa)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(709, 415)
        Me.Panel1.TabIndex = 0
        '
        'PanelLOPD
        '
        Me.PanelLOPD.Controls.Add(Me.LabelLOPD)
        Me.PanelLOPD.Location = New System.Drawing.Point(651, 26)
        Me.PanelLOPD.Name = "PanelLOPD"
        Me.PanelLOPD.Size = New System.Drawing.Size(696, 338)
        Me.PanelLOPD.TabIndex = 19
        Me.PanelLOPD.Visible = False
        '
        'LabelLOPD
        '
        Me.LabelLOPD.Location = New System.Drawing.Point(9, 6)
        Me.LabelLOPD.Name = "LabelLOPD"
        Me.LabelLOPD.Size = New System.Drawing.Size(672, 321)
        Me.LabelLOPD.TabIndex = 17
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(155, 16)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Gestión de la facturación"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(305, 55)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "BrinoLix"
        '
        'LabelRegistro
        '
        Me.LabelRegistro.AutoSize = True
        Me.LabelRegistro.Location = New System.Drawing.Point(26, 385)
        Me.LabelRegistro.Name = "LabelRegistro"
        Me.LabelRegistro.Size = New System.Drawing.Size(93, 16)
        Me.LabelRegistro.TabIndex = 24
        Me.LabelRegistro.Text = "LabelRegistro"
        Me.LabelRegistro.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(26, 348)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(151, 16)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Persona de contacto"
        '
        'TexContacto
        '
        Me.TexContacto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexContacto.Location = New System.Drawing.Point(183, 346)
        Me.TexContacto.MaxLength = 45
        Me.TexContacto.Name = "TexContacto"
        Me.TexContacto.Size = New System.Drawing.Size(350, 22)
        Me.TexContacto.TabIndex = 22
        '
        'ButtonDemo
        '
        Me.ButtonDemo.Location = New System.Drawing.Point(13, 105)
        Me.ButtonDemo.Name = "ButtonDemo"
        Me.ButtonDemo.Size = New System.Drawing.Size(684, 27)
        Me.ButtonDemo.TabIndex = 18
        Me.ButtonDemo.Text = "POR EL MOMENTO SÓLO QUIERO PROBAR (USAR EMPRESA DEMO)"
        Me.ButtonDemo.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(31, 292)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Provincia"
        '
        'TexProvincia
        '
        Me.TexProvincia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexProvincia.Location = New System.Drawing.Point(117, 290)
        Me.TexProvincia.MaxLength = 45
        Me.TexProvincia.Name = "TexProvincia"
        Me.TexProvincia.Size = New System.Drawing.Size(416, 22)
        Me.TexProvincia.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Yellow
        Me.Label8.Location = New System.Drawing.Point(58, 195)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "eMail"
        '
        'TexCorreoE
        '
        Me.TexCorreoE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexCorreoE.Location = New System.Drawing.Point(117, 186)
        Me.TexCorreoE.MaxLength = 40
        Me.TexCorreoE.Name = "TexCorreoE"
        Me.TexCorreoE.Size = New System.Drawing.Size(366, 22)
        Me.TexCorreoE.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Yellow
        Me.Label7.Location = New System.Drawing.Point(560, 290)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "* Dato necesario"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(26, 320)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Teléfonos"
        '
        'TexTelefono
        '
        Me.TexTelefono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexTelefono.Location = New System.Drawing.Point(117, 318)
        Me.TexTelefono.MaxLength = 45
        Me.TexTelefono.Name = "TexTelefono"
        Me.TexTelefono.Size = New System.Drawing.Size(416, 22)
        Me.TexTelefono.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(27, 264)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Localidad"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(539, 215)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Código Póstal"
        '
        'TexCP
        '
        Me.TexCP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexCP.Location = New System.Drawing.Point(542, 234)
        Me.TexCP.MaxLength = 10
        Me.TexCP.Name = "TexCP"
        Me.TexCP.Size = New System.Drawing.Size(115, 22)
        Me.TexCP.TabIndex = 4
        '
        'TexLocalidad
        '
        Me.TexLocalidad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexLocalidad.Location = New System.Drawing.Point(117, 262)
        Me.TexLocalidad.MaxLength = 45
        Me.TexLocalidad.Name = "TexLocalidad"
        Me.TexLocalidad.Size = New System.Drawing.Size(416, 22)
        Me.TexLocalidad.TabIndex = 5
        '
        'TexDireccion
        '
        Me.TexDireccion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexDireccion.Location = New System.Drawing.Point(117, 234)
        Me.TexDireccion.MaxLength = 100
        Me.TexDireccion.Name = "TexDireccion"
        Me.TexDireccion.Size = New System.Drawing.Size(416, 22)
        Me.TexDireccion.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(118, 215)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Dirección"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(492, 139)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "NIF o CIF*"
        '
        'TexCIF
        '
        Me.TexCIF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexCIF.Location = New System.Drawing.Point(492, 158)
        Me.TexCIF.MaxLength = 10
        Me.TexCIF.Name = "TexCIF"
        Me.TexCIF.Size = New System.Drawing.Size(115, 22)
        Me.TexCIF.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(118, 139)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nombre o razón social*"
        '
        'TexEmpresa
        '
        Me.TexEmpresa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TexEmpresa.Location = New System.Drawing.Point(117, 158)
        Me.TexEmpresa.MaxLength = 40
        Me.TexEmpresa.Name = "TexEmpresa"
        Me.TexEmpresa.Size = New System.Drawing.Size(366, 22)
        Me.TexEmpresa.TabIndex = 0
        '
        'LabUnMomento
        '
        Me.LabUnMomento.AutoSize = True
        Me.LabUnMomento.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabUnMomento.ForeColor = System.Drawing.Color.Maroon
        Me.LabUnMomento.Location = New System.Drawing.Point(435, 442)
        Me.LabUnMomento.Name = "LabUnMomento"
        Me.LabUnMomento.Size = New System.Drawing.Size(163, 16)
        Me.LabUnMomento.TabIndex = 13
        Me.LabUnMomento.Text = "Registrando. Espere..."
        Me.LabUnMomento.Visible = False
        '
        'BtnSiguiente
        '
        Me.BtnSiguiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSiguiente.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BtnSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSiguiente.ForeColor = System.Drawing.Color.White
        Me.BtnSiguiente.Image = CType(resources.GetObject("BtnSiguiente.Image"), System.Drawing.Image)
        Me.BtnSiguiente.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSiguiente.Location = New System.Drawing.Point(604, 442)
        Me.BtnSiguiente.Name = "BtnSiguiente"
        Me.BtnSiguiente.Size = New System.Drawing.Size(114, 39)
        Me.BtnSiguiente.TabIndex = 1
        Me.BtnSiguiente.Text = "Siguiente"
        Me.BtnSiguiente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSiguiente.UseVisualStyleBackColor = False
        '
        'CheckBoxRegistrar
        '
        Me.CheckBoxRegistrar.AutoSize = True
        Me.CheckBoxRegistrar.Checked = True
        Me.CheckBoxRegistrar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxRegistrar.Location = New System.Drawing.Point(292, 461)
        Me.CheckBoxRegistrar.Name = "CheckBoxRegistrar"
        Me.CheckBoxRegistrar.Size = New System.Drawing.Size(309, 20)
        Me.CheckBoxRegistrar.TabIndex = 23
        Me.CheckBoxRegistrar.Text = "Registrar mis datos en la web del desarrollador"
        Me.CheckBoxRegistrar.UseVisualStyleBackColor = True
        '
        'LabelSobreLOPD
        '
        Me.LabelSobreLOPD.AutoSize = True
        Me.LabelSobreLOPD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSobreLOPD.ForeColor = System.Drawing.Color.Blue
        Me.LabelSobreLOPD.Location = New System.Drawing.Point(13, 467)
        Me.LabelSobreLOPD.Name = "LabelSobreLOPD"
        Me.LabelSobreLOPD.Size = New System.Drawing.Size(209, 16)
        Me.LabelSobreLOPD.TabIndex = 24
        Me.LabelSobreLOPD.Text = "Sobre la protección de datos"
        '
        'FormDatosIniciales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(733, 497)
        Me.Controls.Add(Me.LabelSobreLOPD)
        Me.Controls.Add(Me.CheckBoxRegistrar)
        Me.Controls.Add(Me.LabUnMomento)
        Me.Controls.Add(Me.BtnSiguiente)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormDatosIniciales"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datos Iniciales para configurar el programa"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelLOPD.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TexDireccion As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TexCIF As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TexEmpresa As System.Windows.Forms.TextBox
    Friend WithEvents BtnSiguiente As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TexTelefono As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TexCP As System.Windows.Forms.TextBox
    Friend WithEvents TexLocalidad As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TexCorreoE As System.Windows.Forms.TextBox
    Friend WithEvents LabUnMomento As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TexProvincia As System.Windows.Forms.TextBox
    Friend WithEvents LabelLOPD As System.Windows.Forms.Label
    Friend WithEvents ButtonDemo As System.Windows.Forms.Button
    Friend WithEvents PanelLOPD As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRegistrar As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSobreLOPD As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TexContacto As System.Windows.Forms.TextBox
    Friend WithEvents LabelRegistro As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
