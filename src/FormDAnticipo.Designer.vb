<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDAnticipo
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ButtonImprimir = New System.Windows.Forms.Button()
        Me.subtotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LabTotalConIgic = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.importe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.imp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DtpFecha = New System.Windows.Forms.DateTimePicker()
        Me.ButtonSeleccionar = New System.Windows.Forms.Button()
        Me.LabelCliente = New System.Windows.Forms.Label()
        Me.LabelIdCliente = New System.Windows.Forms.Label()
        Me.ComboBoxUsuario = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelDocumento = New System.Windows.Forms.Label()
        Me.LabelFecha = New System.Windows.Forms.Label()
        Me.LabelNumero = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelFichaCliente = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.ButtonNotas = New System.Windows.Forms.Button()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.PanelCobrosPagos = New System.Windows.Forms.Panel()
        Me.ButtonCobroPago = New System.Windows.Forms.Button()
        Me.LabelImportePendiente = New System.Windows.Forms.Label()
        Me.LabelTituloImportePendiente = New System.Windows.Forms.Label()
        Me.PanelIRPF = New System.Windows.Forms.Panel()
        Me.LabelImporteIRPF = New System.Windows.Forms.Label()
        Me.LabelPorIRPF = New System.Windows.Forms.Label()
        Me.DataGridViewBases = New System.Windows.Forms.DataGridView()
        Me.suma = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.descuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.base = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBoxPVP = New System.Windows.Forms.TextBox()
        Me.ComboBoxImpuesto = New System.Windows.Forms.ComboBox()
        Me.PanelLinea = New System.Windows.Forms.Panel()
        Me.LabelAnticipo = New System.Windows.Forms.Label()
        Me.PanelUp.SuspendLayout()
        Me.PanelDown.SuspendLayout()
        Me.PanelCobrosPagos.SuspendLayout()
        Me.PanelIRPF.SuspendLayout()
        CType(Me.DataGridViewBases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLinea.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonImprimir
        '
        Me.ButtonImprimir.Image = My.Resources.Resources.printer_32
        Me.ButtonImprimir.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonImprimir.Location = New System.Drawing.Point(9, 138)
        Me.ButtonImprimir.Name = "ButtonImprimir"
        Me.ButtonImprimir.Size = New System.Drawing.Size(55, 55)
        Me.ButtonImprimir.TabIndex = 126
        Me.ButtonImprimir.Text = "Imprimir"
        Me.ButtonImprimir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonImprimir.UseVisualStyleBackColor = True
        Me.ButtonImprimir.Visible = False
        '
        'subtotal
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.subtotal.DefaultCellStyle = DataGridViewCellStyle1
        Me.subtotal.HeaderText = "Subtotal"
        Me.subtotal.Name = "subtotal"
        Me.subtotal.ReadOnly = True
        Me.subtotal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(606, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(85, 25)
        Me.Label16.TabIndex = 122
        Me.Label16.Text = "TOTAL"
        '
        'LabTotalConIgic
        '
        Me.LabTotalConIgic.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabTotalConIgic.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabTotalConIgic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabTotalConIgic.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabTotalConIgic.Location = New System.Drawing.Point(695, 137)
        Me.LabTotalConIgic.Name = "LabTotalConIgic"
        Me.LabTotalConIgic.Size = New System.Drawing.Size(176, 29)
        Me.LabTotalConIgic.TabIndex = 116
        Me.LabTotalConIgic.Tag = "0"
        Me.LabTotalConIgic.Text = "0.000.000,00"
        Me.LabTotalConIgic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'importe
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.importe.DefaultCellStyle = DataGridViewCellStyle2
        Me.importe.HeaderText = "Importe"
        Me.importe.Name = "importe"
        Me.importe.ReadOnly = True
        Me.importe.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'imp
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.imp.DefaultCellStyle = DataGridViewCellStyle3
        Me.imp.HeaderText = "Impuesto"
        Me.imp.Name = "imp"
        Me.imp.ReadOnly = True
        Me.imp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.Label5)
        Me.PanelUp.Controls.Add(Me.DtpFecha)
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionar)
        Me.PanelUp.Controls.Add(Me.LabelCliente)
        Me.PanelUp.Controls.Add(Me.LabelIdCliente)
        Me.PanelUp.Controls.Add(Me.ComboBoxUsuario)
        Me.PanelUp.Controls.Add(Me.Label9)
        Me.PanelUp.Controls.Add(Me.LabelDocumento)
        Me.PanelUp.Controls.Add(Me.LabelFecha)
        Me.PanelUp.Controls.Add(Me.LabelNumero)
        Me.PanelUp.Controls.Add(Me.Label6)
        Me.PanelUp.Controls.Add(Me.LabelFichaCliente)
        Me.PanelUp.Controls.Add(Me.Label4)
        Me.PanelUp.Controls.Add(Me.Label3)
        Me.PanelUp.Controls.Add(Me.Label2)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(884, 126)
        Me.PanelUp.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(766, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 24)
        Me.Label5.TabIndex = 1107
        Me.Label5.Text = "ANTICIPO"
        '
        'DtpFecha
        '
        Me.DtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtpFecha.Location = New System.Drawing.Point(21, 12)
        Me.DtpFecha.Name = "DtpFecha"
        Me.DtpFecha.Size = New System.Drawing.Size(107, 20)
        Me.DtpFecha.TabIndex = 1106
        Me.DtpFecha.Visible = False
        '
        'ButtonSeleccionar
        '
        Me.ButtonSeleccionar.Image = My.Resources.Resources.lupa16x16
        Me.ButtonSeleccionar.Location = New System.Drawing.Point(382, 30)
        Me.ButtonSeleccionar.Name = "ButtonSeleccionar"
        Me.ButtonSeleccionar.Size = New System.Drawing.Size(30, 30)
        Me.ButtonSeleccionar.TabIndex = 1105
        Me.ButtonSeleccionar.UseVisualStyleBackColor = True
        '
        'LabelCliente
        '
        Me.LabelCliente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCliente.Location = New System.Drawing.Point(296, 65)
        Me.LabelCliente.Name = "LabelCliente"
        Me.LabelCliente.Size = New System.Drawing.Size(263, 23)
        Me.LabelCliente.TabIndex = 14
        Me.LabelCliente.Tag = "0"
        Me.LabelCliente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelIdCliente
        '
        Me.LabelIdCliente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelIdCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelIdCliente.Location = New System.Drawing.Point(296, 38)
        Me.LabelIdCliente.Name = "LabelIdCliente"
        Me.LabelIdCliente.Size = New System.Drawing.Size(80, 23)
        Me.LabelIdCliente.TabIndex = 13
        Me.LabelIdCliente.Tag = "0"
        Me.LabelIdCliente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxUsuario
        '
        Me.ComboBoxUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUsuario.FormattingEnabled = True
        Me.ComboBoxUsuario.Location = New System.Drawing.Point(689, 98)
        Me.ComboBoxUsuario.Name = "ComboBoxUsuario"
        Me.ComboBoxUsuario.Size = New System.Drawing.Size(183, 21)
        Me.ComboBoxUsuario.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(640, 106)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Usuario"
        '
        'LabelDocumento
        '
        Me.LabelDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDocumento.Location = New System.Drawing.Point(78, 91)
        Me.LabelDocumento.Name = "LabelDocumento"
        Me.LabelDocumento.Size = New System.Drawing.Size(146, 23)
        Me.LabelDocumento.TabIndex = 8
        Me.LabelDocumento.Tag = "0"
        Me.LabelDocumento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFecha
        '
        Me.LabelFecha.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFecha.Location = New System.Drawing.Point(78, 64)
        Me.LabelFecha.Name = "LabelFecha"
        Me.LabelFecha.Size = New System.Drawing.Size(146, 23)
        Me.LabelFecha.TabIndex = 7
        Me.LabelFecha.Tag = "0"
        Me.LabelFecha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelNumero
        '
        Me.LabelNumero.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNumero.Location = New System.Drawing.Point(78, 38)
        Me.LabelNumero.Name = "LabelNumero"
        Me.LabelNumero.Size = New System.Drawing.Size(146, 23)
        Me.LabelNumero.TabIndex = 6
        Me.LabelNumero.Tag = "0"
        Me.LabelNumero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(230, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Cliente"
        '
        'LabelFichaCliente
        '
        Me.LabelFichaCliente.AutoSize = True
        Me.LabelFichaCliente.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelFichaCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFichaCliente.Location = New System.Drawing.Point(230, 44)
        Me.LabelFichaCliente.Name = "LabelFichaCliente"
        Me.LabelFichaCliente.Size = New System.Drawing.Size(63, 13)
        Me.LabelFichaCliente.TabIndex = 4
        Me.LabelFichaCliente.Text = "ID Cliente"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Fecha"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Documento"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Número"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(766, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FACTURA"
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Controls.Add(Me.ButtonImprimir)
        Me.PanelDown.Controls.Add(Me.ButtonNotas)
        Me.PanelDown.Controls.Add(Me.ButtonGrabar)
        Me.PanelDown.Controls.Add(Me.PanelCobrosPagos)
        Me.PanelDown.Controls.Add(Me.PanelIRPF)
        Me.PanelDown.Controls.Add(Me.DataGridViewBases)
        Me.PanelDown.Controls.Add(Me.Label16)
        Me.PanelDown.Controls.Add(Me.LabTotalConIgic)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 190)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(884, 197)
        Me.PanelDown.TabIndex = 5
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 171)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(884, 26)
        Me.LabelMensajin.TabIndex = 21
        Me.LabelMensajin.Text = "LabelMensajin"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'ButtonNotas
        '
        Me.ButtonNotas.BackColor = System.Drawing.Color.Gainsboro
        Me.ButtonNotas.Location = New System.Drawing.Point(236, 6)
        Me.ButtonNotas.Name = "ButtonNotas"
        Me.ButtonNotas.Size = New System.Drawing.Size(75, 23)
        Me.ButtonNotas.TabIndex = 125
        Me.ButtonNotas.Text = "Notas"
        Me.ButtonNotas.UseVisualStyleBackColor = False
        '
        'ButtonGrabar
        '
        Me.ButtonGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonGrabar.Location = New System.Drawing.Point(9, 138)
        Me.ButtonGrabar.Name = "ButtonGrabar"
        Me.ButtonGrabar.Size = New System.Drawing.Size(119, 27)
        Me.ButtonGrabar.TabIndex = 124
        Me.ButtonGrabar.Text = "G R A B A R"
        Me.ButtonGrabar.UseVisualStyleBackColor = True
        '
        'PanelCobrosPagos
        '
        Me.PanelCobrosPagos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelCobrosPagos.Controls.Add(Me.ButtonCobroPago)
        Me.PanelCobrosPagos.Controls.Add(Me.LabelImportePendiente)
        Me.PanelCobrosPagos.Controls.Add(Me.LabelTituloImportePendiente)
        Me.PanelCobrosPagos.Location = New System.Drawing.Point(9, 34)
        Me.PanelCobrosPagos.Name = "PanelCobrosPagos"
        Me.PanelCobrosPagos.Size = New System.Drawing.Size(220, 100)
        Me.PanelCobrosPagos.TabIndex = 124
        Me.PanelCobrosPagos.Visible = False
        '
        'ButtonCobroPago
        '
        Me.ButtonCobroPago.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ButtonCobroPago.Location = New System.Drawing.Point(22, 59)
        Me.ButtonCobroPago.Name = "ButtonCobroPago"
        Me.ButtonCobroPago.Size = New System.Drawing.Size(176, 23)
        Me.ButtonCobroPago.TabIndex = 10
        Me.ButtonCobroPago.Text = "C O B R A R"
        Me.ButtonCobroPago.UseVisualStyleBackColor = False
        '
        'LabelImportePendiente
        '
        Me.LabelImportePendiente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelImportePendiente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelImportePendiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelImportePendiente.Location = New System.Drawing.Point(21, 27)
        Me.LabelImportePendiente.Name = "LabelImportePendiente"
        Me.LabelImportePendiente.Size = New System.Drawing.Size(176, 29)
        Me.LabelImportePendiente.TabIndex = 9
        Me.LabelImportePendiente.Tag = "0"
        Me.LabelImportePendiente.Text = "0.000.000,00"
        Me.LabelImportePendiente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTituloImportePendiente
        '
        Me.LabelTituloImportePendiente.AutoSize = True
        Me.LabelTituloImportePendiente.Location = New System.Drawing.Point(9, 7)
        Me.LabelTituloImportePendiente.Name = "LabelTituloImportePendiente"
        Me.LabelTituloImportePendiente.Size = New System.Drawing.Size(121, 13)
        Me.LabelTituloImportePendiente.TabIndex = 0
        Me.LabelTituloImportePendiente.Text = "IMPORTE PENDIENTE"
        '
        'PanelIRPF
        '
        Me.PanelIRPF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelIRPF.Controls.Add(Me.LabelImporteIRPF)
        Me.PanelIRPF.Controls.Add(Me.LabelPorIRPF)
        Me.PanelIRPF.Location = New System.Drawing.Point(418, 137)
        Me.PanelIRPF.Name = "PanelIRPF"
        Me.PanelIRPF.Size = New System.Drawing.Size(182, 31)
        Me.PanelIRPF.TabIndex = 123
        Me.PanelIRPF.Visible = False
        '
        'LabelImporteIRPF
        '
        Me.LabelImporteIRPF.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelImporteIRPF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelImporteIRPF.Location = New System.Drawing.Point(80, 5)
        Me.LabelImporteIRPF.Name = "LabelImporteIRPF"
        Me.LabelImporteIRPF.Size = New System.Drawing.Size(94, 20)
        Me.LabelImporteIRPF.TabIndex = 2
        Me.LabelImporteIRPF.Tag = "0"
        Me.LabelImporteIRPF.Text = "0"
        Me.LabelImporteIRPF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPorIRPF
        '
        Me.LabelPorIRPF.AutoSize = True
        Me.LabelPorIRPF.Location = New System.Drawing.Point(10, 9)
        Me.LabelPorIRPF.Name = "LabelPorIRPF"
        Me.LabelPorIRPF.Size = New System.Drawing.Size(42, 13)
        Me.LabelPorIRPF.TabIndex = 0
        Me.LabelPorIRPF.Text = "% IRPF"
        '
        'DataGridViewBases
        '
        Me.DataGridViewBases.AllowUserToAddRows = False
        Me.DataGridViewBases.AllowUserToDeleteRows = False
        Me.DataGridViewBases.AllowUserToResizeColumns = False
        Me.DataGridViewBases.AllowUserToResizeRows = False
        Me.DataGridViewBases.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewBases.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.suma, Me.descuento, Me.base, Me.imp, Me.importe, Me.subtotal})
        Me.DataGridViewBases.Location = New System.Drawing.Point(236, 34)
        Me.DataGridViewBases.Name = "DataGridViewBases"
        Me.DataGridViewBases.ReadOnly = True
        Me.DataGridViewBases.RowHeadersVisible = False
        Me.DataGridViewBases.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewBases.Size = New System.Drawing.Size(635, 100)
        Me.DataGridViewBases.TabIndex = 121
        '
        'suma
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.suma.DefaultCellStyle = DataGridViewCellStyle4
        Me.suma.HeaderText = "Suma"
        Me.suma.Name = "suma"
        Me.suma.ReadOnly = True
        Me.suma.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'descuento
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.descuento.DefaultCellStyle = DataGridViewCellStyle5
        Me.descuento.HeaderText = "Descuento"
        Me.descuento.Name = "descuento"
        Me.descuento.ReadOnly = True
        Me.descuento.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'base
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.base.DefaultCellStyle = DataGridViewCellStyle6
        Me.base.HeaderText = "Base"
        Me.base.Name = "base"
        Me.base.ReadOnly = True
        Me.base.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(446, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "CONCEPTO"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(695, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "IMPORTE"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(800, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "IMPUESTO"
        '
        'TextBoxPVP
        '
        Me.TextBoxPVP.Location = New System.Drawing.Point(698, 28)
        Me.TextBoxPVP.Name = "TextBoxPVP"
        Me.TextBoxPVP.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPVP.TabIndex = 10
        '
        'ComboBoxImpuesto
        '
        Me.ComboBoxImpuesto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxImpuesto.FormattingEnabled = True
        Me.ComboBoxImpuesto.Location = New System.Drawing.Point(803, 27)
        Me.ComboBoxImpuesto.Name = "ComboBoxImpuesto"
        Me.ComboBoxImpuesto.Size = New System.Drawing.Size(72, 21)
        Me.ComboBoxImpuesto.TabIndex = 13
        '
        'PanelLinea
        '
        Me.PanelLinea.Controls.Add(Me.LabelAnticipo)
        Me.PanelLinea.Controls.Add(Me.ComboBoxImpuesto)
        Me.PanelLinea.Controls.Add(Me.TextBoxPVP)
        Me.PanelLinea.Controls.Add(Me.Label14)
        Me.PanelLinea.Controls.Add(Me.Label12)
        Me.PanelLinea.Controls.Add(Me.Label8)
        Me.PanelLinea.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLinea.Location = New System.Drawing.Point(0, 126)
        Me.PanelLinea.Name = "PanelLinea"
        Me.PanelLinea.Size = New System.Drawing.Size(884, 58)
        Me.PanelLinea.TabIndex = 6
        '
        'LabelAnticipo
        '
        Me.LabelAnticipo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelAnticipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAnticipo.Location = New System.Drawing.Point(446, 27)
        Me.LabelAnticipo.Name = "LabelAnticipo"
        Me.LabelAnticipo.Size = New System.Drawing.Size(243, 23)
        Me.LabelAnticipo.TabIndex = 21
        Me.LabelAnticipo.Tag = "0"
        Me.LabelAnticipo.Text = "ANTICIPO"
        '
        'FormDAnticipo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 387)
        Me.Controls.Add(Me.PanelLinea)
        Me.Controls.Add(Me.PanelUp)
        Me.Controls.Add(Me.PanelDown)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormDAnticipo"
        Me.Text = "ANTICIPO DE CLIENTE"
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        Me.PanelCobrosPagos.ResumeLayout(False)
        Me.PanelCobrosPagos.PerformLayout()
        Me.PanelIRPF.ResumeLayout(False)
        Me.PanelIRPF.PerformLayout()
        CType(Me.DataGridViewBases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLinea.ResumeLayout(False)
        Me.PanelLinea.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonImprimir As System.Windows.Forms.Button
    Friend WithEvents subtotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LabTotalConIgic As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents importe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents imp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents DtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelCliente As System.Windows.Forms.Label
    Friend WithEvents LabelIdCliente As System.Windows.Forms.Label
    Friend WithEvents ComboBoxUsuario As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelDocumento As System.Windows.Forms.Label
    Friend WithEvents LabelFecha As System.Windows.Forms.Label
    Friend WithEvents LabelNumero As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelFichaCliente As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents ButtonNotas As System.Windows.Forms.Button
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents PanelCobrosPagos As System.Windows.Forms.Panel
    Friend WithEvents ButtonCobroPago As System.Windows.Forms.Button
    Friend WithEvents LabelImportePendiente As System.Windows.Forms.Label
    Friend WithEvents LabelTituloImportePendiente As System.Windows.Forms.Label
    Friend WithEvents DataGridViewBases As System.Windows.Forms.DataGridView
    Friend WithEvents suma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents descuento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents base As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonSeleccionar As System.Windows.Forms.Button
    Friend WithEvents PanelIRPF As System.Windows.Forms.Panel
    Friend WithEvents LabelImporteIRPF As System.Windows.Forms.Label
    Friend WithEvents LabelPorIRPF As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPVP As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxImpuesto As System.Windows.Forms.ComboBox
    Friend WithEvents PanelLinea As System.Windows.Forms.Panel
    Friend WithEvents LabelAnticipo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
