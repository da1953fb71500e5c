<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCierre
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
        Me.LabelTitulo = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageResumen = New System.Windows.Forms.TabPage()
        Me.DgvResumen = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelFondoFinal = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LabelEfectivoSaldo = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LabelefectivoSalidas = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelEfectivoEntradas = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelEfectivoFondo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabelSaldo = New System.Windows.Forms.Label()
        Me.LabelTotalCompras = New System.Windows.Forms.Label()
        Me.LabelTotalVentas = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPageVentas = New System.Windows.Forms.TabPage()
        Me.DgvComisionista = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DgvVentas = New System.Windows.Forms.DataGridView()
        Me.TabPageCompras = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DgvCompras = New System.Windows.Forms.DataGridView()
        Me.TabPageAnticipos = New System.Windows.Forms.TabPage()
        Me.DgvAA = New System.Windows.Forms.DataGridView()
        Me.LabelVerificado = New System.Windows.Forms.Label()
        Me.ButtonVerificar = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPageResumen.SuspendLayout()
        CType(Me.DgvResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabPageVentas.SuspendLayout()
        CType(Me.DgvComisionista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvVentas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageCompras.SuspendLayout()
        CType(Me.DgvCompras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAnticipos.SuspendLayout()
        CType(Me.DgvAA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelTitulo
        '
        Me.LabelTitulo.AutoSize = True
        Me.LabelTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitulo.ForeColor = System.Drawing.Color.White
        Me.LabelTitulo.Location = New System.Drawing.Point(12, 9)
        Me.LabelTitulo.Name = "LabelTitulo"
        Me.LabelTitulo.Size = New System.Drawing.Size(76, 24)
        Me.LabelTitulo.TabIndex = 9
        Me.LabelTitulo.Text = "TITULO"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageResumen)
        Me.TabControl1.Controls.Add(Me.TabPageVentas)
        Me.TabControl1.Controls.Add(Me.TabPageCompras)
        Me.TabControl1.Controls.Add(Me.TabPageAnticipos)
        Me.TabControl1.Location = New System.Drawing.Point(12, 49)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(928, 456)
        Me.TabControl1.TabIndex = 10
        '
        'TabPageResumen
        '
        Me.TabPageResumen.BackColor = System.Drawing.Color.SlateGray
        Me.TabPageResumen.Controls.Add(Me.ButtonVerificar)
        Me.TabPageResumen.Controls.Add(Me.LabelVerificado)
        Me.TabPageResumen.Controls.Add(Me.DgvResumen)
        Me.TabPageResumen.Controls.Add(Me.GroupBox1)
        Me.TabPageResumen.Controls.Add(Me.LabelSaldo)
        Me.TabPageResumen.Controls.Add(Me.LabelTotalCompras)
        Me.TabPageResumen.Controls.Add(Me.LabelTotalVentas)
        Me.TabPageResumen.Controls.Add(Me.Label3)
        Me.TabPageResumen.Controls.Add(Me.Label2)
        Me.TabPageResumen.Controls.Add(Me.Label1)
        Me.TabPageResumen.Location = New System.Drawing.Point(4, 22)
        Me.TabPageResumen.Name = "TabPageResumen"
        Me.TabPageResumen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageResumen.Size = New System.Drawing.Size(920, 430)
        Me.TabPageResumen.TabIndex = 0
        Me.TabPageResumen.Text = "Resumen"
        '
        'DgvResumen
        '
        Me.DgvResumen.AllowUserToAddRows = False
        Me.DgvResumen.AllowUserToDeleteRows = False
        Me.DgvResumen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvResumen.Location = New System.Drawing.Point(377, 10)
        Me.DgvResumen.Name = "DgvResumen"
        Me.DgvResumen.ReadOnly = True
        Me.DgvResumen.Size = New System.Drawing.Size(537, 414)
        Me.DgvResumen.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelFondoFinal)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.LabelEfectivoSaldo)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.LabelefectivoSalidas)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.LabelEfectivoEntradas)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LabelEfectivoFondo)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(16, 117)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(343, 189)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "EFECTIVO"
        '
        'LabelFondoFinal
        '
        Me.LabelFondoFinal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelFondoFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFondoFinal.ForeColor = System.Drawing.Color.Black
        Me.LabelFondoFinal.Location = New System.Drawing.Point(184, 97)
        Me.LabelFondoFinal.Name = "LabelFondoFinal"
        Me.LabelFondoFinal.Size = New System.Drawing.Size(143, 23)
        Me.LabelFondoFinal.TabIndex = 19
        Me.LabelFondoFinal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(185, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "FONDO FINAL"
        '
        'LabelEfectivoSaldo
        '
        Me.LabelEfectivoSaldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelEfectivoSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEfectivoSaldo.ForeColor = System.Drawing.Color.Black
        Me.LabelEfectivoSaldo.Location = New System.Drawing.Point(187, 151)
        Me.LabelEfectivoSaldo.Name = "LabelEfectivoSaldo"
        Me.LabelEfectivoSaldo.Size = New System.Drawing.Size(143, 23)
        Me.LabelEfectivoSaldo.TabIndex = 15
        Me.LabelEfectivoSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(185, 134)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "SALDO"
        '
        'LabelefectivoSalidas
        '
        Me.LabelefectivoSalidas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelefectivoSalidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelefectivoSalidas.ForeColor = System.Drawing.Color.Black
        Me.LabelefectivoSalidas.Location = New System.Drawing.Point(16, 151)
        Me.LabelefectivoSalidas.Name = "LabelefectivoSalidas"
        Me.LabelefectivoSalidas.Size = New System.Drawing.Size(143, 23)
        Me.LabelefectivoSalidas.TabIndex = 13
        Me.LabelefectivoSalidas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(16, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "COMPRAS"
        '
        'LabelEfectivoEntradas
        '
        Me.LabelEfectivoEntradas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelEfectivoEntradas.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEfectivoEntradas.ForeColor = System.Drawing.Color.Black
        Me.LabelEfectivoEntradas.Location = New System.Drawing.Point(16, 97)
        Me.LabelEfectivoEntradas.Name = "LabelEfectivoEntradas"
        Me.LabelEfectivoEntradas.Size = New System.Drawing.Size(143, 23)
        Me.LabelEfectivoEntradas.TabIndex = 11
        Me.LabelEfectivoEntradas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(16, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "VENTAS"
        '
        'LabelEfectivoFondo
        '
        Me.LabelEfectivoFondo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelEfectivoFondo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEfectivoFondo.ForeColor = System.Drawing.Color.Black
        Me.LabelEfectivoFondo.Location = New System.Drawing.Point(17, 42)
        Me.LabelEfectivoFondo.Name = "LabelEfectivoFondo"
        Me.LabelEfectivoFondo.Size = New System.Drawing.Size(143, 23)
        Me.LabelEfectivoFondo.TabIndex = 9
        Me.LabelEfectivoFondo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(17, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "FONDO INICIAL"
        '
        'LabelSaldo
        '
        Me.LabelSaldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSaldo.Location = New System.Drawing.Point(201, 49)
        Me.LabelSaldo.Name = "LabelSaldo"
        Me.LabelSaldo.Size = New System.Drawing.Size(143, 23)
        Me.LabelSaldo.TabIndex = 5
        Me.LabelSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTotalCompras
        '
        Me.LabelTotalCompras.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTotalCompras.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTotalCompras.Location = New System.Drawing.Point(12, 74)
        Me.LabelTotalCompras.Name = "LabelTotalCompras"
        Me.LabelTotalCompras.Size = New System.Drawing.Size(143, 23)
        Me.LabelTotalCompras.TabIndex = 4
        Me.LabelTotalCompras.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTotalVentas
        '
        Me.LabelTotalVentas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTotalVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTotalVentas.Location = New System.Drawing.Point(11, 26)
        Me.LabelTotalVentas.Name = "LabelTotalVentas"
        Me.LabelTotalVentas.Size = New System.Drawing.Size(143, 23)
        Me.LabelTotalVentas.TabIndex = 3
        Me.LabelTotalVentas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(199, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "DIFERENCIA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(11, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "TOTAL COMPRAS"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(11, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "TOTAL VENTAS"
        '
        'TabPageVentas
        '
        Me.TabPageVentas.Controls.Add(Me.DgvComisionista)
        Me.TabPageVentas.Controls.Add(Me.Label6)
        Me.TabPageVentas.Controls.Add(Me.Label4)
        Me.TabPageVentas.Controls.Add(Me.DgvVentas)
        Me.TabPageVentas.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVentas.Name = "TabPageVentas"
        Me.TabPageVentas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageVentas.Size = New System.Drawing.Size(920, 430)
        Me.TabPageVentas.TabIndex = 1
        Me.TabPageVentas.Text = "Ventas"
        Me.TabPageVentas.UseVisualStyleBackColor = True
        '
        'DgvComisionista
        '
        Me.DgvComisionista.AllowUserToAddRows = False
        Me.DgvComisionista.AllowUserToDeleteRows = False
        Me.DgvComisionista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvComisionista.Location = New System.Drawing.Point(6, 275)
        Me.DgvComisionista.Name = "DgvComisionista"
        Me.DgvComisionista.ReadOnly = True
        Me.DgvComisionista.Size = New System.Drawing.Size(264, 149)
        Me.DgvComisionista.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 256)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Desgloce por comisionista"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Desgloce por documentos"
        '
        'DgvVentas
        '
        Me.DgvVentas.AllowUserToAddRows = False
        Me.DgvVentas.AllowUserToDeleteRows = False
        Me.DgvVentas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvVentas.Location = New System.Drawing.Point(6, 31)
        Me.DgvVentas.Name = "DgvVentas"
        Me.DgvVentas.ReadOnly = True
        Me.DgvVentas.Size = New System.Drawing.Size(908, 213)
        Me.DgvVentas.TabIndex = 0
        '
        'TabPageCompras
        '
        Me.TabPageCompras.Controls.Add(Me.Label8)
        Me.TabPageCompras.Controls.Add(Me.DgvCompras)
        Me.TabPageCompras.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCompras.Name = "TabPageCompras"
        Me.TabPageCompras.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCompras.Size = New System.Drawing.Size(920, 430)
        Me.TabPageCompras.TabIndex = 2
        Me.TabPageCompras.Text = "Compras"
        Me.TabPageCompras.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Desglose por documentos"
        '
        'DgvCompras
        '
        Me.DgvCompras.AllowUserToAddRows = False
        Me.DgvCompras.AllowUserToDeleteRows = False
        Me.DgvCompras.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvCompras.Location = New System.Drawing.Point(6, 31)
        Me.DgvCompras.Name = "DgvCompras"
        Me.DgvCompras.ReadOnly = True
        Me.DgvCompras.Size = New System.Drawing.Size(908, 393)
        Me.DgvCompras.TabIndex = 1
        '
        'TabPageAnticipos
        '
        Me.TabPageAnticipos.Controls.Add(Me.DgvAA)
        Me.TabPageAnticipos.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAnticipos.Name = "TabPageAnticipos"
        Me.TabPageAnticipos.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAnticipos.Size = New System.Drawing.Size(920, 430)
        Me.TabPageAnticipos.TabIndex = 3
        Me.TabPageAnticipos.Text = "A. Anticipos"
        Me.TabPageAnticipos.UseVisualStyleBackColor = True
        '
        'DgvAA
        '
        Me.DgvAA.AllowUserToAddRows = False
        Me.DgvAA.AllowUserToDeleteRows = False
        Me.DgvAA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvAA.Location = New System.Drawing.Point(6, 31)
        Me.DgvAA.Name = "DgvAA"
        Me.DgvAA.ReadOnly = True
        Me.DgvAA.Size = New System.Drawing.Size(908, 393)
        Me.DgvAA.TabIndex = 2
        '
        'LabelVerificado
        '
        Me.LabelVerificado.BackColor = System.Drawing.Color.Black
        Me.LabelVerificado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelVerificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVerificado.ForeColor = System.Drawing.Color.Lime
        Me.LabelVerificado.Location = New System.Drawing.Point(16, 324)
        Me.LabelVerificado.Name = "LabelVerificado"
        Me.LabelVerificado.Size = New System.Drawing.Size(343, 43)
        Me.LabelVerificado.TabIndex = 12
        Me.LabelVerificado.Text = "VERIFICADO"
        Me.LabelVerificado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonVerificar
        '
        Me.ButtonVerificar.Location = New System.Drawing.Point(17, 370)
        Me.ButtonVerificar.Name = "ButtonVerificar"
        Me.ButtonVerificar.Size = New System.Drawing.Size(342, 29)
        Me.ButtonVerificar.TabIndex = 13
        Me.ButtonVerificar.Text = "DAR VISTO BUENO"
        Me.ButtonVerificar.UseVisualStyleBackColor = True
        '
        'FormCierre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(953, 517)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LabelTitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormCierre"
        Me.Text = "Cierre de caja"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageResumen.ResumeLayout(False)
        Me.TabPageResumen.PerformLayout()
        CType(Me.DgvResumen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPageVentas.ResumeLayout(False)
        Me.TabPageVentas.PerformLayout()
        CType(Me.DgvComisionista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvVentas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageCompras.ResumeLayout(False)
        Me.TabPageCompras.PerformLayout()
        CType(Me.DgvCompras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAnticipos.ResumeLayout(False)
        CType(Me.DgvAA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelTitulo As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageResumen As System.Windows.Forms.TabPage
    Friend WithEvents DgvResumen As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LabelEfectivoSaldo As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LabelefectivoSalidas As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LabelEfectivoEntradas As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelEfectivoFondo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelSaldo As System.Windows.Forms.Label
    Friend WithEvents LabelTotalCompras As System.Windows.Forms.Label
    Friend WithEvents LabelTotalVentas As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPageVentas As System.Windows.Forms.TabPage
    Friend WithEvents DgvComisionista As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DgvVentas As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageCompras As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DgvCompras As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageAnticipos As System.Windows.Forms.TabPage
    Friend WithEvents DgvAA As System.Windows.Forms.DataGridView
    Friend WithEvents LabelFondoFinal As System.Windows.Forms.Label
    Friend WithEvents ButtonVerificar As System.Windows.Forms.Button
    Friend WithEvents LabelVerificado As System.Windows.Forms.Label
End Class
