Namespace Dados.Btrieve

''' <summary>
''' Holds the current record of PROUSUB.BTR as one 2044-character string, and every field property
''' reads or writes a fixed slice of that string. The usual order is: set Diretorio, call Criar or
''' Abrir, then either MontarChave0 followed by Ler, or AdicionarNovo. After that set the fields,
''' call Gravar, and finish with Fechar or Dispose. The public methods do not throw: on failure they
''' return False and leave the cause in ErroNumero and ErroDescricao.
''' </summary>
Public Class clsProUsuB


    Implements IDisposable


#Region "Variaveis para interface com componentes COM: valrotiaProBtr20.Dll e fenraRel.Dll"
    Private WithEvents p_objProBtr20 As New valrotiaProBtr20.clsProBtr20
    Private WithEvents p_objComplementosArquivo As clsComplArq
    Private p_objProUtil20 As New fenraRel.clsProUtil20
#End Region

#Region "Variaveis locais"
    ''' <summary>
    ''' Fixed-length record image. It is Nothing until AdicionarNovo or a successful Ler, and it is
    ''' set back to Nothing after a failed Ler.
    ''' </summary>
    Private p_sBuffer As String
    Private p_sChave As String
    Private p_bChaveNumero As Byte
    Private p_lErroNumero As Integer
    Private p_sErroDescricao As String
    ''' <summary>
    ''' True after AdicionarNovo and False after Ler. Gravar uses it to choose between Inserir and
    ''' Alterar.
    ''' </summary>
    Private p_blIncluindoRegistro As Boolean
    Private p_sDiretorio As String
    Private p_sArquivo As String
#End Region

#Region "Propriedades relacionadas ao erro"
    Public ReadOnly Property ErroNumero() As Integer
        Get
            Return p_lErroNumero
        End Get
    End Property

    Public ReadOnly Property ErroDescricao() As String
        Get
            Return p_sErroDescricao
        End Get
    End Property


#End Region

#Region "Propriedades internas métodos internos"
    ''' <summary>
    ''' Created on first use and given this object's ProBtr20 instance rather than a new one. Its
    ''' errors come back through the OnErro event into ErroNumero and ErroDescricao.
    ''' </summary>
    Friend ReadOnly Property Complementos() As clsComplArq
        Get
            If (p_objComplementosArquivo Is Nothing) Then
                p_objComplementosArquivo = New clsComplArq
                p_objComplementosArquivo.ProBtr20 = p_objProBtr20
            End If
            Return p_objComplementosArquivo
        End Get
    End Property
#End Region

#Region "Propriedades do arquivo"
    Public ReadOnly Property Chave() As String
        Get
            Return p_sChave
        End Get
    End Property
    ''' <summary>
    ''' Chooses which key Ler passes to the component. MontarChave0 resets it to 0.
    ''' </summary>
    Public Property ChaveNumero() As Byte
        Get
            Return p_bChaveNumero
        End Get
        Set(ByVal Value As Byte)
            p_bChaveNumero = Value
        End Set
    End Property


    Public ReadOnly Property ArquivoExiste() As Boolean
        Get
            Return RetornaArquivoExiste()
        End Get
    End Property


    Public ReadOnly Property Arquivo() As String
        Get
            Return p_sArquivo
        End Get
    End Property

    Public Property Diretorio() As String
        Get
            Return p_sDiretorio
        End Get
        Set(ByVal Value As String)
            ' Setting Diretorio is the only way Arquivo gets a value. Until then Criar and Abrir
            ' fail with the "not informed" error.
            p_sDiretorio = Value
            Call MontarNomeArquivo()
        End Set
    End Property
#End Region

