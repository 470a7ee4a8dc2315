' Wraps a clsProBtr20 instance from valrotiaProBtr20, which the caller assigns through the
' write-only ProBtr20 property before using any other member. The read-only properties delegate to
' private Retornar functions. These functions check that the instance exists, read the value, then
' inspect the wrapped object's Erro, turning any failure into an OnErro event plus a sentinel
' result. The transaction, index, owner and unlock methods forward directly to the wrapped object
' and return its Boolean. Each function traps its runtime errors and reports them through OnErro
' instead of throwing, so callers must handle that event to see failure details.
Imports System.Runtime.InteropServices.Marshal
Imports valrotiaProBtr20.ProBtr20_ModoBloqueioProprietarioEnum
Imports valrotiaProBtr20.ProBtr20_ModoTransacaoEnum

Public Class clsComplArq

#Region "Definições"

#Region "Interfaces Públicas"
    ' Eventos
    Public Event OnErro(ByVal v_lNumero As Long, ByVal v_sDescricao As String)
#End Region

#Region "Variáveis Locais"
    ' Objetos
    Private p_objProBtr20 As valrotiaProBtr20.clsProBtr20

#End Region

#End Region

#Region "Métodos/Propriedades Internos"

#Region "Propriedades"
    ' Objetos
    Public WriteOnly Property ProBtr20() As valrotiaProBtr20.clsProBtr20
        Set(ByVal Value As valrotiaProBtr20.clsProBtr20)
            ' Leaving this as Nothing makes VerificarInstancia return False, so the Retornar
            ' functions raise their 100082 to 100086 codes. Members that skip that check fail at
            ' the member access instead and report the runtime error through OnErro.
            p_objProBtr20 = Value
        End Set
    End Property

#End Region

#Region "Funções"

#Region "clsProBtr20"

#Region "Funções Públicas"

#Region "Retornar - ProBtr20"
    ''' <summary>
    ''' There is no instance check here. A missing instance raises a runtime error, which the
    ''' handler turns into an empty string plus OnErro.
    ''' </summary>
    Private Function RetornarVersaoBtrieve() As String
        On Error GoTo TrataErro

        RetornarVersaoBtrieve = Me.p_objProBtr20.VersaoBtrieve

        Exit Function

TrataErro:
        RetornarVersaoBtrieve = ""
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' A False result can mean either a closed file or a failed read. Only an OnErro event tells
    ''' the two apart.
    ''' </summary>
    Private Function VerificarArquivoAberto() As Boolean
        On Error GoTo TrataErro

        VerificarArquivoAberto = Me.p_objProBtr20.ArquivoAberto

        Exit Function

TrataErro:
        VerificarArquivoAberto = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Returns 0 when the instance is missing (code 100082), when the wrapped object reports an
    ''' error, or on a runtime error.
    ''' </summary>
    Private Function RetornarQuantidadeSegmentos(ByVal v_bNumeroChave As Byte) As Byte
        On Error GoTo TrataErro

        If Me.VerificarInstancia = True Then
            RetornarQuantidadeSegmentos = Me.p_objProBtr20.get_QuantidadeSegmentos(v_bNumeroChave)
            ' The wrapped object reports failures through its Erro member rather than by throwing,
            ' so Erro has to be inspected after every read.
            If Me.p_objProBtr20.Erro.Numero <> 0 Then
                RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
                RetornarQuantidadeSegmentos = 0
            End If
        Else
            RetornarQuantidadeSegmentos = 0
            RaiseEvent OnErro(100082, "Falta instância da ProBtr20")
        End If

        Exit Function

TrataErro:
        RetornarQuantidadeSegmentos = 0
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Uses -1 as the failure value, which no real key length can take. A missing instance raises
    ''' code 100083.
    ''' </summary>
    Private Function RetornarTamanhoChave(ByVal v_bNumeroChave As Byte) As Integer
        On Error GoTo TrataErro

        If Me.VerificarInstancia = True Then
            RetornarTamanhoChave = Me.p_objProBtr20.TamanhoChave(v_bNumeroChave)
            If Me.p_objProBtr20.Erro.Numero <> 0 Then
                RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
                RetornarTamanhoChave = -1
            End If
        Else
            RetornarTamanhoChave = -1
            RaiseEvent OnErro(100083, "Falta instância da ProBtr20")
        End If

        Exit Function

