Namespace Exceptions
    ''' <summary>
    ''' Raised when a file cannot be created; besides naming the file, it passes cSollaVexException
    ''' a second text asking to check that the folder exists and is writable.
    ''' </summary>
    <Serializable()> _
    Public Class cSollaVexArquivoNaoCriadoException
        Inherits cSollaVexException

        ''' <summary>
        ''' Fixed at 100204 for every instance, whatever the file or folder.
        ''' </summary>
        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100204
            End Get
        End Property

        Public Sub New(ByVal v_sArquivo As String, ByVal v_sDiretorio As String)
            MyBase.New("Não foi possível criar o arquivo '" + v_sArquivo + "'.", "Verifique se o diretório '" + v_sDiretorio + "' existe e se o serviço tem permissão de gravação nele.")
        End Sub
    End Class
End Namespace
