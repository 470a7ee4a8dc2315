Namespace Exceptions
    <Serializable()> _
    Public Class cSollaVexInternetIndisponivelException
        Inherits cSollaVexException

        ''' <summary>
        ''' Executar puts 100208 before the separator in its reply, so the caller can tell this
        ''' failure from others; the solution text is not sent back.
        ''' </summary>
        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100208
            End Get
        End Property

        Public Sub New()
            ' It takes no arguments, so the message and the solution are always the same.
            MyBase.New("Não foi possível acessar a central de licenciamento on-line.", "Verifique a conexão deste servidor com a internet e as configurações de proxy.")
        End Sub
    End Class
End Namespace
