<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConfiVertical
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
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.LabelGrupo = New System.Windows.Forms.Label()
        Me.ComboBoxGrupo = New System.Windows.Forms.ComboBox()
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.ColumnClave = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnTipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.PanelUp.SuspendLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.LabelGrupo)
        Me.PanelUp.Controls.Add(Me.ComboBoxGrupo)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(800, 47)
        Me.PanelUp.TabIndex = 0
        '
        'LabelGrupo
        '
        Me.LabelGrupo.AutoSize = True
        Me.LabelGrupo.Location = New System.Drawing.Point(12, 17)
        Me.LabelGrupo.Name = "LabelGrupo"
        Me.LabelGrupo.TabIndex = 0
        Me.LabelGrupo.Text = "Grupo"
        '
        'ComboBoxGrupo
        '
        Me.ComboBoxGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupo.Location = New System.Drawing.Point(60, 14)
        Me.ComboBoxGrupo.Name = "ComboBoxGrupo"
        Me.ComboBoxGrupo.Size = New System.Drawing.Size(250, 21)
        Me.ComboBoxGrupo.TabIndex = 1
        '
        'Dgv
        '
        Me.Dgv.AllowUserToAddRows = False
        Me.Dgv.AllowUserToDeleteRows = False
        Me.Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnClave, Me.ColumnValor, Me.ColumnTipo})
        Me.Dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dgv.Name = "Dgv"
        Me.Dgv.Size = New System.Drawing.Size(800, 378)
        Me.Dgv.TabIndex = 2
        '
        'ColumnClave
        '
        Me.ColumnClave.HeaderText = "Parámetro"
        Me.ColumnClave.Name = "ColumnClave"
        Me.ColumnClave.ReadOnly = True
        Me.ColumnClave.Width = 300
        '
        'ColumnValor
        '
        Me.ColumnValor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnValor.HeaderText = "Valor"
        Me.ColumnValor.Name = "ColumnValor"
        '
        'ColumnTipo
        '
        Me.ColumnTipo.HeaderText = "Tipo"
        Me.ColumnTipo.Name = "ColumnTipo"
        Me.ColumnTipo.ReadOnly = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(800, 25)
        Me.LabelMensajin.TabIndex = 3
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormConfiVertical
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Dgv)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormConfiVertical"
        Me.Text = "Parámetros de la aplicación"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents LabelGrupo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnClave As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnValor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnTipo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
End Class
