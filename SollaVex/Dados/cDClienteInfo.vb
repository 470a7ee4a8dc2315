Namespace Dados
    Public Class cDClienteInfo

        ''' <summary>
        ''' Returns the client's code: the first group of the SerieNumero of the first record of
        ''' PROUSUB.BTR in the products' folder.
        ''' </summary>
        Public Shared Function ObterCodigo() As String
            Using oProUsuB As New Btrieve.clsProUsuB
                oProUsuB.Diretorio = cDDiretorios.ObterDirP
                If Not oProUsuB.Abrir() OrElse Not oProUsuB.Ler(valrotiaProBtr20.ProBtr20_OperacaoLeituraEnum.enPBOP_Primeiro) Then
                    Throw New Exceptions.cBelvevikVb6Exception(oProUsuB.ErroNumero, "Falha ao ler o código do cliente em '" & oProUsuB.Arquivo & "': " & oProUsuB.ErroDescricao, "ObterCodigo")
                End If
                Return oProUsuB.SerieNumero.Split("."c)(0)
            End Using
        End Function

    End Class
End Namespace
