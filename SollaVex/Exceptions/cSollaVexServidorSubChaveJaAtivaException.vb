Namespace Exceptions
    ''' <summary>
    ''' Exception with error number 100201, built from a licensing sub-key; its message says this
    ''' server is already licensed with that sub-key, shown in upper case.
    ''' </summary>
    <Serializable()> _
    Public Class cSollaVexServidorSubChaveJaAtivaException
        Inherits cSollaVexException

        Public Overrides ReadOnly Property Numero As Integer
            Get
                Return 100201
            End Get
        End Property

        Public Sub New(ByVal v_sLicenciamentoChave As String)
            MyBase.New("Este servidor já está licenciado com a sub-chave de licenciamento '" + v_sLicenciamentoChave.ToUpper + "'.")
        End Sub
    End Class
End Namespace
