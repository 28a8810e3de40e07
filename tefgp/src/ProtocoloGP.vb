Partial Public Class ProtocoloGP

#Region "exception and enuns"
    ''' <summary>
    ''' Chooses which accepted-fields table the check uses: request or response.
    ''' </summary>
    Public Enum tipoConsistencia As Integer
        ArquivoReq = 0
        ArquivoResp = 1
        Nenhum = 2      ' sem consistencia da tabela
    End Enum

    ''' <summary>
    ''' Member names must match the field-0 text exactly. ToString gives "ADM" for the error reply's
    ''' default header and for GetCampo(0). nada stands for an unknown or missing command.
    ''' </summary>
    Public Enum Comandos As Integer
        nada = 0    ' erro

        ATV         ' Consulta Status Ativo
        ADM         ' Consulta Expansiva
        CHQ         ' Consulta Cheque

        CRT         ' Cartao de Credito
        PAG         ' Pagamento Eletronico
        CNC         ' Cancelamento de CRT
        CNF         ' Write a confirmation
        NCN         ' Write a não confirmation
        EXT         ' Encerra o programa da rede
    End Enum

    Public Enum TipoTransacao As Integer
        AdministrativaOutras = 1
        AdministrativaFechamento = 2
        CartaoCreditoAVista = 10
        CartaoCreditoParceladoPeloEstabelecimento = 11
        CartaoCreditoParceladoPelaAdministradora = 12
        PreAutorizacaoComCartaoCredito = 13
    End Enum

    ''' <summary>
    ''' NrErro carries the parse codes: 1 to 7 from LoadFromText, 20 to 24 from AddLinha, and 30
    ''' (command not accepted) and 31 (field not in the table) from ConsisteCampos.
    ''' </summary>
    Public Class ProtocoloGpException
        Inherits ApplicationException

        Private FErro As Integer
        Public ReadOnly Property NrErro() As Integer
            Get
                Return FErro
            End Get
        End Property
        Public Sub New(ByVal nrErro As Integer, ByVal message As String)
            MyBase.New(message)
            FErro = nrErro
        End Sub
    End Class
#End Region

#Region "Campos e variaveis privadas"
    'Na posicao 0, o comando a ser executado
    'os demais, numerados dos campos que serao consultados
    Private FCampos(100) As String

    ''' <summary>
    ''' Only these fields may take sequence numbers above 000. Their lines are held in one string
    ''' joined by CR.
    ''' </summary>
    Private CamposQueAceitamSequencia As Integer() = {19, 20, 21, 29}
    Private ComandosAceitos As String() = {"ATV", "ADM", "CHQ", "CRT", "PAG", "CNC", "CNF", "NCN"}

    ''' <summary>
    ''' Each entry is "field,name,command,...". A command followed by * marks the field as required
    ''' for it, a command without * as optional, and an unlisted command means the field is not
    ''' accepted. Entries are found by their leading three-digit code.
    ''' </summary>
    Private CamposAceitosReq As String() = new String () _
    {"000,Header,ATV,ADM,CHQ,CRT,PAG,CNC,CNF,NCN", _
     "001,Identificacao,ATV,ADM,CHQ,CRT,PAG,CNC,CNF,NCN", _
     "002,DocFiscal,CHQ*,CRT*,CNC*,CNF*,NCN*", _
     "003,ValorTotal,CHQ,CRT,PAG,CNC", _
     "004,Moeda,CRT*", _
     "005,CMC7,CHQ*,PAG*,CNC*", _
     "006,TipoPessoa,CHQ*,PAG*,CNC*", _
     "007,DocPessoa,CHQ*,PAG*,CNC*", _
     "008,DataCheque,,CHQ*,PAG*,CNC*", _
     "010,NomedaRede,ADM*,CRT*,CNC,CNF,NCN", _
     "012,NSU,CNC,CNF,NCN", _
     "022,DataComprovante,CNC", _
     "023,HoraComprovante,CNC", _
     "027,Fiscalizacao,CNF,NCN", _
     "033,Banco,CHQ*,PAG*,CNC*", _
     "034,Agencia,CHQ*,PAG*,CNC*", _
     "035,AcenciaDC,CHQ*,PAG*,CNC*", _
     "036,ContaCorrente,CHQ*,PAG*,CNC*", _
     "037,ContaCorrenteDC,CHQ*,PAG*,CNC*", _
     "038,NrCheque,CHQ*,PAG*,CNC*", _
     "039,NrChequeDC,CHQ*,PAG*,CNC*", _
     "041,CodigoBarras,PAG*"}

    Private CamposAceitosResp As String() = new String() _
    {"000,Header,ADM,CHQ,CRT,PAG,CNC", _
     "001,Identificacao,ADM,CHQ,CRT,PAG,CNC", _
     "002,DocFiscal,ADM*,CHQ*,CRT*,CNC*", _
     "003,ValorTotal,ADM*,CHQ,CRT,PAG,CNC", _
     "004,Moeda,ADM*,CRT*,CNC*", _
     "005,CMC7,ADM*,CHQ*,PAG*,CNC*", _
     "006,TipoPessoa,CHQ,PAG*", _
     "007,DocPessoa,CHQ,PAG*", _
     "008,DataCheque,,CHQ,PAG*", _
     "009,StatusTransacao,ADM,CHQ,CRT,PAG,CNC", _
     "010,NomedaRede,ADM,CHQ,CRT,PAG,CNC", _
     "011,TipoTrans,ADM,CHQ,CRT,PAG,CNC", _
     "012,NumeroNSU,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "013,CodigoTransacao,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "014,NrLoteTransacao,ADM*,CRT*,PAG*,CNC*", _
     "015,TimeStampHost,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "016,TimeStampLocal,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "017,TipoParcelamento,CRT*,PAG*", _
     "018,QtdeParcelas,CRT*,PAG*", _
     "019,DataVencimentoParcela,CRT*,PAG*", _
     "020,ValorParcela,CRT*,PAG*", _
     "021,NrTransacaoNSUParcela,CRT*,PAG*", _
     "022,DataComprovante,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "023,HoraComprovante,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "024,DataPreDatado,CRT*", _
     "025,NrTransacaoCancelada,ADM*,CNC", _
     "026,TimeStampTransacaoCancelada,ADM*,CNC", _
     "027,Fiscalizacao,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "028,QtdeLinhasComprovante,ADM,CHQ,CRT,PAG,CNC", _
     "029,LinhasComprovante,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "030,TextoEspecialOperador,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "031,TextoEspecialCliente,ADM*,CHQ*,CRT*,PAG*,CNC*", _
     "032,Autenticacao,CHQ*,PAG*", _
     "033,Banco,ADM*,CHQ*,PAG*,CNC*", _
     "034,Agencia,ADM*,CHQ*,PAG*,CNC*", _
     "035,AcenciaDC,ADM*,CHQ*,PAG*,CNC*", _
     "036,ContaCorrente,ADM*,CHQ*,PAG*,CNC*", _
     "037,ContaCorrenteDC,ADM*,CHQ*,PAG*,CNC*", _
     "038,NrCheque,ADM*,CHQ*,PAG*,CNC*", _
     "039,NrChequeDC,ADM*,CHQ*,PAG*,CNC*", _
     "040,NomeAdmistradora,ADM*,CHQ*,CRT*,PAG*,CNC*"}
