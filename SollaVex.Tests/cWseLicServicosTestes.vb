Imports System.IO
Imports System.Reflection

''' <summary>
''' The service's jobs, through its endpoint, with a client made of the program's own classes.
''' </summary>
Public Class cWseLicServicosTestes
    Implements IDisposable

    ''' <summary>
    ''' The host is opened after Preparar, and Dispose closes it. xUnit does both for each test.
    ''' </summary>
    Public Sub New()
        cAmbienteTeste.Preparar()
        cWseLicServicos.AbrirHost()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        cWseLicServicos.FecharHost()
    End Sub

    <Fact>
    Public Sub TestarServico_RespondeOCodigoDeSaida()
        Using oCliente As cWseLicClient = cAmbienteTeste.Cliente()
            Assert.Equal(cWseLicServicosSeguranca.GerarAutenticacaoCodigoSaida(), oCliente.TestarServico())
        End Using
    End Sub

    <Fact>
    Public Sub TestarPervasiveBtrieve_RespondeAVersaoOuOErroDoPROUSUB()
        Using oCliente As cWseLicClient = cAmbienteTeste.Cliente()
            ' With the file present the answer is the component's version. After the file is
            ' deleted, the answer carries Abrir's 100948 error before the « separator.
            Assert.Equal(New valrotiaProBtr20.clsProBtr20().VersaoBtrieve, oCliente.TestarPervasiveBtrieve())

            File.Delete(Dados.cDDiretorios.ObterDirP & "\PROUSUB.BTR")
            Assert.StartsWith("100948«", oCliente.TestarPervasiveBtrieve())
        End Using
    End Sub

    <Fact>
    Public Sub ObterLicencaEstado_ServidorNaoLicenciado()
        ' Answers take the form "number«value". "0" means success, and the value is the enum as an
        ' integer.
        Assert.Equal("0«" & CInt(LicencaEstadoEnum.NaoLicenciado), cAmbienteTeste.ExecutarAutenticado("ObterLicencaEstado"))
    End Sub

    <Fact>
    Public Sub Executar_RecusaClienteOuCodigoDeEntradaErrados()
        ' A wrong client code gives 100206, and a wrong entry code with the right client gives
        ' 100207.
        Assert.StartsWith("100206«", cAmbienteTeste.Executar("654321", cWseLicServicosSeguranca.GerarAutenticacaoCodigoEntrada(), "ObterLicencaEstado"))
        Assert.StartsWith("100207«", cAmbienteTeste.Executar(cAmbienteTeste.CLIENTE_CODIGO, "CODIGO-ERRADO", "ObterLicencaEstado"))
    End Sub

    <Fact>
    Public Sub Executar_ProcessoDesconhecidoEUmErro()
        ' A nonzero first part is an error, and the second part names the unknown process.
        Dim asRetorno() As String = cAmbienteTeste.ExecutarAutenticado("ProcessoInexistente").Split("«"c)

        Assert.NotEqual("0", asRetorno(0))
        Assert.Contains("ProcessoInexistente", asRetorno(1))
    End Sub

    <Fact>
    Public Sub AtivarLicencaOffLine_RecusaSubChaveInventadaOuDeInstalacao()
        Assert.StartsWith("100205«", cAmbienteTeste.ExecutarAutenticado("AtivarLicencaOffLine", "0123-4567-89AB-CDEF.N.20301231.10.0"))
        Assert.StartsWith("100205«", cAmbienteTeste.ExecutarAutenticado("AtivarLicencaOffLine", "0123-4567-89AB-CDEF.I.20301231.10.0"))
        ' Neither refused attempt leaves a licence file behind.
        Assert.False(Dados.cDLicXml.ObterInstancia.ArquivoExiste())
    End Sub

    <Fact>
    Public Sub AtivarETransferirLicencaOnLine_SaoRecusadasPelaCol()
        ' Both calls go to the COL listener that Preparar started, and both come back as 100209.
        Assert.StartsWith("100209«", cAmbienteTeste.ExecutarAutenticado("AtivarLicencaOnLine"))
        Assert.StartsWith("100209«", cAmbienteTeste.ExecutarAutenticado("TransferirLicencaOnLine"))
    End Sub

    <Fact>
    Public Sub Automacoes_TentamAtivarOServidorNaoLicenciadoPeloServico()
        ' Entries are counted beforehand so the wait only looks at entries logged by this run.
        Dim iEventos As Integer = cAmbienteTeste.EventosLog().Length
        Dim oAutomacoes As New cAutomacoes

        oAutomacoes.Iniciar()
        Dim oRecusa As EventLogEntry = cAmbienteTeste.AguardarAtivacaoAutomatica(oAutomacoes, iEventos)
        oAutomacoes.Parar()

        Assert.NotNull(oRecusa)
        Assert.Contains("cSollaVexOnLineAcessoNegado", oRecusa.Message)
        ' GAPCONF.BTR does not exist after Preparar, so the automations' run created it.
        Assert.True(File.Exists(Dados.cDDiretorios.ObterDirP & "\GAP\GAPCONF.BTR"))
    End Sub

