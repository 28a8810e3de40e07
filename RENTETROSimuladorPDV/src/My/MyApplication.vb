' At startup, finds a folder that holds the GPU or LanvoBex program, starts that program with the
' folder as its working directory, and closes it again at shutdown. VerificaDiretorio sets the
' shared Comum.DirInfoRede on every call, and Startup reads it afterwards to build the launch
' path. The started process is kept in Comum.ProcessGPU so that Shutdown can reach it.
Imports System.IO

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The current directory is tried first, then two fixed folders, stopping at the first that
        ''' holds GPU.EXE or LanvoBex.exe.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim diretorio As String = "."
            If Not VerificaDiretorio(diretorio) Then
                diretorio = "C:\RENTETRO\VELMENIA\VELMENIA\bin\Debug"
                If Not VerificaDiretorio(diretorio) Then
                    diretorio = "C:\LANVOBEX"
                    If Not VerificaDiretorio(diretorio) Then
                        MsgBox("Aplicativo GPU.EXE não encontrado. Instale o aplicativo na mesma pasta do simulador", MsgBoxStyle.OkOnly)
                        ' VerificaDiretorio leaves DirInfoRede on the last folder tried even when
                        ' that folder fails, so it is cleared here; otherwise the launch block
                        ' below would still run.
                        Comum.DirInfoRede = Nothing
                    End If
                End If
            End If
            If Comum.DirInfoRede IsNot Nothing Then
                ' The names already start with "./", so for C:\LANVOBEX this gives
                ' C:\LANVOBEX/./GPU.EXE, which resolves to the file inside that folder.
                Dim caminho As String = Comum.DirInfoRede.FullName & "/" & Comum.NomeProgramaGPU
                Dim arquivo As New FileInfo(caminho)
                ' GPU.EXE wins when both exist; otherwise LanvoBex.exe, already confirmed by
                ' VerificaDiretorio.
                If Not arquivo.Exists Then caminho = Comum.DirInfoRede.FullName & "/" & Comum.NomeProgramaLanvoBex
                Dim infoProcesso As New ProcessStartInfo(caminho)
                infoProcesso.WorkingDirectory = Comum.DirInfoRede.FullName
                Comum.ProcessGPU = Process.Start(infoProcesso)
                Comum.ProcessGPU.WaitForInputIdle(1000)
            End If
        End Sub

        Private Function VerificaDiretorio(ByVal workingDirectory As String) As Boolean
            ' This is set before the checks, so a True result leaves DirInfoRede on the matching
            ' folder for Startup.
            Comum.DirInfoRede = New DirectoryInfo(workingDirectory)
            If Not Comum.DirInfoRede.Exists Then
                Return False
            Else
                Dim caminho As String = workingDirectory & "/" & Comum.NomeProgramaGPU
                Dim arquivo As New FileInfo(caminho)
                If Not arquivo.Exists Then
                    caminho = workingDirectory & "/" & Comum.NomeProgramaLanvoBex
                    arquivo = New FileInfo(caminho)
                    If Not arquivo.Exists Then Return False
                End If
                Return True
            End If
        End Function

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
            If Comum.ProcessGPU IsNot Nothing AndAlso Not Comum.ProcessGPU.HasExited Then
                ' CloseMainWindow returns False when the program has no main window to ask; in
                ' that case the process is forcibly killed instead.
                If Not Comum.ProcessGPU.CloseMainWindow() Then Comum.ProcessGPU.Kill()
            End If
        End Sub

    End Class

End Namespace
