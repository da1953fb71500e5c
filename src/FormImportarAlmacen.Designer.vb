<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormImportarAlmacen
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
        Me.ButtonImportar = New System.Windows.Forms.Button()
        Me.LabelHoja = New System.Windows.Forms.Label()
        Me.LabelExcel = New System.Windows.Forms.Label()
        Me.ButtonSeleccionarHoja = New System.Windows.Forms.Button()
        Me.ButtonSeleccionarExcel = New System.Windows.Forms.Button()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DgvGmp = New System.Windows.Forms.DataGridView()
        Me.PanelUp.SuspendLayout()
        Me.PanelDown.SuspendLayout()
        CType(Me.DgvGmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ButtonImportar)
        Me.PanelUp.Controls.Add(Me.LabelHoja)
        Me.PanelUp.Controls.Add(Me.LabelExcel)
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionarHoja)
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionarExcel)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(1008, 104)
        Me.PanelUp.TabIndex = 0
        '
        'ButtonImportar
        '
        Me.ButtonImportar.Enabled = False
        Me.ButtonImportar.Location = New System.Drawing.Point(12, 70)
        Me.ButtonImportar.Name = "ButtonImportar"
        Me.ButtonImportar.Size = New System.Drawing.Size(141, 23)
        Me.ButtonImportar.TabIndex = 4
        Me.ButtonImportar.Text = "Importar"
        Me.ButtonImportar.UseVisualStyleBackColor = True
        '
        'LabelHoja
        '
        Me.LabelHoja.AutoSize = True
        Me.LabelHoja.Location = New System.Drawing.Point(159, 46)
        Me.LabelHoja.Name = "LabelHoja"
        Me.LabelHoja.Size = New System.Drawing.Size(55, 13)
        Me.LabelHoja.TabIndex = 3
        Me.LabelHoja.Text = "LabelHoja"
        '
        'LabelExcel
        '
        Me.LabelExcel.AutoSize = True
        Me.LabelExcel.Location = New System.Drawing.Point(159, 17)
        Me.LabelExcel.Name = "LabelExcel"
        Me.LabelExcel.Size = New System.Drawing.Size(59, 13)
        Me.LabelExcel.TabIndex = 2
        Me.LabelExcel.Text = "LabelExcel"
        '
        'ButtonSeleccionarHoja
        '
        Me.ButtonSeleccionarHoja.Enabled = False
        Me.ButtonSeleccionarHoja.Location = New System.Drawing.Point(12, 41)
        Me.ButtonSeleccionarHoja.Name = "ButtonSeleccionarHoja"
        Me.ButtonSeleccionarHoja.Size = New System.Drawing.Size(141, 23)
        Me.ButtonSeleccionarHoja.TabIndex = 1
        Me.ButtonSeleccionarHoja.Text = "Seleccionar hoja"
        Me.ButtonSeleccionarHoja.UseVisualStyleBackColor = True
        '
        'ButtonSeleccionarExcel
        '
        Me.ButtonSeleccionarExcel.Location = New System.Drawing.Point(12, 12)
        Me.ButtonSeleccionarExcel.Name = "ButtonSeleccionarExcel"
        Me.ButtonSeleccionarExcel.Size = New System.Drawing.Size(141, 23)
        Me.ButtonSeleccionarExcel.TabIndex = 0
        Me.ButtonSeleccionarExcel.Text = "Seleccionar Excel"
        Me.ButtonSeleccionarExcel.UseVisualStyleBackColor = True
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 690)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(1008, 39)
        Me.PanelDown.TabIndex = 1
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 7)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(1008, 32)
        Me.LabelMensajin.TabIndex = 43
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'DgvGmp
        '
        Me.DgvGmp.AllowUserToAddRows = False
        Me.DgvGmp.AllowUserToDeleteRows = False
        Me.DgvGmp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvGmp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvGmp.Location = New System.Drawing.Point(0, 104)
        Me.DgvGmp.Name = "DgvGmp"
        Me.DgvGmp.ReadOnly = True
        Me.DgvGmp.RowHeadersVisible = False
        Me.DgvGmp.Size = New System.Drawing.Size(1008, 586)
        Me.DgvGmp.TabIndex = 4
        '
        'FormImportarAlmacen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.DgvGmp)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormImportarAlmacen"
        Me.Text = "Importar almacén desde Excel"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.PanelDown.ResumeLayout(False)
        CType(Me.DgvGmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents ButtonSeleccionarExcel As System.Windows.Forms.Button
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DgvGmp As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonSeleccionarHoja As System.Windows.Forms.Button
    Friend WithEvents LabelExcel As System.Windows.Forms.Label
    Friend WithEvents LabelHoja As System.Windows.Forms.Label
    Friend WithEvents ButtonImportar As System.Windows.Forms.Button
End Class
