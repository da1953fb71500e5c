''' <summary>
''' A settings form that shows the CONFI_HORIZONTAL table from the shared DScomun dataset in a grid,
''' lets the user edit its rows or free a station, and writes pending edits to the database on
''' closing. Load applies the colour settings, creates the ClassBD instance and binds the grid
''' through CargaDatos. If CargarHorizontal fails there, cerraVentana is set and Shown ends the
''' program. Closing is cancelled until some row is marked Servidor, and also when saving fails.
''' Mensajin shows a status label that TimerMensajin or a click on it hides.
''' </summary>
Public Class FormConfiHorizontal

    ''' <summary>
    ''' Keeps FormateaGrid to the first binding, so later reloads from ButtonLiberar skip it.
    ''' </summary>
    Private gridFormateada As Boolean = False
    Private claseBD As ClassBD = Nothing
    Private evitarEvento As Boolean
    ''' <summary>
    ''' Set by CargaDatos during Load when loading fails, and acted on in Shown.
    ''' </summary>
    Private cerraVentana As Boolean

    ''' <summary>
    ''' Color True shows red for problems, and False shows green-yellow for progress. Disabling the
    ''' timer first restarts a pending countdown, so each new message gets the full interval.
    ''' </summary>
    Public Sub Mensajin(ByVal Mensaje As String, Optional ByVal Color As Boolean = True)
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje

        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If

        LabelMensajin.Visible = True
        TimerMensajin.Enabled = True
    End Sub

    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub

    Private Sub TimerMensajin_Tick(sender As Object, e As EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub

    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub

    Private Sub FormConfiHorizontal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = My.Settings.ColorFormPrincipal

        For Each oControl As Control In Me.Controls
            If TypeOf oControl Is Label Then
                oControl.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next

        ' Places the form at the top-left corner of the screen.
        Me.Location = New System.Drawing.Point(0, 0)

        claseBD = New ClassBD

        evitarEvento = True

        CargaDatos()

        evitarEvento = False

    End Sub

    Private Sub CargaDatos()
        ' When CargarHorizontal returns False, the grid is left unbound and only the flag is set.
        If Not pConfiguracion.CargarHorizontal Then
            cerraVentana = True
            Exit Sub
        End If

        Dgv.DataSource = DScomun.Tables("CONFI_HORIZONTAL")

        If Not gridFormateada Then
            FormateaGrid()
        End If

    End Sub

    Private Sub FormateaGrid()
        ' Estacion stays as the hidden key used by ButtonLiberar, and NombrePC is read-only with a
        ' tinted background.
        Dgv.Columns("Estacion").Visible = False
        Dgv.Columns("NombrePC").ReadOnly = True
        Dgv.Columns("NombrePC").DefaultCellStyle.BackColor = Drawing.Color.LightSteelBlue
        gridFormateada = True
    End Sub

    Private Sub FormConfiHorizontal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim EncontradoServidor As Boolean = False
        For Each oFilaGrid As DataGridViewRow In Dgv.Rows
            ' Stops at the first row whose Servidor cell is True.
            If oFilaGrid.Cells("Servidor").Value Then
                EncontradoServidor = True
                Exit For
            End If
        Next

        If Not EncontradoServidor Then
            MessageBox.Show("Debe asignar el rol de servidor a uno de los equipos. Normalmente se asigna al ordenador que se usa a diario y que además puede que sea el que aloja la base de datos del programa", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            Exit Sub
        End If

        Dim cambiosHorizontal As DataTable


        ' GetChanges returns Nothing when no row was added, modified or deleted, hence the check
        ' below.
        cambiosHorizontal = DScomun.Tables("CONFI_HORIZONTAL").GetChanges

        If Not cambiosHorizontal Is Nothing Then
            If cambiosHorizontal.Rows.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor

                Mensajin("ACTUALIZANDO DATOS...", False)


                claseBD.comandoSql = String.Format("SELECT {0} FROM CONFI_HORIZONTAL", camposConfiHorizontal)

                ' Writes the dataset changes back through ClassBD, using a SELECT on the same
                ' columns.
                Dim resInsert As Boolean = claseBD.GrabaConjuntoRegistros("CONFI_HORIZONTAL", claseBD.comandoSql, Nothing, "ACTUALIZAR", True, True, False, False, "", Nothing)

                ' After a successful save the table is reloaded, and a failed reload ends the
                ' program. A failed save keeps the form open.
                If resInsert Then
                    If Not pConfiguracion.CargarHorizontal Then
                        CerrarPrograma()
                    End If
                Else
                    e.Cancel = True
                    MessageBox.Show("No se han podido guardar los cambios.", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                ' Clears the progress message whether the save succeeded or not.
                PararMensajin()

                Me.Cursor = Cursors.Default


            End If
        End If
    End Sub

    Private Sub FormConfiHorizontal_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If cerraVentana Then
            CerrarPrograma()
        End If
    End Sub

    Private Sub CerrarPrograma()
        ' After the message, End terminates the whole application at once.
        MessageBox.Show("No se han podido cargar los parámetros de los ordenadores." & vbCrLf & "El programa finalizará.", "Comprobaciones", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End
    End Sub

    Private Sub ButtonLiberar_Click(sender As Object, e As EventArgs) Handles ButtonLiberar.Click
        ' CurrentRow is Nothing when no row is selected, for example when the grid is empty.
        If Dgv.CurrentRow Is Nothing Then
            Mensajin("SELECCIONE EL REGISTRO CON EL EQUIPO A ELIMINAR")
            Exit Sub
        End If

        Dim NombrePuesto As String = Dgv.CurrentRow.Cells("NombrePC").Value
        ' puestoNombre is compared with the selected NombrePC, so a station cannot free its own
        ' row.
        If NombrePuesto = puestoNombre Then
            Mensajin("NO PUEDE ELIMINAR ESTE EQUIPO DESDE EL PROPIO EQUIPO")
            Exit Sub
        End If

        Dim Estacion As Integer = Dgv.CurrentRow.Cells("Estacion").Value

        If MessageBox.Show(String.Format("¿Desea eliminar el equipo {0}?", NombrePuesto), "Confirmar eliminación", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            ' The row is not deleted but reset. For example, station 3 keeps Estacion 3 and gets
            ' NombrePC "LIBRE", with Servidor and SesionIniciada set to False.
            claseBD.comandoSql = "UPDATE CONFI_HORIZONTAL SET NombrePC=@p1, Servidor=@p2, SesionIniciada=@p3 WHERE Estacion=@pEstacion"
            claseBD.listaParametros = New Dictionary(Of String, Object)
            claseBD.listaParametros.Add("@p1", "LIBRE")
            claseBD.listaParametros.Add("@p2", False)
            claseBD.listaParametros.Add("@p3", False)
            claseBD.listaParametros.Add("@pEstacion", Estacion)
            ' The grid is refreshed only if at least one row was updated and the reload succeeded.
            If claseBD.EjecutarComando(False, "") > 0 Then
                If pConfiguracion.CargarHorizontal Then
                    evitarEvento = True
                    CargaDatos()
                    evitarEvento = False
                End If
            End If
        End If


    End Sub
End Class
