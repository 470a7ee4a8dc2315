Imports System.Configuration
Imports System.ServiceModel

''' <summary>
''' The service's endpoint: the host that answers IWseLicServicos, and the processes that Executar
''' runs.
''' </summary>
Public Class cWseLicServicos
    Implements IWseLicServicos

    Private Const p_sSEPARADOR As String = "«"

    Private Shared p_oHost As ServiceHost

    ''' <summary>
    ''' Records this server's name, then opens a new host at this server's endpoint.
    ''' </summary>
    Public Shared Sub AbrirHost()
        Dim oNLicenciamentoServidor As New cNLicenciamentoServidor
        oNLicenciamentoServidor.DefinirServidor()

        p_oHost = New ServiceHost(GetType(cWseLicServicos))
        p_oHost.AddServiceEndpoint(GetType(IWseLicServicos), New BasicHttpBinding, ObterEndpointMaquina(ObterServidorEPorta()))
        p_oHost.Open()
    End Sub

    Public Shared Sub FecharHost()
        If p_oHost IsNot Nothing Then
            p_oHost.Close()
            p_oHost = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the server named in LICSERVIDOR.XML and the service's port (setting "ServicoPorta"),
    ''' as "SERVIDOR:PORTA".
    ''' </summary>
    Public Shared Function ObterServidorEPorta() As String
        Return Dados.cDLicServidorXml.ObterInstancia.Ler().Servidor & ":" & ConfigurationManager.AppSettings("ServicoPorta")
    End Function

    Public Shared Function ObterEndpointMaquina(ByVal v_sServidorEPorta As String) As String
        Return "http://" & v_sServidorEPorta & "/SollaVex/cWseLicServicos"
    End Function

    ''' <summary>
    ''' Runs the process named in the first parameter, after the client code and the entry code of
    ''' the next two are authenticated; the process's own arguments follow them. Answers "0" (and
    ''' "«" with the process's value, where it gives one), or the error's number, "«" and its
    ''' message, encrypted in base 64.
    ''' </summary>
    Public Function Executar(ByVal v_asParametros() As String) As String Implements IWseLicServicos.Executar
        Dim sRetorno As String

        Try
            cWseLicServicosSeguranca.Descriptografar(v_asParametros)
            cWseLicServicosSeguranca.Autenticar(v_asParametros(1), v_asParametros(2))

            Dim oNLicenciamento As New cNLicenciamento
            sRetorno = "0"
            Select Case v_asParametros(0)
                Case "AtivarLicencaOnLine"
                    oNLicenciamento.LicenciarOnLine()
                Case "AtivarLicencaOffLine"
                    oNLicenciamento.LicenciarOffLine(v_asParametros(3))
                Case "TransferirLicencaOnLine"
                    oNLicenciamento.TransferirOnLine()
                Case "ObterLicencaEstado"
                    sRetorno &= p_sSEPARADOR & CInt(cNLicenciamentoEstado.ObterInstancia.Obter())
                Case Else
                    Throw New ArgumentException("O processo '" & v_asParametros(0) & "' é desconhecido.")
            End Select
        Catch ex As Exception
            cEventoLog.GravarErro("Executando o processo '" & v_asParametros(0) & "'", ex)
            If TypeOf ex Is Exceptions.cSollaVexException Then
                sRetorno = CType(ex, Exceptions.cSollaVexException).Numero & p_sSEPARADOR & ex.Message
            Else
                sRetorno = Runtime.InteropServices.Marshal.GetHRForException(ex) & p_sSEPARADOR & ex.Message
            End If
        End Try

        Return cNCriptoSimetrica.Criptografar(sRetorno, cWseLicServicosSeguranca.GerarChaveCriptografia(), True)
    End Function

    Public Function TestarServico() As String Implements IWseLicServicos.TestarServico
        Return cWseLicServicosSeguranca.GerarAutenticacaoCodigoSaida()
    End Function

    ''' <summary>
    ''' Opens PROUSUB.BTR in the products' folder and answers with the record manager's version, or
    ''' with the error that stopped it.
    ''' </summary>
    Public Function TestarPervasiveBtrieve() As String Implements IWseLicServicos.TestarPervasiveBtrieve
        Using oProUsuB As New Dados.Btrieve.clsProUsuB
            oProUsuB.Diretorio = Dados.cDDiretorios.ObterDirP
            If oProUsuB.Abrir() Then
                Return oProUsuB.Complementos.VersaoBtrieve
            End If
            Return oProUsuB.ErroNumero & p_sSEPARADOR & oProUsuB.ErroDescricao
        End Using
    End Function

End Class
