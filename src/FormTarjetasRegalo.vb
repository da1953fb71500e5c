''' <summary>
''' Shows the rows returned by `cAsociada.ObtenerTarjetasActivas` in a grid. On load it moves the
''' form to the top-left corner and sizes its height to fit inside `FormMain`. It then binds the
''' data and formats the grid once. `Mensajin` and `PararMensajin` manage a status label that a
''' timer tick or a click hides.
''' </summary>
Public Class FormTarjetasRegalo
    Private ReadOnly cAsociada As New ClassTarjetaRegalo
    Private gridFormateada As Boolean = False

    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)

        ' Restarting the timer gives each new message its full display time.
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

    Private Sub FormTarjetasRegalo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        Me.Location = New Point(0, 0)
        ' Height is the main form's client height minus its tool, menu and status strips and two
        ' 3D borders. For example, 800 − 25 − 24 − 22 − 2×2 = 725.
        Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - FormMain.StatusStrip1.Height - _
                    (SystemInformation.Border3DSize.Height * 2)

        ' `CargarDatos` always returns `True`, so formatting runs on every load.
        If CargarDatos() Then
            If Not gridFormateada Then
                FormatearGrid()
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Function CargarDatos() As Boolean

        Dgv.DataSource = cAsociada.ObtenerTarjetasActivas

        Return True

    End Function

    Private Sub FormatearGrid()

        ' Column lookups by name require the bound data to expose these column names.
        Dgv.Columns("Id").Visible = False
        Dgv.Columns("IdCliente").Visible = False
        Dgv.Columns("IdFactura").Visible = False
        Dgv.Columns("Vencimiento").Visible = False

        Dgv.Columns("Alta").Width = 70
        Dgv.Columns("Beneficiario").Width = 200
        Dgv.Columns("Comprador").Width = 200
        Dgv.Columns("Importe").Width = 60
        Dgv.Columns("Saldo").Width = 60

        Dgv.Columns("Importe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Dgv.Columns("Saldo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' `N2` shows two decimals with the current culture's separators; for example, 1234.5 shows
        ' as 1,234.50 in en-US.
        Dgv.Columns("Importe").DefaultCellStyle.Format = "N2"
        Dgv.Columns("Saldo").DefaultCellStyle.Format = "N2"

        gridFormateada = True

    End Sub

End Class
