<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDPresupuesto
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.importe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBoxDtoGlobal = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LabSuma = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LabTotalConIgic = New System.Windows.Forms.Label()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.PanelLinea = New System.Windows.Forms.Panel()
        Me.ButtonCancelarEdicionLinea = New System.Windows.Forms.Button()
        Me.ButtonLineaAlmacen = New System.Windows.Forms.Button()
        Me.ButtonLineaDetalles = New System.Windows.Forms.Button()
        Me.ButtonLineaBorrar = New System.Windows.Forms.Button()
        Me.ButtonLineaAceptar = New System.Windows.Forms.Button()
        Me.LabelImporte = New System.Windows.Forms.Label()
        Me.ComboBoxImpuesto = New System.Windows.Forms.ComboBox()
        Me.TextBoxDto = New System.Windows.Forms.TextBox()
        Me.TextBoxPVP = New System.Windows.Forms.TextBox()
        Me.TextBoxCantidad = New System.Windows.Forms.TextBox()
        Me.TextBoxConcepto = New System.Windows.Forms.TextBox()
        Me.TextBoxCodigo = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.subtotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DgvLineas = New System.Windows.Forms.DataGridView()
        Me.ButtonSeleccionar = New System.Windows.Forms.Button()
        Me.imp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.LabelCliente = New System.Windows.Forms.Label()
        Me.LabelIdCliente = New System.Windows.Forms.Label()
        Me.ComboBoxUsuario = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelDocumento = New System.Windows.Forms.Label()
        Me.LabelFecha = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelFichaCliente = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.ButtonImprimir = New System.Windows.Forms.Button()
        Me.ButtonFacturaAlbaran = New System.Windows.Forms.Button()
        Me.ButtonNotas = New System.Windows.Forms.Button()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.PanelIRPF = New System.Windows.Forms.Panel()
        Me.LabelImporteIRPF = New System.Windows.Forms.Label()
        Me.LabelPorIRPF = New System.Windows.Forms.Label()
        Me.DataGridViewBases = New System.Windows.Forms.DataGridView()
        Me.suma = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.descuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.base = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.PanelLinea.SuspendLayout()
        CType(Me.DgvLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelUp.SuspendLayout()
        Me.PanelDown.SuspendLayout()
        Me.PanelIRPF.SuspendLayout()
        CType(Me.DataGridViewBases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'importe
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.importe.DefaultCellStyle = DataGridViewCellStyle17
        Me.importe.HeaderText = "Importe"
        Me.importe.Name = "importe"
        Me.importe.ReadOnly = True
        Me.importe.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'TextBoxDtoGlobal
        '
        Me.TextBoxDtoGlobal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDtoGlobal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxDtoGlobal.Location = New System.Drawing.Point(772, 6)
        Me.TextBoxDtoGlobal.Name = "TextBoxDtoGlobal"
        Me.TextBoxDtoGlobal.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxDtoGlobal.TabIndex = 120
        Me.TextBoxDtoGlobal.Tag = "0"
        Me.TextBoxDtoGlobal.Text = "0,00"
        Me.TextBoxDtoGlobal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(707, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(59, 13)
        Me.Label17.TabIndex = 119
        Me.Label17.Text = "Descuento"
        '
        'LabSuma
        '
        Me.LabSuma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabSuma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabSuma.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabSuma.Location = New System.Drawing.Point(573, 6)
        Me.LabSuma.Name = "LabSuma"
        Me.LabSuma.Size = New System.Drawing.Size(128, 20)
        Me.LabSuma.TabIndex = 118
        Me.LabSuma.Tag = "0"
        Me.LabSuma.Text = "0,00"
        Me.LabSuma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(528, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 13)
        Me.Label18.TabIndex = 117
        Me.Label18.Text = "Suma"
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
        Me.LabTotalConIgic.Text = "0,00"
        Me.LabTotalConIgic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'PanelLinea
        '
        Me.PanelLinea.Controls.Add(Me.ButtonCancelarEdicionLinea)
        Me.PanelLinea.Controls.Add(Me.ButtonLineaAlmacen)
        Me.PanelLinea.Controls.Add(Me.ButtonLineaDetalles)
        Me.PanelLinea.Controls.Add(Me.ButtonLineaBorrar)
        Me.PanelLinea.Controls.Add(Me.ButtonLineaAceptar)
        Me.PanelLinea.Controls.Add(Me.LabelImporte)
        Me.PanelLinea.Controls.Add(Me.ComboBoxImpuesto)
        Me.PanelLinea.Controls.Add(Me.TextBoxDto)
        Me.PanelLinea.Controls.Add(Me.TextBoxPVP)
        Me.PanelLinea.Controls.Add(Me.TextBoxCantidad)
        Me.PanelLinea.Controls.Add(Me.TextBoxConcepto)
        Me.PanelLinea.Controls.Add(Me.TextBoxCodigo)
        Me.PanelLinea.Controls.Add(Me.Label15)
        Me.PanelLinea.Controls.Add(Me.Label14)
        Me.PanelLinea.Controls.Add(Me.Label13)
        Me.PanelLinea.Controls.Add(Me.Label12)
        Me.PanelLinea.Controls.Add(Me.Label11)
        Me.PanelLinea.Controls.Add(Me.Label8)
        Me.PanelLinea.Controls.Add(Me.Label7)
        Me.PanelLinea.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLinea.Location = New System.Drawing.Point(0, 87)
        Me.PanelLinea.Name = "PanelLinea"
        Me.PanelLinea.Size = New System.Drawing.Size(884, 86)
        Me.PanelLinea.TabIndex = 6
        '
        'ButtonCancelarEdicionLinea
        '
        Me.ButtonCancelarEdicionLinea.Location = New System.Drawing.Point(399, 57)
        Me.ButtonCancelarEdicionLinea.Name = "ButtonCancelarEdicionLinea"
        Me.ButtonCancelarEdicionLinea.Size = New System.Drawing.Size(148, 23)
        Me.ButtonCancelarEdicionLinea.TabIndex = 20
        Me.ButtonCancelarEdicionLinea.Text = "Cancelar edición"
        Me.ButtonCancelarEdicionLinea.UseVisualStyleBackColor = True
        Me.ButtonCancelarEdicionLinea.Visible = False
        '
        'ButtonLineaAlmacen
        '
        Me.ButtonLineaAlmacen.Location = New System.Drawing.Point(553, 57)
        Me.ButtonLineaAlmacen.Name = "ButtonLineaAlmacen"
        Me.ButtonLineaAlmacen.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLineaAlmacen.TabIndex = 19
        Me.ButtonLineaAlmacen.Text = "Almacén"
        Me.ButtonLineaAlmacen.UseVisualStyleBackColor = True
        '
        'ButtonLineaDetalles
        '
        Me.ButtonLineaDetalles.BackColor = System.Drawing.Color.Gainsboro
        Me.ButtonLineaDetalles.Location = New System.Drawing.Point(634, 57)
        Me.ButtonLineaDetalles.Name = "ButtonLineaDetalles"
        Me.ButtonLineaDetalles.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLineaDetalles.TabIndex = 18
        Me.ButtonLineaDetalles.Text = "Detalles"
        Me.ButtonLineaDetalles.UseVisualStyleBackColor = False
        '
        'ButtonLineaBorrar
        '
        Me.ButtonLineaBorrar.Location = New System.Drawing.Point(715, 57)
        Me.ButtonLineaBorrar.Name = "ButtonLineaBorrar"
        Me.ButtonLineaBorrar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLineaBorrar.TabIndex = 17
        Me.ButtonLineaBorrar.Text = "Borrar"
        Me.ButtonLineaBorrar.UseVisualStyleBackColor = True
        '
        'ButtonLineaAceptar
        '
        Me.ButtonLineaAceptar.Location = New System.Drawing.Point(796, 57)
        Me.ButtonLineaAceptar.Name = "ButtonLineaAceptar"
        Me.ButtonLineaAceptar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLineaAceptar.TabIndex = 16
        Me.ButtonLineaAceptar.Text = "Aceptar"
        Me.ButtonLineaAceptar.UseVisualStyleBackColor = True
        '
        'LabelImporte
        '
        Me.LabelImporte.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelImporte.Location = New System.Drawing.Point(771, 22)
        Me.LabelImporte.Name = "LabelImporte"
        Me.LabelImporte.Size = New System.Drawing.Size(101, 21)
        Me.LabelImporte.TabIndex = 15
        Me.LabelImporte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxImpuesto
        '
        Me.ComboBoxImpuesto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxImpuesto.FormattingEnabled = True
        Me.ComboBoxImpuesto.Location = New System.Drawing.Point(693, 22)
        Me.ComboBoxImpuesto.Name = "ComboBoxImpuesto"
        Me.ComboBoxImpuesto.Size = New System.Drawing.Size(72, 21)
        Me.ComboBoxImpuesto.TabIndex = 13
        '
        'TextBoxDto
        '
        Me.TextBoxDto.Location = New System.Drawing.Point(639, 23)
        Me.TextBoxDto.Name = "TextBoxDto"
        Me.TextBoxDto.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxDto.TabIndex = 11
        '
        'TextBoxPVP
        '
        Me.TextBoxPVP.Location = New System.Drawing.Point(537, 23)
        Me.TextBoxPVP.Name = "TextBoxPVP"
        Me.TextBoxPVP.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPVP.TabIndex = 10
        '
        'TextBoxCantidad
        '
        Me.TextBoxCantidad.Location = New System.Drawing.Point(483, 23)
        Me.TextBoxCantidad.Name = "TextBoxCantidad"
        Me.TextBoxCantidad.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxCantidad.TabIndex = 9
        '
        'TextBoxConcepto
        '
        Me.TextBoxConcepto.Location = New System.Drawing.Point(115, 23)
        Me.TextBoxConcepto.Name = "TextBoxConcepto"
        Me.TextBoxConcepto.Size = New System.Drawing.Size(362, 20)
        Me.TextBoxConcepto.TabIndex = 8
        '
        'TextBoxCodigo
        '
        Me.TextBoxCodigo.Location = New System.Drawing.Point(9, 23)
        Me.TextBoxCodigo.Name = "TextBoxCodigo"
        Me.TextBoxCodigo.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxCodigo.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(772, 6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 13)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "IMPORTE"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(690, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "IMPUESTO"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(640, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "%DTO."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(534, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "PVP"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(480, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "CANT."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(112, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "CONCEPTO"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "CÓDIGO"
        '
        'subtotal
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.subtotal.DefaultCellStyle = DataGridViewCellStyle23
        Me.subtotal.HeaderText = "Subtotal"
        Me.subtotal.Name = "subtotal"
        Me.subtotal.ReadOnly = True
        Me.subtotal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DgvLineas
        '
        Me.DgvLineas.AllowUserToAddRows = False
        Me.DgvLineas.AllowUserToDeleteRows = False
        Me.DgvLineas.BackgroundColor = System.Drawing.Color.DarkGray
        Me.DgvLineas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvLineas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvLineas.Location = New System.Drawing.Point(0, 173)
        Me.DgvLineas.MultiSelect = False
        Me.DgvLineas.Name = "DgvLineas"
        Me.DgvLineas.ReadOnly = True
        Me.DgvLineas.RowHeadersVisible = False
        Me.DgvLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvLineas.Size = New System.Drawing.Size(884, 152)
        Me.DgvLineas.TabIndex = 7
        '
        'ButtonSeleccionar
        '
        Me.ButtonSeleccionar.Image = My.Resources.Resources.lupa16x16
        Me.ButtonSeleccionar.Location = New System.Drawing.Point(382, 13)
        Me.ButtonSeleccionar.Name = "ButtonSeleccionar"
        Me.ButtonSeleccionar.Size = New System.Drawing.Size(30, 30)
        Me.ButtonSeleccionar.TabIndex = 1105
        Me.ButtonSeleccionar.UseVisualStyleBackColor = True
        '
        'imp
        '
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.imp.DefaultCellStyle = DataGridViewCellStyle36
        Me.imp.HeaderText = "Impuesto"
        Me.imp.Name = "imp"
        Me.imp.ReadOnly = True
        Me.imp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PanelUp
        '
        Me.PanelUp.Controls.Add(Me.ButtonSeleccionar)
        Me.PanelUp.Controls.Add(Me.LabelCliente)
        Me.PanelUp.Controls.Add(Me.LabelIdCliente)
        Me.PanelUp.Controls.Add(Me.ComboBoxUsuario)
        Me.PanelUp.Controls.Add(Me.Label9)
        Me.PanelUp.Controls.Add(Me.LabelDocumento)
        Me.PanelUp.Controls.Add(Me.LabelFecha)
        Me.PanelUp.Controls.Add(Me.Label6)
        Me.PanelUp.Controls.Add(Me.LabelFichaCliente)
        Me.PanelUp.Controls.Add(Me.Label4)
        Me.PanelUp.Controls.Add(Me.Label3)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUp.Location = New System.Drawing.Point(0, 0)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(884, 87)
        Me.PanelUp.TabIndex = 4
        '
        'LabelCliente
        '
        Me.LabelCliente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCliente.Location = New System.Drawing.Point(296, 48)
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
        Me.LabelIdCliente.Location = New System.Drawing.Point(296, 21)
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
        Me.ComboBoxUsuario.Location = New System.Drawing.Point(695, 57)
        Me.ComboBoxUsuario.Name = "ComboBoxUsuario"
        Me.ComboBoxUsuario.Size = New System.Drawing.Size(183, 21)
        Me.ComboBoxUsuario.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(640, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Usuario"
        '
        'LabelDocumento
        '
        Me.LabelDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDocumento.Location = New System.Drawing.Point(78, 21)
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
        Me.LabelFecha.Location = New System.Drawing.Point(78, 47)
        Me.LabelFecha.Name = "LabelFecha"
        Me.LabelFecha.Size = New System.Drawing.Size(146, 23)
        Me.LabelFecha.TabIndex = 7
        Me.LabelFecha.Tag = "0"
        Me.LabelFecha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(230, 57)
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
        Me.LabelFichaCliente.Location = New System.Drawing.Point(230, 27)
        Me.LabelFichaCliente.Name = "LabelFichaCliente"
        Me.LabelFichaCliente.Size = New System.Drawing.Size(63, 13)
        Me.LabelFichaCliente.TabIndex = 4
        Me.LabelFichaCliente.Text = "ID Cliente"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Fecha"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Documento"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(716, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PRESUPUESTO"
        '
        'PanelDown
        '
        Me.PanelDown.Controls.Add(Me.LabelMensajin)
        Me.PanelDown.Controls.Add(Me.ButtonImprimir)
        Me.PanelDown.Controls.Add(Me.ButtonFacturaAlbaran)
        Me.PanelDown.Controls.Add(Me.ButtonNotas)
        Me.PanelDown.Controls.Add(Me.ButtonGrabar)
        Me.PanelDown.Controls.Add(Me.PanelIRPF)
        Me.PanelDown.Controls.Add(Me.DataGridViewBases)
        Me.PanelDown.Controls.Add(Me.Label16)
        Me.PanelDown.Controls.Add(Me.TextBoxDtoGlobal)
        Me.PanelDown.Controls.Add(Me.Label17)
        Me.PanelDown.Controls.Add(Me.LabSuma)
        Me.PanelDown.Controls.Add(Me.Label18)
        Me.PanelDown.Controls.Add(Me.LabTotalConIgic)
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Location = New System.Drawing.Point(0, 325)
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Size = New System.Drawing.Size(884, 197)
        Me.PanelDown.TabIndex = 5
        '
        'ButtonImprimir
        '
        Me.ButtonImprimir.Image = My.Resources.Resources.printer_32
        Me.ButtonImprimir.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonImprimir.Location = New System.Drawing.Point(9, 138)
        Me.ButtonImprimir.Name = "ButtonImprimir"
        Me.ButtonImprimir.Size = New System.Drawing.Size(55, 55)
        Me.ButtonImprimir.TabIndex = 127
        Me.ButtonImprimir.Text = "Imprimir"
        Me.ButtonImprimir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonImprimir.UseVisualStyleBackColor = True
        Me.ButtonImprimir.Visible = False
        '
        'ButtonFacturaAlbaran
        '
        Me.ButtonFacturaAlbaran.Location = New System.Drawing.Point(70, 138)
        Me.ButtonFacturaAlbaran.Name = "ButtonFacturaAlbaran"
        Me.ButtonFacturaAlbaran.Size = New System.Drawing.Size(158, 55)
        Me.ButtonFacturaAlbaran.TabIndex = 128
        Me.ButtonFacturaAlbaran.Text = "A factura / albarán"
        Me.ButtonFacturaAlbaran.UseVisualStyleBackColor = True
        Me.ButtonFacturaAlbaran.Visible = False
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
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle40.Format = "N2"
        DataGridViewCellStyle40.NullValue = Nothing
        Me.suma.DefaultCellStyle = DataGridViewCellStyle40
        Me.suma.HeaderText = "Suma"
        Me.suma.Name = "suma"
        Me.suma.ReadOnly = True
        Me.suma.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'descuento
        '
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle41.Format = "N2"
        DataGridViewCellStyle41.NullValue = Nothing
        Me.descuento.DefaultCellStyle = DataGridViewCellStyle41
        Me.descuento.HeaderText = "Descuento"
        Me.descuento.Name = "descuento"
        Me.descuento.ReadOnly = True
        Me.descuento.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'base
        '
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.base.DefaultCellStyle = DataGridViewCellStyle42
        Me.base.HeaderText = "Base"
        Me.base.Name = "base"
        Me.base.ReadOnly = True
        Me.base.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormDPresupuesto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 522)
        Me.Controls.Add(Me.DgvLineas)
        Me.Controls.Add(Me.PanelLinea)
        Me.Controls.Add(Me.PanelUp)
        Me.Controls.Add(Me.PanelDown)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(900, 1300)
        Me.MinimumSize = New System.Drawing.Size(900, 560)
        Me.Name = "FormDPresupuesto"
        Me.Text = "PRESUPUESTO"
        Me.PanelLinea.ResumeLayout(False)
        Me.PanelLinea.PerformLayout()
        CType(Me.DgvLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.PanelDown.ResumeLayout(False)
        Me.PanelDown.PerformLayout()
        Me.PanelIRPF.ResumeLayout(False)
        Me.PanelIRPF.PerformLayout()
        CType(Me.DataGridViewBases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents importe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDtoGlobal As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LabSuma As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LabTotalConIgic As System.Windows.Forms.Label
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents PanelLinea As System.Windows.Forms.Panel
    Friend WithEvents ButtonCancelarEdicionLinea As System.Windows.Forms.Button
    Friend WithEvents ButtonLineaAlmacen As System.Windows.Forms.Button
    Friend WithEvents ButtonLineaDetalles As System.Windows.Forms.Button
    Friend WithEvents ButtonLineaBorrar As System.Windows.Forms.Button
    Friend WithEvents ButtonLineaAceptar As System.Windows.Forms.Button
    Friend WithEvents LabelImporte As System.Windows.Forms.Label
    Friend WithEvents ComboBoxImpuesto As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxDto As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPVP As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCantidad As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxConcepto As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCodigo As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents subtotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DgvLineas As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonSeleccionar As System.Windows.Forms.Button
    Friend WithEvents imp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PanelUp As System.Windows.Forms.Panel
    Friend WithEvents LabelCliente As System.Windows.Forms.Label
    Friend WithEvents LabelIdCliente As System.Windows.Forms.Label
    Friend WithEvents ComboBoxUsuario As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelDocumento As System.Windows.Forms.Label
    Friend WithEvents LabelFecha As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelFichaCliente As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelDown As System.Windows.Forms.Panel
    Friend WithEvents ButtonNotas As System.Windows.Forms.Button
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents PanelIRPF As System.Windows.Forms.Panel
    Friend WithEvents LabelImporteIRPF As System.Windows.Forms.Label
    Friend WithEvents LabelPorIRPF As System.Windows.Forms.Label
    Friend WithEvents DataGridViewBases As System.Windows.Forms.DataGridView
    Friend WithEvents suma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents descuento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents base As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents ButtonImprimir As System.Windows.Forms.Button
    Friend WithEvents ButtonFacturaAlbaran As System.Windows.Forms.Button
End Class
