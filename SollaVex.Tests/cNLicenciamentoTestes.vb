Imports System.IO
Imports SollaVex.Dados

''' <summary>
''' The licence check: the server key, the sub-key refusals and the state of the licence. No test
''' makes a sub-key that passes the check.
''' </summary>
Public Class cNLicenciamentoTestes

    ''' <summary>
    ''' Made-up sub-key shared by the refusal tests.
    ''' </summary>
    Private Const p_sSUB_CHAVE_INVENTADA As String = "0123-4567-89AB-CDEF.N.20301231.10.0"

    Public Sub New()
        ' Unlike the data tests, this writes the client record too.
        cAmbienteTeste.Preparar()
    End Sub

    <Fact>
    Public Sub ChaveServidor_EAMesmaACadaChamada()
        Dim sChave As String = cDChaveServidor.Obter()

        Assert.Equal(sChave, cDChaveServidor.Obter())
        ' The key is eight groups of four upper-case hex digits joined by dashes.
        Assert.Matches("^[0-9A-F]{4}(-[0-9A-F]{4}){7}$", sChave)
    End Sub

    <Fact>
    Public Sub Hash_DaOMesmoResultadoEmChamadasSimultaneas()
        ' The expected hashes are computed one by one before the parallel run. Equal arrays show
        ' that concurrent calls give the same results.
        Dim asEsperados() As String = Enumerable.Range(0, 400).Select(Function(i) cHash.CalcularMd5("entrada " & i)).ToArray
        Dim asObtidos(399) As String

        Threading.Tasks.Parallel.For(0, 400, Sub(i) asObtidos(i) = cHash.CalcularMd5("entrada " & i))

        Assert.Equal(asEsperados, asObtidos)
    End Sub

    <Fact>
    Public Sub LicenciarOffLine_RecusaSubChavesEGravaOUltimoErro()
        Dim oNLicenciamento As New cNLicenciamento
        ' Writing a default parameter file first gives LicenciarOffLine a place to record the last
        ' error.
        cDLicParamXml.ObterInstancia.Gravar(New cPLicParamXml)

        Dim ex As Exceptions.cSollaVexException = Assert.Throws(Of Exceptions.cSollaVexSubChaveInformadaInvalida)(Sub() oNLicenciamento.LicenciarOffLine(p_sSUB_CHAVE_INVENTADA))
        Assert.Equal(100205, ex.Numero)
        Assert.Throws(Of Exceptions.cSollaVexSubChaveInformadaInvalida)(Sub() oNLicenciamento.LicenciarOffLine("0123-4567-89AB-CDEF.I.20301231.10.0"))

        With cDLicParamXml.ObterInstancia.Ler().UltimoErroLicenciamento
            Assert.Equal(100205, .Numero)
            Assert.Equal("cSollaVexSubChaveInformadaInvalida", .ExceptionNome)
            Assert.Equal(ex.Solucao, .Solucao)
        End With
    End Sub

    <Fact>
    Public Sub LicencaEstado_SubChaveGravadaQueNaoPassaNaVerificacaoEInvalidaEApagada()
        Assert.Equal(LicencaEstadoEnum.NaoLicenciado, cNLicenciamentoEstado.ObterInstancia.Obter())

        Dim oPLicXml As New cPLicXml(p_sSUB_CHAVE_INVENTADA)
        ' The real server key is used, so only the sub-key can make the check fail.
        oPLicXml.Chave = cDChaveServidor.Obter()
        cDLicXml.ObterInstancia.Gravar(oPLicXml)

        Assert.Equal(LicencaEstadoEnum.Invalida, cNLicenciamentoEstado.ObterInstancia.Obter())
        ' Obter deletes the licence file once it finds the licence invalid.
        Assert.False(File.Exists(cDLicXml.ObterInstancia.Arquivo))
    End Sub

End Class
