''' <summary>
''' Keeps one supplier record in the PROVEEDORES table in step with the public entidad object, using
''' the query text, parameter dictionary and result fields inherited from ClassBD. Each method first
''' fills comandoSql and listaParametros and then calls one inherited executor, so those two fields
''' are rebuilt on every call and hold only the last query. ObtenerProveedor loads entidad by Id and
''' keeps the loaded Nif in nifOld. ComprobarExistenciaProveedor later uses nifOld to decide whether
''' the record itself is left out of the duplicate count. Inserts and updates stamp IdUsuario with
''' the current application user, not the value held in entidad.
''' </summary>
Public Class ClassProveedores
    Inherits ClassBD

    ''' <summary>
    ''' Holds the supplier being read or written; every method takes its parameters from it, and
    ''' ObtenerProveedor and InsertarProveedor write results back into it.
    ''' </summary>
    Public entidad As New ClassEntidadProveedor
    ''' <summary>
    ''' Nif as last loaded from the database; it stays empty until ObtenerProveedor succeeds.
    ''' </summary>
    Public nifOld As String = ""

    ''' <summary>
    ''' This column list and the placeholder list on the next line must keep the same order and
    ''' count, since the INSERT pairs them by position; each placeholder also needs a matching key
    ''' in the dictionary built by InsertarProveedor.
    ''' </summary>
    Private ReadOnly campos As String = "Nif, NombreRazon, NombreComercial, Telefono, Movil, Direccion, Localidad, Postal, Provincia, Correo, Usuario, Clave, FormaCobro, Observaciones, FechaAlta, FechaModificacion, Activo, Alerta, Web, IdUsuario"
    Private ReadOnly valores As String = "@pNif, @pNombreRazon, @pNombreComercial, @pTelefono, @pMovil, @pDireccion, @pLocalidad, @pPostal, @pProvincia, @pCorreo, @pUsuario, @pClave, @pFormaCobro, @pObservaciones, @pFechaAlta, @pFechaModificacion, @pActivo, @pAlerta, @pWeb, @pIdUsuario"

    ''' <summary>
    ''' Usuario, Clave and FechaAlta are left out, so an update never changes them once the row is
    ''' inserted.
    ''' </summary>
    Private ReadOnly camposValores As String = "Nif=@pNif, NombreRazon=@pNombreRazon, NombreComercial=@pNombreComercial, Telefono=@pTelefono, Movil=@pMovil, Direccion=@pDireccion, Localidad=@pLocalidad, Postal=@pPostal, Provincia=@pProvincia, Correo=@pCorreo, FormaCobro=@pFormaCobro, Observaciones=@pObservaciones, FechaModificacion=@pFechaModificacion, Activo=@pActivo, Alerta=@pAlerta, Web=@pWeb, IdUsuario=@pIdUsuario"

    Public Function ObtenerProveedor() As Boolean
        Dim dRow As DataRow = Nothing
        comandoSql = "SELECT * FROM PROVEEDORES WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pId", entidad.Id}}
        respObtenerRegistro = ObtenerRegistro()
        ' A True Key in the result is treated as a failed read, and entidad is left untouched.
        If respObtenerRegistro.Key Then Return False
        dRow = respObtenerRegistro.Value
        If dRow IsNot Nothing Then
            ' These conversions assume every column holds a value; FormaCobro is narrowed to a
            ' Byte.
            entidad.Nif = CStr(dRow("Nif"))
            ' Remembering the loaded Nif lets the duplicate check tell an unchanged Nif from an
            ' edited one.
            nifOld = entidad.Nif
            entidad.NombreRazon = CStr(dRow("NombreRazon"))
            entidad.NombreComercial = CStr(dRow("NombreComercial"))
            entidad.Telefono = CStr(dRow("Telefono"))
            entidad.Movil = CStr(dRow("Movil"))
            entidad.Direccion = CStr(dRow("Direccion"))
            entidad.Localidad = CStr(dRow("Localidad"))
            entidad.Postal = CStr(dRow("Postal"))
            entidad.Provincia = CStr(dRow("Provincia"))
            entidad.Correo = CStr(dRow("Correo"))
            entidad.Usuario = CStr(dRow("Usuario"))
            entidad.Clave = CStr(dRow("Clave"))
            entidad.FormaCobro = CByte(dRow("FormaCobro"))
            entidad.Observaciones = CStr(dRow("Observaciones"))
            entidad.FechaAlta = CDate(dRow("FechaAlta"))
            entidad.FechaModificacion = CDate(dRow("FechaModificacion"))
            entidad.Activo = CBool(dRow("Activo"))
            entidad.Alerta = CStr(dRow("Alerta"))
            entidad.Web = CStr(dRow("Web"))
            entidad.IdUsuario = CInt(dRow("IdUsuario"))
            Return True
        Else
            Return False
        End If
    End Function

    Public Function InsertarProveedor() As Boolean
        comandoSql =
            String.Format("INSERT INTO PROVEEDORES ({0}) VALUES ({1})", campos, valores)
        listaParametros = New Dictionary(Of String, Object) From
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
             {"@pUsuario", entidad.Usuario},
             {"@pClave", entidad.Clave},
             {"@pFormaCobro", entidad.FormaCobro},
             {"@pObservaciones", entidad.Observaciones},
             {"@pFechaAlta", entidad.FechaAlta},
             {"@pFechaModificacion", entidad.FechaModificacion},
             {"@pActivo", entidad.Activo},
             {"@pAlerta", entidad.Alerta},
             {"@pWeb", entidad.Web},
             {"@pIdUsuario", UsuarioApp.Id}
            }
        ' A positive value returned here is taken as the new row's Id; zero or less means nothing
        ' was inserted.
        respComando = EjecutarComando(True, "")
        If respComando > 0 Then
            entidad.Id = CInt(respComando)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ComprobarExistenciaProveedor() As Boolean
        comandoSql = "SELECT COUNT(Id) FROM PROVEEDORES WHERE Nif=@p1"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@p1", entidad.Nif}}
        ' Example: when editing Id 7 and its Nif stays X, Id<>7 is added, so only other rows
        ' holding X are counted. If the Nif is changed to Y, nothing is excluded, because the
        ' stored row still holds X and cannot match Y. A new record with Id 0 counts every row
        ' that has the Nif.
        If entidad.Id > 0 And nifOld = entidad.Nif Then
            comandoSql &= " AND Id<>@p2"
            listaParametros.Add("@p2", entidad.Id)
        End If
        respEscalar = EjecutarEscalar("")
        ' A missing or non-numeric scalar is reported as not existing.
        If respEscalar IsNot Nothing AndAlso IsNumeric(respEscalar) AndAlso CInt(respEscalar) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ActualizarProveedor() As Boolean
        comandoSql =
            String.Format("UPDATE PROVEEDORES SET {0} WHERE Id=@pId", camposValores)
        listaParametros = New Dictionary(Of String, Object) From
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
             {"@pFormaCobro", entidad.FormaCobro},
             {"@pObservaciones", entidad.Observaciones},
             {"@pFechaModificacion", entidad.FechaModificacion},
             {"@pActivo", entidad.Activo},
             {"@pAlerta", entidad.Alerta},
             {"@pWeb", entidad.Web},
             {"@pIdUsuario", UsuarioApp.Id},
             {"@pId", entidad.Id}
            }
        ' Returns True when at least one row with entidad.Id was changed.
        respComando = EjecutarComando(False, "")
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ActualizaUsuario() As Boolean
        ' Only reassigns the record to the current application user and leaves every other column
        ' as stored.
        comandoSql = "UPDATE PROVEEDORES SET IdUsuario=@p1 WHERE Id=@p2"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@p1", UsuarioApp.Id},
             {"@p2", entidad.Id}}
        respComando = EjecutarComando(False, "")
        If respComando > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ObtenerBajas() As DataTable
        tResp = New DataTable
        ' Reads the whole V_PROVEEDORES_BAJA view, and this result replaces the table created on
        ' the line above.
        tResp = ObtenerTabla("V_PROVEEDORES_BAJA", False, False, "", "")
        Return tResp
    End Function

End Class
