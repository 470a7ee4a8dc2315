Namespace Dados

    ''' <summary>
    ''' The root element is named principal. XmlSerializer builds the object through the default
    ''' public parameterless constructor and maps each property below to its named element.
    ''' </summary>
    <System.Xml.Serialization.XmlRootAttribute("principal", IsNullable:=False)> _
    Public Class cPLicParamXml
        Implements IPDadosXml

        Private _DiasUsoQtdRealData As Date
        Private _DiasUsoQtdRealValor As Integer
        Private _DiasUsoQtdEstimadaData As Date
        Private _DiasUsoQtdEstimadaValor As Integer
        Private _RenovacaoAutomaticaHora() As Date
        ''' <summary>
        ''' Created up front, so a new instance always has an error record to fill. On reading, it
        ''' is replaced only when licenciamento_ultimo_erro is present.
        ''' </summary>
        Private _UltimoErroLicenciamento As New cPLicParamXmlUltimoErroLicenciamento

        ''' <summary>
        ''' DataType date writes only the calendar date, so any time of day on the value is dropped
        ''' when saved; indicador_2_data follows the same rule.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("indicador_1_data", DataType:="date")> _
        Public Property DiasUsoQtdRealData() As Date
            Get
                Return Me._DiasUsoQtdRealData
            End Get
            Set(value As Date)
                Me._DiasUsoQtdRealData = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("indicador_1_valor", DataType:="int")> _
        Public Property DiasUsoQtdRealValor() As Integer
            Get
                Return Me._DiasUsoQtdRealValor
            End Get
            Set(value As Integer)
                Me._DiasUsoQtdRealValor = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("indicador_2_data", DataType:="date")> _
        Public Property DiasUsoQtdEstimadaData() As Date
            Get
                Return Me._DiasUsoQtdEstimadaData
            End Get
            Set(value As Date)
                Me._DiasUsoQtdEstimadaData = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("indicador_2_valor", DataType:="int")> _
        Public Property DiasUsoQtdEstimadaValor() As Integer
            Get
                Return Me._DiasUsoQtdEstimadaValor
            End Get
            Set(value As Integer)
                Me._DiasUsoQtdEstimadaValor = value
            End Set
        End Property

        ''' <summary>
        ''' Serialized as one renovacao_automatica element holding one hora item per entry, and
        ''' DataType time keeps only the time of day. The field starts as Nothing, so readers must
        ''' check it before iterating.
        ''' </summary>
        <System.Xml.Serialization.XmlArray("renovacao_automatica")> _
        <System.Xml.Serialization.XmlArrayItem("hora", DataType:="time")> _
        Public Property RenovacaoAutomaticaHora() As Date()
            Get
                Return Me._RenovacaoAutomaticaHora
            End Get
            Set(value As Date())
                Me._RenovacaoAutomaticaHora = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("licenciamento_ultimo_erro")> _
        Public Property UltimoErroLicenciamento() As cPLicParamXmlUltimoErroLicenciamento
            Get
                Return Me._UltimoErroLicenciamento
            End Get
            Set(value As cPLicParamXmlUltimoErroLicenciamento)
                Me._UltimoErroLicenciamento = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Record of the last licensing error, written inside licenciamento_ultimo_erro.
    ''' </summary>
    Public Class cPLicParamXmlUltimoErroLicenciamento

        Private _DataHora As Date
        Private _ExceptionNome As String
        Private _Numero As Integer
        Private _Mensagem As String
        Private _Solucao As String

        ''' <summary>
        ''' Unlike the date-only fields of cPLicParamXml, dateTime keeps both date and time.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("data_hora", DataType:="dateTime")> _
        Public Property DataHora() As Date
            Get
                Return Me._DataHora
            End Get
            Set(value As Date)
                Me._DataHora = value
            End Set
        End Property

        ''' <summary>
        ''' String properties left as Nothing are omitted from the written XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("exception_nome", DataType:="string")> _
        Public Property ExceptionNome() As String
            Get
                Return Me._ExceptionNome
            End Get
            Set(value As String)
                Me._ExceptionNome = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("numero", DataType:="int")> _
        Public Property Numero() As Integer
            Get
                Return Me._Numero
            End Get
            Set(value As Integer)
                Me._Numero = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("mensagem", DataType:="string")> _
        Public Property Mensagem() As String
            Get
                Return Me._Mensagem
            End Get
            Set(value As String)
                Me._Mensagem = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElement("solucao", DataType:="string")> _
        Public Property Solucao() As String
            Get
                Return Me._Solucao
            End Get
            Set(value As String)
                Me._Solucao = value
            End Set
        End Property

    End Class

    Public Class cDLicParamXml
        Inherits cDArquivoXml

        ''' <summary>
        ''' Single shared instance for the process, created on the first ObterInstancia call.
        ''' </summary>
        Private Shared p_oDLicParamXml As cDLicParamXml

        ''' <summary>
        ''' Every call reapplies the directory. ObterInstancia("D:\Lic") followed by
        ''' ObterInstancia() moves the file back to the default directory, because Nothing selects
        ''' cDDiretorios.ObterDirLicParamXml.
        ''' </summary>
        Public Shared Function ObterInstancia(Optional ByVal v_sDiretorio As String = Nothing) As cDLicParamXml
            If p_oDLicParamXml Is Nothing Then
                p_oDLicParamXml = New cDLicParamXml
            End If
            p_oDLicParamXml.DefinirDiretorio(v_sDiretorio)
            Return p_oDLicParamXml
        End Function

        ''' <summary>
        ''' Private, so instances come only from ObterInstancia.
        ''' </summary>
        Private Sub New()
        End Sub

        Protected Overrides Sub DefinirDiretorio(ByVal v_sDiretorio As String)
            If v_sDiretorio Is Nothing Then
                p_sDiretorio = cDDiretorios.ObterDirLicParamXml
            Else
                p_sDiretorio = v_sDiretorio
            End If
            ' The directory is joined with a backslash; for example, "C:\Dados" gives
            ' "C:\Dados\LICPARAM.XML".
            p_sArquivo = p_sDiretorio & "\LICPARAM.XML"
        End Sub

        ''' <summary>
        ''' Fixes the generic type, so callers pass only cPLicParamXml; the base handles locking,
        ''' encryption and the existence check.
        ''' </summary>
        Public Sub Gravar(ByVal v_oPLicParamXml As cPLicParamXml)
            MyBase.Gravar(v_oPLicParamXml)
        End Sub

        ''' <summary>
        ''' Throws if the file is missing or cannot be decrypted and parsed.
        ''' </summary>
        Public Function Ler() As cPLicParamXml
            Return MyBase.Ler(Of cPLicParamXml)()
        End Function

    End Class

End Namespace