TrataErro:
        RetornarTamanhoChave = -1
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Returns 0 on any failure. A missing instance raises code 100084.
    ''' </summary>
    Private Function RetornarQuantidadeChaves() As Byte
        On Error GoTo TrataErro

        If Me.VerificarInstancia = True Then
            RetornarQuantidadeChaves = Me.p_objProBtr20.QuantidadeChaves
            If Me.p_objProBtr20.Erro.Numero <> 0 Then
                RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
                RetornarQuantidadeChaves = 0
            End If
        Else
            RetornarQuantidadeChaves = 0
            RaiseEvent OnErro(100084, "Falta instância da ProBtr20")
        End If

        Exit Function

TrataErro:
        RetornarQuantidadeChaves = 0
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Returns -1 on any failure. A missing instance raises code 100085.
    ''' </summary>
    Private Function RetornarQuantidadeDeRegistros() As Long
        On Error GoTo TrataErro

        If Me.VerificarInstancia = True Then
            RetornarQuantidadeDeRegistros = Me.p_objProBtr20.QuantidadeRegistros
            If Me.p_objProBtr20.Erro.Numero <> 0 Then
                RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
                RetornarQuantidadeDeRegistros = -1
            End If
        Else
            RetornarQuantidadeDeRegistros = -1
            RaiseEvent OnErro(100085, "Falta instância da ProBtr20")
        End If

        Exit Function

TrataErro:
        RetornarQuantidadeDeRegistros = -1
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Returns -1 on any failure. A missing instance raises code 100086.
    ''' </summary>
    Private Function RetornarTamanhoBuffer() As Integer
        On Error GoTo TrataErro

        If Me.VerificarInstancia = True Then
            RetornarTamanhoBuffer = Me.p_objProBtr20.TamanhoBuffer
            If Me.p_objProBtr20.Erro.Numero <> 0 Then
                RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
                RetornarTamanhoBuffer = -1
            End If
        Else
            RetornarTamanhoBuffer = -1
            RaiseEvent OnErro(100086, "Falta instância da ProBtr20")
        End If

        Exit Function

TrataErro:
        RetornarTamanhoBuffer = -1
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

#End Region

#End Region

#Region "Funções Privadas"

    Private Function VerificarInstancia() As Boolean
        On Error GoTo TrataErro

        If Me.p_objProBtr20 Is Nothing Then
            VerificarInstancia = False
        Else
            VerificarInstancia = True
        End If

        Exit Function

TrataErro:
        ' Nothing assigned to a Boolean becomes False, so the check still reports that no usable
        ' instance exists.
        VerificarInstancia = Nothing
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

#End Region

#End Region

#End Region

#End Region

#Region "Funções Públicas"
    ''' <summary>
    ''' Defaults to the normal transaction mode. When the wrapped call returns False, the wrapped
    ''' object's Erro number and description are passed on through OnErro.
    ''' </summary>
    Public Function IniciarTransacao(Optional ByVal v_enModoTransacao As valrotiaProBtr20.ProBtr20_ModoTransacaoEnum = valrotiaProBtr20.ProBtr20_ModoTransacaoEnum.enPBMT_Normal) As Boolean
        On Error GoTo TrataErro
        IniciarTransacao = False

        If Me.p_objProBtr20.IniciarTransacao(v_enModoTransacao) = True Then
            IniciarTransacao = True
        Else
            RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
        End If

        Exit Function

TrataErro:
        IniciarTransacao = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Unlike IniciarTransacao and FinalizarTransacao, a False result from the wrapped object
    ''' raises no event here. Only a runtime error raises OnErro, so callers must check the return
    ''' value.
    ''' </summary>
    Public Function AbortarTransacao() As Boolean
        On Error GoTo TrataErro

        AbortarTransacao = Me.p_objProBtr20.AbortarTransacao()

        Exit Function

TrataErro:
        AbortarTransacao = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Mirrors IniciarTransacao: a False result from the wrapped object is reported through OnErro
    ''' with its Erro details.
    ''' </summary>
    Public Function FinalizarTransacao() As Boolean
        On Error GoTo TrataErro
        FinalizarTransacao = False

        If Me.p_objProBtr20.FinalizarTransacao() = True Then
            FinalizarTransacao = True
        Else
            RaiseEvent OnErro(Me.p_objProBtr20.Erro.Numero, Me.p_objProBtr20.Erro.Descricao)
        End If

        Exit Function

