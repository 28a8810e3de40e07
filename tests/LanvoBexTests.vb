Imports System.IO
Imports LanvoBex
Imports tefgp
Imports Xunit

''' <summary>The authorizer stand-in, listening where LanvoBex sends its commands.</summary>
Public Class AutorizadorEmTeste
    Implements IDisposable
    ''' <summary>
    ''' One server for the whole class through IClassFixture, loading cartoes.txt from the program
    ''' folder and listening on the port FormResultadoComm sends to; Dispose stops it after the last
    ''' test.
    ''' </summary>
    Public ReadOnly Servidor As New Autorizador.Servidor(Path.Combine(PastaProgramas, "cartoes.txt"))
    Public Sub New()
        Servidor.Iniciar(FormResultadoComm.PortaAutorizador)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Servidor.Parar()
    End Sub
End Class

Public Class LanvoBexTests
    Implements IClassFixture(Of AutorizadorEmTeste)

    Private Const Frota As String = "6032000000000000001"
    Private Const Personal As String = "1234567890123456"
    ''' <summary>
    ''' The LanvoBex default form instances are shared by every test, so each test hides what it
    ''' showed and NovaPasta hides any form still open.
    ''' </summary>
    Private Shared ReadOnly Telas As LanvoBex.My.MyProject.MyForms = LanvoBex.My.MyProject.Forms

    Private Shared Function Pedido(ByVal comando As String, Optional ByVal extra As String = "") As Form
        ' Fixed fields plus optional extra lines, each of which must end in vbCrLf;
        ' VerificaArquivoEntrada reads the request and returns the form that handles it, which is
        ' then shown.
        GravaPedido(".", "000-000 = " & comando & vbCrLf & "001-000 = 7" & vbCrLf & "002-000 = 55" & vbCrLf & "003-000 = 1050" & vbCrLf &
                    "010-000 = LANVOBEX" & vbCrLf & extra & "999-999 = 0")
        Dim tela = LanvoBex.My.Comum.VerificaArquivoEntrada()
        tela.Show()
        Return tela
    End Function

    ''' <summary>A temporary network folder whose settings point at the stand-in.</summary>
    Private Shared Function NovaPasta(Optional ByVal codigoOpcao1 As Integer = 230) As PastaTemporaria
        Dim pasta As New PastaTemporaria("Req", "Resp")
        For Each tela As Form In Application.OpenForms.Cast(Of Form).ToList()
            tela.Hide()
        Next
        ' The settings are shared statics: the authorizer address and codes are set again for each
        ' test, and the pending reply and request lines are cleared so assertions see only this
        ' test's.
        Inicia.Configuracoes.EndTCP = "127.0.0.1"
        Inicia.Configuracoes.CodigoNaRede = 12
        ' With the default 230 a CRT opens FormComprasFrotas; 350 opens FormComprasComReceita and
        ' makes FormCancelamento show txtValor.
        Inicia.Configuracoes.CodigoOpcao1 = codigoOpcao1
        Inicia.Configuracoes.NomeEstabelecimento = "POSTO TESTE"
        LanvoBex.My.Comum.IntPos001ARetornar = ""
        LanvoBex.My.Comum.LinhasReq = ""
        Return pasta
    End Function

    Private Shared Function Venda(ByVal senha As String, ByVal valor As Decimal) As FormResultadoComm.RespostaAutorizador
        Dim produtos = {New AutorizadorCA.VendaProduto With {.CodProduto = 7, .Qtde = 1D, .Valor = valor}}
        ' Sends a sale straight to the authorizer without any form, so a test has an authorization
        ' number to cancel or undo.
        Return FormResultadoComm.EnviaAoAutorizador(AutorizadorCA.MontarStringVendaCA("CT?" & Frota, "ABC1234", 12, "12345678909", senha, 100, produtos))
    End Function

    <Fact>
    Public Sub ProgramAnswersEachCommandAndEnds()
        ' request, what its reply holds ("" for none), what the log holds
        Dim casos = {({"000-000 = CNF" & vbCrLf & "001-000 = 7" & vbCrLf & "002-000 = 55" & vbCrLf & "999-999 = 0", "009-000 = 0", "Processando comando:CNF"}),
                     ({"000-000 = EXT" & vbCrLf & "001-000 = 7" & vbCrLf & "999-999 = 0", "", "Processando comando:EXT"}),
                     ({"000-000 = ATV" & vbCrLf & "001-000 = 7" & vbCrLf & "999-999 = 0", "", "comando recebido inválido"}),
                     ({"TestAbend", "", "Abend"})}
        ' Each case runs in its own folder: the program must exit within 20 s, rename the old log
        ' to LanvoBex_Old.Log and log the expected text; an empty reply expectation means no reply
        ' file at all.
        For Each caso In casos
            Using pasta As New PastaTemporaria("Req", "Log")
                File.WriteAllText("Log/LanvoBex.Log", "anterior")
                File.WriteAllText("Req/IntPos.001", caso(0))
                Dim programa = IniciaPrograma("LanvoBex.exe", pasta.Info.FullName)
                Assert.True(programa.WaitForExit(20000), caso(0))
                Assert.Equal("anterior", Le("Log/LanvoBex_Old.Log"))
                Assert.Contains(caso(2), Le("Log/LanvoBex.Log"))
                If caso(1) = "" Then
                    Assert.False(File.Exists("Resp/IntPos.001"))
                Else
                    Assert.Contains(caso(1), Le("Resp/IntPos.001"))
                End If
            End Using
        Next
    End Sub

    <Fact>
    Public Sub MalformedRequestIsReported()
        Using pasta As New PastaTemporaria("Req")
            ' With no 999-999 line the request is logged as a format error and the program keeps
            ' running, so it is killed in Finally.
            File.WriteAllText("Req/IntPos.001", "000-000 = CRT")
            Dim programa = IniciaPrograma("LanvoBex.exe", pasta.Info.FullName)
            Try
                Assert.True(Espera(Function() Le("Log/LanvoBex.Log").Contains("Erro 30 de Formato IntPos001")))
            Finally
                programa.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AdmRequestEditsAndSavesTheSettings()
        Using pasta = NovaPasta()
            Dim tela = Pedido("ADM")
            Assert.Same(Telas.FormAdm, tela)
            ' An ADM is answered before any editing: the pending reply holds 011-000 = 00 and the
            ' status file echoes the request.
            Assert.Contains("011-000 = 00", LanvoBex.My.Comum.IntPos001ARetornar)
            Assert.Contains("000-000 = ADM", Le("Resp/IntPos.Sts"))
            Assert.Equal("127.0.0.1", Telas.FormAdm.TextEndTCP.Text)
            Assert.Equal("&9 - Encerrar", Telas.FormAdm.ButtonMenuPrincipal.Text)

            Telas.FormAdm.TextLabelOpcao1.Text = "&1 - Abastecer"
            Telas.FormAdm.ComboTamanhoFonte.SelectedItem = "Grande"
            ' Saving stores the label text in LanvoBex.ini and the chosen font size in the shared
            ' settings.
            Telas.FormAdm.ButtonSalvar.PerformClick()
            Assert.Equal(Inicia.TamanhosFontes.Grande, Inicia.Configuracoes.TamanhoFonte)
            Assert.Contains("LabelOpcao1=&1 - Abastecer", Le("LanvoBex.ini"))

            ' The Activated handler is raised by hand to reload labels and font from the settings,
            ' Grande giving 11 points; the size is set back to Normal because the settings outlive
            ' the test.
            Invoca(Telas.FormMenu, "FormMenu_Activated", Nothing, EventArgs.Empty)
            Assert.Equal("&1 - Abastecer", Telas.FormMenu.Button1.Text)
            Assert.Equal(11.0F, Telas.FormMenu.Font.Size)
            Inicia.Configuracoes.TamanhoFonte = Inicia.TamanhosFontes.Normal
            Telas.FormAdm.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub FleetPurchaseChecksEachItemAndIsAnsweredWithTheReceipt()
        ' The answer fills FormIncluirProduto from ValorProduto and presses OK; message boxes are
        ' closed and recorded, and any other modal form goes to IncluiProduto, which leaves it
        ' open.
        Using pasta = NovaPasta(), dialogos As New Dialogos(AddressOf IncluiProduto)
            ' The PIN pad read takes its card from this line, so ButtonPINPAD fills TextDig with
            ' the text after CARTAO=.
            File.WriteAllText("pinpad.txt", "CARTAO=" & Frota & "=2512" & vbLf)
            Dim tela = CType(Pedido("CRT"), FormComprasFrotas)
            Assert.Same(Telas.FormComprasFrotas, tela)
            ' Until the purchase succeeds the pending reply already holds 009-000 = 68, so leaving
            ' at any point answers with it.
            Assert.Contains("009-000 = 68", LanvoBex.My.Comum.IntPos001ARetornar)

            tela.OpcaoDigitacao.Checked = True
            tela.TextDig.Text = "60A2"
            tela.ButtonPINPAD.PerformClick()
            Assert.Equal("Por favor, digite o cartão somente com números", dialogos.Vistos.Last)
            tela.OpcaoPINPAD.Checked = True
            tela.ButtonPINPAD.PerformClick()
            Assert.Equal(Frota & "=2512", tela.TextDig.Text)
            Assert.True(tela.txtPlaca.Visible)

            ' ButtonComm checks in order: products, total, plate, driver CPF, password; a 5.00
            ' item is refused as short of the invoice total, and after replacing it with 10.50 one
            ' item remains.
            tela.ButtonComm.PerformClick()
            Assert.Equal("Por favor, digite algum produto", dialogos.Vistos.Last)
            ValorProduto = 5D
            tela.ButtonIncluirProduto.PerformClick()
            tela.ButtonComm.PerformClick()
            Assert.StartsWith("Por favor, Preencha os produtos com o valor total da Nota Fiscal", dialogos.Vistos.Last)
            tela.ButtonExcluirProduto.PerformClick()
            ValorProduto = 10.5D
            tela.ButtonIncluirProduto.PerformClick()
            Assert.Equal(1, tela.ProdutosBindingSource.Count)

            tela.ButtonComm.PerformClick()
            Assert.Equal("Por favor, digite a placa", dialogos.Vistos.Last)
            tela.txtPlaca.Text = "ABC1234"
            tela.ButtonComm.PerformClick()
            Assert.Equal("Por favor, digite o CPF do Motorista", dialogos.Vistos.Last)
            tela.txtCpfMotorista.Text = "12345678909"
            tela.ButtonComm.PerformClick()
            Assert.Equal("Por favor, solicite que o Motorista digite a senha", dialogos.Vistos.Last)
            Assert.Contains("009-000 = 68", LanvoBex.My.Comum.IntPos001ARetornar)

            tela.txtSenha.Text = "1234"
            tela.ButtonComm.PerformClick()
            Dim resposta As New ProtocoloGP
            ' The reply is parsed with ProtocoloGP: field 9 is "0", field 29 holds the receipt
            ' with the establishment name, and field 27 decodes to the number in field 13 with the
            ' CPF and password typed.
            resposta.Text(ProtocoloGP.tipoConsistencia.ArquivoResp) = LanvoBex.My.Comum.IntPos001ARetornar
            Assert.Equal("0", resposta(9))
            Assert.Contains("COMPROVANTE DE VENDA", resposta(29))
            Assert.Contains("POSTO TESTE", resposta(29))
            Dim nr As Integer, cpf As String = "", senha As String = ""
            AutorizadorCA.GetStringFinalizacaoCA(resposta(27), nr, cpf, senha)
            Assert.Equal({resposta(13), "12345678909", "1234"}, {nr.ToString, cpf, senha})
            Assert.True(Telas.FormResultadoComm.Visible)
            Assert.Equal("Transação aprovada", Telas.FormResultadoComm.LabelTitulo.Text)
            Telas.FormResultadoComm.Hide()
        End Using
    End Sub

    ''' <summary>
    ''' Read by IncluiProduto each time the product dialog opens, so it is set before each click.
    ''' </summary>
    Private ValorProduto As Decimal

    Private Sub IncluiProduto(ByVal dialogo As Form)
        Dim f = TryCast(dialogo, FormIncluirProduto)
        If f Is Nothing Then Return
        f.Codigo.Value = 7
        f.Qtde.Value = 1
        f.ValorUn.Value = ValorProduto
        f.OK_Button.PerformClick()
    End Sub

    <Fact>
    Public Sub RefusedPurchaseIsAnsweredWithItsError()
        Using pasta = NovaPasta()
            Pedido("CRT")
            Dim comm = Telas.FormResultadoComm
            ' Replacing "01" changes the card to one the server does not know; setting Comando and
            ' showing the form sends it, and the refusal text returns in 030-000.
            comm.Comando = AutorizadorCA.MontarStringVendaCA("CT?" & Frota.Replace("01", "99"), "ABC1234", 12, "1", "1234", 0,
                                                            {New AutorizadorCA.VendaProduto With {.CodProduto = 7, .Qtde = 1D, .Valor = 10.5D}})
            comm.Show()
            Assert.Equal("Transação negada", comm.LabelTitulo.Text)
            Assert.Contains("009-000 = 1", LanvoBex.My.Comum.IntPos001ARetornar)
            Assert.Contains("030-000 = Cartao nao cadastrado", LanvoBex.My.Comum.IntPos001ARetornar)
            comm.Hide()
            Telas.FormComprasFrotas.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub RefusedPasswordAsksThePinAgainAndResends()
        Using pasta = NovaPasta()
            File.WriteAllText("pinpad.txt", "")
            Pedido("CRT")
            Dim comm = Telas.FormResultadoComm
            comm.Comando = AutorizadorCA.MontarStringVendaCA("CT?" & Frota, "ABC1234", 12, "12345678909", "9999", 0,
                                                            {New AutorizadorCA.VendaProduto With {.CodProduto = 7, .Qtde = 1D, .Valor = 10.5D}})
            ' With these two set, a refused password leads to FormSolicitarSenhaNovamente instead
            ' of ending the sale.
            comm.SenhaRENTETROOriginal = "9999"
            comm.UsarFormSolicitarSenhaNovamente = True
            comm.Show()
            Assert.Equal("Senha incorreta", comm.LabelTitulo.Text)
            Assert.Contains("009-000 = 68", LanvoBex.My.Comum.IntPos001ARetornar)

            comm.ButtonOK.PerformClick()
            ' No PIN is typed: the PIN pad times out (30 s) and the PIN can be asked again.
            Dim deNovo = Telas.FormSolicitarSenhaNovamente
            ' The first press reads an empty pinpad.txt, so the read fails and OK stays visible
            ' for a second try; it is pressed only if that form is already showing.
            If deNovo.Visible AndAlso deNovo.OK_Button.Visible Then deNovo.OK_Button.PerformClick()
            Assert.True(deNovo.OK_Button.Visible)
            ' The second try reads 1234 from pinpad.txt; the resent command carries it between
            ' commas and the sale is approved.
            File.WriteAllText("pinpad.txt", "SENHA=1234" & vbLf)
            deNovo.OK_Button.PerformClick()
            Assert.Equal("Transação aprovada", comm.LabelTitulo.Text)
            Assert.Contains(",1234,", comm.ComandoExecutado)
            Assert.Contains("009-000 = 0", LanvoBex.My.Comum.IntPos001ARetornar)
            comm.Hide()
            Telas.FormComprasFrotas.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub PrescriptionPurchaseIsAnsweredWithItsFinalization()
        Using pasta = NovaPasta(350), dialogos As New Dialogos
            Dim tela = CType(Pedido("CRT"), FormComprasComReceita)
            Assert.Same(Telas.FormComprasComReceita, tela)
            tela.OpcaoDigitacao.Checked = True
            ' Twelve digits are too few for a typed card; Personal has sixteen.
            tela.TextDig.Text = "123456789012"
            tela.ButtonComm.PerformClick()
            Assert.Equal("Por favor, digite o cartão completo ou selecione para passar no PINPAD", dialogos.Vistos.Last)

            tela.TextDig.Text = Personal
            tela.ComReceita.Checked = True
            tela.NumParcelas.Value = 2
            tela.CodDep.Value = 3
            tela.ButtonComm.PerformClick()
            Dim resposta As New ProtocoloGP
            resposta.Text(ProtocoloGP.tipoConsistencia.ArquivoResp) = LanvoBex.My.Comum.IntPos001ARetornar
            Assert.Equal("0", resposta(9))
            Dim nr As Integer, valor As Decimal, dependente As Integer
            ' The finalization in field 27 decodes to the number in field 13, the value 10.5 and
            ' the dependent code 3 set in CodDep.
            AutorizadorMP.GetStringFinalizacaoMP(resposta(27), nr, valor, dependente)
            Assert.Equal(CInt(resposta(13)), nr)
            Assert.Equal(10.5D, valor)
            Assert.Equal(3, dependente)
            Telas.FormResultadoComm.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub CancellationIsAnsweredWithTheCancellationReceipt()
        Using pasta = NovaPasta()
            ' A sale made directly supplies the authorization to cancel; a second cancellation of
            ' the same one is refused with 009-000 = 1.
            Dim vendida = Venda("1234", 3D)
            Dim tela = CType(Pedido("CNC"), FormCancelamento)
            Assert.Same(Telas.FormCancelamento, tela)
            Invoca(tela, "FormCancelamento_Activated", Nothing, EventArgs.Empty)
            tela.txtNrAutorizacao.Value = vendida.Autorizacao
            tela.txtCpfOperador.Text = "12345678909"
            tela.txtSenha.Text = "1234"
            tela.ButtonComm.PerformClick()
            Dim resposta = LanvoBex.My.Comum.IntPos001ARetornar
            Assert.Contains("009-000 = 0", resposta)
            Assert.Contains("COMPROVANTE DE CANCELAMENTO", resposta)
            Assert.Contains("025-000 = ", resposta)

            Telas.FormResultadoComm.Hide()
            tela.Show()
            tela.ButtonComm.PerformClick()
            Assert.Equal("Transação negada", Telas.FormResultadoComm.LabelTitulo.Text)
            Assert.Contains("009-000 = 1", LanvoBex.My.Comum.IntPos001ARetornar)
            Telas.FormResultadoComm.Hide()

            ' Under option 350 the cancellation form shows txtValor after Activated and takes the
            ' value and a reason; the sale comes from MontaStringVendaMP with the same code.
            Inicia.Configuracoes.CodigoOpcao1 = 350
            Dim mp = FormResultadoComm.EnviaAoAutorizador(AutorizadorMP.MontaStringVendaMP(12, 4D, Personal, 1, False, 0, 350))
            tela = CType(Pedido("CNC"), FormCancelamento)
            Invoca(tela, "FormCancelamento_Activated", Nothing, EventArgs.Empty)
            Assert.True(tela.txtValor.Visible)
            tela.txtNrAutorizacao.Value = mp.Autorizacao
            tela.txtValor.Value = 4D
            tela.txtMotivo.Text = "desistiu"
            tela.ButtonComm.PerformClick()
            Assert.Equal("Transação aprovada", Telas.FormResultadoComm.LabelTitulo.Text)
            Assert.Contains("COMPROVANTE DE CANCELAMENTO", LanvoBex.My.Comum.IntPos001ARetornar)
            Telas.FormResultadoComm.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub NcnUndoesTheSaleOfItsField27()
        Using pasta = NovaPasta()
            Dim vendida = Venda("1234", 2D)
            Dim ncn As New ProtocoloGP
            ncn.Text(ProtocoloGP.tipoConsistencia.ArquivoReq) = "000-000 = NCN" & vbCrLf & "027-000 = " & vendida.Autorizacao & "," &
                AutorizadorCA.MontaStringFinalizacaoCA("12345678909", "1234") & vbCrLf & "999-999 = 0"
            ' The first NCN undoes the sale; the same NCN again reports the authorization as not
            ' found or already cancelled.
            Assert.Equal("OK", Desfazimento.ComandoNCN(ncn))
            Assert.Contains("nao encontrada ou ja cancelada", Desfazimento.ComandoNCN(ncn))

            Inicia.Configuracoes.CodigoOpcao1 = 350
            Dim mp = FormResultadoComm.EnviaAoAutorizador(AutorizadorMP.MontaStringVendaMP(12, 4D, Personal, 1, False, 0, 350))
            ncn.Text(ProtocoloGP.tipoConsistencia.ArquivoReq) = "000-000 = NCN" & vbCrLf & "027-000 = " & mp.Autorizacao & "," &
                AutorizadorMP.MontaStringFinalizacaoMP(4D, 0) & vbCrLf & "999-999 = 0"
            Assert.Equal("OK", Desfazimento.ComandoNCN(ncn))
        End Using
    End Sub

    <Fact>
    Public Sub MenuBalanceQueryShowsTheAnswerAndReturns()
        Using pasta = NovaPasta(), dialogos As New Dialogos
            ' With Req empty, VerificaArquivoEntrada returns the main menu.
            Dim menu = LanvoBex.My.Comum.VerificaArquivoEntrada()
            Assert.Same(Telas.FormMenu, menu)
            menu.Show()
            Telas.FormMenu.ButtonSobre.PerformClick()
            Assert.Contains("About LanvoBex", dialogos.Vistos)

            Telas.FormMenu.ButtonConsulta.PerformClick()
            Dim consulta = Telas.FormConsultaSaldo
            Assert.True(consulta.Visible)
            ' The PIN pad is off, so the typed card number is queried.
            consulta.CheckBoxPINPAD.Checked = False
            consulta.TextDig.Text = Frota
            consulta.ButtonConsultaSaldo.PerformClick()
            Dim comm = Telas.FormResultadoComm
            Assert.StartsWith("Saldo disponivel", comm.TextResposta.Text)
            ' OK on the result hides it and returns to the query form; an unknown card brings back
            ' the refusal text instead of a balance.
            comm.ButtonOK.PerformClick()
            Assert.True(consulta.Visible)
            Assert.False(comm.Visible)

            consulta.TextDig.Text = "0000"
            consulta.ButtonConsultaSaldo.PerformClick()
            Assert.Equal("Cartao nao cadastrado", comm.TextResposta.Text)
            comm.ButtonOK.PerformClick()

            ' Under option 350 the Personal card is queried, and ButtonMenuPrincipal brings back
            ' the menu.
            Inicia.Configuracoes.CodigoOpcao1 = 350
            consulta.TextDig.Text = Personal
            consulta.ButtonConsultaSaldo.PerformClick()
            Assert.StartsWith("Saldo disponivel", comm.TextResposta.Text)
            comm.ButtonOK.PerformClick()
            consulta.ButtonMenuPrincipal.PerformClick()
            Assert.True(menu.Visible)
            menu.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub FailedConnectionIsShownToTheOperator()
        Using pasta = NovaPasta()
            ' An address whose port is not a number makes the connection fail; with FormRetorno
            ' cleared, OK returns to FormMenu, and the address is restored because the settings
            ' are shared.
            Inicia.Configuracoes.EndTCP = "localhost:x"
            Dim comm = Telas.FormResultadoComm
            comm.FormRetorno = Nothing
            comm.Comando = "TEFSERVER PDV=12,Variaveis=""66"""
            comm.Show()
            Assert.Equal("Erro de comunicação", comm.LabelTitulo.Text)
            comm.ButtonOK.PerformClick()
            Assert.True(Telas.FormMenu.Visible)
            Telas.FormMenu.Hide()
            Inicia.Configuracoes.EndTCP = "127.0.0.1"
        End Using
    End Sub

End Class
