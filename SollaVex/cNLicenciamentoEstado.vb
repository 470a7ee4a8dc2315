Public Class cNLicenciamentoEstado

    Private Shared p_oNLicenciamentoEstado As cNLicenciamentoEstado
    Private p_eLicencaEstado As LicencaEstadoEnum

    ''' <summary>
    ''' Cria um objeto desta classe se essa for a primeira chamada,
    ''' ou Retorna o objeto já instanciado
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ObterInstancia() As cNLicenciamentoEstado

        'Quando não houver sido definido um objeto para uso,
        'define o objeto utilizado pelo sistema
        If p_oNLicenciamentoEstado Is Nothing Then
            p_oNLicenciamentoEstado = New cNLicenciamentoEstado
        End If

        'Retorna o objeto utilizado
        Return p_oNLicenciamentoEstado
    End Function

    Private Sub New()
        p_eLicencaEstado = LicencaEstadoEnum.NaoLicenciado
    End Sub

    ''' <summary>
    ''' Limpa o cache de informações relacionado ao estado da licença
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LimparCache()
        p_eLicencaEstado = LicencaEstadoEnum.NaoLicenciado
    End Sub

    ''' <summary>
    ''' Retorna o estado atual da licença do servidor
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Obter() As LicencaEstadoEnum
        'Quando já houver um estado de licença definido, não processa novamente o estado para 
        'fazer cache desta informação (o estado só é alterado com alterações nos arquivos do 
        'licenciamento, que não deverão ocorrer durante a execução do servidor - tanto via 
        'sistema pró-gestão como fora dele)
        If p_eLicencaEstado <> LicencaEstadoEnum.NaoLicenciado Then : Return p_eLicencaEstado : End If

        'Caso o servidor não tenha sido licenciado ainda
        If Not Dados.cDLicXml.ObterInstancia.ArquivoExiste() Then
            Return Me.DefinirLicencaEstado(LicencaEstadoEnum.NaoLicenciado)
        End If

        Dim l_eEstado As LicencaEstadoEnum
        Dim l_oLicencaInfo As Dados.cPLicencaInfo
        Dim l_oLicParamXml As Dados.cPLicParamXml
        Try
            l_oLicencaInfo = Me.ObterLicencaInfo()
        Catch ex As Exceptions.cSollaVexServidorSubChaveInvalidaException
            'Apesar da rotina do ArquivoLicXmlValidacao já tentar apagar o arquivo XmlLic nestes casos,
            'pode ocorrer que o arquivo esteja bloqueado no momento da chamada da função, e essa não consiga
            'apagar o arquivo

            If ex.ClienteInvalido = True Then
                l_eEstado = Me.DefinirLicencaEstado(LicencaEstadoEnum.Invalida_ClienteCodigo)
            Else
                l_eEstado = Me.DefinirLicencaEstado(LicencaEstadoEnum.Invalida)
            End If

            Return l_eEstado
        End Try

        If l_oLicencaInfo.Tipo <> Dados.LicencaTipoEnum.ResilicaoTotal Then
            l_oLicParamXml = Dados.cDLicParamXml.ObterInstancia.Ler
            If l_oLicParamXml.DiasUsoQtdRealValor > l_oLicParamXml.DiasUsoQtdEstimadaValor + 5 Then
                Return Me.DefinirLicencaEstado(LicencaEstadoEnum.Vencida_DiasUsoEstimadoExcedidos)
            End If

            If RetornarDataAtual() > l_oLicencaInfo.VencimentoData.AddDays(l_oLicencaInfo.ToleranciaDiasQtd) Then
                Return Me.DefinirLicencaEstado(LicencaEstadoEnum.Vencida_DiasToleranciaIndisponiveis)
            End If

            If RetornarDataAtual() > l_oLicencaInfo.VencimentoData Then
                Return Me.DefinirLicencaEstado(LicencaEstadoEnum.Vencida_DiasToleranciaDisponiveis)
            End If
        End If

        Return LicencaEstadoEnum.Valida

    End Function

    Private Function DefinirLicencaEstado(ByVal v_eLicencaEstado As LicencaEstadoEnum) As LicencaEstadoEnum
        p_eLicencaEstado = v_eLicencaEstado
        Return v_eLicencaEstado
    End Function

    Private Function ObterLicencaInfo() As Dados.cPLicencaInfo
        Return Dados.cDLicencaInfo.ObterInstancia.Obter()
    End Function

    ''' <summary>
    ''' Retorna a data atual
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RetornarDataAtual() As DateTime
        Return DateTime.Today
    End Function

End Class
