<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBonoVenta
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
        Me.LabelCliente = New System.Windows.Forms.Label()
        Me.ButtonSeleccionarCliente = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelNumBono = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelFecha = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxConcepto = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxImporte = New System.Windows.Forms.TextBox()
        Me.DgvDetalle = New System.Windows.Forms.DataGridView()
        Me.ButtonAgregarLinea = New System.Windows.Forms.Button()
        Me.ButtonQuitarLinea = New System.Windows.Forms.Button()
        Me.ButtonGrabar = New System.Windows.Forms.Button()
        Me.ButtonFacturar = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "CLIENTE"
        '
        'LabelCliente
        '
        Me.LabelCliente.AutoSize = False
        Me.LabelCliente.Tag = "0"
        Me.LabelCliente.BackColor = System.Drawing.Color.White
        Me.LabelCliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelCliente.Location = New System.Drawing.Point(12, 22)
        Me.LabelCliente.Name = "LabelCliente"
        Me.LabelCliente.Size = New System.Drawing.Size(417, 23)
        Me.LabelCliente.TabIndex = 1
        '
        'ButtonSeleccionarCliente
        '
        Me.ButtonSeleccionarCliente.Location = New System.Drawing.Point(435, 19)
        Me.ButtonSeleccionarCliente.Name = "ButtonSeleccionarCliente"
        Me.ButtonSeleccionarCliente.Size = New System.Drawing.Size(30, 30)
        Me.ButtonSeleccionarCliente.TabIndex = 2
        Me.ButtonSeleccionarCliente.Text = "..."
        Me.ButtonSeleccionarCliente.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(490, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Nº BONO"
        '
        'LabelNumBono
        '
        Me.LabelNumBono.AutoSize = False
        Me.LabelNumBono.Tag = "0"
        Me.LabelNumBono.BackColor = System.Drawing.Color.White
        Me.LabelNumBono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelNumBono.Location = New System.Drawing.Point(551, 9)
        Me.LabelNumBono.Name = "LabelNumBono"
        Me.LabelNumBono.Size = New System.Drawing.Size(101, 23)
        Me.LabelNumBono.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(503, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "FECHA"
        '
        'LabelFecha
        '
        Me.LabelFecha.AutoSize = False
        Me.LabelFecha.Tag = "0"
        Me.LabelFecha.BackColor = System.Drawing.Color.White
        Me.LabelFecha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelFecha.Location = New System.Drawing.Point(551, 41)
        Me.LabelFecha.Name = "LabelFecha"
        Me.LabelFecha.Size = New System.Drawing.Size(101, 23)
        Me.LabelFecha.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "CONCEPTO"
        '
        'TextBoxConcepto
        '
        Me.TextBoxConcepto.MaxLength = 255
        Me.TextBoxConcepto.Location = New System.Drawing.Point(16, 95)
        Me.TextBoxConcepto.Name = "TextBoxConcepto"
        Me.TextBoxConcepto.Size = New System.Drawing.Size(413, 20)
        Me.TextBoxConcepto.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(435, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "IMPORTE"
        '
        'TextBoxImporte
        '
        Me.TextBoxImporte.ReadOnly = True
        Me.TextBoxImporte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxImporte.Location = New System.Drawing.Point(438, 95)
        Me.TextBoxImporte.Name = "TextBoxImporte"
        Me.TextBoxImporte.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxImporte.TabIndex = 10
        '
        'DgvDetalle
        '
        Me.DgvDetalle.AllowUserToAddRows = False
        Me.DgvDetalle.AllowUserToDeleteRows = False
        Me.DgvDetalle.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvDetalle.ReadOnly = False
        Me.DgvDetalle.Location = New System.Drawing.Point(16, 125)
        Me.DgvDetalle.Name = "DgvDetalle"
        Me.DgvDetalle.Size = New System.Drawing.Size(636, 180)
        Me.DgvDetalle.TabIndex = 11
        '
        'ButtonAgregarLinea
        '
        Me.ButtonAgregarLinea.Location = New System.Drawing.Point(16, 310)
        Me.ButtonAgregarLinea.Name = "ButtonAgregarLinea"
        Me.ButtonAgregarLinea.Size = New System.Drawing.Size(110, 23)
        Me.ButtonAgregarLinea.TabIndex = 12
        Me.ButtonAgregarLinea.Text = "Añadir línea"
        Me.ButtonAgregarLinea.UseVisualStyleBackColor = True
        '
        'ButtonQuitarLinea
        '
        Me.ButtonQuitarLinea.Location = New System.Drawing.Point(131, 310)
        Me.ButtonQuitarLinea.Name = "ButtonQuitarLinea"
        Me.ButtonQuitarLinea.Size = New System.Drawing.Size(110, 23)
        Me.ButtonQuitarLinea.TabIndex = 13
        Me.ButtonQuitarLinea.Text = "Quitar línea"
        Me.ButtonQuitarLinea.UseVisualStyleBackColor = True
        '
        'ButtonGrabar
        '
        Me.ButtonGrabar.Location = New System.Drawing.Point(15, 345)
        Me.ButtonGrabar.Name = "ButtonGrabar"
        Me.ButtonGrabar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonGrabar.TabIndex = 14
        Me.ButtonGrabar.Text = "Grabar"
        Me.ButtonGrabar.UseVisualStyleBackColor = True
        '
        'ButtonFacturar
        '
        Me.ButtonFacturar.Location = New System.Drawing.Point(96, 345)
        Me.ButtonFacturar.Name = "ButtonFacturar"
        Me.ButtonFacturar.Size = New System.Drawing.Size(75, 23)
        Me.ButtonFacturar.TabIndex = 15
        Me.ButtonFacturar.Text = "Facturar"
        Me.ButtonFacturar.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        Me.LabelMensajin.Location = New System.Drawing.Point(0, 375)
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Size = New System.Drawing.Size(664, 26)
        Me.LabelMensajin.TabIndex = 16
        Me.LabelMensajin.Text = "LabelMensajin"
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormBonoVenta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 401)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelCliente)
        Me.Controls.Add(Me.ButtonSeleccionarCliente)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelNumBono)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelFecha)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxConcepto)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxImporte)
        Me.Controls.Add(Me.DgvDetalle)
        Me.Controls.Add(Me.ButtonAgregarLinea)
        Me.Controls.Add(Me.ButtonQuitarLinea)
        Me.Controls.Add(Me.ButtonGrabar)
        Me.Controls.Add(Me.ButtonFacturar)
        Me.Controls.Add(Me.LabelMensajin)
        Me.Name = "FormBonoVenta"
        Me.Text = "Bono"
        CType(Me.DgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelCliente As System.Windows.Forms.Label
    Friend WithEvents ButtonSeleccionarCliente As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelNumBono As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelFecha As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxConcepto As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxImporte As System.Windows.Forms.TextBox
    Friend WithEvents DgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonAgregarLinea As System.Windows.Forms.Button
    Friend WithEvents ButtonQuitarLinea As System.Windows.Forms.Button
    Friend WithEvents ButtonGrabar As System.Windows.Forms.Button
    Friend WithEvents ButtonFacturar As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
End Class
