<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAcercaDe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAcercaDe))
        Me.LabelDesarrolloDe = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LabVer = New System.Windows.Forms.Label()
        Me.LabRegistro = New System.Windows.Forms.Label()
        Me.LinManual = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.LabeIdUltimoScript = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelDesarrolloDe
        '
        Me.LabelDesarrolloDe.AutoSize = True
        Me.LabelDesarrolloDe.Location = New System.Drawing.Point(82, 142)
        Me.LabelDesarrolloDe.Name = "LabelDesarrolloDe"
        Me.LabelDesarrolloDe.Size = New System.Drawing.Size(110, 16)
        Me.LabelDesarrolloDe.TabIndex = 3
        Me.LabelDesarrolloDe.Text = "Desarrollado por"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(11, 239)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(128, 20)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.google.es"
        '
        'LabVer
        '
        Me.LabVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabVer.ForeColor = System.Drawing.Color.Gray
        Me.LabVer.Location = New System.Drawing.Point(285, 9)
        Me.LabVer.Name = "LabVer"
        Me.LabVer.Size = New System.Drawing.Size(214, 21)
        Me.LabVer.TabIndex = 7
        Me.LabVer.Text = "version"
        Me.LabVer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabRegistro
        '
        Me.LabRegistro.AutoSize = True
        Me.LabRegistro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabRegistro.ForeColor = System.Drawing.Color.Blue
        Me.LabRegistro.Location = New System.Drawing.Point(12, 343)
        Me.LabRegistro.Name = "LabRegistro"
        Me.LabRegistro.Size = New System.Drawing.Size(193, 20)
        Me.LabRegistro.TabIndex = 8
        Me.LabRegistro.Text = "Aplicación NO activada"
        '
        'LinManual
        '
        Me.LinManual.AutoSize = True
        Me.LinManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinManual.Location = New System.Drawing.Point(344, 239)
        Me.LinManual.Name = "LinManual"
        Me.LinManual.Size = New System.Drawing.Size(156, 20)
        Me.LinManual.TabIndex = 16
        Me.LinManual.TabStop = True
        Me.LinManual.Text = "Manual de usuario"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 20)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Gestión comercial"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(305, 55)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "BrinoLix"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Image = Global.BrinoLix.My.Resources.Resources.logo_lanletec
        Me.PictureBox1.Location = New System.Drawing.Point(209, 127)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(199, 50)
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        '
        'BtnAceptar
        '
        Me.BtnAceptar.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BtnAceptar.Image = CType(resources.GetObject("BtnAceptar.Image"), System.Drawing.Image)
        Me.BtnAceptar.Location = New System.Drawing.Point(399, 332)
        Me.BtnAceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(100, 42)
        Me.BtnAceptar.TabIndex = 4
        Me.BtnAceptar.TabStop = False
        Me.BtnAceptar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnAceptar.UseVisualStyleBackColor = False
        '
        'LabeIdUltimoScript
        '
        Me.LabeIdUltimoScript.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabeIdUltimoScript.ForeColor = System.Drawing.Color.Gray
        Me.LabeIdUltimoScript.Location = New System.Drawing.Point(348, 30)
        Me.LabeIdUltimoScript.Name = "LabeIdUltimoScript"
        Me.LabeIdUltimoScript.Size = New System.Drawing.Size(152, 21)
        Me.LabeIdUltimoScript.TabIndex = 20
        Me.LabeIdUltimoScript.Text = "Último script BD"
        Me.LabeIdUltimoScript.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormAcercaDe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(512, 382)
        Me.Controls.Add(Me.LabeIdUltimoScript)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LinManual)
        Me.Controls.Add(Me.LabRegistro)
        Me.Controls.Add(Me.LabVer)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.LabelDesarrolloDe)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormAcercaDe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acerca de..."
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDesarrolloDe As  Label
    Friend WithEvents BtnAceptar As  Button
    Friend WithEvents LinkLabel1 As  LinkLabel
    Friend WithEvents LabVer As  Label
    Friend WithEvents LabRegistro As  Label
    Friend WithEvents LinManual As  LinkLabel
    Friend WithEvents Label1 As  Label
    Friend WithEvents Label3 As  Label
    Friend WithEvents PictureBox1 As  PictureBox
    Friend WithEvents LabeIdUltimoScript As  Label
End Class
