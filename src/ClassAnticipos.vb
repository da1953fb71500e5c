''' <summary>
''' Reads clients' advance-payment balances and records manual adjustments for the client in
''' TitularId. The readers only query views, while InsertarAsientoRegularizacion inserts a movement
''' row and then updates the client's running total on one transactional connection, committing only
''' when both succeed.
''' </summary>
Public Class ClassAnticipos
    Inherits ClassBD

    Public Sub New()
        TitularId = 0
    End Sub

    ''' <summary>
    ''' Client Id used by the per-client methods; it is 0 after construction, so it must be set
    ''' first.
    ''' </summary>
    Public Property TitularId() As Int32

    Public Function ObtenerSaldos() As DataTable
        comandoSql = "SELECT * FROM V_ANTICIPOS_SALDOS"
        listaParametros = Nothing

        Return EjecutarConsulta()

    End Function

    Public Function ObtenerSaldosPorTitular() As DataTable
        comandoSql = "SELECT * FROM V_ANTICIPOS WHERE ClienteId=@pClienteId"
        listaParametros = New Dictionary(Of String, Object)
        listaParametros.Add("@pClienteId", TitularId)

        Return EjecutarConsulta()

    End Function

    ''' <summary>
    ''' Posts importe as a debit when operacion is exactly DEBE and as a credit otherwise. For
    ''' example, 50 with DEBE inserts Debe 50 and Haber 0, then adds 50 to AnticipoDebe.
    ''' </summary>
    Public Function InsertarAsientoRegularizacion(importe As Single, operacion As String) As Boolean
        Dim resp = False
        Dim realizarCommit = False


        Try
            If Not CrearConexion(True) Then
                Return resp
            End If

            comandoSql = "INSERT INTO ANTICIPOS_CLIENTES (Fecha,ClienteId,Debe,Haber,DocumentoId,LineaId,TPVId) VALUES (@pFecha,@pClienteId,@pDebe,@pHaber,@pDocumentoId,@pLineaId,@pTPVId)"

            listaParametros = New Dictionary(Of String, Object)
            ' Going through ToShortDateString drops the time, so Fecha holds today's date only.
            listaParametros.Add("@pFecha", CDate(Now.ToShortDateString))
            listaParametros.Add("@pClienteId", TitularId)
            If operacion = "DEBE" Then
                listaParametros.Add("@pDebe", importe)
                listaParametros.Add("@pHaber", 0)
            Else
                listaParametros.Add("@pDebe", 0)
                listaParametros.Add("@pHaber", importe)
            End If

            listaParametros.Add("@pDocumentoId", 0)
            listaParametros.Add("@pLineaId", 0)
            listaParametros.Add("@pTPVId", ModuleMain.puestoIdTPV)

            respComando = EjecutarComandoConTrasaccion()
            If respComando > 0 Then
                realizarCommit = True
            End If


            ' The client total is updated only after the movement row was inserted; if either step
            ' gives no positive result, CerrarConexion receives no commit request.
            If realizarCommit Then
                If operacion = "DEBE" Then
                    comandoSql = "UPDATE CLIENTES SET AnticipoDebe=AnticipoDebe+@pImporte WHERE Id=@pId"
                Else
                    comandoSql = "UPDATE CLIENTES SET AnticipoHaber=AnticipoHaber+@pImporte WHERE Id=@pId"
                End If
                listaParametros = New Dictionary(Of String, Object)
                listaParametros.Add("@pImporte", importe)
                listaParametros.Add("@pId", TitularId)
                respComando = EjecutarComandoConTrasaccion()
                If respComando > 0 Then
                    resp = True
                    realizarCommit = True
                Else
                    resp = False
                    realizarCommit = False
                End If
            End If

        Catch ex As Exception
            SalvarError("ClassAnticipos->InsertarAsientoRegularización" & vbNewLine & comandoSql & vbNewLine & ex.Message)
            realizarCommit = False
        End Try

        ' A failed close also turns the result into False.
        If Not CerrarConexion(True, realizarCommit) Then
            resp = False
        End If

        Return resp


    End Function


End Class
