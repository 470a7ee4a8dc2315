' Defines the numeric codes for FTP and SOAP connection settings (proxy and SOCKS), FTP transfer
' types and SOCKS versions, and checks whether a text value matches one of those codes. Each
' public Validar function first clears the error state through InicializarMetodoPublico. It then
' returns False for non-numeric text, converts the rest with CShort and matches the number against
' one enum. Runtime errors go to ConfigurarErro, which stores a number and a description tagged
' with the routine name in the two fields read back through ErroNumero and ErroDescricao, so those
' fields describe only the latest public call.
Namespace Dados.Btrieve
Public Class clsEGapConf
    ''' <summary>
    ''' Only the first member has an explicit value, so the codes run from 1 to 26 in declaration
    ''' order. Inserting or reordering a member renumbers every later one and changes which strings
    ''' ValidarEnumConfIdentificacao accepts for them. The SOAP proxy group lists Usuario and Senha
    ''' before Porta (18, 19, 20), unlike the FTP proxy group.
    ''' </summary>
    Public Enum GapConfIdentificacaoEnum
        enGAPCONFID_ConexaoFtpTransferenciaTipo = 1
        enGAPCONFID_ConexaoFtpModoPassivo
        enGAPCONFID_ConexaoFtpTempoEspera
        enGAPCONFID_ConexaoFtpProxyAtivo
        enGAPCONFID_ConexaoFtpProxyServidor
        enGAPCONFID_ConexaoFtpProxyPorta
        enGAPCONFID_ConexaoFtpProxyUsuario
        enGAPCONFID_ConexaoFtpProxySenha
        enGAPCONFID_ConexaoFtpProxyMetodo
        enGAPCONFID_ConexaoFtpSocksAtivo
        enGAPCONFID_ConexaoFtpSocksVersao
        enGAPCONFID_ConexaoFtpSocksServidor
        enGAPCONFID_ConexaoFtpSocksPorta
        enGAPCONFID_ConexaoFtpSocksUsuario
        enGAPCONFID_ConexaoFtpSocksSenha
        enGAPCONFID_ConexaoSoapProxyAtivo
        enGAPCONFID_ConexaoSoapProxyServidor
        enGAPCONFID_ConexaoSoapProxyUsuario
        enGAPCONFID_ConexaoSoapProxySenha
        enGAPCONFID_ConexaoSoapProxyPorta
        enGAPCONFID_ConexaoSoapSocksAtivo
        enGAPCONFID_ConexaoSoapSocksVersao
        enGAPCONFID_ConexaoSoapSocksServidor
        enGAPCONFID_ConexaoSoapSocksPorta
        enGAPCONFID_ConexaoSoapSocksUsuario
        enGAPCONFID_ConexaoSoapSocksSenha
    End Enum

    ''' <summary>
    ''' The accepted values are 1 for ASCII and 2 for binary, checked by
    ''' ValidarEnumConfConexaoFtpTransferenciaTipo.
    ''' </summary>
    Public Enum GapConfConexaoFtpTransferenciaTipoEnum
        enGAPCONFTPTTP_Ascii = 1
        enGAPCONFTPTTP_Binario
    End Enum

    ''' <summary>
    ''' Starting at 4 makes the values equal the SOCKS version numbers, 4 and 5.
    ''' </summary>
    Public Enum GapConfConexaoFtpSocksVersaoEnum
        enGAPCONFFSCKSVER_Socks4 = 4
        enGAPCONFFSCKSVER_Socks5
    End Enum

    ''' <summary>
    ''' This is kept separate from the FTP enum but holds the same values, 4 and 5, so both SOCKS
    ''' validators accept exactly the same strings.
    ''' </summary>
    Public Enum GapConfConexaoSoapSocksVersaoEnum
        enGAPCONFSSCKSVER_Socks4 = 4
        enGAPCONFSSCKSVER_Socks5
    End Enum

#Region "Definições"
    ' Variáveis Locais
    Private p_lErroNumero As Int32
    ''' <summary>
    ''' A zero number and an empty description mean the last public call trapped no runtime error.
    ''' Only InicializarMetodoPublico and ConfigurarErro write these fields.
    ''' </summary>
    Private p_sErroDescricao As String
#End Region

#Region "Métodos/Propriedades Internos"

#Region "Propriedades"

#Region "Públicas (get)"

    Public ReadOnly Property ErroNumero() As Int32
        Get
            Return Me.p_lErroNumero
        End Get
    End Property
    Public ReadOnly Property ErroDescricao() As String
        Get
            Return Me.p_sErroDescricao
        End Get
    End Property
#End Region
#End Region

#Region "Funções Privadas"
    ''' <summary>
    ''' Each public method calls this first, so an error left over from an earlier call never shows
    ''' up as the result of the current one.
    ''' </summary>
    Private Sub InicializarMetodoPublico()
        On Error GoTo TrataErro

        ' Limpa as informações de erro
        Me.p_lErroNumero = 0
        Me.p_sErroDescricao = ""

        Exit Sub

TrataErro:
        Me.ConfigurarErro(Err.Number, Err.Description, "InicializarMetodoPublico")
    End Sub
    Private Sub ConfigurarErro(ByVal v_lNumero As Int32, ByVal v_sDescricao As String, Optional ByVal v_sRotina As String = "")
        On Error GoTo TrataErro

        ' Configurar o erro
        Me.p_lErroNumero = v_lNumero
        ' The routine name is appended only when it is not blank. For example, routine
        ' "ValidarEnumConfIdentificacao" yields the error text followed by " (Rotina:
        ' ValidarEnumConfIdentificacao)".
        Me.p_sErroDescricao = v_sDescricao & IIf(Len(Trim(v_sRotina)) > 0, " (Rotina: " & v_sRotina & ")", "")

        Exit Sub

' If building the message itself fails, this records that second error and names this routine
' instead of the caller.
TrataErro:
        Me.p_lErroNumero = Err.Number
        Me.p_sErroDescricao = Err.Description & " (Rotina: ConfigurarErro)"
    End Sub

#End Region
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Returns True for any integer from 1 to 26, which is every identification code. A False
    ''' result with ErroNumero 0 means the text is not a valid code. A False result with a nonzero
    ''' ErroNumero means the conversion raised an error.
    ''' </summary>
    Public Function ValidarEnumConfIdentificacao(ByVal v_sConfIdentificacao As String) As Boolean
        On Error GoTo TrataErro
        Me.InicializarMetodoPublico()

        ' Setting False before any work means an early exit or a jump to TrataErro still returns
        ' False.
        ValidarEnumConfIdentificacao = False
        ' This rejects empty or non-numeric text without recording an error.
        If Not IsNumeric(v_sConfIdentificacao) Then
            Exit Function
        End If
        ' CShort rounds fractional text, so "3.6" becomes 4 and is accepted as FtpProxyAtivo. Text
        ' outside the Short range, such as "70000", overflows and ends in TrataErro, which returns
        ' False with the error recorded.
        Select Case CShort(v_sConfIdentificacao)
            Case GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTransferenciaTipo, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpModoPassivo, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTempoEspera
                ValidarEnumConfIdentificacao = True
            Case GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyAtivo, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyServidor, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyPorta, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyUsuario, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxySenha, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyMetodo
                ValidarEnumConfIdentificacao = True
            Case GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksAtivo, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksVersao, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksServidor, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksPorta, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksUsuario, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksSenha
                ValidarEnumConfIdentificacao = True
            Case GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyAtivo, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyServidor, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyUsuario, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxySenha, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta
                ValidarEnumConfIdentificacao = True
            Case GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksAtivo, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksVersao, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksServidor, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksPorta, _
                  GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksUsuario, GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksSenha
                ValidarEnumConfIdentificacao = True
            Case Else
                ValidarEnumConfIdentificacao = False
        End Select

        Exit Function

