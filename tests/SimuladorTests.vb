Imports System.IO
Imports RENTETRO_SimuladorPDV
Imports Xunit

Public Class SimuladorTests

    ''' <summary>Lays out a run folder: the programs named, their libraries, and the network folder.</summary>
    Private Shared Function PastaDeExecucao(ParamArray programas As String()) As PastaTemporaria
        ' PastaTemporaria makes the temporary folder the working directory, so every relative path
        ' that follows (the copies and GPU.ini) lands inside it; nothing may be written before
        ' this line.
        Dim pasta As New PastaTemporaria("LanvoBex/Req")
        For Each arquivo In Directory.GetFiles(PastaProgramas, "*.dll")
            ' Libraries are copied beside the programs so the programs started from the temporary
            ' folder have them next to them.
            File.Copy(arquivo, Path.GetFileName(arquivo))
        Next
        For Each programa In programas
            File.Copy(Path.Combine(PastaProgramas, programa), programa)
            ' A .config is optional and is copied only when one sits next to the program in
            ' PastaProgramas.
            If File.Exists(Path.Combine(PastaProgramas, programa & ".config")) Then File.Copy(Path.Combine(PastaProgramas, programa & ".config"), programa & ".config")
        Next
        InstalaRede()
        ' No screen 1: every request goes to the network at once.
        File.WriteAllText("GPU.ini", "[Configuracoes]" & vbCrLf & "FullTrace=True" & vbCrLf & "Rede1=LANVOBEX,ATIVO,LanvoBex,LanvoBex.exe" & vbCrLf)
        Return pasta
    End Function

    ''' <summary>Ends the program started from the folder, and the one that it started there.</summary>
    Private Shared Sub Encerra(ByVal pasta As PastaTemporaria, ByVal programa As Process)
        ' Kill covers the process this test started; pkill -f then ends any process whose command
        ' line contains the folder path, which catches the program that one launched from there,
        ' and WaitForExit holds the test until pkill is done.
        If Not programa.HasExited Then programa.Kill()
        Process.Start("pkill", "-f " & pasta.Info.FullName).WaitForExit()
    End Sub

    <Fact>
    Public Sub StartsGpuOrLanvoBexFromItsFolder()
        ' Each case pairs an executable with the log it must write; "Iniciando" in that log is the
        ' sign the program started from its own folder.
        For Each caso In {({"GPU.EXE", "Log/GPU.Log"}), ({"LanvoBex.exe", "Log/LanvoBex.Log"})}
            Using pasta = PastaDeExecucao("RENTETROSimuladorPDV.exe", caso(0))
                Dim simulador = IniciaPrograma(Path.Combine(pasta.Info.FullName, "RENTETROSimuladorPDV.exe"), pasta.Info.FullName)
                Try
                    ' caso(0) is the failure message, so a failure names the program that did not
                    ' start.
                    Assert.True(Espera(Function() Le(caso(1)).Contains("Iniciando")), caso(0))
                Finally
                    ' Runs before End Using disposes the folder, so the folder is deleted with no
                    ' program still running from it.
                    Encerra(pasta, simulador)
                End Try
            End Using
        Next
    End Sub

    Private Shared Function NovoSimulador(ByVal pasta As PastaTemporaria) As Form1
        ' DirInfoRede is shared and is read when requests are written, as the timeout test shows
        ' by changing it after the form exists; here it points at the temporary folder.
        RENTETRO_SimuladorPDV.My.Comum.DirInfoRede = pasta.Info
        Dim simulador As New Form1
        simulador.Show()
        Return simulador
    End Function

    <Fact>
    Public Sub SaleIsAuthorizedOrDeniedThenConfirmedThroughGpu()
        ' Disposal runs in reverse order: the form first, then dialogos, then the folder.
        Using pasta = PastaDeExecucao("GPU.EXE"), dialogos As New Dialogos, simulador = NovoSimulador(pasta)
            Dim gpu = IniciaPrograma(Path.Combine(pasta.Info.FullName, "GPU.EXE"), pasta.Info.FullName)
            Try
                Assert.True(Espera(Function() Le("Log/GPU.Log").Contains("Iniciando")))
                ' A fixed pause, on top of the log check, before the first request goes to GPU.
                Threading.Thread.Sleep(3000)

                ' The button is forced on only to reach the check that refuses a confirmation
                ' before any authorization, then turned off again so the later Enabled assertions
                ' start from the form's own state.
                simulador.ButtonConfirmacao.Enabled = True
                simulador.ButtonConfirmacao.PerformClick()
                Assert.Equal("Somente pode ser executado apos uma autorização", dialogos.Vistos.Last)
                simulador.ButtonConfirmacao.Enabled = False

                simulador.Comando_ATV()
                Assert.Equal("GPU Ativo", dialogos.Vistos.Last)

                ' With GPU answering, 9.99 ends denied and 10.50 ends authorized; the denial must
                ' leave the confirmation button off.
                simulador.ValorTotal.Value = 9.99D
                simulador.ButtonCRT.PerformClick()
                Assert.True(Espera(Function() simulador.labelMsg.Text = "Transacao negada", 20))
                ' The last two captions, in this order, are the operator message and the denial.
                Assert.Equal({"Mensagem Ao Operador", "Negado !"}, dialogos.Titulos.Skip(dialogos.Titulos.Count - 2))
                Assert.Equal("RESPOSTA DA REDE", dialogos.Vistos(dialogos.Vistos.Count - 2))
                Assert.False(simulador.ButtonConfirmacao.Enabled)

                simulador.ValorTotal.Value = 10.5D
                simulador.ButtonCRT.PerformClick()
                Assert.True(Espera(Function() simulador.ButtonConfirmacao.Enabled, 20))
                Assert.Equal("Autorizado !", dialogos.Titulos.Last)

                ' Confirming writes a CNF request into LanvoBex/pedido.txt and turns
                ' non-confirmation off; GPU's log then shows the third leg finished.
                simulador.ButtonConfirmacao.PerformClick()
                Assert.Equal("Ok", dialogos.Vistos.Last)
                Assert.StartsWith("000-000 = CNF", Le("LanvoBex/pedido.txt"))
                Assert.False(simulador.ButtonNaoConfirmacao.Enabled)
                Assert.True(Espera(Function() Le("Log/GPU.Log").Contains("Retornando IntPosSts apos Perna3")))

                simulador.ButtonAdm.PerformClick()
                Assert.Equal("Ok", simulador.labelMsg.Text)
            Finally
                Encerra(pasta, gpu)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AtvTimesOutWithoutGpuAndOtherButtonsAnswer()
        ' No GPU runs here and the folder holds only Req, so ATV gets no reply and ends in the
        ' timeout dialog and label.
        Using pasta As New PastaTemporaria("Req"), dialogos As New Dialogos, simulador = NovoSimulador(pasta)
            simulador.Comando_ATV()
            Assert.Equal("Time Out !", dialogos.Titulos.Last)
            Assert.Equal("GPU não retornou, provavelmente timeout", simulador.labelMsg.Text)

            ' The network folder is gone, so the sale's request cannot be written: the sale thread says so.
            RENTETRO_SimuladorPDV.My.Comum.DirInfoRede = New DirectoryInfo("nada")
            simulador.ButtonCRT.PerformClick()
            ' The sale runs on its own thread, so the test polls the dialogs instead of checking
            ' right after the click.
            Assert.True(Espera(Function() dialogos.Vistos.Contains("nao foi possivel gravar")))

            ' The cancellation handler is called directly, with no sender, rather than through a
            ' button click.
            Invoca(simulador, "ButtonCancelamento_Click", Nothing, EventArgs.Empty)
            Assert.Equal("Não preparado", dialogos.Vistos.Last)
            simulador.ButtonSobre.PerformClick()
            Assert.Equal("About RENTETROSimuladorPDV", dialogos.Vistos.Last)
        End Using
    End Sub

End Class
