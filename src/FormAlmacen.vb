Public Class FormAlmacen


    ''' <summary>
    ''' Esta propiedad estará en TRUE cuando el formulario sea llamado desde otro,
    ''' y su objetivo sea capturar un registro.
    ''' </summary>
    Public modoCaptura As Boolean = False


    Private _RegistroSeleccionado As DataGridViewRow = Nothing
    ''' <summary>
    ''' Set only by Capturar, just before the form closes.
    ''' </summary>
    Property RegistroSeleccionado() As DataGridViewRow
        Get
            Return _RegistroSeleccionado
        End Get
        Set(ByVal value As DataGridViewRow)
            _RegistroSeleccionado = value
        End Set
    End Property


    Public cadenaBusqueda As String = ""
    ''' <summary>
    ''' Only "VENTAS" and "COMPRAS" are tested. "VENTAS" shows PVP1 in the grid and any other value
    ''' shows PC. Only "COMPRAS" refuses items with Tipo above 0.
    ''' </summary>
    Public quienLlama As String = "" '// Puede ser COMPRAS, VENTAS, ...


    ''' <summary>
    ''' Filled by Capturar from TextBoxCantidad.
    ''' </summary>
    Public cantidad As Integer = 1


    '// Indica si ya sa ha formateado la grid al mostrar los datos
    Private gridFormateada As Boolean = False


    '// Creamos la clase para el manejo de la BD.
    Private cDatos As ClassBD = Nothing


    '// Contendrá el comando a ejecutar.
    Private comandoSQL As String = ""


    '// Contendrá una lista con los parámetros a añadir al comando SQL.
    Private listaParametros As Dictionary(Of String, Object) = Nothing


    '// Esta tabla mantendrá el resultado de la consulta al origen de datos.
    Private tRegistros As DataTable = Nothing


    '// Contendrá la lista de campos a leer de la tabla.
    Private campos As String = "*"


    Private dicSubfamilias As Dictionary(Of Integer, String) = Nothing


    ''' <summary>
    ''' Milliseconds a message stays visible.
    ''' </summary>
    Private intervaloMensajin As Integer = 3000


    ''' <summary>
    ''' Muestra un mensaje en pantalla durante unos segundos.
    ''' </summary>
    ''' <param name="Mensaje">Mensaje a mostrar</param>
    ''' <param name="Color">Si es true se muestra en ROJO y en VERDE si es false.</param>
    Public Sub Mensajin(ByVal Mensaje As String, Optional Color As Boolean = True)
        ' Stopping the timer first restarts the countdown, so a new message gets the full interval
        ' even when another is showing.
        TimerMensajin.Enabled = False
        LabelMensajin.Text = Mensaje
        If Color Then
            LabelMensajin.ForeColor = Drawing.Color.Red
        Else
            LabelMensajin.ForeColor = Drawing.Color.GreenYellow
        End If
        LabelMensajin.BringToFront()
        LabelMensajin.Visible = True
        ' Each message uses intervaloMensajin, 3000 ms, not the designer's 10000.
        TimerMensajin.Interval = intervaloMensajin
        TimerMensajin.Enabled = True
    End Sub
    Private Sub PararMensajin()
        TimerMensajin.Enabled = False
        LabelMensajin.Text = ""
        LabelMensajin.Visible = False
    End Sub
    Private Sub TimerMensajin_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMensajin.Tick
        PararMensajin()
    End Sub
    Private Sub LabelMensajin_Click(sender As Object, e As EventArgs) Handles LabelMensajin.Click
        PararMensajin()
    End Sub


    ''' <summary>
    ''' Actualiza los registros del formulario.
    ''' </summary>
    Public Sub ActualizarDatos()
        ' Reruns the last query built by CargarRegistros with the same parameters. It does not
        ' read the search box or the combos again.
        ObtenerRegistros()
    End Sub


    ''' <summary>
    ''' Al cargar el formulario
    ''' </summary>
    Private Sub FormAlmacen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim item As KeyValuePair(Of Integer, String)

        '// Cambiamos el color del fondo del formulario
        Me.BackColor = My.Settings.ColorFormPrincipal
        ' Me.Controls only holds direct children. PanelBusqueda and PanelFamilia sit inside
        ' PanelUp, so each panel needs its own loop.
        For Each ctrlPadre As Control In Me.Controls
            If TypeOf ctrlPadre Is Label Then
                ctrlPadre.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctrlPadre As Control In Me.PanelUp.Controls
            If TypeOf ctrlPadre Is Label Or TypeOf ctrlPadre Is RadioButton Then
                ctrlPadre.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctrlPadre As Control In Me.PanelDown.Controls
            If TypeOf ctrlPadre Is Label Then
                ctrlPadre.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctrlPadre As Control In Me.PanelFamilia.Controls
            If TypeOf ctrlPadre Is Label Then
                ctrlPadre.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next
        For Each ctrlPadre As Control In Me.PanelBusqueda.Controls
            If TypeOf ctrlPadre Is Label Or TypeOf ctrlPadre Is RadioButton Or TypeOf ctrlPadre Is CheckBox Then
                ctrlPadre.ForeColor = My.Settings.ColorLabelPrincipal
            End If
        Next


        '// Posicionamos el formulario de forma que ocupe todo el área del padre
        Me.Location = New Point(0, 0)


        '// Creamos una nueva instancia de la clase para el manejo de base de datos.
        cDatos = New ClassBD


        ' These texts are matched literally in ComboBoxFiltro_SelectionChangeCommitted and
        ' IniciarBusqueda; a change here must be repeated there.
        ComboBoxFiltro.Items.Add("Descripción")
        ComboBoxFiltro.Items.Add("ID")
        ComboBoxFiltro.Items.Add("Código")
        ComboBoxFiltro.Items.Add("Similares")
        ComboBoxFiltro.Items.Add("Familia")
        ComboBoxFiltro.Items.Add("Todos")
        ComboBoxFiltro.SelectedIndex = 0


        '// Creamos el listado de familias
        ComboBoxFamilias.DataSource = New BindingSource(dicFamilias, Nothing)
        ComboBoxFamilias.DisplayMember = "Value"
        ComboBoxFamilias.ValueMember = "Key"
        ' Families must be bound before CargaDiccionarioSubfamilias, which reads SelectedItem of
        ' this combo.
        ComboBoxFamilias.SelectedValue = 1


        '// Creamos el listado de subfamilias de la primera familia (si hubiera)
        CargaDiccionarioSubfamilias()


        '// Desactivamos por defecto
        ButtonCaptura.Visible = False
        LabelCantidad.Visible = False
        TextBoxCantidad.Visible = False


        ' modoCaptura, quienLlama and cadenaBusqueda are read here and in FormateaGrid, so they
        ' must be set before the form is loaded.
        If modoCaptura Then
            '// Activamos los botones que nos van a hacer falta.
            ButtonCaptura.Visible = True
            LabelCantidad.Visible = True
            TextBoxCantidad.Visible = True
            CheckBoxBaja.Visible = False
            ButtonImprimir.Visible = False

        Else
            '// Damos la altura al formulario como para que no nos salga el scroll vertical
            Me.Height = FormMain.ClientSize.Height - FormMain.ToolStrip1.Height - FormMain.MenuStrip1.Height - FormMain.StatusStrip1.Height - SystemInformation.Border3DSize.Height * 2

        End If

        '// Podemos llamar al formulario desde otra parte con un filtro
        If Not String.IsNullOrEmpty(cadenaBusqueda) Then

            If Not String.IsNullOrEmpty(cadenaBusqueda) Then
                '// Hemos utilizado el formulario en modo captura, así que escribimos en el cuadro de búsqueda
                '// lo que en principio se ha solicitado.
                TextBoxCadenaBuscar.Text = cadenaBusqueda
                ' This path does not go through IniciarBusqueda, so the 3-character minimum and
                ' the removal of % do not apply to cadenaBusqueda.
                CargarRegistros("Descripcion", cadenaBusqueda)

            Else
                '// Mostramos los ultimos 1000
                If CargarRegistros("ULTIMOS", Nothing) Then
                    Mensajin("MOSTRANDO ÚLTIMOS REGISTROS AÑADIDOS...", False)
                End If

            End If

        Else
            '// NO se ha iniciado con un filtro de búsqueda.

            '// Mostramos los ultimos 1000
            If CargarRegistros("ULTIMOS", Nothing) Then
                Mensajin("MOSTRANDO ÚLTIMOS REGISTROS AÑADIDOS...", False)
            End If

        End If

        '// Añadimos la opción de mostrar todos los almacenes
        item = New KeyValuePair(Of Integer, String)(0, "TODOS")
        ' Key 0 is read by CargarRegistros as all warehouses.
        ComboBoxAlmacenes.Items.Add(item)

        For Each fila As DataRow In DScomun.Tables("ALMACENES").Rows
            item = New KeyValuePair(Of Integer, String)(CType(fila("Id"), Integer), CStr(fila("Descripcion")))
            ComboBoxAlmacenes.Items.Add(item)
        Next
        ComboBoxAlmacenes.DisplayMember = "Value"
        ComboBoxAlmacenes.ValueMember = "Key"
        ComboBoxAlmacenes.SelectedIndex = 0


        ' // Posicinamos el Panel de la familia y subfamilia solapando el de búsqueda
        PanelFamilia.Left = PanelBusqueda.Left
        PanelFamilia.Top = PanelBusqueda.Top

    End Sub


    Private Sub CajaTextoObtieneFoco(sender As Object, e As EventArgs) Handles TextBoxCadenaBuscar.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub
    Private Sub CajaTextoPierdeFoco(sender As Object, e As EventArgs) Handles TextBoxCadenaBuscar.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub


    ''' <summary>
    ''' Iniciamos la carga de datos con los parámetros indicados.
    ''' También podemos llama a la función solo pasándole el filtro actual, es decir
    ''' cadenaBuscar = Nothing;
    ''' </summary>
    ''' <param name="filtro">Tipo de filtro a aplicar a los datos.</param>
    ''' <param name="cadenaBuscar">La cadena a buscar</param>
    Private Function CargarRegistros(ByVal filtro As String, ByVal cadenaBuscar As String) As Boolean
        Dim estado As Boolean = False

        Try
            '// Rellenamos la lista de parámetros que se utilizarán en el comando SQL.
            Dim almacen As KeyValuePair(Of Integer, String) = CType(ComboBoxAlmacenes.SelectedItem, KeyValuePair(Of Integer, String))

            '// Creamos el diccionario donde guardaremos los parámetros.
            listaParametros = New Dictionary(Of String, Object)

            '// Contiene el comando a ejecutar
            comandoSQL = String.Format("SELECT {0} FROM V_ALMACEN WHERE (Id>@pEmpieza)", campos)
            listaParametros.Add("@pEmpieza", 10)


            ' // Filtramos el almacen que nos interese
            '// Si es cero, estamos interesado en mostrar todos los almacenes.
            If almacen.Key > 0 Then
                comandoSQL &= " AND (IdAlmacen=@pIdAlmacen)"
                listaParametros.Add("@pIdAlmacen", almacen.Key)
            End If


            '// Estado de existencia
            If CheckBoxBaja.Checked Then
                ' When checked, only rows with Obsoleto true are returned; unchecked adds no
                ' condition on Obsoleto.
                comandoSQL &= " AND (Obsoleto=@pObsoleto)"
                listaParametros.Add("@pObsoleto", True)
            Else
                '// No nos interesa mostrar las bajas
            End If


            ' The keys here are not the combo texts: "Descripcion" and "Codigo" carry no accent
            ' and "Id" is not upper case, so IniciarBusqueda translates them. A key not listed
            ' adds no further condition and the query still runs.
            Select Case filtro

                Case "Todos"
                    comandoSQL &= " ORDER BY Id DESC"

                Case "ULTIMOS"
                    ' Mid drops the first 7 characters, "SELECT ", so TOP 1000 can be inserted
                    ' while every condition added so far stays. With all warehouses and no
                    ' obsolete filter the result is "SELECT TOP 1000 * FROM V_ALMACEN WHERE
                    ' (Id>@pEmpieza) ORDER BY Id DESC". This only works while the command starts
                    ' with "SELECT ".
                    comandoSQL = String.Format("SELECT TOP 1000 {0} {1}", Mid(comandoSQL, 8), "ORDER BY Id DESC")

                Case "Id"
                    comandoSQL &= " AND (Id=@pId)"
                    listaParametros.Add("@pId", cadenaBuscar)

                Case "Codigo"
                    comandoSQL &= " AND (Codigo=@pCodigo)"
                    listaParametros.Add("@pCodigo", cadenaBuscar)

                Case "Descripcion", "Similares"
                    '// Comprobamos si la búsqueda tiene que empezar por el filtro o simplemente contener dicha cadena.
                    comandoSQL &= String.Format(" AND ({0} LIKE @pDescripcion)", filtro)

                    If RadioButtonEmpieza.Checked Then
                        '// Iniciamos la búsqueda de la cadena
                        listaParametros.Add("@pDescripcion", String.Format("{0}%", cadenaBuscar))
                    Else
                        '// El texto debe extarse en algun punto de la cadena
                        listaParametros.Add("@pDescripcion", String.Format("%{0}%", cadenaBuscar))
                    End If

                Case "Familia"
                    '// Cargamos la familia seleccionada en el combo
                    Dim familia As KeyValuePair(Of Integer, String) = CType(ComboBoxFamilias.SelectedItem, KeyValuePair(Of Integer, String))

                    '// Cargamos la subfamilia seleccionada en el combo
                    Dim subfamilia As KeyValuePair(Of Integer, String) = CType(ComboBoxSubFamilias.SelectedItem, KeyValuePair(Of Integer, String))
                    ' Key 0 is the "TODAS" entry added by CargaDiccionarioSubfamilias.
                    If subfamilia.Key = 0 Then
                        '// si IDSubFamiliaBuscar es 0, estamos buscando todas las subfamilias
                        comandoSQL &= " AND (IdFamilia=@pIdFamilia)"
                        listaParametros.Add("@pIdFamilia", familia.Key)
                    Else
                        comandoSQL &= " AND (IdFamilia=@pIdFamilia) AND (IdSubFamilia=@pIdSubFamilia)"
                        listaParametros.Add("@pIdFamilia", familia.Key)
                        listaParametros.Add("@pIdSubFamilia", subfamilia.Key)
                    End If

            End Select

            '// Obtenemos los datos
            estado = ObtenerRegistros()

        Catch ex As Exception
            ' Any error while building or running the query ends here and the method returns
            ' False.
            Mensajin("ERROR CARGA REGISTROS", True)
            SalvarError("FormAlmacen->CargarRegistros" & vbNewLine & ex.Message)
        End Try


        Return estado

    End Function


    ''' <summary>
    '''     Descripción:
    '''     Carga los datos del comando SQL en la DataGridView.
    '''     Parámetros de entrada:
    '''         No utiliza
    '''     Retorno:
    '''         True si lo hace satifactoriamente, false en caso contrario.
    ''' </summary>
    Private Function ObtenerRegistros() As Boolean
        Dim estado As Boolean = False


        '// Cargamos el comando SQL a ejecutar.
        cDatos.comandoSql = comandoSQL


        '// Creamos la lista de parámetros y la cargamos
        '// Vaciamos la colección de parámetros y la volvemos a cargar
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros = listaParametros


        '// Creamos la tabla que contendrá los datos
        tRegistros = New DataTable


        '// Ejecutamos la consulta
        tRegistros = cDatos.EjecutarConsulta("", "", False, "")


        '// Comprobamos si hay datos en la tabla
        Using tRegistros
            ' A Nothing result counts as failure and the method returns False. Zero rows is still
            ' a success.
            If tRegistros IsNot Nothing Then
                estado = True
                Dgv.DataSource = tRegistros


                If tRegistros.Rows.Count = 0 Then
                    Mensajin("NO SE HAN ENCONTRADO REGISTROS", False)
                End If
                LabelNumRegistros.Text = "Nº Registros: " & tRegistros.Rows.Count.ToString


                ' The grid is formatted only once, using the quienLlama value at that moment.
                ' Every column named in FormateaGrid must exist in the result of V_ALMACEN.
                If Not gridFormateada Then
                    FormateaGrid()
                End If
            Else
                LabelNumRegistros.Text = "Nº Registros: 0"
                Mensajin("NO SE HAN ENCONTRADO REGISTROS", False)
            End If
        End Using


        Return estado

    End Function


    ''' <summary>
    ''' Formatea los anchos de columna y demás valores de la DataGridView.
    ''' </summary>
    Private Sub FormateaGrid()
        Dgv.Columns("IdAlmacen").Visible = False
        Dgv.Columns("IdFamilia").Visible = False
        Dgv.Columns("IdSubfamilia").Visible = False
        Dgv.Columns("PVP2").Visible = False
        Dgv.Columns("PVP3").Visible = False
        Dgv.Columns("PVP4").Visible = False
        Dgv.Columns("IgicVenta").Visible = False
        Dgv.Columns("IgicCompra").Visible = False
        Dgv.Columns("Tipo").Visible = False
        ' Format "c" shows the price as currency of the current culture.
        If Me.quienLlama = "VENTAS" Then
            Dgv.Columns("PC").Visible = False
            Dgv.Columns("PVP1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Dgv.Columns("PVP1").DefaultCellStyle.Format = "c"
        Else
            Dgv.Columns("PVP1").Visible = False
            Dgv.Columns("PC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Dgv.Columns("PC").DefaultCellStyle.Format = "c"
        End If

        Dgv.Columns("Obsoleto").Visible = False
        Dgv.Columns("Similares").Visible = False
        Dgv.Columns("StockMinimo").Visible = False
        Dgv.Columns("ControlStock").Visible = False
        Dgv.Columns("Descripcion").Width = 200
        Dgv.Columns("Stock").Width = 75

        Dgv.Columns("Id").HeaderText = "ID"

        Dgv.Columns("Stock").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Me.gridFormateada = True

    End Sub


    ''' <summary>
    ''' Carga el combo de subfamilias con la familia filtrada actual.
    ''' </summary>
    Private Sub CargaDiccionarioSubfamilias()
        Dim familia As KeyValuePair(Of Integer, String)

        Me.Cursor = Cursors.WaitCursor

        Try
            '// Fila, subfila y registro (DataRow) de la familia seleccionada
            familia = CType(ComboBoxFamilias.SelectedItem, KeyValuePair(Of Integer, String))


            '/ Creamos el diccionario de subfamilias
            Me.dicSubfamilias = New Dictionary(Of Integer, String)
            ' The filter is built from the integer key, e.g. family 5 gives "IdFamilia=5".
            Dim filasSubFamilia() As DataRow = DScomun.Tables("SUBFAMILIAS").Select(String.Format("IdFamilia={0}", familia.Key))


            ' Key 0 is the "TODAS" entry that CargarRegistros reads as all subfamilies. A
            ' subfamily with Id 0 or a repeated Id makes Add throw; the combo then keeps its
            ' previous list.
            dicSubfamilias.Add(0, "TODAS")
            For Each subfila As DataRow In filasSubFamilia
                dicSubfamilias.Add(CType(subfila("Id"), Integer), CStr(subfila("Descripcion")))
            Next


            '// Añadimos el registro a la colección de Familias
            ComboBoxSubFamilias.DataSource = New BindingSource(dicSubfamilias, Nothing)
            ComboBoxSubFamilias.DisplayMember = "Value"
            ComboBoxSubFamilias.ValueMember = "Key"
            ComboBoxSubFamilias.SelectedIndex = 0


        Catch ex As Exception
            MsgBox("Se ha producido un error al cargar la lista de subfamilias.", vbCritical)
            SalvarError("FormAlmacen->CargaDiccionarioSubfamilias" & vbNewLine & ex.Message)
        End Try

        ' Runs after the Try, so the cursor is reset after an error too.
        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Al seleccionar una familia de objetos.
    ''' </summary>
    Private Sub ComboBoxFamilias_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxFamilias.SelectionChangeCommitted

        '// Cargamos las sufamilias de la familia seleccionada
        CargaDiccionarioSubfamilias()

        '// Filtramos los datos
        IniciarBusqueda()

    End Sub


    ''' <summary>
    ''' Al seleccionar una subfamilia de objetos
    ''' </summary>
    Private Sub ComboBoxSubFamilias_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxSubFamilias.SelectionChangeCommitted
        IniciarBusqueda()
    End Sub


    ''' <summary>
    ''' Al seleccionar un elemento en el combo de filtros.
    ''' </summary>
    Private Sub ComboBoxFiltro_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxFiltro.SelectionChangeCommitted
        Dim filtroActivado As String = CStr(CType(sender, ComboBox).SelectedItem)

        '// Vaciamos el cajón de texto
        TextBoxCadenaBuscar.Text = ""

        Select Case filtroActivado
            Case "Familia"
                '// Seleccionamos las familias y subfamilias a buscar
                PanelBusqueda.Visible = False
                ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the
                ' subfamilies are reloaded explicitly below.
                ComboBoxFamilias.SelectedIndex = 0

                '// Cargamos las sufamilias de la familia seleccionada por defecto (la primera)
                CargaDiccionarioSubfamilias()

                '// Filtramos los datos
                IniciarBusqueda()

                PanelFamilia.Visible = True

            ' Both panels are hidden, but CheckBoxBaja lives in PanelBusqueda and its last state
            ' still filters the query. The same holds for "Familia".
            Case "Todos"
                PanelFamilia.Visible = False
                PanelBusqueda.Visible = False
                IniciarBusqueda()

            Case Else

                '// ID y Código deben ser buscados por igualdad exacta
                If filtroActivado = "ID" Or filtroActivado = "Código" Then
                    RadioButtonEmpieza.Enabled = False
                    RadioButtonContenga.Enabled = False
                Else
                    RadioButtonEmpieza.Enabled = True
                    RadioButtonContenga.Enabled = True
                End If


                PanelFamilia.Visible = False
                PanelBusqueda.Visible = True
                TextBoxCadenaBuscar.Focus()

        End Select

    End Sub


    ''' <summary>
    ''' Evento que se produce al mostrarse el formulario.
    ''' Ponemos el foco en el cuadro de búsqueda.
    ''' </summary>
    Private Sub FormAlmacen_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TextBoxCadenaBuscar.Focus()
    End Sub


    ''' <summary>
    ''' Ponemos el foco dentro del cajón de texto
    ''' </summary>
    Private Sub SeleccionaFiltroEmpiezaContiene(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContenga.CheckedChanged, RadioButtonEmpieza.CheckedChanged
        TextBoxCadenaBuscar.Focus()
    End Sub


    ''' <summary>
    ''' Si el usuario escribe en la caja de búsqueda, al pulsar
    ''' INTRO en cuaquier momento se realiza la búsqueda
    ''' </summary>
    Private Sub TextBoxCadenaBuscar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxCadenaBuscar.KeyUp
        If e.KeyCode = Keys.Enter Then
            IniciarBusqueda()
        End If
    End Sub

    ''' <summary>
    ''' Al pulsar el botón buscar iniciamos la búsqueda
    ''' </summary>
    Private Sub ButtonBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBuscar.Click
        IniciarBusqueda()
    End Sub


    ''' <summary>
    ''' Realiza la búsqueda según los parámetros indicados.
    ''' </summary>
    Private Sub IniciarBusqueda()
        Dim CadenaBuscar As String = ""
        Dim FiltroActivado As String = ""


        '// Cargamos el si hay filtero a aplicar.
        CadenaBuscar = TextBoxCadenaBuscar.Text.Trim.Replace("%", "")
        FiltroActivado = CStr(Me.ComboBoxFiltro.SelectedItem)


        ' Texts of 1 or 2 characters are only accepted for "ID", when numeric, and for "Código".
        ' Empty text or 3 or more characters falls to the Else branch. For example "ab" with
        ' "Descripción" is refused, while "ab" with "Código" is searched.
        If (CadenaBuscar.Length > 0) And (CadenaBuscar.Length < 3) Then
            '// Para realizar una búsqueda deben escribirse un mínimo de 3 caracteres

            If FiltroActivado = "ID" Then

                '// Si se va a buscar por identificador, lógicamente solo vale escribir
                '// un valor numérico
                If Not IsNumeric(CadenaBuscar) Then
                    Mensajin("SE ESPERA UN NÚMERO", True)
                    Exit Sub
                End If

            ElseIf FiltroActivado = "Código" Then
                '// El código se busca aunque tenga menos de 3 caracteres

            Else

                Mensajin("MÍNIMO 3 CARACTERES A BUSCAR", True)
                Exit Sub

            End If

        Else
            '// Podemos realizar la búsqueda.

            If FiltroActivado = "ID" Then
                '// Buscamos por identificador de registro.
                If Not IsNumeric(CadenaBuscar) Then
                    Mensajin("SE ESPERA UN NÚMERO", True)
                    Exit Sub
                End If

            ElseIf FiltroActivado = "Familia" OrElse FiltroActivado = "Todos" Then
                '// Podemos buscar actuales o anteriores

            ElseIf CadenaBuscar.Length = 0 Then
                ' With empty text, "Descripción", "Código" and "Similares" fall back to the latest
                ' 1000 rows, still limited by warehouse and obsolete state. An empty "ID" is
                ' stopped above, since IsNumeric("") is False.
                FiltroActivado = "ULTIMOS"

            End If

        End If


        '// Buscamos los datos
        Select Case FiltroActivado

            Case "Descripción"
                CargarRegistros("Descripcion", CadenaBuscar)

            Case "ID"
                CargarRegistros("Id", CadenaBuscar)

            Case "Código"
                CargarRegistros("Codigo", CadenaBuscar)

            Case "Similares"
                CargarRegistros("Similares", CadenaBuscar)

            Case "Familia"
                CargarRegistros("Familia", CadenaBuscar)

            Case "ULTIMOS"
                CargarRegistros(FiltroActivado, CadenaBuscar)

            Case "Todos"
                CargarRegistros(FiltroActivado, CadenaBuscar)


        End Select

    End Sub


    Private Sub ButtonNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNuevo.Click
        NuevoRegistro()
    End Sub
    Private Sub NuevoRegistro()
        Dim frmNuevo As FormAlmacenFicha = Nothing

        Me.Cursor = Cursors.WaitCursor

        '// Creamos un nuevo modelo de ficha y lo mostramos centrado en el formulario padre.
        frmNuevo = New FormAlmacenFicha
        If modoCaptura Then
            ' ShowDialog keeps this capture list blocked until the record form closes. In normal
            ' mode the record form opens as an MDI child of FormMain.
            frmNuevo.ShowDialog()
            frmNuevo.Dispose()
        Else
            frmNuevo.MdiParent = FormMain
            frmNuevo.Show()
        End If

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub ButtonDetalle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDetalle.Click
        EditarRegistro()
    End Sub
    Private Sub EditarRegistro()
        Dim frmNuevo As FormAlmacenFicha = Nothing

        '// Comprobamos existe algún registro seleccionado.
        If Dgv.CurrentRow Is Nothing Then
            Mensajin("SELECCIONE REGISTRO", True)
            Exit Sub

        End If

        Me.Cursor = Cursors.WaitCursor


        '// Creamos un nuevo modelo de ficha y lo mostramos centrado en el formulario padre.
        frmNuevo = New FormAlmacenFicha


        '// Cargamos el registro seleccionado
        frmNuevo.cAlmacen.entidad.Id = CInt(Dgv.CurrentRow.Cells("Id").Value)

        If modoCaptura Then
            frmNuevo.ShowDialog()
            frmNuevo.Dispose()
        Else
            frmNuevo.MdiParent = FormMain
            frmNuevo.Show()
        End If

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub Dgv_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Dgv.CellDoubleClick
        ' Header and row-header double clicks give index -1 and are ignored.
        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            If modoCaptura Then
                '// Si el formulario está en modo captura, seleccionamos el registro que se ha pulsado 2 veces
                Capturar()

            Else
                '// Nos encontramos en modo normal, debemos editar el registro que se ha pulsado dos veces
                EditarRegistro()

            End If
        End If
    End Sub


    Private Sub ButtonCaptura_Click(sender As Object, e As EventArgs) Handles ButtonCaptura.Click
        '// Estamos en modo captura, debemos registrar el artículo seleccionado.
        Capturar()
    End Sub
    Private Sub Capturar()
        Dim grid = CType(Me.Dgv, DataGridView)

        ' TryParse leaves 0 in cantidad when it fails, so empty or non-numeric text becomes 1.
        ' Typed values such as 0 or a negative number are kept. MaxLength 5 keeps the value within
        ' Integer.
        If Not Integer.TryParse(TextBoxCantidad.Text, Me.cantidad) Then
            Me.cantidad = 1
        End If

        If grid.CurrentRow Is Nothing Then
            Mensajin("SELECCIONE REGISTRO", True)

        Else
            Select Case Me.quienLlama
                '// Solo permitimos el almacenamiento de servicios y artículos simples para
                '// compra.
                Case "COMPRAS"
                    ' With quienLlama "COMPRAS" only rows with Tipo 0 can be chosen; any other
                    ' caller skips this check.
                    If CByte(grid.CurrentRow.Cells("Tipo").Value) > 0 Then
                        Mensajin("NO PUEDE SELECCIONAR UN SERVICIO O ARTÍCULO COMPUESTO PARA UNA COMPRA", True)
                        Exit Sub
                    End If

                Case Else

            End Select
            '// Cargamos la fila a devolver
            Me.RegistroSeleccionado = grid.CurrentRow

            '// Cerramos el formulario aquí al disponer el resultado.
            Me.Close()

        End If

    End Sub


    Private Sub TextBoxCantidad_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCantidad.GotFocus
        CType(sender, TextBox).BackColor = Color.Yellow
    End Sub


    Private Sub TextBoxCantidad_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCantidad.LostFocus
        CType(sender, TextBox).BackColor = Color.White
    End Sub


    Private Sub ButtonImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImprimir.Click
        Me.Cursor = Cursors.WaitCursor

        '// Cargamos unas dimensiones de márgenes
        ClasePrintDGV.MargenIzquierdo = 20
        ClasePrintDGV.MargenSuperior = 80
        ClasePrintDGV.MargenDerecho = 40
        ClasePrintDGV.MargenInferior = 20

        '// Tamaño de fuente a utilizar
        ClasePrintDGV.TamañoFuente = 9

        ClasePrintDGV.ImprimirDataGridView(Dgv, String.Format("Almacén"), True, "")

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub ComboBoxAlmacenes_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxAlmacenes.SelectionChangeCommitted
        '// Actualizamos los registros con el criterio actual
        IniciarBusqueda()
    End Sub
End Class
