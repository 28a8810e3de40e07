Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports ixsato.comum
Imports Xunit

''' <summary>The library is written for a Brazilian machine: each test runs under pt-BR.</summary>
Public Class IxsatoComumTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the culture the thread
    ''' had before pt-BR is set; xUnit builds a new instance for each test and disposes it
    ''' afterwards, restoring that culture.
    ''' </summary>
    Private ReadOnly CulturaAnterior As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = CulturaAnterior
    End Sub

    <Fact>
    Public Sub TStringsKeepsOrderedKeyValueLines()
        Dim t As New TStrings
        ' "a" is looked up by whole name, not as a prefix of "ab", and only the first "=" splits a
        ' line, so "cd" keeps "x=y"; IndexOfName counts from zero.
        t.Text = "ab=1" & vbCrLf & "cd=x=y" & vbCrLf & "a=curto"
        Assert.Equal("x=y", t.Values("cd"))
        Assert.Equal("curto", t.Values("a"))
        Assert.Equal(1, t.IndexOfName("cd"))
        Assert.Equal("ab", t.Names(0))
        t.Values("ab") = "2"
        ' Setting an absent key appends a new line after the existing ones, keeping their order.
        t.Values("ef") = "novo valor"
        Assert.Equal("ab=2" & vbCrLf & "cd=x=y" & vbCrLf & "a=curto" & vbCrLf & "ef=novo valor", t.Text)
        ' Only the entry containing a space is quoted in CommaText; "cd=x=y" stays bare despite
        ' its second "=".
        Assert.Equal("ab=2,cd=x=y,a=curto,""ef=novo valor""", t.CommaText)
        t.Delete(0)
        ' After Delete(0) removes "ab", the two-argument Values falls back to its default.
        Assert.Equal("padrao", t.Values("ab", "padrao"))
        ' A quoted item keeps its comma, so y1 reads "a,b" instead of being split.
        t.CommaText = "x1=1,""y1=a,b"""
        Assert.Equal("a,b", t.Values("y1"))

        ' With DiferenciaCase off the lookup ignores case, and with RetirarComentarios on the line
        ' starting with ";" is dropped, so asking for ";co" finds nothing.
        t.DiferenciaCase = False
        t.RetirarComentarios = True
        t.Text = "Chave=V" & vbCrLf & ";co=ment"
        Assert.Equal("V", t.Values("CHAVE"))
        Assert.Equal("", t.Values(";co"))
    End Sub

    <Fact>
    Public Sub TStringsLoadsXmlAttributesFilesAndPhases()
        Dim t As New TStrings
        ' With True each name carries the full element path from the root; without it the root is
        ' left out, so the attribute of c under r is "c/d". Text and comments are skipped, and
        ' unparseable XML returns False.
        Assert.True(t.LoadXMLAttributes("<raiz a=""1""><filho b=""2"" /></raiz>", True))
        Assert.Equal("1", t.Values("raiz/a"))
        Assert.Equal("2", t.Values("raiz/filho/b"))
        Assert.False(t.LoadXMLAttributes("<quebrado"))
        Assert.True(t.LoadXMLAttributes("<r><c d=""3"">texto<!-- nota --></c></r>"))
        Assert.Equal("3", t.Values("c/d"))

        Using pasta As New PastaTemporaria()
            Dim arquivo = Path.Combine(pasta.Info.FullName, "sub", "config.ini")
            ' The missing "sub" folder is created on save, and reloading gives the same Text.
            Assert.True(t.SaveToFile(arquivo))
            Dim lido As New TStrings
            Assert.True(lido.LoadFromFile(arquivo, True))
            Assert.Equal(t.Text, lido.Text)
            Assert.False(lido.LoadFromFile(arquivo & ".nada"))
        End Using

        Dim fases As New TStringsPhase
        ' Items split on the given ";", spaces around "=" are trimmed and single quotes keep a
        ' value containing a space; with commas in place of ";" the load fails.
        Assert.True(fases.LoadPhases("nome = 'Jose Silva' ; idade=30", ";"))
        Assert.Equal("Jose Silva", fases.Values("nome"))
        Assert.Equal("30", fases.Values("idade"))
        Assert.False(fases.LoadPhases("nome = x , y=1", ";"))
    End Sub

    <Fact>
    Public Sub TextConversions()
        ' Surrounding spaces and double quotes are stripped and a doubled quote inside becomes
        ' one; StrToAspas does the reverse.
        Assert.Equal("ab""c", AspasToStr(" ""ab""""c"" "))
        Assert.Equal("""a""""b""", StrToAspas("a""b"))
        Assert.Equal("it's", AspasSimplesToStr(StrToAspasSimples("it's")))
        ' A tab becomes "#9", its character code after "#".
        Assert.Equal("a#9b", StrToHex("a" & vbTab & "b"))
        Assert.Equal("Sao Joao", RetiraAcentos("São João"))
        Assert.Equal("S&#227;o", ReplaceAcentoToISO8859_1("São"))
        Assert.Equal("&lt;a href=&quot;x&quot;&gt;&amp;&apos;", StrToXml("<a href=""x"">&'"))
        Assert.Equal("<a> b", XmlToStr(StrToXml("<a> b", True)))
        ' "=" becomes #61 and "#" itself #35, so UnicodeToAscii can tell an escape from a literal
        ' "#" and restore the text.
        Assert.Equal("a#61b#35", AsciiToUnicode("a=b#"))
        Assert.Equal("a=b#", UnicodeToAscii("a#61b#35"))
        ' Two hex digits per character: "A" is 41 and the line feed is 0A.
        Assert.Equal("410A", ConvertString_to_StringHex("A" & vbLf))
        Assert.Equal("A" & vbLf, ConvertStringHex_to_String("410A"))
        Assert.Equal("ção", ConvertByteArrayToString(ConvertStringToByteArray("ção")))
        Assert.Equal("&#225;&#199;", HtmlCaracterToDecimalCode("áÇ"))
        Assert.Equal("a<br>b", ConvertTextboxToLabel("a" & vbCrLf & "b"))
        Assert.Equal("&lt;b&gt;", Str_to_SimpleText("<b>"))
        Assert.Equal("7AB", RetirarZerosEEspacosAEsquerda(" 007AB"))
        Assert.Equal("codigo", conversao.RetirarComentarios("codigo // nota"))
        ' The Boolean decides whether the delimiters are kept; when the text has no opening "[",
        ' the whole input comes back unchanged.
        Assert.Equal("[1,2]", CopiaDeAte("a[1,2]b", "[", "]", False))
        Assert.Equal("1,2", CopiaDeAte("a[1,2]b", "[", "]", True))
        Assert.Equal("a]b", CopiaDeAte("a]b", "[", "]", True))
        Assert.Equal("abxyxy", RetornarNoTamanho("ab", 4, "xy"))
    End Sub

    <Fact>
    Public Sub DefaultConversionsAndFormats()
        Assert.Equal(12, StrToIntDef("12", 0))
        ' "1,5" is not an integer, so the default comes back; "70000" exceeds the Short maximum of
        ' 32767, so StrToShortDef also returns its default 7.
        Assert.Equal(-1, StrToIntDef("1,5", -1))
        Assert.Equal(9000000000L, StrToInt64Def("9000000000", 0))
        Assert.Equal(CShort(7), StrToShortDef("70000", 7))
        ' Under pt-BR "1.234,56" reads "." as grouping and "," as decimal, yet "12.5" is still
        ' read as 12.5.
        Assert.Equal(1234.56D, StrToDecDef("1.234,56", 0))
        Assert.Equal(12.5D, StrToDecDef("12.5", 0))
        Assert.Equal(3D, StrToDecDef("x", 3))
        Assert.True(StrToBoolDef(" TRUE ", False))
        Assert.False(StrToBoolDef("n", True))
        Assert.Equal("Não", BoolToStrPT(False))
        ' Day first: "05/04/2011" is the fifth of April.
        Assert.Equal(New Date(2011, 4, 5), StrToDateDef("05/04/2011", Nothing))
        Assert.Equal(Date.MinValue, StrToDateDef("xx", Date.MinValue))
        ' The default gives pt-BR currency with grouping; the flag overload gives "1234.50", and
        ' the places overload rounds 1234.567 to 1234,57.
        Assert.Equal("R$ 1.234,50", DecToStr(1234.5D))
        Assert.Equal("1234.50", DecToStr(1234.5D, True, False))
        Assert.Equal("1234,57", DecToStr(1234.567D, 2))
        Dim d As New Date(2011, 4, 5, 13, 7, 9)
        Assert.Equal("05/04/2011 13:07:09", DateToStr(d, DateToStr_Formats.BR_DateTime))
        Assert.Equal("2011-04-05T13:07:09", DateToStr(d, DateToStr_Formats.UNC_ShortDateTime))
        Assert.Equal("20110405", DateToStr(d, DateToStr_Formats.yyyyMMdd))
        ' A format value that is not defined yields an empty string.
        Assert.Equal("", DateToStr(d, CType(99, DateToStr_Formats)))
        Assert.Equal("x", ObjectToStr(DBNull.Value, "x"))
    End Sub

    <Fact>
    Public Sub DecimalsAreTruncatedOrRounded()
        ' The ConvertDecimal functions truncate toward zero (2.999 to 2.99, -1.2349 to -1.234),
        ' while the Arredondar ones round; 2.5 giving 2 shows a half going to the even neighbour.
        Assert.Equal(2.99D, ConvertDecimal2Casas(2.999D))
        Assert.Equal(-1.234D, ConvertDecimal3Casas(-1.2349D))
        Assert.Equal(1.2345D, ConvertDecimal4Casas(1.23459D))
        Assert.Equal(1.234567D, ConvertDecimal6Casas(1.23456789D))
        Assert.Equal(2D, ArredondarDecimalSemCasas(2.5D))
        Assert.Equal(1.02D, ArredondarDecimal2Casas(1.015D))
        Assert.Equal(1.234D, ArredondarDecimal3Casas(1.2344D))
    End Sub

    <Fact>
    Public Sub ArraysAndSortedListsToTextAndBack()
        Assert.Equal("1,2,3", ConvertArrayIntToString({1, 2, 3}))
        ' Of the four entries one is dropped and one becomes 0, so "1,,x,3" gives three numbers;
        ' the string version keeps the empty item.
        Assert.Equal({1, 0, 3}, ConvertStrToArrayInt("1,,x,3"))
        Assert.Equal({"a", "", "b"}, ConvertStrToArrayStr("a,,b"))
        Assert.Equal("a;b", ConvertArrayStrToString({"a", "b"}, ";"c))
        ' Repeats are dropped in first-seen order; the other way, "x" and "y" both become 0, so
        ' four entries leave {5, 0}.
        Assert.Equal({"3", "1"}, ArrayIntToArrayStr({3, 1, 3}))
        Assert.Equal({5, 0}, ArrayStrToArrayInt({"5", "x", "y", "5"}))

        Dim lista = StrToSortedListStr("2[6];1[4,5];1[5,7]")
        ' Keys come back sorted, and a repeated key merges its lists without repeating 5: 1[4,5]
        ' and 1[5,7] give 1[4,5,7]. A bare key gets an empty list.
        Assert.Equal("1[4,5,7];2[6]", SortedListStrToStr(lista))
        Assert.Equal("2[6];5[]", SortedListStrToStr(StrToSortedListStr("2[6];5")))
        Assert.Equal("2[3,0]", SortedListIntToStr(StrToSortedListInt("2[3,3,x]")))
        Dim pares = StrToSortedListStr2("b-2;a-1;a-9;c")
        ' For a repeated key the first pair wins (a-1, not a-9), and "c" without a dash is left
        ' out.
        Assert.Equal("a-1;b-2", SortedListStrToStr(pares))

        Dim atuais As String() = {"a"}
        ' The array is passed by reference and grows only by items neither present nor empty, so
        ' "a" and "" are skipped.
        AdicionarItemsNoArray(atuais, {"b", "a", ""})
        Assert.Equal({"a", "b"}, atuais)
        Dim mapa As New SortedList(Of Integer, Integer())
        mapa.Add(1, {1})
        Dim novos As New SortedList(Of Integer, Integer())
        novos.Add(1, {2})
        novos.Add(3, {4})
        AdicionarItemsSortedList(mapa, novos)
        Assert.Equal("1[1,2];3[4]", SortedListIntToStr(mapa))
    End Sub

    <Fact>
    Public Sub MasksAndFormatting()
        Assert.Equal("12345678909", RetiraMascaras("123.456.789-09", True, False))
        Assert.Equal("ABC1234", RetiraMascaras("ABC-1234", True, True))
        Assert.Equal("123", RetirarLetras(" a1b2c3 "))
        Assert.Equal("12345-678", FormatarCEP("12345678"))
        ' With the second argument False the first block gets a dot as well, giving 12.345-678.
        Assert.Equal("12.345-678", FormatarCEP("12345-678", False))
        ' The layout follows the digit count: 14 digits format as a CNPJ, 11 as a CPF; for phones,
        ' ten digits get the area code in parentheses and eight only the dash.
        Assert.Equal("12.345.678/0001-95", FormatarCPF_CNPJ("12345678000195"))
        Assert.Equal("123.456.789-09", FormatarCPF_CNPJ("12345678909"))
        Assert.Equal("(12)3456-7890", FormatarTELEFONE("1234567890"))
        Assert.Equal("1234-5678", FormatarTELEFONE("12345678"))
        Assert.Equal("ababab", DuplicarString("ab", 3))
        Assert.Equal(2, RetornarQuantidadeCaracter("a,b,c", ","c))
        Assert.True(RetornarTemLetra(" 12a "))
        Assert.False(RetornarTemNumero("abc"))
        Dim texto = "  um  dois"
        ' ExtractFirstWord takes its argument by reference: the leading spaces and the word are
        ' removed from it, leaving " dois" with its space.
        Assert.Equal("um", str.ExtractFirstWord(texto))
        Assert.Equal(" dois", texto)
    End Sub

    <Fact>
    Public Sub DatesAgesAndWeekdays()
        Dim hoje As New Date(2024, 2, 10)
        ' With today as 2024-02-10: 2023-11-15 is two full months old, since the third would end
        ' on 02-15; 2023-02-10 is exactly one year; 1994-02-09 turned 30 the day before. The third
        ' part is singular for one and plural otherwise.
        Assert.Equal("2;mes;meses", Get_Idade("15/11/2023", hoje))
        Assert.Equal("1;ano;ano", Get_Idade("10/02/2023", hoje))
        Assert.Equal("30;ano;anos", Get_Idade("09/02/1994", hoje))
        Dim fimDeSemana As Integer
        ' The later date goes first: Monday 2024-02-05 to Monday 2024-02-12 spans seven days, two
        ' of them the weekend of the 10th and 11th, leaving 5; the weekend count returns by
        ' reference.
        Assert.Equal(5, Days_WeekendLess(New Date(2024, 2, 12), New Date(2024, 2, 5), fimDeSemana))
        Assert.Equal(2, fimDeSemana)
        Assert.Equal(New Date(2011, 4, 5), Get_New_Format_Date("05/04/2011"))
        ' Adding months clamps to the last valid day: March 31 plus one is April 30, and December
        ' 31 plus two is February 29 in the leap year 2008.
        Assert.Equal(New Date(2007, 4, 30), RetornarProximaDataValida(New Date(2007, 3, 31), 1))
        Assert.Equal(New Date(2008, 2, 29), RetornarProximaDataValida(New Date(2007, 12, 31), 2))
        ' 23:00 at -02:00 is 01:00 UTC on the 4th, and the 4th is expected, so the offset is
        ' applied rather than dropped; text without a time yields Date.MinValue.
        Assert.Equal(New Date(2011, 5, 4), RetornarDataSemFusoHorario("2011-05-03T23:00:00-02:00"))
        Assert.Equal(New Date(2011, 4, 19), RetornarDataSemFusoHorario("2011-04-19T10:00:00-03:00"))
        Assert.Equal(Date.MinValue, RetornarDataSemFusoHorario("2011"))
        Assert.Equal("20110405", GerarDataChave(New Date(2011, 4, 5)))
        Assert.Equal(New Date(2011, 4, 25), GerarDataRetorno("20110425"))
        ' The same result under en-US shows GerarDataRetorno reads the yyyyMMdd text regardless of
        ' the thread culture; pt-BR is then restored for the rest.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Assert.Equal(New Date(2011, 4, 25), GerarDataRetorno("20110425"))
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Assert.EndsWith(";ano;anos", Retornar_Idade("01/01/1990"))
    End Sub

    <Fact>
    Public Sub CalculationsWithEachRounding()
        Assert.Equal(4, CalculaDigito11("12"))
        Assert.Equal(0, CalculaDigito11("6"))
        Dim senha = GeraSenha()
        ' The password must parse as an integer from 99999 to 999999.
        Assert.InRange(CInt(senha), 99999, 999999)
        ' 15 percent of 200 is 30 and a base of 0 gives 0; likewise 25 is 12.5 percent of 200.
        Assert.Equal(30D, CalcularPorcentagem(200D, 15D, TiposArredodamento.SemArredamento))
        Assert.Equal(0D, CalcularPorcentagem(0D, 15D, TiposArredodamento.SemArredamento))
        Assert.Equal(12.5D, CalcularTaxaPorcentagem(25D, 200D, TiposArredodamento.Arredondamento2CasasDecimais))
        Assert.Equal(3.333D, CalcularDivisao(10D, 3D, TiposArredodamento.Arredondamento3CasasDecimais))
        Assert.Equal(0D, CalcularDivisao(10D, 0.5D, TiposArredodamento.SemArredamento))
        Assert.Equal(8D, CalcularMultiplicacao(2.5D, 3D, TiposArredodamento.ArredodamentoSemCasasDecimais))
        ' The expression is read with pt-BR numbers, so "1.234,5 + 2" is 1236.5.
        Assert.Equal(1236.5D, CalcularExpressao("1.234,5 + 2", TiposArredodamento.SemArredamento))
        Assert.Equal(3.33D, CalcularExpressao("10 / 3", TiposArredodamento.Arredondamento2CasasDecimais))
    End Sub

    <Fact>
    Public Sub Validations()
        Assert.Equal("OK", Verifica_Caracteres_Invalidos("jose.silva@x"))
        ' A space is named in the message; "COM1" gets a different message starting with Login
        ' Inválido.
        Assert.Equal("O Login contém caracteres inválidos: ' '", Verifica_Caracteres_Invalidos("jose silva"))
        Assert.StartsWith("Login Inválido", Verifica_Caracteres_Invalidos("COM1"))
        Assert.Equal("O Login contém caracteres inválidos: ' '", Verifica_Caracteres_Invalidos("jo e"))
        Assert.Equal("OK", Verifica_Caracteres_Invalidos_SpaceOK("jose silva"))
        Assert.Equal("Encontrados caracteres inválidos: '#'", Verifica_Caracteres_Invalidos_SpaceOK("jo#e"))
        Assert.True(Verificar_Caracteres_Invalidos_NomeArquivo("a/b"))
        Assert.True(ValidaCPF("12345678909"))
        Assert.False(ValidaCPF("12345678900"))
        ' This ValidaCPF wants digits only, so the punctuated form of a valid CPF fails.
        Assert.False(ValidaCPF("123.456.789-09"))
        Assert.True(ValidaCNPJ("11222333000181"))
        Assert.False(ValidaCNPJ("11222333000182"))
        Assert.False(ValidaCPF("1234567890A"))
        Assert.False(ValidaCNPJ("11.222.333/000"))
        Dim msg As String = ""
        Assert.True(ValidaCep("12345-678"))
        ' ValidaCep accepts the dashed form; on failure the ByRef msg tells whether the length or
        ' a non-digit was wrong.
        Assert.False(ValidaCep("1234567", msg))
        Assert.Equal("Erro, o Cep deve ter 8 dígitos", msg)
        Assert.False(ValidaCep("1234567a", msg))
        Assert.Equal("Erro, o Cep pode ter somente numeros", msg)
        ' Comma is the default separator and spaces after it are allowed; with ";" given, the
        ' second item "c" is not an address, so the list fails.
        Assert.True(ValidacaoEmail("a@b.com, c@d.com"))
        Assert.False(ValidacaoEmail("a@b.com;c", ";"c))
        ' One choice found in the allowed list is enough, "9" alone fails, and an empty choice
        ' fails when the third argument is False.
        Assert.True(Consistir_Escolha("3,9", "1,2,3"))
        Assert.False(Consistir_Escolha("9", "1,2,3"))
        Assert.False(Consistir_Escolha("", "1,2", False))
        Assert.True(ValidaNumero("0123"))
        Assert.False(ValidaNumero("12a"))
    End Sub

    <Fact>
    Public Sub FilesToTextAndBytesAndDeletion()
        Using pasta As New PastaTemporaria()
            Dim arquivo = Path.Combine(pasta.Info.FullName, "a", "b.txt")
            ' The missing folder "a" is created, and the text round-trips with its accented
            ' characters.
            Assert.True(files.StringToFile(arquivo, "ação", ".", True))
            Dim texto As String = "antes"
            Assert.True(files.FileToString(arquivo, texto, ".", True))
            Assert.Equal("ação", texto)
            Assert.True(files.StringToFile(arquivo, "!", ".", False, FileMode.Append))
            Dim bytes As Byte() = Nothing
            Assert.True(files.FileToBytes(arquivo, bytes))
            Assert.True(files.BytesToFile(arquivo & "2", bytes))
            Assert.Equal(File.ReadAllBytes(arquivo), File.ReadAllBytes(arquivo & "2"))
            ' On failure FileToString leaves the ByRef text untouched, so it still holds "ação".
            Assert.False(files.FileToString(arquivo & ".x", texto))
            Assert.Equal("ação", texto)

            For Each nome In {"log1.txt", "log2.txt", "xlog.txt", "outro.txt"}
                File.WriteAllText(nome, "")
            Next
            ' The counts trace the modes: Identico removes only outro.txt, Comecar then removes
            ' log1 and log2, and Conter finds just xlog.txt because the other two are already
            ' gone.
            Assert.Equal(1, files.DeleteFiles("outro.txt", ".", files.OpcoesNomeFile.Identico))
            Assert.Equal(2, files.DeleteFiles("log", ".", files.OpcoesNomeFile.Comecar))
            Assert.Equal(1, files.DeleteFiles("log", ".", files.OpcoesNomeFile.Conter))
            Assert.True(files.DeleteFile(arquivo))
            Assert.False(files.DeleteFile(arquivo))
            ' The Boolean chooses whether a missing folder is created; only the True call creates
            ' "nova".
            Assert.False(files.VerificarSeDiretorioExiste("nova", False))
            Assert.True(files.VerificarSeDiretorioExiste("nova", True))
            Assert.True(Directory.Exists("nova"))
        End Using
    End Sub

    <Fact>
    Public Sub LogsWriteToTheirTargets()
        Using pasta As New PastaTemporaria()
            Dim prefixo = Path.Combine(pasta.Info.FullName, "logs", "app")
            Dim arrayLog As New Log_Array(prefixo)
            ' Level 3 records detail 1 and drops detail 5, so Extract holds "primeira", "a" and
            ' "b", the first line with a prefix before its text.
            arrayLog.Nivel = 3
            arrayLog.detalhe(1, "primeira")
            arrayLog.detalhe(5, "ignorada")
            arrayLog.Detalhes({"a", "b"})
            Dim linhas = arrayLog.Extract()
            Assert.Equal(3, linhas.Length)
            Assert.EndsWith(" primeira", linhas(0))
            arrayLog.Close_FileLog()
            ' The file name is the prefix plus _yyyyMMdd and .log; closing adds a line ending in "
            ' Fim.".
            Dim diario = File.ReadAllText(prefixo & Now.ToString("_yyyyMMdd") & ".log")
            Assert.Contains("primeira" & vbCrLf & "a" & vbCrLf & "b" & vbCrLf, diario)
            Assert.Contains(" Fim.", diario)
            arrayLog.Clear()
            Assert.Empty(arrayLog.Extract())

            ' A day's file that could not be opened is tried again at the next write.
            Dim bloqueado = Directory.CreateDirectory(Path.Combine(pasta.Info.FullName, "x" & Now.ToString("_yyyyMMdd") & ".log"))
            ' A folder with the day file's name blocks opening: the first Gravar returns False,
            ' and once the folder is gone the next one opens the file and succeeds.
            Dim diario2 As New Log_Gravacao_Continua(Path.Combine(pasta.Info.FullName, "x"))
            Assert.False(diario2.Gravar("a"))
            bloqueado.Delete()
            Assert.True(diario2.Gravar("b"))
            diario2.CloseFile()

            Dim lista As New ListBox
            Dim listaLog As New Log_ListBox(lista)
            listaLog.detalhe(1, "x")
            listaLog.FastDetalhe("y")
            Assert.Equal(2, lista.Items.Count)
            Assert.Equal("y", lista.Items(1))
            listaLog.Clear()
            Assert.Equal(0, lista.Items.Count)

            Dim caixa As New TextBox With {.Multiline = True}
            Dim caixaLog As New Log_TextBox(caixa)
            caixaLog.FastDetalhe("z")
            ' The TextBox log starts with a "Log iniciado" line before the entries.
            Assert.EndsWith("Log iniciado" & vbCrLf & "z" & vbCrLf, caixa.Text)

            ' A null inner log is accepted: Status keeps its value and Extract holds the single
            ' entry.
            Dim porcentagem As New Log_ComPorcentagem(CType(Nothing, Log))
            porcentagem.Status = "rodando"
            porcentagem.detalhe(1, "w")
            Assert.Equal("rodando", porcentagem.Status)
            Assert.Single(porcentagem.Extract())
            ' A bare Log throws exactly System.Exception, the one type Assert.Throws accepts here.
            Assert.Throws(Of Exception)(Sub() Call New Log().FastDetalhe("x"))
        End Using
    End Sub

    <Fact>
    Public Sub ZipAndCompressionRoundTrip()
        Using pasta As New PastaTemporaria()
            Dim zip As New Zipar
            zip.CreateZip("teste.zip")
            zip.PutInZip("texto.txt", "conteúdo")
            zip.PutInZipByByte("dados.bin", {1, 2, 3})
            zip.FinishZip()
            Using leitor As New ICSharpCode.SharpZipLib.Zip.ZipFile("teste.zip")
                Dim entrada = leitor.GetEntry("texto.txt")
                Using s = leitor.GetInputStream(entrada), bytes As New MemoryStream
                    s.CopyTo(bytes)
                    Assert.Equal("conteúdo", ConvertByteArrayToString(bytes.ToArray()))
                End Using
                Assert.Equal(3L, leitor.GetEntry("dados.bin").Size)
            End Using
        End Using
        For Each modo In {ModoCodificacao.Binary, ModoCodificacao.Base64}
            Dim original = "texto repetido texto repetido ação"
            Assert.Equal(original, DesCompressString(CompressString(original, modo), modo))
        Next
    End Sub

    <Fact>
    Public Sub FieldsAreReadFromXmlByPath()
        Dim campos As New Campos("<pedido><item>1</item><item>2</item><cliente nome=""Ana"">X</cliente></pedido>")
        Assert.Equal("X", campos.Value("cliente"))
        Assert.Equal("Ana", campos.Value("cliente/@nome"))
        ' Value returns "" when the path matches two nodes, Values returns Nothing when none
        ' match, and ValueIndex past the end gives "".
        Assert.Equal("", campos.Value("item"))
        Assert.Equal({"1", "2"}, campos.Values("item"))
        Assert.Null(campos.Values("nada"))
        Assert.Equal("2", campos.ValueIndex("item", 1))
        Assert.Equal("", campos.ValueIndex("item", 2))

        Dim comNamespace As New Campos("<p xmlns=""urn:x""><v>9</v></p>", "urn:x")
        Assert.Equal("9", comNamespace.Value("*[local-name()='v']"))
        ' With the namespace passed to the constructor, the bare "v" path resolves as well.
        Assert.Equal("9", comNamespace.Value("v"))
    End Sub

    <Fact>
    Public Sub ComboTableAndAppSettings()
        Dim tabela = Get_DataTable_For_ComboBox({"1", "2"}, {"Um"})
        ' A value without a text takes the value as its text, so "2" shows "2"; repeated values
        ' raise ConstraintException.
        Assert.Equal(2, tabela.Count)
        Assert.Equal("Um", tabela(0).Text)
        Assert.Equal("2", tabela.FindByValue("2").Text)
        Assert.Throws(Of Data.ConstraintException)(Function() Get_DataTable_For_ComboBox({"1", "1"}, Nothing))

        ' The key is read from the test assembly's application settings, the default only when it
        ' is absent.
        Assert.Equal("valor do teste", configuracoes.GetAppSettings("ChaveDeTeste", "padrao"))
        Assert.Equal("padrao", configuracoes.GetAppSettings("Ausente", "padrao"))
    End Sub

End Class
