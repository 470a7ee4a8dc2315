Namespace Exceptions
    ''' <summary>
    ''' An error that a COM component or record-file class reported through its error number and
    ''' description, under that number.
    ''' </summary>
    <Serializable()> _
    Public Class cBelvevikVb6Exception
        Inherits cSollaVexException

        Private p_iNumero As Integer

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return p_iNumero
            End Get
        End Property

        Public Sub New(ByVal v_iNumero As Integer, ByVal v_sDescricao As String, ByVal v_sRotina As String)
            MyBase.New("Erro " & v_iNumero & ": " & v_sDescricao & " (Rotina: " & v_sRotina & ")")
            p_iNumero = v_iNumero
        End Sub
    End Class
End Namespace
