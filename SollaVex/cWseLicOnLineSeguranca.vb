''' <summary>
''' Security of the calls to the central licensing server (COL): the parameters that identify the
''' client, and the encryption of what goes and comes back.
''' </summary>
Public Class cWseLicOnLineSeguranca

    ''' <summary>
    ''' Fills the parameters that come before the server key: the client code (0) and the entry
    ''' code (1).
    ''' </summary>
    Public Shared Sub ConfigurarParametrosSeguranca(ByRef r_asParametros() As String)
        r_asParametros(0) = Dados.cDClienteInfo.ObterCodigo()
        r_asParametros(1) = cWseLicServicosSeguranca.GerarAutenticacaoCodigoEntrada()
    End Sub

    ''' <summary>
    ''' Encrypts each parameter in base 64: the client code with the client key, since the key of
    ''' the others comes from it.
    ''' </summary>
    Public Shared Sub CriptografarParametros(ByRef r_asParametros() As String)
        Dim sChaveCriptografia As String = cWseLicServicosSeguranca.GerarChaveCriptografia()

        For i As Integer = 0 To r_asParametros.Length - 1
            If i = 0 Then
                r_asParametros(i) = cNCriptoSimetrica.Criptografar(r_asParametros(i), cWseLicServicosSeguranca.GerarChaveCriptografiaCliente(), True)
            Else
                r_asParametros(i) = cNCriptoSimetrica.Criptografar(r_asParametros(i), sChaveCriptografia, True)
            End If
        Next
    End Sub

    Public Shared Sub DescriptografarRetorno(ByRef r_sRetorno As String)
        r_sRetorno = cNCriptoSimetrica.Descriptografar(r_sRetorno, cWseLicServicosSeguranca.GerarChaveCriptografia(), True)
    End Sub

End Class
