''' <summary>
''' Customer data access, built like ClassProveedores. Each method sets the shared comandoSql and
''' listaParametros before running, so one instance must not run two calls at the same time.
''' </summary>
Public Class ClassClientes
    Inherits ClassBD

    Public entidad As New ClassEntidadCliente
    ''' <summary>
    ''' The user stamped on the record by every save. The card sets it to the application user;
    ''' a document passes its own user.
    ''' </summary>
    Public localUsuarioId As Integer = 0

    ''' <summary>
    ''' Must list the same columns in the same order as valores.
    ''' </summary>
    Private ReadOnly campos As String = "Nif, NombreRazon, NombreComercial, Telefono, Movil, Direccion, Localidad, Postal, Provincia, Correo, FormaPago, Observaciones, FechaAlta, FechaModificacion, Activo, TitularExtra, TipoPVP, Descuento, Alerta, IdUsuario"
    Private ReadOnly valores As String = "@pNif, @pNombreRazon, @pNombreComercial, @pTelefono, @pMovil, @pDireccion, @pLocalidad, @pPostal, @pProvincia, @pCorreo, @pFormaPago, @pObservaciones, @pFechaAlta, @pFechaModificacion, @pActivo, @pTitularExtra, @pTipoPVP, @pDescuento, @pAlerta, @pIdUsuario"
    ''' <summary>
    ''' FechaAlta and the advance totals are left out, so an update never changes them.
    ''' </summary>
    Private ReadOnly camposValores As String = "Nif=@pNif, NombreRazon=@pNombreRazon, NombreComercial=@pNombreComercial, Telefono=@pTelefono, Movil=@pMovil, Direccion=@pDireccion, Localidad=@pLocalidad, Postal=@pPostal, Provincia=@pProvincia, Correo=@pCorreo, FormaPago=@pFormaPago, Observaciones=@pObservaciones, FechaModificacion=@pFechaModificacion, Activo=@pActivo, TitularExtra=@pTitularExtra, TipoPVP=@pTipoPVP, Descuento=@pDescuento, Alerta=@pAlerta, IdUsuario=@pIdUsuario"

    ''' <summary>
    ''' Loads entidad by entidad.Id, then the balances the card shows: billed and collected come from
    ''' the customer ledger views (the same ones FormMayor reads), pending is their difference.
    ''' </summary>
    Public Function ObtenerCliente() As Boolean
        Dim dRow As DataRow = Nothing
        comandoSql = "SELECT * FROM CLIENTES WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pId", entidad.Id}}
        respObtenerRegistro = ObtenerRegistro()
        If respObtenerRegistro.Key Then Return False
        dRow = respObtenerRegistro.Value
        If dRow Is Nothing Then Return False
        Try
            entidad.Nif = CStr(dRow("Nif"))
            entidad.NombreRazon = CStr(dRow("NombreRazon"))
            entidad.NombreComercial = CStr(dRow("NombreComercial"))
            entidad.Telefono = CStr(dRow("Telefono"))
            entidad.Movil = CStr(dRow("Movil"))
            entidad.Direccion = CStr(dRow("Direccion"))
            entidad.Localidad = CStr(dRow("Localidad"))
            entidad.Postal = CStr(dRow("Postal"))
            entidad.Provincia = CStr(dRow("Provincia"))
            entidad.Correo = CStr(dRow("Correo"))
            entidad.FormaPago = CByte(dRow("FormaPago"))
            entidad.Observaciones = CStr(dRow("Observaciones"))
            entidad.FechaAlta = CDate(dRow("FechaAlta"))
            entidad.FechaModificacion = CDate(dRow("FechaModificacion"))
            entidad.Activo = CBool(dRow("Activo"))
            entidad.TitularExtra = CStr(dRow("TitularExtra"))
            entidad.TipoPVP = CByte(dRow("TipoPVP"))
            entidad.Descuento = CSng(dRow("Descuento"))
            entidad.Alerta = CStr(dRow("Alerta"))
            entidad.IdUsuario = CInt(dRow("IdUsuario"))
            entidad.AnticipoDebe = CSng(dRow("AnticipoDebe"))
            entidad.AnticipoHaber = CSng(dRow("AnticipoHaber"))
        Catch ex As Exception
            SalvarError("ClassClientes->ObtenerCliente" & vbNewLine & ex.Message)
            Return False
        End Try

        entidad.ImporteFacturado = SumaMayor("V_MAYOR_HABER")
        entidad.ImporteCobrado = SumaMayor("V_MAYOR_DEBE")
        entidad.ImportePendiente = Math.Round(entidad.ImporteFacturado - entidad.ImporteCobrado, gNumDecimales)
        Return True
    End Function

    ''' <summary>
    ''' SUM(Importe) of one ledger view for this customer; no rows or an error give 0.
    ''' </summary>
    Private Function SumaMayor(vista As String) As Single
        comandoSql = String.Format("SELECT SUM(Importe) FROM {0} WHERE CC=@pCC", vista)
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pCC", entidad.Id}}
        respEscalar = EjecutarEscalar("")
        If respEscalar IsNot Nothing AndAlso IsNumeric(respEscalar) Then Return CSng(respEscalar)
        Return 0
    End Function

    Public Function InsertarCliente() As Boolean
        comandoSql = String.Format("INSERT INTO CLIENTES ({0}) VALUES ({1})", campos, valores)
        listaParametros = Parametros()
        listaParametros.Remove("@pId")
        respComando = EjecutarComando(True, "")
        If respComando > 0 Then
            entidad.Id = respComando
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' True = another customer already has this Nif. The own row is left out, so editing a
    ''' customer without changing its Nif passes; a new customer (Id 0) counts every match.
    ''' </summary>
    Public Function ComprobarExistenciaCliente() As Boolean
        comandoSql = "SELECT COUNT(Id) FROM CLIENTES WHERE Nif=@p1 AND Id<>@p2"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@p1", entidad.Nif}, {"@p2", entidad.Id}}
        respEscalar = EjecutarEscalar("")
        Return respEscalar IsNot Nothing AndAlso IsNumeric(respEscalar) AndAlso CInt(respEscalar) > 0
    End Function

    Public Function ActualizarCliente() As Boolean
        comandoSql = String.Format("UPDATE CLIENTES SET {0} WHERE Id=@pId", camposValores)
        listaParametros = Parametros()
        listaParametros.Remove("@pFechaAlta")
        respComando = EjecutarComando(False, "")
        Return respComando > 0
    End Function

    ''' <summary>
    ''' Only re-stamps the record with the local user.
    ''' </summary>
    Public Function ActualizaUsuario() As Boolean
        comandoSql = "UPDATE CLIENTES SET IdUsuario=@p1 WHERE Id=@p2"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@p1", localUsuarioId}, {"@p2", entidad.Id}}
        respComando = EjecutarComando(False, "")
        Return respComando > 0
    End Function

    ''' <summary>
    ''' Inactive customers: Id, Razón, Nombre, as FormClientesBaja shows them.
    ''' </summary>
    Public Function ObtenerBajas() As DataTable
        tResp = ObtenerTabla("V_CLIENTES_BAJA", False, False, "", "")
        Return tResp
    End Function

    ''' <summary>
    ''' Every column parameter in the order of campos, then @pId; each caller drops the one it lacks.
    ''' </summary>
    Private Function Parametros() As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From
            {{"@pNif", entidad.Nif},
             {"@pNombreRazon", entidad.NombreRazon},
             {"@pNombreComercial", entidad.NombreComercial},
             {"@pTelefono", entidad.Telefono},
             {"@pMovil", entidad.Movil},
             {"@pDireccion", entidad.Direccion},
             {"@pLocalidad", entidad.Localidad},
             {"@pPostal", entidad.Postal},
             {"@pProvincia", entidad.Provincia},
             {"@pCorreo", entidad.Correo},
             {"@pFormaPago", entidad.FormaPago},
             {"@pObservaciones", entidad.Observaciones},
             {"@pFechaAlta", entidad.FechaAlta},
             {"@pFechaModificacion", entidad.FechaModificacion},
             {"@pActivo", entidad.Activo},
             {"@pTitularExtra", entidad.TitularExtra},
             {"@pTipoPVP", entidad.TipoPVP},
             {"@pDescuento", entidad.Descuento},
             {"@pAlerta", entidad.Alerta},
             {"@pIdUsuario", localUsuarioId},
             {"@pId", entidad.Id}}
    End Function

End Class