#End Region

#Region "Properties"
    ' Get Campo
    ' Retorna o valo de um determinado campo numerico, ou uma das propriedades
    ' calculadas
    ' Para calcular a obrigatoriedade
    Default Public ReadOnly Property GetCampo(ByVal nrCampo As Integer) As String
        Get
            Select Case nrCampo
                Case 0
                    ' Fields 0 to 3 go through the typed properties. Field 0 comes back as the
                    ' command name, nada if unknown. A non-numeric field 1 or 2 throws on
                    ' conversion. Field 3 comes back in currency units instead of raw cents. An
                    ' index outside 0 to 100 throws.
                    Return ComandoAExecutar.ToString
                Case 1
                    Return Identificacao.ToString
                Case 2
                    Return DocFiscal.ToString
                Case 3
                    Return ValorTotal.ToString
                Case Else
                    Return FCampos(nrCampo)
            End Select
        End Get

    End Property

    ' Property comando a executar
    Public ReadOnly Property ComandoAExecutar() As Comandos
        Get
            Select Case FCampos(0)
                Case "ATV"
                    Return Comandos.ATV
                Case "ADM"
                    Return Comandos.ADM
                Case "CHQ"
                    Return Comandos.CHQ
                Case "CRT"
                    Return Comandos.CRT
                Case "PAG"
                    Return Comandos.PAG
                Case "CNC"
                    Return Comandos.CNC
                Case "CNF"
                    Return Comandos.CNF
                Case "NCN"
                    Return Comandos.NCN
                Case "EXT"
                    Return Comandos.EXT
            End Select
            Return Comandos.nada
        End Get
    End Property

    Public ReadOnly Property Identificacao() As Long
        Get
            Return FCampos(1)
        End Get
    End Property
    Public ReadOnly Property DocFiscal() As Long
        Get
            Return FCampos(2)
        End Get
    End Property
    Public ReadOnly Property ValorTotal() As Decimal
        Get
            ' Field 3 holds cents: "1050" gives 10.50.
            Return CDec(FCampos(3)) * 0.01D
        End Get
    End Property
    Public ReadOnly Property NSU() As Decimal
        Get
            Return FCampos(12)
        End Get
    End Property

    ' Propriedade NomeRede
    ' Aparecerá no retorno, pode ser modificado com this.nomeRede = 
    Public Property NomeRede() As String
        Get
            Return FCampos(10)
        End Get
        Set(ByVal Value As String)
            FCampos(10) = Value
        End Set
    End Property

    ' Propriedade MensagemAoOperador
    ' Pode aparecer no retorno (pelo proprio servidor secundario), ou erro no parse da mensagem
    ' se houver qqr erro - Para exibir, pode ser usado um valor default se for nothing
    '    nrdoc  - NRERRO - Descricao erro
    Public ReadOnly Property MensagemAoOperador() As String
        Get
            If FCampos(30) Is Nothing Then
                Return ""
            End If
            Return FCampos(30)
        End Get
    End Property
