Imports System.IO
Imports System.Net
Imports SollaVex.Dados
Imports SollaVex.Dados.Btrieve
Imports valrotiaProBtr20

''' <summary>
''' The records files through clsProUsuB and clsGapConf, the proxy configuration, and the event log.
''' </summary>
Public Class cDadosTestes

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the products' folder
    ''' deleted and recreated, its GAP subfolder empty and no PROUSUB.BTR record, because
    ''' v_blComCliente is False here.
    ''' </summary>
    Public Sub New()
        cAmbienteTeste.Preparar(v_blComCliente:=False)
    End Sub

    ''' <summary>
    ''' Covers the whole record cycle. Insert comes from AdicionarNovo, read by key 0 switches
    ''' Gravar to update mode, and delete removes the record held since that read.
    ''' </summary>
    <Fact>
    Public Sub ProUsuB_GravaLeEExcluiORegistroPelaChave()
        Using oProUsuB As clsProUsuB = cAmbienteTeste.AbrirProUsuB("123456.111111.22222222.3333")
            ' Entry 3 starts at 794 + 8 * 3 = 818, so "20301231" fills characters 818 to 825.
            ' Gravar still succeeds with the other nine entries blank, so the date check lets
            ' blank entries through.
            oProUsuB.DataCancelamento(3) = "20301231"
            Assert.True(oProUsuB.Gravar(), oProUsuB.ErroDescricao)

            ' "PROGESTAO" is padded to 60 characters so it matches the 60-character
            ' SiglaAplicativo key. Ler with enPBOP_Igual then loads the record just inserted.
            oProUsuB.MontarChave0("PROGESTAO")
            Assert.True(oProUsuB.Ler(ProBtr20_OperacaoLeituraEnum.enPBOP_Igual), oProUsuB.ErroDescricao)
            Assert.Equal("123456.111111.22222222.3333", oProUsuB.SerieNumero)
            Assert.Equal("20301231", oProUsuB.DataCancelamento(3))

            Assert.True(oProUsuB.Excluir(), oProUsuB.ErroDescricao)
            ' After the delete, the same key finds nothing. The failed Ler leaves 4 in ErroNumero
            ' and drops the buffer.
            Assert.False(oProUsuB.Ler(ProBtr20_OperacaoLeituraEnum.enPBOP_Igual))
            Assert.Equal(4, oProUsuB.ErroNumero)
        End Using
    End Sub

    <Fact>
    Public Sub ProUsuB_RecusaSerieNumeroEDataCancelamentoInvalidos()
        Using oProUsuB As clsProUsuB = cAmbienteTeste.AbrirProUsuB("123456.111111.22222222.3333")
            ' Dashes keep the length at 27, so the blank and length checks pass and the dot check
            ' at positions 7, 14 and 23 fails with 100952.
            oProUsuB.SerieNumero = "123456-111111-22222222-3333"
            Assert.False(oProUsuB.Gravar())
            Assert.Equal(100952, oProUsuB.ErroNumero)

            ' The checks stop at the first failure, so SerieNumero must be valid again before the
            ' DataCancelamento check can be reached.
            oProUsuB.SerieNumero = "123456.111111.22222222.3333"
            ' Month 13 fails the AAAAMMDD check. Entry 9 covers characters 866 to 873.
            oProUsuB.DataCancelamento(9) = "20301332"
            Assert.False(oProUsuB.Gravar())
            Assert.Equal(101014, oProUsuB.ErroNumero)
        End Using
    End Sub

    <Fact>
    Public Sub ClienteInfo_ObtemOCodigoDoPROUSUBOuFalhaSemEle()
        ' No client record was written, so ObterCodigo throws with 100948, the number
        ' clsProUsuB.Abrir gives for a missing PROUSUB.BTR.
        Dim ex As Exceptions.cBelvevikVb6Exception = Assert.Throws(Of Exceptions.cBelvevikVb6Exception)(Function() cDClienteInfo.ObterCodigo())
        Assert.Equal(100948, ex.Numero)

        cAmbienteTeste.GravarCliente("123456.111111.22222222.3333")
        ' The code comes back as the first six-character group of the serial number.
        Assert.Equal("123456", cDClienteInfo.ObterCodigo())
    End Sub

    ''' <summary>
    ''' Preparar created the GAP subfolder. LerConfiguracoes loads the current values first, and
    ''' then only the proxy settings are changed before writing.
    ''' </summary>
    Private Shared Sub GravarProxySoapAtivo()
        Using oGapConf As New clsGapConf
            oGapConf.Diretorio = cDDiretorios.ObterDirP & "\GAP"
            Assert.True(oGapConf.LerConfiguracoes(), oGapConf.ErroDescricao)
            oGapConf.ConexaoSoapProxyAtivo = True
            oGapConf.ConexaoSoapProxyServidor = "proxy.local"
            oGapConf.ConexaoSoapProxyPorta = 3128
            oGapConf.ConexaoSoapProxyUsuario = "DOMINIO\usuario"
            oGapConf.ConexaoSoapProxySenha = "senha-secreta"
            Assert.True(oGapConf.GravarConfiguracoes(), oGapConf.ErroDescricao)
        End Using
    End Sub

    <Fact>
    Public Sub GapConf_GravaEReleAsConfiguracoesComASenhaCriptografada()
        GravarProxySoapAtivo()
        ' Code page 28591 maps each byte to exactly one character, so any plain copy of the
        ' password anywhere in the file would be found.
        Assert.DoesNotContain("senha-secreta", File.ReadAllText(cDDiretorios.ObterDirP & "/GAP/GAPCONF.BTR", Text.Encoding.GetEncoding(28591)))

        Using oGapConf As New clsGapConf
            oGapConf.Diretorio = cDDiretorios.ObterDirP & "\GAP"
            Assert.True(oGapConf.LerConfiguracoes(), oGapConf.ErroDescricao)
            Assert.True(oGapConf.ConexaoSoapProxyAtivo)
            Assert.Equal("proxy.local", oGapConf.ConexaoSoapProxyServidor)
            ' Short literals are needed because the port and timeout properties are Short, and
            ' Assert.Equal compares the values as the same type.
            Assert.Equal(3128S, oGapConf.ConexaoSoapProxyPorta)
            Assert.Equal("DOMINIO\usuario", oGapConf.ConexaoSoapProxyUsuario)
            Assert.Equal("senha-secreta", oGapConf.ConexaoSoapProxySenha)
            ' This timeout is never set in these tests, so this checks the value it reads back as
            ' when left unset.
            Assert.Equal(45S, oGapConf.ConexaoFtpTempoEspera)
        End Using

        ' A new instance writes with no read before it: it opens the file itself.
        Using oGapConf As New clsGapConf
            ' Only the port is set on this instance. GravarConfiguracoes must open the file
            ' without a prior LerConfiguracoes.
            oGapConf.Diretorio = cDDiretorios.ObterDirP & "\GAP"
            oGapConf.ConexaoSoapProxyPorta = 8081
            Assert.True(oGapConf.GravarConfiguracoes(), oGapConf.ErroDescricao)
        End Using
        Using oGapConf As New clsGapConf
            oGapConf.Diretorio = cDDiretorios.ObterDirP & "\GAP"
            ' LerConfiguracao reads back just the one setting named by its identifier.
            Assert.True(oGapConf.LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta), oGapConf.ErroDescricao)
            Assert.Equal(8081S, oGapConf.ConexaoSoapProxyPorta)
        End Using
    End Sub

    <Fact>
    Public Sub GapConf_LerConfiguracaoSemRegistroDaOPadrao()
        Using oGapConf As New clsGapConf
            oGapConf.Diretorio = cDDiretorios.ObterDirP & "\GAP"
            ' Setting 1 first makes sure 8080 can only come from LerConfiguracao filling in the
            ' default for a setting with no record.
            oGapConf.ConexaoSoapProxyPorta = 1
            Assert.True(oGapConf.LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta), oGapConf.ErroDescricao)
            Assert.Equal(8080S, oGapConf.ConexaoSoapProxyPorta)
        End Using
    End Sub

    <Fact>
    Public Sub ProxyConfiguracao_UsaOProxySoapAtivoDoGAPCONF()
        GravarProxySoapAtivo()
        ' DefaultWebProxy is process-wide, so it is saved here and restored in the Finally block,
        ' whatever Configurar or the asserts do.
        Dim oProxyAnterior As IWebProxy = WebRequest.DefaultWebProxy

        Try
            Call New cProxyConfiguracao().Configurar()

            Dim oProxy As WebProxy = Assert.IsType(Of WebProxy)(WebRequest.DefaultWebProxy)
            Assert.Equal(New Uri("http://proxy.local:3128/"), oProxy.Address)
            Dim oCredencial As NetworkCredential = oProxy.Credentials.GetCredential(oProxy.Address, "Basic")
            Assert.Equal({"DOMINIO", "usuario", "senha-secreta"}, {oCredencial.Domain, oCredencial.UserName, oCredencial.Password})
        Finally
            WebRequest.DefaultWebProxy = oProxyAnterior
        End Try
    End Sub

    <Fact>
    Public Sub EventoLog_GravaInformacoesEErros()
        ' The event log is shared by all runs, so a fresh GUID in each message picks out only this
        ' test's entries.
        Dim sMarca As String = Guid.NewGuid().ToString

        cEventoLog.GravarInformacao("Informação " & sMarca)
        cEventoLog.GravarErro("Contexto " & sMarca, New InvalidOperationException("falha"))

        Dim aoEventos() As EventLogEntry = cAmbienteTeste.EventosLog().Where(Function(e) e.Message.Contains(sMarca)).ToArray
        ' Entries come back in write order: the information entry first, then the error.
        Assert.Equal({EventLogEntryType.Information, EventLogEntryType.Error}, aoEventos.Select(Function(e) e.EntryType).ToArray)
        Assert.Contains("InvalidOperationException: falha", aoEventos(1).Message)

        ' The handler that Preparar adds for the process's unhandled exceptions logs them as errors.
        GetType(cEventoLog).GetMethod("UnhandledException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {Nothing, New UnhandledExceptionEventArgs(New InvalidOperationException("sem tratamento " & sMarca), True)})
        ' The handler writes the exception as "type: message", the same form GravarErro used
        ' above.
        Assert.Contains(cAmbienteTeste.EventosLog(), Function(e) e.EntryType = EventLogEntryType.Error AndAlso e.Message.Contains("InvalidOperationException: sem tratamento " & sMarca))
    End Sub

End Class
