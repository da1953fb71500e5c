Public Class ClassAsientos
    Inherits ClassBD

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Obtenemos un asiento o una lista de ellos
    ''' </summary>
    ''' <param name="fechaDesde">Fecha desde</param>
    ''' <param name="fechaHasta">Fecha hasta</param>
    ''' <param name="titularId">Puede ser Proveedor o Cliente</param>
    ''' <param name="formaId">Forma de pago</param>
    ''' <param name="tipo">VENTAS ó COMPRAS</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObtenerAsientos(ByVal fechaDesde As Date, ByVal fechaHasta As Date, ByVal titularId As Integer, ByVal formaId As Integer, ByVal tipo As String) As DataTable
        Dim dt As New DataTable
        Dim vista As String = ""
        ' Any tipo other than VENTAS reads purchases; only these two fixed view names enter the
        ' SQL text.
        If tipo = "VENTAS" Then
            vista = "V_MOVIMIENTOS_VENTAS"
        Else
            vista = "V_MOVIMIENTOS_COMPRAS"
        End If
        ' A fresh dictionary keeps parameters from an earlier call out of this query.
        listaParametros = New Dictionary(Of String, Object)

        comandoSql = String.Format("SELECT * FROM {0} WHERE", vista)
        ' BETWEEN includes both end dates.
        comandoSql += " (Fecha BETWEEN @pFecha1 AND @pFecha2)"
        'agregamos parámetros
        listaParametros.Add("@pFecha1", fechaDesde)
        listaParametros.Add("@pFecha2", fechaHasta)
        ' Ids of zero or less skip their filter, here and for formaId.
        If titularId > 0 Then
            comandoSql += " AND (CC=@ptitularId)"
            listaParametros.Add("@ptitularId", titularId)
        End If
        If formaId > 0 Then
            comandoSql += " AND (IdForma=@pIdForma)"
            listaParametros.Add("@pIdForma", formaId)
        End If
        dt = EjecutarConsulta("", "", False, "")
        Return dt
    End Function
End Class
