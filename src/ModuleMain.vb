Imports System.Xml
Imports System.IO

Module ModuleMain

    '--- GESTION DOCUMENTAL --------
    Private ReadOnly unidadSistema As String = System.Environment.GetEnvironmentVariable("SystemDrive")
    Public carpetaDatos As String = String.Format("{0}\Lanletec\BrinoLix\", unidadSistema)
    Public carpetaBase As String = String.Format("{0}Base\", carpetaDatos)
    ''' <summary>
    ''' Copied from carpetaDatos when the module loads and never reassigned here. The setup file is
    ''' therefore always read and written in the default folder under SystemDrive, even after
    ''' CargarSetUpPuestoXml points carpetaDatos elsewhere.
    ''' </summary>
    Public carpetaLocal As String = carpetaDatos
    Public carpetaLanletec As String = String.Format("{0}\Lanletec\", unidadSistema)
    Public carpetaFotosArticulos As String = String.Format("{0}Imagenes\", carpetaDatos)
    '-------------------------------

    Public DScomun As DataSet = Nothing
    Public ccMain As String = ""
    Public pCredenciales As String = "Jet OLEDB:Database Password=<DB_PASSWORD>;"
    Public rutaBD As String = ""
    Public nombreBBDD As String = ""
    Public archivoSetup As String = "SetupBrinoLix.xml"
    Public nombreApp As String = "BrinoLix"

    Public miEmpresa As String = "Juan Pérez"

    Public miEmpresaLOPD As String = "Juan Pérez Gómez"
    '-------------------------------------------------------------------------------------

    ' DATOS WEB EMPRESA
    '-------------------------------------------------------------------------------------
    Public miEmpresaWeb As String = "www.empresa.example"
    Public miEmpresaCorreo As String = "info@empresa.example"
    '----------------------------------

    ' DATOS  WEB PRODUCTO
    '-------------------------------------------------------------------------------------
    Public miEmpresaUrlProyecto As String = "http://www.empresa.example/proyectos/brinolix/"
    Public miEmpresaUrlManual As String = "http://www.empresa.example/manuales/BrinoLix.%20Manual%20del%20usuario.pdf"
    '-------------------------------------------------------------------------------------

    'DATOS WEB REGISTRO
    '-------------------------------------------------------------------------------------
    Public miEmpresaUrlRegistroPrimeraVez As String = "http://www.empresa.example/gestion/registroinsertar.aspx"
    Public miEmpresaUrlActivacion As String = "http://www.empresa.example/gestion/activacion.aspx"
    Public miEmpresaUrlAlquiler As String = "http://www.empresa.example/gestion/alquiler.aspx"
    '----------------------------------

    Public pConfiguracion As ClaseSetup = Nothing           ' Esta variable contendrá la configuración de la aplicación
    Public usuarioDefecto As Integer = 1                    ' Esta variable guardará el nº del usuario por defecto
    ' para entrar al programa

    '--- Control de usuarios
    Private _LimiteUsuarios As Integer = 15          ' Nunca podrá existir más USUARIIOS que este valor

    '--- Control de ordenadores
    Private _LimiteOrdenadores As Integer = 15    ' Este valor es el máximo de ordenadores que puede abrir la APP

    '--- 02/09/2012
    '--- Usuario activo de la app 
    Public Property UsuarioApp As New ClassEntidadUsuario
    '--- 26/04/2014
    '--- Registro
    Public Property FechaHoy As DateTime = Now.ToShortDateString
    Public Property RegistradoOK As Boolean = False
    Public Property DemoDiasRestantes As Integer = 0
    Public Property DemoFinalizada As Boolean = True
    '-- Alquiler
    Public Property AlquilerEnModo As Boolean
    Public Property AlquilerFin As String = ""
    Public Property AlquilerUltimaEjecucion As String = ""
    Public Property AlquilerFechaEjecucionHoy As String = ""
    Public Property AlquilerDiasRestantes As Integer = 0
    Public Property AlquilerAlCorriente As Boolean = False
    '--- 02/09/2012
    '--- VARIABLES GLOBALES 
    '--- Descripcion del puesto que ejecuta el programa
    Public puestoId As Integer = 0
    Public puestoNombre As String = ""
    Public puestoIp As String = ""
    Public puestoIdTPV As Byte = 1
    Public puestoSoyElServidor As Boolean = False
    Public puestoImpresoraTickets As String = ""
    Public puestoImpresoraDocumentos As String = ""   '-- Necesita instancia
    Public gTPVnombre As String = "PRINCIPAL"
    Public gTPVFondo As Single = 0.0F
    Public gListaEmpresaImpresionDocumentos As SortedList
    Public dicUsuariosAcceso As Dictionary(Of Integer, String) = Nothing      '- de acceso a la aplicación
    Public dicUsuariosActivos As Dictionary(Of Integer, String) = Nothing    '- activos
    Public dicFormas As Dictionary(Of Integer, String) = Nothing
    Public dicFamilias As Dictionary(Of Integer, String) = Nothing
    Public dicAlmacenes As Dictionary(Of Integer, String) = Nothing
    Public dicTiposDocumentos As Dictionary(Of Integer, String) = Nothing
    Public lisImpuestos As List(Of Single) = Nothing
    Public gMoneda As String = ""
    Public gUsarIRPF As Boolean = False
    Public gPorIRPF As Single = 0.0
    Public gNumDecimales As Integer = 2    '- por defecto
    Public gAgruparElementosDocumento As Boolean = True   '- por defecto
    Public gBuscarPorBarra As Boolean = False   '- por defecto
    Public gExigirTitular As Boolean = False    '- por defecto

    '--- VARIABLES DE APLICACION VINCULADA 
    Public carpetaDatosAppVinculada As String = ""
    Public carpetaLocalAppVinculada As String = ""
    Public ccAppVinculada As String = ""
    Public NombreAppVinculada As String = ""
    ''' <summary>
    ''' Incremented before each startup step in Main and reported only in Main's Catch message.
    ''' </summary>
    Private controlError As Integer = 0
    '--- ESTADO DE SESION EN CURSO 22/04/2013
    Private sesionIniciada As Boolean = False

    '--- APOYO  02/09/2012
    Private cDatos As ClassBD = Nothing
    Private respVertical As String = ""
    '-- 09.11.2015 Creamos una variable global para evitar el "No hay suficientes recursos disponibles para esta operación."
    Private Fcarga As FormCarga

    Public ReadOnly nombreBaseDatosVacia As String = "BrinoLixInicial.accdb"
    Public Property UsoDeBonos As Boolean = False
    Public Property UsoDeTarjetasRegalo As Boolean = False
    Public Property MostrarMensaje As Boolean = True
    Public ReadOnly camposConfiHorizontal As String = "Estacion,NombrePC,ImpresoraDocumentos,ImpresoraTickets,ID_TPV,Servidor,SesionIniciada"

    Public ReadOnly Property LimiteUsuarios As Integer
        Get
            Return _LimiteUsuarios
        End Get
    End Property

    Public ReadOnly Property LimiteOrdenadores As Integer
        Get
            Return _LimiteOrdenadores
        End Get
    End Property

    '--- Para operaciones ---
    '--- DIC? 02/09/2012
    Public Sub Main()

        Try
            '-- 09.11.2015 Barra de progreso de carga
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            controlError += 1
            Fcarga = New FormCarga
            Fcarga.Show()
            Application.DoEvents()  '-- Iniciamos y mostramos el formulario criatura

            '---  Creamos el DS que contendra los objetos
            controlError += 1
            DScomun = New DataSet
            '---  Instanciamos Aplicacion
            cDatos = New ClassBD

            '--- Cargamos el XML del local con los datos para hacer las conexiones (constantes ccMain,rutadatos,setupGeneral)
            controlError += 1
            ' ccMain is built here, so the connection test and every later query depend on this
            ' step.
            If Not CargarSetUpPuestoXml() Then End

            '--- Probamos la conexión 
            controlError += 1
            Dim respConex As String = ""
            respConex = cDatos.ProbarConexion(ccMain)
            If respConex <> "OK" Then
                ' Any result other than "OK" ends the program. Only "FALTA MOTOR" first shows the
                ' dialog about the missing database engine.
                If respConex = "FALTA MOTOR" Then FormFaltaMotor.ShowDialog()
                End
            End If

            '--- Configuracion de la aplicacion
            controlError += 1
            pConfiguracion = New ClaseSetup

            controlError += 1
            If Not pConfiguracion.CargarVertical() Then End

            '---  Guardamos la configuracion por defecto sobre el DNI siempre obligatorio
            controlError += 1
            If Not pConfiguracion.VerticalExiste(ccMain, "DNI OBLIGATORIO", String.Empty, "BOOLEAN") Then
                pConfiguracion("DNI OBLIGATORIO", "APLICACION", "BOOLEAN", False) = 1
            End If

            ' Primera ejecución de la aplicación
            ' se comprueba is existe la base de datos
            controlError += 1
            ' Runs before Proteccion because it creates the CLAVE PRIMARIA value that the demo
            ' check reads.
            If pConfiguracion.ComprobarPrimeraEjecucion() Then PrimeraEjecucion()

            '--- Proteccion
            controlError += 1
            Proteccion()    ' Comprobamos si está regustrado o no 


            ' COMPROBACION DE LA FECHA DE USO
            ' EN ALQUILER Y PASO DE DEMO A VERSION REGISTRADA
            '--- Recuperamos las variables globales desde la su tabla
            controlError += 1
            InicializarVariablesGlobales()
            controlError += 1
            ' Se comprueba que la fecha de ejecución actual sea mayor que la úlltima fecha 
            '  de ejecución almacenada en su variable 
            ' Para su cargar licencia de alquiler requerimos sí o sí una fecha válida, por eso comprobamos 
            '  que la ultima fecha de ejecuacion exista en la base de datos 
            Dim FechaUltimaEjecucion As DateTime = Nothing      ' 22.11.2014
            ' On this path FECHA ULTIMA EJECUCION is written only when it is absent.
            FechaHoy = Now.ToShortDateString
            respVertical = pConfiguracion.Vertical("FECHA ULTIMA EJECUCION", False)
            If String.IsNullOrEmpty(respVertical) Then
                ' 19.08.2014 se guarda la fecha actual en la BBDD
                pConfiguracion("FECHA ULTIMA EJECUCION", "APLICACION", "TEXT", False) = Now.ToShortDateString
                FechaUltimaEjecucion = FechaHoy
            Else
                FechaUltimaEjecucion = CDate(respVertical)
            End If
            ' A stored last-run date later than today means the clock was set back, so the program
            ' stops before loading the workstation.
            If FechaUltimaEjecucion > FechaHoy Then
                MessageBox.Show("Compruebe si la fecha de su ordenador es correcta." & vbCrLf & "El programa finalizará.", _
                                "Comprobaciones", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            '--- Cargamos los datos del puesto en las variables session
            controlError += 1
            ' GestionaSesion finds rows of DScomun "CONFI_HORIZONTAL" with Rows.Find by station
            ' id. That table must be in the DataSet with a primary key before then, otherwise Find
            ' throws.
            pConfiguracion.CargarHorizontal()

            ' ******* 06-03-2013 definición de rol de equipo ***
            ' 06.03.2013 & 07.03.2016
            controlError += 1
            If Not CargaTPVs() Then SalirApp()

            '--- Cargamos, si no existe, el puesto actual en la tabla en la Config_Horizontal de la Base de Datos
            controlError += 1
            If Not pConfiguracion.CargarPuesto() Then
                If Not pConfiguracion.RegistrarEquipo Then
                    MsgBox("No se ha podido añadir este ordenador a la configuración horizontal. El programa finalizará.", MsgBoxStyle.Critical)
                    End
                End If
            End If

            '--- Cargamos los datos del sistema en el DS
            '-- CARGA DE TABLAS BASICAS EN EL DATASET 
            '---   22/04/2013

            '--- Señalamos en la database quién es el servidor
            '    una vez hecha la gestion de su estado de sesión
            controlError += 1
            ' Once this sets sesionIniciada, every exit should go through SalirApp. A bare End
            ' would leave this station marked as SesionIniciada in CONFI_HORIZONTAL.
            GestionaSesion()

            '--- ESPECÍFICO POR CAMBIO DE AÑO  
            ' Esto ya no se hace por haberse eliminado los contadores hace dos versiones.
            ' Se mantiene con propósito informativo
            '-- 10.01.2018 Ampliamos la información de 2 a 4 dígitos
            '-----------------------------------------------
            controlError += 1
            Dim hayCambioAnyo As Boolean = False
            respVertical = pConfiguracion.Vertical("AÑO EN CURSO FORMATO 9999", False)
            If String.IsNullOrEmpty(respVertical) Then
                pConfiguracion("AÑO EN CURSO FORMATO 9999", "APLICACION", "TEXT", False) = Now.Year.ToString
            Else
                ' This is a plain string comparison of the stored four-digit year with Now.Year.
                ' Any difference counts as a year change, including a clock set backwards.
                If respVertical <> Now.Year.ToString Then hayCambioAnyo = True
            End If
            If hayCambioAnyo Then
                ' Only the server station may reset counters. Any other station exits, so it
                ' cannot run past a year change that has not been handled.
                If puestoSoyElServidor Then
                    If MessageBox.Show("SE HA DETECTADO UN CAMBIO DE AÑO AL EJECUTAR EL PROGRAMA." _
                                       & vbCrLf & _
                                        vbCrLf & "Considere resetear a cero los contadores de los documentos." _
                                        & vbCrLf & vbCrLf & "Si el cambio de año es correcto:" & vbCrLf & "PROCEDA A RESETEAR LOS CONTADORES DE DOCUMENTOS." _
                                        & vbCrLf & vbCrLf & "Si realmente no se ha producido un cambio de año:" & vbCrLf & "NO RESETEAR LOS CONTADORES." _
                                        & vbCrLf & _
                                        vbCrLf & "¿Desea resetear los contadores?", _
                                        "Resetear contadores documentos", _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        cDatos.comandoSql = "UPDATE CONTADORES SET Numero=@pNumero,NumerosLibres=@pNumerosLibres"
                        cDatos.listaParametros = New Dictionary(Of String, Object)
                        cDatos.listaParametros.Add("@pNumero", 0)
                        cDatos.listaParametros.Add("@pNumerosLibres", "")
                        cDatos.respComando = cDatos.EjecutarComando(False, "")
                        ' The stored year advances only when at least one counter row was reset.
                        ' After a No answer or a failed UPDATE, the prompt appears again on the
                        ' next start.
                        If cDatos.respComando > 0 Then
                            ' S.S. porque no hay cambios sustanciales
                            pConfiguracion("AÑO EN CURSO FORMATO 9999", "APLICACION", "TEXT", False) = Now.Year.ToString
                        Else
                            MsgBox("Se ha producido un error al actualizar los contadores de los documentos a cero.", MsgBoxStyle.Critical)
                        End If
                    End If
                Else
                    MessageBox.Show("SE HA DETECTADO UN CAMBIO DE AÑO AL EJECUTAR EL PROGRAMA." _
                                    & vbCrLf & vbCrLf & "Ejecute el programa en el servidor para iniciar el proceso de reseteo de contadores.", _
                                    "Cambio de año", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                    SalirApp()
                End If
            End If
            '-----------------------------------------------

            ' usuarios
            controlError += 1
            If Not CargaUsuarios() Then SalirApp()

            ' COMPROBAMOS QUE DENTRO DE LA TABLA DE USUARIOS 
            ' NO SE HAN BDELETEADO TODOS LOS REGISTROS LIBROS DE OPERADORES
            ' SEGUN SU CREACION INICIAL 
            controlError += 1
            If DScomun.Tables("OPERARIOS").Rows.Count = 0 Then
                ' Se crea el usuario admnistrador
                Dim miFormularioLlamada As FormAdmin
                miFormularioLlamada = New FormAdmin
                miFormularioLlamada.ShowDialog()
                If Not miFormularioLlamada.seGrabo Then
                    MessageBox.Show("No creó el usuario administrador." & vbCrLf & "Sin el usuario administrador no se puede continuar." & vbCrLf & "El programa finalizará.", _
                                    "Comprobaciones inicio programa", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    SalirApp()
                End If
                ' Reached only when the administrator was saved, because SalirApp ends the process
                ' on the other path.
                miFormularioLlamada.Dispose()
                '-------------------------------------
                If Not CargaUsuarios() Then SalirApp()
                ' Checked again after the reload, because a failed or empty reload must not fall
                ' through to the login.
                If DScomun.Tables("OPERARIOS").Rows.Count = 0 Then SalirApp()
            End If

            '-- 29.12.2014 Pero es más, si usuarios habilitados es cero, habilito el admin de oficio
            controlError += 1
            If dicUsuariosAcceso.Count = 0 Then
                MsgBox("No hay ningún usuario habilitado para entrar a la aplicación.", MsgBoxStyle.Critical)
                ' se habilita por defecto el administrador
                If UCase(InputBox("¿Contraseña de emergencia?", "Activar administrador", "")) = "<CLAVE_EMERGENCIA>" Then
                    cDatos.comandoSql = "UPDATE OPERARIOS SET Acceso=@pAcceso,Activo=@pActivo WHERE Id=@pId"
                    cDatos.listaParametros = New Dictionary(Of String, Object)
                    cDatos.listaParametros.Add("@pAcceso", True)
                    cDatos.listaParametros.Add("@pActivo", True)
                    cDatos.listaParametros.Add("@pId", 1)
                    cDatos.respComando = cDatos.EjecutarComando(False, "")
                    If cDatos.respComando > 0 Then
                        If Not CargaUsuarios() Then SalirApp()
                    Else
                        MsgBox("No se ha podido habilitar al usuario administrador. La aplicación finalizará.")
                        SalirApp()
                    End If
                Else
                    MsgBox("No ha introducido la clave de emergecia para habilitar al administrador. La aplicación finalizará.", MsgBoxStyle.Critical)
                    SalirApp()
                End If
            End If

            'FORMAS
            controlError += 1
            If Not CargaFormas() Then SalirApp()

            ' FAMILIAS
            controlError += 1
            If Not CargaFamilias() Then SalirApp()

            ' SUBFAMILIAS
            controlError += 1
            If Not CargaSubfamilias() Then SalirApp()

            'IMPUESTOS
            controlError += 1
            If Not CargaImpuestos() Then SalirApp()

            'ALMACENES
            controlError += 1
            If Not CargaAlmacenes() Then SalirApp()

            ' PROVEEDORES  - 05.03.2013
            controlError += 1
            If Not CargaProveedores() Then SalirApp()

            ' TABLAS DE LINEAS DE DOCUMENTOS PARA CLASSDOCUMENTOS - 05.03.2013
            controlError += 1
            If Not CrearTablaLineasDocumentos() Then SalirApp()

            ' GENERAMOS LA LISTA PARA IMPRIMIR EN EL ENCABEZADO DE LOS DOCUMENTOS
            controlError += 1
            If Not GenerarListaEmpresaImpresionDocumentos() Then SalirApp()

            ' TIPOS DE DOCUMENTOS PARA EL CONTROL DE FICHEROS DE LA GESTION DOCUMENTAL
            controlError += 1
            If Not CargarTiposDocumento() Then
                MessageBox.Show("No se ha podido cargar el fichero con los tipos de documentos para la gestión documental.", _
                                "Iniciando aplicación", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                SalirApp()
            End If

            '-- 27.02.2020
            controlError += 1
            ' From here on, a failure only switches off the bonus feature. It does not stop
            ' startup.
            MostrarMensaje = False
            If Not CreaTablaLineasBonosDetalle() Then
                UsoDeBonos = False
            Else
                UsoDeBonos = True
            End If

            '-- 06.04.2021
            MostrarMensaje = False
            ' A Nothing result means gift cards are not used on this installation. Any other
            ' result, even an empty one, switches the feature on.
            If New ClassTarjetaRegalo().ObtenerTarjetasActivas() Is Nothing Then
                UsoDeTarjetasRegalo = False
            Else
                UsoDeTarjetasRegalo = True
            End If

            '-- 17.08.2015 Buscamos la aplicación vinculada
            ' Opción no disponible aún
            NombreAppVinculada = pConfiguracion.Vertical("APP VINCULADA", False)

            ' ARRANCAMOS EL PROGRAMA  -- 02/09/2012
            '09.11.2015
            controlError += 1
            ' Closed before the password dialog so that the loading form is not left behind the
            ' modal prompt.
            Fcarga.Close()  '-- cerramos y liberamos recursos
            '--- Preguntamos al empezar si se quiere continuar con el programa para controlar el acceso
            Dim validacion = New FormClave
            validacion.ShowDialog()
            If validacion.ClaveOK Then
                validacion.Dispose()
                ' Uses the default FormMain instance. Application.Run blocks here until the main
                ' window closes.
                Application.Run(FormMain)
            Else
                validacion.Dispose()
                SalirApp()
            End If

        Catch ex As Exception
            ' controlError counts the completed steps, so this number points to the startup step
            ' that threw.
            MsgBox(ex.Message & vbCrLf & "ERROR: " & controlError.ToString, MsgBoxStyle.Critical)
            SalirApp()
        End Try

    End Sub

    Public Function CargarSetUpPuestoXml() As Boolean

        Dim valido As Boolean = False

        ' The file is opened on the first Read, so a missing setup file throws inside the Try and
        ' returns False.
        Dim tempXmlTextReader As New XmlTextReader(carpetaLocal & archivoSetup)
        ' External DTDs and entities are not resolved while the setup file is read.
        tempXmlTextReader.XmlResolver = Nothing
        Using tempXmlTextReader

            Try

                tempXmlTextReader.Read()
                ' Elements must appear in this exact order: configuracion, ruta, basedatos,
                ' C_UsuarioPorDefectoPrograma. Any other order throws and is reported through the
                ' Catch.
                tempXmlTextReader.ReadStartElement("configuracion")
                ' Ruta
                tempXmlTextReader.ReadStartElement("ruta")
                rutaBD = tempXmlTextReader.ReadString
                Dim tempRutaBD As String = rutaBD
                ' .Net's Read method moves you to the next Node or value if present, so you do NOT have to issue EndElement calls and you can simply
                ' follow the code path you need to read your data:
                tempXmlTextReader.Read() 'move to next
                ' Base de datos
                tempXmlTextReader.ReadStartElement("basedatos")
                nombreBBDD = tempXmlTextReader.ReadString
                Dim tempNombreBBDD As String = nombreBBDD
                ' Movemos al siguiente nodo
                tempXmlTextReader.Read() 'move to next
                tempXmlTextReader.ReadStartElement("C_UsuarioPorDefectoPrograma")
                ' A non-numeric value throws here, and the whole setup load fails.
                usuarioDefecto = CInt(tempXmlTextReader.ReadString)

                ' 12.09.2013
                If tempRutaBD = "LOCAL" Or String.IsNullOrEmpty(tempRutaBD) Then
                    tempRutaBD = carpetaDatos
                Else
                    If Not tempRutaBD.EndsWith("\") Then tempRutaBD &= "\"
                    ' 09.11.2015 Carpeta para la copia de seguridad de la BBDD (la misma que la BBDD)
                    carpetaDatos = tempRutaBD
                    carpetaBase = tempRutaBD & "Base\"
                    carpetaFotosArticulos = tempRutaBD & "Imagenes\"
                End If
                '
                ccMain = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & tempRutaBD & tempNombreBBDD
                ccMain &= ";" & pCredenciales
                valido = True

            Catch ex As Exception
                Dim mensaje As String = ex.Message
                SalvarError("ModuleMain :: CargarSetUpPuestoXml" & vbCrLf & mensaje)
                ' The match uses the framework's Spanish message text. Under other UI languages a
                ' missing file falls into the generic branch.
                If InStr(mensaje, "No se pudo encontrar el archivo") > 0 Then
                    MsgBox("El archivo de configuración (" & archivoSetup & ") no se ha podido encontrar. " & vbCrLf & "El programa no puede continuar.", MsgBoxStyle.Critical)

                Else
                    MsgBox(ex.Message & vbCrLf & "RUTA BBDD: " & rutaBD & vbCrLf & "NOMBRE BBDD: " & nombreBBDD, MsgBoxStyle.Critical)

                End If

            End Try

        End Using

        Return valido

    End Function

    ' PROTECCION DEL LICENCIAJE
    ' ---------------------------
    ' Resultados posibles
    '   1) Entra en modo demo
    '   2) Entra en modo alquiler
    '       2.1) Entra en modo alquiler y funciona sin problema pues aún no ha caducado
    '           sin embargo, con esta comprobación hay días que restará al llegar al cierre de la app
    '       2.2) Entra en modo alquiler y se ha terminado el periodo de alquiler

    Public Function Proteccion() As Boolean

        ' Instanciamos la clase registro con los dias de caducidad y días de aviso
        Dim registro As New claseRegistro With {.DiasCaducidad = 31, .DiasAviso = 10}

        ' The tax id acts as the registration key. Registered mode requires the decrypted CLAVE
        ' SECUNDARIA to equal this value after the spaces and hyphens are removed, for example
        ' "B-12 345" becomes "B12345".
        Dim miLlave As String = CStr(pConfiguracion.VerticalClave("CIF", ""))
        Dim claveprimaria As String = CStr(pConfiguracion.VerticalClave("CLAVE PRIMARIA", "?"))

        'Por si acaso se limpia 
        miLlave = miLlave.Trim
        miLlave = miLlave.Replace(" ", "")
        miLlave = miLlave.Replace("-", "")

        ' 12.03.2020 Se obliga a introducir el CIF si aún no se ha hecho
        ' Para los timos del registro
        If String.IsNullOrEmpty(miLlave) Then
            MsgBox("No ha cumplimentado el número de identificación fiscal de su empresa (CIF,NIF u OTRO)." & vbCrLf & _
                   "El programa no puede continuar sin este dato.", MsgBoxStyle.Critical)
            End
        End If

        ' 28.06.2014 Recogemos algo que se escapó en su momento 
        '  y un contador que saltó por error
        Dim valorVertical As String = CStr(pConfiguracion.VerticalClave("MODOALQUILER", "?"))
        If Not String.IsNullOrEmpty(valorVertical) Then
            ' CBool accepts "True", "False" or numeric text. Any other value throws, and Main's
            ' Catch ends the program.
            AlquilerEnModo = CBool(valorVertical)
        Else
            AlquilerEnModo = False
        End If

        '********* ALQUILER **** CONTROL DE USO DE LA APP ************
        If AlquilerEnModo Then
            Dim respuesta As String = ""
            ' Para controlar el uso de la app 
            ' se comprueba primero si su fecha actual es mayor que la úlltima fecha 
            '  de ejecución almacenada en su variable 
            ' Para su cargar licencia de alquiler requerimos sí o sí una fecha válida, por eso comprobamos 
            '  que la ultima fecha de ejecuacion exista en la base de datos 

            respuesta = ConvertirNumeroFecha(registro.Desencriptar(CStr(pConfiguracion.VerticalClave("FFA", "?"))))
            If Not String.IsNullOrEmpty(respuesta) Then AlquilerFin = respuesta
            respuesta = ConvertirNumeroFecha(registro.Desencriptar(CStr(pConfiguracion.VerticalClave("FUE", "?"))))
            If Not String.IsNullOrEmpty(respuesta) Then AlquilerUltimaEjecucion = respuesta

            If String.IsNullOrEmpty(AlquilerFin) Then
                ' no está registrada la app en modo alquiler o ha salido la primera vez 
                '  y no se puso atte o se puso mal, o es que ya no existe puesto
                If MessageBox.Show("La licencia de alquiler de la aplicación no está al corriente." _
                                   & vbCrLf & _
                                   "¿Desea introducir un código de activación ahora?", _
                                   "Comprobando licencia", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    FormModoAlquiler.ShowDialog()
                    If FormModoAlquiler.AlquilerLicenciaOK Then
                        ' Licencia alquiler pasado atte correctamente
                        AlquilerAlCorriente = True
                    Else
                        MsgBox("No se ha verificado la licencia de uso en régimen de alquiler. El programa se cerrará.", MsgBoxStyle.Critical)
                        AlquilerAlCorriente = False
                    End If
                End If
            End If

            ' Evaluamos si la apliación está o no al corriente de pago y de activación 

            ' ------
            If FechaHoy > CDate(AlquilerFin) Then
                ' Ha caducado el periodo de alquiler. 
                AlquilerAlCorriente = False
                ' Tenemos un último FechaHoy & Last ejecución válida en la tala config & una fecha de periodo de alquiler válida 
                ' y se ha ejecutado fuera de ese periodo 
                If MessageBox.Show("El periodo de alquiler ha finalizado." _
                                   & vbCrLf & _
                                   "¿Desea introducir un código de activación ahora?", _
                                   "Comprobando licencia", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim miAlquilerActivar As New FormModoAlquiler
                    miAlquilerActivar.ShowDialog()
                    If miAlquilerActivar.AlquilerLicenciaOK Then
                        ' Licencia alquiler pasado atte correctamente
                        AlquilerAlCorriente = True
                        RegistradoOK = True
                    End If
                    miAlquilerActivar.Dispose()
                End If

            Else

                ' Periodo de alquiler licencia correcto, comprobamos digitalmente en el PC 
                If FechaHoy < CDate(AlquilerUltimaEjecucion) Then
                    MsgBox("Compruebe la fecha actual de su sistema pues no parece estar correcta. El programa se cerrará.", _
                           MsgBoxStyle.Critical)
                    End
                ElseIf CDate(AlquilerUltimaEjecucion) > CDate(AlquilerFin) Then
                    ' Se evita que el periodo siga funcionando a costa de bloquear la BBDD y 
                    '  no ejecutar el programa sin tenedr licencia válida 
                    pConfiguracion("FUE", "APLICACION", "TEXT", False) = registro.Encriptar(ConvertirFechaNumero(AlquilerFin))
                Else
                    pConfiguracion("FUE", "APLICACION", "TEXT", False) = registro.Encriptar(ConvertirFechaNumero(FechaHoy.ToString))
                End If

                ' This branch runs only when today is not after AlquilerFin, so the absolute
                ' difference is the days left until AlquilerFin. The value is 0 on the last day
                ' itself.
                AlquilerDiasRestantes = Math.Abs(DateDiff(DateInterval.Day, CDate(AlquilerFin), CDate(Now.ToShortDateString)))
                If AlquilerDiasRestantes <= 10 Then
                    Dim mensaje As String = ""
                    If AlquilerDiasRestantes = 0 Then
                        mensaje = "Hoy último día"
                    Else
                        mensaje = AlquilerDiasRestantes.ToString
                    End If
                    MsgBox("Considere renovar la licencia de alquiler de la aplicación." & vbCrLf & "Días restantes de alquiler: " & mensaje, _
                           MsgBoxStyle.Information)
                End If
                ' RegistradoOK is not set on this path, so the returned value stays False for an
                ' active rental. Main ignores the return value. ComprobarLicenciaUso reads
                ' AlquilerAlCorriente instead.
                AlquilerAlCorriente = True
            End If

            ' Guardamos la fecha actual,la última de ejecución
            AlquilerFechaEjecucionHoy = FechaHoy.ToString

            '*********FIN ALQUILER **** CONTROL DE USO DE LA APP ************

        Else

            '--- Comprobamos si el programa está REGISTRADO
            Dim reg As String = CStr(pConfiguracion.VerticalClave("CLAVE SECUNDARIA", "?"))
            reg = registro.Desencriptar(reg)
            If reg <> miLlave Then
                'Está en modo DEMO
                'Comprobamos si a pasado el tiempo de PRUEBAS (31 días)
                claveprimaria = registro.Desencriptar(claveprimaria)
                Dim temp As Long
                temp = Math.Abs(registro.DiasTrascurridosDesdeFecha(claveprimaria))
                ' The count has already passed through Math.Abs, so "<= 0" matches only a zero-day
                ' difference. Such a value is handled as an expired trial, like 31 days or more.
                If temp >= 31 Or temp <= 0 Then
                    'Ha caducado el periodo de pruebas
                    DemoFinalizada = True
                    '---
                    If MessageBox.Show("El periodo de pruebas de la DEMO ha finalizado." & vbCrLf & _
                                       "Si desea continuar usando esta aplicación debe adquirir una licencia para su activación." & vbCrLf & _
                                       "¿Desea adquirir una licencia ahora?", _
                                       "Comprobando licencia de uso", _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Information) = DialogResult.Yes Then
                        Process.Start(miEmpresaUrlProyecto)
                    End If
                    '---

                Else
                    'No ha caducado el periodo de pruebas, avisamos
                    DemoFinalizada = False
                    ' For example, 25 elapsed days leave 31 - 25 = 6. The notice shows because
                    ' DiasAviso (10) is greater than 6. It does not show when exactly 10 days
                    ' remain.
                    DemoDiasRestantes = CInt(registro.DiasCaducidad - temp)
                    If registro.DiasAviso > DemoDiasRestantes Then
                        MsgBox("Número de días para finalizar el periodo DEMO: " & CStr(DemoDiasRestantes) _
                               & "." & vbCrLf & "Si la aplicación le gusta y se adapta a sus necesidades, deberá comprar una licencia para seguir usando la aplicación finalizado el periodo de pruebas.", _
                           MsgBoxStyle.Information)
                    End If

                End If

            Else
                'Está registrado
                RegistradoOK = True
                DemoFinalizada = False

            End If

        End If

        ' Alquiler
        Fcarga.BringToFront()
        Fcarga.Show()
        Application.DoEvents()
        '
        Return RegistradoOK

    End Function

    ' Esta función crea us datos a nivel general
    ' si no existen 
    Private Sub PrimeraEjecucion()

        '-- Copiamos la base de datos que hay vacía, pues aquí está su instalación inicial
        '-- para que no haya problemas abriendo
        Try
            ' Overwrite is True, so any existing file of that name in the data folder is replaced
            ' by the empty template. A failed copy only shows a message and the setup continues.
            My.Computer.FileSystem.CopyFile(carpetaBase & nombreBaseDatosVacia, _
                                            carpetaDatos & nombreBBDD, _
                                            True)
        Catch ex As Exception
            MsgBox("Se ha producido un error al inicializar la base de datos.", MsgBoxStyle.Information)
        End Try

        ' DIC  02/09/2012
        ' Establecemos la fecha actual del sistema como clave de uso
        FormDatosIniciales.ShowDialog()
        Fcarga.BringToFront()
        Fcarga.Show()
        Application.DoEvents()

        If FormDatosIniciales.SelecionOK Then
            Dim registro As New claseRegistro
            Dim fechaActual As String = ""
            ' 29.08.2014 antes se consideraba FECHAHOY y se ponía insertaba un dia menos para que al término 
            '   de la primera semana la clave estuviese caducada. Ver cuando 01.01.2013 caducó, se reinstalaba 
            '   q veces mas apeteciera
            fechaActual = Format(DateAdd(DateInterval.Day, -1, Now), "ddMMyyyyHHmmss")
            Dim miClave As String = registro.Encriptar(fechaActual)
            pConfiguracion("CLAVE PRIMARIA", "_OCULTO", "TEXT", False) = miClave
            ' Reloaded so that Proteccion reads the key just stored.
            pConfiguracion.CargarVertical()
        Else
            MsgBox("No se puede continuar si no se facilitan los datos de la consulta o titular.", MsgBoxStyle.Critical)
            End
        End If

    End Sub

    '---- Inicializamos variables globales a raiz de las cargadas 
    Public Sub InicializarVariablesGlobales()

        ' Obtenemos los valores que la caracterizan
        ' *****************************
        '--- Cargamos simbolo de la moneda oficial  
        respVertical = pConfiguracion.Vertical("SIMBOLO O NOMBRE DE MONEDA", False)
        If Not String.IsNullOrEmpty(respVertical) Then gMoneda = respVertical
        ' 21.01.2017 USAR IRPF
        respVertical = pConfiguracion.Vertical("USAR IRPF", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If respVertical = "1" Then
                gUsarIRPF = True
            End If
        End If
        '
        ' 21.01.2017 % IRPF
        respVertical = pConfiguracion.Vertical("PORCENTAJE IRPF", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If IsNumeric(respVertical) Then
                ' IsNumeric is tested before the replacement. CSng then parses with a comma as
                ' decimal separator, so "15.5" is read as 15,5 under a comma-decimal culture.
                respVertical = respVertical.Replace(".", ",")
                gPorIRPF = CSng(respVertical)
            End If
        End If
        '
        '--- Cargamos nº de decimales deseados para operaciones  
        respVertical = pConfiguracion.Vertical("NUMERO DECIMALES", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            ' A missing or non-numeric value keeps the default of 2 decimals.
            If IsNumeric(respVertical) Then gNumDecimales = CInt(respVertical)
        End If
        '--- Cargamos si se quieren o no agrupar elementpos repetidos en un documento
        respVertical = pConfiguracion.Vertical("AGRUPAR ITEMS REPETIDOS EN DOCUMENTO", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            ' Only "0" turns grouping off, and only "1" turns on the options below. Other values
            ' leave the defaults.
            If respVertical = "0" Then gAgruparElementosDocumento = False
        End If
        '--- Cargamos si se desea utilizar el lector de codigos de barra para buscar artículos
        respVertical = pConfiguracion.Vertical("BUSCAR ARTICULOS POR CODIGOS BARRA", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If respVertical = "1" Then gBuscarPorBarra = True
        End If
        '--- Cargamos si se debe exigir o no un nombre del cliente, proveedor ... codigo postal
        respVertical = pConfiguracion.Vertical("EXIGIR TITULAR", False)
        If Not String.IsNullOrEmpty(respVertical) Then
            If respVertical = "1" Then gExigirTitular = True
        End If

    End Sub

    Public Sub SalvarError(ByVal DescripcionError As String)
        Dim objStreamW As StreamWriter = Nothing
        Try
            ' el primer paramatro indica el nombre del archivo
            ' el segundo paramaetro indica si se agrega o se crea nuevo
            objStreamW = New StreamWriter(carpetaDatos & "ErroresBrinoLix.txt", True)
            Using objStreamW
                ' se captura el texto
                objStreamW.WriteLine(puestoNombre & vbTab & Now.ToString & ": " & DescripcionError & vbCrLf & "----------------------------------------------------")
                ' se cierra el archivo
                objStreamW.Close()
            End Using
        Catch ex As Exception
            ' A failure to write the log is shown to the user and not rethrown, so logging never
            ' aborts the caller.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the process at once with End. The station flag is cleared only if this run set it.
    ''' </summary>
    Private Sub SalirApp()

        ''-- 22.04.2013 Desvinculamos al ordenador del estado de sesión iniciada en la aplicación
        If sesionIniciada Then
            ' Cambio SesionIniciada al registro que pertenezca al ID del ordenador actual
            '    puestoId, se establece en la comprobación del estado de sesión
            cDatos.comandoSql = "UPDATE CONFI_HORIZONTAL SET SesionIniciada=@p1 WHERE Estacion=@p2"
            cDatos.listaParametros = New Dictionary(Of String, Object)
            cDatos.listaParametros.Add("@p1", False)
            cDatos.listaParametros.Add("@p2", puestoId)
            cDatos.respComando = cDatos.EjecutarComando(False, "")
            If cDatos.respComando < 1 Then
                MsgBox("No se ha podido desvincular este equipo del inicio de sesión en la aplicación.", MsgBoxStyle.Critical)
            End If

        End If

        End

    End Sub

    '--- gestión de sesion 
    Private Sub GestionaSesion()

        '-- 22.04.2013
        Dim idEstacionServidor As Integer = 0
        ' TOP 1 with no ORDER BY: if several rows have Servidor=True, only one of them is taken as
        ' the server.
        cDatos.comandoSql = "SELECT TOP 1 Estacion FROM CONFI_HORIZONTAL WHERE Servidor=@p1"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@p1", True)
        cDatos.respEscalar = cDatos.EjecutarEscalar("")
        If cDatos.respEscalar IsNot Nothing Then
            If IsNumeric(cDatos.respEscalar) Then idEstacionServidor = CInt(cDatos.respEscalar)
        End If
        ' Si no existe servidor se le asigna este rol a la primera estación 
        If idEstacionServidor = 0 Then
            MessageBox.Show("Se informa de que no hay equipo informático asociado al programa que haga de servidor. Se procederá a asignarle el rol de servidor al primer equipo de la lista.", _
                            "Comprobaciones iniciales", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            cDatos.comandoSql = "UPDATE CONFI_HORIZONTAL SET Servidor=True WHERE Estacion=1"
            cDatos.respComando = cDatos.EjecutarComando(False, "")
            If cDatos.respComando > 0 Then
                idEstacionServidor = 1
            End If
        End If

        ' Si este ordenador es el servidor se le registra cmo tal, cuanquier usuario
        '  al terminar el programa deberá compactar la BBDD 
        If puestoId = idEstacionServidor Then puestoSoyElServidor = True

        '-- Si no es el servidor comprobamos que el servidor haya iniciado sesión, dado que 
        ' no es él si iniciado sesison no podrá compactar la BBDD 
        If Not puestoSoyElServidor Then
            Dim dr As DataRow = DScomun.Tables("CONFI_HORIZONTAL").Rows.Find(idEstacionServidor)
            If dr IsNot Nothing Then
                If Not CBool(dr("SesionIniciada")) Then
                    MessageBox.Show("Se informa de que el ordenador con el rol de servidor no ha iniciado sesión." & vbCrLf & _
                                    "La compactación de la base de datos no se realizará al finalizar el programa en dicho ordenador.", _
                                    "AVISO", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

        ' Se inicia la sesión
        Dim dRegistro As DataRow = DScomun.Tables("CONFI_HORIZONTAL").Rows.Find(puestoId)
        If dRegistro IsNot Nothing Then
            dRegistro("SesionIniciada") = True
        Else
            MsgBox("No se ha podido asignar este ordenador al inicio de sesión en la aplicación. A nivel local.", MsgBoxStyle.Critical)
        End If

        ' Sincronizamos a la Base de Datos
        cDatos.comandoSql = "UPDATE CONFI_HORIZONTAL SET SesionIniciada=@p1 WHERE Estacion=@p2"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@p1", True)
        cDatos.listaParametros.Add("@p2", puestoId)
        cDatos.respComando = cDatos.EjecutarComando(False, "")
        If cDatos.respComando > 0 Then
            ' SalirApp clears the database flag only when this is True. That happens only when the
            ' UPDATE really changed a row, not merely when the local DataRow was set.
            sesionIniciada = True
        Else
            MsgBox("No se ha podido asignar este ordenador al inicio de sesión en la aplicación. A nivel base de datos.", MsgBoxStyle.Critical)
        End If

    End Sub

    '--- Cargamos los usuarios de la app
    Public Function CargaUsuarios() As Boolean

        Dim resp As Boolean = True
        ' Gestionamos el número de usuarios
        cDatos.comandoSql = "SELECT * FROM OPERARIOS WHERE (NOMBRE<>@p1) AND (Id<=@p2)"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@p1", "LIBRE")
        cDatos.listaParametros.Add("@p2", LimiteUsuarios)
        If cDatos.EjecutarConsulta("COMUN", "OPERARIOS", True, "") Is Nothing Then
            resp = False
        Else
            ' Crear aquí el diccionario de usuarios
            CrearDiccionarioOperarios()
        End If

        Return resp

    End Function

    '--- Cargamos las formas de pago
    Public Function CargaFormas() As Boolean
        Dim resp As Boolean = True
        Dim dFormas As New DataTable
        cDatos.comandoSql = "SELECT * FROM FORMAS"
        If cDatos.EjecutarConsulta("COMUN", "FORMAS", True, "") Is Nothing Then
            resp = False
        Else
            CrearDiccionarioFormas()
        End If

        Return resp
    End Function

    '--- Cargamos las familias 
    Public Function CargaFamilias() As Boolean
        Dim resp As Boolean = True
        cDatos.comandoSql = "SELECT * FROM FAMILIAS"
        If cDatos.EjecutarConsulta("COMUN", "FAMILIAS", True, "") Is Nothing Then
            resp = False
        Else
            CrearDiccionarioFamilias()
        End If

        Return resp
    End Function

    Public Function CargaSubfamilias() As Boolean
        Dim resp As Boolean = True
        cDatos.comandoSql = "SELECT * FROM SUBFAMILIAS"
        If cDatos.EjecutarConsulta("COMUN", "SUBFAMILIAS", True, "") Is Nothing Then
            resp = False
        End If

        Return resp
    End Function

    ''' <summary>
    ''' Both dictionaries are rebuilt on every call. A repeated Id throws on Add, and a DBNull in
    ''' Acceso or Activo throws in CBool.
    ''' </summary>
    Public Sub CrearDiccionarioOperarios()
        dicUsuariosAcceso = New Dictionary(Of Integer, String)
        dicUsuariosActivos = New Dictionary(Of Integer, String)
        For Each fila As DataRow In DScomun.Tables("OPERARIOS").Rows()
            If CBool(fila("Acceso")) Then dicUsuariosAcceso.Add(CInt(fila("Id")), CStr(fila("Nombre")))
            If CBool(fila("Activo")) Then dicUsuariosActivos.Add(CInt(fila("Id")), CStr(fila("Nombre")))
        Next
    End Sub

    Public Sub CrearDiccionarioFormas()
        dicFormas = New Dictionary(Of Integer, String)
        For Each forma As DataRow In DScomun.Tables("FORMAS").Rows()
            dicFormas.Add(CInt(forma("Id")), CStr(forma("Forma")))
        Next
    End Sub

    Public Sub CrearDiccionarioFamilias()
        dicFamilias = New Dictionary(Of Integer, String)
        For Each familia As DataRow In DScomun.Tables("FAMILIAS").Rows()
            dicFamilias.Add(CInt(familia("Id")), CStr(familia("Descripcion")))
        Next
    End Sub

    ' 10.10.2014
    ' nueve caracteres en cadena se corresponde an DOS CIFRAS el día y el mes de la fecha de la semana
    '  con dos cifras, mientras que solo un dígitos año, centenas y miar, para el año 2014 e puede expresar
    '  como 4 o 14 dependiendo la longitud del string
    Public Function ConvertirFechaNumero(ByVal fecha As String) As String

        Dim dia As String = ""
        Dim mes As String = ""
        Dim anio As String = ""
        ' Si esuna cadena 9 esta e srealimentada aal expresión final con un 0 delante 
        ' Con longitud 7 el dia y mes son de dos cifras ambos 
        If CByte(fecha.Length) = 9 Then
            ' El dia e sun char en la primera posición, si 9 e de dos en la 
            dia = Mid(fecha, 1, 1)
            mes = Mid(fecha, 3, 2)
            anio = Mid(fecha, 6, 4)
        Else
            dia = Mid(fecha, 1, 2)
            mes = Mid(fecha, 4, 2)
            anio = Mid(fecha, 7, 4)
        End If
        Return dia & mes & anio

    End Function

    Public Function ConvertirNumeroFecha(ByVal numero As String) As String

        Dim dia As String = ""
        Dim mes As String = ""
        Dim anio As String = ""

        ' The inverse layout: an 8-character "ddMMyyyy" text becomes "dd/MM/yyyy". A 9-character
        ' text takes the day from the first character only.
        If CByte(numero.Length) = 9 Then
            dia = Mid(numero, 1, 1)
            mes = Mid(numero, 2, 2)
            anio = Mid(numero, 4, 4)
        Else
            dia = Mid(numero, 1, 2)
            mes = Mid(numero, 3, 2)
            anio = Mid(numero, 5, 4)
        End If
        Return dia & "/" & mes & "/" & anio

    End Function

    '--- Cargamos las tarifas
    Public Function CargaImpuestos() As Boolean

        CargaImpuestos = False
        lisImpuestos = New List(Of Single)
        ' Ordered by Valor, so lisImpuestos is ascending. A failed query leaves the function
        ' result at its initial False.
        cDatos.comandoSql = "SELECT * FROM IMPUESTOS ORDER BY Valor"
        cDatos.tResp = New DataTable
        Using cDatos.tResp
            cDatos.tResp = cDatos.EjecutarConsulta("", "", False, "")
            If cDatos.tResp IsNot Nothing Then
                For Each fila As DataRow In cDatos.tResp.Rows
                    lisImpuestos.Add(CSng(fila("Valor")))
                Next
                Return True
            End If
        End Using

    End Function

    Public Function CargaAlmacenes() As Boolean
        Dim resp As Boolean = True
        Dim dAlmacenes As New DataTable
        cDatos.comandoSql = "SELECT * FROM ALMACENES"
        If cDatos.EjecutarConsulta("COMUN", "ALMACENES", True, "") Is Nothing Then
            resp = False
        Else
            CrearDiccionarioAlmacenes()
        End If

        Return resp
    End Function

    Public Sub CrearDiccionarioAlmacenes()
        dicAlmacenes = New Dictionary(Of Integer, String)
        For Each almacen As DataRow In DScomun.Tables("ALMACENES").Rows()
            dicAlmacenes.Add(CInt(almacen("Id")), CStr(almacen("Descripcion")))
        Next
    End Sub

    Public Function CargaProveedores() As Boolean
        Dim resp As Boolean = True
        Dim dAlmacenes As New DataTable
        cDatos.comandoSql = "SELECT * FROM PROVEEDORES"
        If cDatos.EjecutarConsulta("COMUN", "PROVEEDORES", True, "") Is Nothing Then
            resp = False
        End If

        Return resp
    End Function

    Public Function CargaTPVs() As Boolean
        Dim resp As Boolean = True
        Dim dAlmacenes As New DataTable
        cDatos.comandoSql = "SELECT * FROM TPVS"
        If cDatos.EjecutarConsulta("COMUN", "TPVS", True, "") Is Nothing Then
            resp = False
        End If

        Return resp
    End Function

    Private Function CrearTablaLineasDocumentos() As Boolean

        ' Pedimos vacía la tabla de LINEAS......DOCUMENTOS para que se cree sola
        cDatos.comandoSql = "SELECT * FROM D_FACTURAS_LINEAS WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pId", 0)
        If cDatos.EjecutarConsulta("COMUN", "LINEAS_FACTURA", False, "") Is Nothing Then
            Return False
        End If
        ' Hacemos lo mismo con las siguienmtes tablas igual que las de compras
        cDatos.comandoSql = "SELECT * FROM D_PRESUPUESTOS_LINEAS WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pId", 0)
        If cDatos.EjecutarConsulta("COMUN", "LINEAS_PRESUPUESTO", False, "") Is Nothing Then
            Return False
        End If
        cDatos.comandoSql = "SELECT * FROM D_ALBARANES_LINEAS WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pId", 0)
        If cDatos.EjecutarConsulta("COMUN", "LINEAS_ALBARAN", False, "") Is Nothing Then
            Return False
        End If
        cDatos.comandoSql = "SELECT * FROM D_COMPRAS_LINEAS WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pId", 0)
        If cDatos.EjecutarConsulta("COMUN", "LINEAS_COMPRA", False, "") Is Nothing Then
            Return False
        End If

        Return True

    End Function

    Public Function GenerarListaEmpresaImpresionDocumentos() As Boolean
        Dim filasConfig() As DataRow
        filasConfig = DScomun.Tables("CONFI_VERTICAL").Select("GRUPO='DATOS EMPRESA'")
        If filasConfig Is Nothing Then
            Return False
        End If
        ' Without any DATOS EMPRESA rows, Main exits.
        If filasConfig.Length = 0 Then Return False
        ' Keys 1 to 6 fix the header order: CIF, company, address, postcode, town, province. A
        ' repeated CLAVE in the group throws on SortedList.Add.
        gListaEmpresaImpresionDocumentos = New SortedList()
        For i As Integer = 0 To filasConfig.Length - 1
            Select Case filasConfig(i)("CLAVE").ToString()
                Case "CIF"
                    gListaEmpresaImpresionDocumentos.Add(1, _
                                                         filasConfig(i)("VALOR1").ToString())
                Case "EMPRESA"
                    gListaEmpresaImpresionDocumentos.Add(2, _
                                                         filasConfig(i)("VALOR1").ToString())
                Case "DIRECCION"
                    If Not IsDBNull(filasConfig(i)("VALOR1")) Then
                        gListaEmpresaImpresionDocumentos.Add(3, _
                                                         filasConfig(i)("VALOR1").ToString())
                    Else
                        gListaEmpresaImpresionDocumentos.Add(3, _
                                                         String.Empty)
                    End If
                Case "CP"
                    If Not IsDBNull(filasConfig(i)("VALOR1")) Then
                        gListaEmpresaImpresionDocumentos.Add(4, _
                                                         filasConfig(i)("VALOR1").ToString())
                    Else
                        gListaEmpresaImpresionDocumentos.Add(4, _
                                                         String.Empty)
                    End If
                Case "LOCALIDAD"
                    If Not IsDBNull(filasConfig(i)("VALOR1")) Then
                        gListaEmpresaImpresionDocumentos.Add(5, _
                                                         filasConfig(i)("VALOR1").ToString())
                    Else
                        gListaEmpresaImpresionDocumentos.Add(5, _
                                                         String.Empty)
                    End If
                Case "PROVINCIA"
                    If Not IsDBNull(filasConfig(i)("VALOR1")) Then
                        gListaEmpresaImpresionDocumentos.Add(6, _
                                                         filasConfig(i)("VALOR1").ToString())
                    Else
                        gListaEmpresaImpresionDocumentos.Add(6, _
                                                         String.Empty)
                    End If
            End Select
        Next
        Return True
    End Function

    Public Function FormatearNumeroDocumento(ByVal tipo As String,
                                             ByVal numero As Integer) As String
        Dim resultado As String = ""
        Dim clave As String = ""
        Select Case tipo
            Case "FACTURA"
                ' For example, number 42 gives "42/yy" padded to 8 characters, "00042/yy".
                clave = numero & "/" & Format(Now, "yy")
                resultado = String.Format(clave.PadLeft(8, "0"))
            Case "FACTURA_DOCUMENTO"
                ' For example, 42 gives "F" followed by yy and "000042". Numbers longer than the
                ' pad width are kept whole, not cut.
                resultado = "F" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(6, "0"))
            Case "ALBARAN"
                resultado = "A" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(6, "0"))
            Case "PRESUPUESTO"
                resultado = "P" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(6, "0"))
            Case "COMPRA"
                resultado = "C" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(6, "0"))
            Case "PEDIDO"
                resultado = "E" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(6, "0"))
            Case "FACREC"
                resultado = "R" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(6, "0"))
            Case "FACRECO"
                clave = String.Format("{0}/{1}", numero.ToString, Format(Now, "yy"))
                ' For example, 42 gives "42/yy" padded to 6 characters, "FR042/yy".
                resultado = "FR" & String.Format(clave.PadLeft(6, "0"))
            Case "CAJA"
                ' Padded to 3 digits only, for example 7 gives "CC" followed by yy and "007".
                resultado = "CC" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(3, "0"))

            Case "BONO"
                resultado = "B" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(3, "0"))
            Case "TARJETA_REGALO"
                resultado = "TR" & Format(Now, "yy") & String.Format(CStr(numero).PadLeft(3, "0"))

            Case Else
                ' clave is still empty here, so an unknown type returns an empty string.
                resultado = clave
        End Select


        Return resultado
    End Function

    Public Function RebajarColor(ByVal ColorArebajar As Color, ByVal Porcentaje As Integer) As Color
        Dim Alpha As Integer = ColorArebajar.A
        ' Each channel is raised by Porcentaje percent and capped at 255. For example, R=200 at 20
        ' gives 240, and R=220 at 20 gives 264, capped to 255.
        Dim Rojo As Integer = If(ColorArebajar.R + (Porcentaje * ColorArebajar.R) / 100 > 255, _
                                 255, _
                                 CInt(ColorArebajar.R + (Porcentaje * ColorArebajar.R) / 100))
        Dim Verde As Integer = If(ColorArebajar.G + (Porcentaje * ColorArebajar.G) / 100 > 255, _
                                  255, _
                                  CInt(ColorArebajar.G + (Porcentaje * ColorArebajar.G) / 100))
        Dim Azul As Integer = If(ColorArebajar.B + (Porcentaje * ColorArebajar.B) / 100 > 255, _
                                 255, _
                                 CInt(ColorArebajar.B + (Porcentaje * ColorArebajar.B) / 100))
        ' Alpha is read but not passed, so the result is always fully opaque.
        RebajarColor = Color.FromArgb(Rojo, Verde, Azul)
    End Function

    Public Function QueLogoCargar() As String
        Dim resultado As String = ""
        '
        If My.Computer.FileSystem.FileExists(carpetaDatos & "Logo.jpg") Then
            resultado = carpetaDatos & "Logo.jpg"
        ElseIf My.Computer.FileSystem.FileExists(carpetaDatos & "Logo.png") Then
            resultado = carpetaDatos & "Logo.png"
        End If

        Return resultado
    End Function

    '--- SALVARSETUPPUESTOXML
    ' 23.02.2013 Con XMLWriter
    Public Sub SalvarSetupPuestoXml()

        Dim settings As New XmlWriterSettings
        settings.Indent = True
        settings.IndentChars = ""
        ' When carpetaDatos is empty, "LOCAL" is written, which CargarSetUpPuestoXml maps back to
        ' the default folder. This also leaves carpetaDatos itself set to "LOCAL".
        If String.IsNullOrEmpty(carpetaDatos) Then
            carpetaDatos = "LOCAL"
        End If

        ' 11.09.2013 Se añade la ruta al nombre del archivo
        Using xmlw As XmlWriter = XmlWriter.Create(carpetaLocal & "SetupBrinoLix.xml", settings)

            ' Elements are written in the order CargarSetUpPuestoXml expects. Changing the order
            ' breaks the next startup.
            xmlw.WriteStartElement("configuracion")
            ' Ruta para MsAccess
            xmlw.WriteElementString("ruta", carpetaDatos)
            ' Archivo: MsAccess       
            xmlw.WriteElementString("basedatos", nombreBBDD)
            ' C_UsuarioPorDefectoPrograma
            xmlw.WriteElementString("C_UsuarioPorDefectoPrograma", usuarioDefecto.ToString)
            ' GRABAMOS 
            xmlw.Flush()

        End Using

    End Sub

    Public Function ObtenerIdDocumento(ByVal numDoc As String,
                                       ByVal tipo As String) As KeyValuePair(Of Integer, Boolean)

        Select Case tipo
            Case "F"
                cDatos.comandoSql = "SELECT Id,EsAnticipo FROM D_FACTURAS WHERE NumDocumento=@pNumDocumento"
            Case "P"
                cDatos.comandoSql = "SELECT Id FROM D_PRESUPUESTOS WHERE NumDocumento=@pNumDocumento"
            Case "A"
                cDatos.comandoSql = "SELECT Id FROM D_ALBARANES WHERE NumDocumento=@pNumDocumento"
            Case "C"
                cDatos.comandoSql = "SELECT Id FROM D_COMPRAS WHERE NumDocumento=@pNumDocumento"
        End Select
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pNumDocumento", numDoc)
        ' Only invoices return EsAnticipo. For the other types the Boolean part is always False. A
        ' pair of (0, False) means no document was found.
        If tipo = "F" Then
            Dim HayRegistro As Boolean = True

            cDatos.respObtenerRegistro = cDatos.ObtenerRegistro()
            If cDatos.respObtenerRegistro.Key Then
                HayRegistro = False
            Else
                cDatos.drRegistro = cDatos.respObtenerRegistro.Value
            End If
            If cDatos.drRegistro Is Nothing Then HayRegistro = False
            If HayRegistro Then
                Return New KeyValuePair(Of Integer, Boolean)(CInt(cDatos.drRegistro("Id")), CBool(cDatos.drRegistro("EsAnticipo")))
            Else
                Return New KeyValuePair(Of Integer, Boolean)(0, False)
            End If
        Else
            cDatos.respEscalar = cDatos.EjecutarEscalar("")
            If cDatos.respEscalar IsNot Nothing Then
                If IsNumeric(cDatos.respEscalar) Then
                    Return New KeyValuePair(Of Integer, Boolean)(CInt(cDatos.respEscalar), False)
                Else
                    Return New KeyValuePair(Of Integer, Boolean)(0, False)
                End If
            Else
                Return New KeyValuePair(Of Integer, Boolean)(0, False)
            End If
        End If

    End Function

    Public Function ComprobarLicenciaUso() As Boolean

        Dim isOK As Boolean = True
        'Comprobamos si la demo ha finalizado o si la licencia de alquiler está o no al corriente
        If AlquilerEnModo Then
            ' In rental mode only AlquilerAlCorriente counts. DemoFinalizada, which starts as
            ' True, is then ignored.
            If Not AlquilerAlCorriente Then isOK = False
        Else
            If DemoFinalizada Then isOK = False
        End If
        If Not isOK Then
            MessageBox.Show("La licencia de uso de la aplicación no está al corriente.", _
                            "Comprobando licencia de uso", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
        Else
            isOK = True
        End If
        ' Avisos que no afectan al funcionamieto de la app 
        '---
        ' Comprobamos si la fecha de hoy no es la de arranque del programa
        If FechaHoy <> CDate(Now.ToShortDateString) Then
            MessageBox.Show("Se informa de que es posible que la fecha de su sistema no sea correcta. Por favor, revise.", _
                            "Comprobando fecha del sistema", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
        End If
        Return isOK

    End Function

    ' ----------------------------------------------------------------
    ' 20160122
    Public Function CargarTiposDocumento() As Boolean

        Dim resp As Boolean = False
        dicTiposDocumentos = New Dictionary(Of Integer, String)
        Dim dTDocs As New DataTable

        ' Obtenemos los tipos de documentos que pueden manejar
        ' un cliente o cualquier tercero

        If cDatos.ObtenerTabla("GESTION_DOCUMENTAL_TIPOS", True, True, "", "") IsNot Nothing Then
            ' Cargamos las variables con los tipos de tablas 
            For Each fila As DataRow In DScomun.Tables("GESTION_DOCUMENTAL_TIPOS").Rows
                ' A repeated Id in GESTION_DOCUMENTAL_TIPOS throws on Add. Main's Catch reports it
                ' and ends the program.
                dicTiposDocumentos.Add(CInt(fila.Item("Id")), CStr(fila.Item("Tipo")))

            Next
            resp = True
        End If

        Return resp
    End Function
    ' ----------------------------------------------------------------

    '--- CARGA DE SETUP APP VINCULADA (sólo propiedades de carga de datos)
    '--- 13/08/2015
    ' Se cargan sus variables de trabajo global para conexión y demás.  
    Public Function CargarSetupAppVinculada(ByVal archivo As String) As Boolean

        Dim resp As Boolean
        Dim tempRutaBD As String = ""

        Dim tempNombreBBDD As String = ""

        Try
            ' carpetaLocalAppVinculada must already hold the linked setup folder, with its
            ' trailing backslash.
            Dim tempXmlTextReader As New XmlTextReader(carpetaLocalAppVinculada & archivo)
            tempXmlTextReader.XmlResolver = Nothing
            '--- Leemos la configuración
            Using tempXmlTextReader
                tempXmlTextReader.Read()
                tempXmlTextReader.ReadStartElement("configuracion")
                ' Ruta para MsAccess
                tempXmlTextReader.ReadStartElement("ruta")
                tempRutaBD = tempXmlTextReader.ReadString.Trim
                ' .Net's Read method moves you to the next Node or value if present, so you do NOT have to issue EndElement calls and you can simply
                ' follow the code path you need to read your data:
                tempXmlTextReader.Read() 'move to next
                ' Archivo: MsAccess       
                tempXmlTextReader.ReadStartElement("basedatos")
                tempNombreBBDD = tempXmlTextReader.ReadString.Trim
            End Using

            ' 12.09.2013
            If tempRutaBD = "LOCAL" Or String.IsNullOrEmpty(tempRutaBD) Then
                ' In the "LOCAL" case carpetaDatosAppVinculada must already be set. A custom route
                ' gets "Datos\" appended with no separator added, so the route has to end in a
                ' backslash, for example "E:\Otra\" becomes "E:\Otra\Datos\".
                tempRutaBD = carpetaDatosAppVinculada   '-- carpetaDatos
            Else
                ' 09.11.2015 Se sobreescriben las carpetas de datos por 
                carpetaDatosAppVinculada = tempRutaBD & "Datos\"
                ' La definida en el setup de la App vinculada
                tempRutaBD &= "Datos\"
            End If

            '   CONEXION A BASE DE DATOS
            ' *******************************************************************
            ccAppVinculada = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & tempRutaBD & tempNombreBBDD & ";Persist Security Info=False" ' para que no almacene datos sensibles de la BBDD
            ccAppVinculada &= ";Jet OLEDB:Database Password=<DB_PASSWORD>;"
            '--- FIN carga de datos de configuración 
            resp = True

        Catch ex As Exception
            MsgBox("Error al cargar el archivo setup de la aplicación vinculada.", MsgBoxStyle.Critical)
            SalvarError("ModuleMain->CargarSetupAppVinculada" & vbCrLf & ex.Message)
            resp = False

        End Try

        Return resp

    End Function

    '-- 27.02.2020 - Adición de nueva tabla
    Public Function CreaTablaLineasBonosDetalle() As Boolean

        ' Pedimos vacía la tabla de LINEAS......DOCUMENTOS para que se cree sola
        cDatos.comandoSql = "SELECT * FROM BONOS_DETALLE WHERE Id=@pId"
        cDatos.listaParametros = New Dictionary(Of String, Object)
        cDatos.listaParametros.Add("@pId", 0)
        ' Nothing means the BONOS_DETALLE table could not be read. Main then turns bonuses off.
        If cDatos.EjecutarConsulta("COMUN", "BONOS_DETALLE", False, "") Is Nothing Then
            Return False
        End If

        Return True

    End Function

End Module
