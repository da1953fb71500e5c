''' <summary>
''' Registro de OPERARIOS. Nivel 0 es administrador, cualquier otro valor es usuario normal.
''' </summary>
Public Class ClassEntidadUsuario

    Public Property Id As Integer = 0
    Public Property Nombre As String = ""
    Public Property Clave As String = ""
    Public Property Nivel As Integer = 1
    Public Property PorComision As Integer = 0
    Public Property Acceso As Boolean = True
    Public Property Activo As Boolean = True
    Public Property FechaClave As Date = CDate(Now.ToShortDateString)
    Public Property IncentivarVenta As Boolean = False
    Public Property IdUsuarioAppVinculada As Integer = 0

End Class
