''' <summary>
''' Runs as a Windows service that opens the cWseLicServicos host and starts the cAutomacoes
''' instance on start or continue, and stops both on stop, pause or shutdown. The event log is
''' prepared in the constructor before any handler can write to it. Start and stop failures are
''' logged and rethrown so the service controller sees them, while pause, continue and shutdown do
''' not catch.
''' </summary>
Public Class cLicServicoWindows

    Private p_oNAutomacoes As New cAutomacoes

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        cEventoLog.Preparar()
        p_oNAutomacoes = New cAutomacoes
    End Sub

    Protected Overrides Sub OnStart(ByVal args As String())
        Try
            Call cWseLicServicos.AbrirHost()
            p_oNAutomacoes.Iniciar()
        Catch ex As Exception
            cEventoLog.GravarErro("Iniciando", ex)
            Throw
        End Try
    End Sub

    Protected Overrides Sub OnStop()
        Try
            Call cWseLicServicos.FecharHost()
            p_oNAutomacoes.Parar()
        Catch ex As Exception
            cEventoLog.GravarErro("Parando", ex)
            Throw
        End Try
    End Sub

    Protected Overrides Sub OnContinue()
        MyBase.OnContinue()
        cWseLicServicos.AbrirHost()
        p_oNAutomacoes.Iniciar()
    End Sub

    Protected Overrides Sub OnPause()
        MyBase.OnPause()
        p_oNAutomacoes.Parar()
        cWseLicServicos.FecharHost()
    End Sub

    Protected Overrides Sub OnShutdown()
        MyBase.OnShutdown()
        cWseLicServicos.FecharHost()
        p_oNAutomacoes.Parar()
    End Sub

End Class
