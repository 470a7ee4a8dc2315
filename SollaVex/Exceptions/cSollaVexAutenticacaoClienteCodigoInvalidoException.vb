Namespace Exceptions
    ''' <summary>
    ''' Raised when the client code given at authentication differs from this server's code, with
    ''' both codes shown in the message.
    ''' </summary>
    <Serializable()> _
    Public Class cSollaVexAutenticacaoClienteCodigoInvalidoException
        Inherits cSollaVexException

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100206
            End Get
        End Property

        ''' <summary>
        ''' The expected code comes first and the given code second, the reverse of their order in
        ''' the message.
        ''' </summary>
        Public Sub New(ByVal v_sClienteCodigoEsperado As String, ByVal v_sClienteCodigoInformado As String)
            MyBase.New("O código de cliente informado '" + v_sClienteCodigoInformado + "' não corresponde ao código de cliente deste servidor '" + v_sClienteCodigoEsperado + "'.")
        End Sub
    End Class
End Namespace
