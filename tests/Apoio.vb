Imports System.IO

''' <summary>Helpers shared by the tests of the programs.</summary>
Public Module Apoio

    Public ReadOnly PastaProgramas As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Waits, pumping window messages, until the condition holds or the time runs out.</summary>
    Public Function Espera(ByVal condicao As Func(Of Boolean), Optional ByVal segundos As Integer = 15) As Boolean
        Dim fim = Now.AddSeconds(segundos)
        While Now < fim
            If condicao() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Return condicao()
    End Function

    Public Function Le(ByVal caminho As String) As String
        Try
            Return File.ReadAllText(caminho)
        Catch ex As IOException
            Return ""
        End Try
    End Function

    ''' <summary>Calls a private member of the program's own code, as its event handlers do.</summary>
    Public Function Invoca(ByVal alvo As Object, ByVal nome As String, ParamArray argumentos As Object()) As Object
        Dim metodo = alvo.GetType().GetMethod(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Return metodo.Invoke(alvo, argumentos)
    End Function

    Public Function Controle(Of T As Control)(ByVal form As Form, ByVal nome As String) As T
        Return CType(form.Controls.Find(nome, True)(0), T)
    End Function

    ''' <summary>Starts one of the programs under Mono in the given folder.</summary>
    Public Function IniciaPrograma(ByVal programa As String, ByVal pasta As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(PastaProgramas, programa) & """")
        info.WorkingDirectory = pasta
        info.UseShellExecute = False
        Return Process.Start(info)
    End Function

    ''' <summary>Puts the network program stand-in rede.sh in ./LanvoBex as LanvoBex.exe.</summary>
    Public Sub InstalaRede()
        File.Copy(Path.Combine(PastaProgramas, "rede.sh"), "LanvoBex/LanvoBex.exe")
        Process.Start("chmod", "+x LanvoBex/LanvoBex.exe").WaitForExit()
    End Sub

    ''' <summary>Writes a request file the way the point of sale does.</summary>
    Public Sub GravaPedido(ByVal pasta As String, ByVal texto As String)
        tefgp.DirReq.GravaArquivoIntPos001(texto, New DirectoryInfo(pasta))
    End Sub
End Module
