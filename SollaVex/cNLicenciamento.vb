Public Class cNLicenciamento

    ''' <summary>
    ''' Limpa o cache de informações de licenciamento
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub LimparCache()
        'Como já é singleton, para que
        'não haja dessincronização é necessário recarregar
        Dim l_oDLicencaInfo As Dados.cDLicencaInfo = Dados.cDLicencaInfo.ObterInstancia

        l_oDLicencaInfo.LimparCache()
        Dim l_oNLicenciamentoEstado As cNLicenciamentoEstado = cNLicenciamentoEstado.ObterInstancia
        l_oNLicenciamentoEstado.LimparCache()
    End Sub

    ''' <summary>
    ''' Licencia o servidor com a chave fornecida
    ''' </summary>
    ''' <param name="v_sSubChave"></param>
    ''' <remarks></remarks>
    Public Sub LicenciarOffLine(ByVal v_sSubChave As String)
        Dim l_oRandon As New Random
        Try
            Me.Licenciar(v_sSubChave, _
                         v_adRenovacaoAutomaticaHora:={TimeSerial(l_oRandon.Next(1, 6), l_oRandon.Next(0, 59), 0)})
        Catch ex As Exception
            Me.GravarUltimoErro(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Renova o licenciamento utilizando o serviço on line
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LicenciarOnLine()
        Dim l_sFile As String
        Dim l_sArgs As String
        Dim l_sChave As String = ""
        Dim l_sChaveExpiracao As String = ""
        Dim l_oNLicenciamentoOnLine As New cNLicenciamentoOnLine()

        Try
            l_oNLicenciamentoOnLine.LicenciarRenovar(Dados.cDChaveServidor.Obter(), l_sChave, l_sChaveExpiracao)
            l_sChaveExpiracao = Microsoft.VisualBasic.Left(Right(l_sChaveExpiracao, 8), 4)
            Me.Licenciar(l_sChave, v_adRenovacaoAutomaticaHora:={DateTime.Parse(l_sChaveExpiracao)})
            'Gera o arquivo wse para enviar LIC
            l_sFile = Dados.cDDiretorios.ObterDirP & "\GAP\GapGravaArquivoWse.exe"
            l_sArgs = 5 & "«"
            '1 - Chamar com a linha de comando um ou dois arquivos de saída(chave de acesso e o client.wse)
            l_sArgs = l_sArgs + " «"
            '2 - diretório de trabalho dos produtos
            l_sArgs = l_sArgs + Dados.cDDiretorios.ObterDirP & "«"
            '3 - NÃO utilizar criptografia  
            l_sArgs = l_sArgs + " «"
            '4 - Requisita Autenticação do cliente
            l_sArgs = l_sArgs + "Admin«"
            '5 - Caminho de arquivo "client" a ser gerado pelo GAP
            l_sArgs = l_sArgs + " "
            'Somente prorroga o licenciamento
            'Envia el arquivos GAP_Lic.cfg ao servidor GAP
            Microsoft.VisualBasic.Interaction.Shell(PathName:=l_sFile & " " & l_sArgs, Style:=AppWinStyle.MinimizedFocus, Wait:=False)
        Catch ex As Exception
            GravarUltimoErro(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Transferir o licenciamento utilizando o serviço on line
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TransferirOnLine()
        Dim l_oNLicenciamentoOnLine As New cNLicenciamentoOnLine()
        Try
            l_oNLicenciamentoOnLine.Transferir(Dados.cDChaveServidor.Obter())
        Catch ex As Exception
            GravarUltimoErro(ex)
            Throw
        End Try

        Try
            Me.ApagarDadosLicenciamento()
        Catch ex As Exception
            cEventoLog.GravarErro("Apagando dados de licenciamento do servidor.", ex)
        Finally
            LimparCache()
        End Try

    End Sub

    ''' <summary>
    ''' Apaga os dados de licenciamento do servidor
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApagarDadosLicenciamento()

        'Apaga o XmlLic
        Dim l_oDLicXmlInstanciaTemp As Dados.cDLicXml = Dados.cDLicXml.ObterInstancia
        Dim l_oPLicXmlVazio As New Dados.cPLicXml
        l_oDLicXmlInstanciaTemp.Gravar(l_oPLicXmlVazio)

        IO.File.Delete(l_oDLicXmlInstanciaTemp.Arquivo)

        l_oDLicXmlInstanciaTemp = Nothing

        'Apaga os dias de uso contabilizados e dia de renovação do XmlLicParam
        Dim l_oDLicParamXmlInstanciaTemp As Dados.cDLicParamXml = Dados.cDLicParamXml.ObterInstancia
        Dim l_oLicParamXml As Dados.cPLicParamXml = LerLicParamXml()
        l_oLicParamXml.DiasUsoQtdEstimadaData = DateTime.MinValue
        l_oLicParamXml.DiasUsoQtdEstimadaValor = 0
        l_oLicParamXml.DiasUsoQtdRealData = DateTime.MinValue
        l_oLicParamXml.DiasUsoQtdRealValor = 0
        l_oDLicParamXmlInstanciaTemp.Gravar(l_oLicParamXml)

        l_oDLicParamXmlInstanciaTemp = Nothing

    End Sub

#Region "Métodos privados"

    ''' <summary>
    ''' Licencia o servidor com a chave fornecida
    ''' </summary>
    ''' <param name="v_sSubChave"></param>
    ''' <remarks></remarks>
    Private Sub Licenciar(ByVal v_sSubChave As String, _
                          Optional ByVal v_adRenovacaoAutomaticaHora As DateTime() = Nothing)

        If InStr(v_sSubChave, ".I.") Then
            'Sub-chaves de instalação não devem mais ser processadas pelo sistema
            Throw New Exceptions.cSollaVexSubChaveInformadaInvalida()
        End If

        If Not ValidarSubChave(v_sSubChave) Then
            Throw New Exceptions.cSollaVexSubChaveInformadaInvalida()
        End If

        Dim l_oLicXml As Dados.cPLicXml = LerLicXml()
        If l_oLicXml.SubChave.ToUpper.Equals(v_sSubChave.ToUpper) Then
            Throw New Exceptions.cSollaVexServidorSubChaveJaAtivaException(v_sSubChave.ToUpper)
        End If

        Dim l_iDiasUsoEstimado As Integer
        l_iDiasUsoEstimado = Me.EstimarLicencaDiasUso(v_sSubChave)

        'Grava o XmlLic
        Dim l_oDLicXmlInstanciaTemp As Dados.cDLicXml = Dados.cDLicXml.ObterInstancia
        l_oLicXml.Chave = Dados.cDChaveServidor.Obter
        l_oLicXml.SubChave = v_sSubChave.ToUpper
        l_oDLicXmlInstanciaTemp.Gravar(l_oLicXml)
        l_oDLicXmlInstanciaTemp = Nothing

        'Grava os dias de uso contabilizados e dia de renovação do XmlLicParam
        Dim l_oDLicParamXmlInstanciaTemp As Dados.cDLicParamXml = Dados.cDLicParamXml.ObterInstancia
        Dim l_oLicParamXml As Dados.cPLicParamXml = LerLicParamXml()
        l_oLicParamXml.DiasUsoQtdEstimadaData = Me.RetornarDataAtual()
        l_oLicParamXml.DiasUsoQtdEstimadaValor = l_iDiasUsoEstimado
        l_oLicParamXml.DiasUsoQtdRealData = Me.RetornarDataAtual()
        l_oLicParamXml.DiasUsoQtdRealValor = "0"
        If v_adRenovacaoAutomaticaHora IsNot Nothing Then
            l_oLicParamXml.RenovacaoAutomaticaHora = v_adRenovacaoAutomaticaHora
        End If
        l_oDLicParamXmlInstanciaTemp.Gravar(l_oLicParamXml)
        l_oDLicParamXmlInstanciaTemp = Nothing

        Me.LimparUltimoErro()

        Me.LimparCache()

    End Sub

    ''' <summary>
    ''' Define quantos dias de licenciamento estão disponíveis para uso
    ''' com base na sub-chave informada
    ''' </summary>
    ''' <param name="v_sSubChave"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EstimarLicencaDiasUso(ByVal v_sSubChave As String) As Integer
        Dim l_oPLicencaInfo As Dados.cPLicencaInfo = Dados.cDLicencaInfo.ObterInstancia.Obter(v_sSubChave)
        Dim l_dDataAtual As DateTime = Me.RetornarDataAtual()
        If l_dDataAtual > DateAdd(DateInterval.Day, l_oPLicencaInfo.ToleranciaDiasQtd, l_oPLicencaInfo.VencimentoData) Then
            Return 0
        Else
            Return Integer.Parse(DateDiff(DateInterval.Day, _
                                 l_dDataAtual, _
                                 l_oPLicencaInfo.VencimentoData)) + l_oPLicencaInfo.ToleranciaDiasQtd
        End If

    End Function

    ''' <summary>
    ''' Define as informações que identificam o último erro no licenciamento como 
    ''' vazias
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LimparUltimoErro()
        If Not Dados.cDLicParamXml.ObterInstancia.ArquivoExiste() Then : Return : End If

        Dim l_oPLicParamXml As Dados.cPLicParamXml = LerLicParamXml()
        With l_oPLicParamXml.UltimoErroLicenciamento
            .DataHora = DateTime.MinValue
            .ExceptionNome = ""
            .Mensagem = ""
            .Numero = 0
            .Solucao = ""
        End With
        Dados.cDLicParamXml.ObterInstancia.Gravar(l_oPLicParamXml)
    End Sub

    ''' <summary>
    ''' Define as informações que identificam o último erro no licenciamento a partir 
    ''' da Exception informada 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GravarUltimoErro(ByVal ex As Exception)
        If Not Dados.cDLicParamXml.ObterInstancia.ArquivoExiste() Then : Return : End If

        Dim l_oPLicParamXml As Dados.cPLicParamXml = LerLicParamXml()
        With l_oPLicParamXml.UltimoErroLicenciamento
            .DataHora = Now
            .ExceptionNome = ex.GetType.Name
            .Mensagem = ex.Message
            If TypeOf (ex) Is Exceptions.cSollaVexException Then
                .Numero = CType(ex, Exceptions.cSollaVexException).Numero
                .Solucao = CType(ex, Exceptions.cSollaVexException).Solucao
            Else
                .Numero = Runtime.InteropServices.Marshal.GetHRForException(ex)
                .Solucao = ""
            End If
        End With
        Dados.cDLicParamXml.ObterInstancia.Gravar(l_oPLicParamXml)
    End Sub

#Region "Métodos privados (auxiliares)"
    ''' <summary>
    ''' Retorna indicativo que a sub-chave informada é válida para o servidor
    ''' </summary>
    ''' <param name="v_sSubChave">Sub-chave de licença a ser checada quanto à validade</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidarSubChave(ByVal v_sSubChave As String) As Boolean
        Dim l_oSNLicenciamentoSubChave As New cNLicenciamentoSubChave
        Return l_oSNLicenciamentoSubChave.Validar(Dados.cDChaveServidor.Obter(), v_sSubChave)
    End Function

    ''' <summary>
    ''' Lê o XmlLic
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LerLicXml() As Dados.cPLicXml
        If Not Dados.cDLicXml.ObterInstancia.ArquivoExiste Then
            Return New Dados.cPLicXml
        Else
            Return Dados.cDLicXml.ObterInstancia.Ler()
        End If
    End Function

    ''' <summary>
    ''' Lê o XmlLicParam
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LerLicParamXml() As Dados.cPLicParamXml
        If Not Dados.cDLicParamXml.ObterInstancia.ArquivoExiste() Then
            Return New Dados.cPLicParamXml
        Else
            Return Dados.cDLicParamXml.ObterInstancia.Ler()
        End If
    End Function

    ''' <summary>
    ''' Retorna a data atual
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RetornarDataAtual() As DateTime
        Return DateTime.Today
    End Function

#End Region

#End Region

End Class