TrataErro:
        FinalizarTransacao = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Passes the key number and the definition string through unchanged. Their format is whatever
    ''' clsProBtr20.CriarIndice expects.
    ''' </summary>
    Public Function CriarIndice(ByVal v_bChave As Byte, ByVal v_sDefinicaoChaves As String) As Boolean
        On Error GoTo TrataErro

        CriarIndice = Me.p_objProBtr20.CriarIndice(v_bChave, v_sDefinicaoChaves)

        Exit Function

TrataErro:
        CriarIndice = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    Public Function ExcluirIndice(ByVal v_bChave As Byte) As Boolean
        On Error GoTo TrataErro

        ExcluirIndice = Me.p_objProBtr20.ExcluirIndice(v_bChave)

        Exit Function

TrataErro:
        ExcluirIndice = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' When no mode is given, the owner is set with enPBMBP_NegaTodoAcesso_SemCriptografia.
    ''' </summary>
    Public Function DefinirProprietario(ByVal v_sNomeProprietario As String, Optional ByVal v_enModoBloqueio As valrotiaProBtr20.ProBtr20_ModoBloqueioProprietarioEnum = valrotiaProBtr20.ProBtr20_ModoBloqueioProprietarioEnum.enPBMBP_NegaTodoAcesso_SemCriptografia) As Boolean
        On Error GoTo TrataErro

        DefinirProprietario = Me.p_objProBtr20.DefinirProprietario(v_sNomeProprietario, v_enModoBloqueio)

        Exit Function

TrataErro:
        DefinirProprietario = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    Public Function RemoverProprietario() As Boolean
        On Error GoTo TrataErro

        RemoverProprietario = Me.p_objProBtr20.RemoverProprietario()

        Exit Function

TrataErro:
        RemoverProprietario = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function

    ''' <summary>
    ''' Like the other forwarding methods, a False result raises no event. Only a runtime error
    ''' raises OnErro.
    ''' </summary>
    Public Function Desbloquear() As Boolean
        On Error GoTo TrataErro

        Desbloquear = Me.p_objProBtr20.Desbloquear()

        Exit Function

TrataErro:
        Desbloquear = False
        RaiseEvent OnErro(Err.Number, Err.Description)
    End Function
#End Region

#Region "Propriedades"

#Region "clsProBtr20"

#Region "Públicas (get)"
    ''' <summary>
    ''' The Long result is narrowed to Integer. The -1 failure value passes through unchanged.
    ''' </summary>
    Public ReadOnly Property QuantidadeRegistros() As Integer
        Get
            QuantidadeRegistros = RetornarQuantidadeDeRegistros()
        End Get
    End Property

    ''' <summary>
    ''' The Integer result is narrowed to Short, keeping -1 as the failure value.
    ''' </summary>
    Public ReadOnly Property TamanhoBuffer() As Short
        Get
            TamanhoBuffer = RetornarTamanhoBuffer()
        End Get
    End Property

    Public ReadOnly Property QuantidadeChaves() As Byte
        Get
            QuantidadeChaves = RetornarQuantidadeChaves()
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, an expression such as obj(2) returns the length of key 2, or -1 on
    ''' failure.
    ''' </summary>
    Default Public ReadOnly Property TamanhoChave(ByVal v_bNumeroChave As Byte) As Short
        Get
            TamanhoChave = RetornarTamanhoChave(v_bNumeroChave)
        End Get
    End Property

    ''' <summary>
    ''' Reads the segment count of the given key number, or 0 on failure.
    ''' </summary>
    Public ReadOnly Property QuantidadeSegmentos(ByVal v_bNumeroChave As Byte) As Byte
        Get
            QuantidadeSegmentos = RetornarQuantidadeSegmentos(v_bNumeroChave)
        End Get
    End Property

    ''' <summary>
    ''' Goes through VerificarArquivoAberto, so a missing instance yields False plus an OnErro
    ''' event.
    ''' </summary>
    Public ReadOnly Property ArquivoAberto() As Boolean
        Get
            ArquivoAberto = VerificarArquivoAberto
        End Get
    End Property

    ''' <summary>
    ''' A missing instance or a failed read yields an empty string plus an OnErro event.
    ''' </summary>
    Public ReadOnly Property VersaoBtrieve() As String
        Get
            VersaoBtrieve = RetornarVersaoBtrieve()
        End Get
    End Property
#End Region

#End Region

#End Region

End Class
