Imports System.Configuration

Namespace Dados
    ''' <summary>
    ''' The folders the service works in, from the settings of its configuration file.
    ''' </summary>
    Public Class cDDiretorios

        ''' <summary>
        ''' The products' folder (setting "DiretorioP"), where GAP\GAPCONF.BTR and PROUSUB.BTR are.
        ''' </summary>
        Public Shared Function ObterDirP() As String
            Return ConfigurationManager.AppSettings("DiretorioP")
        End Function

        ''' <summary>
        ''' The folder of LIC.XML: the products' folder.
        ''' </summary>
        Public Shared Function ObterDirLicXml() As String
            Return ObterDirP()
        End Function

        ''' <summary>
        ''' The folder of LICPARAM.XML and LICSERVIDOR.XML: the products' folder.
        ''' </summary>
        Public Shared Function ObterDirLicParamXml() As String
            Return ObterDirP()
        End Function

    End Class
End Namespace
