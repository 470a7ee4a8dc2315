Imports System.Management

''' <summary>
''' Checks a caller's client code and entry code, decrypts incoming values and produces the outgoing
''' code. All of these come from uppercase MD5 hashes of numbers built from today's date and, for
''' some of them, the numeric client code. Autenticar runs the client-code check before the
''' entry-code check. Descriptografar uses the client key for index 1 and the general key for every
''' other index. Because every key is derived from Today, both sides must compute on the same
''' calendar day.
''' </summary>
Public Class cWseLicServicosSeguranca

    Public Shared Sub Autenticar(ByVal v_sAutenticacaoClienteCodigo As String, ByVal v_sAutenticacaoCodigoEntrada As String)
        ValidarClienteCodigo(v_sAutenticacaoClienteCodigo)
        ValidarAutenticacaoCodigoEntrada(v_sAutenticacaoCodigoEntrada)
    End Sub

    Public Shared Sub Descriptografar(ByRef r_asValores() As String)
        Dim i As Byte
        Dim sChaveCriptografiaCliente As String, sChaveCriptografia As String
        Dim bLim As Byte

        sChaveCriptografiaCliente = GerarChaveCriptografiaCliente()
        sChaveCriptografia = GerarChaveCriptografia()
        ' An empty array gives -1, and more than 256 entries exceed the Byte range, so CByte
        ' throws OverflowException in both cases. Decrypted values replace the originals in place.
        bLim = CByte(r_asValores.Length - 1)
        For i = 0 To bLim
            If i = 1 Then
                r_asValores(i) = cNCriptoSimetrica.Descriptografar(r_asValores(i), sChaveCriptografiaCliente, True)
            Else
                r_asValores(i) = cNCriptoSimetrica.Descriptografar(r_asValores(i), sChaveCriptografia, True)
            End If
        Next
    End Sub

    Private Shared Sub ValidarClienteCodigo(ByVal v_sClienteCodigo As String)
        If Not SollaVex.Dados.cDClienteInfo.ObterCodigo().Equals(v_sClienteCodigo) Then
            Throw New SollaVex.Exceptions.cSollaVexAutenticacaoClienteCodigoInvalidoException(SollaVex.Dados.cDClienteInfo.ObterCodigo(), v_sClienteCodigo)
        End If
    End Sub

    Private Shared Sub ValidarAutenticacaoCodigoEntrada(ByVal v_sAutenticacaoCodigoEntrada As String)
        ' The received code is uppercased before it is compared with the uppercase hash, so the
        ' case of hex letters does not matter.
        If Not GerarAutenticacaoCodigoEntrada().Equals(v_sAutenticacaoCodigoEntrada.ToUpper) Then
            Throw New SollaVex.Exceptions.cSollaVexAutenticacaoSegurancaCodigoInvalidoException
        End If
    End Sub

    Public Shared Function GerarAutenticacaoCodigoSaida() As String
        Dim sCodigoEmDecriptacao As String

        sCodigoEmDecriptacao = GerarChaveCriptografia() & GerarChaveCriptografiaCliente() & "%894A"
        Return cHash.CalcularMd5(sCodigoEmDecriptacao).ToUpper
    End Function

    Public Shared Function GerarAutenticacaoCodigoEntrada() As String
        Dim dHoje As Date = Today
        Dim iNumeroSequencial As Integer

        ' The client code must parse as a number. With code 123, year 2000, month 3 and day 15,
        ' this gives 246000 + 45 + 10999 = 257044 before hashing.
        iNumeroSequencial = CInt((CDbl(SollaVex.Dados.cDClienteInfo.ObterCodigo()) * Year(dHoje)) + (Month(dHoje) * Day(dHoje)) + 10999.0)
        Return cHash.CalcularMd5(iNumeroSequencial.ToString).ToUpper
    End Function

    Public Shared Function GerarChaveCriptografiaCliente() As String
        Dim dHoje As Date = Today
        Dim bExibirDadosCliente As Boolean
        Dim iNumeroSequencial As Integer

        bExibirDadosCliente = (Day(dHoje) Mod 2 = 0)
        ' Even days use the first formula and odd days the second, and Weekday counts Sunday as 1.
        iNumeroSequencial = If(bExibirDadosCliente, ((Day(dHoje) * Month(dHoje)) + (Year(dHoje) * Weekday(dHoje)) + 583977), ((Month(dHoje) * Weekday(dHoje)) + (Day(dHoje) * Year(dHoje)) + 230954))
        Return cHash.CalcularMd5(iNumeroSequencial.ToString).ToUpper
    End Function

    Public Shared Function GerarChaveCriptografia() As String
        Dim dHoje As Date = Today
        Dim iNumeroSequencial As Integer

        iNumeroSequencial = CInt((CDbl(SollaVex.Dados.cDClienteInfo.ObterCodigo()) * Day(dHoje)) + (Year(dHoje) * Month(dHoje)))
        Return cHash.CalcularMd5(iNumeroSequencial.ToString).ToUpper
    End Function

End Class
