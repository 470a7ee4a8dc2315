''' <summary>
''' Stores the server name in the license server XML: the overload with no argument uses the machine
''' name, and the name is uppercased. The existing file is read if present, otherwise a new record
''' is used; when the stored name already matches ignoring case nothing is written, otherwise the
''' record is saved and an information entry is logged.
''' </summary>
Public Class cNLicenciamentoServidor
    Public Sub DefinirServidor()
        DefinirServidor(My.Computer.Name)
    End Sub

    Public Sub DefinirServidor(ByVal v_sServidor As String)
        Dim oDLicServidorXml As Dados.cDLicServidorXml = Dados.cDLicServidorXml.ObterInstancia(Nothing)
        Dim oLicServidorXml As Dados.cPLicServidorXml
        If oDLicServidorXml.ArquivoExiste Then
            oLicServidorXml = oDLicServidorXml.Ler
        Else
            oLicServidorXml = New Dados.cPLicServidorXml
        End If

        v_sServidor = v_sServidor.ToUpper

        If Not oLicServidorXml.Servidor = Nothing Then
            If oLicServidorXml.Servidor.ToUpper.Equals(v_sServidor) Then
                Exit Sub
            End If
        End If

        oLicServidorXml.Servidor = v_sServidor
        oDLicServidorXml.Gravar(oLicServidorXml)
        cEventoLog.GravarInformacao("Parâmetro 'Servidor' atualizado automaticamente para: " & oLicServidorXml.Servidor)
    End Sub
End Class
