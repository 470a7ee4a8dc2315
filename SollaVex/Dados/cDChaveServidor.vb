Imports System.Net.NetworkInformation

Namespace Dados
    Public Class cDChaveServidor

        ''' <summary>
        ''' Returns this server's key: a hash of its hardware identity (the physical addresses of its
        ''' network interfaces, or the machine name where none has one) in upper-case groups of four
        ''' characters joined by "-".
        ''' </summary>
        Public Shared Function Obter() As String
            Dim asEnderecos As New List(Of String)
            For Each oInterface As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                Dim sEndereco As String = oInterface.GetPhysicalAddress().ToString()
                If sEndereco.Trim("0"c).Length > 0 Then
                    asEnderecos.Add(sEndereco)
                End If
            Next
            asEnderecos.Sort(StringComparer.Ordinal)
            If asEnderecos.Count = 0 Then
                asEnderecos.Add(Environment.MachineName)
            End If

            Dim sHash As String = cHash.CalcularMd5(String.Join(";", asEnderecos.Distinct())).ToUpper
            Dim asGrupos As New List(Of String)
            For iPosicao As Integer = 0 To sHash.Length - 1 Step 4
                asGrupos.Add(sHash.Substring(iPosicao, 4))
            Next
            Return String.Join("-", asGrupos)
        End Function

    End Class
End Namespace
