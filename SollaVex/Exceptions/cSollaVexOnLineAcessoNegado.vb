Namespace Exceptions
    <Serializable()> _
    Public Class cSollaVexOnLineAcessoNegado
        Inherits cSollaVexException

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100209
            End Get
        End Property

        Public Sub New(ByVal v_sRetorno As String)
            ' The returned text is appended after the colon as given. No solution is passed, so
            ' Solucao stays an empty string.
            MyBase.New("O acesso à central de licenciamento on-line foi negado: " + v_sRetorno)
        End Sub
    End Class
End Namespace
