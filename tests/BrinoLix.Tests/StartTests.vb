
''' <summary>Start-up rules (first run, station, server role, login, trial) and the password and data-folder dialogs.</summary>
Public Class StartTests

    ''' <summary>
    ''' Reflection flags for reaching the private shared members of ModuleMain, which these tests
    ''' set or call directly instead of running Main.
    ''' </summary>
    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    ''' <summary>A fresh database with the helper objects Main creates before it loads anything.</summary>
    Private Sub Arrancar()
        ' Each test gets its own database from NuevaBase. The private cDatos and Fcarga fields are
        ' then filled by reflection, as Main would fill them before loading. puestoSoyElServidor
        ' is cleared because it is shared state that an earlier test may have left True.
        NuevaBase()
        GetType(ModuleMain).GetField("cDatos", Privado).SetValue(Nothing, New ClassBD)
        GetType(ModuleMain).GetField("Fcarga", Privado).SetValue(Nothing, New FormCarga)
        puestoSoyElServidor = False
    End Sub

    ''' <summary>FormAdmin's administrator, then the users as Main loads them.</summary>
    Private Sub CrearAdministrador()
        Dim cUsuario As New ClassUsuario
        cUsuario.eUsuario.Nombre = "ADMIN"
        cUsuario.eUsuario.Clave = "clave1"
        ' The administrator must exist and CargaUsuarios must succeed before FormClave or
        ' ComprobarClave can find user 1 with "clave1".
        Assert.True(cUsuario.CrearAdministrador())
        Assert.True(CargaUsuarios())
    End Sub

    <Fact>
    Public Sub PrimeraEjecucionHastaQueHayClavePrimaria()
        Arrancar()
        ' A fresh database has no CLAVE PRIMARIA yet, so the check reports a first run. Storing
        ' any encrypted timestamp under _OCULTO ends it.
        Assert.True(pConfiguracion.ComprobarPrimeraEjecucion())
        pConfiguracion("CLAVE PRIMARIA", "_OCULTO", "TEXT", False) = New claseRegistro().Encriptar(Format(Now, "ddMMyyyyHHmmss"))
        Assert.False(pConfiguracion.ComprobarPrimeraEjecucion())
    End Sub

    <Fact>
    Public Sub RegistrarEquipoTomaElPrimerPuestoLibre()
        Arrancar()
        ' Station 1 is given another computer's name, so CargarPuesto finds no station for this
        ' machine. RegistrarEquipo must then take station 2, the first free one, and write
        ' My.Computer.Name there.
        Dim bd As New ClassBD With {.comandoSql = "UPDATE CONFI_HORIZONTAL SET NombrePC='OTROPC' WHERE Estacion=1"}
        bd.EjecutarComando()
        Assert.True(CargaTPVs())
        Assert.True(pConfiguracion.CargarHorizontal())
        Assert.False(pConfiguracion.CargarPuesto())
        Assert.True(pConfiguracion.RegistrarEquipo())
        Assert.Equal(2, puestoId)
        Assert.Equal(My.Computer.Name, Sql("SELECT NombrePC FROM CONFI_HORIZONTAL WHERE Estacion=2"))
    End Sub

    <Fact>
    Public Sub GestionaSesionDaElPapelDeServidorSiNadieLoTiene()
        Arrancar()
        Assert.True(CargaTPVs())
        pConfiguracion.CargarHorizontal()
        Assert.True(pConfiguracion.RegistrarEquipo())
        ' GestionaSesion is private and is run through reflection. When no station is flagged as
        ' server, it shows the message, makes this machine the server and sets Servidor=1 and
        ' SesionIniciada=1 on station 1.
        GetType(ModuleMain).GetMethod("GestionaSesion", Privado).Invoke(Nothing, Nothing)
        Assert.Contains(Mensajes, Function(m) m.Contains("no hay equipo informático asociado al programa que haga de servidor"))
        Assert.True(puestoSoyElServidor)
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM CONFI_HORIZONTAL WHERE Estacion=1 AND Servidor=1 AND SesionIniciada=1")))
    End Sub

    <Fact>
    Public Sub LaContraseñaErroneaNoEntra()
        Arrancar()
        CrearAdministrador()
        Dim f As New FormClave
        f.Show()
        ' A wrong password shows the message and leaves ClaveOK False. The same form instance then
        ' accepts "clave1" and sets UsuarioApp to the administrator.
        f.TextBoxClave.Text = "mala"
        f.ButtonAceptar.PerformClick()
        Assert.Contains("CONTRASEÑA INCORRECTA", Mensajes)
        Assert.False(f.ClaveOK)
        f.TextBoxClave.Text = "clave1"
        f.ButtonAceptar.PerformClick()
        Assert.True(f.ClaveOK)
        Assert.Equal("ADMIN", UsuarioApp.Nombre)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub TrasElPrimerArranqueQuedanTreintaDiasDePrueba()
        Arrancar()
        pConfiguracion("CIF", "DATOS EMPRESA", "TEXT", False) = "B12345678"
        ' La clave que guarda PrimeraEjecucion: la fecha de ayer encriptada.
        pConfiguracion("CLAVE PRIMARIA", "_OCULTO", "TEXT", False) = New claseRegistro().Encriptar(Format(DateAdd(DateInterval.Day, -1, Now), "ddMMyyyyHHmmss"))
        ' Proteccion works from the CLAVE PRIMARIA date written one day back. The assertions fix
        ' the count at 30 days remaining after that day, with the trial not finished.
        Proteccion()
        Assert.False(DemoFinalizada)
        Assert.Equal(30, DemoDiasRestantes)
    End Sub

    <Fact>
    Public Sub ElCodigoDeAlquilerSinServidorNoActivaNada()
        Arrancar()
        Dim f As New FormModoAlquiler
        f.Show()
        f.TextBoxCodigo.Text = "ABC123"
        ' No server answers here, so the query fails with the message, no licence is accepted and
        ' the vertical setting FFA stays empty.
        f.ButtonAceptar.PerformClick()
        Assert.False(f.AlquilerLicenciaOK)
        Assert.Contains("ERROR AL EJECUTAR LA CONSULTA AL SITIO WEB LANLETEC", Mensajes)
        Assert.Equal("", pConfiguracion.Vertical("FFA"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub CambiarClavePideLaActualYLaNuevaDosVeces()
        Arrancar()
        CrearAdministrador()
        UsuarioApp = FormClave.ComprobarClave(1, "clave1")
        Dim f As New FormCambiaClave
        ' CambiarClave refuses a wrong current password and a mismatched pair of new ones, and the
        ' stored Clave stays unchanged. Only a matching pair replaces it, after which the old
        ' password no longer validates.
        Assert.False(f.CambiarClave("mala", "nueva1", "nueva1"))
        Assert.False(f.CambiarClave("clave1", "nueva1", "nueva2"))
        Assert.Equal("clave1", Sql("SELECT Clave FROM OPERARIOS WHERE Id=1"))
        Assert.True(f.CambiarClave("clave1", "nueva1", "nueva1"))
        Assert.Null(FormClave.ComprobarClave(1, "clave1"))
        Assert.NotNull(FormClave.ComprobarClave(1, "nueva1"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LaRutaDeFormConfiLocalSeLeeAlArrancar()
        Dim carpeta As String = NuevaBase()
        Dim f As New FormConfiLocal
        f.Show()
        f.TextBoxRuta.Text = "/srv/otra"
        f.TextBoxBaseDatos.Text = "Otra.accdb"
        ' Saving does not change carpetaDatos at once. The new folder and file take effect only
        ' when CargarSetUpPuestoXml reads the saved setup, which appends a backslash to the path
        ' and sets Data Source in ccMain to folder plus file name.
        f.ButtonGrabar.PerformClick()
        Assert.Equal(carpeta, carpetaDatos)
        Assert.True(CargarSetUpPuestoXml())
        Assert.Equal("/srv/otra\", carpetaDatos)
        Assert.StartsWith("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=/srv/otra\Otra.accdb;", ccMain)
        f.Dispose()
    End Sub

End Class
