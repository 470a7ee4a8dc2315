''' <summary>
''' Counts days of license use. It returns False when the parameter file is missing, when there is
''' no license, or when the estimated days of use are exceeded. Otherwise it raises the stored day
''' counter at most once per calendar day, records today's date, saves the file and returns True.
''' </summary>
Public Class cNLicenciamentoDiasUso

    ''' <summary>
    ''' Tenta apontar um dia de uso.
    ''' Retorna indicativo caso haja disponibilidade de licença
    ''' </summary>
    ''' <remarks></remarks>
    Public Function TentarContabilizar() As Boolean
        If Not Dados.cDLicParamXml.ObterInstancia.ArquivoExiste() Then : Return False : End If

        Dim l_eEstadoLicenca As LicencaEstadoEnum = cNLicenciamentoEstado.ObterInstancia.Obter
        If l_eEstadoLicenca = LicencaEstadoEnum.NaoLicenciado Or _
           l_eEstadoLicenca = LicencaEstadoEnum.Vencida_DiasUsoEstimadoExcedidos Then
            Return False
        Else
            Dim l_oLicParamXml As Dados.cPLicParamXml = Dados.cDLicParamXml.ObterInstancia.Ler()
            If l_oLicParamXml.DiasUsoQtdRealData = Today Then : Return True : End If
            l_oLicParamXml.DiasUsoQtdRealData = Today
            l_oLicParamXml.DiasUsoQtdRealValor += 1
            Dados.cDLicParamXml.ObterInstancia.Gravar(l_oLicParamXml)
            Return True
        End If
    End Function

End Class
