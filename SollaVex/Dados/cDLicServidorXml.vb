Namespace Dados

    ''' <summary>
    ''' The root element is principal, holding a single servidor element.
    ''' </summary>
    <System.Xml.Serialization.XmlRootAttribute("principal", IsNullable:=False)> _
    Public Class cPLicServidorXml
        Implements IPDadosXml

        Private _Servidor As String

        <System.Xml.Serialization.XmlElement("servidor", DataType:="string")> _
        Public Property Servidor() As String
            Get
                Return Me._Servidor
            End Get
            Set(value As String)
                Me._Servidor = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Follows the same singleton and path pattern as cDLicParamXml, but writes LICSERVIDOR.XML.
    ''' </summary>
    Public Class cDLicServidorXml
        Inherits cDArquivoXml

        Private Shared p_oDLicServidorXml As cDLicServidorXml

        ''' <summary>
        ''' Each call resets the directory, and passing nothing restores the default.
        ''' </summary>
        Public Shared Function ObterInstancia(Optional ByVal v_sDiretorio As String = Nothing) As cDLicServidorXml
            If p_oDLicServidorXml Is Nothing Then
                p_oDLicServidorXml = New cDLicServidorXml
            End If
            p_oDLicServidorXml.DefinirDiretorio(v_sDiretorio)
            Return p_oDLicServidorXml
        End Function

        Private Sub New()
        End Sub

        Protected Overrides Sub DefinirDiretorio(ByVal v_sDiretorio As String)
            If v_sDiretorio Is Nothing Then
                ' Shares the default directory with LICPARAM.XML, so both files sit side by side
                ' unless a directory is given.
                p_sDiretorio = cDDiretorios.ObterDirLicParamXml
            Else
                p_sDiretorio = v_sDiretorio
            End If
            p_sArquivo = p_sDiretorio & "\LICSERVIDOR.XML"
        End Sub

        Public Sub Gravar(ByVal v_oPLicServidorXml As cPLicServidorXml)
            MyBase.Gravar(v_oPLicServidorXml)
        End Sub

        ''' <summary>
        ''' Decrypts and parses LICSERVIDOR.XML, and throws if the file is missing.
        ''' </summary>
        Public Function Ler() As cPLicServidorXml
            Return MyBase.Ler(Of cPLicServidorXml)()
        End Function

    End Class

End Namespace