#Region "Campos"
    '+-----------------------------------------------------+
    '³   CAMPO      ³TAMANHO    ³INDICE   ³TIPO            ³
    '+---------------------------------------+-----+-----+²
    '³SiglaAplicativo                               60   0  ³
    '³SerieNumero                                   27   0  ³
    '³AcessoSistema(0)                              10   0  ³
    '³AcessoSistema(1)                              10   0  ³
    '³AcessoSistema(2)                              10   0  ³
    '³AcessoSistema(3)                              10   0  ³
    '³AcessoSistema(4)                              10   0  ³
    '³AcessoSistema(5)                              10   0  ³
    '³AcessoSistema(6)                              10   0  ³
    '³AcessoSistema(7)                              10   0  ³
    '³AcessoSistema(8)                              10   0  ³
    '³AcessoSistema(9)                              10   0  ³
    '³EstacaoPermitida0(0)                          3   0  ³
    '³EstacaoPermitida0(1)                          3   0  ³
    '³EstacaoPermitida0(2)                          3   0  ³
    '³EstacaoPermitida0(3)                          3   0  ³
    '³EstacaoPermitida0(4)                          3   0  ³
    '³EstacaoPermitida0(5)                          3   0  ³
    '³EstacaoPermitida0(6)                          3   0  ³
    '³EstacaoPermitida0(7)                          3   0  ³
    '³EstacaoPermitida0(8)                          3   0  ³
    '³EstacaoPermitida0(9)                          3   0  ³
    '³EstacaoPermitida1(0)                          3   0  ³
    '³EstacaoPermitida1(1)                          3   0  ³
    '³EstacaoPermitida1(2)                          3   0  ³
    '³EstacaoPermitida1(3)                          3   0  ³
    '³EstacaoPermitida1(4)                          3   0  ³
    '³EstacaoPermitida1(5)                          3   0  ³
    '³EstacaoPermitida1(6)                          3   0  ³
    '³EstacaoPermitida1(7)                          3   0  ³
    '³EstacaoPermitida1(8)                          3   0  ³
    '³EstacaoPermitida1(9)                          3   0  ³
    '³EstacaoPermitida2(0)                          3   0  ³
    '³EstacaoPermitida2(1)                          3   0  ³
    '³EstacaoPermitida2(2)                          3   0  ³
    '³EstacaoPermitida2(3)                          3   0  ³
    '³EstacaoPermitida2(4)                          3   0  ³
    '³EstacaoPermitida2(5)                          3   0  ³
    '³EstacaoPermitida2(6)                          3   0  ³
    '³EstacaoPermitida2(7)                          3   0  ³
    '³EstacaoPermitida2(8)                          3   0  ³
    '³EstacaoPermitida2(9)                          3   0  ³
    '³EstacaoPermitida3(0)                          3   0  ³
    '³EstacaoPermitida3(1)                          3   0  ³
    '³EstacaoPermitida3(2)                          3   0  ³
    '³EstacaoPermitida3(3)                          3   0  ³
    '³EstacaoPermitida3(4)                          3   0  ³
    '³EstacaoPermitida3(5)                          3   0  ³
    '³EstacaoPermitida3(6)                          3   0  ³
    '³EstacaoPermitida3(7)                          3   0  ³
    '³EstacaoPermitida3(8)                          3   0  ³
    '³EstacaoPermitida3(9)                          3   0  ³
    '³EstacaoPermitida4(0)                          3   0  ³
    '³EstacaoPermitida4(1)                          3   0  ³
    '³EstacaoPermitida4(2)                          3   0  ³
    '³EstacaoPermitida4(3)                          3   0  ³
    '³EstacaoPermitida4(4)                          3   0  ³
    '³EstacaoPermitida4(5)                          3   0  ³
    '³EstacaoPermitida4(6)                          3   0  ³
    '³EstacaoPermitida4(7)                          3   0  ³
    '³EstacaoPermitida4(8)                          3   0  ³
    '³EstacaoPermitida4(9)                          3   0  ³
    '³EstacaoPermitida5(0)                          3   0  ³
    '³EstacaoPermitida5(1)                          3   0  ³
    '³EstacaoPermitida5(2)                          3   0  ³
    '³EstacaoPermitida5(3)                          3   0  ³
    '³EstacaoPermitida5(4)                          3   0  ³
    '³EstacaoPermitida5(5)                          3   0  ³
    '³EstacaoPermitida5(6)                          3   0  ³
    '³EstacaoPermitida5(7)                          3   0  ³
    '³EstacaoPermitida5(8)                          3   0  ³
    '³EstacaoPermitida5(9)                          3   0  ³
    '³EstacaoPermitida6(0)                          3   0  ³
    '³EstacaoPermitida6(1)                          3   0  ³
    '³EstacaoPermitida6(2)                          3   0  ³
    '³EstacaoPermitida6(3)                          3   0  ³
    '³EstacaoPermitida6(4)                          3   0  ³
    '³EstacaoPermitida6(5)                          3   0  ³
    '³EstacaoPermitida6(6)                          3   0  ³
    '³EstacaoPermitida6(7)                          3   0  ³
    '³EstacaoPermitida6(8)                          3   0  ³
    '³EstacaoPermitida6(9)                          3   0  ³
    '³EstacaoPermitida7(0)                          3   0  ³
    '³EstacaoPermitida7(1)                          3   0  ³
    '³EstacaoPermitida7(2)                          3   0  ³
    '³EstacaoPermitida7(3)                          3   0  ³
    '³EstacaoPermitida7(4)                          3   0  ³
    '³EstacaoPermitida7(5)                          3   0  ³
    '³EstacaoPermitida7(6)                          3   0  ³
    '³EstacaoPermitida7(7)                          3   0  ³
    '³EstacaoPermitida7(8)                          3   0  ³
    '³EstacaoPermitida7(9)                          3   0  ³
    '³EstacaoPermitida8(0)                          3   0  ³
    '³EstacaoPermitida8(1)                          3   0  ³
    '³EstacaoPermitida8(2)                          3   0  ³
    '³EstacaoPermitida8(3)                          3   0  ³
    '³EstacaoPermitida8(4)                          3   0  ³
    '³EstacaoPermitida8(5)                          3   0  ³
    '³EstacaoPermitida8(6)                          3   0  ³
    '³EstacaoPermitida8(7)                          3   0  ³
    '³EstacaoPermitida8(8)                          3   0  ³
    '³EstacaoPermitida8(9)                          3   0  ³
    '³EstacaoPermitida9(0)                          3   0  ³
    '³EstacaoPermitida9(1)                          3   0  ³
    '³EstacaoPermitida9(2)                          3   0  ³
    '³EstacaoPermitida9(3)                          3   0  ³
    '³EstacaoPermitida9(4)                          3   0  ³
    '³EstacaoPermitida9(5)                          3   0  ³
    '³EstacaoPermitida9(6)                          3   0  ³
    '³EstacaoPermitida9(7)                          3   0  ³
    '³EstacaoPermitida9(8)                          3   0  ³
    '³EstacaoPermitida9(9)                          3   0  ³
    '³DataCompra                                    6   0  ³
    '³EstacaoRemota0(0)                             3   0  ³
    '³EstacaoRemota0(1)                             3   0  ³
    '³EstacaoRemota0(2)                             3   0  ³
    '³EstacaoRemota0(3)                             3   0  ³
    '³EstacaoRemota0(4)                             3   0  ³
    '³EstacaoRemota0(5)                             3   0  ³
    '³EstacaoRemota0(6)                             3   0  ³
    '³EstacaoRemota0(7)                             3   0  ³
    '³EstacaoRemota0(8)                             3   0  ³
    '³EstacaoRemota0(9)                             3   0  ³
    '³EstacaoRemota1(0)                             3   0  ³
    '³EstacaoRemota1(1)                             3   0  ³
    '³EstacaoRemota1(2)                             3   0  ³
    '³EstacaoRemota1(3)                             3   0  ³
    '³EstacaoRemota1(4)                             3   0  ³
    '³EstacaoRemota1(5)                             3   0  ³
    '³EstacaoRemota1(6)                             3   0  ³
    '³EstacaoRemota1(7)                             3   0  ³
    '³EstacaoRemota1(8)                             3   0  ³
    '³EstacaoRemota1(9)                             3   0  ³
    '³EstacaoRemota2(0)                             3   0  ³
    '³EstacaoRemota2(1)                             3   0  ³
    '³EstacaoRemota2(2)                             3   0  ³
    '³EstacaoRemota2(3)                             3   0  ³
    '³EstacaoRemota2(4)                             3   0  ³
    '³EstacaoRemota2(5)                             3   0  ³
    '³EstacaoRemota2(6)                             3   0  ³
    '³EstacaoRemota2(7)                             3   0  ³
    '³EstacaoRemota2(8)                             3   0  ³
    '³EstacaoRemota2(9)                             3   0  ³
    '³EstacaoRemota3(0)                             3   0  ³
    '³EstacaoRemota3(1)                             3   0  ³
    '³EstacaoRemota3(2)                             3   0  ³
    '³EstacaoRemota3(3)                             3   0  ³
    '³EstacaoRemota3(4)                             3   0  ³
    '³EstacaoRemota3(5)                             3   0  ³
    '³EstacaoRemota3(6)                             3   0  ³
    '³EstacaoRemota3(7)                             3   0  ³
    '³EstacaoRemota3(8)                             3   0  ³
    '³EstacaoRemota3(9)                             3   0  ³
    '³EstacaoRemota4(0)                             3   0  ³
    '³EstacaoRemota4(1)                             3   0  ³
    '³EstacaoRemota4(2)                             3   0  ³
    '³EstacaoRemota4(3)                             3   0  ³
    '³EstacaoRemota4(4)                             3   0  ³
    '³EstacaoRemota4(5)                             3   0  ³
    '³EstacaoRemota4(6)                             3   0  ³
    '³EstacaoRemota4(7)                             3   0  ³
    '³EstacaoRemota4(8)                             3   0  ³
    '³EstacaoRemota4(9)                             3   0  ³
    '³EstacaoRemota5(0)                             3   0  ³
    '³EstacaoRemota5(1)                             3   0  ³
    '³EstacaoRemota5(2)                             3   0  ³
    '³EstacaoRemota5(3)                             3   0  ³
    '³EstacaoRemota5(4)                             3   0  ³
    '³EstacaoRemota5(5)                             3   0  ³
    '³EstacaoRemota5(6)                             3   0  ³
    '³EstacaoRemota5(7)                             3   0  ³
    '³EstacaoRemota5(8)                             3   0  ³
    '³EstacaoRemota5(9)                             3   0  ³
    '³EstacaoRemota6(0)                             3   0  ³
    '³EstacaoRemota6(1)                             3   0  ³
    '³EstacaoRemota6(2)                             3   0  ³
    '³EstacaoRemota6(3)                             3   0  ³
    '³EstacaoRemota6(4)                             3   0  ³
    '³EstacaoRemota6(5)                             3   0  ³
    '³EstacaoRemota6(6)                             3   0  ³
    '³EstacaoRemota6(7)                             3   0  ³
    '³EstacaoRemota6(8)                             3   0  ³
    '³EstacaoRemota6(9)                             3   0  ³
    '³EstacaoRemota7(0)                             3   0  ³
    '³EstacaoRemota7(1)                             3   0  ³
    '³EstacaoRemota7(2)                             3   0  ³
    '³EstacaoRemota7(3)                             3   0  ³
    '³EstacaoRemota7(4)                             3   0  ³
    '³EstacaoRemota7(5)                             3   0  ³
    '³EstacaoRemota7(6)                             3   0  ³
    '³EstacaoRemota7(7)                             3   0  ³
    '³EstacaoRemota7(8)                             3   0  ³
    '³EstacaoRemota7(9)                             3   0  ³
    '³EstacaoRemota8(0)                             3   0  ³
    '³EstacaoRemota8(1)                             3   0  ³
    '³EstacaoRemota8(2)                             3   0  ³
    '³EstacaoRemota8(3)                             3   0  ³
    '³EstacaoRemota8(4)                             3   0  ³
    '³EstacaoRemota8(5)                             3   0  ³
    '³EstacaoRemota8(6)                             3   0  ³
    '³EstacaoRemota8(7)                             3   0  ³
    '³EstacaoRemota8(8)                             3   0  ³
    '³EstacaoRemota8(9)                             3   0  ³
    '³EstacaoRemota9(0)                             3   0  ³
    '³EstacaoRemota9(1)                             3   0  ³
    '³EstacaoRemota9(2)                             3   0  ³
    '³EstacaoRemota9(3)                             3   0  ³
    '³EstacaoRemota9(4)                             3   0  ³
    '³EstacaoRemota9(5)                             3   0  ³
    '³EstacaoRemota9(6)                             3   0  ³
    '³EstacaoRemota9(7)                             3   0  ³
    '³EstacaoRemota9(8)                             3   0  ³
    '³EstacaoRemota9(9)                             3   0  ³
    '³DataCancelamento(0)                           8   0  ³
    '³DataCancelamento(1)                           8   0  ³
    '³DataCancelamento(2)                           8   0  ³
    '³DataCancelamento(3)                           8   0  ³
    '³DataCancelamento(4)                           8   0  ³
    '³DataCancelamento(5)                           8   0  ³
    '³DataCancelamento(6)                           8   0  ³
    '³DataCancelamento(7)                           8   0  ³
    '³DataCancelamento(8)                           8   0  ³
    '³DataCancelamento(9)                           8   0  ³
    '³CheckSum                                      5   0  ³
    '+---------------------------------------+-----+-----+²

