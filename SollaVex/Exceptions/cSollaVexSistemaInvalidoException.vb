Namespace Exceptions
    ''' <summary>
    ''' Exception with error number 100202 for an invalid system acronym; its message joins the
    ''' application and system acronyms with a hyphen, so "A" and "B" appear as 'A-B'.
    ''' </summary>
    <Serializable()> _
    Public Class cSollaVexSistemaInvalidoException
        Inherits cSollaVexException

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100202
            End Get
        End Property

        Public Sub New(ByVal v_sAplicativoSigla As String, ByVal v_sSistemaSigla As String)
            MyBase.new("A sigla de sistema '" + v_sAplicativoSigla + "-" + v_sSistemaSigla + "' é inválida.")
        End Sub
    End Class
End Namespace
