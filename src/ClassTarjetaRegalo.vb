''' <summary>
''' Stores and reads gift cards in TARJETAS_REGALO through the Tarjeta entity. Callers must set
''' Tarjeta before any method runs, because every query reads its Id or NumTarjeta. GrabarTarjeta
''' opens its own connection, draws the next TARJETA_REGALO document number, formats it into
''' NumTarjeta and inserts the row on that same connection inside a transaction. The other methods
''' rebuild the inherited comandoSql and listaParametros and call a single executor.
''' </summary>
Public Class ClassTarjetaRegalo
    Inherits ClassBD

    Private _Tarjeta As ClassEntidadTarjetaRegalo
    Public Property Tarjeta As ClassEntidadTarjetaRegalo
        Get
            Return _Tarjeta
        End Get
        Set(value As ClassEntidadTarjetaRegalo)
            _Tarjeta = value
        End Set
    End Property

    Public Function GrabarTarjeta() As Boolean
        Dim campos As String = "NumTarjeta,IdCliente,IdFactura,Alta,Vencimiento,Importe,Saldo,Beneficiario"
        Dim valores As String = "@pNumTarjeta,@pIdCliente,@pIdFactura,@pAlta,@pVencimiento,@pImporte,@pSaldo,@pBeneficiario"
        ' The connection is opened first so that the number draw and the insert share it; if the
        ' draw fails, the connection is closed with False before returning.
        If Not CrearConexion(True, True, Nothing) Then Return False
        Dim ndoc As Integer = ObtenerNumeroDocumento(True, "TARJETA_REGALO")
        If ndoc > 0 Then
            ' NumTarjeta is overwritten with the formatted number, so any value the caller set is
            ' replaced.
            Tarjeta.NumTarjeta = FormatearNumeroDocumento("TARJETA_REGALO", ndoc)
        Else
            CerrarConexion(True, False)
            Return False
        End If
        comandoSql = String.Format("INSERT INTO TARJETAS_REGALO ({0}) VALUES ({1})", campos, valores)
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pNumTarjeta", Tarjeta.NumTarjeta},
             {"@pIdCliente", Tarjeta.IdCliente},
             {"@pIdFactura", Tarjeta.IdFactura},
             {"@pAlta", Tarjeta.Alta},
             {"@pVencimiento", Tarjeta.Vencimiento},
             {"@pImporte", Tarjeta.Importe},
             {"@pSaldo", Tarjeta.Saldo},
             {"@pBeneficiario", Tarjeta.Beneficiario}
            }
        respComando = EjecutarComandoConTrasaccion(False, True, True, True, True, "")
        ' Whether the insert returned a positive value is passed when closing the connection, and
        ' that positive value then becomes Tarjeta.Id.
        CerrarConexion(True, respComando > 0)
        If respComando > 0 Then
            Tarjeta.Id = CInt(respComando)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function BorrarTarjeta() As Integer
        comandoSql = "DELETE * FROM TARJETAS_REGALO WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pId", Tarjeta.Id}}
        ' Returns the executor's result as is; ActualizarTarjetaIdFactura does the same.
        Return EjecutarComando(False, "")
    End Function

    Public Function ActualizarTarjetaIdFactura() As Integer
        comandoSql = "UPDATE TARJETAS_REGALO SET IdFactura=@pIdFactura WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pIdFactura", Tarjeta.IdFactura},
             {"@pId", Tarjeta.Id}}
        Return EjecutarComando(False, "")
    End Function

    Public Function TarjetaEnUso() As Boolean
        comandoSql = "SELECT Importe,Saldo FROM TARJETAS_REGALO WHERE Id=@pId"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pId", Tarjeta.Id}}
        respObtenerRegistro = ObtenerRegistro()
        ' A card counts as unused only when its row is read and Importe equals Saldo. For example,
        ' Importe 50 with Saldo 50 gives False, Saldo 30 gives True, and a failed read also gives
        ' True.
        If Not respObtenerRegistro.Key Then
            drRegistro = respObtenerRegistro.Value
            If CSng(drRegistro("Importe")) = CSng(drRegistro("Saldo")) Then Return False
        End If
        Return True
    End Function

    Public Function ObtenerTarjeta() As Boolean
        comandoSql = "SELECT * FROM TARJETAS_REGALO WHERE NumTarjeta=@pNumTarjeta"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pNumTarjeta", Tarjeta.NumTarjeta}}
        respObtenerRegistro = ObtenerRegistro()
        If Not respObtenerRegistro.Key Then
            drRegistro = respObtenerRegistro.Value
            ' Fills Tarjeta only when a row with that number exists; otherwise Tarjeta keeps its
            ' earlier values and False is returned.
            If drRegistro IsNot Nothing Then
                With Tarjeta
                    .Id = CInt(drRegistro("Id"))
                    .NumTarjeta = CStr(drRegistro("NumTarjeta"))
                    .IdCliente = CInt(drRegistro("IdCliente"))
                    .IdFactura = CInt(drRegistro("IdFactura"))
                    .Alta = CDate(drRegistro("Alta"))
                    .Vencimiento = CDate(drRegistro("Vencimiento"))
                    .Importe = CSng(drRegistro("Importe"))
                    .Saldo = CSng(drRegistro("Saldo"))
                    .Beneficiario = CStr(drRegistro("Beneficiario"))
                End With
                Return True
            End If
        End If
        Return False
    End Function

    Public Function ObtenerTarjetasActivas() As DataTable
        comandoSql = "SELECT * FROM V_TARJETAS_REGALO WHERE Saldo>@pSaldo"
        listaParametros = New Dictionary(Of String, Object) From
            {{"@pSaldo", 0}}
        Return EjecutarConsulta("", "", False, "")
    End Function

End Class
