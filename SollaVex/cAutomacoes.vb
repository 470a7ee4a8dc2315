Imports System.Timers

Public Class cAutomacoes
    ''' <summary>
    ''' The first tick comes 100 ms after Iniciar. The Elapsed handler then switches to the
    ''' 60-second interval, so only the first run waits less than a minute.
    ''' </summary>
    Private Const p_iTIMER_INTERVALO_INICIAL As Integer = 100
    Private Const p_iTIMER_INTERVALO_PADRAO As Integer = 60000        '60 segundos

    ''' <summary>
    ''' Records whether the caller wants the loop running. It is kept apart from p_blExecutando so
    ''' that Iniciar and Parar called during a run only change this flag, and the handler's Finally
    ''' then decides whether to restart the timer.
    ''' </summary>
    Private p_blIniciado As Boolean
    Private p_blExecutando As Boolean
    ''' <summary>
    ''' Holds the date of the last daily reset. It starts as the DateTime default, which never
    ''' equals Today, so the first run always clears the cache and the per-day flags.
    ''' </summary>
    Private p_dtUltimaVerificacao As DateTime
    ''' <summary>
    ''' Holds the scheduled renewal moment. It is compared minute for minute with the current time,
    ''' and while it holds the DateTime default (Nothing) no scheduled attempt happens.
    ''' </summary>
    Private p_dtRenovacaoAutomaticaDataHora As DateTime
    ''' <summary>
    ''' Becomes True on the first check and is never reset, so the not-licensed activation attempt
    ''' happens at most once per instance.
    ''' </summary>
    Private p_blTratouServidorNaoLicenciado As Boolean
    Private p_blConfigurouRenovacaoAutomatica As Boolean
    Private p_blDiaContabilizado As Boolean
    ''' <summary>
    ''' Unlike the per-day flags, these two flags are not cleared at the day change. Once the key or
    ''' the proxy setup succeeds, it is not repeated for the life of the instance.
    ''' </summary>
    Private p_blChaveObtida As Boolean = False
    Private p_blProxyConfigurado As Boolean = False
    Private WithEvents p_tmrTimer As New Timers.Timer(p_iTIMER_INTERVALO_INICIAL)

    Public Sub Iniciar()
        p_blIniciado = True

        ' While a run is in progress the timer is left alone. The handler's Finally starts it
        ' because p_blIniciado is now True.
        If Not p_blExecutando Then
            ' Start the timer
            p_tmrTimer.Start()
        End If
    End Sub

    Public Sub Parar()
        p_blIniciado = False

        ' If a run is in progress, the Finally block sees p_blIniciado False and does not restart
        ' the timer, so the loop stops after the current run.
        If Not p_blExecutando Then
            ' Stop the timer
            p_tmrTimer.Stop()
        End If
    End Sub

    Private Sub p_tmrTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles p_tmrTimer.Elapsed
        ' Stopping the timer during the work keeps a slow run from overlapping the next Elapsed
        ' event.
        If p_blIniciado Then
            ' Stop the timer while we perform the background work
            p_tmrTimer.Stop()
        End If

        If p_tmrTimer.Interval = p_iTIMER_INTERVALO_INICIAL Then
            p_tmrTimer.Interval = p_iTIMER_INTERVALO_PADRAO
        End If

        Try
            p_blExecutando = True
            ExecutarAcoes()
        Catch ex As Exception
            cEventoLog.GravarErro("Automação", ex)
        Finally
            ' The timer restarts only if nobody called Parar during the run. Restarting here makes
            ' the next run begin 60 seconds after this one ends, not 60 seconds after it began.
            If p_blIniciado Then
                p_tmrTimer.Start()
            End If

            p_blExecutando = False
        End Try
    End Sub

    ''' <summary>
    ''' The proxy is configured before the server key and the license calls, which depend on it. A
    ''' failure in one step is logged or retried on a later tick and does not stop the later steps,
    ''' except where an exception escapes to the handler.
    ''' </summary>
    Private Sub ExecutarAcoes()
        ' A new calendar day clears the licensing cache and makes the day count and the renewal
        ' schedule run again on this tick.
        If Not Me.p_dtUltimaVerificacao = Today Then
            cNLicenciamento.LimparCache()

            p_blConfigurouRenovacaoAutomatica = False
            p_blDiaContabilizado = False

            p_dtUltimaVerificacao = Today
        End If

        ConfigurarProxy()

        If Not p_blChaveObtida Then
            Try
                Dados.cDChaveServidor.Obter()
                p_blChaveObtida = True
            Catch ex As Exception
                cEventoLog.GravarErro("Obter chave do servidor (automático)", ex)
                ' Se deu erro ao obter a chave, tenta novamente na próxima execução
                p_blChaveObtida = False
            End Try
        End If

        If Not p_blDiaContabilizado Then
            ContabilizarLicencaDiaUso()
        End If

        If Not p_blConfigurouRenovacaoAutomatica Then
            ConfigurarRenovacaoAutomatica()
        End If

        If VerificarAcaoAtivacaoRenovacaoLicenca() Then
            TentarAtivarRenovarLicenca()
        End If
    End Sub

    Private Sub ConfigurarProxy()
        If p_blProxyConfigurado Then
            Exit Sub
        End If

        Try
            Dim oProxy As New cProxyConfiguracao
            oProxy.Configurar()

            p_blProxyConfigurado = True
        Catch ex As Exception
            cEventoLog.GravarErro("Configurar Proxy (automático)", ex)
            ' Se deu erro, configura na próxima execução
        End Try
    End Sub

    Private Sub ConfigurarRenovacaoAutomatica()
        Dim oAutomatica As New cNLicenciamentoAutomatico

        p_dtRenovacaoAutomaticaDataHora = oAutomatica.ObterProximaRenovacaoAutomaticaDataHora
        p_blConfigurouRenovacaoAutomatica = True
    End Sub

    Private Function VerificarAcaoAtivacaoRenovacaoLicenca() As Boolean
        ' Tenta ativar quando servidor não licenciado
        If Not p_blTratouServidorNaoLicenciado Then
            p_blTratouServidorNaoLicenciado = True
            If cNLicenciamentoEstado.ObterInstancia.Obter = LicencaEstadoEnum.NaoLicenciado Then
                Return True
            End If
        End If

        ' DateTime Nothing is DateTime.MinValue, meaning that no schedule was returned.
        If p_dtRenovacaoAutomaticaDataHora <> Nothing Then
            Dim dtDataHoraAtual As DateTime

            dtDataHoraAtual = Now
            ' Seconds are dropped so the match is per minute. For example, a tick at 02:30:41
            ' becomes 02:30:00 and matches a schedule of 02:30:00. A tick must fall inside that
            ' minute for the renewal to be attempted.
            dtDataHoraAtual = New DateTime(Year(dtDataHoraAtual), Month(dtDataHoraAtual), Day(dtDataHoraAtual), Hour(dtDataHoraAtual), Minute(dtDataHoraAtual), 0)

            If dtDataHoraAtual = p_dtRenovacaoAutomaticaDataHora Then
                Return True
            End If
        End If

        Return False
    End Function

    Private Sub TentarAtivarRenovarLicenca()
        Dim oAutomatica As New cNLicenciamentoAutomatico

        oAutomatica.TentarAtivarRenovarLicenca()
        ' The schedule is reloaded after the attempt, so the next comparison uses whatever time
        ' cNLicenciamentoAutomatico reports now.
        p_dtRenovacaoAutomaticaDataHora = oAutomatica.ObterProximaRenovacaoAutomaticaDataHora
    End Sub

    Private Sub ContabilizarLicencaDiaUso()
        Dim oNLicencaDiasUso As New cNLicenciamentoDiasUso

        Try
            ' Only a True result marks the day. A False result or an exception leaves the flag
            ' cleared, so the next tick tries again.
            If oNLicencaDiasUso.TentarContabilizar Then
                p_blDiaContabilizado = True
            End If
        Catch ex As Exception
            cEventoLog.GravarErro("Contador de utilização da licença", ex)
            ' Se deu erro na contabilização, tentará contabilizar na próxima execução
        End Try
    End Sub

End Class
