''' <summary>
''' Consulta de bonos con unidades pendientes, como FormTarjetasRegalo.
''' </summary>
Public Class FormBonos
    ''' <summary>
    ''' This single instance supplies the list in Load.
    ''' </summary>
    Private ReadOnly cAsociada As New ClassBonos

    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        ' Disabling the timer before enabling it restarts the interval, so every message stays up
        ' a full period unless it is clicked away.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormBonos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.Location = New Point(0, 0)
        ' The height fills FormMain's client area minus its tool, menu and status strips and two
        ' 3D border heights, so the list fits below FormMain's bars.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - FormMain.StatusStrip1.Height - _
                    (SystemInformation.Border3DSize.Height * 2)

        Dgv.DataSource = cAsociada.ObtenerBonosActivos
        ' When the load fails there are no columns, so the column setup runs only when data came
        ' back.
        If Dgv.DataSource Is Nothing Then
            Mensajin("NO SE HAN PODIDO CARGAR LOS BONOS", True)
        Else
            ' The Id columns stay in the data source but are hidden from the user.
            Dgv.Columns("Id").Visible = False
            Dgv.Columns("IdCliente").Visible = False
            Dgv.Columns("IdFactura").Visible = False
            Dgv.Columns("Cliente").Width = 200
            Dgv.Columns("Concepto").Width = 200
            Dgv.Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Dgv.Columns("Importe").DefaultCellStyle.Format = "N2"
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
