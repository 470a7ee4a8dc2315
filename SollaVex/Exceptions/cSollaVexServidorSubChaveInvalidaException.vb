Namespace Exceptions
    <Serializable()> _
    Public Class cSollaVexServidorSubChaveInvalidaException
        Inherits cSollaVexException

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100203
            End Get
        End Property

        ''' <summary>
        ''' The constructor never sets this, so it stays False unless the code that throws sets it.
        ''' Executar does not send it back; its reply holds only 100203 and the message.
        ''' </summary>
        Public Property ClienteInvalido As Boolean

        Public Sub New()
            ' Both texts are fixed.
            MyBase.New("A sub-chave de licenciamento gravada neste servidor é inválida.", "Licencie o servidor novamente. Caso tenha ocorrido troca de hardware do servidor inicie o processo de recuperação da sub-chave conforme o procedimento descrito no manual.")
        End Sub
    End Class
End Namespace
