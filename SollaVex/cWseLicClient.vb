''' <summary>
''' WCF client for IWseLicServicos built from a binding and endpoint address passed in by the
''' caller, with no configuration lookup. Each of its three operations forwards its call to the
''' channel and returns the string reply unchanged.
''' </summary>
Public Class cWseLicClient
    Inherits System.ServiceModel.ClientBase(Of IWseLicServicos)
    Implements IWseLicServicos

    Public Sub New(ByVal v_oBinding As System.ServiceModel.Channels.Binding, ByVal v_oEndpointAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(v_oBinding, v_oEndpointAddress)
    End Sub

    Public Function Executar(ByVal v_asParametros() As String) As String Implements IWseLicServicos.Executar
        Return Channel.Executar(v_asParametros)
    End Function

    Public Function TestarServico() As String Implements IWseLicServicos.TestarServico
        Return Channel.TestarServico
    End Function

    Public Function TestarPervasiveBtrieve() As String Implements IWseLicServicos.TestarPervasiveBtrieve
        Return Channel.TestarPervasiveBtrieve
    End Function
End Class
