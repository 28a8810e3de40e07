' Collects a card purchase with optional prescription and sends it through the authorizer. The
' card comes either from the PIN pad or from typed digits. AutorizadorMP builds the sale and
' finalization command strings, which are handed to FormResultadoComm while this form hides. When
' My.Comum.IntPos001ARetornar is non-empty, the total is parsed from My.Comum.LinhasReq through
' ProtocoloGP, and the menu button exits the application instead of returning to FormMenu.
Imports tefgp

Public Class FormComprasComReceita
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TamFonte As Single

        TamFonte = Configuracoes.TamanhoFonte
        ' Rebuilds the font with the configured size, keeping the current family, style, unit and
        ' charset.
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, TamFonte, Me.Font.Style, Me.Font.Unit, Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)

        'configurar botões para o fluxo
        'verifica se é uma compra retornando para o menu
        If (My.Comum.IntPos001ARetornar <> "") Then
            ' In return mode the menu button becomes a cancel that exits the application, as
            ' ButtonMenuPrincipal_Click shows.
            ButtonMenuPrincipal.Text = "&9 - Cancelar"
            Dim protocolo As New ProtocoloGP
            protocolo.Text = My.Comum.LinhasReq
            ' The "C" format renders the total as currency in the current culture.
            LabelValorTotal.Text = "Valor Total = " & protocolo.ValorTotal.ToString("C")
        Else
            LabelValorTotal.Text = "Valor Total = ?"
        End If

        LabelErro.Text = ""
        TextDig.Text = ""
        ' Syncs the card-entry controls with whichever input option starts checked.
        ShowModoComOuSemCartao()
    End Sub

    Private Sub ButtonMenuPrincipal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuPrincipal.Click
        If (My.Comum.IntPos001ARetornar <> "") Then
            ' A purchase started from a returning request has no menu to go back to, so the whole
            ' application ends.
            Application.Exit()
        Else
            FormMenu.Show()
            Me.Hide()
        End If
    End Sub

    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing this form by any means ends the application.
        Application.Exit()
    End Sub

    Private Sub ButtonComm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonComm.Click
        EnviaComandoCompra()
    End Sub

    Private Sub EnviaComandoCompra()
        Dim numcartao As String
        Dim valorcompra As Decimal
        Dim comandoFinalizacao As String
        Dim comando As String
        Dim QtdParcelas As Integer
        Dim temReceita As Boolean
        Dim dependente As Integer
        Dim CodOpc As Integer
        Dim CodNaRede As Integer

        LabelErro.Text = ""

        'pega o valor da compra
        Dim Protocolo As New ProtocoloGP
        ' The request lines are parsed only when present, and ValorTotal is read from this object
        ' below.
        If (My.Comum.LinhasReq <> "") Then
            Protocolo.Text = My.Comum.LinhasReq
        End If

        CodNaRede = Configuracoes.CodigoNaRede

        ' Typed numbers shorter than 13 characters are rejected before the card is read, e.g. 12
        ' digits shows the message and stops.
        If OpcaoPINPAD.Checked = False And TextDig.Text.Length < 13 Then
            MsgBox("Por favor, digite o cartão completo ou selecione para passar no PINPAD")
            Exit Sub
        End If

        valorcompra = Protocolo.ValorTotal

        'tenta pegar o número do cartão
        numcartao = PegaNumCartao(valorcompra)
        ' An empty result means PegaNumCartao already reported the problem, so nothing is sent.
        If numcartao.Length < 1 Then
            Exit Sub
        End If

        QtdParcelas = CInt(NumParcelas.Value)
        temReceita = ComReceita.Checked
        dependente = CInt(CodDep.Value)
        CodOpc = Configuracoes.CodigoOpcao1
        ' The finalization string uses the same total and dependent as the sale string.
        comandoFinalizacao = AutorizadorMP.MontaStringFinalizacaoMP(valorcompra, dependente)
        comando = AutorizadorMP.MontaStringVendaMP(CodNaRede, valorcompra, numcartao, QtdParcelas, temReceita, dependente, CodOpc)

        EnviaComando(comando, comandoFinalizacao)
    End Sub

    Private Function PegaNumCartao(ByVal ValorCompra As Decimal) As String
        PegaNumCartao = ""
        'tenta pegar o número do cartão
        If OpcaoPINPAD.Checked Then
            'pega o cartão do PINPAD
            LabelErro.Text = "por favor, passe o cartão no PINPAD"
            ' Lets the prompt repaint before the call to the PIN pad, which may block.
            Application.DoEvents()

            Dim resultado As PINPAD.ErroPINPAD
            Dim trilha2 As String = ""
            Dim Senha As String = ""
            resultado = PINPAD.SolicitaCartaoEOuSenha(trilha2, Senha, True, False, ValorCompra)
            ' Results not listed here leave the return value empty, so the caller sends nothing.
            Select Case resultado
                Case PINPAD.ErroPINPAD.ErroCanceladoOuTimeOut
                    LabelErro.Text = "Erro, veja mensagem no PINPAD"
                    Exit Function
                Case PINPAD.ErroPINPAD.ErroComunicacaoOuHardware
                    LabelErro.Text = "Erro, comunicação PINPAD"
                    Exit Function
                Case PINPAD.ErroPINPAD.Ok
                    ' Swiped cards are sent as "CT" plus track 2, while typed numbers get the
                    ' "CT?" prefix below.
                    PegaNumCartao = "CT" & trilha2
            End Select
            LabelErro.Text = ""
        Else
            'pega o cartão da digitação
            If TextDig.Text.Length = 0 Then
                MsgBox("Por favor, digite o cartão")
                Exit Function
            End If

            'verifica se o cartão possui alguma letra (segurança)
            For I As Integer = 0 To TextDig.Text.Length - 1
                ' Every character must be a digit, e.g. a number typed with spaces is rejected.
                If Char.IsDigit(TextDig.Text.Chars(I)) = False Then
                    MsgBox("Por favor, digite o cartão somente com números")
                    Exit Function
                End If

            Next

            PegaNumCartao = "CT?" & TextDig.Text
        End If
    End Function

    Private Sub EnviaComando(ByVal comando As String, ByVal comandoFinalizacao As String)
        ' The command strings and the return form are set before Show, so FormResultadoComm has
        ' them when it opens.
        FormResultadoComm.Comando = comando
        FormResultadoComm.ComandoFinalizacao = comandoFinalizacao
        FormResultadoComm.FormRetorno = Me
        FormResultadoComm.Show()
        Me.Hide()
    End Sub

    Private Sub ShowModoComOuSemCartao()
        If OpcaoPINPAD.Checked Then
            LabelDig.Visible = False
            TextDig.Visible = False
            LabelPINPAD.Visible = True
        Else
            LabelDig.Visible = True
            TextDig.Visible = True
            LabelPINPAD.Visible = False
        End If

        LabelErro.Text = ""
    End Sub

    ''' <summary>
    ''' One handler serves both options, so the controls update whenever either option's checked
    ''' state changes.
    ''' </summary>
    Private Sub OpcaoPINPAD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpcaoPINPAD.CheckedChanged, OpcaoDigitacao.CheckedChanged
        ShowModoComOuSemCartao()
    End Sub

End Class
