<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPresupuestoFacAlb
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
        Me.components = New System.ComponentModel.Container()
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.ButtonAlbaran = New System.Windows.Forms.Button()
        Me.ButtonFactura = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.CheckBoxMarcar = New System.Windows.Forms.CheckBox()
        Me.PanelUp.SuspendLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.CheckBoxMarcar)
        Me.PanelUp.Controls.Add(Me.ButtonAlbaran)
        Me.PanelUp.Controls.Add(Me.ButtonFactura)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(800, 94)
        Me.PanelUp.TabIndex = 0
        '
        'ButtonAlbaran
        '
        Me.ButtonAlbaran.Image = My.Resources.Resources.nuevo_albaran_32
        Me.ButtonAlbaran.Location = New System.Drawing.Point(606, 12)
        Me.ButtonAlbaran.Name = "ButtonAlbaran"
        Me.ButtonAlbaran.Size = New System.Drawing.Size(88, 71)
        Me.ButtonAlbaran.TabIndex = 19
        Me.ButtonAlbaran.Text = "A ALBARÁN"
        Me.ButtonAlbaran.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonAlbaran.UseVisualStyleBackColor = True
        '
        'ButtonFactura
        '
        Me.ButtonFactura.Image = My.Resources.Resources.nueva_factura_32
        Me.ButtonFactura.Location = New System.Drawing.Point(700, 12)
        Me.ButtonFactura.Name = "ButtonFactura"
        Me.ButtonFactura.Size = New System.Drawing.Size(88, 71)
        Me.ButtonFactura.TabIndex = 18
        Me.ButtonFactura.Text = "A FACTURA"
        Me.ButtonFactura.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonFactura.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(544, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Marque las líneas del presupuesto que desea y pulse el destino"
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 424)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(800, 26)
        Me.LabelMensajin.TabIndex = 24
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'Dgv
        '
        Me.Dgv.AllowUserToAddRows = False
        Me.Dgv.AllowUserToDeleteRows = False
        Me.Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dgv.Location = New System.Drawing.Point(0, 94)
        Me.Dgv.Name = "Dgv"
        Me.Dgv.Size = New System.Drawing.Size(800, 330)
        Me.Dgv.TabIndex = 25
        '
        'CheckBoxMarcar
        '
        Me.CheckBoxMarcar.AutoSize = True
        Me.CheckBoxMarcar.Location = New System.Drawing.Point(12, 71)
        Me.CheckBoxMarcar.Name = "CheckBoxMarcar"
        Me.CheckBoxMarcar.Size = New System.Drawing.Size(144, 17)
        Me.CheckBoxMarcar.TabIndex = 20
        Me.CheckBoxMarcar.Text = "Marcar/Desmarcar todas"
        Me.CheckBoxMarcar.UseVisualStyleBackColor = True
        '
        'FormPresupuestoFacAlb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Dgv)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Controls.Add(Me.PanelUp)
        Me.MinimizeBox = False
        Me.Name = "FormPresupuestoFacAlb"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Presupuesto a factura o albarán"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonAlbaran As System.Windows.Forms.Button
    Friend WithEvents ButtonFactura As System.Windows.Forms.Button
    Friend WithEvents CheckBoxMarcar As System.Windows.Forms.CheckBox
End Class
