<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlmacenMovimientos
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
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.ButtonRefrescar = New System.Windows.Forms.Button()
        Me.ButtonSeleccionarArticulo = New System.Windows.Forms.Button()
        Me.LabelArticulo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.LabelSalidas = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelEntradas = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDown.SuspendLayout()
        Me.PanelUp.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Dgv.Size = New System.Drawing.Size(531, 338)
        Me.Dgv.TabIndex = 9
        '
        'ButtonRefrescar
        '
        Me.ButtonRefrescar.Image = Global.BrinoLix.My.Resources.Resources.refrescar1
        Me.ButtonRefrescar.Location = New System.Drawing.Point(491, 16)
        Me.ButtonRefrescar.Name = "ButtonRefrescar"
        Me.ButtonRefrescar.Size = New System.Drawing.Size(30, 30)
        Me.ButtonRefrescar.TabIndex = 10
        Me.ButtonRefrescar.UseVisualStyleBackColor = True
        '
        'ButtonSeleccionarArticulo
        '
        Me.ButtonSeleccionarArticulo.Image = Global.BrinoLix.My.Resources.Resources.lupa16x16
        Me.ButtonSeleccionarArticulo.Location = New System.Drawing.Point(455, 16)
        Me.ButtonSeleccionarArticulo.Name = "ButtonSeleccionarArticulo"
        Me.ButtonSeleccionarArticulo.Size = New System.Drawing.Size(30, 30)
        Me.ButtonSeleccionarArticulo.TabIndex = 9
        Me.ButtonSeleccionarArticulo.UseVisualStyleBackColor = True
        '
        'LabelArticulo
        '
        Me.LabelArticulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelArticulo.Location = New System.Drawing.Point(203, 23)
        Me.LabelArticulo.Name = "LabelArticulo"
        Me.LabelArticulo.Size = New System.Drawing.Size(246, 23)
        Me.LabelArticulo.TabIndex = 8
        Me.LabelArticulo.Tag = "0"
        Me.LabelArticulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Desde"
        '
        'DtpHasta
        '
        Me.DtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpHasta.Location = New System.Drawing.Point(105, 23)
        Me.DtpHasta.Name = "DtpHasta"
        Me.DtpHasta.Size = New System.Drawing.Size(87, 20)
        Me.DtpHasta.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(105, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Hasta"
        '
        'DtpDesde
        '
        Me.DtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpDesde.Location = New System.Drawing.Point(12, 23)
        Me.DtpDesde.Name = "DtpDesde"
        Me.DtpDesde.Size = New System.Drawing.Size(87, 20)
        Me.DtpDesde.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(203, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Artículo"
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 29)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(531, 26)
        Me.LabelMensajin.TabIndex = 23
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Controls.Add(Me.LabelSalidas)
        Me.PanelDown.Controls.Add(Me.Label7)
        Me.PanelDown.Controls.Add(Me.LabelEntradas)
        Me.PanelDown.Controls.Add(Me.Label5)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 395)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(531, 55)
        Me.PanelDown.TabIndex = 7
        '
        'LabelSalidas
        '
        Me.LabelSalidas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSalidas.Location = New System.Drawing.Point(442, 23)
        Me.LabelSalidas.Name = "LabelSalidas"
        Me.LabelSalidas.Size = New System.Drawing.Size(81, 23)
        Me.LabelSalidas.TabIndex = 12
        Me.LabelSalidas.Tag = "0"
        Me.LabelSalidas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(442, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "SALIDAS"
        '
        'LabelEntradas
        '
        Me.LabelEntradas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelEntradas.Location = New System.Drawing.Point(354, 23)
        Me.LabelEntradas.Name = "LabelEntradas"
        Me.LabelEntradas.Size = New System.Drawing.Size(81, 23)
        Me.LabelEntradas.TabIndex = 10
        Me.LabelEntradas.Tag = "0"
        Me.LabelEntradas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(354, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "ENTRADAS"
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ButtonRefrescar)
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionarArticulo)
        Me.PanelUp.Controls.Add(Me.LabelArticulo)
        Me.PanelUp.Controls.Add(Me.Label2)
        Me.PanelUp.Controls.Add(Me.DtpHasta)
        Me.PanelUp.Controls.Add(Me.Label3)
        Me.PanelUp.Controls.Add(Me.DtpDesde)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(531, 57)
        Me.PanelUp.TabIndex = 8
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormAlmacenMovimientos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 450)
        Me.Controls.Add(Me.Dgv)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormAlmacenMovimientos"
        Me.Text = "Movimientos de artículos"
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonRefrescar As System.Windows.Forms.Button
    Friend WithEvents ButtonSeleccionarArticulo As System.Windows.Forms.Button
    Friend WithEvents LabelArticulo As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents LabelSalidas As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelEntradas As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
