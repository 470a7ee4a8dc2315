Namespace Exceptions
    ''' <summary>
    ''' Base of the service's own exceptions: each one has its number and may carry a solution
    ''' that tells the user what to do.
    ''' </summary>
    <Serializable()> _
    Public MustInherit Class cSollaVexException
        Inherits Exception

        Private p_sSolucao As String = ""

        Public MustOverride ReadOnly Property Numero As Integer

        Public ReadOnly Property Solucao As String
            Get
                Return p_sSolucao
            End Get
        End Property

        Public Sub New(ByVal v_sMensagem As String)
            MyBase.New(v_sMensagem)
        End Sub

        Public Sub New(ByVal v_sMensagem As String, ByVal v_sSolucao As String)
            MyBase.New(v_sMensagem)
            p_sSolucao = v_sSolucao
        End Sub
    End Class
End Namespace
