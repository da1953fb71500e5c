<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAnticiposSaldos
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
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.BtnRefrescar = New System.Windows.Forms.Button()
        Me.ButtonVerHistorico = New System.Windows.Forms.Button()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.LabelSaldo = New System.Windows.Forms.Label()
        Me.LabelHaber = New System.Windows.Forms.Label()
        Me.LabelDebe = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelCenter = New System.Windows.Forms.Panel()
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonVerFicha = New System.Windows.Forms.Button()
        Me.ButtonVerMayor = New System.Windows.Forms.Button()
        Me.PanelUp.SuspendLayout()
        Me.PanelDown.SuspendLayout()
        Me.PanelCenter.SuspendLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ButtonVerMayor)
        Me.PanelUp.Controls.Add(Me.ButtonVerFicha)
        Me.PanelUp.Controls.Add(Me.BtnRefrescar)
        Me.PanelUp.Controls.Add(Me.ButtonVerHistorico)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(753, 46)
        Me.PanelUp.TabIndex = 0
        '
        'BtnRefrescar
        '
        Me.BtnRefrescar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnRefrescar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnRefrescar.FlatAppearance.BorderSize = 0
        Me.BtnRefrescar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRefrescar.Image = My.Resources.Resources.refrescar1
        Me.BtnRefrescar.Location = New System.Drawing.Point(255, 8)
        Me.BtnRefrescar.Name = "BtnRefrescar"
        Me.BtnRefrescar.Padding = New System.Windows.Forms.Padding(2)
        Me.BtnRefrescar.Size = New System.Drawing.Size(30, 30)
        Me.BtnRefrescar.TabIndex = 67
        Me.BtnRefrescar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnRefrescar.UseVisualStyleBackColor = False
        '
        'ButtonVerHistorico
        '
        Me.ButtonVerHistorico.Location = New System.Drawing.Point(12, 12)
        Me.ButtonVerHistorico.Name = "ButtonVerHistorico"
        Me.ButtonVerHistorico.Size = New System.Drawing.Size(75, 23)
        Me.ButtonVerHistorico.TabIndex = 0
        Me.ButtonVerHistorico.Text = "Histórico"
        Me.ButtonVerHistorico.UseVisualStyleBackColor = True
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Controls.Add(Me.LabelSaldo)
        Me.PanelDown.Controls.Add(Me.LabelHaber)
        Me.PanelDown.Controls.Add(Me.LabelDebe)
        Me.PanelDown.Controls.Add(Me.Label4)
        Me.PanelDown.Controls.Add(Me.Label2)
        Me.PanelDown.Controls.Add(Me.Label1)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 398)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(753, 52)
        Me.PanelDown.TabIndex = 1
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 26)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(753, 26)
        Me.LabelMensajin.TabIndex = 23
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'LabelSaldo
        '
        Me.LabelSaldo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSaldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSaldo.Location = New System.Drawing.Point(607, 20)
        Me.LabelSaldo.Name = "LabelSaldo"
        Me.LabelSaldo.Size = New System.Drawing.Size(134, 23)
        Me.LabelSaldo.TabIndex = 11
        Me.LabelSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelHaber
        '
        Me.LabelHaber.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelHaber.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelHaber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHaber.Location = New System.Drawing.Point(467, 20)
        Me.LabelHaber.Name = "LabelHaber"
        Me.LabelHaber.Size = New System.Drawing.Size(134, 23)
        Me.LabelHaber.TabIndex = 10
        Me.LabelHaber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDebe
        '
        Me.LabelDebe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDebe.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDebe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDebe.Location = New System.Drawing.Point(327, 20)
        Me.LabelDebe.Name = "LabelDebe"
        Me.LabelDebe.Size = New System.Drawing.Size(134, 23)
        Me.LabelDebe.TabIndex = 9
        Me.LabelDebe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(608, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Saldo"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(468, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Haber"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(328, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Debe"
        '
        'PanelCenter
        '
        Me.PanelCenter.Controls.Add(Me.Dgv)
        Me.PanelCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCenter.Location = New System.Drawing.Point(0, 46)
        Me.PanelCenter.Name = "PanelCenter"
        Me.PanelCenter.Size = New System.Drawing.Size(753, 352)
        Me.PanelCenter.TabIndex = 2
        '
        'Dgv
        '
        Me.Dgv.AllowUserToAddRows = False
        Me.Dgv.AllowUserToDeleteRows = False
        Me.Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dgv.Location = New System.Drawing.Point(0, 0)
        Me.Dgv.Name = "Dgv"
        Me.Dgv.ReadOnly = True
        Me.Dgv.Size = New System.Drawing.Size(753, 352)
        Me.Dgv.TabIndex = 0
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'ButtonVerFicha
        '
        Me.ButtonVerFicha.Location = New System.Drawing.Point(93, 12)
        Me.ButtonVerFicha.Name = "ButtonVerFicha"
        Me.ButtonVerFicha.Size = New System.Drawing.Size(75, 23)
        Me.ButtonVerFicha.TabIndex = 68
        Me.ButtonVerFicha.Text = "Ficha"
        Me.ButtonVerFicha.UseVisualStyleBackColor = True
        '
        'ButtonVerMayor
        '
        Me.ButtonVerMayor.Location = New System.Drawing.Point(174, 12)
        Me.ButtonVerMayor.Name = "ButtonVerMayor"
        Me.ButtonVerMayor.Size = New System.Drawing.Size(75, 23)
        Me.ButtonVerMayor.TabIndex = 69
        Me.ButtonVerMayor.Text = "Mayor"
        Me.ButtonVerMayor.UseVisualStyleBackColor = True
        '
        'FormAnticiposSaldos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(753, 450)
        Me.Controls.Add(Me.PanelCenter)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormAnticiposSaldos"
        Me.Text = "Anticipos de clientes. Saldos"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        Me.PanelCenter.ResumeLayout(False)
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents PanelCenter As System.Windows.Forms.Panel
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents LabelSaldo As System.Windows.Forms.Label
    Friend WithEvents LabelHaber As System.Windows.Forms.Label
    Friend WithEvents LabelDebe As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonVerHistorico As System.Windows.Forms.Button
    Friend WithEvents BtnRefrescar As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents ButtonVerFicha As System.Windows.Forms.Button
    Friend WithEvents ButtonVerMayor As System.Windows.Forms.Button
End Class
