<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormImprimirDocumentos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormImprimirDocumentos))
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.ComboBoxImpresoras = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelLeyendaTipo = New System.Windows.Forms.Label()
        Me.CheckBoxMarcar = New System.Windows.Forms.CheckBox()
        Me.ButtonImprimirSeleccionadas = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxOperarios = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTipo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.BtnBuscaRangoFechas = New System.Windows.Forms.Button()
        Me.DtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.LabelNumRegistros = New System.Windows.Forms.Label()
        Me.LabelSuma = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.PanelUp.SuspendLayout()
        Me.PanelDown.SuspendLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ComboBoxImpresoras)
        Me.PanelUp.Controls.Add(Me.Label6)
        Me.PanelUp.Controls.Add(Me.LabelLeyendaTipo)
        Me.PanelUp.Controls.Add(Me.CheckBoxMarcar)
        Me.PanelUp.Controls.Add(Me.ButtonImprimirSeleccionadas)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Controls.Add(Me.ComboBoxOperarios)
        Me.PanelUp.Controls.Add(Me.ComboBoxTipo)
        Me.PanelUp.Controls.Add(Me.Label3)
        Me.PanelUp.Controls.Add(Me.Label4)
        Me.PanelUp.Controls.Add(Me.DtpDesde)
        Me.PanelUp.Controls.Add(Me.BtnBuscaRangoFechas)
        Me.PanelUp.Controls.Add(Me.DtpHasta)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(944, 72)
        Me.PanelUp.TabIndex = 0
        '
        'ComboBoxImpresoras
        '
        Me.ComboBoxImpresoras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxImpresoras.FormattingEnabled = True
        Me.ComboBoxImpresoras.Location = New System.Drawing.Point(63, 41)
        Me.ComboBoxImpresoras.Name = "ComboBoxImpresoras"
        Me.ComboBoxImpresoras.Size = New System.Drawing.Size(180, 21)
        Me.ComboBoxImpresoras.TabIndex = 110
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 109
        Me.Label6.Text = "Impresora"
        '
        'LabelLeyendaTipo
        '
        Me.LabelLeyendaTipo.AutoSize = True
        Me.LabelLeyendaTipo.Location = New System.Drawing.Point(517, 45)
        Me.LabelLeyendaTipo.Name = "LabelLeyendaTipo"
        Me.LabelLeyendaTipo.Size = New System.Drawing.Size(28, 13)
        Me.LabelLeyendaTipo.TabIndex = 108
        Me.LabelLeyendaTipo.Text = "Tipo"
        Me.LabelLeyendaTipo.Visible = False
        '
        'CheckBoxMarcar
        '
        Me.CheckBoxMarcar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxMarcar.AutoSize = True
        Me.CheckBoxMarcar.Location = New System.Drawing.Point(801, 49)
        Me.CheckBoxMarcar.Name = "CheckBoxMarcar"
        Me.CheckBoxMarcar.Size = New System.Drawing.Size(139, 17)
        Me.CheckBoxMarcar.TabIndex = 107
        Me.CheckBoxMarcar.Text = "Marcar/Desmarcar todo"
        Me.CheckBoxMarcar.UseVisualStyleBackColor = True
        '
        'ButtonImprimirSeleccionadas
        '
        Me.ButtonImprimirSeleccionadas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonImprimirSeleccionadas.Image = My.Resources.Resources.printer_32
        Me.ButtonImprimirSeleccionadas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonImprimirSeleccionadas.Location = New System.Drawing.Point(818, 6)
        Me.ButtonImprimirSeleccionadas.Name = "ButtonImprimirSeleccionadas"
        Me.ButtonImprimirSeleccionadas.Size = New System.Drawing.Size(114, 38)
        Me.ButtonImprimirSeleccionadas.TabIndex = 106
        Me.ButtonImprimirSeleccionadas.Text = "Imprimir"
        Me.ButtonImprimirSeleccionadas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonImprimirSeleccionadas.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(253, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 105
        Me.Label1.Text = "Comisionista"
        Me.Label1.Visible = False
        '
        'ComboBoxOperarios
        '
        Me.ComboBoxOperarios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOperarios.FormattingEnabled = True
        Me.ComboBoxOperarios.Location = New System.Drawing.Point(324, 41)
        Me.ComboBoxOperarios.Name = "ComboBoxOperarios"
        Me.ComboBoxOperarios.Size = New System.Drawing.Size(180, 21)
        Me.ComboBoxOperarios.TabIndex = 104
        Me.ComboBoxOperarios.Visible = False
        '
        'ComboBoxTipo
        '
        Me.ComboBoxTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipo.FormattingEnabled = True
        Me.ComboBoxTipo.Items.AddRange(New Object() {"TODO", "CON FACTURA", "SIN FACTURA"})
        Me.ComboBoxTipo.Location = New System.Drawing.Point(551, 41)
        Me.ComboBoxTipo.Name = "ComboBoxTipo"
        Me.ComboBoxTipo.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxTipo.TabIndex = 103
        Me.ComboBoxTipo.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 98
        Me.Label3.Text = "Desde"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(160, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 99
        Me.Label4.Text = "Hasta"
        '
        'DtpDesde
        '
        Me.DtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpDesde.Location = New System.Drawing.Point(47, 12)
        Me.DtpDesde.Name = "DtpDesde"
        Me.DtpDesde.Size = New System.Drawing.Size(107, 20)
        Me.DtpDesde.TabIndex = 100
        '
        'BtnBuscaRangoFechas
        '
        Me.BtnBuscaRangoFechas.FlatAppearance.BorderSize = 0
        Me.BtnBuscaRangoFechas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBuscaRangoFechas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBuscaRangoFechas.Image = CType(resources.GetObject("BtnBuscaRangoFechas.Image"), System.Drawing.Image)
        Me.BtnBuscaRangoFechas.Location = New System.Drawing.Point(315, 5)
        Me.BtnBuscaRangoFechas.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnBuscaRangoFechas.Name = "BtnBuscaRangoFechas"
        Me.BtnBuscaRangoFechas.Size = New System.Drawing.Size(32, 32)
        Me.BtnBuscaRangoFechas.TabIndex = 102
        Me.BtnBuscaRangoFechas.UseVisualStyleBackColor = False
        '
        'DtpHasta
        '
        Me.DtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpHasta.Location = New System.Drawing.Point(201, 11)
        Me.DtpHasta.Name = "DtpHasta"
        Me.DtpHasta.Size = New System.Drawing.Size(107, 20)
        Me.DtpHasta.TabIndex = 101
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelNumRegistros)
        Me.PanelDown.Controls.Add(Me.LabelSuma)
        Me.PanelDown.Controls.Add(Me.Label2)
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 532)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(944, 29)
        Me.PanelDown.TabIndex = 1
        '
        'LabelNumRegistros
        '
        Me.LabelNumRegistros.AutoSize = True
        Me.LabelNumRegistros.Location = New System.Drawing.Point(6, 8)
        Me.LabelNumRegistros.Name = "LabelNumRegistros"
        Me.LabelNumRegistros.Size = New System.Drawing.Size(39, 13)
        Me.LabelNumRegistros.TabIndex = 16
        Me.LabelNumRegistros.Text = "Label5"
        '
        'LabelSuma
        '
        Me.LabelSuma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSuma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelSuma.Location = New System.Drawing.Point(841, 3)
        Me.LabelSuma.Name = "LabelSuma"
        Me.LabelSuma.Size = New System.Drawing.Size(100, 23)
        Me.LabelSuma.TabIndex = 15
        Me.LabelSuma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelSuma.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(797, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "SUMA"
        Me.Label2.Visible = False
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 9)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(944, 20)
        Me.LabelMensajin.TabIndex = 13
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
        Me.Dgv.Location = New System.Drawing.Point(0, 72)
        Me.Dgv.MultiSelect = False
        Me.Dgv.Name = "Dgv"
        Me.Dgv.RowHeadersWidth = 51
        Me.Dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dgv.Size = New System.Drawing.Size(944, 460)
        Me.Dgv.TabIndex = 2
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 5000
        '
        'FormImprimirDocumentos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 561)
        Me.Controls.Add(Me.Dgv)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormImprimirDocumentos"
        Me.Text = "Imprimir documentos"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxTipo As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnBuscaRangoFechas As System.Windows.Forms.Button
    Friend WithEvents DtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOperarios As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSuma As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelNumRegistros As System.Windows.Forms.Label
    Friend WithEvents ButtonImprimirSeleccionadas As System.Windows.Forms.Button
    Friend WithEvents CheckBoxMarcar As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLeyendaTipo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxImpresoras As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
