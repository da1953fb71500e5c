<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCarga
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
        Me.LabelCargando = New System.Windows.Forms.Label()
        Me.ProgressBarCarga = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LabelCargando
        '
        Me.LabelCargando.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelCargando.Location = New System.Drawing.Point(12, 15)
        Me.LabelCargando.Name = "LabelCargando"
        Me.LabelCargando.Size = New System.Drawing.Size(376, 25)
        Me.LabelCargando.TabIndex = 0
        Me.LabelCargando.Text = "Cargando BrinoLix..."
        Me.LabelCargando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBarCarga
        '
        Me.ProgressBarCarga.Location = New System.Drawing.Point(12, 50)
        Me.ProgressBarCarga.Name = "ProgressBarCarga"
        Me.ProgressBarCarga.Size = New System.Drawing.Size(376, 20)
        Me.ProgressBarCarga.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarCarga.TabIndex = 1
        '
        'FormCarga
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 85)
        Me.Controls.Add(Me.LabelCargando)
        Me.Controls.Add(Me.ProgressBarCarga)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormCarga"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormCarga"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelCargando As System.Windows.Forms.Label
    Friend WithEvents ProgressBarCarga As System.Windows.Forms.ProgressBar
End Class
