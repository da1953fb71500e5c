<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormClienteFicha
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
        Me.ComboBoxPVP = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxForma = New System.Windows.Forms.ComboBox()
        Me.LabelForma = New System.Windows.Forms.Label()
        Me.TexId = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.TexAlerta = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TexNombreComercial = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TexCorreo = New System.Windows.Forms.TextBox()
        Me.TexLocalidad = New System.Windows.Forms.TextBox()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.TexMovil = New System.Windows.Forms.TextBox()
        Me.TexObservaciones = New System.Windows.Forms.TextBox()
        Me.TexTelefono = New System.Windows.Forms.TextBox()
        Me.TexProvincia = New System.Windows.Forms.TextBox()
        Me.TexPostal = New System.Windows.Forms.TextBox()
        Me.TexDireccion = New System.Windows.Forms.TextBox()
        Me.TexNIF = New System.Windows.Forms.TextBox()
        Me.TexNombreRazon = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabPaciente = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TexDescuento = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxActivo = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TexExtra = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TsbDocumentos = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TsbMayor = New System.Windows.Forms.ToolStripButton()
        Me.TsbAnticipos = New System.Windows.Forms.ToolStripButton()
        Me.PanelEdicion = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBoxPendiente = New System.Windows.Forms.TextBox()
        Me.TextBoxCobrado = New System.Windows.Forms.TextBox()
        Me.TextBoxFacturado = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBoxSaldoAnticipos = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TexAlta = New System.Windows.Forms.TextBox()
        Me.TexUsuario = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TexModificado = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.PanelEdicion.SuspendLayout()
        Me.SuspendLayout()
        'ComboBoxPVP
        Me.ComboBoxPVP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPVP.FormattingEnabled = True
        Me.ComboBoxPVP.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.ComboBoxPVP.Location = New System.Drawing.Point(186, 280)
        Me.ComboBoxPVP.Name = "ComboBoxPVP"
        Me.ComboBoxPVP.Size = New System.Drawing.Size(49, 21)
        Me.ComboBoxPVP.TabIndex = 13
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(186, 261)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 1068
        Me.Label3.Text = "PVP"
        'ComboBoxForma
        Me.ComboBoxForma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxForma.FormattingEnabled = True
        Me.ComboBoxForma.Location = New System.Drawing.Point(7, 280)
        Me.ComboBoxForma.Name = "ComboBoxForma"
        Me.ComboBoxForma.Size = New System.Drawing.Size(173, 21)
        Me.ComboBoxForma.TabIndex = 12
        'LabelForma
        Me.LabelForma.AutoSize = True
        Me.LabelForma.ForeColor = System.Drawing.Color.White
        Me.LabelForma.Location = New System.Drawing.Point(4, 261)
        Me.LabelForma.Name = "LabelForma"
        Me.LabelForma.Size = New System.Drawing.Size(63, 13)
        Me.LabelForma.TabIndex = 1066
        Me.LabelForma.Text = "Forma pago"
        'TexId
        Me.TexId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TexId.Location = New System.Drawing.Point(9, 51)
        Me.TexId.MaxLength = 9
        Me.TexId.Name = "TexId"
        Me.TexId.ReadOnly = True
        Me.TexId.Size = New System.Drawing.Size(100, 20)
        Me.TexId.TabIndex = 1063
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(10, 32)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(18, 13)
        Me.Label26.TabIndex = 1062
        Me.Label26.Text = "ID"
        'ButtonGrabar
        Me.ButtonGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGrabar.Location = New System.Drawing.Point(830, 505)
        Me.ButtonGrabar.Name = "ButtonGrabar"
        Me.ButtonGrabar.Size = New System.Drawing.Size(102, 23)
        Me.ButtonGrabar.TabIndex = 18
        Me.ButtonGrabar.Text = "GRABAR"
        Me.ButtonGrabar.UseVisualStyleBackColor = True
        'TexAlerta
        Me.TexAlerta.Location = New System.Drawing.Point(208, 94)
        Me.TexAlerta.MaxLength = 15
        Me.TexAlerta.Name = "TexAlerta"
        Me.TexAlerta.Size = New System.Drawing.Size(179, 20)
        Me.TexAlerta.TabIndex = 6
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(208, 78)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(34, 13)
        Me.Label22.TabIndex = 1061
        Me.Label22.Text = "Alerta"
        'TexNombreComercial
        Me.TexNombreComercial.Location = New System.Drawing.Point(578, 52)
        Me.TexNombreComercial.MaxLength = 50
        Me.TexNombreComercial.Name = "TexNombreComercial"
        Me.TexNombreComercial.Size = New System.Drawing.Size(348, 20)
        Me.TexNombreComercial.TabIndex = 3
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(577, 32)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(93, 13)
        Me.Label21.TabIndex = 1060
        Me.Label21.Text = "Nombre Comercial"
        'TexCorreo
        Me.TexCorreo.Location = New System.Drawing.Point(393, 94)
        Me.TexCorreo.MaxLength = 50
        Me.TexCorreo.Name = "TexCorreo"
        Me.TexCorreo.Size = New System.Drawing.Size(533, 20)
        Me.TexCorreo.TabIndex = 7
        'TexLocalidad
        Me.TexLocalidad.Location = New System.Drawing.Point(464, 155)
        Me.TexLocalidad.MaxLength = 30
        Me.TexLocalidad.Name = "TexLocalidad"
        Me.TexLocalidad.Size = New System.Drawing.Size(350, 20)
        Me.TexLocalidad.TabIndex = 9
        'LabelMensajin
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.ForeColor = System.Drawing.Color.Red
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 542)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(944, 20)
        Me.LabelMensajin.TabIndex = 1059
        Me.LabelMensajin.Text = "MENSAJIN"
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        'ButtonCancelar
        Me.ButtonCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancelar.Location = New System.Drawing.Point(713, 505)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(102, 23)
        Me.ButtonCancelar.TabIndex = 1058
        Me.ButtonCancelar.Text = "CANCELAR"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        'TexMovil
        Me.TexMovil.Location = New System.Drawing.Point(98, 94)
        Me.TexMovil.MaxLength = 15
        Me.TexMovil.Name = "TexMovil"
        Me.TexMovil.Size = New System.Drawing.Size(104, 20)
        Me.TexMovil.TabIndex = 5
        'TexObservaciones
        Me.TexObservaciones.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TexObservaciones.Location = New System.Drawing.Point(6, 335)
        Me.TexObservaciones.MaxLength = 0
        Me.TexObservaciones.Multiline = True
        Me.TexObservaciones.Name = "TexObservaciones"
        Me.TexObservaciones.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TexObservaciones.Size = New System.Drawing.Size(688, 193)
        Me.TexObservaciones.TabIndex = 17
        'TexTelefono
        Me.TexTelefono.Location = New System.Drawing.Point(9, 94)
        Me.TexTelefono.MaxLength = 9
        Me.TexTelefono.Name = "TexTelefono"
        Me.TexTelefono.Size = New System.Drawing.Size(83, 20)
        Me.TexTelefono.TabIndex = 4
        'TexProvincia
        Me.TexProvincia.Location = New System.Drawing.Point(65, 199)
        Me.TexProvincia.MaxLength = 30
        Me.TexProvincia.Name = "TexProvincia"
        Me.TexProvincia.Size = New System.Drawing.Size(250, 20)
        Me.TexProvincia.TabIndex = 11
        'TexPostal
        Me.TexPostal.Location = New System.Drawing.Point(8, 199)
        Me.TexPostal.MaxLength = 5
        Me.TexPostal.Name = "TexPostal"
        Me.TexPostal.Size = New System.Drawing.Size(51, 20)
        Me.TexPostal.TabIndex = 10
        Me.TexPostal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'TexDireccion
        Me.TexDireccion.Location = New System.Drawing.Point(8, 155)
        Me.TexDireccion.MaxLength = 50
        Me.TexDireccion.Name = "TexDireccion"
        Me.TexDireccion.Size = New System.Drawing.Size(450, 20)
        Me.TexDireccion.TabIndex = 8
        'TexNIF
        Me.TexNIF.Location = New System.Drawing.Point(116, 51)
        Me.TexNIF.MaxLength = 15
        Me.TexNIF.Name = "TexNIF"
        Me.TexNIF.Size = New System.Drawing.Size(100, 20)
        Me.TexNIF.TabIndex = 1
        'TexNombreRazon
        Me.TexNombreRazon.Location = New System.Drawing.Point(223, 52)
        Me.TexNombreRazon.MaxLength = 50
        Me.TexNombreRazon.Name = "TexNombreRazon"
        Me.TexNombreRazon.Size = New System.Drawing.Size(348, 20)
        Me.TexNombreRazon.TabIndex = 2
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(4, 316)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 13)
        Me.Label16.TabIndex = 1054
        Me.Label16.Text = "Observaciones"
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(393, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(93, 13)
        Me.Label13.TabIndex = 1053
        Me.Label13.Text = "Correo electrónico"
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(10, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 13)
        Me.Label12.TabIndex = 1052
        Me.Label12.Text = "Teléfono"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(461, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.TabIndex = 1051
        Me.Label11.Text = "Localidad"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(65, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 1050
        Me.Label10.Text = "Provincia"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(11, 180)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 13)
        Me.Label9.TabIndex = 1049
        Me.Label9.Text = "C.P."
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(10, 136)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 1048
        Me.Label8.Text = "Dirección"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(113, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 13)
        Me.Label5.TabIndex = 1046
        Me.Label5.Text = "NIF"
        'LabPaciente
        Me.LabPaciente.AutoSize = True
        Me.LabPaciente.ForeColor = System.Drawing.Color.White
        Me.LabPaciente.Location = New System.Drawing.Point(220, 32)
        Me.LabPaciente.Name = "LabPaciente"
        Me.LabPaciente.Size = New System.Drawing.Size(119, 13)
        Me.LabPaciente.TabIndex = 1044
        Me.LabPaciente.Text = "Nombre o Razón Social"
        'TimerMensajin
        Me.TimerMensajin.Interval = 10000
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(98, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 1056
        Me.Label2.Text = "Móvil"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(237, 261)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 1070
        Me.Label1.Text = "Descuento"
        'TexDescuento
        Me.TexDescuento.Location = New System.Drawing.Point(240, 281)
        Me.TexDescuento.MaxLength = 5
        Me.TexDescuento.Name = "TexDescuento"
        Me.TexDescuento.Size = New System.Drawing.Size(51, 20)
        Me.TexDescuento.TabIndex = 14
        Me.TexDescuento.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(302, 261)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 1072
        Me.Label4.Text = "Activo"
        'ComboBoxActivo
        Me.ComboBoxActivo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxActivo.FormattingEnabled = True
        Me.ComboBoxActivo.Items.AddRange(New Object() {"SI", "NO"})
        Me.ComboBoxActivo.Location = New System.Drawing.Point(297, 281)
        Me.ComboBoxActivo.Name = "ComboBoxActivo"
        Me.ComboBoxActivo.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxActivo.TabIndex = 15
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(364, 261)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 1074
        Me.Label6.Text = "Extra titular"
        Me.Label6.Visible = False
        'TexExtra
        Me.TexExtra.Location = New System.Drawing.Point(367, 282)
        Me.TexExtra.MaxLength = 30
        Me.TexExtra.Name = "TexExtra"
        Me.TexExtra.Size = New System.Drawing.Size(350, 20)
        Me.TexExtra.TabIndex = 16
        Me.TexExtra.Visible = False
        'TsbDocumentos
        Me.TsbDocumentos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbDocumentos.Name = "TsbDocumentos"
        Me.TsbDocumentos.Size = New System.Drawing.Size(118, 22)
        Me.TsbDocumentos.Text = "Gestión documental"
        'ToolStrip1
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbDocumentos, Me.TsbMayor, Me.TsbAnticipos})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(944, 25)
        Me.ToolStrip1.TabIndex = 1055
        Me.ToolStrip1.Text = "ToolStrip1"
        'TsbMayor
        Me.TsbMayor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TsbMayor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbMayor.Name = "TsbMayor"
        Me.TsbMayor.Size = New System.Drawing.Size(94, 22)
        Me.TsbMayor.Text = "Mayor contable"
        'TsbAnticipos
        Me.TsbAnticipos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TsbAnticipos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbAnticipos.Name = "TsbAnticipos"
        Me.TsbAnticipos.Size = New System.Drawing.Size(110, 22)
        Me.TsbAnticipos.Text = "Histórico anticipos"
        'PanelEdicion
        Me.PanelEdicion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelEdicion.Controls.Add(Me.Label20)
        Me.PanelEdicion.Controls.Add(Me.Label19)
        Me.PanelEdicion.Controls.Add(Me.TextBoxPendiente)
        Me.PanelEdicion.Controls.Add(Me.TextBoxCobrado)
        Me.PanelEdicion.Controls.Add(Me.TextBoxFacturado)
        Me.PanelEdicion.Controls.Add(Me.Label18)
        Me.PanelEdicion.Controls.Add(Me.TextBoxSaldoAnticipos)
        Me.PanelEdicion.Controls.Add(Me.Label17)
        Me.PanelEdicion.Controls.Add(Me.TexAlta)
        Me.PanelEdicion.Controls.Add(Me.TexUsuario)
        Me.PanelEdicion.Controls.Add(Me.Label7)
        Me.PanelEdicion.Controls.Add(Me.TexModificado)
        Me.PanelEdicion.Controls.Add(Me.Label14)
        Me.PanelEdicion.Controls.Add(Me.Label15)
        Me.PanelEdicion.Location = New System.Drawing.Point(723, 199)
        Me.PanelEdicion.Name = "PanelEdicion"
        Me.PanelEdicion.Size = New System.Drawing.Size(213, 223)
        Me.PanelEdicion.TabIndex = 1121
        Me.PanelEdicion.Visible = False
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(30, 194)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, 13)
        Me.Label20.TabIndex = 1127
        Me.Label20.Text = "Pendiente"
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(38, 168)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(47, 13)
        Me.Label19.TabIndex = 1126
        Me.Label19.Text = "Cobrado"
        'TextBoxPendiente
        Me.TextBoxPendiente.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBoxPendiente.Location = New System.Drawing.Point(92, 187)
        Me.TextBoxPendiente.MaxLength = 9
        Me.TextBoxPendiente.Name = "TextBoxPendiente"
        Me.TextBoxPendiente.ReadOnly = True
        Me.TextBoxPendiente.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxPendiente.TabIndex = 1125
        Me.TextBoxPendiente.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'TextBoxCobrado
        Me.TextBoxCobrado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBoxCobrado.Location = New System.Drawing.Point(92, 161)
        Me.TextBoxCobrado.MaxLength = 9
        Me.TextBoxCobrado.Name = "TextBoxCobrado"
        Me.TextBoxCobrado.ReadOnly = True
        Me.TextBoxCobrado.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxCobrado.TabIndex = 1124
        Me.TextBoxCobrado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'TextBoxFacturado
        Me.TextBoxFacturado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBoxFacturado.Location = New System.Drawing.Point(92, 135)
        Me.TextBoxFacturado.MaxLength = 9
        Me.TextBoxFacturado.Name = "TextBoxFacturado"
        Me.TextBoxFacturado.ReadOnly = True
        Me.TextBoxFacturado.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxFacturado.TabIndex = 1123
        Me.TextBoxFacturado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(31, 142)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(55, 13)
        Me.Label18.TabIndex = 1122
        Me.Label18.Text = "Facturado"
        'TextBoxSaldoAnticipos
        Me.TextBoxSaldoAnticipos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBoxSaldoAnticipos.Location = New System.Drawing.Point(92, 109)
        Me.TextBoxSaldoAnticipos.MaxLength = 9
        Me.TextBoxSaldoAnticipos.Name = "TextBoxSaldoAnticipos"
        Me.TextBoxSaldoAnticipos.ReadOnly = True
        Me.TextBoxSaldoAnticipos.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxSaldoAnticipos.TabIndex = 1121
        Me.TextBoxSaldoAnticipos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(37, 116)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(50, 13)
        Me.Label17.TabIndex = 1120
        Me.Label17.Text = "Anticipos"
        'TexAlta
        Me.TexAlta.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TexAlta.Location = New System.Drawing.Point(92, 13)
        Me.TexAlta.MaxLength = 9
        Me.TexAlta.Name = "TexAlta"
        Me.TexAlta.ReadOnly = True
        Me.TexAlta.Size = New System.Drawing.Size(100, 20)
        Me.TexAlta.TabIndex = 1117
        Me.TexAlta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'TexUsuario
        Me.TexUsuario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TexUsuario.Location = New System.Drawing.Point(92, 65)
        Me.TexUsuario.MaxLength = 9
        Me.TexUsuario.Name = "TexUsuario"
        Me.TexUsuario.ReadOnly = True
        Me.TexUsuario.Size = New System.Drawing.Size(100, 20)
        Me.TexUsuario.TabIndex = 1119
        Me.TexUsuario.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(61, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 1114
        Me.Label7.Text = "Alta"
        'TexModificado
        Me.TexModificado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TexModificado.Location = New System.Drawing.Point(92, 39)
        Me.TexModificado.MaxLength = 9
        Me.TexModificado.Name = "TexModificado"
        Me.TexModificado.ReadOnly = True
        Me.TexModificado.Size = New System.Drawing.Size(100, 20)
        Me.TexModificado.TabIndex = 1118
        Me.TexModificado.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(27, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 13)
        Me.Label14.TabIndex = 1115
        Me.Label14.Text = "Modificado"
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(12, 68)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 1116
        Me.Label15.Text = "Ultimo acceso"
        'FormClienteFicha
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(944, 562)
        Me.Controls.Add(Me.PanelEdicion)
        Me.Controls.Add(Me.TexExtra)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBoxActivo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TexDescuento)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxPVP)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBoxForma)
        Me.Controls.Add(Me.LabelForma)
        Me.Controls.Add(Me.TexId)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.ButtonGrabar)
        Me.Controls.Add(Me.TexAlerta)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TexNombreComercial)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TexCorreo)
        Me.Controls.Add(Me.TexLocalidad)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.Controls.Add(Me.TexMovil)
        Me.Controls.Add(Me.TexObservaciones)
        Me.Controls.Add(Me.TexTelefono)
        Me.Controls.Add(Me.TexProvincia)
        Me.Controls.Add(Me.TexPostal)
        Me.Controls.Add(Me.TexDireccion)
        Me.Controls.Add(Me.TexNIF)
        Me.Controls.Add(Me.TexNombreRazon)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LabPaciente)
        Me.Controls.Add(Me.Label2)
        Me.Name = "FormClienteFicha"
        Me.Text = "Ficha cliente"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PanelEdicion.ResumeLayout(False)
        Me.PanelEdicion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxPVP As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxForma As System.Windows.Forms.ComboBox
    Friend WithEvents LabelForma As System.Windows.Forms.Label
    Friend WithEvents TexId As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents TexAlerta As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TexNombreComercial As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TexCorreo As System.Windows.Forms.TextBox
    Friend WithEvents TexLocalidad As System.Windows.Forms.TextBox
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
    Friend WithEvents TexMovil As System.Windows.Forms.TextBox
    Friend WithEvents TexObservaciones As System.Windows.Forms.TextBox
    Friend WithEvents TexTelefono As System.Windows.Forms.TextBox
    Friend WithEvents TexProvincia As System.Windows.Forms.TextBox
    Friend WithEvents TexPostal As System.Windows.Forms.TextBox
    Friend WithEvents TexDireccion As System.Windows.Forms.TextBox
    Friend WithEvents TexNIF As System.Windows.Forms.TextBox
    Friend WithEvents TexNombreRazon As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabPaciente As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TexDescuento As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxActivo As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TexExtra As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TsbDocumentos As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PanelEdicion As System.Windows.Forms.Panel
    Friend WithEvents TexAlta As System.Windows.Forms.TextBox
    Friend WithEvents TexUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TexModificado As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TsbMayor As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsbAnticipos As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextBoxSaldoAnticipos As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPendiente As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCobrado As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFacturado As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
