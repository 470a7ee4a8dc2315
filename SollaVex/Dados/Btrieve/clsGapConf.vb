' Stores and loads a fixed set of FTP and SOAP connection settings as keyed records in a Btrieve
' file named GAPCONF.BTR, inside the directory given by Diretorio, through the clsProBtr20 record
' library. These settings are transfer type, passive mode, timeout, and the proxy and SOCKS
' server, port, user, password, version and method. Each setting is one record: its first three
' characters hold the setting's numeric Id and the next 254 hold its value as text. Passwords are
' encrypted on write and decrypted on read. Callers set Diretorio, call LerConfiguracao or
' LerConfiguracoes to fill the public properties, change properties as needed, and call
' GravarConfiguracoes to write every setting back; the file is created on first use and stays open
' until Dispose. Public methods report failure by returning False with ErroNumero and
' ErroDescricao filled in, because each routine traps errors with On Error GoTo.
Option Strict Off
Option Explicit On

Imports System.IO
Imports valrotiaProBtr20, fenraRel

Namespace Dados.Btrieve
''' <summary>
''' Implements IDisposable because the instance keeps the record file open through p_objProBtr20
''' between calls; Dispose is what closes it.
''' </summary>
Public Class clsGapConf
    Implements IDisposable

    'Variáveis de Erro
    Private p_lErroNumero As Integer
    Private p_sErroDescricao As String

    'Variáveis da Propriedade do Caminho
    Private p_sDiretorio As String

    ''' <summary>
    ''' Declared WithEvents so errors the library raises through OnErro reach p_objProBtr20_OnErro
    ''' and land in this class's error fields. The same instance is handed to the Complementos
    ''' helper.
    ''' </summary>
    Private WithEvents p_objProBtr20 As valrotiaProBtr20.clsProBtr20
    ''' <summary>
    ''' Created lazily by Complementos. Its OnErro event is routed into ConfigurarErro in the same
    ''' way as the library's.
    ''' </summary>
    Private WithEvents p_objComplementosArquivo As clsComplArq

    ''' <summary>
    ''' Enum helper used by VerificarCampos to accept or reject the Id and some enum-valued settings
    ''' before a write.
    ''' </summary>
    Private p_objEGapConf As clsEGapConf

    ''' <summary>
    ''' Set by the first Dispose so the file is closed only once.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Image of the current record: characters 1-3 are the Id and characters 4-257 are the Valor,
    ''' read and written through those two properties. Ler fills it, AdicionarNovo blanks it, and
    ''' Gravar sends it to the library.
    ''' </summary>
    Private p_sBuffer As String
    ''' <summary>
    ''' Key text for the next Ler, built by MontarChave0 as the Id padded or cut to three
    ''' characters; it is used together with key number p_bChaveNumero.
    ''' </summary>
    Private p_sChave As String
    Private p_bChaveNumero As Byte
    ''' <summary>
    ''' True after AdicionarNovo and False after any Ler. Gravar uses it to choose Inserir over
    ''' Alterar.
    ''' </summary>
    Private p_blIncluindoRegistro As Boolean

    ''' <summary>
    ''' Full path built by MontarNomeArquivo whenever Diretorio is set. It stays empty until then,
    ''' and Criar and Abrir reject an empty path.
    ''' </summary>
    Private p_sArquivo As String

    Private p_sCodigoOperador As String

    ''' <summary>
    ''' The single key given to cNCriptoSimetrica both when writing and when reading password
    ''' records. Values stored under one key are decrypted with that same key, so changing it
    ''' affects records already in the file.
    ''' </summary>
    Private Const p_sCHAVE_CRIPTO As String = "CHAVE_CRIPTO_PLACEHOLDER"

    ''' <summary>
    ''' In-memory copies of the settings behind the public properties. The constructor and
    ''' PreencherValoresPadroes set them to defaults, the read methods overwrite them from the file,
    ''' and GravarConfiguracoes writes them out; setting a property alone does not touch the file.
    ''' </summary>
    Private p_eConexaoFtpTransferenciaTipo As clsEGapConf.GapConfConexaoFtpTransferenciaTipoEnum
    Private p_blConexaoFtpModoPassivo As Boolean
    Private p_iConexaoFtpTempoEspera As Short
    Private p_blConexaoFtpProxyAtivo As Boolean
    Private p_sConexaoFtpProxyServidor As String
    Private p_iConexaoFtpProxyPorta As Short
    Private p_sConexaoFtpProxyUsuario As String
    ''' <summary>
    ''' Held as plain text here: GravarConfiguracao encrypts it before storing and
    ''' PreencherPropriedade decrypts it on load. The other three password fields are handled the
    ''' same way.
    ''' </summary>
    Private p_sConexaoFtpProxySenha As String
    Private p_bConexaoFtpProxyMetodo As Byte
    Private p_blConexaoFtpSocksAtivo As Boolean
    Private p_eConexaoFtpSocksVersao As clsEGapConf.GapConfConexaoFtpSocksVersaoEnum
    Private p_sConexaoFtpSocksServidor As String
    Private p_iConexaoFtpSocksPorta As Short
    Private p_sConexaoFtpSocksUsuario As String
    Private p_sConexaoFtpSocksSenha As String

    ''' <summary>
    ''' The SOAP settings follow the same read, default and write pattern as the FTP ones. None of
    ''' their Ids has a case in the value checks, so any text for them passes VerificarCampoValor.
    ''' </summary>
    Private p_blConexaoSoapProxyAtivo As Boolean
    Private p_sConexaoSoapProxyServidor As String
    Private p_sConexaoSoapProxyUsuario As String
    Private p_sConexaoSoapProxySenha As String
    Private p_iConexaoSoapProxyPorta As Short
    Private p_blConexaoSoapSocksAtivo As Boolean
    Private p_eConexaoSoapSocksVersao As clsEGapConf.GapConfConexaoSoapSocksVersaoEnum
    Private p_sConexaoSoapSocksServidor As String
    Private p_iConexaoSoapSocksPorta As Short
    Private p_sConexaoSoapSocksUsuario As String
    Private p_sConexaoSoapSocksSenha As String

    Public ReadOnly Property ErroNumero() As Integer
        Get
            ErroNumero = p_lErroNumero
        End Get
    End Property

    Public ReadOnly Property ErroDescricao() As String
        Get
            ErroDescricao = p_sErroDescricao
        End Get
    End Property

    ''' <summary>
    ''' Setting the directory also rebuilds the file path: 'X' gives 'X\GAPCONF.BTR', and a trailing
    ''' backslash is kept, so 'X\' gives 'X\\GAPCONF.BTR'. Every public method refuses to run while
    ''' this is blank.
    ''' </summary>
    Public Property Diretorio() As String
        Get
            Diretorio = p_sDiretorio
        End Get
        Set(ByVal Diretorio As String)

            p_sDiretorio = Diretorio

            MontarNomeArquivo()

        End Set
    End Property

    ''' <summary>
    ''' Defaults are applied here so the public properties already hold usable values before any
    ''' read. No file is created or opened until a public method runs with Diretorio set.
    ''' </summary>
    Public Sub New()

        p_objProBtr20 = New valrotiaProBtr20.clsProBtr20Class
        p_objEGapConf = New clsEGapConf

        PreencherValoresPadroes()

    End Sub

    ''' <summary>
    ''' Records an error number and description as given. If even these assignments fail, the
    ''' trapped error's own number and description are kept instead, tagged with this routine's
    ''' name.
    ''' </summary>
    Private Sub ConfigurarErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String)

        On Error GoTo Trata_Erro

        p_lErroNumero = v_lNumero
        p_sErroDescricao = v_sDescricao

        Exit Sub

Trata_Erro:

        p_lErroNumero = Err.Number
        p_sErroDescricao = Err.Description & " (Rotina: ConfigurarErro)"

    End Sub

    ''' <summary>
    ''' Appends ' (Rotina: name)' only when the routine name is not blank, so ('Falha',
    ''' 'AbrirGapConf') gives 'Falha (Rotina: AbrirGapConf)'. Callers that pass ErroDescricao back
    ''' through this overload add one more suffix each time, so nested failures show the chain of
    ''' routines.
    ''' </summary>
    Private Sub ConfigurarErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String, ByVal v_sRotina As String)

        On Error GoTo Trata_Erro

        p_lErroNumero = v_lNumero
        p_sErroDescricao = v_sDescricao & IIf(Len(Trim(v_sRotina)) > 0, " (Rotina: " & v_sRotina & ")", "")

        Exit Sub

Trata_Erro:

        p_lErroNumero = Err.Number
        p_sErroDescricao = Err.Description & " (Rotina: ConfigurarErro)"

    End Sub

    ''' <summary>
    ''' On the first call, closes the file through the library and drops the library, helper and
    ''' enum objects. Later calls only set the flag again, and the disposing argument does not
    ''' change what is released.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            p_objProBtr20.Fechar()
            p_objProBtr20 = Nothing
            p_objComplementosArquivo = Nothing
            p_objEGapConf = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Creates the helper on first use and gives it this class's library object, so both work
    ''' through the same clsProBtr20 instance. AbrirGapConf asks it whether the file is already
    ''' open.
    ''' </summary>
    Private ReadOnly Property Complementos() As clsComplArq
        Get

            If p_objComplementosArquivo Is Nothing Then

                p_objComplementosArquivo = New clsComplArq

                p_objComplementosArquivo.ProBtr20 = p_objProBtr20

            End If

            Complementos = p_objComplementosArquivo

        End Get
    End Property

    Private ReadOnly Property Chave() As String
        Get
            Chave = p_sChave
        End Get
    End Property

    Private Property ChaveNumero() As Byte
        Get
            ChaveNumero = p_bChaveNumero
        End Get
        Set(ByVal ChaveNumero As Byte)
            p_bChaveNumero = ChaveNumero
        End Set
    End Property

    ''' <summary>
    ''' Read by AbrirGapConf before deciding whether to create the file. As a side effect it clears
    ''' the error fields, because RetornaArquivoExiste calls LimparVariaveisErro.
    ''' </summary>
    Private ReadOnly Property ArquivoExiste() As Boolean
        Get
            ArquivoExiste = RetornaArquivoExiste()
        End Get
    End Property

    Private ReadOnly Property Arquivo() As String
        Get
            Arquivo = p_sArquivo
        End Get
    End Property

    ''' <summary>
    ''' Characters 1-3 of the buffer. The setter blanks the slice first because a Mid statement
    ''' replaces only as many characters as the new text has: writing '7' over '12 ' without the
    ''' blanking gives '72 ', and with it gives '7  '.
    ''' </summary>
    Private Property Id() As String
        Get
            Id = Mid(p_sBuffer, 1, 3)
        End Get
        Set(ByVal Id As String)
            Mid(p_sBuffer, 1, 3) = Space(3)
            Mid(p_sBuffer, 1, 3) = Id
        End Set
    End Property

    ''' <summary>
    ''' Characters 4-257 of the buffer, 254 in all. The setter blanks them first for the same reason
    ''' as Id. A Mid statement never changes the buffer's length, so a value longer than 254
    ''' characters is cut to 254.
    ''' </summary>
    Private Property Valor() As String
        Get
            Valor = Mid(p_sBuffer, 4, 254)
        End Get
        Set(ByVal Valor As String)
            Mid(p_sBuffer, 4, 254) = Space(254)
            Mid(p_sBuffer, 4, 254) = Valor
        End Set
    End Property

    ''' <summary>
    ''' Joins the directory and the fixed name GAPCONF.BTR with a backslash. It does not check
    ''' whether the directory exists; that only surfaces later, when the file is created or opened.
    ''' </summary>
    Private Sub MontarNomeArquivo()

        On Error GoTo Trata_Erro

        p_sArquivo = p_sDiretorio & "\" & "GAPCONF.BTR"

        Exit Sub

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Sub

    ''' <summary>
    ''' Creates the file through the library, using the record layout that the Id and Valor slices
    ''' and AdicionarNovo depend on. It is used only by AbrirGapConf when the file is missing, and
    ''' returns False with error 106925 when no path has been built.
    ''' </summary>
    Private Function Criar() As Boolean

        On Error GoTo Trata_Erro

        Criar = False

        LimparVariaveisErro()

        If Len(Trim(p_sArquivo)) = 0 Then

            ConfigurarErro(106925, "Caminho e/ou nome do arquivo não informados.")

            Exit Function

        End If

        Criar = p_objProBtr20.Criar(p_sArquivo, 512, 4096, 1, "/1/3/F/")

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function
    ''' <summary>
    ''' Checks the path and the file's existence itself, so a missing file gives 106927 with the
    ''' path in the text rather than a library error. It sets the open mode and owner name on the
    ''' library before opening; by default these are normal mode and an empty owner.
    ''' </summary>
    Private Function Abrir(Optional ByVal v_eModoAbertura As ProBtr20_ModoAberturaEnum = ProBtr20_ModoAberturaEnum.enPBMA_Normal, Optional ByVal v_sNomeProprietario As String = "") As Boolean

        On Error GoTo Trata_Erro

        Abrir = False

        LimparVariaveisErro()

        If Len(Trim(p_sArquivo)) = 0 Then

            ConfigurarErro(106926, "Caminho e/ou nome do arquivo não informados.")

            Exit Function

        End If

        If Not File.Exists(p_sArquivo) Then

            ConfigurarErro(106927, "O arquivo """ & p_sArquivo & """ não existe.")

            Exit Function

        End If

        p_objProBtr20.ModoAbertura = v_eModoAbertura
        p_objProBtr20.NomeProprietario = v_sNomeProprietario

        Abrir = p_objProBtr20.Abrir(p_sArquivo)

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Reads with the current key and key number using the given operation: Igual for a single Id,
    ''' and Primeiro then Proximo for a scan. On success the library buffer is copied with NUL
    ''' characters turned into spaces so Trim and IsNumeric work on the fixed-width fields; on
    ''' failure the buffer is emptied. When the library returns False, Ler records no error itself,
    ''' so ErroNumero then holds only what the OnErro handlers recorded.
    ''' </summary>
    Private Function Ler(ByVal v_eOperacao As ProBtr20_OperacaoLeituraEnum) As Boolean

        On Error GoTo Trata_Erro

        Ler = False

        LimparVariaveisErro()

        ' Any read cancels a pending insert, so a Gravar that follows a read updates a record
        ' instead of inserting one.
        p_blIncluindoRegistro = False

        p_objProBtr20.Chave = p_sChave
        p_objProBtr20.NumeroChave = p_bChaveNumero

        If p_objProBtr20.Ler(v_eOperacao) = True Then

            p_sBuffer = Replace(p_objProBtr20.Buffer, vbNullChar, " ")

            Ler = True

        Else

            p_sBuffer = vbNullString

        End If

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Starts a new record. Gravar will call Inserir for it until the next Ler clears the flag.
    ''' </summary>
    Private Sub AdicionarNovo()

        On Error GoTo Trata_Erro

        p_blIncluindoRegistro = True

        ' A blank record of the record length given to Criar (512), so Id and Valor can then be
        ' written into their slices.
        p_sBuffer = Space(512)

        Exit Sub

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Sub

    ''' <summary>
    ''' Run by Gravar before anything reaches the library. The Id must be non-blank, numeric and
    ''' accepted by ValidarEnumConfIdentificacao, checked in that order so CShort only ever sees
    ''' numeric text; then the Valor is checked for that Id. Errors 106928 to 106930 tell which Id
    ''' step failed.
    ''' </summary>
    Private Function VerificarCampos() As Boolean

        On Error GoTo Trata_Erro

        VerificarCampos = False

        If Len(Trim(Id)) = 0 Then

            ConfigurarErro(106928, "O valor do campo 'Id' não foi informado.")

            Exit Function

        End If

        If Not IsNumeric(Id) Then

            ConfigurarErro(106929, "O valor do campo 'Id' deve ser numérico.")

            Exit Function

        End If

        If Not p_objEGapConf.ValidarEnumConfIdentificacao(CShort(Id)) Then

            ConfigurarErro(106930, "O valor do campo 'Id' é inválido.")

            Exit Function

        End If

        If Not VerificarCampoValor() Then

            Exit Function

        End If
        VerificarCampos = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' The per-Id value checks are split over two routines and both must pass. An Id that has no
    ''' case in either routine is accepted with any text.
    ''' </summary>
    Private Function VerificarCampoValor() As Boolean

        On Error GoTo Trata_Erro

        VerificarCampoValor = False
        If Not VerificarCampoValor_Parte1() Then
            Exit Function
        End If
        If Not VerificarCampoValor_Parte2() Then
            Exit Function
        End If

        VerificarCampoValor = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function


    ''' <summary>
    ''' Boolean settings must be exactly '0' or '1' after trimming, which is the form
    ''' GravarConfiguracoes writes them in. For ConexaoFtpProxyMetodo, '9' passes IsNumeric but
    ''' fails the 0-8 range with 106937, while the default '3' passes.
    ''' </summary>
    Private Function VerificarCampoValor_Parte1() As Boolean

        On Error GoTo Trata_Erro

        VerificarCampoValor_Parte1 = False

        Dim eId As clsEGapConf.GapConfIdentificacaoEnum

        ' Val reads the leading number of the Id text, so '12 ' becomes 12 before the conversion
        ' to the enum.
        eId = Val(Id) 'Converte o valor do Campo Id para um dos valores da Enum

        Select Case eId

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTransferenciaTipo

                If Not p_objEGapConf.ValidarEnumConfConexaoFtpTransferenciaTipo(Valor) Then

                    ConfigurarErro(106931, "O valor da configuracao 'ConexaoFtpTransferenciaTipo' é inválido.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpModoPassivo

                If Trim(Valor) <> "0" And Trim(Valor) <> "1" Then

                    ConfigurarErro(106932, "O valor da configuracao 'ConexaoFtpModoPassivo' deve ser '0' ou '1'.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTempoEspera

                If Not IsNumeric(Valor) Then

                    ConfigurarErro(106933, "O valor da configuracao 'ConexaoFtpTempoEspera' deve ser numérico.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyAtivo

                If Trim(Valor) <> "0" And Trim(Valor) <> "1" Then

                    ConfigurarErro(106934, "O valor da configuracao 'ConexaoProxyAtivo' deve ser '0' ou '1'.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyPorta

                If Not IsNumeric(Valor) Then

                    ConfigurarErro(106935, "O valor da configuracao 'ConexaoProxyPorta' deve ser numérico.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyMetodo

                If Not IsNumeric(Valor) Then

                    ConfigurarErro(106936, "O valor da configuracao 'ConexaoProxyMetodo' deve ser numérico.")

                    Exit Function

                End If

                ' Applied only after IsNumeric has passed, so Val sees numeric text here: '8' is
                ' accepted and '-1' is rejected.
                If Val(Valor) < 0 Or Val(Valor) > 8 Then

                    ConfigurarErro(106937, "O valor da configuracao 'ConexaoProxyMetodo' é inválido.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksAtivo

                If Trim(Valor) <> "0" And Trim(Valor) <> "1" Then

                    ConfigurarErro(106938, "O valor da configuracao 'ConexaoSocksAtivo' deve ser '0' ou '1'.")

                    Exit Function

                End If

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksVersao

                If Not p_objEGapConf.ValidarEnumConfConexaoFtpSocksVersao(Valor) Then

                    ConfigurarErro(106939, "O valor da configuracao 'ConexaoSocksVersao' é inválido.")

                    Exit Function

                End If

        End Select

        VerificarCampoValor_Parte1 = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Holds the only value check for ConexaoFtpSocksPorta, which requires numeric text; every
    ''' other Id passes this routine unchecked.
    ''' </summary>
    Private Function VerificarCampoValor_Parte2() As Boolean

        On Error GoTo Trata_Erro

        VerificarCampoValor_Parte2 = False

        Dim eId As clsEGapConf.GapConfIdentificacaoEnum

        eId = Val(Id) 'Converte o valor do Campo Id para um dos valores da Enum

        Select Case eId
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksPorta

                If Not IsNumeric(Valor) Then

                    ConfigurarErro(106940, "O valor da configuracao 'ConexaoSocksPorta' deve ser numérico.")

                    Exit Function

                End If

        End Select

        VerificarCampoValor_Parte2 = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function


    ''' <summary>
    ''' Validates the buffer, copies it to the library, then inserts or updates according to
    ''' p_blIncluindoRegistro. It must follow either AdicionarNovo or a successful Ler of the same
    ''' record, since the flag and the buffer both come from those calls.
    ''' </summary>
    Private Function Gravar() As Boolean

        On Error GoTo Trata_Erro

        Gravar = False

        LimparVariaveisErro()

        If Not VerificarCampos() Then

            Exit Function

        End If

        p_objProBtr20.Buffer = p_sBuffer

        If p_blIncluindoRegistro Then

            Gravar = p_objProBtr20.Inserir()

        Else

            Gravar = p_objProBtr20.Alterar()

        End If

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Clears the error fields and calls the library's delete. No key or buffer is set here; which
    ''' record goes is left to the library call.
    ''' </summary>
    Private Function Excluir() As Boolean

        On Error GoTo Trata_Erro

        LimparVariaveisErro()

        Excluir = p_objProBtr20.Excluir()

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Clears the error fields and closes the file through the library; the result is whatever the
    ''' library returns.
    ''' </summary>
    Private Function Fechar() As Boolean

        On Error GoTo Trata_Erro

        LimparVariaveisErro()

        Fechar = p_objProBtr20.Fechar()

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Pads or cuts the text to three characters to match the Id slice, so '7' becomes '7  ' and ''
    ''' becomes three spaces, and it always selects key number 0. Callers may pass the enum
    ''' directly, and Option Strict Off turns it into its numeric text.
    ''' </summary>
    Private Sub MontarChave0(ByVal v_sId As String)

        On Error GoTo Trata_Erro

        v_sId = Left(v_sId & Space(3), 3)

        p_sChave = v_sId

        p_bChaveNumero = 0

        Exit Sub

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Sub

    Private Sub LimparVariaveisErro()

        On Error GoTo Trata_Erro

        p_sErroDescricao = ""
        p_lErroNumero = 0

        Exit Sub

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Sub


    ''' <summary>
    ''' File.Exists returns False rather than throwing for an empty or malformed path, so a blank
    ''' path reads here as a missing file.
    ''' </summary>
    Private Function RetornaArquivoExiste() As Boolean

        On Error GoTo Trata_Erro

        LimparVariaveisErro()

        RetornaArquivoExiste = File.Exists(p_sArquivo)

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Function

    ''' <summary>
    ''' Routes the helper's OnErro event into this class's error fields, so its failures appear in
    ''' ErroNumero just like local ones.
    ''' </summary>
    Private Sub p_objComplementosArquivo_OnErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String) Handles p_objComplementosArquivo.OnErro

        On Error GoTo Trata_Erro

        ConfigurarErro(v_lNumero, v_sDescricao)

        Exit Sub

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Sub

    ''' <summary>
    ''' Records each error the library raises through OnErro. GravarConfiguracao and
    ''' LerConfiguracoes test ErroNumero after a Ler, so their outcome depends on what is recorded
    ''' here.
    ''' </summary>
    Private Sub p_objProBtr20_OnErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String) Handles p_objProBtr20.OnErro


        On Error GoTo Trata_Erro

        ConfigurarErro(v_lNumero, v_sDescricao)

        Exit Sub

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description)

    End Sub

    ''' <summary>
    ''' These public settings only read or write the in-memory fields. LerConfiguracao or
    ''' LerConfiguracoes loads them, and GravarConfiguracoes persists them.
    ''' </summary>
    Public Property ConexaoFtpTransferenciaTipo() As clsEGapConf.GapConfConexaoFtpTransferenciaTipoEnum
        Get
            ConexaoFtpTransferenciaTipo = p_eConexaoFtpTransferenciaTipo
        End Get
        Set(ByVal Value As clsEGapConf.GapConfConexaoFtpTransferenciaTipoEnum)
            p_eConexaoFtpTransferenciaTipo = Value
        End Set
    End Property

    Public Property ConexaoFtpModoPassivo() As Boolean
        Get
            ConexaoFtpModoPassivo = p_blConexaoFtpModoPassivo
        End Get
        Set(ByVal Value As Boolean)
            p_blConexaoFtpModoPassivo = Value
        End Set
    End Property

    ''' <summary>
    ''' Written to the file as numeric text; its default is 45.
    ''' </summary>
    Public Property ConexaoFtpTempoEspera() As Short
        Get
            ConexaoFtpTempoEspera = p_iConexaoFtpTempoEspera
        End Get
        Set(ByVal Value As Short)
            p_iConexaoFtpTempoEspera = Value
        End Set
    End Property

    Public Property ConexaoFtpProxyAtivo() As Boolean
        Get
            ConexaoFtpProxyAtivo = p_blConexaoFtpProxyAtivo
        End Get
        Set(ByVal Value As Boolean)
            p_blConexaoFtpProxyAtivo = Value
        End Set
    End Property

    Public Property ConexaoFtpProxyServidor() As String
        Get
            ConexaoFtpProxyServidor = p_sConexaoFtpProxyServidor
        End Get
        Set(ByVal Value As String)
            p_sConexaoFtpProxyServidor = Value
        End Set
    End Property

    Public Property ConexaoFtpProxyPorta() As Short
        Get
            ConexaoFtpProxyPorta = p_iConexaoFtpProxyPorta
        End Get
        Set(ByVal Value As Short)
            p_iConexaoFtpProxyPorta = Value
        End Set
    End Property

    Public Property ConexaoFtpProxyUsuario() As String
        Get
            ConexaoFtpProxyUsuario = p_sConexaoFtpProxyUsuario
        End Get
        Set(ByVal Value As String)
            p_sConexaoFtpProxyUsuario = Value
        End Set
    End Property

    Public Property ConexaoFtpProxySenha() As String
        Get
            ConexaoFtpProxySenha = p_sConexaoFtpProxySenha
        End Get
        Set(ByVal Value As String)
            p_sConexaoFtpProxySenha = Value
        End Set
    End Property

    ''' <summary>
    ''' Must stay within 0 to 8, or GravarConfiguracoes stops at this record with 106937. Its
    ''' default is 3.
    ''' </summary>
    Public Property ConexaoFtpProxyMetodo() As Byte
        Get
            ConexaoFtpProxyMetodo = p_bConexaoFtpProxyMetodo
        End Get
        Set(ByVal Value As Byte)
            p_bConexaoFtpProxyMetodo = Value
        End Set
    End Property

    Public Property ConexaoFtpSocksAtivo() As Boolean
        Get
            ConexaoFtpSocksAtivo = p_blConexaoFtpSocksAtivo
        End Get
        Set(ByVal Value As Boolean)
            p_blConexaoFtpSocksAtivo = Value
        End Set
    End Property

    Public Property ConexaoFtpSocksVersao() As clsEGapConf.GapConfConexaoFtpSocksVersaoEnum
        Get
            ConexaoFtpSocksVersao = p_eConexaoFtpSocksVersao
        End Get
        Set(ByVal Value As clsEGapConf.GapConfConexaoFtpSocksVersaoEnum)
            p_eConexaoFtpSocksVersao = Value
        End Set
    End Property

    Public Property ConexaoFtpSocksServidor() As String
        Get
            ConexaoFtpSocksServidor = p_sConexaoFtpSocksServidor
        End Get
        Set(ByVal Value As String)
            p_sConexaoFtpSocksServidor = Value
        End Set
    End Property

    Public Property ConexaoFtpSocksPorta() As Short
        Get
            ConexaoFtpSocksPorta = p_iConexaoFtpSocksPorta
        End Get
        Set(ByVal Value As Short)
            p_iConexaoFtpSocksPorta = Value
        End Set
    End Property

    Public Property ConexaoFtpSocksUsuario() As String
        Get
            ConexaoFtpSocksUsuario = p_sConexaoFtpSocksUsuario
        End Get
        Set(ByVal Value As String)
            p_sConexaoFtpSocksUsuario = Value
        End Set
    End Property

    Public Property ConexaoFtpSocksSenha() As String
        Get
            ConexaoFtpSocksSenha = p_sConexaoFtpSocksSenha
        End Get
        Set(ByVal Value As String)
            p_sConexaoFtpSocksSenha = Value
        End Set
    End Property

    Public Property ConexaoSoapProxyAtivo() As Boolean
        Get
            ConexaoSoapProxyAtivo = p_blConexaoSoapProxyAtivo
        End Get
        Set(ByVal Value As Boolean)
            p_blConexaoSoapProxyAtivo = Value
        End Set
    End Property

    Public Property ConexaoSoapProxyServidor() As String
        Get
            ConexaoSoapProxyServidor = p_sConexaoSoapProxyServidor
        End Get
        Set(ByVal Value As String)
            p_sConexaoSoapProxyServidor = Value
        End Set
    End Property

    Public Property ConexaoSoapProxyPorta() As Short
        Get
            ConexaoSoapProxyPorta = p_iConexaoSoapProxyPorta
        End Get
        Set(ByVal Value As Short)
            p_iConexaoSoapProxyPorta = Value
        End Set
    End Property

    Public Property ConexaoSoapProxyUsuario() As String
        Get
            ConexaoSoapProxyUsuario = p_sConexaoSoapProxyUsuario
        End Get
        Set(ByVal Value As String)
            p_sConexaoSoapProxyUsuario = Value
        End Set
    End Property

    Public Property ConexaoSoapProxySenha() As String
        Get
            ConexaoSoapProxySenha = p_sConexaoSoapProxySenha
        End Get
        Set(ByVal Value As String)
            p_sConexaoSoapProxySenha = Value
        End Set
    End Property

    Public Property ConexaoSoapSocksAtivo() As Boolean
        Get
            ConexaoSoapSocksAtivo = p_blConexaoSoapSocksAtivo
        End Get
        Set(ByVal Value As Boolean)
            p_blConexaoSoapSocksAtivo = Value
        End Set
    End Property

    Public Property ConexaoSoapSocksVersao() As clsEGapConf.GapConfConexaoSoapSocksVersaoEnum
        Get
            ConexaoSoapSocksVersao = p_eConexaoSoapSocksVersao
        End Get
        Set(ByVal Value As clsEGapConf.GapConfConexaoSoapSocksVersaoEnum)
            p_eConexaoSoapSocksVersao = Value
        End Set
    End Property

    Public Property ConexaoSoapSocksServidor() As String
        Get
            ConexaoSoapSocksServidor = p_sConexaoSoapSocksServidor
        End Get
        Set(ByVal Value As String)
            p_sConexaoSoapSocksServidor = Value
        End Set
    End Property

    Public Property ConexaoSoapSocksPorta() As Short
        Get
            ConexaoSoapSocksPorta = p_iConexaoSoapSocksPorta
        End Get
        Set(ByVal Value As Short)
            p_iConexaoSoapSocksPorta = Value
        End Set
    End Property

    Public Property ConexaoSoapSocksUsuario() As String
        Get
            ConexaoSoapSocksUsuario = p_sConexaoSoapSocksUsuario
        End Get
        Set(ByVal Value As String)
            p_sConexaoSoapSocksUsuario = Value
        End Set
    End Property

    Public Property ConexaoSoapSocksSenha() As String
        Get
            ConexaoSoapSocksSenha = p_sConexaoSoapSocksSenha
        End Get
        Set(ByVal Value As String)
            p_sConexaoSoapSocksSenha = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads one setting. It first sets the property to its default, then overrides it with the
    ''' stored value if a record with that Id is found. A missing record therefore leaves the
    ''' default in place and still returns True; for example, ConexaoFtpTempoEspera becomes 45.
    ''' </summary>
    Public Function LerConfiguracao(ByVal v_eId As clsEGapConf.GapConfIdentificacaoEnum) As Boolean

        On Error GoTo Trata_Erro

        LerConfiguracao = False

        If Not IniciarMetodoPublico() Then

            Exit Function

        End If

        If Not AbrirGapConf() Then

            Exit Function

        End If

        ' The default goes through PreencherPropriedade as text: False becomes 'False' for CBool,
        ' an enum becomes its number for CShort, and an empty password default goes through
        ' DescriptografarValor like a stored one.
        If Not PreencherPropriedade(v_eId, RetornarValorPadrao(v_eId)) Then

            Exit Function

        End If

        MontarChave0(v_eId)

        ' A failed Igual read is not treated as an error here; the default set just before stays
        ' in the property.
        If Ler(ProBtr20_OperacaoLeituraEnum.enPBOP_Igual) Then

            If Not PreencherPropriedade(v_eId, Me.Valor) Then

                Exit Function

            End If

        End If

        LerConfiguracao = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "LerConfiguracao")

    End Function


    ''' <summary>
    ''' Resets every property to its default, then scans the whole file from the first record,
    ''' applying each record's Id and Valor. Records whose Id has no case in PreencherPropriedade
    ''' change nothing. A non-numeric Id or an unconvertible value stops the scan and returns False.
    ''' </summary>
    Public Function LerConfiguracoes() As Boolean

        On Error GoTo Trata_Erro

        LerConfiguracoes = False

        If Not IniciarMetodoPublico() Then

            Exit Function

        End If

        If Not AbrirGapConf() Then

            Exit Function

        End If

        If Not PreencherValoresPadroes() Then

            Exit Function

        End If

        ' Blank key text on key 0, used with the Primeiro operation to start the scan.
        MontarChave0("")

        Ler(ProBtr20_OperacaoLeituraEnum.enPBOP_Primeiro)

        ' The loop ends only when an error number is recorded, since Ler does not set one by
        ' itself. So when the method returns True, ErroNumero is non-zero and holds whatever ended
        ' the scan; callers should go by the Boolean result.
        Do While ErroNumero = 0

            If Not PreencherPropriedade(Me.Id, Me.Valor) Then

                Exit Function

            End If

            Ler(ProBtr20_OperacaoLeituraEnum.enPBOP_Proximo)

        Loop

        LerConfiguracoes = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "LerConfiguracoes")

    End Function


    ''' <summary>
    ''' Gives every setting its RetornarValorPadrao value, relying on Option Strict Off to convert
    ''' the returned Object to each field's type. It is called by the constructor and by
    ''' LerConfiguracoes, so a full read never keeps values from an earlier read.
    ''' </summary>
    Private Function PreencherValoresPadroes() As Boolean

        On Error GoTo Trata_Erro

        p_eConexaoFtpTransferenciaTipo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTransferenciaTipo)
        p_blConexaoFtpModoPassivo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpModoPassivo)
        p_iConexaoFtpTempoEspera = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTempoEspera)
        p_blConexaoFtpProxyAtivo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyAtivo)
        p_sConexaoFtpProxyServidor = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyServidor)
        p_iConexaoFtpProxyPorta = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyPorta)
        p_sConexaoFtpProxyUsuario = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyUsuario)
        p_sConexaoFtpProxySenha = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxySenha)
        p_bConexaoFtpProxyMetodo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyMetodo)
        p_blConexaoFtpSocksAtivo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksAtivo)
        p_eConexaoFtpSocksVersao = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksVersao)
        p_sConexaoFtpSocksServidor = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksServidor)
        p_iConexaoFtpSocksPorta = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksPorta)
        p_sConexaoFtpSocksUsuario = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksUsuario)
        p_sConexaoFtpSocksSenha = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksSenha)

        p_blConexaoSoapProxyAtivo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyAtivo)
        p_sConexaoSoapProxyServidor = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyServidor)
        p_iConexaoSoapProxyPorta = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta)
        p_sConexaoSoapProxyUsuario = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyUsuario)
        p_sConexaoSoapProxySenha = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxySenha)
        p_blConexaoSoapSocksAtivo = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksAtivo)
        p_eConexaoSoapSocksVersao = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksVersao)
        p_sConexaoSoapSocksServidor = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksServidor)
        p_iConexaoSoapSocksPorta = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksPorta)
        p_sConexaoSoapSocksUsuario = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksUsuario)
        p_sConexaoSoapSocksSenha = RetornarValorPadrao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksSenha)

        PreencherValoresPadroes = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "PreencherValoresPadroes")

    End Function

    ''' <summary>
    ''' Defaults by Id: every port is 8080, the FTP timeout is 45, the proxy method is 3, flags are
    ''' False, both SOCKS versions are Socks4, the FTP transfer type is Ascii, and servers, users
    ''' and passwords are empty text. An Id with no case returns Nothing.
    ''' </summary>
    Private Function RetornarValorPadrao(ByVal v_eId As clsEGapConf.GapConfIdentificacaoEnum) As Object

        On Error GoTo Trata_Erro

        Dim vObj As Object = Nothing

        Select Case v_eId

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTransferenciaTipo : vObj = clsEGapConf.GapConfConexaoFtpTransferenciaTipoEnum.enGAPCONFTPTTP_Ascii
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpModoPassivo : vObj = False
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTempoEspera : vObj = 45
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyAtivo : vObj = False
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyServidor : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyPorta : vObj = 8080
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyUsuario : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxySenha : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyMetodo : vObj = 3
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksAtivo : vObj = False
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksVersao : vObj = clsEGapConf.GapConfConexaoFtpSocksVersaoEnum.enGAPCONFFSCKSVER_Socks4
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksServidor : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksPorta : vObj = 8080
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksUsuario : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksSenha : vObj = ""

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyAtivo : vObj = False
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyServidor : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta : vObj = 8080
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyUsuario : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxySenha : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksAtivo : vObj = False
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksVersao : vObj = clsEGapConf.GapConfConexaoSoapSocksVersaoEnum.enGAPCONFSSCKSVER_Socks4
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksServidor : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksPorta : vObj = 8080
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksUsuario : vObj = ""
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksSenha : vObj = ""

        End Select

        RetornarValorPadrao = vObj

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "RetornarValorPadrao")

    End Function

    ''' <summary>
    ''' Converts trimmed text to the field's type according to the Id: CShort for enums, ports and
    ''' the timeout, CBool for flags ('1' gives True and '0' gives False), CByte for the proxy
    ''' method, plain text for servers and users, and decryption for the four passwords. A
    ''' conversion failure jumps to Trata_Erro and returns False with the error recorded; an Id with
    ''' no case changes nothing and returns True.
    ''' </summary>
    Private Function PreencherPropriedade(ByVal v_sId As String, ByVal v_sValor As String) As Boolean

        Dim sValorDescriptografado As String = ""

        On Error GoTo Trata_Erro

        PreencherPropriedade = False

        v_sValor = Trim(v_sValor)

        Select Case CShort(v_sId)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTransferenciaTipo : p_eConexaoFtpTransferenciaTipo = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpModoPassivo : p_blConexaoFtpModoPassivo = CBool(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTempoEspera : p_iConexaoFtpTempoEspera = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyAtivo : p_blConexaoFtpProxyAtivo = CBool(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyServidor : p_sConexaoFtpProxyServidor = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyPorta : p_iConexaoFtpProxyPorta = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyUsuario : p_sConexaoFtpProxyUsuario = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxySenha

                ' Passwords are stored encrypted. If decryption fails, the field keeps its
                ' previous value and the method returns False.
                If Not DescriptografarValor(v_sValor, sValorDescriptografado) Then

                    Exit Function

                End If

                p_sConexaoFtpProxySenha = sValorDescriptografado

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyMetodo : p_bConexaoFtpProxyMetodo = CByte(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksAtivo : p_blConexaoFtpSocksAtivo = CBool(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksVersao : p_eConexaoFtpSocksVersao = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksServidor : p_sConexaoFtpSocksServidor = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksPorta : p_iConexaoFtpSocksPorta = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksUsuario : p_sConexaoFtpSocksUsuario = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksSenha

                If Not DescriptografarValor(v_sValor, sValorDescriptografado) Then

                    Exit Function

                End If

                p_sConexaoFtpSocksSenha = sValorDescriptografado

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyAtivo : p_blConexaoSoapProxyAtivo = CBool(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyServidor : p_sConexaoSoapProxyServidor = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta : p_iConexaoSoapProxyPorta = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyUsuario : p_sConexaoSoapProxyUsuario = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxySenha

                If Not DescriptografarValor(v_sValor, sValorDescriptografado) Then

                    Exit Function

                End If

                p_sConexaoSoapProxySenha = sValorDescriptografado

            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksAtivo : p_blConexaoSoapSocksAtivo = CBool(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksVersao : p_eConexaoSoapSocksVersao = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksServidor : p_sConexaoSoapSocksServidor = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksPorta : p_iConexaoSoapSocksPorta = CShort(v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksUsuario : p_sConexaoSoapSocksUsuario = (v_sValor)
            Case clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksSenha

                If Not DescriptografarValor(v_sValor, sValorDescriptografado) Then

                    Exit Function

                End If

                p_sConexaoSoapSocksSenha = sValorDescriptografado

        End Select


        PreencherPropriedade = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "PreencherPropriedade")

    End Function

    ''' <summary>
    ''' Opens the file through AbrirGapConf, as the reads do, or reuses the one an earlier read on
    ''' this instance opened.
    ''' </summary>
    Public Function GravarConfiguracoes() As Boolean

        On Error GoTo Trata_Erro

        GravarConfiguracoes = False

        If Not IniciarMetodoPublico() Then

            Exit Function

        End If

        If Not AbrirGapConf() Then

            Exit Function

        End If

        ' Writes all 26 settings in a fixed order spread over four routines. The first failure
        ' stops the rest, and any records written before it stay in the file.
        If Not GravarConfiguracoes_Parte1() Then
            Exit Function
        End If
        If Not GravarConfiguracoes_Parte2() Then
            Exit Function
        End If
        If Not GravarConfiguracoes_Parte3() Then
            Exit Function
        End If
        If Not GravarConfiguracoes_Parte4() Then
            Exit Function
        End If

        GravarConfiguracoes = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "GravarConfiguracoes")

    End Function
    ''' <summary>
    ''' Flags are written as '1' or '0' because the value checks accept only those. Numbers and
    ''' enums become their numeric text through GravarConfiguracao's String parameter, so 45 is
    ''' stored as '45'.
    ''' </summary>
    Private Function GravarConfiguracoes_Parte1() As Boolean

        On Error GoTo Trata_Erro

        GravarConfiguracoes_Parte1 = False

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTransferenciaTipo, p_eConexaoFtpTransferenciaTipo) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpModoPassivo, IIf(p_blConexaoFtpModoPassivo = True, "1", "0")) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpTempoEspera, p_iConexaoFtpTempoEspera) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyAtivo, IIf(p_blConexaoFtpProxyAtivo = True, "1", "0")) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyServidor, p_sConexaoFtpProxyServidor) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyPorta, p_iConexaoFtpProxyPorta) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyUsuario, p_sConexaoFtpProxyUsuario) Then

            Exit Function

        End If

        ' True makes GravarConfiguracao encrypt the password before it is stored.
        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxySenha, p_sConexaoFtpProxySenha, True) Then

            Exit Function

        End If


        GravarConfiguracoes_Parte1 = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "GravarConfiguracoes_Parte1")

    End Function
    ''' <summary>
    ''' Finishes the FTP settings and begins the SOAP ones with SoapProxyAtivo; the split between
    ''' parts only affects the order of writes.
    ''' </summary>
    Private Function GravarConfiguracoes_Parte2() As Boolean

        On Error GoTo Trata_Erro

        GravarConfiguracoes_Parte2 = False

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpProxyMetodo, p_bConexaoFtpProxyMetodo) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksAtivo, IIf(p_blConexaoFtpSocksAtivo = True, "1", "0")) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksVersao, p_eConexaoFtpSocksVersao) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksServidor, p_sConexaoFtpSocksServidor) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksPorta, p_iConexaoFtpSocksPorta) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksUsuario, p_sConexaoFtpSocksUsuario) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoFtpSocksSenha, p_sConexaoFtpSocksSenha, True) Then

            Exit Function

        End If


        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyAtivo, IIf(p_blConexaoSoapProxyAtivo = True, "1", "0")) Then

            Exit Function

        End If

        GravarConfiguracoes_Parte2 = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "GravarConfiguracoes_Parte2")

    End Function
    ''' <summary>
    ''' Continues the SOAP settings with the same flag, number and password handling as the FTP
    ''' ones.
    ''' </summary>
    Private Function GravarConfiguracoes_Parte3() As Boolean

        On Error GoTo Trata_Erro

        GravarConfiguracoes_Parte3 = False

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyServidor, p_sConexaoSoapProxyServidor) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyPorta, p_iConexaoSoapProxyPorta) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxyUsuario, p_sConexaoSoapProxyUsuario) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapProxySenha, p_sConexaoSoapProxySenha, True) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksAtivo, IIf(p_blConexaoSoapSocksAtivo = True, "1", "0")) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksVersao, p_eConexaoSoapSocksVersao) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksServidor, p_sConexaoSoapSocksServidor) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksPorta, p_iConexaoSoapSocksPorta) Then

            Exit Function

        End If
        GravarConfiguracoes_Parte3 = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "GravarConfiguracoes_Parte3")

    End Function
    ''' <summary>
    ''' Writes the last two SOAP SOCKS settings, encrypting the password.
    ''' </summary>
    Private Function GravarConfiguracoes_Parte4() As Boolean

        On Error GoTo Trata_Erro

        GravarConfiguracoes_Parte4 = False

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksUsuario, p_sConexaoSoapSocksUsuario) Then

            Exit Function

        End If

        If Not GravarConfiguracao(clsEGapConf.GapConfIdentificacaoEnum.enGAPCONFID_ConexaoSoapSocksSenha, p_sConexaoSoapSocksSenha, True) Then

            Exit Function

        End If


        GravarConfiguracoes_Parte4 = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "GravarConfiguracoes_Parte4")

    End Function
    ''' <summary>
    ''' Inserts or updates one setting. It looks up the record by Id: if found, only its Valor is
    ''' replaced and Gravar updates it; if the lookup fails with error 4 or 9, a blank record with
    ''' that Id is inserted instead; any other failure is reported. The value is encrypted first
    ''' when requested.
    ''' </summary>
    Private Function GravarConfiguracao(ByVal v_eId As clsEGapConf.GapConfIdentificacaoEnum, ByVal v_sValor As String, Optional ByVal v_blCriptografar As Boolean = False) As Boolean

        Dim sCriptoValor As String = ""

        On Error GoTo Trata_Erro

        GravarConfiguracao = False

        If v_blCriptografar Then

            If Not CriptografarValor(v_sValor, sCriptoValor) Then

                Exit Function

            End If

            v_sValor = sCriptoValor

        End If

        Me.MontarChave0(v_eId)

        If Not Ler(ProBtr20_OperacaoLeituraEnum.enPBOP_Igual) Then

            ' Only these two error numbers lead to an insert; any other read failure stops the
            ' write and keeps its own number.
            If Me.ErroNumero <> 4 And Me.ErroNumero <> 9 Then

                ConfigurarErro(Me.ErroNumero, Me.ErroDescricao, "GravarConfiguracao")

                Exit Function

            Else

                AdicionarNovo()

                ' Fills the blank record's key slice, so an Id value of 7 is stored as '7  ',
                ' matching the key MontarChave0 builds for later reads.
                Me.Id = v_eId

            End If

        End If

        ' On the update path this overwrites only characters 4 to 257 of the record just read,
        ' leaving its stored Id untouched.
        Me.Valor = v_sValor

        ' Gravar clears the error fields and validates the Id and value again before writing.
        ' Re-reporting its error adds this routine's name to the description.
        If Not Me.Gravar() Then

            ConfigurarErro(Me.ErroNumero, Me.ErroDescricao, "GravarConfiguracao")

            Exit Function

        End If

        GravarConfiguracao = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "GravarConfiguracao")

    End Function

    ''' <summary>
    ''' Opens the file once per instance. If the helper reports it already open, nothing else
    ''' happens; otherwise the file is created when missing and then opened in normal mode. Each
    ''' failure message wraps the underlying description with the action and the path.
    ''' </summary>
    Private Function AbrirGapConf() As Boolean

        On Error GoTo Trata_Erro

        AbrirGapConf = False

        If Complementos.ArquivoAberto = True Then

            AbrirGapConf = True

            Exit Function

        End If

        If Not ArquivoExiste Then

            If Not Criar() Then

                ConfigurarErro(Me.ErroNumero, "Falha ao criar o arquivo '" & Arquivo & "': " & Me.ErroDescricao, "AbrirGapConf")

                Exit Function

            End If

        End If

        If Not Abrir() Then

            ConfigurarErro(Me.ErroNumero, "Falha ao abrir o arquivo '" & Arquivo & "': " & Me.ErroDescricao, "AbrirGapConf")

            Exit Function

        End If

        AbrirGapConf = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "AbrirGapConf")

    End Function

    ''' <summary>
    ''' Encrypts with the class key through cNCriptoSimetrica. On any failure it returns False with
    ''' the error recorded, and r_sValorCripto keeps whatever the caller passed in.
    ''' </summary>
    Private Function CriptografarValor(ByVal v_sValor As String, ByRef r_sValorCripto As String) As Boolean

        On Error GoTo Trata_Erro

        r_sValorCripto = cNCriptoSimetrica.Criptografar(v_sValor, p_sCHAVE_CRIPTO, False)

        CriptografarValor = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "CriptografarValor")

    End Function

    ''' <summary>
    ''' Decrypts with the same class key used for encryption. On any failure it returns False with
    ''' the error recorded, and r_sValor keeps whatever the caller passed in.
    ''' </summary>
    Private Function DescriptografarValor(ByVal v_sValorCripto As String, ByRef r_sValor As String) As Boolean

        On Error GoTo Trata_Erro

        r_sValor = cNCriptoSimetrica.Descriptografar(v_sValorCripto, p_sCHAVE_CRIPTO, False)

        DescriptografarValor = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "DescriptografarValor")

    End Function


    ''' <summary>
    ''' Run first by every public method: it clears the error fields and requires Diretorio, so
    ''' nothing touches the file while no directory is set.
    ''' </summary>
    Private Function IniciarMetodoPublico() As Boolean

        On Error GoTo Trata_Erro

        IniciarMetodoPublico = False

        p_lErroNumero = 0
        p_sErroDescricao = ""

        If Not VerificarPropriedades() Then

            Exit Function

        End If

        IniciarMetodoPublico = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "IniciarMetodoPublico")

    End Function

    ''' <summary>
    ''' Only Diretorio is checked. A blank or all-space value gives error 106888.
    ''' </summary>
    Private Function VerificarPropriedades() As Boolean

        On Error GoTo Trata_Erro

        VerificarPropriedades = False

        If Len(Trim(Me.Diretorio)) = 0 Then

            ConfigurarErro(106888, "O valor da propriedade 'Diretorio' não foi informado.")

            Exit Function

        End If

        VerificarPropriedades = True

        Exit Function

Trata_Erro:

        ConfigurarErro(Err.Number, Err.Description, "VerificarPropriedades")

    End Function


End Class
End Namespace
