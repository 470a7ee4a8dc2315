Option Strict On
Option Explicit On

Namespace cWseCentralOnLine
    
    ''' <summary>
    ''' Generated client contract for a remote SOAP service. Besides a test call, it offers two
    ''' operations that pass a system, user, password and rule name. Callers reach the service
    ''' through a WCF client or channel configured under the ConfigurationName given here, and every
    ''' call returns a single string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://web.wfr", ConfigurationName:="cWseCentralOnLine.WFRWebService")>  _
    Public Interface WFRWebService
        
        ''' <summary>
        ''' Each operation uses RPC style with SOAP encoding and sends an empty SOAPAction. It
        ''' accepts a reply with any action because ReplyAction is the wildcard.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function test() As <System.ServiceModel.MessageParameterAttribute(Name:="testReturn")> String
        
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function callRuleWithoutParams(ByVal system As String, ByVal user As String, ByVal password As String, ByVal ruleName As String) As <System.ServiceModel.MessageParameterAttribute(Name:="callRuleWithoutParamsReturn")> String
        
        ''' <summary>
        ''' Same as callRuleWithoutParams, but also sends a string array as the params part. The
        ''' result comes back as the callRuleReturn string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(Style:=System.ServiceModel.OperationFormatStyle.Rpc, SupportFaults:=true, Use:=System.ServiceModel.OperationFormatUse.Encoded)>  _
        Function callRule(ByVal system As String, ByVal user As String, ByVal password As String, ByVal ruleName As String, ByVal params() As String) As <System.ServiceModel.MessageParameterAttribute(Name:="callRuleReturn")> String
    End Interface
    
End Namespace
