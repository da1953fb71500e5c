<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVentasEstadisticas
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
        Me.CheckBoxComparar = New System.Windows.Forms.CheckBox()
        Me.ButtonEjecutar = New System.Windows.Forms.Button()
        Me.LabelAnyoMas = New System.Windows.Forms.Label()
        Me.LabelAnyoMenos = New System.Windows.Forms.Label()
        Me.LabelAnyo = New System.Windows.Forms.Label()
        Me.ComboBoxOperarios = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.PanelSuperior.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelSuperior
        '
        Me.PanelSuperior.Controls.Add(Me.CheckBoxComparar)
        Me.PanelSuperior.Controls.Add(Me.ButtonEjecutar)
        Me.PanelSuperior.Controls.Add(Me.LabelAnyoMas)
        Me.PanelSuperior.Controls.Add(Me.LabelAnyoMenos)
        Me.PanelSuperior.Controls.Add(Me.LabelAnyo)
        Me.PanelSuperior.Controls.Add(Me.ComboBoxOperarios)
        Me.PanelSuperior.Controls.Add(Me.Label1)
        Me.PanelSuperior.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSuperior.Location = New System.Drawing.Point(0, 0)
        Me.PanelSuperior.Name = "PanelSuperior"
        Me.PanelSuperior.Size = New System.Drawing.Size(473, 65)
        Me.PanelSuperior.TabIndex = 0
        '
        'CheckBoxComparar
        '
        Me.CheckBoxComparar.AutoSize = True
        Me.CheckBoxComparar.Location = New System.Drawing.Point(6, 37)
        Me.CheckBoxComparar.Name = "CheckBoxComparar"
        Me.CheckBoxComparar.Size = New System.Drawing.Size(148, 17)
        Me.CheckBoxComparar.TabIndex = 18
        Me.CheckBoxComparar.Text = "Compara con año anterior"
        Me.CheckBoxComparar.UseVisualStyleBackColor = True
        '
        'ButtonEjecutar
        '
        Me.ButtonEjecutar.Location = New System.Drawing.Point(180, 33)
        Me.ButtonEjecutar.Name = "ButtonEjecutar"
        Me.ButtonEjecutar.Size = New System.Drawing.Size(184, 23)
        Me.ButtonEjecutar.TabIndex = 17
        Me.ButtonEjecutar.Text = "EJECUTAR CONSULTA"
        Me.ButtonEjecutar.UseVisualStyleBackColor = True
        '
        'LabelAnyoMas
        '
        Me.LabelAnyoMas.BackColor = System.Drawing.Color.LightBlue
        Me.LabelAnyoMas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAnyoMas.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAnyoMas.Location = New System.Drawing.Point(333, 6)
        Me.LabelAnyoMas.Name = "LabelAnyoMas"
        Me.LabelAnyoMas.Size = New System.Drawing.Size(24, 22)
        Me.LabelAnyoMas.TabIndex = 4
        Me.LabelAnyoMas.Tag = "0"
        Me.LabelAnyoMas.Text = "+"
        Me.LabelAnyoMas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelAnyoMenos
        '
        Me.LabelAnyoMenos.BackColor = System.Drawing.Color.LightBlue
        Me.LabelAnyoMenos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAnyoMenos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAnyoMenos.Location = New System.Drawing.Point(240, 6)
        Me.LabelAnyoMenos.Name = "LabelAnyoMenos"
        Me.LabelAnyoMenos.Size = New System.Drawing.Size(24, 22)
        Me.LabelAnyoMenos.TabIndex = 3
        Me.LabelAnyoMenos.Tag = "0"
        Me.LabelAnyoMenos.Text = "-"
        Me.LabelAnyoMenos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelAnyo
        '
        Me.LabelAnyo.BackColor = System.Drawing.Color.LightBlue
        Me.LabelAnyo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAnyo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAnyo.Location = New System.Drawing.Point(270, 6)
        Me.LabelAnyo.Name = "LabelAnyo"
        Me.LabelAnyo.Size = New System.Drawing.Size(57, 22)
        Me.LabelAnyo.TabIndex = 2
        Me.LabelAnyo.Tag = "0"
        Me.LabelAnyo.Text = "2016"
        Me.LabelAnyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxOperarios
        '
        Me.ComboBoxOperarios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOperarios.FormattingEnabled = True
        Me.ComboBoxOperarios.Location = New System.Drawing.Point(72, 6)
        Me.ComboBoxOperarios.Name = "ComboBoxOperarios"
        Me.ComboBoxOperarios.Size = New System.Drawing.Size(146, 21)
        Me.ComboBoxOperarios.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "OPERARIO"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 65)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.Size = New System.Drawing.Size(473, 478)
        Me.DGV.TabIndex = 3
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
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 543)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(473, 26)
        Me.LabelMensajin.TabIndex = 24
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'FormVentasEstadisticas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 569)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Controls.Add(Me.PanelSuperior)
        Me.Name = "FormVentasEstadisticas"
        Me.Text = "Estadísticas de ventas por mes y operario"
        Me.PanelSuperior.ResumeLayout(False)
        Me.PanelSuperior.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelSuperior As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxOperarios As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelAnyoMas As System.Windows.Forms.Label
    Friend WithEvents LabelAnyoMenos As System.Windows.Forms.Label
    Friend WithEvents LabelAnyo As System.Windows.Forms.Label
    Friend WithEvents ButtonEjecutar As System.Windows.Forms.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBoxComparar As System.Windows.Forms.CheckBox
    Friend WithEvents TimerMensajin As Timer
    Friend WithEvents LabelMensajin As Label
End Class
