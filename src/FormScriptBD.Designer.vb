<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScriptBd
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonSeleccionarScript = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TextBoxContenidoScript = New System.Windows.Forms.TextBox()
        Me.ButtonEjecutarScript = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBoxArchivosScripts = New System.Windows.Forms.ListBox()
        Me.LabeIdUltimoScript = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Archivos de scripts seleccionados"
        '
        'ButtonSeleccionarScript
        '
        Me.ButtonSeleccionarScript.Location = New System.Drawing.Point(18, 3)
        Me.ButtonSeleccionarScript.Name = "ButtonSeleccionarScript"
        Me.ButtonSeleccionarScript.Size = New System.Drawing.Size(473, 23)
        Me.ButtonSeleccionarScript.TabIndex = 2
        Me.ButtonSeleccionarScript.Text = "Seleccionar archivos scripts"
        Me.ButtonSeleccionarScript.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Archivo de script|*.sql"
        Me.OpenFileDialog1.Multiselect = True
        '
        'TextBoxContenidoScript
        '
        Me.TextBoxContenidoScript.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxContenidoScript.Location = New System.Drawing.Point(16, 147)
        Me.TextBoxContenidoScript.Multiline = True
        Me.TextBoxContenidoScript.Name = "TextBoxContenidoScript"
        Me.TextBoxContenidoScript.Size = New System.Drawing.Size(475, 234)
        Me.TextBoxContenidoScript.TabIndex = 3
        '
        'ButtonEjecutarScript
        '
        Me.ButtonEjecutarScript.Location = New System.Drawing.Point(416, 410)
        Me.ButtonEjecutarScript.Name = "ButtonEjecutarScript"
        Me.ButtonEjecutarScript.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEjecutarScript.TabIndex = 4
        Me.ButtonEjecutarScript.Text = "Ejecutar"
        Me.ButtonEjecutarScript.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(15, 384)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(474, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Recomendación: hacer copia seguridad de la base de datos antes."
        '
        'ListBoxArchivosScripts
        '
        Me.ListBoxArchivosScripts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxArchivosScripts.FormattingEnabled = True
        Me.ListBoxArchivosScripts.Location = New System.Drawing.Point(18, 48)
        Me.ListBoxArchivosScripts.Name = "ListBoxArchivosScripts"
        Me.ListBoxArchivosScripts.Size = New System.Drawing.Size(473, 95)
        Me.ListBoxArchivosScripts.Sorted = True
        Me.ListBoxArchivosScripts.TabIndex = 6
        '
        'LabeIdUltimoScript
        '
        Me.LabeIdUltimoScript.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabeIdUltimoScript.ForeColor = System.Drawing.Color.Gray
        Me.LabeIdUltimoScript.Location = New System.Drawing.Point(12, 415)
        Me.LabeIdUltimoScript.Name = "LabeIdUltimoScript"
        Me.LabeIdUltimoScript.Size = New System.Drawing.Size(152, 21)
        Me.LabeIdUltimoScript.TabIndex = 21
        Me.LabeIdUltimoScript.Text = "Último script BD"
        Me.LabeIdUltimoScript.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormScriptBd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 445)
        Me.Controls.Add(Me.LabeIdUltimoScript)
        Me.Controls.Add(Me.ListBoxArchivosScripts)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonEjecutarScript)
        Me.Controls.Add(Me.TextBoxContenidoScript)
        Me.Controls.Add(Me.ButtonSeleccionarScript)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormScriptBd"
        Me.Text = "Ejecutar Scripts BD"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSeleccionarScript As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TextBoxContenidoScript As System.Windows.Forms.TextBox
    Friend WithEvents ButtonEjecutarScript As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListBoxArchivosScripts As System.Windows.Forms.ListBox
    Friend WithEvents LabeIdUltimoScript As System.Windows.Forms.Label
End Class
