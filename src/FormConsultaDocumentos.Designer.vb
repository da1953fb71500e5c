<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConsultaDocumentos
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
        Me.ButtonResetearTitular = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxDocumento = New System.Windows.Forms.ComboBox()
        Me.ButtonEjecutarConsulta = New System.Windows.Forms.Button()
        Me.PanelFechas = New System.Windows.Forms.Panel()
        Me.CheckBoxFechas = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.ButtonSeleccionarTitular = New System.Windows.Forms.Button()
        Me.LabelCliente = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.ButtonBorrar = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.ButtonFichaTitular = New System.Windows.Forms.Button()
        Me.ButtonVerMayor = New System.Windows.Forms.Button()
        Me.LabelTotalPendiente = New System.Windows.Forms.Label()
        Me.LabelLeyendaTotalPendiente = New System.Windows.Forms.Label()
        Me.LabelTotalImporte = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonLevantarDocumento = New System.Windows.Forms.Button()
        Me.PanelCenter = New System.Windows.Forms.Panel()
        Me.DgvDocumentos = New System.Windows.Forms.DataGridView()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonImprimir = New System.Windows.Forms.Button()
        Me.PanelUp.SuspendLayout()
        Me.PanelFechas.SuspendLayout()
        Me.PanelDown.SuspendLayout()
        Me.PanelCenter.SuspendLayout()
        CType(Me.DgvDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ButtonImprimir)
        Me.PanelUp.Controls.Add(Me.ButtonResetearTitular)
        Me.PanelUp.Controls.Add(Me.Label4)
        Me.PanelUp.Controls.Add(Me.ComboBoxDocumento)
        Me.PanelUp.Controls.Add(Me.ButtonEjecutarConsulta)
        Me.PanelUp.Controls.Add(Me.PanelFechas)
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionarTitular)
        Me.PanelUp.Controls.Add(Me.LabelCliente)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(1034, 127)
        Me.PanelUp.TabIndex = 0
        '
        'ButtonResetearTitular
        '
        Me.ButtonResetearTitular.Image = My.Resources.Resources.x_cancel
        Me.ButtonResetearTitular.Location = New System.Drawing.Point(307, 20)
        Me.ButtonResetearTitular.Name = "ButtonResetearTitular"
        Me.ButtonResetearTitular.Size = New System.Drawing.Size(30, 30)
        Me.ButtonResetearTitular.TabIndex = 11
        Me.ButtonResetearTitular.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(307, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Tipo documento"
        '
        'ComboBoxDocumento
        '
        Me.ComboBoxDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDocumento.FormattingEnabled = True
        Me.ComboBoxDocumento.Items.AddRange(New Object() {"Factura", "Albarán", "Presupuesto", "Compra"})
        Me.ComboBoxDocumento.Location = New System.Drawing.Point(307, 100)
        Me.ComboBoxDocumento.Name = "ComboBoxDocumento"
        Me.ComboBoxDocumento.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxDocumento.TabIndex = 9
        '
        'ButtonEjecutarConsulta
        '
        Me.ButtonEjecutarConsulta.Image = My.Resources.Resources.refrescar1
        Me.ButtonEjecutarConsulta.Location = New System.Drawing.Point(485, 51)
        Me.ButtonEjecutarConsulta.Name = "ButtonEjecutarConsulta"
        Me.ButtonEjecutarConsulta.Size = New System.Drawing.Size(88, 71)
        Me.ButtonEjecutarConsulta.TabIndex = 8
        Me.ButtonEjecutarConsulta.Text = "REFRESCAR"
        Me.ButtonEjecutarConsulta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonEjecutarConsulta.UseVisualStyleBackColor = True
        '
        'PanelFechas
        '
        Me.PanelFechas.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelFechas.Controls.Add(Me.CheckBoxFechas)
        Me.PanelFechas.Controls.Add(Me.Label2)
        Me.PanelFechas.Controls.Add(Me.DtpHasta)
        Me.PanelFechas.Controls.Add(Me.Label3)
        Me.PanelFechas.Controls.Add(Me.DtpDesde)
        Me.PanelFechas.Location = New System.Drawing.Point(15, 60)
        Me.PanelFechas.Name = "PanelFechas"
        Me.PanelFechas.Size = New System.Drawing.Size(286, 61)
        Me.PanelFechas.TabIndex = 7
        '
        'CheckBoxFechas
        '
        Me.CheckBoxFechas.AutoSize = True
        Me.CheckBoxFechas.Checked = True
        Me.CheckBoxFechas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFechas.Location = New System.Drawing.Point(216, 25)
        Me.CheckBoxFechas.Name = "CheckBoxFechas"
        Me.CheckBoxFechas.Size = New System.Drawing.Size(54, 17)
        Me.CheckBoxFechas.TabIndex = 7
        Me.CheckBoxFechas.Text = "Incluir"
        Me.CheckBoxFechas.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Desde"
        '
        'DtpHasta
        '
        Me.DtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpHasta.Location = New System.Drawing.Point(108, 27)
        Me.DtpHasta.Name = "DtpHasta"
        Me.DtpHasta.Size = New System.Drawing.Size(87, 20)
        Me.DtpHasta.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(108, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Hasta"
        '
        'DtpDesde
        '
        Me.DtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpDesde.Location = New System.Drawing.Point(15, 27)
        Me.DtpDesde.Name = "DtpDesde"
        Me.DtpDesde.Size = New System.Drawing.Size(87, 20)
        Me.DtpDesde.TabIndex = 5
        '
        'ButtonSeleccionarTitular
        '
        Me.ButtonSeleccionarTitular.Image = My.Resources.Resources.lupa16x16
        Me.ButtonSeleccionarTitular.Location = New System.Drawing.Point(339, 20)
        Me.ButtonSeleccionarTitular.Name = "ButtonSeleccionarTitular"
        Me.ButtonSeleccionarTitular.Size = New System.Drawing.Size(30, 30)
        Me.ButtonSeleccionarTitular.TabIndex = 2
        Me.ButtonSeleccionarTitular.UseVisualStyleBackColor = True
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
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.ButtonBorrar)
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Controls.Add(Me.ButtonFichaTitular)
        Me.PanelDown.Controls.Add(Me.ButtonVerMayor)
        Me.PanelDown.Controls.Add(Me.LabelTotalPendiente)
        Me.PanelDown.Controls.Add(Me.LabelLeyendaTotalPendiente)
        Me.PanelDown.Controls.Add(Me.LabelTotalImporte)
        Me.PanelDown.Controls.Add(Me.Label5)
        Me.PanelDown.Controls.Add(Me.ButtonLevantarDocumento)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 388)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(1034, 64)
        Me.PanelDown.TabIndex = 1
        '
        'ButtonBorrar
        '
        Me.ButtonBorrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonBorrar.Location = New System.Drawing.Point(131, 9)
        Me.ButtonBorrar.Name = "ButtonBorrar"
        Me.ButtonBorrar.Size = New System.Drawing.Size(117, 23)
        Me.ButtonBorrar.TabIndex = 23
        Me.ButtonBorrar.Text = "Borrar documento"
        Me.ButtonBorrar.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 38)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(1034, 26)
        Me.LabelMensajin.TabIndex = 22
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'ButtonFichaTitular
        '
        Me.ButtonFichaTitular.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonFichaTitular.Location = New System.Drawing.Point(255, 10)
        Me.ButtonFichaTitular.Name = "ButtonFichaTitular"
        Me.ButtonFichaTitular.Size = New System.Drawing.Size(117, 23)
        Me.ButtonFichaTitular.TabIndex = 6
        Me.ButtonFichaTitular.Text = "Ver ficha"
        Me.ButtonFichaTitular.UseVisualStyleBackColor = True
        '
        'ButtonVerMayor
        '
        Me.ButtonVerMayor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonVerMayor.Location = New System.Drawing.Point(378, 10)
        Me.ButtonVerMayor.Name = "ButtonVerMayor"
        Me.ButtonVerMayor.Size = New System.Drawing.Size(117, 23)
        Me.ButtonVerMayor.TabIndex = 5
        Me.ButtonVerMayor.Text = "Ver mayor"
        Me.ButtonVerMayor.UseVisualStyleBackColor = True
        Me.ButtonVerMayor.Visible = False
        '
        'LabelTotalPendiente
        '
        Me.LabelTotalPendiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTotalPendiente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelTotalPendiente.Location = New System.Drawing.Point(713, 9)
        Me.LabelTotalPendiente.Name = "LabelTotalPendiente"
        Me.LabelTotalPendiente.Size = New System.Drawing.Size(100, 23)
        Me.LabelTotalPendiente.TabIndex = 4
        Me.LabelTotalPendiente.Tag = "0"
        Me.LabelTotalPendiente.Text = "0"
        Me.LabelTotalPendiente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelTotalPendiente.Visible = False
        '
        'LabelLeyendaTotalPendiente
        '
        Me.LabelLeyendaTotalPendiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelLeyendaTotalPendiente.AutoSize = True
        Me.LabelLeyendaTotalPendiente.Location = New System.Drawing.Point(599, 14)
        Me.LabelLeyendaTotalPendiente.Name = "LabelLeyendaTotalPendiente"
        Me.LabelLeyendaTotalPendiente.Size = New System.Drawing.Size(110, 13)
        Me.LabelLeyendaTotalPendiente.TabIndex = 3
        Me.LabelLeyendaTotalPendiente.Text = "TOTAL PENDIENTE:"
        Me.LabelLeyendaTotalPendiente.Visible = False
        '
        'LabelTotalImporte
        '
        Me.LabelTotalImporte.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTotalImporte.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelTotalImporte.Location = New System.Drawing.Point(922, 9)
        Me.LabelTotalImporte.Name = "LabelTotalImporte"
        Me.LabelTotalImporte.Size = New System.Drawing.Size(100, 23)
        Me.LabelTotalImporte.TabIndex = 2
        Me.LabelTotalImporte.Tag = "0"
        Me.LabelTotalImporte.Text = "0"
        Me.LabelTotalImporte.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(819, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "TOTAL IMPORTE:"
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
        'PanelCenter
        '
        Me.PanelCenter.Controls.Add(Me.DgvDocumentos)
        Me.PanelCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCenter.Location = New System.Drawing.Point(0, 127)
        Me.PanelCenter.Name = "PanelCenter"
        Me.PanelCenter.Size = New System.Drawing.Size(1034, 261)
        Me.PanelCenter.TabIndex = 2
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
        Me.DgvDocumentos.Size = New System.Drawing.Size(1034, 261)
        Me.DgvDocumentos.TabIndex = 0
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'ButtonImprimir
        '
        Me.ButtonImprimir.Image = My.Resources.Resources.printer_32
        Me.ButtonImprimir.Location = New System.Drawing.Point(579, 85)
        Me.ButtonImprimir.Name = "ButtonImprimir"
        Me.ButtonImprimir.Size = New System.Drawing.Size(36, 36)
        Me.ButtonImprimir.TabIndex = 12
        Me.ButtonImprimir.UseVisualStyleBackColor = True
        '
        'FormConsultaDocumentos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1034, 452)
        Me.Controls.Add(Me.PanelCenter)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.PanelUp)
        Me.Name = "FormConsultaDocumentos"
        Me.Text = "Consulta de documentos"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.PanelFechas.ResumeLayout(False)
        Me.PanelFechas.PerformLayout()
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        Me.PanelCenter.ResumeLayout(False)
        CType(Me.DgvDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents PanelCenter As System.Windows.Forms.Panel
    Friend WithEvents DgvDocumentos As System.Windows.Forms.DataGridView
    Friend WithEvents DtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonSeleccionarTitular As System.Windows.Forms.Button
    Friend WithEvents LabelCliente As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelFechas As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxFechas As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonEjecutarConsulta As System.Windows.Forms.Button
    Friend WithEvents ComboBoxDocumento As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonResetearTitular As System.Windows.Forms.Button
    Friend WithEvents ButtonLevantarDocumento As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelTotalImporte As System.Windows.Forms.Label
    Friend WithEvents LabelTotalPendiente As System.Windows.Forms.Label
    Friend WithEvents LabelLeyendaTotalPendiente As System.Windows.Forms.Label
    Friend WithEvents ButtonVerMayor As System.Windows.Forms.Button
    Friend WithEvents ButtonFichaTitular As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents ButtonBorrar As System.Windows.Forms.Button
    Friend WithEvents ButtonImprimir As System.Windows.Forms.Button
End Class
