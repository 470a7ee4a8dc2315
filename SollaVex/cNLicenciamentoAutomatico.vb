Imports System.ServiceModel


''' <summary>
''' Schedules and performs automatic license renewal: it computes the next renewal time from the
''' stored license data, and calls a remote licensing service.
''' </summary>
Public Class cNLicenciamentoAutomatico

    ''' <summary>
    ''' Retorna quais são os próximos horários de renovação automática
    ''' </summary>
    ''' <returns>
    ''' Retorna o datetime inicializado de DateTime.MinVAlue caso não haja horário padrão retornado
    ''' </returns>
    ''' <remarks></remarks>
    Public Function ObterProximaRenovacaoAutomaticaDataHora() As DateTime
        ' DateTime.MinValue is the "no renewal scheduled" result, returned when the license state
        ' is unlicensed or the license type is total rescission.
        Dim l_eEstadoLicenca As LicencaEstadoEnum = cNLicenciamentoEstado.ObterInstancia.Obter
        If l_eEstadoLicenca = LicencaEstadoEnum.NaoLicenciado Then : Return DateTime.MinValue : End If

        Dim l_oPLicencaInfo As Dados.cPLicencaInfo = Dados.cDLicencaInfo.ObterInstancia.Obter()
        If l_oPLicencaInfo.Tipo = Dados.LicencaTipoEnum.ResilicaoTotal Then : Return DateTime.MinValue : End If

        Dim l_oLicParamXml As Dados.cPLicParamXml = Dados.cDLicParamXml.ObterInstancia.Ler()
        Dim l_adHorariosRenovacaoAutomatica() As DateTime
        l_adHorariosRenovacaoAutomatica = l_oLicParamXml.RenovacaoAutomaticaHora

        ' A missing or empty list of configured times falls back to the single default of 02:00.
        If l_adHorariosRenovacaoAutomatica Is Nothing Then
            l_adHorariosRenovacaoAutomatica = Me.RetornarHorariosRenovacaoAutomaticaPadroes()
        Else
            If l_adHorariosRenovacaoAutomatica.Length = 0 Then
                l_adHorariosRenovacaoAutomatica = Me.RetornarHorariosRenovacaoAutomaticaPadroes()
            End If
        End If

        ' Sorting puts the earliest time at index 0, and lets the loop below stop at the first
        ' time later than now.
        Array.Sort(l_adHorariosRenovacaoAutomatica)

        Dim l_dDiaRenovacaoAutomatica, l_dHoraRenovacaoAutomatica As Date
        'Efetua os disparos de rebaixa a partir de 5 dias antes do vencimento
        Dim l_dDataHoraDisparoRenovacaoAutomatica As Date = DateAdd(DateInterval.Day, -5, l_oPLicencaInfo.VencimentoData)
        ' When the trigger date is still after today, the earliest configured time on that date is
        ' used; expiry on the 20th gives the 15th, at 02:00 by default.
        If l_dDataHoraDisparoRenovacaoAutomatica > Today Then
            l_dDiaRenovacaoAutomatica = l_dDataHoraDisparoRenovacaoAutomatica
            l_dHoraRenovacaoAutomatica = l_adHorariosRenovacaoAutomatica(0)
            Return l_dDiaRenovacaoAutomatica.Add(New TimeSpan(Hour(l_dHoraRenovacaoAutomatica), Minute(l_dHoraRenovacaoAutomatica), 0))
        Else
            l_dDiaRenovacaoAutomatica = Today
            ' TimeSerial keeps only the hour and minute, so configured times compare by time of
            ' day. With times {02:00, 18:00}, at 14:30 the result is 18:00 today.
            Dim l_dDataHoraAtual As Date = TimeSerial(Hour(Now), Minute((Now)), 0)
            For Each l_dHora In l_adHorariosRenovacaoAutomatica
                If TimeSerial(Hour(l_dHora), Minute(l_dHora), 0) > l_dDataHoraAtual Then
                    l_dHoraRenovacaoAutomatica = l_dHora
                    Exit For
                End If
            Next

            ' The unassigned Date equals its default, so this branch means no configured time is
            ' left today; at 19:00 the same list gives 02:00 tomorrow.
            If l_dHoraRenovacaoAutomatica = Nothing Then
                l_dDiaRenovacaoAutomatica = DateAdd(DateInterval.Day, 1, l_dDiaRenovacaoAutomatica)
                l_dHoraRenovacaoAutomatica = l_adHorariosRenovacaoAutomatica(0)
                Return l_dDiaRenovacaoAutomatica.Add(New TimeSpan(Hour(l_dHoraRenovacaoAutomatica), Minute(l_dHoraRenovacaoAutomatica), 0))
            Else
                Return l_dDiaRenovacaoAutomatica.Add(New TimeSpan(Hour(l_dHoraRenovacaoAutomatica), Minute(l_dHoraRenovacaoAutomatica), 0))
            End If
        End If

    End Function

    ''' <summary>
    ''' Retorna os horários padrão de renovação automática
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RetornarHorariosRenovacaoAutomaticaPadroes() As Date()
        Return {TimeSerial(2, 0, 0)}
    End Function

    ''' <summary>
    ''' Faz chamada a um serviço remoto com a finalidade de atribuir uma licença OnLine
    ''' </summary>
    ''' <remarks>
    ''' Caso ocorra, deve gerar a mensagem de warning
    ''' </remarks>
    Public Function TentarAtivarRenovarLicenca() As Boolean

        ' The service is reached over plain BasicHttpBinding at the endpoint built from the
        ' configured server and port.
        Dim l_oBind = New System.ServiceModel.BasicHttpBinding
        Dim l_oEA As New EndpointAddress(cWseLicServicos.ObterEndpointMaquina(cWseLicServicos.ObterServidorEPorta))
        Dim l_sConteudo As String

        Try
            'Codifica o nome do processo a ser executado
            '-------------------------------------------
            Dim l_sChave As String = cWseLicServicosSeguranca.GerarChaveCriptografia()

            ' The process name and the authentication code share one key and are Base64-encoded
            ' after the XOR step; the client code uses a separate client key.
            Dim l_sProcesso As String = cNCriptoSimetrica.Criptografar("AtivarLicencaOnLine", l_sChave, True)
            Dim l_sChaveCliente As String = cNCriptoSimetrica.Criptografar( _
                                        Dados.cDClienteInfo.ObterCodigo, _
                                        cWseLicServicosSeguranca.GerarChaveCriptografiaCliente(), True)
            Dim l_sStringLic As String = cNCriptoSimetrica.Criptografar( _
                                     cWseLicServicosSeguranca.GerarAutenticacaoCodigoEntrada(), _
                                     l_sChave, True)
            ' Using disposes the client even when Executar throws.
            Using l_oClient = New cWseLicClient(l_oBind, l_oEA)
                l_sConteudo = l_oClient.Executar( _
                    {l_sProcesso, _
                     l_sChaveCliente, _
                     l_sStringLic})
            End Using

        Catch ex As Exception
            ' Any failure while building the request or calling the service is logged and reported
            ' as False, so the decoding below only runs on a received response.
            cEventoLog.GravarErro("Licenciamento automático", ex)
            Return False
        End Try

        ' The response is Base64-decoded, then XOR-decoded with the key from
        ' GerarChaveCriptografia.
        l_sConteudo = cNCriptoSimetrica.Descriptografar(l_sConteudo, cWseLicServicosSeguranca.GerarChaveCriptografia(), True)

        ' Only a decoded response starting with the character '0' counts as success; any other
        ' first character returns False.
        If l_sConteudo.ElementAt(0).Equals("0"c) Then
            Return True
        End If
        Return False

    End Function


End Class