End Class

''' <summary>
''' The service's start, pause, continue, stop and shutdown, called as the service control manager
''' calls them.
''' </summary>
Public Class cLicServicoWindowsTestes

    ''' <summary>
    ''' Finds the non-public instance method by name. An empty argument list becomes Nothing for
    ''' methods without parameters.
    ''' </summary>
    Private Shared Sub Chamar(ByVal v_oServico As cLicServicoWindows, ByVal v_sMetodo As String, ByVal ParamArray v_aoArgumentos() As Object)
        GetType(cLicServicoWindows).GetMethod(v_sMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v_oServico, If(v_aoArgumentos.Length = 0, Nothing, v_aoArgumentos))
    End Sub

    ''' <summary>
    ''' Any exception, such as from a closed or paused endpoint, counts as no answer.
    ''' </summary>
    Private Shared Function Responde() As Boolean
        Try
            Using oCliente As cWseLicClient = cAmbienteTeste.Cliente()
                Return oCliente.TestarServico() = cWseLicServicosSeguranca.GerarAutenticacaoCodigoSaida()
            End Using
        Catch
            Return False
        End Try
    End Function

    <Fact>
    Public Sub Servico_AbreEFechaOEndpointAoIniciarPausarContinuarPararEDesligar()
        ' This class has no constructor, so the test prepares the folder itself. OnStart is what
        ' opens the endpoint here.
        cAmbienteTeste.Preparar()
        Dim iEventos As Integer = cAmbienteTeste.EventosLog().Length
        Dim oServico As New cLicServicoWindows

        Chamar(oServico, "OnStart", New Object() {New String() {}})
        ' The automations object is private to the service, so it is read by reflection. The wait
        ' lets their run end before the endpoint checks.
        cAmbienteTeste.AguardarAtivacaoAutomatica(GetType(cLicServicoWindows).GetField("p_oNAutomacoes", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oServico), iEventos)
        Assert.True(Responde())
        ' The service logs that it set the Servidor parameter to this machine's upper-case name.
        Assert.Contains(cAmbienteTeste.EventosLog().Skip(iEventos), Function(e) e.Message.StartsWith("Parâmetro 'Servidor' atualizado automaticamente para: " & Environment.MachineName.ToUpper))
        Chamar(oServico, "OnPause")
        Assert.False(Responde())
        Chamar(oServico, "OnContinue")
        Assert.True(Responde())
        Chamar(oServico, "OnStop")
        Assert.False(Responde())
        ' OnContinue reopens the endpoint even after OnStop.
        Chamar(oServico, "OnContinue")
        Assert.True(Responde())
        Chamar(oServico, "OnShutdown")
        Assert.False(Responde())
    End Sub

End Class
