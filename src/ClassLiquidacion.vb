''' <summary>
''' Loads one operario's settlement rows for a date range, for services or for articles, into the
''' inherited tResp table. Each method fills the inherited comandoSql and listaParametros first,
''' then calls EjecutarConsulta under the "LIQUIDACION" label. Both methods overwrite these shared
''' fields, so a second call replaces the first call's query and result.
''' </summary>
Public Class ClassLiquidacion
    Inherits ClassBD

    Public Sub New()

        MyBase.New()
    End Sub

    Public Function ObtenerLiquidacionServicios(ByVal fechaDesde As Date, ByVal fechaHasta As Date, ByVal idUsuario As Integer) As Boolean

        Dim resultado = False
        comandoSql = "SELECT * FROM V_LIQUIDACION_SERVICIOS WHERE"
        comandoSql += " (Fecha BETWEEN @pFecha1 AND @pFecha2)"
        ' BETWEEN keeps both end dates, and idUsuario is matched against the IdOperario column.
        comandoSql += " AND (IdOperario=@pIdOperario)"

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pFecha1", fechaDesde)
        listaParametros.Add("@pFecha2", fechaHasta)
        listaParametros.Add("@pIdOperario", idUsuario)

        tResp = New DataTable
        Using tResp
            tResp = EjecutarConsulta("LOCAL", "LIQUIDACION", False, "")
            ' True only means a table came back; a range with no rows still yields True, and the
            ' rows stay in tResp for the caller.
            If tResp IsNot Nothing Then resultado = True
        End Using

        Return resultado

    End Function

    ''' <summary>
    ''' Same flow and parameters as ObtenerLiquidacionServicios, only reading
    ''' V_LIQUIDACION_ARTICULOS.
    ''' </summary>
    Public Function ObtenerLiquidacionArticulos(ByVal fechaDesde As Date, ByVal fechaHasta As Date, ByVal idUsuario As Integer) As Boolean
        Dim resultado = False
        comandoSql = "SELECT * FROM V_LIQUIDACION_ARTICULOS WHERE"
        comandoSql += " (Fecha BETWEEN @pFecha1 AND @pFecha2)"
        comandoSql += " AND (IdOperario=@pIdOperario)"

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pFecha1", fechaDesde)
        listaParametros.Add("@pFecha2", fechaHasta)
        listaParametros.Add("@pIdOperario", idUsuario)

        tResp = New DataTable
        Using tResp
            tResp = EjecutarConsulta("LOCAL", "LIQUIDACION", False, "")
            If tResp IsNot Nothing Then resultado = True
        End Using

        Return resultado
    End Function

End Class
