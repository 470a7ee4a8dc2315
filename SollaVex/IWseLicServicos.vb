Imports System.ServiceModel

''' <summary>
''' Service contract, serialized with XmlSerializer, exposing one general Executar operation over a
''' string array plus two test operations that return strings.
''' </summary>
<ServiceContract([Namespace]:="http://belvevik.com.br/sollavex")> _
<XmlSerializerFormat()> _
Public Interface IWseLicServicos
    <OperationContract()> _
    Function Executar(ByVal v_asParametros() As String) As String

    <OperationContract()> _
    Function TestarServico() As String

    <OperationContract()> _
    Function TestarPervasiveBtrieve() As String
End Interface
