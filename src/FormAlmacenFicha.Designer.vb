<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlmacenFicha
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TexId = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TexCodigo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxTipo = New System.Windows.Forms.ComboBox()
        Me.LabelBaja = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TexDescripcion = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxFamilia = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxSubfamilia = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBoxAlmacen = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TexUbicacion = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TexPC = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBoxIgicCompra = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBoxIgicVenta = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TexPVP1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TexPVP2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TexPVP3 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TexPVP4 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TexStock = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TexStockMinimo = New System.Windows.Forms.TextBox()
        Me.CheckBoxControlStock = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TexComision = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TexSimilares = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TexWeb = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TexDetalles = New System.Windows.Forms.TextBox()
        Me.PictureBoxFoto = New System.Windows.Forms.PictureBox()
        Me.ButtonFoto = New System.Windows.Forms.Button()
        Me.ButtonBaja = New System.Windows.Forms.Button()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.ButtonCancelar = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.DgvBarras = New System.Windows.Forms.DataGridView()
        Me.ButtonBarraNuevo = New System.Windows.Forms.Button()
        Me.ButtonBarraBorrar = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.DgvReferencias = New System.Windows.Forms.DataGridView()
        Me.ButtonReferenciaNuevo = New System.Windows.Forms.Button()
        Me.ButtonReferenciaBorrar = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.DgvCompuesto = New System.Windows.Forms.DataGridView()
        Me.ButtonCompuestoNuevo = New System.Windows.Forms.Button()
        Me.ButtonCompuestoBorrar = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBoxFoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvBarras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvReferencias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvCompuesto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID"
        '
        'TexId
        '
        Me.TexId.ReadOnly = True
        Me.TexId.Location = New System.Drawing.Point(60, 15)
        Me.TexId.Name = "TexId"
        Me.TexId.Size = New System.Drawing.Size(60, 20)
        Me.TexId.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "CÓDIGO"
        '
        'TexCodigo
        '
        Me.TexCodigo.MaxLength = 16
        Me.TexCodigo.Location = New System.Drawing.Point(200, 15)
        Me.TexCodigo.Name = "TexCodigo"
        Me.TexCodigo.Size = New System.Drawing.Size(150, 20)
        Me.TexCodigo.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(370, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "TIPO"
        '
        'ComboBoxTipo
        '
        Me.ComboBoxTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipo.Location = New System.Drawing.Point(410, 15)
        Me.ComboBoxTipo.Name = "ComboBoxTipo"
        Me.ComboBoxTipo.Size = New System.Drawing.Size(120, 21)
        Me.ComboBoxTipo.TabIndex = 5
        '
        'LabelBaja
        '
        Me.LabelBaja.AutoSize = True
        Me.LabelBaja.Tag = "0"
        Me.LabelBaja.ForeColor = System.Drawing.Color.Lime
        Me.LabelBaja.BackColor = System.Drawing.Color.Black
        Me.LabelBaja.Location = New System.Drawing.Point(540, 18)
        Me.LabelBaja.Name = "LabelBaja"
        Me.LabelBaja.TabIndex = 6
        Me.LabelBaja.Text = "ACTIVO"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "DESCRIPCIÓN"
        '
        'TexDescripcion
        '
        Me.TexDescripcion.MaxLength = 50
        Me.TexDescripcion.Location = New System.Drawing.Point(100, 45)
        Me.TexDescripcion.Name = "TexDescripcion"
        Me.TexDescripcion.Size = New System.Drawing.Size(430, 20)
        Me.TexDescripcion.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "FAMILIA"
        '
        'ComboBoxFamilia
        '
        Me.ComboBoxFamilia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFamilia.Location = New System.Drawing.Point(100, 75)
        Me.ComboBoxFamilia.Name = "ComboBoxFamilia"
        Me.ComboBoxFamilia.Size = New System.Drawing.Size(180, 21)
        Me.ComboBoxFamilia.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(290, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "SUBFAMILIA"
        '
        'ComboBoxSubfamilia
        '
        Me.ComboBoxSubfamilia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSubfamilia.Location = New System.Drawing.Point(370, 75)
        Me.ComboBoxSubfamilia.Name = "ComboBoxSubfamilia"
        Me.ComboBoxSubfamilia.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxSubfamilia.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "ALMACÉN"
        '
        'ComboBoxAlmacen
        '
        Me.ComboBoxAlmacen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAlmacen.Location = New System.Drawing.Point(100, 105)
        Me.ComboBoxAlmacen.Name = "ComboBoxAlmacen"
        Me.ComboBoxAlmacen.Size = New System.Drawing.Size(180, 21)
        Me.ComboBoxAlmacen.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(290, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "UBICACIÓN"
        '
        'TexUbicacion
        '
        Me.TexUbicacion.MaxLength = 50
        Me.TexUbicacion.Location = New System.Drawing.Point(370, 105)
        Me.TexUbicacion.Name = "TexUbicacion"
        Me.TexUbicacion.Size = New System.Drawing.Size(160, 20)
        Me.TexUbicacion.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 138)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "COSTE"
        '
        'TexPC
        '
        Me.TexPC.Location = New System.Drawing.Point(100, 135)
        Me.TexPC.Name = "TexPC"
        Me.TexPC.Size = New System.Drawing.Size(80, 20)
        Me.TexPC.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(190, 138)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "IMP. COMPRA"
        '
        'ComboBoxIgicCompra
        '
        Me.ComboBoxIgicCompra.Location = New System.Drawing.Point(275, 135)
        Me.ComboBoxIgicCompra.Name = "ComboBoxIgicCompra"
        Me.ComboBoxIgicCompra.Size = New System.Drawing.Size(65, 21)
        Me.ComboBoxIgicCompra.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(350, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "IMP. VENTA"
        '
        'ComboBoxIgicVenta
        '
        Me.ComboBoxIgicVenta.Location = New System.Drawing.Point(430, 135)
        Me.ComboBoxIgicVenta.Name = "ComboBoxIgicVenta"
        Me.ComboBoxIgicVenta.Size = New System.Drawing.Size(65, 21)
        Me.ComboBoxIgicVenta.TabIndex = 22
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "PVP 1"
        '
        'TexPVP1
        '
        Me.TexPVP1.Location = New System.Drawing.Point(100, 165)
        Me.TexPVP1.Name = "TexPVP1"
        Me.TexPVP1.Size = New System.Drawing.Size(80, 20)
        Me.TexPVP1.TabIndex = 24
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(190, 168)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "PVP 2"
        '
        'TexPVP2
        '
        Me.TexPVP2.Location = New System.Drawing.Point(235, 165)
        Me.TexPVP2.Name = "TexPVP2"
        Me.TexPVP2.Size = New System.Drawing.Size(80, 20)
        Me.TexPVP2.TabIndex = 26
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(325, 168)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "PVP 3"
        '
        'TexPVP3
        '
        Me.TexPVP3.Location = New System.Drawing.Point(370, 165)
        Me.TexPVP3.Name = "TexPVP3"
        Me.TexPVP3.Size = New System.Drawing.Size(80, 20)
        Me.TexPVP3.TabIndex = 28
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(460, 168)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "PVP 4"
        '
        'TexPVP4
        '
        Me.TexPVP4.Location = New System.Drawing.Point(505, 165)
        Me.TexPVP4.Name = "TexPVP4"
        Me.TexPVP4.Size = New System.Drawing.Size(80, 20)
        Me.TexPVP4.TabIndex = 30
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 198)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "STOCK"
        '
        'TexStock
        '
        Me.TexStock.Location = New System.Drawing.Point(100, 195)
        Me.TexStock.Name = "TexStock"
        Me.TexStock.Size = New System.Drawing.Size(80, 20)
        Me.TexStock.TabIndex = 32
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(190, 198)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "MÍNIMO"
        '
        'TexStockMinimo
        '
        Me.TexStockMinimo.Location = New System.Drawing.Point(250, 195)
        Me.TexStockMinimo.Name = "TexStockMinimo"
        Me.TexStockMinimo.Size = New System.Drawing.Size(65, 20)
        Me.TexStockMinimo.TabIndex = 34
        '
        'CheckBoxControlStock
        '
        Me.CheckBoxControlStock.Location = New System.Drawing.Point(325, 196)
        Me.CheckBoxControlStock.Name = "CheckBoxControlStock"
        Me.CheckBoxControlStock.Size = New System.Drawing.Size(120, 20)
        Me.CheckBoxControlStock.TabIndex = 35
        Me.CheckBoxControlStock.Text = "CONTROL STOCK"
        Me.CheckBoxControlStock.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(450, 198)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "% COMISIÓN"
        '
        'TexComision
        '
        Me.TexComision.Location = New System.Drawing.Point(530, 195)
        Me.TexComision.Name = "TexComision"
        Me.TexComision.Size = New System.Drawing.Size(55, 20)
        Me.TexComision.TabIndex = 37
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(10, 228)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 38
        Me.Label19.Text = "SIMILARES"
        '
        'TexSimilares
        '
        Me.TexSimilares.Location = New System.Drawing.Point(100, 225)
        Me.TexSimilares.Name = "TexSimilares"
        Me.TexSimilares.Size = New System.Drawing.Size(485, 20)
        Me.TexSimilares.TabIndex = 39
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(10, 258)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "WEB"
        '
        'TexWeb
        '
        Me.TexWeb.MaxLength = 255
        Me.TexWeb.Location = New System.Drawing.Point(100, 255)
        Me.TexWeb.Name = "TexWeb"
        Me.TexWeb.Size = New System.Drawing.Size(485, 20)
        Me.TexWeb.TabIndex = 41
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 288)
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 42
        Me.Label21.Text = "DETALLES"
        '
        'TexDetalles
        '
        Me.TexDetalles.Multiline = True
        Me.TexDetalles.Location = New System.Drawing.Point(100, 285)
        Me.TexDetalles.Name = "TexDetalles"
        Me.TexDetalles.Size = New System.Drawing.Size(485, 50)
        Me.TexDetalles.TabIndex = 43
        '
        'PictureBoxFoto
        '
        Me.PictureBoxFoto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxFoto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxFoto.Location = New System.Drawing.Point(610, 15)
        Me.PictureBoxFoto.Name = "PictureBoxFoto"
        Me.PictureBoxFoto.Size = New System.Drawing.Size(260, 200)
        Me.PictureBoxFoto.TabIndex = 44
        '
        'ButtonFoto
        '
        Me.ButtonFoto.Location = New System.Drawing.Point(610, 220)
        Me.ButtonFoto.Name = "ButtonFoto"
        Me.ButtonFoto.Size = New System.Drawing.Size(125, 25)
        Me.ButtonFoto.TabIndex = 45
        Me.ButtonFoto.Text = "FOTO..."
        Me.ButtonFoto.UseVisualStyleBackColor = True
        '
        'ButtonBaja
        '
        Me.ButtonBaja.Location = New System.Drawing.Point(745, 220)
        Me.ButtonBaja.Name = "ButtonBaja"
        Me.ButtonBaja.Size = New System.Drawing.Size(125, 25)
        Me.ButtonBaja.TabIndex = 46
        Me.ButtonBaja.Text = "DAR DE BAJA"
        Me.ButtonBaja.UseVisualStyleBackColor = True
        '
        'ButtonGrabar
        '
        Me.ButtonGrabar.Location = New System.Drawing.Point(610, 300)
        Me.ButtonGrabar.Name = "ButtonGrabar"
        Me.ButtonGrabar.Size = New System.Drawing.Size(125, 35)
        Me.ButtonGrabar.TabIndex = 47
        Me.ButtonGrabar.Text = "GRABAR"
        Me.ButtonGrabar.UseVisualStyleBackColor = True
        '
        'ButtonCancelar
        '
        Me.ButtonCancelar.Location = New System.Drawing.Point(745, 300)
        Me.ButtonCancelar.Name = "ButtonCancelar"
        Me.ButtonCancelar.Size = New System.Drawing.Size(125, 35)
        Me.ButtonCancelar.TabIndex = 48
        Me.ButtonCancelar.Text = "CERRAR"
        Me.ButtonCancelar.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 350)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 49
        Me.Label22.Text = "CÓDIGOS DE BARRA"
        '
        'DgvBarras
        '
        Me.DgvBarras.AllowUserToAddRows = False
        Me.DgvBarras.AllowUserToDeleteRows = False
        Me.DgvBarras.ReadOnly = True
        Me.DgvBarras.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvBarras.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvBarras.Location = New System.Drawing.Point(10, 368)
        Me.DgvBarras.Name = "DgvBarras"
        Me.DgvBarras.Size = New System.Drawing.Size(280, 120)
        Me.DgvBarras.TabIndex = 50
        '
        'ButtonBarraNuevo
        '
        Me.ButtonBarraNuevo.Location = New System.Drawing.Point(10, 492)
        Me.ButtonBarraNuevo.Name = "ButtonBarraNuevo"
        Me.ButtonBarraNuevo.Size = New System.Drawing.Size(90, 23)
        Me.ButtonBarraNuevo.TabIndex = 51
        Me.ButtonBarraNuevo.Text = "AÑADIR"
        Me.ButtonBarraNuevo.UseVisualStyleBackColor = True
        '
        'ButtonBarraBorrar
        '
        Me.ButtonBarraBorrar.Location = New System.Drawing.Point(105, 492)
        Me.ButtonBarraBorrar.Name = "ButtonBarraBorrar"
        Me.ButtonBarraBorrar.Size = New System.Drawing.Size(90, 23)
        Me.ButtonBarraBorrar.TabIndex = 52
        Me.ButtonBarraBorrar.Text = "QUITAR"
        Me.ButtonBarraBorrar.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(300, 350)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "REFERENCIAS DE PROVEEDOR"
        '
        'DgvReferencias
        '
        Me.DgvReferencias.AllowUserToAddRows = False
        Me.DgvReferencias.AllowUserToDeleteRows = False
        Me.DgvReferencias.ReadOnly = True
        Me.DgvReferencias.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvReferencias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvReferencias.Location = New System.Drawing.Point(300, 368)
        Me.DgvReferencias.Name = "DgvReferencias"
        Me.DgvReferencias.Size = New System.Drawing.Size(280, 120)
        Me.DgvReferencias.TabIndex = 54
        '
        'ButtonReferenciaNuevo
        '
        Me.ButtonReferenciaNuevo.Location = New System.Drawing.Point(300, 492)
        Me.ButtonReferenciaNuevo.Name = "ButtonReferenciaNuevo"
        Me.ButtonReferenciaNuevo.Size = New System.Drawing.Size(90, 23)
        Me.ButtonReferenciaNuevo.TabIndex = 55
        Me.ButtonReferenciaNuevo.Text = "AÑADIR"
        Me.ButtonReferenciaNuevo.UseVisualStyleBackColor = True
        '
        'ButtonReferenciaBorrar
        '
        Me.ButtonReferenciaBorrar.Location = New System.Drawing.Point(395, 492)
        Me.ButtonReferenciaBorrar.Name = "ButtonReferenciaBorrar"
        Me.ButtonReferenciaBorrar.Size = New System.Drawing.Size(90, 23)
        Me.ButtonReferenciaBorrar.TabIndex = 56
        Me.ButtonReferenciaBorrar.Text = "QUITAR"
        Me.ButtonReferenciaBorrar.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(590, 350)
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 57
        Me.Label24.Text = "COMPONENTES"
        '
        'DgvCompuesto
        '
        Me.DgvCompuesto.AllowUserToAddRows = False
        Me.DgvCompuesto.AllowUserToDeleteRows = False
        Me.DgvCompuesto.ReadOnly = True
        Me.DgvCompuesto.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvCompuesto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCompuesto.Location = New System.Drawing.Point(590, 368)
        Me.DgvCompuesto.Name = "DgvCompuesto"
        Me.DgvCompuesto.Size = New System.Drawing.Size(280, 120)
        Me.DgvCompuesto.TabIndex = 58
        '
        'ButtonCompuestoNuevo
        '
        Me.ButtonCompuestoNuevo.Location = New System.Drawing.Point(590, 492)
        Me.ButtonCompuestoNuevo.Name = "ButtonCompuestoNuevo"
        Me.ButtonCompuestoNuevo.Size = New System.Drawing.Size(90, 23)
        Me.ButtonCompuestoNuevo.TabIndex = 59
        Me.ButtonCompuestoNuevo.Text = "AÑADIR"
        Me.ButtonCompuestoNuevo.UseVisualStyleBackColor = True
        '
        'ButtonCompuestoBorrar
        '
        Me.ButtonCompuestoBorrar.Location = New System.Drawing.Point(685, 492)
        Me.ButtonCompuestoBorrar.Name = "ButtonCompuestoBorrar"
        Me.ButtonCompuestoBorrar.Size = New System.Drawing.Size(90, 23)
        Me.ButtonCompuestoBorrar.TabIndex = 60
        Me.ButtonCompuestoBorrar.Text = "QUITAR"
        Me.ButtonCompuestoBorrar.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 525)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(885, 26)
        Me.LabelMensajin.TabIndex = 61
        Me.LabelMensajin.Text = "LabelMensajin"
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormAlmacenFicha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(885, 551)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TexId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TexCodigo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBoxTipo)
        Me.Controls.Add(Me.LabelBaja)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TexDescripcion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBoxFamilia)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBoxSubfamilia)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBoxAlmacen)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TexUbicacion)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TexPC)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboBoxIgicCompra)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.ComboBoxIgicVenta)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TexPVP1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TexPVP2)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TexPVP3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TexPVP4)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TexStock)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TexStockMinimo)
        Me.Controls.Add(Me.CheckBoxControlStock)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TexComision)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TexSimilares)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TexWeb)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TexDetalles)
        Me.Controls.Add(Me.PictureBoxFoto)
        Me.Controls.Add(Me.ButtonFoto)
        Me.Controls.Add(Me.ButtonBaja)
        Me.Controls.Add(Me.ButtonGrabar)
        Me.Controls.Add(Me.ButtonCancelar)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.DgvBarras)
        Me.Controls.Add(Me.ButtonBarraNuevo)
        Me.Controls.Add(Me.ButtonBarraBorrar)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.DgvReferencias)
        Me.Controls.Add(Me.ButtonReferenciaNuevo)
        Me.Controls.Add(Me.ButtonReferenciaBorrar)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.DgvCompuesto)
        Me.Controls.Add(Me.ButtonCompuestoNuevo)
        Me.Controls.Add(Me.ButtonCompuestoBorrar)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Name = "FormAlmacenFicha"
        Me.Text = "Ficha de artículo"
        CType(Me.PictureBoxFoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvBarras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvReferencias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvCompuesto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TexId As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TexCodigo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTipo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelBaja As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TexDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFamilia As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSubfamilia As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAlmacen As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TexUbicacion As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TexPC As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxIgicCompra As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxIgicVenta As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TexPVP1 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TexPVP2 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TexPVP3 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TexPVP4 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TexStock As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TexStockMinimo As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxControlStock As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TexComision As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TexSimilares As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TexWeb As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TexDetalles As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxFoto As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonFoto As System.Windows.Forms.Button
    Friend WithEvents ButtonBaja As System.Windows.Forms.Button
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents ButtonCancelar As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DgvBarras As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonBarraNuevo As System.Windows.Forms.Button
    Friend WithEvents ButtonBarraBorrar As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents DgvReferencias As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonReferenciaNuevo As System.Windows.Forms.Button
    Friend WithEvents ButtonReferenciaBorrar As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents DgvCompuesto As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonCompuestoNuevo As System.Windows.Forms.Button
    Friend WithEvents ButtonCompuestoBorrar As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
End Class
