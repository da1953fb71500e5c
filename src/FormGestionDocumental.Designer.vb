<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGestionDocumental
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LabelTitular = New System.Windows.Forms.Label()
        Me.DgvDocumentos = New System.Windows.Forms.DataGridView()
        Me.LabelTipo = New System.Windows.Forms.Label()
        Me.ComboBoxTipo = New System.Windows.Forms.ComboBox()
        Me.ButtonAnadir = New System.Windows.Forms.Button()
        Me.ButtonAbrir = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DgvDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelTitular
        '
        Me.LabelTitular.AutoSize = True
        Me.LabelTitular.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTitular.Location = New System.Drawing.Point(12, 12)
        Me.LabelTitular.Name = "LabelTitular"
        Me.LabelTitular.Text = "TITULAR"
        '
        'DgvDocumentos
        '
        Me.DgvDocumentos.AllowUserToAddRows = False
        Me.DgvDocumentos.AllowUserToDeleteRows = False
        Me.DgvDocumentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvDocumentos.BackgroundColor = System.Drawing.Color.White
        Me.DgvDocumentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvDocumentos.Location = New System.Drawing.Point(12, 42)
        Me.DgvDocumentos.MultiSelect = False
        Me.DgvDocumentos.Name = "DgvDocumentos"
        Me.DgvDocumentos.ReadOnly = True
        Me.DgvDocumentos.RowHeadersVisible = False
        Me.DgvDocumentos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvDocumentos.Size = New System.Drawing.Size(576, 300)
        Me.DgvDocumentos.TabIndex = 0
        '
        'LabelTipo
        '
        Me.LabelTipo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelTipo.AutoSize = True
        Me.LabelTipo.Location = New System.Drawing.Point(12, 360)
        Me.LabelTipo.Name = "LabelTipo"
        Me.LabelTipo.Text = "TIPO"
        '
        'ComboBoxTipo
        '
        Me.ComboBoxTipo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipo.Location = New System.Drawing.Point(50, 356)
        Me.ComboBoxTipo.Name = "ComboBoxTipo"
        Me.ComboBoxTipo.Size = New System.Drawing.Size(200, 21)
        Me.ComboBoxTipo.TabIndex = 1
        '
        'ButtonAnadir
        '
        Me.ButtonAnadir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonAnadir.Location = New System.Drawing.Point(260, 350)
        Me.ButtonAnadir.Name = "ButtonAnadir"
        Me.ButtonAnadir.Size = New System.Drawing.Size(170, 35)
        Me.ButtonAnadir.TabIndex = 2
        Me.ButtonAnadir.Text = "AÑADIR DOCUMENTO"
        Me.ButtonAnadir.UseVisualStyleBackColor = True
        '
        'ButtonAbrir
        '
        Me.ButtonAbrir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAbrir.Location = New System.Drawing.Point(468, 350)
        Me.ButtonAbrir.Name = "ButtonAbrir"
        Me.ButtonAbrir.Size = New System.Drawing.Size(120, 35)
        Me.ButtonAbrir.TabIndex = 3
        Me.ButtonAbrir.Text = "ABRIR"
        Me.ButtonAbrir.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(600, 26)
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormGestionDocumental
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 420)
        Me.Controls.Add(Me.LabelTitular)
        Me.Controls.Add(Me.DgvDocumentos)
        Me.Controls.Add(Me.LabelTipo)
        Me.Controls.Add(Me.ComboBoxTipo)
        Me.Controls.Add(Me.ButtonAnadir)
        Me.Controls.Add(Me.ButtonAbrir)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Name = "FormGestionDocumental"
        Me.Text = "Gestión documental"
        CType(Me.DgvDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelTitular As System.Windows.Forms.Label
    Friend WithEvents DgvDocumentos As System.Windows.Forms.DataGridView
    Friend WithEvents LabelTipo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipo As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAnadir As System.Windows.Forms.Button
    Friend WithEvents ButtonAbrir As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
End Class
