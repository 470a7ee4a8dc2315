Namespace Exceptions
    ''' <summary>
    ''' Raised when the security code given at authentication is refused; it takes no arguments, so
    ''' the message never shows the code.
    ''' </summary>
    <Serializable()> _
    Public Class cSollaVexAutenticacaoSegurancaCodigoInvalidoException
        Inherits cSollaVexException

        ''' <summary>
        ''' Fixed at 100207 for every instance.
        ''' </summary>
        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100207
            End Get
        End Property

        Public Sub New()
            MyBase.New("O código de segurança informado na autenticação é inválido.")
        End Sub
    End Class
End Namespace
