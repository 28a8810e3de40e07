Option Strict On
Public Class FormComprasFrotas
    ''' <summary>
    ''' Card data for the send step: "CT" plus the PINPAD digits, or "CT?" plus the typed digits. It
    ''' stays empty until Continuar succeeds, and ShowCenario1Ou2(False) resets it.
    ''' </summary>
    Private trilha2 As String = ""

    Private Sub ShowCenarioInicio()
        LabelErro.Text = "" : TextDig.Text = "" : txtPlaca.Text = "" : txtKmAtual.Value = 0 : txtCpfMotorista.Text = ""
        LabelEsperandoSenha.Text = "" : LabelMsgPinPad.Text = ""

        DSProdutos.Clear()

        ShowCenario1Ou2(False)

    End Sub

    Private Sub FormComprasFrotas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tamanhoFonte As Single = Inicia.Configuracoes.TamanhoFonte
        Me.Font = New Font(Font.FontFamily, tamanhoFonte, Font.Style, Font.Unit, Font.GdiCharSet, Font.GdiVerticalFont)

        ' A non-empty IntPos001ARetornar means the screen runs for a pending REQ. Cancel then
        ' exits the application instead of going back to the menu.
        If (My.Comum.IntPos001ARetornar = "") = False Then
            Me.ButtonMenuPrincipal.Text = "&9 - Cancelar"
            ' aqui devemos pegar o total do Req Gerado.
            Dim prot As New tefgp.ProtocoloGP
            prot.Text(tefgp.ProtocoloGP.tipoConsistencia.Nenhum) = My.Comum.LinhasReq
            Me.LabelValorTotal.Text = "Valor Total = " & prot.ValorTotal.ToString("C")
        Else
            Me.LabelValorTotal.Text = ""
        End If

        ShowCenarioInicio()

    End Sub

    Private Sub ButtonIncluirProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIncluirProduto.Click
        If FormIncluirProduto.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Dim drv As DataRowView = CType(Me.ProdutosBindingSource.AddNew, DataRowView)
        Dim dr As DSProdutos.ProdutosRow = CType(drv.Row, DSProdutos.ProdutosRow)

        ' colocando o Valor Unitário
        dr.ValorUn = ConvertDecimal4Casas(FormIncluirProduto.ValorUn.Value)

        ' colocando o Valor Total
        dr.ValorTotal = ConvertDecimal2Casas(FormIncluirProduto.ValorTotal.Value)

        ' Colocando o Codigo
        dr.Codigo = CInt(FormIncluirProduto.Codigo.Value)

        ' Colocando a Qtde
        dr.Qtde = ConvertDecimal4Casas(FormIncluirProduto.Qtde.Value)


    End Sub

    Private Sub ButtonExcluirProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExcluirProduto.Click
        ' Position is -1 when the grid has no rows.
        If Me.ProdutosBindingSource.Position < 0 Then
            MsgBox("Não há registro selecionado", MsgBoxStyle.Information)
        Else
            Me.ProdutosBindingSource.RemoveCurrent()
        End If

    End Sub

    Private Sub ButtonMenuPrincipal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuPrincipal.Click
        If (My.Comum.IntPos001ARetornar = "") = False Then
            Application.Exit()
            Exit Sub
        End If

        ShowCenarioInicio()
        FormMenu.Show()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Closing this form ends the whole application.
    ''' </summary>
    Private Sub FormComprasFrotas_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub

    Private Sub ButtonComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonComm.Click
        EnviaComandoCompra()
    End Sub

    Public Enum TipoCartao
        CartaoPersonal = 0
        CartaoFrotas = 1
    End Enum

    Private Function GetTipoCartao() As TipoCartao
        ' Only a 16-character TextDig counts as Personal. Any other length is treated as a fleet
        ' card, and in PINPAD mode TextDig holds the digits the PINPAD returned.
        If Me.TextDig.Text.Length = 16 Then
            Return TipoCartao.CartaoPersonal
        Else
            ' por enquanto nao validar, poderia vir um cartao frota com cartão Personal, o que é 
            ' cdfrota + padrão de acesso, no futuro isto vai mudar, por enquanto relaxamos 
            Return TipoCartao.CartaoFrotas
        End If
    End Function

    Private Sub AjustaTelaTipoCartao(ByVal tipo As TipoCartao)
        If tipo = TipoCartao.CartaoFrotas Then
            Me.txtPlaca.Visible = True
            Me.txtKmAtual.Visible = True
            ' por enquanto nao validar, poderia vir um cartao frota com cartão Personal, o que é 
            ' cdfrota + padrão de acesso, no futuro isto vai mudar, pois quando ler no PINPAD, qeuro saber se é
            ' um cartao personal ou frota para ajustar a tela.
            Me.LabelTipoCartao.Text = "Aceita placa completa ou somente os ultimos 4 números."
        Else
            Me.txtPlaca.Visible = False
            Me.txtKmAtual.Visible = False
            Me.LabelTipoCartao.Text = "Cartão tipo Personal. Não é necessário digitar Placa e KM."
        End If


    End Sub

    Private Sub EnviaComandoCompra()

        ' This starts empty and grows by one element for each complete row, so Length counts the
        ' accepted products.
        Dim VendaProduto() As tefgp.AutorizadorCA.VendaProduto = {}
        Dim VendaProdutoTotal As Decimal = 0


        ' checando o DBProduto
        Dim QtdeProdutos As Integer = Me.ProdutosBindingSource.Count - 1
        ' A single row missing Codigo, Qtde or ValorTotal aborts the whole send, not just that
        ' row.
        For i As Integer = 0 To QtdeProdutos
            Dim drv As DataRowView = CType(Me.ProdutosBindingSource.Item(i), DataRowView)
            Dim dr As DSProdutos.ProdutosRow = CType(drv.Row, DSProdutos.ProdutosRow)

            ' se Codigo, Qtde e ValorTotal nao está nulos então pode processar
            If dr.IsCodigoNull() = False AndAlso dr.IsQtdeNull() = False AndAlso dr.IsValorTotalNull() = False Then
                ' estamos OK, vamos guardar os dados.
                ReDim Preserve VendaProduto(VendaProduto.Length)
                With VendaProduto(VendaProduto.Length - 1)
                    .CodProduto = dr.Codigo
                    .Qtde = dr.Qtde
                    .Valor = dr.ValorTotal
                End With

                ' jogando o total do produto para total da venda
                VendaProdutoTotal += dr.ValorTotal
            Else
                MsgBox("Por favor, digite o código, quantidade e valor")
                Exit Sub
            End If

        Next

        ' se não tiver produto, tem errado aqui.
        If VendaProduto.Length < 1 Then
            MsgBox("Por favor, digite algum produto")
            Exit Sub
        End If

        ' se Veio REQ Multiplo, faz a checagem do valor total da CA contra o valor total dos produtos
        If My.Comum.LinhasReq <> "" Then
            Dim prot As New tefgp.ProtocoloGP
            prot.Text(tefgp.ProtocoloGP.tipoConsistencia.Nenhum) = My.Comum.LinhasReq
            ' The products must add up exactly to the REQ total. For example, 100.00 against 99.99
            ' blocks the send.
            If (prot Is Nothing) = False AndAlso prot.ValorTotal <> VendaProdutoTotal Then
                MsgBox("Por favor, Preencha os produtos com o valor total da Nota Fiscal. Valor Preenchido = " & VendaProdutoTotal.ToString("C"))
                Exit Sub
            End If
        End If


        ' checando o cartao, se for PINPAD, validar que ja tem o cartao
        Dim CartaoT2 As String = Me.trilha2

        If Me.OpcaoPINPAD.Checked Then
            ' para PINPAD tem q ter o cartao antes
            If CartaoT2.Length < 2 Then
                MsgBox("Por favor, pressione o botão para ler o cartão no PINPAD")
                Exit Sub
            End If
        Else
            ' se digitar o cartao, na hora vai validar se é numerico
            If CartaoT2.Length < 2 Then
                MsgBox("Por favor, digite o cartão")
                Exit Sub
            End If
        End If

        If CartaoT2.Length < 1 Then  ' quando cancela a digitação
            Exit Sub
        End If

        ' Checando os outros dados obrigatorios
        Dim Placa As String = Me.txtPlaca.Text

        Dim CodReduzido As Integer = Inicia.Configuracoes.CodigoNaRede

        ' pegando o CPF do Motorista
        Me.txtCpfMotorista.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
        Dim CPFMotorista As String = Me.txtCpfMotorista.Text
        Me.txtCpfMotorista.TextMaskFormat = MaskFormat.IncludeLiterals

        Dim KmAtual As Integer = StrToIntDef(Me.txtKmAtual.Text, 0)

        ' For Personal cards, whatever was typed is replaced by KM 0 and plate "0" before sending.
        If GetTipoCartao() = TipoCartao.CartaoPersonal Then
            KmAtual = 0
            Placa = "0"
        Else
            If Placa.Length = 0 Then
                MsgBox("Por favor, digite a placa")
                Exit Sub
            End If

        End If

        If CartaoT2.Length = 0 Then
            MsgBox("Por favor, digite o cartão")
            Exit Sub
        End If

        If CPFMotorista.Length = 0 Then
            MsgBox("Por favor, digite o CPF do Motorista")
            Exit Sub
        End If

        Dim SenhaOriginal As String = Me.txtSenha.Text.Trim

        If SenhaOriginal.Length = 0 Then
            MsgBox("Por favor, solicite que o Motorista digite a senha")
            Exit Sub
        End If

        ' monta a dica de finalização
        Dim ContinuaFinalizacao As String = tefgp.AutorizadorCA.MontaStringFinalizacaoCA(CPFMotorista, SenhaOriginal)

        Dim comando As String = tefgp.AutorizadorCA.MontarStringVendaCA(CartaoT2,
                                                                        Placa,
                                                                        CodReduzido,
                                                                        CPFMotorista,
                                                                        SenhaOriginal,
                                                                        KmAtual,
                                                                        VendaProduto)

        EnviaComando(comando, SenhaOriginal, ContinuaFinalizacao)

    End Sub

    Private Sub ButtonPINPAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPINPAD.Click
        ' No REQ text is set on this prot, so its ValorTotal does not come from My.Comum.LinhasReq.
        Dim prot As New tefgp.ProtocoloGP
        ' por enquanto, ate o momento tem somente uma linha de REQ.
        Dim valorCompra As Decimal = prot.ValorTotal

        ' The button is hidden while the PINPAD call runs. Application.DoEvents inside
        ' PegaNumCartao still processes clicks, so it could otherwise be pressed again.
        ButtonPINPAD.Visible = False
        Me.trilha2 = PegaNumCartao(valorCompra)
        ButtonPINPAD.Visible = True

        ' The screen moves to the data-entry step only when a card was obtained. An empty result
        ' leaves the operator on the card step.
        If Me.trilha2.Length >= 2 Then
            ' editar os campos restantes
            Me.LabelMsgPinPad.Text = ""
            ShowCenario1Ou2(True)
        End If

    End Sub

    Private Function PegaNumCartao(ByVal ValorCompra As Decimal) As String
        Dim TrilhaDois As String = ""
        Me.LabelMsgPinPad.Text = ""

        If Me.OpcaoPINPAD.Checked Then
            Me.LabelMsgPinPad.Text = "por favor, passe o cartão no PINPAD"
            ' Lets the label repaint before the PINPAD call blocks the UI thread.
            Application.DoEvents()

            Dim Digitado As String = ""
            Dim SenhaPINCriptografada As String = ""

            ' Any status other than the three listed leaves TrilhaDois empty, and TextDig is still
            ' overwritten below.
            Select Case PINPAD.SolicitaCartaoEOuSenha(Digitado, SenhaPINCriptografada, True, False, ValorCompra)
                Case PINPAD.ErroPINPAD.ErroCanceladoOuTimeOut
                    Me.LabelMsgPinPad.Text = "Erro, veja mensagem no PINPAD"
                    Return ""
                Case PINPAD.ErroPINPAD.ErroComunicacaoOuHardware
                    Me.LabelMsgPinPad.Text = "Erro, comunicação PINPAD"
                    Return ""
                Case PINPAD.ErroPINPAD.Ok
                    ' cartao
                    TrilhaDois = "CT" & Digitado
            End Select

            ' TextDig receives the PINPAD digits so GetTipoCartao can decide the card type from
            ' their length.
            LabelErro.Text = "" : Me.TextDig.Text = Digitado
        Else
            If Me.TextDig.Text.Length = 0 Then
                MsgBox("Por favor, digite o cartão")
                Return ""
            End If

            ' checando se é numerico
            For I As Integer = 0 To (Me.TextDig.Text.Length - 1)
                If Char.IsDigit(Me.TextDig.Text.Chars(I)) = False Then
                    MsgBox("Por favor, digite o cartão somente com números")
                    Return ""
                End If

            Next

            ' The "CT?" prefix marks a typed card, while the PINPAD path uses "CT".
            TrilhaDois = "CT?" & Me.TextDig.Text

        End If

        Return TrilhaDois
    End Function

    ''' <summary>
    ''' This asks the PINPAD for the password and returns "" on cancel, timeout or a communication
    ''' error. The label shows which of these happened.
    ''' </summary>
    Private Function PegaSenhaOld() As String
        Me.LabelEsperandoSenha.Text = "Esperando Senha no PINPAD"
        Application.DoEvents()

        Dim SenhaOriginal As String = ""

        ' Efetua a compra
        Dim prot As New tefgp.ProtocoloGP

        ' por enquanto, ate o momento tem somente uma linha de REQ.
        Dim ValorCompra As Decimal = prot.ValorTotal
        Dim NumCartao As String = "1234567812345678"

        ' mando a SENHA, não pego trilha 2, mas pode ficar, pois eh até bom para comprovar 
        Select Case PINPAD.SolicitaCartaoEOuSenha(NumCartao, SenhaOriginal, False, True, ValorCompra)
            Case PINPAD.ErroPINPAD.ErroCanceladoOuTimeOut
                Me.LabelEsperandoSenha.Text = "Erro, veja mensagem no PINPAD"
                Return ""
            Case PINPAD.ErroPINPAD.ErroComunicacaoOuHardware
                Me.LabelEsperandoSenha.Text = "Erro, comunicação PINPAD"
                Return ""
            Case PINPAD.ErroPINPAD.Ok
                Me.LabelEsperandoSenha.Text = ""
        End Select

        Return SenhaOriginal

    End Function

    Private Sub EnviaComando(ByVal comando As String, ByVal senhaOriginal As String, ByVal comandoFinalizacao As String)
        FormResultadoComm.Comando = comando
        FormResultadoComm.ComandoFinalizacao = comandoFinalizacao
        FormResultadoComm.FormRetorno = Me
        FormResultadoComm.UsarFormCadastroSenhaRENTETRO = True
        FormResultadoComm.UsarFormSolicitarSenhaNovamente = True
        FormResultadoComm.SenhaRENTETROOriginal = senhaOriginal

        ' The screen is cleared before hiding, so returning via FormRetorno shows an empty form
        ' with no card, products or password.
        ShowCenarioInicio()

        FormResultadoComm.Show()
        Me.Hide()
    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        Me.LabelErro.Text = e.Exception.Message
    End Sub

    ''' <summary>
    ''' This handles both radio buttons. Switching the entry mode discards any card already read.
    ''' </summary>
    Private Sub OpcaoPINPAD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpcaoPINPAD.CheckedChanged, OpcaoDigitacao.CheckedChanged
        TextDig.Text = "" : ShowCenario1Ou2(False)
    End Sub

    ''' <summary>
    ''' False shows the card-entry step, clears trilha2 and makes Continuar the default button. True
    ''' locks the card field and shows the purchase fields.
    ''' </summary>
    Private Sub ShowCenario1Ou2(ByVal AposContinuar As Boolean)
        Me.LabelPlaca.Visible = AposContinuar
        ' no campo txtPlaca, devemos ver se é frota ou nao ANTES de colocar Visible = True
        ' pois dependendo do tipo do Cartão, mostra placa ou nao.
        Me.txtPlaca.Visible = AposContinuar

        Me.LabelTipoCartao.Visible = AposContinuar

        ' no campo LabelKm, devemos ver se é frota ou nao ANTES de colocar Visible = True
        ' pois dependendo do tipo do Cartão, mostra KM ou nao.
        Me.LabelKm.Visible = AposContinuar
        Me.txtKmAtual.Visible = AposContinuar

        Me.LabelCPF.Visible = AposContinuar
        Me.txtCpfMotorista.Visible = AposContinuar

        Me.LabelSenha.Visible = AposContinuar
        Me.txtSenha.Visible = AposContinuar

        Me.GroupBoxProdutos.Visible = AposContinuar
        Me.ButtonComm.Enabled = AposContinuar


        Me.LabelMsgPinPad.Visible = Not AposContinuar

        If AposContinuar = False Then
            Me.TextDig.Enabled = True
            Me.ButtonPINPAD.Visible = True
            ' Botao seta default
            Me.AcceptButton = Me.ButtonPINPAD

            trilha2 = ""

        Else
            ' AjustaTelaTipoCartao must run after the visibility lines above, because it overrides
            ' txtPlaca and txtKmAtual visibility for Personal cards.
            Me.TextDig.Enabled = False
            Me.ButtonPINPAD.Visible = False

            ' Botao seta default
            Me.AcceptButton = Me.ButtonComm

            ' tem que avaliar se é cartão de frota ou nao
            AjustaTelaTipoCartao(GetTipoCartao())

        End If

        ' mostrar o TextDig conforme a opção
        If Me.OpcaoPINPAD.Checked = True Then
            Me.LabelDig.Visible = False

            Me.TextDig.Visible = AposContinuar
            Me.TextDig.Enabled = False
        Else
            Me.LabelDig.Visible = True
            Me.TextDig.Visible = True
        End If

        ' The password is wiped on every step change, so it must be typed again after going back.
        LabelErro.Text = "" : LabelMsgPinPad.Text = "" : LabelEsperandoSenha.Text = "" : txtSenha.Text = ""
    End Sub
End Class
