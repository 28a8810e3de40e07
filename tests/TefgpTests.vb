Imports System.IO
Imports tefgp
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests ProtocoloGP parsing and reply building, the request and reply files, and the command
''' strings of AutorizadorCA and AutorizadorMP. The assembly attribute turns off parallel runs,
''' which matters because PastaTemporaria changes the process-wide working directory.
''' </summary>
Public Class TefgpTests

    ''' <summary>
    ''' Each line is "NNN-III = value" and 999-999 ends the text; field 003 has no decimal point, so
    ''' "1050" is read as 10.50, two implied decimal places.
    ''' </summary>
    Friend Const ReqCRT As String = "000-000 = CRT" & vbCrLf & "001-000 = 3" & vbCrLf & "002-000 = 123" & vbCrLf & "003-000 = 1050" & vbCrLf & "999-999 = 0"

    ''' <summary>
    ''' Assigning Text(tipo) parses and checks the text under the chosen mode, so a malformed text
    ''' throws here, from the setter; ArquivoReq is the default because most tests load requests.
    ''' </summary>
    Friend Shared Function Carrega(ByVal texto As String, Optional ByVal tipo As ProtocoloGP.tipoConsistencia = ProtocoloGP.tipoConsistencia.ArquivoReq) As ProtocoloGP
        Dim p As New ProtocoloGP
        p.Text(tipo) = texto
        Return p
    End Function

    <Fact>
    Public Sub RequestIsParsedAndWrittenBack()
        Dim p = Carrega(ReqCRT)
        Assert.Equal(ProtocoloGP.Comandos.CRT, p.ComandoAExecutar)
        Assert.Equal(3L, p.Identificacao)
        Assert.Equal(123L, p.DocFiscal)
        Assert.Equal(10.5D, p.ValorTotal)
        ' Text() with no argument must give back the exact input, so field order and spacing
        ' survive a round trip.
        Assert.Equal(ReqCRT, p.Text())
    End Sub

    <Fact>
    Public Sub ReplyWithReceiptLinesIsParsed()
        Dim resp = "000-000 = CRT" & vbCrLf & "001-000 = 3" & vbCrLf & "009-000 = 0" & vbCrLf & "028-000 = 2" & vbCrLf &
                   "029-001 = LINHA A" & vbCrLf & "029-002 = LINHA B" & vbCrLf & "030-000 = OK" & vbCrLf & "999-999 = 0"
        Dim p = Carrega(resp, ProtocoloGP.tipoConsistencia.ArquivoResp)
        ' Field 028 counts the lines and 029-001 and 029-002 carry them; reading p(29) joins them
        ' with vbCr.
        Assert.Equal("LINHA A" & vbCr & "LINHA B", p(29))
        Assert.Equal("OK", p.MensagemAoOperador)
        Assert.Equal(resp, p.Text(ProtocoloGP.tipoConsistencia.ArquivoResp))
    End Sub

    ''' <summary>
    ''' Each input breaks one rule: 2 a truncated line, 3 "_" instead of "-", 4 a letter in the
    ''' field number, 5 a letter in the index, 6 a line after 999-999, 7 no 999-999, 20 field 101,
    ''' 21 a repeated field, 22 index 001 on a one-line field, 23 lines starting at 002, 24 an index
    ''' skipping 002, 30 an unknown command, 31 field 009 in a request.
    ''' </summary>
    <Theory>
    <InlineData("000-000 = ATV" & vbCrLf & "001-0", 2)>
    <InlineData("000-000 = ATV" & vbCrLf & "001_000 = 1" & vbCrLf & "999-999 = 0", 3)>
    <InlineData("0A0-000 = ATV" & vbCrLf & "999-999 = 0", 4)>
    <InlineData("000-0B0 = ATV" & vbCrLf & "999-999 = 0", 5)>
    <InlineData("000-000 = ATV" & vbCrLf & "999-999 = 0" & vbCrLf & "001-000 = 1", 6)>
    <InlineData("000-000 = ATV" & vbCrLf & "001-000 = 1", 7)>
    <InlineData("000-000 = ATV" & vbCrLf & "101-000 = 1" & vbCrLf & "999-999 = 0", 20)>
    <InlineData("000-000 = ATV" & vbCrLf & "000-000 = ATV" & vbCrLf & "999-999 = 0", 21)>
    <InlineData("000-000 = ATV" & vbCrLf & "001-001 = 1" & vbCrLf & "999-999 = 0", 22)>
    <InlineData("000-000 = CRT" & vbCrLf & "029-002 = B" & vbCrLf & "999-999 = 0", 23)>
    <InlineData("000-000 = CRT" & vbCrLf & "029-001 = A" & vbCrLf & "029-003 = C" & vbCrLf & "999-999 = 0", 24)>
    <InlineData("000-000 = XYZ" & vbCrLf & "999-999 = 0", 30)>
    <InlineData("000-000 = CRT" & vbCrLf & "009-000 = 0" & vbCrLf & "999-999 = 0", 31)>
    Public Sub MalformedTextRaisesItsErrorNumber(ByVal texto As String, ByVal nrErro As Integer)
        Dim ex = Assert.Throws(Of ProtocoloGP.ProtocoloGpException)(Sub() Carrega(texto))
        Assert.Equal(nrErro, ex.NrErro)
    End Sub

    <Fact>
    Public Sub NoCheckLetsAnyCommandAndFieldPass()
        ' Nenhum lets EXT with reply field 009 load, but the request checks still apply when the
        ' same text is written out under ArquivoReq.
        Dim p = Carrega("000-000 = EXT" & vbCrLf & "009-000 = 0" & vbCrLf & "999-999 = 0", ProtocoloGP.tipoConsistencia.Nenhum)
        Assert.Equal(ProtocoloGP.Comandos.EXT, p.ComandoAExecutar)
        Assert.Throws(Of ProtocoloGP.ProtocoloGpException)(Function() p.Text(ProtocoloGP.tipoConsistencia.ArquivoReq))
    End Sub

    <Fact>
    Public Sub RequestsThePointOfSaleAndGpuBuildPassTheCheck()
        For Each req In {"000-000 = ATV" & vbCrLf & "001-000 = 2" & vbCrLf & "999-999 = 0",
                         "000-000 = ADM" & vbCrLf & "001-000 = 4" & vbCrLf & "999-999 = 0", ReqCRT}
            Dim p = Carrega(req)
            ' Setting NomeRede adds field 010, and the result still passes the request check done
            ' by Text().
            p.NomeRede = "LANVOBEX"
            Assert.Contains("010-000 = LANVOBEX", p.Text())
        Next
    End Sub

    <Fact>
    Public Sub ConfirmationReplyKeepsRequestFields()
        Dim p = Carrega("000-000 = CNF" & vbCrLf & "001-000 = 5" & vbCrLf & "002-000 = 123" & vbCrLf & "010-000 = LANVOBEX" & vbCrLf &
                        "027-000 = 77,1,2" & vbCrLf & "999-999 = 0")
        ' GeraRetornoCNF answers with 009 = 0 and 011 = 00 and copies field 027 from the request.
        Dim r = p.GeraRetornoCNF()
        Assert.Contains("009-000 = 0", r)
        Assert.Contains("011-000 = 00", r)
        Assert.Contains("027-000 = 77,1,2", r)
    End Sub

    <Fact>
    Public Sub AdmReplyHasTwoDigitType()
        Dim p = Carrega("000-000 = ADM" & vbCrLf & "001-000 = 4" & vbCrLf & "999-999 = 0")
        ' The type passed in is written as two digits, so 2 becomes "02".
        Assert.Contains("011-000 = 02", p.GeraRetornoAdm(2))
    End Sub

    ''' <summary>
    ''' Only the transaction number and the cancellation flag vary; 555 and "1,2" are fixed and
    ''' reappear in the replies and in the third leg.
    ''' </summary>
    Private Shared Function Venda(ByVal p As ProtocoloGP, ByVal nrTransacao As Integer, ByVal cancelamento As Boolean) As String
        Return p.GeraRetornoCRTouCNC(ProtocoloGP.TipoTransacao.CartaoCreditoAVista, nrTransacao, 555, #3/5/2026 2:07:09 PM#, #3/5/2026 2:07:10 PM#,
                                     #3/5/2026 2:07:09 PM#, "1,2", "Operador", Nothing, "ADMIN", "MSG1", "MSG2", "10,50", "JOSE", "GASOLINA", "POSTO", "CARTAO X", cancelamento)
    End Function

    <Fact>
    Public Sub SaleReplyCarriesReceiptFromCupom1()
        Dim r = Venda(Carrega(ReqCRT), 77, False)
        Dim p = Carrega(r, ProtocoloGP.tipoConsistencia.ArquivoResp)
        Assert.Equal("0", p(9))
        ' The transaction number 77 goes to field 013 and into the receipt as "AUTORIZACAO: 77".
        Assert.Equal("77", p(13))
        Assert.Equal("1,2", p(27))
        Assert.Equal("0503140709", p(15))
        Dim cupom = p(29)
        Assert.Contains("COMPROVANTE DE VENDA", cupom)
        Assert.Contains("POSTO", cupom)
        Assert.Contains("10,50", cupom)
        Assert.Contains("AUTORIZACAO: 77", cupom)
        Assert.Contains("DATA: 05032026", cupom)
        Assert.Contains("REDE EXPANSIVA", cupom)
        Assert.DoesNotContain("[", cupom)
        ' Field 028 must equal the receipt's line count, which splitting field 029 on vbCr gives.
        Assert.Equal(cupom.Split(vbCr(0)).Length.ToString(), p(28))
    End Sub

    <Fact>
    Public Sub CancellationReplyCarriesReceiptFromCupom2()
        ' A CNC request is made from ReqCRT by swapping only the command.
        Dim cnc = Carrega(ReqCRT.Replace("= CRT", "= CNC"))
        Dim p = Carrega(Venda(cnc, 0, True), ProtocoloGP.tipoConsistencia.ArquivoResp)
        Assert.Equal("0", p(9))
        Assert.Contains("COMPROVANTE DE CANCELAMENTO", p(29))
        ' For a cancellation, 555 lands in field 025, and field 026 gets the same value the sale
        ' reply puts in 015.
        Assert.Equal("555", p(25))
        Assert.Equal("0503140709", p(26))
    End Sub

    <Fact>
    Public Sub SaleWithoutTransactionIsAWarning()
        ' Transaction number 0 turns the sale into a warning: 009 becomes 1 and field 027 is left
        ' out, so p(27) is Nothing.
        Dim p = Carrega(Venda(Carrega(ReqCRT), 0, False), ProtocoloGP.tipoConsistencia.ArquivoResp)
        Assert.Equal("1", p(9))
        Assert.Null(p(27))
    End Sub

    <Fact>
    Public Sub ErrorRepliesCarryCodeAndMessage()
        Dim p = Carrega(ReqCRT)
        ' The sale reply is built and discarded first, so the error reply comes from an object
        ' that already produced a receipt; it must still carry no field 029.
        Venda(p, 77, False)
        Dim r = Carrega(p.GeraRetornoCRTComErro(ProtocoloGP.TipoTransacao.CartaoCreditoAVista, 5, "Senha invalida", Nothing, "ADMIN", Now),
                        ProtocoloGP.tipoConsistencia.ArquivoResp)
        Assert.Equal("5", r(9))
        Assert.Null(r(29))
        Assert.Equal("Senha invalida", r.MensagemAoOperador)

        ' A fresh ProtocoloGP holds no request, so the error reply itself fills command ADM, the
        ' network name and the TimeOutRede message, with that error's code in 009.
        Dim vazio = Carrega(New ProtocoloGP().GeraRetornoErro(DirComum.Erros.TimeOutRede), ProtocoloGP.tipoConsistencia.ArquivoResp)
        Assert.Equal(ProtocoloGP.Comandos.ADM, vazio.ComandoAExecutar)
        Assert.Equal("68", vazio(9))
        Assert.Equal("Expansiva", vazio.NomeRede)
        Assert.Equal("Não houve resposta da Rede no prazo previsto", vazio.MensagemAoOperador)
    End Sub

    <Fact>
    Public Sub ThirdLegCopiesOnlyItsFields()
        Dim req = Carrega(ReqCRT)
        req.NomeRede = "LANVOBEX"
        Dim p = Carrega(Venda(req, 77, False), ProtocoloGP.tipoConsistencia.ArquivoResp)
        ' The third leg keeps only fields 000, 001, 002, 010, 012 and 027; False gives NCN and
        ' True gives CNF.
        Dim ncn = p.Fabrica_GeraPerna3(False)
        Assert.Equal("000-000 = NCN" & vbCrLf & "001-000 = 3" & vbCrLf & "002-000 = 123" & vbCrLf & "010-000 = LANVOBEX" & vbCrLf &
                     "012-000 = 555" & vbCrLf & "027-000 = 1,2" & vbCrLf & "999-999 = 0", ncn.Text())
        Assert.Equal(ProtocoloGP.Comandos.CNF, p.Fabrica_GeraPerna3(True).ComandoAExecutar)
        ' The "being executed" reply keeps only the command and the identification.
        Assert.Equal("000-000 = NCN" & vbCrLf & "001-000 = 3" & vbCrLf & "999-999 = 0", ncn.GeraRetornoSendoExecutado())
    End Sub

    <Fact>
    Public Sub RequestWrittenIntoANetworkFolderIsReadBack()
        Using pasta As New PastaTemporaria("Req")
            ' GravaArquivoIntPos001 writes Req/IntPos.001 under the given folder;
            ' LeDeletaArquivoIntPOS001 takes no folder and runs here with the temporary folder as
            ' the working directory.
            Assert.True(DirReq.GravaArquivoIntPos001(ReqCRT, pasta.Info))
            Assert.True(File.Exists(Path.Combine(pasta.Info.FullName, "Req", "IntPos.001")))
            Assert.Equal(ReqCRT, DirReq.LeDeletaArquivoIntPOS001())
            ' The first read deleted the file, so a second read gives "".
            Assert.Equal("", DirReq.LeDeletaArquivoIntPOS001())
            ' A folder that does not exist makes the write return False rather than throw.
            Assert.False(DirReq.GravaArquivoIntPos001(ReqCRT, New DirectoryInfo(Path.Combine(pasta.Info.FullName, "nada"))))
        End Using
    End Sub

    <Fact>
    Public Sub ReplyIsAwaitedThenTimesOut()
        Using pasta As New PastaTemporaria()
            ' Both writers take no folder and write into the working directory, which is pasta;
            ' the waits read the files back through pasta.Info, and CanceladoPeloUsuario shows up
            ' as 009 = 2.
            DirResp.RetornaArquivoIntPosSts("STS")
            DirResp.GeraRetornoErro(DirComum.Erros.CanceladoPeloUsuario)
            Assert.Equal("STS", DirResp.EsperaArquivoIntPosStsOuTimeOut(pasta.Info))
            Assert.Contains("009-000 = 2", DirResp.EsperaArquivoIntPos001OuTimeOut(pasta.Info))
            Dim inicio = Now
            ' The status file is gone after the first wait, so this wait finds nothing and returns
            ' "" no sooner than a second later; the delete then finds no file and returns False.
            Assert.Equal("", DirResp.EsperaArquivo(pasta.Info, 1, DirResp.PathSts))
            Assert.True(Now >= inicio.AddSeconds(1))
            Assert.False(DirResp.DeletaIntPosSts(pasta.Info))
        End Using
    End Sub

    <Fact>
    Public Sub FleetCommandsAndFinalization()
        ' Quantity 2 and price 1.5 are written with four decimals and "." as the separator:
        ' "2.0000" and "1.5000".
        Dim prods = {New AutorizadorCA.VendaProduto With {.CodProduto = 7, .Qtde = 2D, .Valor = 1.5D}}
        Assert.Equal("TEFSERVER PDV=12,V=15,Variaveis=""65,CT?123,,ABC1234,1000,111,9999,7,2.0000,1.5000""",
                     AutorizadorCA.MontarStringVendaCA("CT?123", "ABC1234", 12, "111", "9999", 1000, prods))
        Assert.Equal("TEFSERVER PDV=12,Variaveis=""66,CT?123,,111,9999,7""",
                     AutorizadorCA.MontarStringConsultaSaldoCA("CT?123", 12, "111", "9999", prods))
        Assert.Equal("TEFSERVER PDV=12,Variaveis=""67,77,222,8888""", AutorizadorCA.MontarStringCancelamento(12, 77, "222", "8888"))
        Dim nr As Integer, cpf As String = "", senha As String = ""
        ' MontaStringFinalizacaoCA builds the part after the number; GetStringFinalizacaoCA splits
        ' number, cpf and password back out, and throws ApplicationException when parts are
        ' missing, as with "77,111".
        AutorizadorCA.GetStringFinalizacaoCA("77," & AutorizadorCA.MontaStringFinalizacaoCA("111", "9999"), nr, cpf, senha)
        Assert.Equal({"77", "111", "9999"}, {nr.ToString, cpf, senha})
        Assert.Throws(Of ApplicationException)(Sub() AutorizadorCA.GetStringFinalizacaoCA("77,111", nr, cpf, senha))

        ' A comma typed in the plate or password shifts no field.
        Assert.Equal("TEFSERVER PDV=12,V=15,Variaveis=""65,CT?123,,ABC1234,1000,111,9999,7,2.0000,1.5000""",
                     AutorizadorCA.MontarStringVendaCA("CT?123", "ABC,1234", 12, "111", "99,99", 1000, prods))
        AutorizadorCA.GetStringFinalizacaoCA("77," & AutorizadorCA.MontaStringFinalizacaoCA("111", "99,99"), nr, cpf, senha)
        Assert.Equal("9999", senha)
    End Sub

    <Fact>
    Public Sub PrescriptionCommandsAndFinalization()
        ' 432 is written with two decimals as "432.00" and the flag as "True"; the command ends
        ' with an empty last field.
        Assert.Equal("TEFSERVER PDV=4,Variaveis=""86,1,1234,2,432.00,True,3,""", AutorizadorMP.MontaStringVendaMP(4, 432D, "1234", 2, True, 3, 1))
        Assert.Equal("TEFSERVER PDV=4,Variaveis=""74,1,1234,LOGIN""", AutorizadorMP.MontaStringSaldoMP(4, 1, "1234", "LOGIN"))
        ' The value 12.34 does not appear in the cancellation; the login loses its comma, double
        ' quotes become single quotes and angle brackets become parentheses.
        Assert.Equal("TEFSERVER PDV=4,Variaveis=""73,1,77,1234,Login,3,a 'b' (c)""",
                     AutorizadorMP.MontaStringCancelamentoMP(4, 1, 77, 12.34D, "Log,in", 3, "a ""b"" <c>"))
        Dim nr As Integer, valor As Decimal, dep As Integer
        ' "77," plus the built tail parses back to number 77, value 12.5 and 2; "77" alone throws.
        AutorizadorMP.GetStringFinalizacaoMP("77," & AutorizadorMP.MontaStringFinalizacaoMP(12.5D, 2), nr, valor, dep)
        Assert.Equal(77, nr)
        Assert.Equal(12.5D, valor)
        Assert.Equal(2, dep)
        Assert.Throws(Of ApplicationException)(Sub() AutorizadorMP.GetStringFinalizacaoMP("77", nr, valor, dep))

        ' The value keeps its "." on a machine with comma decimals.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        ' Under pt-BR "." is not the decimal separator, yet "12.50" still parses to 12.5, so the
        ' parse does not follow the thread's culture; Finally restores the culture for later
        ' tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Try
            AutorizadorMP.GetStringFinalizacaoMP("77,12.50,2", nr, valor, dep)
            Assert.Equal(12.5D, valor)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

End Class
