<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDocumentosPendientes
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
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.PanelCenter = New System.Windows.Forms.Panel()
        Me.DgvDocumentos = New System.Windows.Forms.DataGridView()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.ButtonFichaTitular = New System.Windows.Forms.Button()
        Me.ButtonVerMayor = New System.Windows.Forms.Button()
        Me.LabelTotalPendiente = New System.Windows.Forms.Label()
        Me.LabelLeyendaTotalPendiente = New System.Windows.Forms.Label()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.ButtonLevantarDocumento = New System.Windows.Forms.Button()
        Me.LabelCliente = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.LabelTitulo = New System.Windows.Forms.Label()
        Me.ButtonRefrescar = New System.Windows.Forms.Button()
        Me.ButtonResetearTitular = New System.Windows.Forms.Button()
        Me.ButtonSeleccionarTitular = New System.Windows.Forms.Button()
        Me.PanelCenter.SuspendLayout()
        CType(Me.DgvDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDown.SuspendLayout()
        Me.PanelUp.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'PanelCenter
        '
        Me.PanelCenter.Controls.Add(Me.DgvDocumentos)
        Me.PanelCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCenter.Location = New System.Drawing.Point(0, 65)
        Me.PanelCenter.Name = "PanelCenter"
        Me.PanelCenter.Size = New System.Drawing.Size(1011, 321)
        Me.PanelCenter.TabIndex = 5
        '
        'DgvDocumentos
        '
        Me.DgvDocumentos.AllowUserToAddRows = False
        Me.DgvDocumentos.AllowUserToDeleteRows = False
        Me.DgvDocumentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvDocumentos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvDocumentos.Location = New System.Drawing.Point(0, 0)
        Me.DgvDocumentos.MultiSelect = False
        Me.DgvDocumentos.Name = "DgvDocumentos"
        Me.DgvDocumentos.ReadOnly = True
        Me.DgvDocumentos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvDocumentos.Size = New System.Drawing.Size(1011, 321)
        Me.DgvDocumentos.TabIndex = 0
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 38)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(1011, 26)
        Me.LabelMensajin.TabIndex = 22
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'ButtonFichaTitular
        '
        Me.ButtonFichaTitular.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonFichaTitular.Location = New System.Drawing.Point(131, 10)
        Me.ButtonFichaTitular.Name = "ButtonFichaTitular"
        Me.ButtonFichaTitular.Size = New System.Drawing.Size(117, 23)
        Me.ButtonFichaTitular.TabIndex = 6
        Me.ButtonFichaTitular.Text = "Ver ficha"
        Me.ButtonFichaTitular.UseVisualStyleBackColor = True
        '
        'ButtonVerMayor
        '
        Me.ButtonVerMayor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonVerMayor.Location = New System.Drawing.Point(254, 10)
        Me.ButtonVerMayor.Name = "ButtonVerMayor"
        Me.ButtonVerMayor.Size = New System.Drawing.Size(117, 23)
        Me.ButtonVerMayor.TabIndex = 5
        Me.ButtonVerMayor.Text = "Ver mayor"
        Me.ButtonVerMayor.UseVisualStyleBackColor = True
        '
        'LabelTotalPendiente
        '
        Me.LabelTotalPendiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTotalPendiente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelTotalPendiente.Location = New System.Drawing.Point(899, 7)
        Me.LabelTotalPendiente.Name = "LabelTotalPendiente"
        Me.LabelTotalPendiente.Size = New System.Drawing.Size(100, 23)
        Me.LabelTotalPendiente.TabIndex = 4
        Me.LabelTotalPendiente.Tag = "0"
        Me.LabelTotalPendiente.Text = "0"
        Me.LabelTotalPendiente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelLeyendaTotalPendiente
        '
        Me.LabelLeyendaTotalPendiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLeyendaTotalPendiente.AutoSize = True
        Me.LabelLeyendaTotalPendiente.Location = New System.Drawing.Point(785, 12)
        Me.LabelLeyendaTotalPendiente.Name = "LabelLeyendaTotalPendiente"
        Me.LabelLeyendaTotalPendiente.Size = New System.Drawing.Size(110, 13)
        Me.LabelLeyendaTotalPendiente.TabIndex = 3
        Me.LabelLeyendaTotalPendiente.Text = "TOTAL PENDIENTE:"
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Controls.Add(Me.ButtonFichaTitular)
        Me.PanelDown.Controls.Add(Me.ButtonVerMayor)
        Me.PanelDown.Controls.Add(Me.LabelTotalPendiente)
        Me.PanelDown.Controls.Add(Me.LabelLeyendaTotalPendiente)
        Me.PanelDown.Controls.Add(Me.ButtonLevantarDocumento)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 386)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(1011, 64)
        Me.PanelDown.TabIndex = 4
        '
        'ButtonLevantarDocumento
        '
        Me.ButtonLevantarDocumento.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLevantarDocumento.Location = New System.Drawing.Point(8, 10)
        Me.ButtonLevantarDocumento.Name = "ButtonLevantarDocumento"
        Me.ButtonLevantarDocumento.Size = New System.Drawing.Size(117, 23)
        Me.ButtonLevantarDocumento.TabIndex = 0
        Me.ButtonLevantarDocumento.Text = "Ver documento"
        Me.ButtonLevantarDocumento.UseVisualStyleBackColor = True
        '
        'LabelCliente
        '
        Me.LabelCliente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelCliente.Location = New System.Drawing.Point(15, 24)
        Me.LabelCliente.Name = "LabelCliente"
        Me.LabelCliente.Size = New System.Drawing.Size(286, 23)
        Me.LabelCliente.TabIndex = 1
        Me.LabelCliente.Tag = "0"
        Me.LabelCliente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Titular"
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ButtonRefrescar)
        Me.PanelUp.Controls.Add(Me.LabelTitulo)
        Me.PanelUp.Controls.Add(Me.ButtonResetearTitular)
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionarTitular)
        Me.PanelUp.Controls.Add(Me.LabelCliente)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(1011, 65)
        Me.PanelUp.TabIndex = 3
        '
        'LabelTitulo
        '
        Me.LabelTitulo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitulo.Location = New System.Drawing.Point(544, 21)
        Me.LabelTitulo.Name = "LabelTitulo"
        Me.LabelTitulo.Size = New System.Drawing.Size(438, 23)
        Me.LabelTitulo.TabIndex = 12
        Me.LabelTitulo.Text = "FACTURAS VENTAS PENDIENTES"
        Me.LabelTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonRefrescar
        '
        Me.ButtonRefrescar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRefrescar.Image = My.Resources.Resources.refrescar1
        Me.ButtonRefrescar.Location = New System.Drawing.Point(371, 24)
        Me.ButtonRefrescar.Name = "ButtonRefrescar"
        Me.ButtonRefrescar.Size = New System.Drawing.Size(26, 23)
        Me.ButtonRefrescar.TabIndex = 13
        Me.ButtonRefrescar.UseVisualStyleBackColor = True
        '
        'ButtonResetearTitular
        '
        Me.ButtonResetearTitular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonResetearTitular.Image = My.Resources.Resources.x_cancel
        Me.ButtonResetearTitular.Location = New System.Drawing.Point(339, 24)
        Me.ButtonResetearTitular.Name = "ButtonResetearTitular"
        Me.ButtonResetearTitular.Size = New System.Drawing.Size(26, 23)
        Me.ButtonResetearTitular.TabIndex = 11
        Me.ButtonResetearTitular.UseVisualStyleBackColor = True
        '
        'ButtonSeleccionarTitular
        '
        Me.ButtonSeleccionarTitular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSeleccionarTitular.Image = My.Resources.Resources.lupa16x16
        Me.ButtonSeleccionarTitular.Location = New System.Drawing.Point(307, 24)
        Me.ButtonSeleccionarTitular.Name = "ButtonSeleccionarTitular"
        Me.ButtonSeleccionarTitular.Size = New System.Drawing.Size(26, 23)
        Me.ButtonSeleccionarTitular.TabIndex = 2
        Me.ButtonSeleccionarTitular.UseVisualStyleBackColor = True
        '
        'FormDocumentosPendientes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1011, 450)
        Me.Controls.Add(Me.PanelCenter)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormDocumentosPendientes"
        Me.Text = "FormDocumentosPendientes"
        Me.PanelCenter.ResumeLayout(False)
        CType(Me.DgvDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents PanelCenter As System.Windows.Forms.Panel
    Friend WithEvents DgvDocumentos As System.Windows.Forms.DataGridView
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents ButtonFichaTitular As System.Windows.Forms.Button
    Friend WithEvents ButtonVerMayor As System.Windows.Forms.Button
    Friend WithEvents LabelTotalPendiente As System.Windows.Forms.Label
    Friend WithEvents LabelLeyendaTotalPendiente As System.Windows.Forms.Label
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents ButtonLevantarDocumento As System.Windows.Forms.Button
    Friend WithEvents ButtonResetearTitular As System.Windows.Forms.Button
    Friend WithEvents ButtonSeleccionarTitular As System.Windows.Forms.Button
    Friend WithEvents LabelCliente As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents LabelTitulo As System.Windows.Forms.Label
    Friend WithEvents ButtonRefrescar As System.Windows.Forms.Button
End Class
