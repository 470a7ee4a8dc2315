Imports System.Globalization
Imports System.Reflection

Namespace Dados

    ''' <summary>
    ''' What a sub-key says of a licence.
    ''' </summary>
    Public Class cPLicencaInfo
        Public Property Tipo As LicencaTipoEnum
        Public Property VencimentoData As Date
        Public Property ToleranciaDiasQtd As Integer
    End Class

    Public Class cDLicencaInfo

        Private Shared p_oDLicencaInfo As cDLicencaInfo
        Private p_oPLicencaInfo As cPLicencaInfo

        Public Shared Function ObterInstancia() As cDLicencaInfo
            If p_oDLicencaInfo Is Nothing Then
                p_oDLicencaInfo = New cDLicencaInfo
            End If
            Return p_oDLicencaInfo
        End Function

        Private Sub New()
        End Sub

        Public Sub LimparCache()
            p_oPLicencaInfo = Nothing
        End Sub

        ''' <summary>
        ''' Returns this server's licence, from the sub-key in LIC.XML, and keeps it until LimparCache.
        ''' A sub-key that does not belong to this server's key is refused, and LIC.XML is deleted.
        ''' </summary>
        Public Function Obter() As cPLicencaInfo
            If p_oPLicencaInfo Is Nothing Then
                Dim oDLicXml As cDLicXml = cDLicXml.ObterInstancia
                Dim sSubChave As String = oDLicXml.Ler().SubChave

                If Not New cNLicenciamentoSubChave().Validar(cDChaveServidor.Obter(), sSubChave) Then
                    Try
                        IO.File.Delete(oDLicXml.Arquivo)
                    Catch ex As Exception
                        cEventoLog.GravarErro("Apagando a sub-chave inválida do servidor", ex)
                    End Try
                    Throw New Exceptions.cSollaVexServidorSubChaveInvalidaException()
                End If

                p_oPLicencaInfo = Obter(sSubChave)
            End If
            Return p_oPLicencaInfo
        End Function

        ''' <summary>
        ''' Reads the parts of a sub-key: the type letter, the due date (AAAAMMDD) and the days of
        ''' tolerance.
        ''' </summary>
        Public Function Obter(ByVal v_sSubChave As String) As cPLicencaInfo
            Dim asPartes() As String = v_sSubChave.Split("."c)
            Dim oPLicencaInfo As New cPLicencaInfo

            For Each oCampo As FieldInfo In GetType(LicencaTipoEnum).GetFields(BindingFlags.Public Or BindingFlags.Static)
                Dim oFlags As LicencaTipoFlags = CType(Attribute.GetCustomAttribute(oCampo, GetType(LicencaTipoFlags)), LicencaTipoFlags)
                If oFlags.Letra.ToString.Equals(asPartes(LicencaChaveInfoIndiceEnum.Tipo), StringComparison.OrdinalIgnoreCase) Then
                    oPLicencaInfo.Tipo = CType(oCampo.GetValue(Nothing), LicencaTipoEnum)
                End If
            Next
            oPLicencaInfo.VencimentoData = Date.ParseExact(asPartes(LicencaChaveInfoIndiceEnum.VencimentoData), "yyyyMMdd", CultureInfo.InvariantCulture)
            oPLicencaInfo.ToleranciaDiasQtd = Integer.Parse(asPartes(LicencaChaveInfoIndiceEnum.ToleranciaDiasQtd))

            Return oPLicencaInfo
        End Function

    End Class
End Namespace
