<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form347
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
    Me.components = New System.ComponentModel.Container
    Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
    Me.Label2 = New System.Windows.Forms.Label
    Me.PanelDown = New System.Windows.Forms.Panel
    Me.LabelMensajin = New System.Windows.Forms.Label
    Me.Dgv = New System.Windows.Forms.DataGridView
    Me.PanelUp = New System.Windows.Forms.Panel
    Me.ButtonMas = New System.Windows.Forms.Button
    Me.ButtonMenos = New System.Windows.Forms.Button
    Me.LabelAnyo = New System.Windows.Forms.Label
    Me.ButtonImprimir = New System.Windows.Forms.Button
    Me.PanelDown.SuspendLayout()
    CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelUp.SuspendLayout()
    Me.SuspendLayout()
    '
    'TimerMensajin
    '
    Me.TimerMensajin.Interval = 10000
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(9, 7)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(26, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Año"
    '
    'PanelDown
    '
    Me.PanelDown.Controls.Add(Me.LabelMensajin)
    Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PanelDown.Location = New System.Drawing.Point(0, 418)
    Me.PanelDown.Name = "PanelDown"
    Me.PanelDown.Size = New System.Drawing.Size(800, 32)
    Me.PanelDown.TabIndex = 13
    '
    'LabelMensajin
    '
    Me.LabelMensajin.BackColor = System.Drawing.Color.Black
    Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelMensajin.ForeColor = System.Drawing.Color.White
    Me.LabelMensajin.Location = New System.Drawing.Point(0, 6)
    Me.LabelMensajin.Name = "LabelMensajin"
    Me.LabelMensajin.Size = New System.Drawing.Size(800, 26)
    Me.LabelMensajin.TabIndex = 23
    Me.LabelMensajin.Text = "LabelMensajin"
    Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.LabelMensajin.Visible = False
    '
    'Dgv
    '
    Me.Dgv.AllowUserToAddRows = False
    Me.Dgv.AllowUserToDeleteRows = False
    Me.Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.Dgv.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Dgv.Location = New System.Drawing.Point(0, 57)
    Me.Dgv.Name = "Dgv"
    Me.Dgv.ReadOnly = True
    Me.Dgv.Size = New System.Drawing.Size(800, 393)
    Me.Dgv.TabIndex = 15
    '
    'PanelUp
    '
    Me.PanelUp.Controls.Add(Me.ButtonMas)
    Me.PanelUp.Controls.Add(Me.ButtonMenos)
    Me.PanelUp.Controls.Add(Me.LabelAnyo)
    Me.PanelUp.Controls.Add(Me.ButtonImprimir)
    Me.PanelUp.Controls.Add(Me.Label2)
    Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
    Me.PanelUp.Location = New System.Drawing.Point(0, 0)
    Me.PanelUp.Name = "PanelUp"
    Me.PanelUp.Size = New System.Drawing.Size(800, 57)
    Me.PanelUp.TabIndex = 14
    '
    'ButtonMas
    '
    Me.ButtonMas.Image = Global.BrinoLix.My.Resources.Resources.mas
    Me.ButtonMas.Location = New System.Drawing.Point(124, 25)
    Me.ButtonMas.Name = "ButtonMas"
    Me.ButtonMas.Size = New System.Drawing.Size(20, 20)
    Me.ButtonMas.TabIndex = 15
    Me.ButtonMas.UseVisualStyleBackColor = True
    '
    'ButtonMenos
    '
    Me.ButtonMenos.Image = Global.BrinoLix.My.Resources.Resources.menos
    Me.ButtonMenos.Location = New System.Drawing.Point(16, 25)
    Me.ButtonMenos.Name = "ButtonMenos"
    Me.ButtonMenos.Size = New System.Drawing.Size(20, 20)
    Me.ButtonMenos.TabIndex = 14
    Me.ButtonMenos.UseVisualStyleBackColor = True
    '
    'LabelAnyo
    '
    Me.LabelAnyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.LabelAnyo.Location = New System.Drawing.Point(42, 24)
    Me.LabelAnyo.Name = "LabelAnyo"
    Me.LabelAnyo.Size = New System.Drawing.Size(76, 23)
    Me.LabelAnyo.TabIndex = 13
    Me.LabelAnyo.Tag = "0"
    Me.LabelAnyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'ButtonImprimir
    '
    Me.ButtonImprimir.Image = Global.BrinoLix.My.Resources.Resources.printer_32
    Me.ButtonImprimir.Location = New System.Drawing.Point(160, 11)
    Me.ButtonImprimir.Name = "ButtonImprimir"
    Me.ButtonImprimir.Size = New System.Drawing.Size(36, 36)
    Me.ButtonImprimir.TabIndex = 11
    Me.ButtonImprimir.UseVisualStyleBackColor = True
    '
    'Form347
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(800, 450)
    Me.Controls.Add(Me.PanelDown)
    Me.Controls.Add(Me.Dgv)
    Me.Controls.Add(Me.PanelUp)
    Me.Name = "Form347"
    Me.Text = "Liquidación modelo 347"
    Me.PanelDown.ResumeLayout(False)
    CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelUp.ResumeLayout(False)
    Me.PanelUp.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ButtonImprimir As System.Windows.Forms.Button
  Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents PanelDown As System.Windows.Forms.Panel
  Friend WithEvents LabelMensajin As System.Windows.Forms.Label
  Friend WithEvents Dgv As System.Windows.Forms.DataGridView
  Friend WithEvents PanelUp As System.Windows.Forms.Panel
  Friend WithEvents ButtonMenos As System.Windows.Forms.Button
  Friend WithEvents LabelAnyo As System.Windows.Forms.Label
  Friend WithEvents ButtonMas As System.Windows.Forms.Button
End Class
