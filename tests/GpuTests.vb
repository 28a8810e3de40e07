Imports System.IO
Imports Xunit

Public Class GpuTests

    ''' <summary>
    ''' Requests in the key = value line format, each closed by the 999-999 line; after it is
    ''' handled, IntPos.Sts must equal the ATV text exactly.
    ''' </summary>
    Private Const ATV As String = "000-000 = ATV" & vbCrLf & "001-000 = 2" & vbCrLf & "999-999 = 0"
    Private Const CRT As String = TefgpTests.ReqCRT
    ''' <summary>
    ''' Same shape with 010-000 naming LANVOBEX; the expected network reply is this text with
    ''' 009-000 and 030-000 inserted before the 999-999 line.
    ''' </summary>
    Private Const CRTLanvoBex As String = "000-000 = CRT" & vbCrLf & "001-000 = 3" & vbCrLf & "002-000 = 123" & vbCrLf & "003-000 = 1050" & vbCrLf & "010-000 = LANVOBEX" & vbCrLf & "999-999 = 0"

    <Fact>
    Public Sub StartsLogsCleansAndAnswers()
        ' Leftovers that startup must clear: an old request in Req, an old reply in Resp, and a
        ' previous log that must be renamed GPU_Old.Log.
        Using pasta As New PastaTemporaria("Req", "Resp", "Log")
            File.WriteAllText("Req/velho.txt", "x")
            ' Read-only, and hidden as well (its name starts with a dot): it is kept.
            File.WriteAllText("Req/.guardado", "x")
            File.SetAttributes("Req/.guardado", FileAttributes.ReadOnly)
            File.WriteAllText("Resp/IntPos.001", "x")
            File.WriteAllText("Log/GPU.Log", "anterior")
            ' GPU.EXE runs as its own mono process with the temporary folder as working directory,
            ' so its relative Req, Resp and Log paths land there.
            Dim gpu = IniciaPrograma("GPU.EXE", pasta.Info.FullName)
            Try
                Assert.True(Espera(Function() Le("Log/GPU.Log").Contains("Iniciando")))
                Assert.Equal("anterior", Le("Log/GPU_Old.Log"))
                Assert.True(Espera(Function() Not File.Exists("Req/velho.txt") AndAlso Not File.Exists("Resp/IntPos.001")))
                Assert.True(File.Exists("Req/.guardado"))

                ' The watcher starts with the main form, a moment after the log.
                Threading.Thread.Sleep(3000)
                GravaPedido(".", ATV)
                ' Success means three things: the reply carries 009-000 = 3, the status copy
                ' equals the request, and the request file was consumed.
                Assert.True(Espera(Function() Le("Resp/IntPos.001").Contains("009-000 = 3")))
                Assert.Equal(ATV, Le("Resp/IntPos.Sts"))
                Assert.False(File.Exists("Req/IntPos.001"))
            Finally
                If Not gpu.HasExited Then gpu.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CpfAndCnpjWithANonDigitAreInvalid()
        ' This VELMENIA copy accepts a punctuated CPF, which the ixsato ValidaCPF refuses; both
        ' refuse a letter or a space among the digits.
        Assert.True(VELMENIA.comum.ValidaCPF("123.456.789-09"))
        Assert.False(VELMENIA.comum.ValidaCPF("1234567890A"))
        Assert.False(VELMENIA.comum.ValidaCNPJ("11222333 00181"))
    End Sub

    Private Shared Function NovaPasta() As PastaTemporaria
        ' InstalaRede's File.Copy creates no folders, so listing LanvoBex/Req here must supply the
        ' LanvoBex folder before the copy.
        Dim pasta As New PastaTemporaria("Req", "Resp", "LanvoBex/Req")
        InstalaRede()
        Return pasta
    End Function

    ''' <summary>The main form as the program starts it: shown, then hidden to the tray.</summary>
    Private Shared Function NovoMenu() As VELMENIA.Menu1
        Dim menu As New VELMENIA.Menu1
        menu.Show()
        Espera(Function() Not menu.Visible, 5)
        Return menu
    End Function

    Private Shared Sub Recebe(ByVal menu As VELMENIA.Menu1, ByVal pedido As String)
        ' Deleting the old reply makes later reads see only this request's answer; the handler is
        ' then called directly and synchronously, so assertions right after it need no wait.
        File.Delete("Resp/IntPos.001")
        GravaPedido(".", pedido)
        Invoca(menu, "VerificaArquivoEntrada")
    End Sub

    <Fact>
    Public Sub RequestWithoutNetworkGoesThroughTheScreens()
        Using pasta = NovaPasta(), menu = NovoMenu()
            Recebe(menu, CRT)
            Assert.True(menu.Visible)
            Assert.Equal("Escolha a Rede", menu.Text)
            Assert.Equal("&1 - LANVOBEX", Controle(Of Button)(menu, "Button1").Text)
            Assert.Equal("&2 - Outras Redes", Controle(Of Button)(menu, "Button2").Text)
            Assert.False(Controle(Of Button)(menu, "Button3").Visible)

            ' An ADM arriving while the network choice is open is answered at once with 009-000 =
            ' 4, and the choice stays on screen.
            Recebe(menu, ATV.Replace("ATV", "ADM"))
            Assert.Contains("009-000 = 4", Le("Resp/IntPos.001"))

            ' ButtonEncerrar doubles as back and cancel: in the submenu it reads Voltar and
            ' returns to the choice, where it reads Cancelar.
            Controle(Of Button)(menu, "Button2").PerformClick()
            Assert.Equal("Outras Redes", menu.Text)
            Dim encerrar = Controle(Of Button)(menu, "ButtonEncerrar")
            Assert.Equal("&9 - Voltar", encerrar.Text)
            encerrar.PerformClick()
            Assert.Equal("Escolha a Rede", menu.Text)
            Assert.Equal("&9 - Cancelar", encerrar.Text)

            File.Delete("Resp/IntPos.001")
            encerrar.PerformClick()
            Assert.Contains("009-000 = 2", Le("Resp/IntPos.001"))
            Assert.False(menu.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ChosenNetworkGetsTheRequestAndItsReplyReturns()
        Using pasta = NovaPasta(), menu = NovoMenu()
            Recebe(menu, CRT)
            Controle(Of Button)(menu, "Button1").PerformClick()
            Assert.True(Espera(Function() Le("Resp/IntPos.001") <> ""))
            Assert.Equal(CRTLanvoBex, Le("LanvoBex/pedido.txt"))
            Assert.Equal(CRTLanvoBex.Replace("999-999", "009-000 = 0" & vbCrLf & "030-000 = RESPOSTA DA REDE" & vbCrLf & "999-999"), Le("Resp/IntPos.001"))
        End Using
    End Sub

    <Fact>
    Public Sub NamedNetworkIsSentAtOnceAndSilenceIsError68()
        Using pasta = NovaPasta(), menu = NovoMenu()
            ' With the mudo file in the LanvoBex folder no network answer comes, and the GPU
            ' answers 009-000 = 68 itself.
            File.WriteAllText("LanvoBex/mudo", "")
            Recebe(menu, CRTLanvoBex)
            Assert.False(menu.Visible)
            Assert.True(Espera(Function() Le("Resp/IntPos.001") <> ""))
            Assert.Contains("009-000 = 68", Le("Resp/IntPos.001"))
            Assert.Contains("010-000 = LANVOBEX", Le("LanvoBex/Req/IntPos.001"))
        End Using
    End Sub

    <Fact>
    Public Sub ThirdLegReturnsTheNetworkStatusOrIsDroppedForUnknownNetwork()
        Dim cnf = "000-000 = CNF" & vbCrLf & "001-000 = 3" & vbCrLf & "002-000 = 123" & vbCrLf & "010-000 = LANVOBEX" & vbCrLf & "027-000 = 1,2,3" & vbCrLf & "999-999 = 0"
        Using pasta = NovaPasta(), menu = NovoMenu(), log As New StringWriter
            ' Trace.Listeners is shared by the whole process, so the capturing listener is removed
            ' in Finally even when an assertion fails.
            Dim ouvinte As New TextWriterTraceListener(log)
            Trace.Listeners.Add(ouvinte)
            Try
                Recebe(menu, cnf.Replace("LANVOBEX", "OUTRA"))
                Assert.True(Espera(Function() log.ToString.Contains("Rede nao encontrada: OUTRA")))
                Assert.False(File.Exists("LanvoBex/Req/IntPos.001"))

                Recebe(menu, cnf)
                ' An IntPos.Sts may already exist from the receipt; deleting it lets the wait
                ' match only the status written after the network's part, which holds just
                ' 000-000, 001-000 and 999-999.
                File.Delete("Resp/IntPos.Sts")
                Assert.True(Espera(Function() Le("Resp/IntPos.Sts") = "000-000 = CNF" & vbCrLf & "001-000 = 3" & vbCrLf & "999-999 = 0"))
                Assert.True(Espera(Function() log.ToString.Contains("Retornando IntPosSts apos Perna3")))
                Assert.Equal(cnf, Le("LanvoBex/pedido.txt"))
            Finally
                Trace.Listeners.Remove(ouvinte)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub MalformedFileIsReportedAndTrayMenuWorks()
        Using pasta = NovaPasta(), menu = NovoMenu(), dialogos As New Dialogos
            ' Without the 999-999 line the file is refused with a message box, which Dialogos
            ' closes and records, and no status file is written.
            Recebe(menu, "000-000 = CRT" & vbCrLf & "001-000 = 3")
            Assert.Contains("GPU: Erro no arquivo recebido, verifique Log, arquivo ignorado", dialogos.Vistos)
            Assert.False(File.Exists("Resp/IntPos.Sts"))

            Invoca(menu, "MenuMostrar_Click", Nothing, EventArgs.Empty)
            Assert.True(menu.Visible)
            Invoca(menu, "MenuSobre_Click", Nothing, EventArgs.Empty)
            Assert.Contains("About GPU", dialogos.Vistos)

            Recebe(menu, CRT)
            ' Closing with a CRT pending answers it with 009-000 = 2 and shows a notice, but the
            ' form is not disposed and keeps running from the tray.
            menu.Close()
            Assert.Contains("Este aplicativo será minimizado e continuará verificando os arquivos RENTETRO", dialogos.Vistos)
            Assert.Contains("009-000 = 2", Le("Resp/IntPos.001"))
            Assert.False(menu.IsDisposed)
        End Using
    End Sub

End Class