#Region "SiglaAplicativo"
    Public Property SiglaAplicativo() As String
        Get
            Return Mid(p_sBuffer, 1, 60)
        End Get
        Set(ByVal Value As String)
            ' The Mid statement never changes the string's length and copies at most Len(Value)
            ' characters. Blanking the slice first keeps a shorter new value from leaving the tail
            ' of the old one. A longer value is cut at 60 characters, so it cannot spill into
            ' SerieNumero.
            Mid(p_sBuffer, 1, 60) = Space(60)
            Mid(p_sBuffer, 1, 60) = Value
        End Set
    End Property
#End Region

#Region "SerieNumero"
    Public Property SerieNumero() As String
        Get
            Return Mid(p_sBuffer, 61, 27)
        End Get
        Set(ByVal Value As String)
            Mid(p_sBuffer, 61, 27) = Space(27)
            Mid(p_sBuffer, 61, 27) = Value
        End Set
    End Property
#End Region

#Region "AcessoSistema"
    ''' <summary>
    ''' As the Default property, obj(i) means AcessoSistema(i). Entry i starts at 88 + 10 * i, so
    ''' entry 0 covers characters 88 to 97 and entry 9 covers 178 to 187. An index outside 0 to 9
    ''' reads as spaces and is silently ignored on write.
    ''' </summary>
    Default Public Property AcessoSistema(ByVal v_iIndex As Short) As String
        Get
            AcessoSistema = Space(10)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                AcessoSistema = Mid(p_sBuffer, 88 + (10 * v_iIndex), 10)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 88 + (10 * v_iIndex), 10) = Space(10)
                Mid(p_sBuffer, 88 + (10 * v_iIndex), 10) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida0"
    ''' <summary>
    ''' Block 0 starts at 188 + 3 * i. The ten EstacaoPermitida blocks each take 30 characters, so
    ''' block n starts at 188 + 30 * n. For example, EstacaoPermitida3(4) covers characters 290 to
    ''' 292.
    ''' </summary>
    Public Property EstacaoPermitida0(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida0 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida0 = Mid(p_sBuffer, 188 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 188 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 188 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida1"
    Public Property EstacaoPermitida1(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida1 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida1 = Mid(p_sBuffer, 218 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 218 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 218 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida2"
    Public Property EstacaoPermitida2(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida2 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida2 = Mid(p_sBuffer, 248 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 248 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 248 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida3"
    Public Property EstacaoPermitida3(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida3 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida3 = Mid(p_sBuffer, 278 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 278 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 278 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida4"
    Public Property EstacaoPermitida4(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida4 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida4 = Mid(p_sBuffer, 308 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 308 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 308 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida5"
    Public Property EstacaoPermitida5(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida5 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida5 = Mid(p_sBuffer, 338 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 338 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 338 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida6"
    Public Property EstacaoPermitida6(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida6 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida6 = Mid(p_sBuffer, 368 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 368 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 368 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida7"
    Public Property EstacaoPermitida7(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida7 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida7 = Mid(p_sBuffer, 398 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 398 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 398 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida8"
    Public Property EstacaoPermitida8(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida8 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida8 = Mid(p_sBuffer, 428 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 428 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 428 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoPermitida9"
    Public Property EstacaoPermitida9(ByVal v_iIndex As Short) As String
        Get
            EstacaoPermitida9 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoPermitida9 = Mid(p_sBuffer, 458 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 458 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 458 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "DataCompra"
    ''' <summary>
    ''' Characters 488 to 493, right after the last EstacaoPermitida block. The stored form is
    ''' MMAAAA, as VerificarCamposDiversos expects.
    ''' </summary>
    Public Property DataCompra() As String
        Get
            Return Mid(p_sBuffer, 488, 6)
        End Get
        Set(ByVal Value As String)
            Mid(p_sBuffer, 488, 6) = Space(6)
            Mid(p_sBuffer, 488, 6) = Value
        End Set
    End Property
#End Region

#Region "EstacaoRemota0"
    ''' <summary>
    ''' The EstacaoRemota blocks start at 494, right after DataCompra, and also take 30 characters
    ''' each. EstacaoRemota9 ends at character 793.
    ''' </summary>
    Public Property EstacaoRemota0(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota0 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota0 = Mid(p_sBuffer, 494 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 494 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 494 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota1"
    Public Property EstacaoRemota1(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota1 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota1 = Mid(p_sBuffer, 524 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 524 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 524 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota2"
    Public Property EstacaoRemota2(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota2 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota2 = Mid(p_sBuffer, 554 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 554 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 554 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota3"
    Public Property EstacaoRemota3(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota3 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota3 = Mid(p_sBuffer, 584 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 584 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 584 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota4"
    Public Property EstacaoRemota4(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota4 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota4 = Mid(p_sBuffer, 614 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 614 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 614 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota5"
    Public Property EstacaoRemota5(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota5 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota5 = Mid(p_sBuffer, 644 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 644 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 644 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota6"
    Public Property EstacaoRemota6(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota6 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota6 = Mid(p_sBuffer, 674 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 674 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 674 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota7"
    Public Property EstacaoRemota7(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota7 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota7 = Mid(p_sBuffer, 704 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 704 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 704 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota8"
    Public Property EstacaoRemota8(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota8 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota8 = Mid(p_sBuffer, 734 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 734 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 734 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "EstacaoRemota9"
    Public Property EstacaoRemota9(ByVal v_iIndex As Short) As String
        Get
            EstacaoRemota9 = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                EstacaoRemota9 = Mid(p_sBuffer, 764 + (3 * v_iIndex), 3)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 764 + (3 * v_iIndex), 3) = Space(3)
                Mid(p_sBuffer, 764 + (3 * v_iIndex), 3) = Value
            End If
        End Set
    End Property
#End Region

#Region "DataCancelamento"
    ''' <summary>
    ''' Entry i covers 794 + 8 * i for 8 characters, so entry 9 covers characters 866 to 873. On
    ''' write, an index outside 0 to 9 is ignored.
    ''' </summary>
    Public Property DataCancelamento(ByVal v_iIndex As Short) As String
        Get
            DataCancelamento = Space(3)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                DataCancelamento = Mid(p_sBuffer, 794 + (8 * v_iIndex), 8)
            End If
        End Get
        Set(ByVal Value As String)
            If v_iIndex >= 0 And v_iIndex <= 9 Then
                Mid(p_sBuffer, 794 + (8 * v_iIndex), 8) = Space(8)
                Mid(p_sBuffer, 794 + (8 * v_iIndex), 8) = Value
            End If
        End Set
    End Property
#End Region

#Region "CheckSum"
    ''' <summary>
    ''' CheckSum covers characters 2040 to 2044 (2040 + 5 - 1), the last five of the 2044-character
    ''' record. No property here reads or writes characters 874 to 2039. AdicionarNovo fills them
    ''' with spaces, Ler keeps whatever the file returned, and Gravar writes them back unchanged.
    ''' </summary>
    Public Property CheckSum() As String
        Get
            Return Mid(p_sBuffer, 2040, 5)
        End Get
        Set(ByVal Value As String)
            Mid(p_sBuffer, 2040, 5) = Space(5)
            Mid(p_sBuffer, 2040, 5) = Value
        End Set
    End Property
#End Region

#End Region

#Region "Métodos privados"

    Private Sub MontarNomeArquivo()

        On Error GoTo MontarNomeArquivo_Erro

        ' The directory should be given without a trailing backslash, since one is always added.
        ' An empty Diretorio still yields the non-blank "\PROUSUB.BTR", which passes the blank
        ' checks in Criar and Abrir.
        p_sArquivo = p_sDiretorio & "\" & "PROUSUB.BTR"

        Exit Sub

MontarNomeArquivo_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Sub

#End Region

#Region "Métodos públicos"

    Public Function Criar() As Boolean

        On Error GoTo Criar_Erro

        ' The result is set to False before any step that can fail. The error path and the early
        ' exits then return False without setting it again.
        Criar = False

        'Chama método que prepara variáveis relacionadas ao erro propriamente dito
        Call LimparVariaveisErro()

        'Verifica se caminho/nome do arquivo foram informado     
        If Len(Trim(p_sArquivo)) = 0 Then
            ' Criar and Abrir use different numbers (100946 and 100947) for the same missing-path
            ' case, so callers can tell which routine failed.
            Call ConfigurarErro(100946, "Caminho e/ou nome do arquivo não informados.")
            Exit Function
        Else
            ' The record length 2044 matches the buffer size made by AdicionarNovo and the end of
            ' CheckSum. The "/1/60/" part of the key description lines up with SiglaAplicativo
            ' (position 1, 60 characters) and with the 60-character padding in MontarChave0.
            ' Change these together or the key no longer matches the field.
            Criar = p_objProBtr20.Criar(p_sArquivo, 2044, 4096, 1, "/1/60/MF/")
        End If

        Exit Function

Criar_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    Public Function Abrir(Optional ByVal v_eModoAbertura As valrotiaProBtr20.ProBtr20_ModoAberturaEnum = valrotiaProBtr20.ProBtr20_ModoAberturaEnum.enPBMA_Normal, Optional ByVal v_sNomeProprietario As String = "") As Boolean

        On Error GoTo Abrir_Erro

        Abrir = False

        'Chama método que prepara variáveis relacionadas ao erro propriamente dito
        Call LimparVariaveisErro()

        'Verifica se caminho/nome do arquivo foram informado     
        If Len(Trim(p_sArquivo)) = 0 Then
            Call ConfigurarErro(100947, "Caminho e/ou nome do arquivo não informados.")
            Exit Function
        Else
            'Verifica se o arquivo existe antes de tentar abrí-lo
            If System.IO.File.Exists(p_sArquivo) = False Then
                ' Checking first gives a specific error number (100948) naming the path, instead
                ' of whatever the component would report for a missing file.
                Call ConfigurarErro(100948, "O arquivo """ & p_sArquivo & """ não existe.")
                Exit Function
            Else
                'Passagens de parâmetros
                p_objProBtr20.ModoAbertura = v_eModoAbertura
                ' ModoAbertura and NomeProprietario are passed as component properties, so they
                ' must be set before Abrir is called. The owner name defaults to an empty string.
                p_objProBtr20.NomeProprietario = v_sNomeProprietario

                'Chama método de abertura
                Abrir = p_objProBtr20.Abrir(p_sArquivo)

            End If
        End If

        Exit Function

Abrir_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    Public Function Ler(ByVal v_eOperacao As valrotiaProBtr20.ProBtr20_OperacaoLeituraEnum) As Boolean

        On Error GoTo Ler_Erro

        Ler = False

        'Chama método que prepara variáveis relacionadas ao erro propriamente dito
        Call LimparVariaveisErro()

        'Registra que estará realizando alterações no registro
        p_blIncluindoRegistro = False

        'Passagem de parâmetros e chamada à função de leitura
        p_objProBtr20.Chave = p_sChave
        p_objProBtr20.NumeroChave = p_bChaveNumero
        ' Bytes never written in the file come back as null characters. Turning them into spaces
        ' lets the Trim-based blank checks in VerificarCampos treat those bytes as empty fields.
        If p_objProBtr20.Ler(v_eOperacao) = True Then
            'Carrega buffer com conteúdo retornado pelo componente (troca caracteres nulos por brancos)
            p_sBuffer = Replace(p_objProBtr20.Buffer, vbNullChar, " ")
            Ler = True
        Else
            ' After a failed read the previous record is dropped. Call AdicionarNovo or complete a
            ' successful Ler before using the field properties again. The flag was already set to
            ' False above, even when the read fails.
            p_sBuffer = Nothing
        End If

        Exit Function

Ler_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Starts a blank record of 2044 spaces and switches Gravar to insert mode. It does not clear
    ''' ErroNumero, and it leaves the current key untouched.
    ''' </summary>
    Public Sub AdicionarNovo()

        On Error GoTo AdicionarNovo_Erro

        'Registra que não estará realizando alterações apenas inserção de novo registro
        p_blIncluindoRegistro = True

        'Inicializa o buffer de dados
        p_sBuffer = Space(2044)

        Exit Sub

AdicionarNovo_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, so only one error is
    ''' reported per Gravar. The AcessoSistema entries are not checked.
    ''' </summary>
    Private Function VerificarCampos() As Boolean

        On Error GoTo VerificarCampos_Erro

        Dim iIndice As Byte

        VerificarCampos = False

        'Verifica demais campos diversos (que não são MULTI-Occur)
        If VerificarCamposDiversos() = False Then Exit Function

        'Verifica campos pertencentes às OCCUR: EstacaoPermitida0 a EstacaoPermitida4
        If VerificarCamposEstacaoPermitida0a4() = False Then Exit Function

        'Verifica campos pertencentes às OCCUR: EstacaoPermitida5 a EstacaoPermitida9
        If VerificarCamposEstacaoPermitida5a9() = False Then Exit Function

        'Verifica campos pertencentes às OCCUR: EstacaoRemota0 a EstacaoRemota4
        If VerificarCamposEstacaoRemota0a4() = False Then Exit Function

        'Verifica campos pertencentes às OCCUR: EstacaoRemota5 a EstacaoRemota9
        If VerificarCamposEstacaoRemota5a9() = False Then Exit Function

        'Verifica todos os campos pertencentes à OCCUR: DataCancelamento
        For iIndice = 0 To 9
            'Lógico
            If p_objProUtil20.Data.VerificarDataInvertida(DataCancelamento(iIndice), True) = False Then
                ' Each of the ten DataCancelamento entries must pass the date check in AAAAMMDD
                ' form. The message does not say which position failed.
                Call ConfigurarErro(101014, "Data incorreta no campo 'DataCancelamento()'. Formato: AAAAMMDD.")
                Exit Function
            End If
        Next iIndice

        VerificarCampos = True

        Exit Function

VerificarCampos_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    Private Function VerificarCamposDiversos() As Boolean

        On Error GoTo VerificarCamposDiversos_Erro

        VerificarCamposDiversos = False

        If Len(Trim(Me.SiglaAplicativo)) = 0 Then
            Call ConfigurarErro(100949, "O campo 'SiglaAplicativo' não pode estar em branco.")
            Exit Function

        End If

        ' SerieNumero must fill all 27 characters with no leading or trailing blanks, and must
        ' have dots at positions 7, 14 and 23. That gives groups of 6, 6, 8 and 4 characters, as
        ' in '000000.111111.22222222.3333'. Only the first failed rule is reported.
        If Len(Trim(Me.SerieNumero)) = 0 Then
            Call ConfigurarErro(100950, "O campo 'SerieNumero' não pode estar em branco.")
            Exit Function

        ElseIf Len(Trim(Me.SerieNumero)) <> 27 Then

            Call ConfigurarErro(100951, "O tamanho do campo 'SerieNumero' está incorreto. O campo deve conter 27 caracteres.")
            Exit Function

        ElseIf Mid(Me.SerieNumero, 7, 1) <> "." Or Mid(Me.SerieNumero, 14, 1) <> "." Or Mid(Me.SerieNumero, 23, 1) <> "." Then
            Call ConfigurarErro(100952, "O campo 'SerieNumero' está em um formato incorreto. O campo deve ser formatado desta forma: '000000.111111.22222222.3333'.")
            Exit Function


        End If



        'Se informado, 'DataCompra' é um campo data de 6 digitos no formato: 'MMAAAA'.
        If Len(Trim(Me.DataCompra)) > 0 Then


            If Len(Trim(Me.DataCompra)) <> 6 Then
                Call ConfigurarErro(100998, "O campo 'DataCompra' deve conter 6 digitos no formato MMAAAA.")
                Exit Function

            End If


            ' DataCompra is stored as MMAAAA, but the date check expects year first. Characters 3
            ' to 6 (year) are placed before characters 1 and 2 (month), and day "01" is added to
            ' form a full AAAAMMDD value.
            If p_objProUtil20.Data.VerificarDataInvertida(Mid(Me.DataCompra, 3, 4) & Mid(Me.DataCompra, 1, 2) & "01", True) = False Then
                Call ConfigurarErro(101003, "Data inválida no campo 'DataCompra'. O campo deve conter 6 digitos no formato MMAAAA.")
                Exit Function

            End If


        End If


        'Se informado, 'CheckSum' deve ter o tamanho de 5 caracteres.
        If Len(Trim(Me.CheckSum)) > 0 Then
            ' CheckSum is optional. If present it must fill all five characters with no edge
            ' blanks and pass IsNumeric. Only the format is checked here, not the value.
            If Len(Trim(Me.CheckSum)) <> 5 Then
                Call ConfigurarErro(101015, "O campo 'CheckSum' deve ter o tamanho de 5 caracteres.")
                Exit Function
            End If

            ''CheckSum' é um campo numérico.
            If Not IsNumeric(Me.CheckSum) Then
                Call ConfigurarErro(101016, "O campo 'CheckSum' deve ser numérico.")
                Exit Function
            End If

        End If

        VerificarCamposDiversos = True

        Exit Function

VerificarCamposDiversos_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Despite the "0a4" in the name, the loop covers positions 0 to 9 of each of the five arrays
    ''' EstacaoRemota0 to EstacaoRemota4. Blank entries are allowed. A non-blank entry must pass
    ''' IsNumeric, and each array has its own error number.
    ''' </summary>
    Private Function VerificarCamposEstacaoRemota0a4() As Boolean

        On Error GoTo VerificarCamposEstacaoRemota0a4_Erro

        Dim iIndice As Byte

        VerificarCamposEstacaoRemota0a4 = False

        'Verifica a ocorrência 0 a 4 do campo EstacaoRemota0()
        'Mensagem: "'EstacaoRemota0()' é um campo numérico".
        'Deve ser numérico.
        For iIndice = 0 To 9
            If Len(Trim(Me.EstacaoRemota0(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota0(iIndice)) Then
                    Call ConfigurarErro(101004, "O campo 'EstacaoRemota0()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 EstacaoRemota1()
            'Mensagem: "'EstacaoRemota1()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoRemota1(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota1(iIndice)) Then
                    Call ConfigurarErro(101005, "O campo 'EstacaoRemota1()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 EstacaoRemota2()
            'Mensagem: "'EstacaoRemota2()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoRemota2(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota2(iIndice)) Then
                    Call ConfigurarErro(101006, "O campo 'EstacaoRemota2()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 do campo EstacaoRemota3()
            'Mensagem: "'EstacaoRemota3()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoRemota3(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota3(iIndice)) Then
                    Call ConfigurarErro(101007, "O campo 'EstacaoRemota3()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 do campo EstacaoRemota4()
            'Mensagem: "'EstacaoRemota4()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoRemota4(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota4(iIndice)) Then
                    Call ConfigurarErro(101008, "O campo 'EstacaoRemota4()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If
        Next iIndice

        VerificarCamposEstacaoRemota0a4 = True

        Exit Function

VerificarCamposEstacaoRemota0a4_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Same rule as VerificarCamposEstacaoRemota0a4, applied to all ten positions of EstacaoRemota5
    ''' to EstacaoRemota9.
    ''' </summary>
    Private Function VerificarCamposEstacaoRemota5a9() As Boolean

        On Error GoTo VerificarCamposEstacaoRemota5a9_Erro

        Dim iIndice As Byte

        VerificarCamposEstacaoRemota5a9 = False

        'Verifica a ocorrência 5 a 9 do campo EstacaoRemota5()
        'Mensagem: "'EstacaoRemota5()' é um campo numérico".        
        For iIndice = 0 To 9
            If Len(Trim(Me.EstacaoRemota5(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota5(iIndice)) Then
                    Call ConfigurarErro(101009, "O campo 'EstacaoRemota5()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 5 a 9 do campo EstacaoRemota6()
            'Mensagem: "'EstacaoRemota6()' é um campo numérico".
            If Len(Trim(Me.EstacaoRemota6(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota6(iIndice)) Then
                    Call ConfigurarErro(101010, "O campo 'EstacaoRemota6()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 5 a 9 do campo EstacaoRemota7()
            'Mensagem: "'EstacaoRemota7()' é um campo numérico".            
            If Len(Trim(Me.EstacaoRemota7(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota7(iIndice)) Then
                    Call ConfigurarErro(101011, "O campo 'EstacaoRemota7()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 5 a 9 do campo EstacaoRemota8()
            'Mensagem: "'EstacaoRemota8()' é um campo numérico".
            If Len(Trim(Me.EstacaoRemota8(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota8(iIndice)) Then
                    Call ConfigurarErro(101012, "O campo 'EstacaoRemota8()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If


            'Verifica a ocorrência 5 a 9 do campo EstacaoRemota9()
            'Mensagem: "'EstacaoRemota9()' é um campo numérico".
            If Len(Trim(Me.EstacaoRemota9(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoRemota9(iIndice)) Then
                    Call ConfigurarErro(101013, "O campo 'EstacaoRemota9()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

        Next iIndice


        VerificarCamposEstacaoRemota5a9 = True

        Exit Function

VerificarCamposEstacaoRemota5a9_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Blank entries are allowed. A non-blank entry must pass IsNumeric. All ten positions of
    ''' EstacaoPermitida0 to EstacaoPermitida4 are checked, and the first failure is reported with
    ''' its position.
    ''' </summary>
    Private Function VerificarCamposEstacaoPermitida0a4() As Boolean

        On Error GoTo VerificarCamposEstacaoPermitida0a4_Erro

        Dim iIndice As Byte

        VerificarCamposEstacaoPermitida0a4 = False

        'Verifica a ocorrência 0 a 4 do campo EstacaoPermitida0()
        'Mensagem: "'EstacaoPermitida0()' é um campo numérico".
        'Deve ser numérico.
        For iIndice = 0 To 9
            If Len(Trim(Me.EstacaoPermitida0(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida0(iIndice)) Then
                    Call ConfigurarErro(100954, "O campo 'EstacaoPermitida0()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 EstacaoPermitida1()
            'Mensagem: "'EstacaoPermitida1()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoPermitida1(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida1(iIndice)) Then
                    Call ConfigurarErro(100983, "O campo 'EstacaoPermitida1()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 EstacaoPermitida2()
            'Mensagem: "'EstacaoPermitida2()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoPermitida2(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida2(iIndice)) Then
                    Call ConfigurarErro(100985, "O campo 'EstacaoPermitida2()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 do campo EstacaoPermitida3()
            'Mensagem: "'EstacaoPermitida3()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoPermitida3(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida3(iIndice)) Then
                    Call ConfigurarErro(100986, "O campo 'EstacaoPermitida3()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 0 a 4 do campo EstacaoPermitida4()
            'Mensagem: "'EstacaoPermitida4()' é um campo numérico".
            'Deve ser numérico.
            If Len(Trim(Me.EstacaoPermitida4(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida4(iIndice)) Then
                    Call ConfigurarErro(100987, "O campo 'EstacaoPermitida4()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If
        Next iIndice

        VerificarCamposEstacaoPermitida0a4 = True

        Exit Function

VerificarCamposEstacaoPermitida0a4_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Same rule as VerificarCamposEstacaoPermitida0a4, applied to all ten positions of
    ''' EstacaoPermitida5 to EstacaoPermitida9.
    ''' </summary>
    Private Function VerificarCamposEstacaoPermitida5a9() As Boolean

        On Error GoTo VerificarCamposEstacaoPermitida5a9_Erro

        Dim iIndice As Byte

        VerificarCamposEstacaoPermitida5a9 = False

        'Verifica a ocorrência 5 a 9 do campo EstacaoPermitida5()
        'Mensagem: "'EstacaoPermitida5()' é um campo numérico".
        'Deve ser numérico.
        For iIndice = 0 To 9
            If Len(Trim(Me.EstacaoPermitida5(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida5(iIndice)) Then
                    Call ConfigurarErro(100989, "O campo 'EstacaoPermitida5()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 5 a 9 do campo EstacaoPermitida6()
            'Mensagem: "'EstacaoPermitida6()' é um campo numérico".
            If Len(Trim(Me.EstacaoPermitida6(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida6(iIndice)) Then
                    Call ConfigurarErro(100991, "O campo 'EstacaoPermitida6()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 5 a 9 do campo EstacaoPermitida7()
            'Mensagem: "'EstacaoPermitida7()' é um campo numérico".            
            If Len(Trim(Me.EstacaoPermitida7(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida7(iIndice)) Then
                    Call ConfigurarErro(100992, "O campo 'EstacaoPermitida7()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If

            'Verifica a ocorrência 5 a 9 do campo EstacaoPermitida8()
            'Mensagem: "'EstacaoPermitida8()' é um campo numérico".
            If Len(Trim(Me.EstacaoPermitida8(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida8(iIndice)) Then
                    Call ConfigurarErro(100994, "O campo 'EstacaoPermitida8()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If


            'Verifica a ocorrência 5 a 9 do campo EstacaoPermitida9()
            'Mensagem: "'EstacaoPermitida9()' é um campo numérico".
            If Len(Trim(Me.EstacaoPermitida9(iIndice))) > 0 Then
                If Not IsNumeric(Me.EstacaoPermitida9(iIndice)) Then
                    Call ConfigurarErro(100995, "O campo 'EstacaoPermitida9()' está incorreto na posição " & CStr(iIndice) & "'. O campo deve ser numérico.")
                    Exit Function
                End If
            End If
        Next iIndice

        VerificarCamposEstacaoPermitida5a9 = True

        Exit Function

VerificarCamposEstacaoPermitida5a9_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Validation runs before the buffer is handed to the component, so a record that fails the
    ''' checks never reaches the file.
    ''' </summary>
    Public Function Gravar() As Boolean

        On Error GoTo Gravar_Erro

        Gravar = False

        'Prepara para tratamento de erro
        Call LimparVariaveisErro()

        'Verificar campos do arquivo
        If VerificarCampos() = False Then Exit Function

        'Passagem de parâmetros e chamada à função de inclusão/alteração de registro
        p_objProBtr20.Buffer = p_sBuffer
        ' AdicionarNovo sets the flag to True and Ler sets it to False, so Gravar inserts a new
        ' record or updates the last record read. The flag is not reset here, so the mode holds
        ' until the next AdicionarNovo or Ler.
        If p_blIncluindoRegistro = True Then
            Gravar = p_objProBtr20.Inserir
        Else
            Gravar = p_objProBtr20.Alterar
        End If

        Exit Function

Gravar_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' No key is passed, so the component deletes whatever record it currently holds. Normally that
    ''' is the record from the last successful Ler.
    ''' </summary>
    Public Function Excluir() As Boolean

        On Error GoTo Excluir_Erro

        'Prepara para tratamento de erro
        Call LimparVariaveisErro()

        'Chama função para exclusão de registro
        Excluir = p_objProBtr20.Excluir()

        Exit Function

Excluir_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Closing does not clear the buffer or the insert/update flag. Field values stay readable
    ''' after the file is closed.
    ''' </summary>
    Public Function Fechar() As Boolean

        On Error GoTo Fechar_Erro

        'Prepara para tratamento de erro
        Call LimparVariaveisErro()

        'Chama função que fecha o arquivo
        Fechar = p_objProBtr20.Fechar

        Exit Function

Fechar_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

    Public Sub MontarChave0(ByVal v_sSiglaAplicativo As String)

        On Error GoTo MontarChave0_Erro

        ' Pads the key with spaces to exactly 60 characters, or cuts it at 60, to match the key
        ' width. For example, "ABC" becomes "ABC" followed by 57 spaces. The parameter is ByVal,
        ' so the caller's string is not changed.
        v_sSiglaAplicativo = Left(v_sSiglaAplicativo & Space(60), 60)
        p_sChave = v_sSiglaAplicativo
        ' Key 0 is the SiglaAplicativo key, so MontarChave0 always resets any key number chosen
        ' earlier through ChaveNumero.
        p_bChaveNumero = 0

        Exit Sub

MontarChave0_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Sub

#End Region

#Region "Métodos internos"

#Region "Responsáveis pela interação com o componente ProBtr20"
    Private Sub LimparVariaveisErro()

        On Error GoTo LimparVariaveisErro_Erro

        'Inicializa variáveis relacionadas com erro
        p_sErroDescricao = ""
        ' Every public file operation starts here, so ErroNumero reflects only the latest call.
        ' Zero means no error.
        p_lErroNumero = 0     'OK = 0

        Exit Sub

LimparVariaveisErro_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Sub

    ''' <summary>
    ''' This also clears ErroNumero and ErroDescricao, so reading ArquivoExiste wipes any error left
    ''' by an earlier call. It goes through ProUtil20, while Abrir uses System.IO.File.Exists.
    ''' </summary>
    Private Function RetornaArquivoExiste() As Boolean

        On Error GoTo RetornaArquivoExiste_Erro

        'Prepara para tratamento de erro
        Call LimparVariaveisErro()

        'Chama função que verifica se arquivo existe ou não
        RetornaArquivoExiste = p_objProUtil20.Arquivos.ArquivoExiste(p_sArquivo)

        Exit Function

RetornaArquivoExiste_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Function

#End Region

#Region "Responsável pelas atuais configurações de erro"
    Private Sub ConfigurarErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String)

        On Error GoTo ConfigurarErro_Erro

        p_lErroNumero = v_lNumero
        p_sErroDescricao = v_sDescricao

        Exit Sub

ConfigurarErro_Erro:
        ' This handler stores Err directly instead of calling ConfigurarErro again, so a failure
        ' inside this routine cannot loop back into itself.
        p_sErroDescricao = Err.Description
        p_lErroNumero = Err.Number
    End Sub
#End Region

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Passes errors raised by the Complementos object into this class's ErroNumero and
    ''' ErroDescricao, so callers have a single place to check.
    ''' </summary>
    Private Sub p_objComplementosArquivo_OnErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String) Handles p_objComplementosArquivo.OnErro

        On Error GoTo p_objComplementosArquivo_OnErro_Erro

        Call ConfigurarErro(v_lNumero, v_sDescricao)

        Exit Sub

p_objComplementosArquivo_OnErro_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Sub

    Private Sub p_objProBtr20_OnErro(ByVal v_lNumero As Integer, ByVal v_sDescricao As String) Handles p_objProBtr20.OnErro

        On Error GoTo p_objProBtr20_OnErro_Erro

        Call ConfigurarErro(v_lNumero, v_sDescricao)

        Exit Sub

p_objProBtr20_OnErro_Erro:
        Call ConfigurarErro(Err.Number, Err.Description)
    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ' OBSERVAÇÃO: o código a seguir é fornecido para implementar adequadamente o padrão Descartável.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing argument is not checked, so everything is released on every first call.
        ' Fechar is called even if the file was never opened. A second call does nothing, because
        ' disposedValue is already True.
        If Not Me.disposedValue Then
            'descartar o estado gerenciado (objetos gerenciados).
            p_objProBtr20.Fechar()
            p_objProBtr20 = Nothing
            p_objComplementosArquivo = Nothing
            p_objProUtil20 = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' Sub Dispose() adicionado por Visual Basic para implementar corretamente o padrão Descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

End Namespace
