Namespace Exceptions
    ''' <summary>
    ''' An error that the central licensing server (COL) answered with, under its own number.
    ''' </summary>
    <Serializable()> _
    Public Class cColException
        Inherits cSollaVexException

        Private p_iNumero As Integer

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return p_iNumero
            End Get
        End Property

        Public Sub New(ByVal v_iNumero As Integer, ByVal v_sDescricao As String, ByVal v_sDetalhe As String)
            MyBase.New("A central de licenciamento on-line retornou o erro " & v_iNumero & ": " & v_sDescricao, v_sDetalhe)
            p_iNumero = v_iNumero
        End Sub
    End Class
End Namespace