TrataErro:
        Me.ConfigurarErro(Err.Number, Err.Description, "ValidarEnumConfIdentificacao")
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True only for 1 or 2. Any other number falls through the Select and keeps the
    ''' initial False.
    ''' </summary>
    Public Function ValidarEnumConfConexaoFtpTransferenciaTipo(ByVal v_sConfConexaoFtpTransferenciaTipo As String) As Boolean
        On Error GoTo TrataErro
        Me.InicializarMetodoPublico()

        ValidarEnumConfConexaoFtpTransferenciaTipo = False
        If Not IsNumeric(v_sConfConexaoFtpTransferenciaTipo) Then
            Exit Function
        End If
        Select Case CShort(v_sConfConexaoFtpTransferenciaTipo)
            Case GapConfConexaoFtpTransferenciaTipoEnum.enGAPCONFTPTTP_Ascii
                ValidarEnumConfConexaoFtpTransferenciaTipo = True
            Case GapConfConexaoFtpTransferenciaTipoEnum.enGAPCONFTPTTP_Binario
                ValidarEnumConfConexaoFtpTransferenciaTipo = True
        End Select

        Exit Function

TrataErro:
        Me.ConfigurarErro(Err.Number, Err.Description, "ValidarEnumConfConexaoFtpTransferenciaTipo")
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True only for 4 or 5. A value such as 3 or 6 matches no case and stays False.
    ''' </summary>
    Public Function ValidarEnumConfConexaoFtpSocksVersao(ByVal v_sConfConexaoSocksVersao As String) As Boolean
        On Error GoTo TrataErro
        Me.InicializarMetodoPublico()

        ValidarEnumConfConexaoFtpSocksVersao = False
        If Not IsNumeric(v_sConfConexaoSocksVersao) Then
            Exit Function
        End If
        Select Case CShort(v_sConfConexaoSocksVersao)
            Case GapConfConexaoFtpSocksVersaoEnum.enGAPCONFFSCKSVER_Socks4
                ValidarEnumConfConexaoFtpSocksVersao = True
            Case GapConfConexaoFtpSocksVersaoEnum.enGAPCONFFSCKSVER_Socks5
                ValidarEnumConfConexaoFtpSocksVersao = True
        End Select

        Exit Function

TrataErro:
        Me.ConfigurarErro(Err.Number, Err.Description, "ValidarEnumConfConexaoFtpSocksVersao")
        Exit Function
    End Function
    ''' <summary>
    ''' Follows the same steps as the FTP SOCKS check, but against the SOAP enum. Because the values
    ''' are identical, both functions give the same result for the same input.
    ''' </summary>
    Public Function ValidarEnumConfConexaoSoapSocksVersao(ByVal v_sConfConexaoSocksVersao As String) As Boolean
        On Error GoTo TrataErro
        Me.InicializarMetodoPublico()

        ValidarEnumConfConexaoSoapSocksVersao = False
        If Not IsNumeric(v_sConfConexaoSocksVersao) Then
            Exit Function
        End If
        Select Case CShort(v_sConfConexaoSocksVersao)
            Case GapConfConexaoSoapSocksVersaoEnum.enGAPCONFSSCKSVER_Socks4
                ValidarEnumConfConexaoSoapSocksVersao = True
            Case GapConfConexaoSoapSocksVersaoEnum.enGAPCONFSSCKSVER_Socks5
                ValidarEnumConfConexaoSoapSocksVersao = True
        End Select

        Exit Function

TrataErro:
        Me.ConfigurarErro(Err.Number, Err.Description, "ValidarEnumConfConexaoSoapSocksVersao")
        Exit Function
    End Function
#End Region

End Class
End Namespace
