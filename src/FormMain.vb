' Opens the clients window as an MDI child, restoring and focusing any existing child named
' "Clientes" instead of creating a second one.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Dim cargaLogoApligescan As Boolean = False

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub AccesoClientes()
        Me.Cursor = Cursors.WaitCursor
        Dim NuevaVentanaBase As Form
        For Each NuevaVentanaBase In Me.MdiChildren
            ' Matching relies on the Name assigned below, so a clients form opened without that
            ' name would not be found and reused.
            If NuevaVentanaBase.Name = "Clientes" Then
                NuevaVentanaBase.WindowState = FormWindowState.Normal
                NuevaVentanaBase.BringToFront()
                ' The wait cursor is reset before this early exit as well as at the end.
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Next
        Dim NuevaVentana As New FormClientes
        NuevaVentana.MdiParent = Me
        NuevaVentana.Name = "Clientes"
        NuevaVentana.Show()
        Me.Cursor = Cursors.Default
    End Sub
End Class