#End Region

#Region "LoadFromText - Carrega os campos a partir de uma string texto"


    Private Sub LoadFromText(ByVal texto As String, ByVal inicializarObjeto As Boolean)
        If inicializarObjeto Then
            ReDim FCampos(100)
        End If

        ' With inicializarObjeto False, loading into an object that already holds any field throws
        ' error 1. This reader never merges into existing data.
        For Each linha As String In FCampos
            If Not linha Is Nothing Then
                Throw New ProtocoloGpException(1, "Erro, FCampos ja contem dados")
            End If
        Next

        ' Splits on the carriage return only. In a CRLF file each LF stays at the start of the
        ' next piece and is removed just below. A file using bare LF line ends arrives as one long
        ' line.
        Dim ListLinhas As String() = texto.Split(vbNewLine(0))
        Dim FimDeArquivo As Boolean = False

        For Each linha As String In ListLinhas
            If linha.StartsWith(vbLf) Then linha = linha.Remove(0, 1)
            If linha.Length < 1 Then Continue For
            ' "NNN-SSS = " is exactly 10 characters, so a line of 10 carries an empty value.
            If linha.Length < 10 Then
                Throw New ProtocoloGpException(2, _
                    "Linha incorreta, deverá ter no mínimo 10 bytes: '" + linha + "'")
            End If

            ' Positions are zero-based: the dash is at 3, then space, equals and space at 7 to 9.
            If Not linha(3) = "-"c OrElse Not linha(7) = " "c OrElse Not linha(8) = "="c OrElse Not linha(9) = " "c Then
                Throw New ProtocoloGpException(3, _
                    "Linha incorreta, delimitadores espaço - = nao encontrados nas posições corretas: '" + linha + "'")
            End If

            Dim nrcampo As Integer

            Try
                nrcampo = Convert.ToInt32(linha.Substring(0, 3))
            Catch
                Throw New ProtocoloGpException(4, _
                    "Linha incorreta, primeira 3 posições não é numérico: '" + linha + "'")
            End Try

            Dim nrsequencia As Integer

            Try
                nrsequencia = Convert.ToInt32(linha.Substring(4, 3))
            Catch
                Throw New ProtocoloGpException(5, _
                    "Linha incorreta, posição 3-5 não é numérico: '" + linha + "'")
            End Try

            Dim Informacao As String = linha.Remove(0, 10)

            ' Any non-blank line after 999 is rejected, even another 999. Blank lines are skipped
            ' above and are still allowed.
            If FimDeArquivo Then
                Throw New ProtocoloGpException(6, _
                    "Linha não pode aparecer apos registro 999 - fim de arquivo")
            End If

            ' The 999 terminator is never stored; RetornaCampos always appends its own.
            If nrcampo = 999 Then
                FimDeArquivo = True
            Else
                Me.AddLinha(nrcampo, nrsequencia, Informacao)
            End If


        Next

        If Not FimDeArquivo Then
            Throw New ProtocoloGpException(7, "Erro, fim de arquivo (registro 999) não encontrado")
        End If

    End Sub

