<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCobrosPagos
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
        Me.LabelTitulo = New System.Windows.Forms.Label()
        Me.LabelTextoTotal = New System.Windows.Forms.Label()
        Me.LabelTotal = New System.Windows.Forms.Label()
        Me.LabelTextoPendiente = New System.Windows.Forms.Label()
        Me.LabelPendiente = New System.Windows.Forms.Label()
        Me.DgvMovimientos = New System.Windows.Forms.DataGridView()
        Me.ButtonBorrar = New System.Windows.Forms.Button()
        Me.PanelNuevo = New System.Windows.Forms.Panel()
        Me.LabelForma = New System.Windows.Forms.Label()
        Me.ComboBoxForma = New System.Windows.Forms.ComboBox()
        Me.LabelImporte = New System.Windows.Forms.Label()
        Me.TextBoxImporte = New System.Windows.Forms.TextBox()
        Me.LabelNotas = New System.Windows.Forms.Label()
        Me.TextBoxNotas = New System.Windows.Forms.TextBox()
        Me.ButtonAnotar = New System.Windows.Forms.Button()
        Me.ButtonCerrar = New System.Windows.Forms.Button()
        Me.LabelMensajin = New System.Windows.Forms.Label()
        Me.TimerMensajin = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DgvMovimientos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelNuevo.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelTitulo
        '
        Me.LabelTitulo.AutoSize = True
        Me.LabelTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTitulo.Location = New System.Drawing.Point(12, 12)
        Me.LabelTitulo.Name = "LabelTitulo"
        Me.LabelTitulo.Text = "COBROS"
        '
        'LabelTextoTotal
        '
        Me.LabelTextoTotal.AutoSize = True
        Me.LabelTextoTotal.Location = New System.Drawing.Point(262, 16)
        Me.LabelTextoTotal.Name = "LabelTextoTotal"
        Me.LabelTextoTotal.Text = "TOTAL"
        '
        'LabelTotal
        '
        Me.LabelTotal.BackColor = System.Drawing.Color.White
        Me.LabelTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTotal.Location = New System.Drawing.Point(310, 9)
        Me.LabelTotal.Name = "LabelTotal"
        Me.LabelTotal.Tag = "0"
        Me.LabelTotal.Size = New System.Drawing.Size(110, 26)
        Me.LabelTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTextoPendiente
        '
        Me.LabelTextoPendiente.AutoSize = True
        Me.LabelTextoPendiente.Location = New System.Drawing.Point(440, 16)
        Me.LabelTextoPendiente.Name = "LabelTextoPendiente"
        Me.LabelTextoPendiente.Text = "PENDIENTE"
        '
        'LabelPendiente
        '
        Me.LabelPendiente.BackColor = System.Drawing.Color.White
        Me.LabelPendiente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPendiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPendiente.Location = New System.Drawing.Point(518, 9)
        Me.LabelPendiente.Name = "LabelPendiente"
        Me.LabelPendiente.Tag = "0"
        Me.LabelPendiente.Size = New System.Drawing.Size(110, 26)
        Me.LabelPendiente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DgvMovimientos
        '
        Me.DgvMovimientos.AllowUserToAddRows = False
        Me.DgvMovimientos.AllowUserToDeleteRows = False
        Me.DgvMovimientos.BackgroundColor = System.Drawing.Color.White
        Me.DgvMovimientos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvMovimientos.Location = New System.Drawing.Point(12, 45)
        Me.DgvMovimientos.MultiSelect = False
        Me.DgvMovimientos.Name = "DgvMovimientos"
        Me.DgvMovimientos.ReadOnly = True
        Me.DgvMovimientos.RowHeadersVisible = False
        Me.DgvMovimientos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvMovimientos.Size = New System.Drawing.Size(616, 250)
        Me.DgvMovimientos.TabIndex = 0
        '
        'ButtonBorrar
        '
        Me.ButtonBorrar.Location = New System.Drawing.Point(12, 301)
        Me.ButtonBorrar.Name = "ButtonBorrar"
        Me.ButtonBorrar.Size = New System.Drawing.Size(160, 35)
        Me.ButtonBorrar.TabIndex = 1
        Me.ButtonBorrar.Text = "BORRAR ASIENTO"
        Me.ButtonBorrar.UseVisualStyleBackColor = True
        '
        'PanelNuevo
        '
        Me.PanelNuevo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelNuevo.Controls.Add(Me.LabelForma)
        Me.PanelNuevo.Controls.Add(Me.ComboBoxForma)
        Me.PanelNuevo.Controls.Add(Me.LabelImporte)
        Me.PanelNuevo.Controls.Add(Me.TextBoxImporte)
        Me.PanelNuevo.Controls.Add(Me.LabelNotas)
        Me.PanelNuevo.Controls.Add(Me.TextBoxNotas)
        Me.PanelNuevo.Controls.Add(Me.ButtonAnotar)
        Me.PanelNuevo.Location = New System.Drawing.Point(12, 345)
        Me.PanelNuevo.Name = "PanelNuevo"
        Me.PanelNuevo.Size = New System.Drawing.Size(616, 78)
        Me.PanelNuevo.TabIndex = 2
        '
        'LabelForma
        '
        Me.LabelForma.AutoSize = True
        Me.LabelForma.Location = New System.Drawing.Point(6, 8)
        Me.LabelForma.Name = "LabelForma"
        Me.LabelForma.Text = "FORMA"
        '
        'ComboBoxForma
        '
        Me.ComboBoxForma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxForma.Location = New System.Drawing.Point(6, 28)
        Me.ComboBoxForma.Name = "ComboBoxForma"
        Me.ComboBoxForma.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxForma.TabIndex = 0
        '
        'LabelImporte
        '
        Me.LabelImporte.AutoSize = True
        Me.LabelImporte.Location = New System.Drawing.Point(175, 8)
        Me.LabelImporte.Name = "LabelImporte"
        Me.LabelImporte.Text = "IMPORTE"
        '
        'TextBoxImporte
        '
        Me.TextBoxImporte.Location = New System.Drawing.Point(175, 28)
        Me.TextBoxImporte.Name = "TextBoxImporte"
        Me.TextBoxImporte.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxImporte.TabIndex = 1
        Me.TextBoxImporte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelNotas
        '
        Me.LabelNotas.AutoSize = True
        Me.LabelNotas.Location = New System.Drawing.Point(285, 8)
        Me.LabelNotas.Name = "LabelNotas"
        Me.LabelNotas.Text = "NOTAS"
        '
        'TextBoxNotas
        '
        Me.TextBoxNotas.Location = New System.Drawing.Point(285, 28)
        Me.TextBoxNotas.MaxLength = 255
        Me.TextBoxNotas.Name = "TextBoxNotas"
        Me.TextBoxNotas.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxNotas.TabIndex = 2
        '
        'ButtonAnotar
        '
        Me.ButtonAnotar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ButtonAnotar.Location = New System.Drawing.Point(495, 10)
        Me.ButtonAnotar.Name = "ButtonAnotar"
        Me.ButtonAnotar.Size = New System.Drawing.Size(112, 55)
        Me.ButtonAnotar.TabIndex = 3
        Me.ButtonAnotar.Text = "ANOTAR"
        Me.ButtonAnotar.UseVisualStyleBackColor = True
        '
        'ButtonCerrar
        '
        Me.ButtonCerrar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCerrar.Location = New System.Drawing.Point(508, 432)
        Me.ButtonCerrar.Name = "ButtonCerrar"
        Me.ButtonCerrar.Size = New System.Drawing.Size(120, 35)
        Me.ButtonCerrar.TabIndex = 3
        Me.ButtonCerrar.Text = "CERRAR"
        Me.ButtonCerrar.UseVisualStyleBackColor = True
        '
        'LabelMensajin
        '
        Me.LabelMensajin.BackColor = System.Drawing.Color.Black
        Me.LabelMensajin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelMensajin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelMensajin.ForeColor = System.Drawing.Color.White
        Me.LabelMensajin.Name = "LabelMensajin"
        Me.LabelMensajin.Tag = "0"
        Me.LabelMensajin.Size = New System.Drawing.Size(640, 26)
        Me.LabelMensajin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelMensajin.Visible = False
        '
        'TimerMensajin
        '
        Me.TimerMensajin.Interval = 10000
        '
        'FormCobrosPagos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCerrar
        Me.ClientSize = New System.Drawing.Size(640, 500)
        Me.Controls.Add(Me.LabelTitulo)
        Me.Controls.Add(Me.LabelTextoTotal)
        Me.Controls.Add(Me.LabelTotal)
        Me.Controls.Add(Me.LabelTextoPendiente)
        Me.Controls.Add(Me.LabelPendiente)
        Me.Controls.Add(Me.DgvMovimientos)
        Me.Controls.Add(Me.ButtonBorrar)
        Me.Controls.Add(Me.PanelNuevo)
        Me.Controls.Add(Me.ButtonCerrar)
        Me.Controls.Add(Me.LabelMensajin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCobrosPagos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cobros del documento"
        CType(Me.DgvMovimientos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelNuevo.ResumeLayout(False)
        Me.PanelNuevo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelTitulo As System.Windows.Forms.Label
    Friend WithEvents LabelTextoTotal As System.Windows.Forms.Label
    Friend WithEvents LabelTotal As System.Windows.Forms.Label
    Friend WithEvents LabelTextoPendiente As System.Windows.Forms.Label
    Friend WithEvents LabelPendiente As System.Windows.Forms.Label
    Friend WithEvents DgvMovimientos As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonBorrar As System.Windows.Forms.Button
    Friend WithEvents PanelNuevo As System.Windows.Forms.Panel
    Friend WithEvents LabelForma As System.Windows.Forms.Label
    Friend WithEvents ComboBoxForma As System.Windows.Forms.ComboBox
    Friend WithEvents LabelImporte As System.Windows.Forms.Label
    Friend WithEvents TextBoxImporte As System.Windows.Forms.TextBox
    Friend WithEvents LabelNotas As System.Windows.Forms.Label
    Friend WithEvents TextBoxNotas As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAnotar As System.Windows.Forms.Button
    Friend WithEvents ButtonCerrar As System.Windows.Forms.Button
    Friend WithEvents LabelMensajin As System.Windows.Forms.Label
    Friend WithEvents TimerMensajin As System.Windows.Forms.Timer
End Class
