''' <summary>
''' Loads the tax rows in a date range into the inherited tResp, after setting the inherited
''' comandoSql and listaParametros that EjecutarConsulta is then called to run.
''' </summary>
Public Class ClassImpuestos
    Inherits ClassBD

    Public Sub New()

        MyBase.New()
    End Sub

    Public Function ObtenerImpuestos(ByVal fechaDesde As Date, ByVal fechaHasta As Date, tipo As String) As Boolean
        Dim resultado = False

        Dim vistaImpuestos As String
        ' Exact, case-sensitive match: any other value, including "repercutido" or Nothing,
        ' selects V_IMPUESTO_SOPORTADO.
        If tipo = "REPERCUTIDO" Then
            vistaImpuestos = "V_IMPUESTO_REPERCUTIDO"
        Else
            vistaImpuestos = "V_IMPUESTO_SOPORTADO"
        End If

        comandoSql = String.Format("SELECT * FROM {0} WHERE Fecha BETWEEN @pFecha1 AND @pFecha2", vistaImpuestos)

        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pFecha1", fechaDesde)
        listaParametros.Add("@pFecha2", fechaHasta)

        tResp = New DataTable
        Using tResp
            tResp = EjecutarConsulta("LOCAL", "LIQUIDACION-IMPUESTOS", False, "")
            ' True only means a table came back, even an empty one.
            If tResp IsNot Nothing Then resultado = True
        End Using

        Return resultado
    End Function

End Class