#End Region

#Region "Geração de arquivo de resposta"

    ' O codigo 0 (zero) sera gerado para indicar saida sem erros
    ' Valores positivos, na maioria dos codigos 1 - 99, representam erros
    ' Valores negativos representam mero aviso para o caixa, como "Cancelamento efetuado"
    '
    ' IMPORTANTE: A propriedade ComandoAExecutar pode indicar qual o comando
    ' que esta sendo executado, de modo que objetos laterais que se responsabilizam
    ' por envia-lo ao banco... saibam que campos deve preencher

    ' Cria um arquivo de retorno do confirma
    Public Function GeraRetornoCNF() As String
        ' The reply keeps every field loaded from the request and adds status 0, type "00" and
        ' zero receipt lines.
        FCampos(9) = "0"                    ' StatusTransacao
        FCampos(11) = "00"                  ' NR Reda transacao
        FCampos(28) = "0"                   ' saimos com as mensagens sem linhas de pagamento
        Return RetornaCampos(tipoConsistencia.ArquivoResp)
    End Function

    ' Cria um arquivo de retorno de uma mensagem administrativa
    ' (consulta ou fechamento). Com o códigoOU nulo (sem erros)
    Public Function GeraRetornoAdm(ByVal tipoTransacao As Integer) As String
        FCampos(9) = "0"                    ' sem erros
        ' Two digits, so 2 gives "02".
        FCampos(11) = tipoTransacao.ToString("00")
        FCampos(28) = "0"                   ' saimos com as mensagens sem linhas de pagamento
        Return RetornaCampos(tipoConsistencia.ArquivoResp)
    End Function


    ' Gera um cancelamento da ultima transacao feita em um
    ' determinado banco, conforme os parametros enviados
    Public Function GeraRetornoCRTouCNC( _
        ByVal TipoTransacao As TipoTransacao, _
        ByVal NumeroTransacaoOuZero As Integer, _
        ByVal NumeroNSUHost As Integer, _
        ByVal DataHoraHost As Date, _
        ByVal DataHoraLocal As Date, _
        ByVal DataHoraTransacaoOuNothing As Date, _
        ByVal Finalizacao As String, _
        ByVal TextoAoOperadorOuNothing As String, _
        ByVal TextoAoClienteOuNothing As String, _
        ByVal NomeAdministradora As String, _
        ByVal Mensagem1 As String, _
        ByVal Mensagem2 As String, _
        ByVal svalorTransacao As String, _
        ByVal nomeUsuario As String, _
        ByVal relacaoProdutos As String, _
        ByVal nomeEmpresa As String, _
        ByVal nomeCartao As String, _
        ByVal Cancelamento As Boolean _
        ) As String

        ' The enum value as two digits: CartaoCreditoAVista gives "10", AdministrativaOutras gives
        ' "01".
        FCampos(11) = CInt(TipoTransacao).ToString("00")

        FCampos(12) = NumeroNSUHost.ToString           ' nsu
        FCampos(13) = NumeroTransacaoOuZero.ToString   ' Numero da transacao

        ' A nonzero transaction number means approved: status 0, plus the finalization text in
        ' field 27, which the CNF/NCN leg copies back. With zero, a cancellation still reports 0
        ' and anything else reports 1.
        If NumeroTransacaoOuZero <> 0 Then
            FCampos(9) = "0"                    ' sem erros
            FCampos(27) = Finalizacao           ' Nao allow reenviar
        Else
            If Cancelamento Then
                FCampos(9) = "0"                    ' sem erros
            Else
                FCampos(9) = "1"                    ' warning
            End If
        End If

        ' Day, month and time without the year: 5 March 14:07:09 gives "0503140709".
        FCampos(15) = DataHoraHost.ToString("ddMMHHmmss")
        FCampos(16) = DataHoraLocal.ToString("ddMMHHmmss")
        ' #00:00:00# equals a default Date, so passing Nothing skips fields 22 and 23. Any other
        ' date is written, including midnight of a real day.
        If DataHoraTransacaoOuNothing <> #00:00:00# Then       ' Se não for null ou nothing, nada
            FCampos(22) = DataHoraTransacaoOuNothing.ToString("ddMMyyyy")
            FCampos(23) = DataHoraTransacaoOuNothing.ToString("HHmmss")
        End If

        ' In VB an empty string compares equal to Nothing, so "" also leaves fields 30 and 31 as
        ' they were.
        If TextoAoOperadorOuNothing <> Nothing Then FCampos(30) = TextoAoOperadorOuNothing
        If TextoAoClienteOuNothing <> Nothing Then FCampos(31) = TextoAoClienteOuNothing
        FCampos(40) = NomeAdministradora

        ' Ajusta a mensagem
        Dim Mensagem As String

        If Cancelamento Then
            Mensagem = My.Resources.Cupom2
        Else
            Mensagem = My.Resources.Cupom1
        End If

        Dim npos As Integer = Mensagem.IndexOf("/*")
        If npos > 0 Then
            Mensagem = Mensagem.Substring(0, npos).TrimEnd(vbCr(0), vbLf(0))
        End If

        ' Replaced before the loop, so the [010] placeholder always shows this fixed text and
        ' never the network name held in field 10.
        Mensagem = Mensagem.Replace("[010]", "REDE EXPANSIVA")
        ' Placeholders run from [001] to [099]; field 5 is "[005]". An unset field leaves its
        ' placeholder in the text. Fields 25, 26, 28 and 29 are written further down, so this
        ' call's values for them are not substituted here.
        For I As Integer = 1 To 99
            If FCampos(I) Is Nothing Then
                Continue For
            End If
            Mensagem = Mensagem.Replace(I.ToString("[000]"), FCampos(I))
        Next
        ' String.Replace with a Nothing value removes the placeholder.
        Mensagem = Mensagem.Replace("[Mensagem1]", Mensagem1)
        Mensagem = Mensagem.Replace("[Mensagem2]", Mensagem2)
        Mensagem = Mensagem.Replace("[Valor]", svalorTransacao)
        Mensagem = Mensagem.Replace("[NomeUsuario]", nomeUsuario)
        Mensagem = Mensagem.Replace("[RelacaoProdutos]", relacaoProdutos)
        Mensagem = Mensagem.Replace("[NomeEmpresa]", nomeEmpresa)
        Mensagem = Mensagem.Replace("[NomeCartao]", nomeCartao)
        ' Counts the CR-separated pieces, the same split RetornaCampos uses to write field 29 as
        ' 029-001, 029-002 and so on, so the count matches the lines written. "A" + CRLF + "B"
        ' gives 2, and an empty receipt still gives 1.
        FCampos(28) = Mensagem.Split(vbNewLine(0)).Length.ToString
        FCampos(29) = Mensagem

        ' Decided by the command loaded from the request, not by the Cancelamento flag. A CNC
        ' request gets the host NSU and host time in fields 25 and 26. A CRT with Cancelamento set
        ' gets only field 25, holding the transaction number.
        If ComandoAExecutar = Comandos.CNC Then
            FCampos(25) = NumeroNSUHost.ToString        ' nsu - transacao cancelada
            FCampos(26) = DataHoraHost.ToString("ddMMHHmmss")
        ElseIf Cancelamento Then
            FCampos(25) = NumeroTransacaoOuZero.ToString        ' Numero da transacao - transacao cancelada
        End If

        Return RetornaCampos(tipoConsistencia.ArquivoResp)
    End Function


    ' Gera um retorno de um erro de CRT (ex: Cartao invalido inserido)
    ' A mensagem de erro deve ser enviada para impressao ou exibido ao operador
    ' junto com PING se problema comunicacao com Host
    Public Function GeraRetornoCRTComErro( _
        ByVal TipoTransacao As TipoTransacao, _
        ByVal codigoErro As Integer, _
        ByVal TextoAoOperadorOuNothing As String, _
        ByVal TextoAoClienteOuNothing As String, _
        ByVal NomeAdministradora As String, _
        ByVal DataHoraHost As Date) As String

        FCampos(9) = codigoErro.ToString           ' error RENTETRO
        FCampos(11) = CInt(TipoTransacao).ToString("00")

        FCampos(28) = "0"                   ' Mensagem to customer e operador
        ' Cleared so a receipt left in field 29 from earlier is not written into the error reply.
        FCampos(29) = Nothing               ' nAo tem mensagens para o cliente

        If TextoAoOperadorOuNothing <> Nothing Then FCampos(30) = TextoAoOperadorOuNothing
        If TextoAoClienteOuNothing <> Nothing Then FCampos(31) = TextoAoClienteOuNothing
        FCampos(40) = NomeAdministradora
        If ComandoAExecutar = Comandos.CNC Then
            FCampos(25) = "0"        ' nsu - transacao cancelada
            FCampos(26) = DataHoraHost.ToString("ddMMHHmmss")
        End If
        Return RetornaCampos(tipoConsistencia.ArquivoResp)
    End Function

    ' Gera um arquivo de retorno com um codigo/descricao de erro
    ' a mensagem DEVE SER MOSTRADA PARA O OPERADOR!!!!
    ' Se o NomeRede for "", usar um padrao "Expansiva"
    Public Function GeraRetornoErro(ByVal erro As Erros) As String
        Return GeraRetornoErro(erro, RetornaDescErro(erro))
    End Function

    Public Function GeraRetornoErro(ByVal codigoErro As Integer, ByVal mensagemErroAoOperador As String) As String
        ' Comparing with Nothing also catches "", so a request that failed to load still gets a
        ' reply with an ADM header and identification 1.
        If FCampos(0) = Nothing Then FCampos(0) = Comandos.ADM.ToString
        If FCampos(1) = Nothing Then FCampos(1) = "1"
        FCampos(9) = codigoErro.ToString           ' error RENTETRO
        If NomeRede = "" Then NomeRede = "Expansiva"
        FCampos(11) = "99"                  ' Mensagem Administrativa
        FCampos(13) = Nothing               ' Nao ha nr transacao (mensagem administrativa)
        FCampos(28) = "0"                   ' saimos com as mensagens sem linhas de pagamento
        FCampos(29) = Nothing               ' nAo tem mensagens para o cliente
        FCampos(30) = mensagemErroAoOperador
        ' CNC replies carry fields 25 and 26 even on error, here with NSU 0 and the current local
        ' time.
        If ComandoAExecutar = Comandos.CNC Then
            FCampos(25) = "0"        ' nsu - transacao cancelada
            FCampos(26) = Now.ToString("ddMMHHmmss")
        End If
        Return RetornaCampos(tipoConsistencia.ArquivoResp)
    End Function
