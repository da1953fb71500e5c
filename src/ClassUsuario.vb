''' <summary>
''' Manages operator accounts in the OPERARIOS table, which is worked as a fixed set of rows rather
''' than grown. A new user takes over an existing row named LIBRE whose Id is within LimiteUsuarios,
''' and the administrator is written into row 1. Methods read and write the public eUsuario entity
''' and share the inherited comandoSql, listaParametros and result fields. ComprobarExistencia
''' counts name clashes and can leave the user's own row out of the count.
''' </summary>
Public Class ClassUsuario
    Inherits ClassBD

    Public eUsuario As New ClassEntidadUsuario
    ''' <summary>
    ''' Same assignments as camposValores without IdUsuarioAppVinculada, so claiming a slot leaves
    ''' that column as stored.
    ''' </summary>
    Private ReadOnly camposValoresInsertar As String = "Nombre=@pNombre,Nivel=@pNivel,Clave=@pClave,PorComision=@pPorComision,Acceso=@pAcceso,Activo=@pActivo,FechaClave=@pFechaClave,IncentivarVenta=@pIncentivarVenta"
    Private ReadOnly camposValores As String = "Nombre=@pNombre,Nivel=@pNivel,Clave=@pClave,PorComision=@pPorComision,Acceso=@pAcceso,Activo=@pActivo,FechaClave=@pFechaClave,IncentivarVenta=@pIncentivarVenta,IdUsuarioAppVinculada=@pIdUsuarioAppVinculada"


    Public Function CrearAdministrador() As Boolean
        ' Starts as False, so the function reports failure when no row is updated.
        CrearAdministrador = False
        ' Only name, password, access, active flag and password date are written; Nivel and the
        ' other columns keep their stored values.
        comandoSql = "UPDATE OPERARIOS SET Nombre=@pNombre,Clave=@pClave,Acceso=@pAcceso,Activo=@pActivo,FechaClave=@pFechaClave WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pNombre", eUsuario.Nombre},
             {"@pClave", eUsuario.Clave},
             {"@pAcceso", eUsuario.Acceso},
             {"@pActivo", eUsuario.Activo},
             {"@pFechaClave", eUsuario.FechaClave},
             {"@pId", 1}
            }
        respComando = EjecutarComando(False, "")
        If respComando > 0 Then
            eUsuario.Id = 1
            Return True
        End If
    End Function

    Public Function InsertarUsuario() As Boolean
        Dim rtdo As Boolean = False
        Dim usuarioInsertado As Integer = 0

        'obtenemos el ID del primer usuario 'LIBRE' disponible
        comandoSql = "SELECT Id FROM OPERARIOS WHERE (Nombre=@p1) AND (Id<=@p2)"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@p1", "LIBRE"},
             {"@p2", LimiteUsuarios}
            }
        respEscalar = EjecutarEscalar("")
        ' A missing scalar means no LIBRE row remains within the limit, so a message box is shown
        ' and no row is touched.
        If respEscalar Is Nothing Then
            MsgBox("No es posible añadir el usuario porque ha superado el número de usuarios disponibles de la aplicación." &
                   vbCrLf & "Contacte con el servicio técnico para ampliar su licencia." _
                   , MsgBoxStyle.Critical)
            Return False
        ElseIf CStr(respEscalar) = "ERROR" Then
            Return False
        ElseIf Not IsNumeric(respEscalar) Then
            Return False
        End If
        usuarioInsertado = CInt(respEscalar)
        ' Comparing with Nothing checks for 0, so an Id of zero is rejected.
        If usuarioInsertado = Nothing Then Return False

        ' Actualizamos el primer registro 'LIBRE' con los datos del usuario y lo activamos.
        comandoSql =
            String.Format("UPDATE OPERARIOS SET {0} WHERE Id=@pId", camposValoresInsertar)
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pNombre", eUsuario.Nombre},
             {"@pNivel", eUsuario.Nivel},
             {"@pClave", eUsuario.Clave},
             {"@pPorComision", eUsuario.PorComision},
             {"@pAcceso", eUsuario.Acceso},
             {"@pActivo", eUsuario.Activo},
             {"@pFechaClave", eUsuario.FechaClave},
             {"@pIncentivarVenta", eUsuario.IncentivarVenta},
             {"@pId", usuarioInsertado}
            }
        respComando = EjecutarComando(False, "")
        ' On success, eUsuario takes the Id of the row it claimed.
        If respComando > 0 Then
            eUsuario.Id = usuarioInsertado
            rtdo = True
        End If
        Return rtdo
    End Function

    Public Function ActualizarUsuario() As Boolean
        Dim rtdo As Boolean = False
        comandoSql =
            String.Format("UPDATE OPERARIOS SET {0} WHERE Id=@pId", camposValores)
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pNombre", eUsuario.Nombre},
             {"@pNivel", eUsuario.Nivel},
             {"@pClave", eUsuario.Clave},
             {"@pPorComision", eUsuario.PorComision},
             {"@pAcceso", eUsuario.Acceso},
             {"@pActivo", eUsuario.Activo},
             {"@pFechaClave", eUsuario.FechaClave},
             {"@pIncentivarVenta", eUsuario.IncentivarVenta},
             {"@pIdUsuarioAppVinculada", eUsuario.IdUsuarioAppVinculada},
             {"@pId", eUsuario.Id}
            }
        respComando = EjecutarComando(False, "")
        If respComando > 0 Then
            rtdo = True
        End If
        Return rtdo
    End Function

    Public Function ComprobarExistencia(ByVal evitarPropioRegistro As Boolean) As Boolean
        ' Starts as True, so a missing scalar reports the name as taken.
        Dim usuarioExiste As Boolean = True
        comandoSql = "SELECT COUNT(Id) FROM OPERARIOS WHERE "
        ' With the flag set, the text becomes (Id<>@pId) AND ((Nombre=@pNombre)), so the user's
        ' own row is not counted when a rename is checked; without the flag, every row with that
        ' name counts.
        If evitarPropioRegistro Then comandoSql &= "(Id<>@pId) AND ("
        comandoSql &= "(Nombre=@pNombre)"
        If evitarPropioRegistro Then comandoSql &= ")"
        listaParametros = New Dictionary(Of String, Object)
        With listaParametros
            If evitarPropioRegistro Then .Add("@pId", eUsuario.Id)
            .Add("@pNombre", eUsuario.Nombre)
        End With
        respEscalar = EjecutarEscalar("")
        If respEscalar IsNot Nothing Then
            If CInt(respEscalar) = 0 Then usuarioExiste = False
        End If
        Return usuarioExiste
    End Function

End Class
