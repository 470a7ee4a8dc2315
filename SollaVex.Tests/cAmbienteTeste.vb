Imports System.IO
Imports System.Reflection
Imports System.ServiceModel
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A clean products' folder for each test (the settings of this project's App.config), a client
''' record in PROUSUB.BTR, the COL stand-in, and a client of the service's endpoint made of the
''' program's own classes.
''' </summary>
Public Class cAmbienteTeste
    Public Const CLIENTE_CODIGO As String = "123456"
    Public Const LOG_NOME As String = "Belvevik Licenciamento Log"

    Private Shared p_blPreparado As Boolean

    Public Shared Sub Preparar(Optional ByVal v_blComCliente As Boolean = True)
        Dim sDiretorio As String = Dados.cDDiretorios.ObterDirP
        If Directory.Exists(sDiretorio) Then
            Directory.Delete(sDiretorio, True)
        End If
        Directory.CreateDirectory(Path.Combine(sDiretorio, "GAP"))
        cNLicenciamento.LimparCache()

        If Not p_blPreparado Then
            cEventoLog.Preparar()
            Dim oCol As Net.HttpListener = Col.Abrir(New cWseCentralOnLine.WFRWebServiceClient().Endpoint.Address.Uri.ToString)
            Dim oThread As New Thread(Sub()
                                          Do
                                              Col.Responder(oCol.GetContext())
                                          Loop
                                      End Sub)
            oThread.IsBackground = True
            oThread.Start()
            p_blPreparado = True
            AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf BloquearAgendadorDeTimers
        End If

        If v_blComCliente Then
            GravarCliente(CLIENTE_CODIGO & ".111111.22222222.3333")
        End If
    End Sub

    ''' <summary>
    ''' Mono's timer scheduler, aborted inside a sort of its timers as the tests' domain unloads,
    ''' fails and hangs the runner on exit. A thread holds the scheduler's lock through the unload's
    ''' aborts, in a Finally that they wait for, so that the scheduler is aborted while it waits.
    ''' </summary>
    Private Shared Sub BloquearAgendadorDeTimers(ByVal sender As Object, ByVal e As EventArgs)
        Dim oAgendador As Object = GetType(Timer).GetNestedType("Scheduler", BindingFlags.NonPublic)?.GetField("instance", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        If oAgendador Is Nothing Then Return
        Dim oBloqueado As New ManualResetEvent(False)
        Dim oThread As New Thread(Sub()
                                      Try
                                      Finally
                                          Monitor.Enter(oAgendador)
                                          oBloqueado.Set()
                                          Dim oEspera As Stopwatch = Stopwatch.StartNew()
                                          Do While oEspera.ElapsedMilliseconds < 1000
                                              Thread.Sleep(50)
                                          Loop
                                          Monitor.Exit(oAgendador)
                                      End Try
                                  End Sub)
        oThread.IsBackground = True
        oThread.Start()
        oBloqueado.WaitOne()
    End Sub

    ''' <summary>
    ''' Creates and opens PROUSUB.BTR in the products' folder, with a new PROGESTAO record of the
    ''' given serial number not yet written.
    ''' </summary>
    Public Shared Function AbrirProUsuB(ByVal v_sSerieNumero As String) As Dados.Btrieve.clsProUsuB
        Dim oProUsuB As New Dados.Btrieve.clsProUsuB
        oProUsuB.Diretorio = Dados.cDDiretorios.ObterDirP
        Assert.True(oProUsuB.Criar() AndAlso oProUsuB.Abrir(), oProUsuB.ErroDescricao)
        oProUsuB.AdicionarNovo()
        oProUsuB.SiglaAplicativo = "PROGESTAO"
        oProUsuB.SerieNumero = v_sSerieNumero
        Return oProUsuB
    End Function

    Public Shared Sub GravarCliente(ByVal v_sSerieNumero As String)
        Using oProUsuB As Dados.Btrieve.clsProUsuB = AbrirProUsuB(v_sSerieNumero)
            Assert.True(oProUsuB.Gravar(), oProUsuB.ErroDescricao)
        End Using
    End Sub

    Public Shared Function Cliente() As cWseLicClient
        Return New cWseLicClient(New BasicHttpBinding, New EndpointAddress(cWseLicServicos.ObterEndpointMaquina(cWseLicServicos.ObterServidorEPorta())))
    End Function

    ''' <summary>
    ''' Calls Executar as cNLicenciamentoAutomatico does, and decrypts the answer.
    ''' </summary>
    Public Shared Function Executar(ByVal v_sClienteCodigo As String, ByVal v_sCodigoEntrada As String, ByVal v_sProcesso As String, ByVal ParamArray v_asArgumentos() As String) As String
        Dim sChave As String = cWseLicServicosSeguranca.GerarChaveCriptografia()
        Dim asParametros As New List(Of String) From {
            cNCriptoSimetrica.Criptografar(v_sProcesso, sChave, True),
            cNCriptoSimetrica.Criptografar(v_sClienteCodigo, cWseLicServicosSeguranca.GerarChaveCriptografiaCliente(), True),
            cNCriptoSimetrica.Criptografar(v_sCodigoEntrada, sChave, True)}
        asParametros.AddRange(v_asArgumentos.Select(Function(s) cNCriptoSimetrica.Criptografar(s, sChave, True)))

        Using oCliente As cWseLicClient = Cliente()
            Return cNCriptoSimetrica.Descriptografar(oCliente.Executar(asParametros.ToArray), sChave, True)
        End Using
    End Function

    Public Shared Function ExecutarAutenticado(ByVal v_sProcesso As String, ByVal ParamArray v_asArgumentos() As String) As String
        Return Executar(CLIENTE_CODIGO, cWseLicServicosSeguranca.GerarAutenticacaoCodigoEntrada(), v_sProcesso, v_asArgumentos)
    End Function

    ''' <summary>
    ''' Waits for the automations' call to AtivarLicencaOnLine, logged after the first v_iEventos
    ''' entries, and then for their run to end: Mono's ServiceHost.Close does not wait for a call in
    ''' flight.
    ''' </summary>
    Public Shared Function AguardarAtivacaoAutomatica(ByVal v_oAutomacoes As cAutomacoes, ByVal v_iEventos As Integer) As EventLogEntry
        Dim oRecusa As EventLogEntry = Nothing
        For i As Integer = 1 To 100
            Thread.Sleep(200)
            oRecusa = EventosLog().Skip(v_iEventos).FirstOrDefault(Function(e) e.Message.Contains("AtivarLicencaOnLine"))
            If oRecusa IsNot Nothing Then Exit For
        Next
        Dim oExecutando As FieldInfo = GetType(cAutomacoes).GetField("p_blExecutando", BindingFlags.NonPublic Or BindingFlags.Instance)
        Do While CBool(oExecutando.GetValue(v_oAutomacoes))
            Thread.Sleep(50)
        Loop
        Return oRecusa
    End Function

    Public Shared Function EventosLog() As EventLogEntry()
        Using oLog As New EventLog(LOG_NOME)
            Return oLog.Entries.Cast(Of EventLogEntry).ToArray
        End Using
    End Function
End Class