#End Region

#Region "Fabrica Terceira Perna"
    ''' <summary>
    ''' Copies only the fields the request table lists for CNF and NCN (000, 001, 002, 010, 012,
    ''' 027) into a fresh object. Nothing else of this transaction carries over.
    ''' </summary>
    Public Function Fabrica_GeraPerna3(ByVal confirmar As Boolean) As ProtocoloGP
        Dim Retorno As New ProtocoloGP
        If confirmar Then
            Retorno.FCampos(0) = "CNF"
        Else
            Retorno.FCampos(0) = "NCN"
        End If

        Retorno.FCampos(1) = FCampos(1)
        Retorno.FCampos(2) = FCampos(2)
        Retorno.FCampos(10) = FCampos(10)
        Retorno.FCampos(12) = FCampos(12)
        Retorno.FCampos(27) = FCampos(27)

        Return Retorno
    End Function

    ' Retorna a primeira e ultima linhas com
    ' a informacao de que esta sendo executado
    Public Function GeraRetornoSendoExecutado() As String
        ' Built directly, without the table check. Nothing fields concatenate as empty values.
        Return "000-000 = " + FCampos(0) + vbCrLf + "001-000 = " + FCampos(1) + vbCrLf + "999-999 = 0"
    End Function

#End Region

#Region "Accessor data in text format"
    ' Le ou grava os campos do objeto em formato texto, consistindo-os
    Public Property Text(Optional ByVal tipoConsistencia As tipoConsistencia = tipoConsistencia.ArquivoReq) As String
        Get
            ' Reading runs the same table check and may throw.
            Return RetornaCampos(tipoConsistencia)
        End Get
        Set(ByVal value As String)
            ' True clears every field first, so assigning Text replaces the whole content. The
            ' check then runs on the loaded fields and may throw.
            LoadFromText(value, True)
            ConsisteCampos(tipoConsistencia)
        End Set
    End Property

    ' Converte os campos do objeto ProtocoloGP em um string, conforme layout Gertec
    ' Se problema na consistencia dos campo, exception deve ser
    ' levantada
    Private Function RetornaCampos(ByVal tipoConsistencia As tipoConsistencia) As String
        Dim Retorno As String = ""

        Dim lowBound As Integer = FCampos.GetLowerBound(0)
        Dim upBound As Integer = FCampos.GetUpperBound(0)

        For I As Integer = lowBound To upBound
            ' Nothing fields are left out, but an empty string is written as an empty value.
            If FCampos(I) Is Nothing Then
                Continue For
            End If
            If Retorno <> "" Then
                Retorno = Retorno + vbNewLine
            End If

            ' Fields 19, 20, 21 and 29 are written one line per CR-separated piece, numbered from
            ' 001, even when the value has a single line. Every other field is written as -000.
            Dim MultiSequencia As Boolean = (Array.IndexOf(CamposQueAceitamSequencia, I) >= 0)
            Dim Informacao As String = FCampos(I)

            If Not MultiSequencia Then
                Retorno = Retorno + I.ToString("000") + "-000 = " + Informacao

            Else
                Dim linhas() As String = Informacao.Split(vbNewLine(0))

                For J As Integer = 0 To linhas.Length - 1
                    Dim linha As String = linhas(J)
                    ' Strips the LF left by splitting a CRLF value on CR, so values with CR or
                    ' CRLF breaks give the same lines.
                    If linha.StartsWith(vbLf) Then linha = linha.Remove(0, 1)   ' .net nao gera somenta linha feed

                    If J > 0 Then Retorno = Retorno + vbNewLine
                    Retorno = Retorno + I.ToString("000") + "-" + (J + 1).ToString("000") + " = " + linha

                Next
            End If
        Next

        ' Finaliza retorno
        Retorno = Retorno + vbNewLine + "999-999 = 0"

        ' The check runs after the text is built and can throw, so the caller gets no text when
        ' fields fail the table.
        ConsisteCampos(tipoConsistencia)
        Return Retorno
    End Function

    ' Esta funcao adiciona uma linha (lida do servidor) no objeto ProtocoloGP, realizando
    ' as varias consitencias necessarias
    Private Sub AddLinha(ByVal nrCampo As Integer, ByVal nrSequencia As Integer, ByVal sInformacao As String)
        ' Field numbers must lie from 0 to 100, the bounds of FCampos.
        If nrCampo < FCampos.GetLowerBound(0) OrElse nrCampo > FCampos.GetUpperBound(0) Then
            Throw New ProtocoloGpException(20, "nr Campo inválido: " + nrCampo.ToString)
        End If

        If nrSequencia = 0 Then
            ' Se numero sequencia 0, estou lendo ou um campo que nao admite
            ' multipla sequencia, ou a primeira informacao de um campo multiplo
            If Not FCampos(nrCampo) Is Nothing Then
                Throw New ProtocoloGpException(21, "Erro, campo " + nrCampo.ToString + " incluido varias vezes")
            End If
            FCampos(nrCampo) = sInformacao
        Else
            If Array.IndexOf(CamposQueAceitamSequencia, nrCampo) < 0 Then
                Throw New ProtocoloGpException(22, "Erro, campo " + nrCampo.ToString + " não aceita várias sequencias, deve ser 000")
            End If
            If FCampos(nrCampo) Is Nothing Then
                ' Looks ok
                If nrSequencia <> 1 Then
                    Throw New ProtocoloGpException(23, "Erro, campo " + nrCampo.ToString + " com sequencia invalida, a primeira sequencia deveria ser 1: " + nrSequencia.ToString)
                End If
                FCampos(nrCampo) = sInformacao
            Else
                Dim linhas() As String = FCampos(nrCampo).Split(vbNewLine(0))
                ' Sequences must run 1, 2, 3 with no gaps. After 001 and 002 the field holds two
                ' CR-separated pieces, so only 003 is accepted next.
                If nrSequencia <> linhas.Length + 1 Then
                    Throw New ProtocoloGpException(24, "Erro, campo " + nrCampo.ToString + " com sequencia invalida, deve aparecer iniciando em 1, com salto de 1: " + nrSequencia.ToString)
                End If
                ' Joined with a bare CR, the separator that both this split and RetornaCampos
                ' split on.
                FCampos(nrCampo) += vbCr + sInformacao
            End If
        End If
    End Sub
#End Region

#Region "Consistencia Campos"
    ' Consiste os campos na classe, verificando se possui todos
    ' conforme a lista dos campos aceitos (req/resp)
    Public Sub ConsisteCampos(ByVal tipoConsistencia As tipoConsistencia)
        If tipoConsistencia = tipoConsistencia.Nenhum Then Return
        If tipoConsistencia = tipoConsistencia.ArquivoReq Then
            ConsisteCampos(CamposAceitosReq)
        Else
            ConsisteCampos(CamposAceitosResp)
        End If
    End Sub

    ' O comando deve constar em ComandosAceitos, e cada campo preenchido deve constar na tabela
    Private Sub ConsisteCampos(ByVal camposAceitos As String())
        Dim Comando As String = FCampos(0)
        If Array.IndexOf(ComandosAceitos, Comando) < 0 Then
            Throw New ProtocoloGpException(30, "Erro, comando não aceito: '" & Comando & "'")
        End If

        For I As Integer = FCampos.GetLowerBound(0) To FCampos.GetUpperBound(0)
            If FCampos(I) Is Nothing Then Continue For
            If RetornaObrigatoriedadeDoCampo(I, Comando, camposAceitos) < 0 Then
                Throw New ProtocoloGpException(31, "Erro, campo " + I.ToString + " não consta no layout")
            End If
        Next
    End Sub

    ' Retorna no array de campos, a partir de um campo numrico, seu indice
    Private Function RetornaIndiceCamposAceitos(ByVal nrCampo As Integer, ByVal camposAceitos As String()) As Integer
        Dim sCampo As String = nrCampo.ToString("000")

        For I As Integer = camposAceitos.GetLowerBound(0) To camposAceitos.GetUpperBound(0)
            ' Prefix match on the three-digit code, so field 10 looks for "010". The first entry
            ' found wins.
            If camposAceitos(I).StartsWith(sCampo) Then
                Return I
            End If
        Next
        Return -1      ' Nao encontrado
    End Function

    ' Retorna a obrigatoriedade de um campo nr Campo, para um comando
    ' sComando, para um determinado array com a lista dos campos aceitos (req/resp)
    ' possiveis valores de retorno:
    '   -1 = campo nao consta no layout de resposta
    '    0 = opcao consta mas nao é aceita
    '    2 = campo pode ou nao vir
    '    1 = campo esta no layout e é obrigatorio
    Private Function RetornaObrigatoriedadeDoCampo(ByVal nrCampo As Integer, ByVal comando As String, ByVal camposAceitos As String()) As Integer
        Dim Indice As Integer = RetornaIndiceCamposAceitos(nrCampo, camposAceitos)
        If Indice < 0 Then
            Return -1       ' Campo nao existe no array, nao e aceito para o comando
        End If
        Dim CamposLidos() As String = camposAceitos(Indice).Split(",")
        ' Items 0 and 1 are the code and the name; commands start at item 2. A blank item, as in
        ' entry 008, matches no command name.
        For I As Integer = 2 To CamposLidos.GetUpperBound(0)
            If CamposLidos(I).StartsWith(comando) Then
                ' In the request table, field 2 for CRT gives 1, field 10 for CNC gives 2, field 4
                ' for ADM gives 0, and field 9 gives -1.
                If CamposLidos(I).EndsWith("*") Then
                    Return 1
                Else
                    Return 2
                End If
            End If
        Next
        Return 0        ' Não é requisitado para o comando/operacao
    End Function

#End Region


End Class
