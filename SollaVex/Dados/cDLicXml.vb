Imports System.Xml.Serialization

Namespace Dados

    <XmlRoot("principal")> _
    Public Class cPLicXml
        Implements IPDadosXml

        Private _Chave, _SubChave As String

        <XmlElement("chave")> _
        Public Property Chave() As String
            Get
                Return Me._Chave
            End Get
            Set(value As String)
                Me._Chave = value
            End Set
        End Property

        <XmlElement("sub_chave")> _
        Public Property SubChave() As String
            Get
                Return Me._SubChave
            End Get
            Set(value As String)
                Me._SubChave = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor. It starts SubChave as an empty
        ''' string, so a new record writes an empty sub_chave element instead of omitting it, while
        ''' Chave stays Nothing and is left out.
        ''' </summary>
        Public Sub New()
            Me.SubChave = String.Empty
        End Sub

        ''' <summary>
        ''' Passing Nothing here leaves sub_chave out of the written XML.
        ''' </summary>
        Public Sub New(ByVal v_sSubChave As String)
            Me.SubChave = v_sSubChave
        End Sub


    End Class

    ''' <summary>
    ''' Singleton store for LIC.XML, following the same pattern as the other subclasses of
    ''' cDArquivoXml.
    ''' </summary>
    Public Class cDLicXml
        Inherits cDArquivoXml

        Private Shared p_oDLicXml As cDLicXml

        Public Shared Function ObterInstancia(Optional ByVal v_sDiretorio As String = Nothing) As cDLicXml
            If p_oDLicXml Is Nothing Then
                p_oDLicXml = New cDLicXml
            End If
            p_oDLicXml.DefinirDiretorio(v_sDiretorio)
            Return p_oDLicXml
        End Function

        Private Sub New()
        End Sub

        Protected Overrides Sub DefinirDiretorio(ByVal v_sDiretorio As String)
            If v_sDiretorio Is Nothing Then
                ' The default comes from a different directory lookup than the one used by
                ' LICPARAM.XML and LICSERVIDOR.XML.
                p_sDiretorio = cDDiretorios.ObterDirLicXml
            Else
                p_sDiretorio = v_sDiretorio
            End If
            p_sArquivo = p_sDiretorio & "\LIC.XML"
        End Sub

        Public Sub Gravar(ByVal v_oPLicXml As cPLicXml)
            MyBase.Gravar(v_oPLicXml)
        End Sub

        ''' <summary>
        ''' Throws if LIC.XML is missing or cannot be decrypted and parsed.
        ''' </summary>
        Public Function Ler() As cPLicXml
            Return MyBase.Ler(Of cPLicXml)()
        End Function

    End Class

End Namespace
