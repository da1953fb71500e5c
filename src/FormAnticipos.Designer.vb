<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAnticipos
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
        Me.PanelSuperior = New System.Windows.Forms.Panel()
        Me.BtnClientes = New System.Windows.Forms.Button()
        Me.BtnRefrescar = New System.Windows.Forms.Button()
        Me.LabelCliente = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelInferior = New System.Windows.Forms.Panel()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.ButtonRegistroRegularizacion = New System.Windows.Forms.Button()
        Me.LabelSaldo = New System.Windows.Forms.Label()
        Me.LabelHaber = New System.Windows.Forms.Label()
        Me.LabelDebe = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridViewAnticipos = New System.Windows.Forms.DataGridView()
        Me.PanelRegularización = New System.Windows.Forms.Panel()
        Me.RadioButtonHaber = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDebe = New System.Windows.Forms.RadioButton()
        Me.TextBoxImporteRegularizacion = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ButtonCancelarRegularizacion = New System.Windows.Forms.Button()
        Me.ButtonAceptarRegularizacion = New System.Windows.Forms.Button()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonNuevoAnticipo = New System.Windows.Forms.Button()
        Me.PanelSuperior.SuspendLayout()
        Me.PanelInferior.SuspendLayout()
        CType(Me.DataGridViewAnticipos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRegularización.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelSuperior
        '
        Me.PanelSuperior.Controls.Add(Me.BtnClientes)
        Me.PanelSuperior.Controls.Add(Me.BtnRefrescar)
        Me.PanelSuperior.Controls.Add(Me.LabelCliente)
        Me.PanelSuperior.Controls.Add(Me.Label3)
        Me.PanelSuperior.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSuperior.Location = New System.Drawing.Point(0, 0)
        Me.PanelSuperior.Name = "PanelSuperior"
        Me.PanelSuperior.Size = New System.Drawing.Size(539, 53)
        Me.PanelSuperior.TabIndex = 0
        '
        'BtnClientes
        '
        Me.BtnClientes.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BtnClientes.FlatAppearance.BorderSize = 0
        Me.BtnClientes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClientes.Image = My.Resources.Resources.lupa16x16
        Me.BtnClientes.Location = New System.Drawing.Point(439, 9)
        Me.BtnClientes.Name = "BtnClientes"
        Me.BtnClientes.Size = New System.Drawing.Size(30, 30)
        Me.BtnClientes.TabIndex = 10
        Me.BtnClientes.UseVisualStyleBackColor = False
        '
        'BtnRefrescar
        '
        Me.BtnRefrescar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnRefrescar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnRefrescar.FlatAppearance.BorderSize = 0
        Me.BtnRefrescar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRefrescar.Image = My.Resources.Resources.refrescar1
        Me.BtnRefrescar.Location = New System.Drawing.Point(485, 9)
        Me.BtnRefrescar.Name = "BtnRefrescar"
        Me.BtnRefrescar.Padding = New System.Windows.Forms.Padding(2)
        Me.BtnRefrescar.Size = New System.Drawing.Size(30, 30)
        Me.BtnRefrescar.TabIndex = 66
        Me.BtnRefrescar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnRefrescar.UseVisualStyleBackColor = False
        '
        'LabelCliente
        '
        Me.LabelCliente.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCliente.Location = New System.Drawing.Point(81, 13)
        Me.LabelCliente.Name = "LabelCliente"
        Me.LabelCliente.Size = New System.Drawing.Size(352, 23)
        Me.LabelCliente.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "CLIENTE"
        '
        'PanelInferior
        '
        Me.PanelInferior.Controls.Add(Me.ButtonNuevoAnticipo)
        Me.PanelInferior.Controls.Add(Me.LabelMensajin)
        Me.PanelInferior.Controls.Add(Me.ButtonRegistroRegularizacion)
        Me.PanelInferior.Controls.Add(Me.LabelSaldo)
        Me.PanelInferior.Controls.Add(Me.LabelHaber)
        Me.PanelInferior.Controls.Add(Me.LabelDebe)
        Me.PanelInferior.Controls.Add(Me.Label4)
        Me.PanelInferior.Controls.Add(Me.Label2)
        Me.PanelInferior.Controls.Add(Me.Label1)
        Me.PanelInferior.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelInferior.Location = New System.Drawing.Point(0, 417)
        Me.PanelInferior.Name = "PanelInferior"
        Me.PanelInferior.Size = New System.Drawing.Size(539, 102)
        Me.PanelInferior.TabIndex = 1
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 76)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(539, 26)
        Me.LabelMensajin.TabIndex = 68
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'ButtonRegistroRegularizacion
        '
        Me.ButtonRegistroRegularizacion.Location = New System.Drawing.Point(12, 67)
        Me.ButtonRegistroRegularizacion.Name = "ButtonRegistroRegularizacion"
        Me.ButtonRegistroRegularizacion.Size = New System.Drawing.Size(189, 23)
        Me.ButtonRegistroRegularizacion.TabIndex = 67
        Me.ButtonRegistroRegularizacion.Text = "Insertar registro regularización"
        Me.ButtonRegistroRegularizacion.UseVisualStyleBackColor = True
        '
        'LabelSaldo
        '
        Me.LabelSaldo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSaldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSaldo.Location = New System.Drawing.Point(394, 67)
        Me.LabelSaldo.Name = "LabelSaldo"
        Me.LabelSaldo.Size = New System.Drawing.Size(134, 23)
        Me.LabelSaldo.TabIndex = 5
        Me.LabelSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelHaber
        '
        Me.LabelHaber.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelHaber.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelHaber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHaber.Location = New System.Drawing.Point(394, 40)
        Me.LabelHaber.Name = "LabelHaber"
        Me.LabelHaber.Size = New System.Drawing.Size(134, 23)
        Me.LabelHaber.TabIndex = 4
        Me.LabelHaber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDebe
        '
        Me.LabelDebe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDebe.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDebe.Location = New System.Drawing.Point(393, 13)
        Me.LabelDebe.Name = "LabelDebe"
        Me.LabelDebe.Size = New System.Drawing.Size(134, 23)
        Me.LabelDebe.TabIndex = 3
        Me.LabelDebe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(354, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Saldo"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(354, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Haber"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(354, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Debe"
        '
        'DataGridViewAnticipos
        '
        Me.DataGridViewAnticipos.AllowUserToAddRows = False
        Me.DataGridViewAnticipos.AllowUserToDeleteRows = False
        Me.DataGridViewAnticipos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewAnticipos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewAnticipos.Location = New System.Drawing.Point(0, 53)
        Me.DataGridViewAnticipos.Name = "DataGridViewAnticipos"
        Me.DataGridViewAnticipos.ReadOnly = True
        Me.DataGridViewAnticipos.Size = New System.Drawing.Size(539, 364)
        Me.DataGridViewAnticipos.TabIndex = 2
        '
        'PanelRegularización
        '
        Me.PanelRegularización.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanelRegularización.Controls.Add(Me.RadioButtonHaber)
        Me.PanelRegularización.Controls.Add(Me.RadioButtonDebe)
        Me.PanelRegularización.Controls.Add(Me.TextBoxImporteRegularizacion)
        Me.PanelRegularización.Controls.Add(Me.Label6)
        Me.PanelRegularización.Controls.Add(Me.ButtonCancelarRegularizacion)
        Me.PanelRegularización.Controls.Add(Me.ButtonAceptarRegularizacion)
        Me.PanelRegularización.Location = New System.Drawing.Point(72, 137)
        Me.PanelRegularización.Name = "PanelRegularización"
        Me.PanelRegularización.Size = New System.Drawing.Size(249, 192)
        Me.PanelRegularización.TabIndex = 68
        Me.PanelRegularización.Visible = False
        '
        'RadioButtonHaber
        '
        Me.RadioButtonHaber.AutoSize = True
        Me.RadioButtonHaber.Location = New System.Drawing.Point(138, 89)
        Me.RadioButtonHaber.Name = "RadioButtonHaber"
        Me.RadioButtonHaber.Size = New System.Drawing.Size(54, 17)
        Me.RadioButtonHaber.TabIndex = 6
        Me.RadioButtonHaber.TabStop = True
        Me.RadioButtonHaber.Text = "Haber"
        Me.RadioButtonHaber.UseVisualStyleBackColor = True
        '
        'RadioButtonDebe
        '
        Me.RadioButtonDebe.AutoSize = True
        Me.RadioButtonDebe.Location = New System.Drawing.Point(138, 57)
        Me.RadioButtonDebe.Name = "RadioButtonDebe"
        Me.RadioButtonDebe.Size = New System.Drawing.Size(51, 17)
        Me.RadioButtonDebe.TabIndex = 5
        Me.RadioButtonDebe.TabStop = True
        Me.RadioButtonDebe.Text = "Debe"
        Me.RadioButtonDebe.UseVisualStyleBackColor = True
        '
        'TextBoxImporteRegularizacion
        '
        Me.TextBoxImporteRegularizacion.Location = New System.Drawing.Point(122, 15)
        Me.TextBoxImporteRegularizacion.Name = "TextBoxImporteRegularizacion"
        Me.TextBoxImporteRegularizacion.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxImporteRegularizacion.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Importe regularizar"
        '
        'ButtonCancelarRegularizacion
        '
        Me.ButtonCancelarRegularizacion.Location = New System.Drawing.Point(81, 154)
        Me.ButtonCancelarRegularizacion.Name = "ButtonCancelarRegularizacion"
        Me.ButtonCancelarRegularizacion.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancelarRegularizacion.TabIndex = 1
        Me.ButtonCancelarRegularizacion.Text = "Cancelar"
        Me.ButtonCancelarRegularizacion.UseVisualStyleBackColor = True
        '
        'ButtonAceptarRegularizacion
        '
        Me.ButtonAceptarRegularizacion.Location = New System.Drawing.Point(162, 154)
        Me.ButtonAceptarRegularizacion.Name = "ButtonAceptarRegularizacion"
        Me.ButtonAceptarRegularizacion.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAceptarRegularizacion.TabIndex = 0
        Me.ButtonAceptarRegularizacion.Text = "Aceptar"
        Me.ButtonAceptarRegularizacion.UseVisualStyleBackColor = True
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'ButtonNuevoAnticipo
        '
        Me.ButtonNuevoAnticipo.Location = New System.Drawing.Point(12, 40)
        Me.ButtonNuevoAnticipo.Name = "ButtonNuevoAnticipo"
        Me.ButtonNuevoAnticipo.Size = New System.Drawing.Size(189, 23)
        Me.ButtonNuevoAnticipo.TabIndex = 69
        Me.ButtonNuevoAnticipo.Text = "Nuevo anticipo"
        Me.ButtonNuevoAnticipo.UseVisualStyleBackColor = True
        '
        'FormAnticipos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 519)
        Me.Controls.Add(Me.PanelRegularización)
        Me.Controls.Add(Me.DataGridViewAnticipos)
        Me.Controls.Add(Me.PanelInferior)
        Me.Controls.Add(Me.PanelSuperior)
        Me.Name = "FormAnticipos"
        Me.Text = "Histórico de anticipos por cliente"
        Me.PanelSuperior.ResumeLayout(False)
        Me.PanelSuperior.PerformLayout()
        Me.PanelInferior.ResumeLayout(False)
        Me.PanelInferior.PerformLayout()
        CType(Me.DataGridViewAnticipos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRegularización.ResumeLayout(False)
        Me.PanelRegularización.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelSuperior As System.Windows.Forms.Panel
    Friend WithEvents PanelInferior As System.Windows.Forms.Panel
    Friend WithEvents DataGridViewAnticipos As System.Windows.Forms.DataGridView
    Friend WithEvents BtnClientes As System.Windows.Forms.Button
    Friend WithEvents LabelCliente As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelSaldo As System.Windows.Forms.Label
    Friend WithEvents LabelHaber As System.Windows.Forms.Label
    Friend WithEvents LabelDebe As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnRefrescar As System.Windows.Forms.Button
    Friend WithEvents ButtonRegistroRegularizacion As System.Windows.Forms.Button
    Friend WithEvents PanelRegularización As System.Windows.Forms.Panel
    Friend WithEvents ButtonCancelarRegularizacion As System.Windows.Forms.Button
    Friend WithEvents ButtonAceptarRegularizacion As System.Windows.Forms.Button
    Friend WithEvents TextBoxImporteRegularizacion As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonHaber As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDebe As System.Windows.Forms.RadioButton
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents ButtonNuevoAnticipo As System.Windows.Forms.Button
End Class
