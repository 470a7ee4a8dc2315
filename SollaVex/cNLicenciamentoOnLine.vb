Imports SollaVex.Exceptions
Imports SollaVex.cWseCentralOnLine

Public Class cNLicenciamentoOnLine
    ''' <summary>
    ''' Reply fields are split on Chr of this byte. The two entity routines below map the same
    ''' character to and from "&amp;separador;".
    ''' </summary>
    Private p_bSEPARADOR_ASC As Byte = 171

    ''' <summary>
    ''' This prefix is exactly 15 characters long, matching the Substring(0, 15) comparisons.
    ''' Endpoints starting with it get the _TESTE user and password sent as they stand.
    ''' </summary>
    Private Const p_sSERVIDOR_TESTE_END_POINT_PREFIXO As String = "http://pro-dsi1"

    'OFUSCAR
    Private Const p_sSISTEMA As String = "EiNn"
    ''' <summary>
    ''' Except for the _TESTE values, these constants go through cNCriptoSimetrica.Descriptografar
    ''' with p_sCRIPTO_CHAVE before they are sent.
    ''' </summary>
    Private Const p_sUSUARIO As String = "JgdREX4dAUcnUCMdWw=="
    Private Const p_sUSUARIO_TESTE As String = "TEST_USER_PLACEHOLDER"
    Private Const p_sSENHA As String = "JVECJ3hgFQwDXgE0XAhJFQ=="
    Private Const p_sSENHA_TESTE As String = "TEST_PASSWORD_PLACEHOLDER"
    Private Const p_sCRIPTO_CHAVE As String = "CRYPTO_KEY_PLACEHOLDER"
    'FIM_OFUSCAR

    Public Sub LicenciarRenovar(ByVal v_sChave As String, ByRef r_sSubChave As String, ByRef r_sRenovacaoAutomaticaHora As String)
        Dim asParametros(2) As String
        Dim asRetorno() As String

        ' Only index 2 is filled here. The array is passed ByRef to ExecutarWebService, which
        ' hands it to cWseLicOnLineSeguranca before the call.
        asParametros(2) = v_sChave

        ExecutarWebService(cNCriptoSimetrica.Descriptografar("Jgd3PV0dHVc3XzIdVSB2ECR1JlgnFUYAVD8bQjND", p_sCRIPTO_CHAVE, True), _
            asParametros, _
            asRetorno)

        ' A reply with fewer than five fields is logged, encrypted with p_sSENHA_TESTE as the key.
        ' The entry is written before indexes 3 and 4 are read, so it is recorded even if those
        ' reads then fail.
        If asRetorno.Count < 5 Then
            cEventoLog.GravarInformacao("MSG 1360412293: " & cNCriptoSimetrica.Criptografar(Join(asRetorno, ";"), p_sSENHA_TESTE, True))
        End If
        ' In the reply, index 0 is the status code already checked by TratarRetornoErro, index 3
        ' is the subkey and index 4 is the automatic renewal hour.
        r_sSubChave = asRetorno(3)
        r_sRenovacaoAutomaticaHora = asRetorno(4)
    End Sub

    Public Sub Transferir(ByVal v_sChave As String)
        Dim asParametros(2) As String

        asParametros(2) = v_sChave

        ' Nothing is passed as the return array, so the split reply is thrown away. Only errors
        ' reach the caller, as exceptions.
        ExecutarWebService(cNCriptoSimetrica.Descriptografar("Jgd3PV0dHVc3XzIdVSB2ECRgIFA/B1I3QzgG", p_sCRIPTO_CHAVE, True), _
            asParametros, _
            Nothing)
    End Sub

    ''' <summary>
    ''' The steps run in this order: proxy, connectivity check, security parameters, parameter
    ''' encryption, the call, then the access-denied and error-page checks on the raw reply,
    ''' decryption, entity decoding, the status-code check and finally the split.
    ''' </summary>
    Private Sub ExecutarWebService(ByVal v_sWebService As String, ByRef r_asParametros() As String, ByRef r_asRetorno() As String)
        ConfigurarProxy()

        If Not VerificarInternet() Then
            Throw New cSollaVexInternetIndisponivelException()
        End If

        cWseLicOnLineSeguranca.ConfigurarParametrosSeguranca(r_asParametros)
        cWseLicOnLineSeguranca.CriptografarParametros(r_asParametros)

        Dim sRetorno As String

        Using oWse As New WFRWebServiceClient
            ' Lowercasing makes the prefix match case-insensitive. Substring(0, 15) needs the
            ' absolute URI to have at least 15 characters.
            If oWse.Endpoint.Address.Uri.AbsoluteUri.ToLower.Substring(0, 15).Equals(p_sSERVIDOR_TESTE_END_POINT_PREFIXO) Then
                sRetorno = oWse.callRule(cNCriptoSimetrica.Descriptografar(p_sSISTEMA, p_sCRIPTO_CHAVE, True), p_sUSUARIO_TESTE, p_sSENHA_TESTE, v_sWebService, r_asParametros)
            Else
                sRetorno = oWse.callRule(cNCriptoSimetrica.Descriptografar(p_sSISTEMA, p_sCRIPTO_CHAVE, True), cNCriptoSimetrica.Descriptografar(p_sUSUARIO, p_sCRIPTO_CHAVE, True), cNCriptoSimetrica.Descriptografar(p_sSENHA, p_sCRIPTO_CHAVE, True), v_sWebService, r_asParametros)
            End If
        End Using

        Dim sRetornoMaiusculas As String = sRetorno.ToUpper

        ' All four texts must appear for the reply to count as access denied. For example, "Error:
        ' acesso negado, usuário ou senha inválidos" contains all four, while "ERROR: timeout"
        ' contains only one and goes on to the next check.
        If Not InStr(sRetornoMaiusculas, "ERROR:") = 0 And Not InStr(sRetornoMaiusculas, "ACESSO NEGADO") = 0 And Not InStr(sRetornoMaiusculas, "USUÁRIO") = 0 And Not InStr(sRetornoMaiusculas, "SENHA") = 0 Then
            Throw New cSollaVexOnLineAcessoNegado(sRetorno)
        End If

        ' A reply that starts with "<!--ERROR:" in any case, but was not caught as access denied,
        ' becomes a generic exception that carries the raw reply.
        If Left(sRetornoMaiusculas, 10).Equals("<!--ERROR:") Then
            Throw New Exception("Falha imprevista ao acessar a COL: " & sRetorno)
        End If

        ' Decryption works on the original reply, not on the uppercase copy made for the checks.
        cWseLicOnLineSeguranca.DescriptografarRetorno(sRetorno)

        ' Decoding runs before the split, so any "&separador;" in the reply also becomes a field
        ' boundary.
        SubstituirCaracteresCodificados(sRetorno)

        TratarRetornoErro(sRetorno)

        r_asRetorno = sRetorno.Split(Chr(p_bSEPARADOR_ASC))
    End Sub

    Private Sub TratarRetornoErro(ByVal v_sRetorno As String)
        Dim asRetorno() As String
        Dim iNumero As Integer
        Dim sDescricao As String
        Dim sDetalhe As String

        asRetorno = v_sRetorno.Split(Chr(p_bSEPARADOR_ASC))
        ' Field 0 must be an integer. A non-numeric value makes Integer.Parse throw a
        ' FormatException instead of a cColException.
        iNumero = Integer.Parse(asRetorno(0))
        ' For example, "0<sep>..." passes through, while "12<sep>description<sep>detail" throws
        ' cColException(12, "description", "detail") with both texts trimmed.
        If Not iNumero = 0 Then
            sDescricao = Trim(asRetorno(1))
            sDetalhe = Trim(asRetorno(2))

            Throw New cColException(iNumero, sDescricao, sDetalhe)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the service answers exactly "1". Any other answer, and any exception
    ''' including an unreachable endpoint, gives False.
    ''' </summary>
    Public Function VerificarInternet() As Boolean
        Dim sStatus As String

        Try
            Using oWse As New WFRWebServiceClient
                If oWse.Endpoint.Address.Uri.AbsoluteUri.ToLower.Substring(0, 15).Equals(p_sSERVIDOR_TESTE_END_POINT_PREFIXO) Then
                    sStatus = oWse.callRuleWithoutParams(cNCriptoSimetrica.Descriptografar(p_sSISTEMA, p_sCRIPTO_CHAVE, True), p_sUSUARIO_TESTE, p_sSENHA_TESTE, cNCriptoSimetrica.Descriptografar("JgdREV49IFEhRTAGdz1fNAxVPQ==", p_sCRIPTO_CHAVE, True))
                Else
                    sStatus = oWse.callRuleWithoutParams(cNCriptoSimetrica.Descriptografar(p_sSISTEMA, p_sCRIPTO_CHAVE, True), cNCriptoSimetrica.Descriptografar(p_sUSUARIO, p_sCRIPTO_CHAVE, True), cNCriptoSimetrica.Descriptografar(p_sSENHA, p_sCRIPTO_CHAVE, True), cNCriptoSimetrica.Descriptografar("JgdREV49IFEhRTAGdz1fNAxVPQ==", p_sCRIPTO_CHAVE, True))
                End If
            End Using

            If sStatus.Equals("1") Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    Private Sub ConfigurarProxy()
        Dim oProxy As New cProxyConfiguracao

        Try
            oProxy.Configurar()
        Catch ex As cBelvevikVb6Exception
            ' Only number 161 is ignored. Other numbers, and exceptions of any other type, reach
            ' the caller.
            If ex.Numero = 161 Then
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Encodes accented letters and the separator character as named entities. It is the exact
    ''' inverse of SubstituirCaracteresCodificados, and an empty string returns unchanged.
    ''' </summary>
    Private Sub SubstituirCaracteresEspeciais(ByRef r_sTexto As String)
        If r_sTexto.Length = 0 Then
            Exit Sub
        End If
        r_sTexto = r_sTexto.Replace("À", "&Agrave;")
        r_sTexto = r_sTexto.Replace("à", "&agrave;")
        r_sTexto = r_sTexto.Replace("Á", "&Aacute;")
        r_sTexto = r_sTexto.Replace("á", "&aacute;")
        r_sTexto = r_sTexto.Replace("Â", "&Acirc;")
        r_sTexto = r_sTexto.Replace("â", "&acirc;")
        r_sTexto = r_sTexto.Replace("Ã", "&Atilde;")
        r_sTexto = r_sTexto.Replace("ã", "&atilde;")
        r_sTexto = r_sTexto.Replace("Ç", "&Ccedil;")
        r_sTexto = r_sTexto.Replace("ç", "&ccedil;")
        r_sTexto = r_sTexto.Replace("É", "&Eacute;")
        r_sTexto = r_sTexto.Replace("é", "&eacute;")
        r_sTexto = r_sTexto.Replace("Ê", "&Ecirc;")
        r_sTexto = r_sTexto.Replace("ê", "&ecirc;")
        r_sTexto = r_sTexto.Replace("Í", "&Iacute;")
        r_sTexto = r_sTexto.Replace("í", "&iacute;")
        r_sTexto = r_sTexto.Replace("Ñ", "&Ntilde;")
        r_sTexto = r_sTexto.Replace("ñ", "&ntilde;")
        r_sTexto = r_sTexto.Replace("Ó", "&Oacute;")
        r_sTexto = r_sTexto.Replace("ó", "&oacute;")
        r_sTexto = r_sTexto.Replace("Ô", "&Ocirc;")
        r_sTexto = r_sTexto.Replace("ô", "&ocirc;")
        r_sTexto = r_sTexto.Replace("Õ", "&Otilde;")
        r_sTexto = r_sTexto.Replace("õ", "&otilde;")
        r_sTexto = r_sTexto.Replace("Ú", "&Uacute;")
        r_sTexto = r_sTexto.Replace("ú", "&uacute;")
        r_sTexto = r_sTexto.Replace("ü", "&uuml;")
        r_sTexto = r_sTexto.Replace(Chr(p_bSEPARADOR_ASC), "&separador;")
    End Sub

    ''' <summary>
    ''' String.Replace is case-sensitive, so "&amp;Agrave;" and "&amp;agrave;" map to different
    ''' letters. Entities not in this list are left as they are.
    ''' </summary>
    Private Sub SubstituirCaracteresCodificados(ByRef r_sTexto As String)
        If r_sTexto.Length = 0 Then
            Exit Sub
        End If
        r_sTexto = r_sTexto.Replace("&Agrave;", "À")
        r_sTexto = r_sTexto.Replace("&agrave;", "à")
        r_sTexto = r_sTexto.Replace("&Aacute;", "Á")
        r_sTexto = r_sTexto.Replace("&aacute;", "á")
        r_sTexto = r_sTexto.Replace("&Acirc;", "Â")
        r_sTexto = r_sTexto.Replace("&acirc;", "â")
        r_sTexto = r_sTexto.Replace("&Atilde;", "Ã")
        r_sTexto = r_sTexto.Replace("&atilde;", "ã")
        r_sTexto = r_sTexto.Replace("&Ccedil;", "Ç")
        r_sTexto = r_sTexto.Replace("&ccedil;", "ç")
        r_sTexto = r_sTexto.Replace("&Eacute;", "É")
        r_sTexto = r_sTexto.Replace("&eacute;", "é")
        r_sTexto = r_sTexto.Replace("&Ecirc;", "Ê")
        r_sTexto = r_sTexto.Replace("&ecirc;", "ê")
        r_sTexto = r_sTexto.Replace("&Iacute;", "Í")
        r_sTexto = r_sTexto.Replace("&iacute;", "í")
        r_sTexto = r_sTexto.Replace("&Ntilde;", "Ñ")
        r_sTexto = r_sTexto.Replace("&ntilde;", "ñ")
        r_sTexto = r_sTexto.Replace("&Oacute;", "Ó")
        r_sTexto = r_sTexto.Replace("&oacute;", "ó")
        r_sTexto = r_sTexto.Replace("&Ocirc;", "Ô")
        r_sTexto = r_sTexto.Replace("&ocirc;", "ô")
        r_sTexto = r_sTexto.Replace("&Otilde;", "Õ")
        r_sTexto = r_sTexto.Replace("&otilde;", "õ")
        r_sTexto = r_sTexto.Replace("&Uacute;", "Ú")
        r_sTexto = r_sTexto.Replace("&uacute;", "ú")
        r_sTexto = r_sTexto.Replace("&uuml;", "ü")
        r_sTexto = r_sTexto.Replace("&separador;", Chr(p_bSEPARADOR_ASC))
    End Sub

End Class
