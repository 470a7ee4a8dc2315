Namespace Dados
    ''' <summary>
    ''' The contents of one of the licensing XML files that cDArquivoXml writes and reads.
    ''' </summary>
    Public Interface IPDadosXml
    End Interface
End Namespace
