Imports System.Diagnostics

Public Class cEventoLog
    ''' <summary>
    ''' p_oLog exists only after Preparar has run. The Gravar methods must not be called before
    ''' that.
    ''' </summary>
    Private Const p_sSOURCE As String = "Belvevik Licenciamento"
    Private Const p_sLOG As String = "Belvevik Licenciamento Log"

    Private Shared p_oLog As EventLog

    Private Sub New()
    End Sub


    Public Shared Sub GravarInformacao(ByVal v_sMensagem As String)
        p_oLog.WriteEntry(v_sMensagem, EventLogEntryType.Information)
    End Sub

    Public Shared Sub GravarErro(ByVal v_sContextoDescricao As String, ByVal v_exException As Exception)
        ' The entry has the form context, then a colon and a new line, then the full exception
        ' text from ToString, including the stack trace.
        GravarErro(v_sContextoDescricao & ": " & vbNewLine & v_exException.ToString)
    End Sub

    Private Shared Sub GravarErro(ByVal v_sMensagem As String)
        p_oLog.WriteEntry(v_sMensagem, EventLogEntryType.Error)
    End Sub

    Public Shared Sub Preparar()
        ' Create the source, if it does not already exist.
        If Not EventLog.SourceExists(p_sSOURCE) Then
            EventLog.CreateEventSource(p_sSOURCE, p_sLOG)
        End If

        p_oLog = New EventLog
        p_oLog.Source = p_sSOURCE
        p_oLog.Log = p_sLOG

        ' Exceptions that reach no handler anywhere in the AppDomain are also written to this log
        ' as errors.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
    End Sub

    Private Shared Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        GravarErro(e.ExceptionObject.ToString)
    End Sub
End Class
