' Handles the application lifecycle: startup rotates the log and starts tracing, shutdown delivers
' the pending IntPos001 reply, and an unhandled exception is logged before exit.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Namespace My
Partial Friend Class MyApplication

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        ' The Log folder must exist before the trace listener opens a file inside it.
        Dim dirLog As New System.IO.DirectoryInfo("Log")
        If Not dirLog.Exists Then dirLog.Create()
        Dim arquivoLog As New System.IO.FileInfo(My.Comum.FnLogOld)
        ' The old log is deleted first so MoveTo has a free target, which keeps exactly one
        ' previous run's log.
        If arquivoLog.Exists Then arquivoLog.Delete()
        arquivoLog = New System.IO.FileInfo(My.Comum.FnLog)
        If arquivoLog.Exists Then arquivoLog.MoveTo(My.Comum.FnLogOld)
        ' Tracing starts after rotation, so the listener begins a fresh LanvoBex.Log.
        My.Comum.IniciaTrace()
        Trace.WriteLine("Iniciando " & Now.ToString("dd/MM/yyyy HH:mm:ss"))
    End Sub
    
    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

        If My.Comum.IntPos001ARetornar <> "" Then
            tefgp.DirResp.RetornaArquivoIntPos001(My.Comum.IntPos001ARetornar)
        End If
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        Trace.WriteLine("Abend " & Now.ToString("dd/MM/yyyy HH:mm:ss"))
        Trace.WriteLine(e.Exception.ToString())
        Trace.Flush()

        ' Ends the application once the exception has been logged.
        e.ExitApplication = True
    End Sub
End Class
End Namespace
