Imports System.Net
Imports valrotiaProBtr20
Imports fenraRel
Imports SollaVex.Dados
Imports SollaVex.Dados.Btrieve
Imports SollaVex.Exceptions

Public Class cProxyConfiguracao
    ''' <summary>
    ''' This shared flag is set once the settings have been read, whether or not a proxy is active.
    ''' Any caller can read or overwrite it through Configurado.
    ''' </summary>
    Shared p_blConfigurado As Boolean

    Public Shared Property Configurado() As Boolean
        Get
            Return p_blConfigurado
        End Get
        Set(ByVal Value As Boolean)
            p_blConfigurado = Value
        End Set
    End Property

    Public Sub Configurar()
        Try
            ConfigurarGapConf()
        Finally
            Dim oAuxiliarPro As New clsProBtr20

            ' The Finally block creates clsProBtr20 and calls Reiniciar even when reading the
            ' settings failed. Any exception still reaches the caller afterwards.
            oAuxiliarPro.Reiniciar()
        End Try
    End Sub

    Private Sub ConfigurarGapConf()
        Using oGapConf As New clsGapConf
            LerGapConfConfiguracoesProxy(oGapConf)

            If oGapConf.ConexaoSoapProxyAtivo Then
                Dim asUsuarioDominio() As String
                Dim oWebProxy As WebProxy

                asUsuarioDominio = oGapConf.ConexaoSoapProxyUsuario.Split("\")
                oWebProxy = New WebProxy(oGapConf.ConexaoSoapProxyServidor, oGapConf.ConexaoSoapProxyPorta)

                If asUsuarioDominio.Count = 2 Then
                    oWebProxy.Credentials = New NetworkCredential(asUsuarioDominio(1), oGapConf.ConexaoSoapProxySenha, asUsuarioDominio(0))
                Else
                    oWebProxy.Credentials = New NetworkCredential(oGapConf.ConexaoSoapProxyUsuario, oGapConf.ConexaoSoapProxySenha)
                End If

                ' DefaultWebProxy is process-wide and affects later web requests. When the proxy
                ' is inactive, any earlier default proxy is left in place.
                WebRequest.DefaultWebProxy = oWebProxy
            End If

            ' Not reached if reading the settings throws, so the flag stays as it was.
            p_blConfigurado = True
        End Using
    End Sub

    Private Sub LerGapConfConfiguracoesProxy(ByVal v_objGapConf As clsGapConf)
        With v_objGapConf
            ' The directory must be set before any read. The active flag is read first, and the
            ' other four settings only when it is true. Each failed read throws with the
            ' component's ErroNumero, which cNLicenciamentoOnLine.ConfigurarProxy tests against
            ' 161.
            .Diretorio = cDDiretorios.ObterDirP & "\GAP"

            If Not .LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyAtivo) Then
                Throw New cBelvevikVb6Exception(.ErroNumero, "Falha ao ler a propriedade ConexaoSoapProxyAtivo: " & .ErroDescricao, "LerConfiguracoesProxy")
            End If

            If .ConexaoSoapProxyAtivo Then
                If Not .LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyServidor) Then
                    Throw New cBelvevikVb6Exception(.ErroNumero, "Falha ao ler a propriedade ConexaoSoapProxyServidor: " & .ErroDescricao, "LerConfiguracoesProxy")
                End If
                If Not .LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyUsuario) Then
                    Throw New cBelvevikVb6Exception(.ErroNumero, "Falha ao ler a propriedade ConexaoSoapProxyUsuario: " & .ErroDescricao, "LerConfiguracoesProxy")
                End If
                If Not .LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxySenha) Then
                    Throw New cBelvevikVb6Exception(.ErroNumero, "Falha ao ler a propriedade ConexaoSoapProxySenha: " & .ErroDescricao, "LerConfiguracoesProxy")
                End If
                If Not .LerConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta) Then
                    Throw New cBelvevikVb6Exception(.ErroNumero, "Falha ao ler a propriedade ConexaoSoapProxyPorta: " & .ErroDescricao, "LerConfiguracoesProxy")
                End If
            End If
        End With
    End Sub
End Class
