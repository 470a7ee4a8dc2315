Namespace cWseCentralOnLine

    ''' <summary>
    ''' WCF client for the WFRWebService contract. Each operation forwards its arguments unchanged
    ''' to the ClientBase channel and returns the raw string reply. cNLicenciamentoOnLine creates
    ''' one per call inside a Using block and reads Endpoint.Address to choose between the test and
    ''' the regular credentials.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class WFRWebServiceClient
        Inherits System.ServiceModel.ClientBase(Of cWseCentralOnLine.WFRWebService)
        Implements cWseCentralOnLine.WFRWebService

        ''' <summary>
        ''' The parameterless constructor takes the binding and address from the application
        ''' configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        Public Function test() As String Implements cWseCentralOnLine.WFRWebService.test
            Return MyBase.Channel.test()
        End Function

        ''' <summary>
        ''' VerificarInternet calls this and accepts only the exact reply "1" as success.
        ''' </summary>
        Public Function callRuleWithoutParams(ByVal system As String, ByVal user As String, ByVal password As String, ByVal ruleName As String) As String Implements cWseCentralOnLine.WFRWebService.callRuleWithoutParams
            Return MyBase.Channel.callRuleWithoutParams(system, user, password, ruleName)
        End Function

        ''' <summary>
        ''' params arrive already encrypted by the caller, and the returned string is decrypted and
        ''' split by cNLicenciamentoOnLine.
        ''' </summary>
        Public Function callRule(ByVal system As String, ByVal user As String, ByVal password As String, ByVal ruleName As String, ByVal params() As String) As String Implements cWseCentralOnLine.WFRWebService.callRule
            Return MyBase.Channel.callRule(system, user, password, ruleName, params)
        End Function

    End Class

End Namespace
