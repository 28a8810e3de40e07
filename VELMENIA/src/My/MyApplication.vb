' Handles application lifecycle events. On startup it rotates the trace log, keeping one previous
' copy, and directs Trace output to Log/GPU.Log. It then creates or empties the Req and Resp
' exchange folders. Shutdown and unhandled exceptions are logged, and a second launch is handled
' by the running instance.
Imports System.IO
Namespace My
    Partial Friend Class MyApplication
        Private Sub MyApplication_Shutdown(sender As System.Object, e As System.EventArgs) Handles Me.Shutdown
            Trace.WriteLine("Encerrando " & Now.ToString("dd/MM/yyyy HH:mm:ss"))
        End Sub

        Private Sub MyApplication_Startup(sender As System.Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            Dim dirLog As New DirectoryInfo("Log")
            If Not dirLog.Exists Then dirLog.Create()
            ' The old backup is deleted first, because MoveTo fails when the destination file
            ' already exists.
            Dim fiOLDLOG As New FileInfo("Log/GPU_Old.Log")
            If fiOLDLOG.Exists Then fiOLDLOG.Delete()
            Dim fiLOG As New FileInfo("Log/GPU.Log")
            If fiLOG.Exists Then fiLOG.MoveTo("Log/GPU_Old.Log")
            Dim tlogGPU As New System.Diagnostics.TextWriterTraceListener("Log/GPU.Log")
            System.Diagnostics.Trace.Listeners.Add(tlogGPU)
            ' AutoFlush writes each trace line straight to the file, so the log survives an abrupt
            ' exit.
            Trace.AutoFlush = True
            Trace.WriteLine("Iniciando " & Now.ToString("dd/MM/yyyy HH:mm:ss"))

            ' Relative paths resolve against the process's current working directory.
            Dim di As New DirectoryInfo(".\Req")
            If Not di.Exists Then
                di.Create()
            Else
                ' Emptying the folder at startup keeps files left by a previous run from being
                ' read as new requests or answers.
                LimpaDiretorio(di)
            End If
            Dim diR As New DirectoryInfo(".\Resp")
            If Not diR.Exists Then
                diR.Create()
            Else
                LimpaDiretorio(diR)
            End If

        End Sub
        ''' <summary>
        ''' Deletes only files carrying neither the System nor the ReadOnly attribute. Subfolders
        ''' are untouched because GetFiles lists files only.
        ''' </summary>
        Private Sub LimpaDiretorio(ByVal dirInf As DirectoryInfo)
            For Each fi As FileInfo In dirInf.GetFiles()
                If (fi.Attributes And FileAttributes.Directory) = 0 _
                     And (fi.Attributes And FileAttributes.System) = 0 _
                     And (fi.Attributes And FileAttributes.ReadOnly) = 0 Then
                    fi.Delete()
                End If
            Next
        End Sub


        ''' <summary>
        ''' Runs in the already-running instance when another launch is attempted. It shows a
        ''' message and closes this instance's main form if one exists.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(sender As System.Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            MsgBox("Programa GPU já estava iniciado ")
            If (My.Application.MainForm Is Nothing) = False Then
                My.Application.MainForm.Close()
            End If
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Trace.WriteLine("Abend " & Now.ToString("dd/MM/yyyy HH:mm:ss"))
            Trace.WriteLine(e.Exception.ToString)
            Trace.Flush()
            ' After the exception is logged and flushed, the application is ended.
            e.ExitApplication = True
        End Sub
    End Class
End Namespace
