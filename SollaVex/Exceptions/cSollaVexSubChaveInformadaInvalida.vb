Namespace Exceptions
    ''' <summary>
    ''' Exception with error number 100205 for an invalid sub-key; it takes no arguments and passes
    ''' the base class a fixed message and a fixed hint about retyping or recovering the sub-key.
    ''' </summary>
    <Serializable()> _
    Public Class cSollaVexSubChaveInformadaInvalida
        Inherits cSollaVexException

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100205
            End Get
        End Property

        Public Sub New()
            MyBase.New("A sub-chave de licenciamento informada é inválida.", "Verifique se a sub-chave foi informada corretamente. Caso tenha ocorrido troca de hardware do servidor inicie o processo de recuperação da sub-chave conforme o procedimento descrito no manual.")
        End Sub
    End Class
End Namespace
