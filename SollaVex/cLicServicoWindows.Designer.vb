<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cLicServicoWindows
    Inherits System.ServiceProcess.ServiceBase

    'O servidor de componentes substitui o Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' O ponto de entrada principal do processo
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' As outras classes de serviço executadas nesse processo podem ser adicionadas a essa matriz
        ' separando-as por vírgulas. Exemplo: New Service1, New MySecondNewService
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New cLicServicoWindows}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'cLicServicoWindows
        '
        Me.ServiceName = "Belvevik Licenciamento"

    End Sub
End Class
