''' <summary>
''' Collects a card number, either typed as digits or read from the PINPAD, and builds a balance
''' query transaction from it. CodigoOpcao1 picks the format: 350 uses AutorizadorMP, and any other
''' value uses AutorizadorCA with a product code from txtCodigo. The built string is handed to
''' FormResultadoComm, and this form hides itself. When My.Comum.IntPos001ARetornar holds a value,
''' the menu button becomes a cancel that exits the application. Closing this form also exits the
''' application.
''' </summary>
Public Class FormConsultaSaldo

    ''' <summary>
    ''' Runs on every activation, so returning to this form re-applies the visibility rules from the
    ''' current checkbox state and configuration.
    ''' </summary>
    Private Sub FormConsultaSaldo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ShowModoComOuSemCartao()
        ShowModo230ouElse()
    End Sub

    Private Sub FormConsultaSaldo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sz As Single
        ' The configured size replaces only the form's font size. Controls that inherit the form's
        ' font grow or shrink with it.
        sz = Inicia.Configuracoes.TamanhoFonte
        Me.Font = New System.Drawing.Font( _
            Me.Font.FontFamily, sz, _
            Me.Font.Style, Me.Font.Unit, _
            Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)

        ' ButtonMenuPrincipal_Click tests the same condition, so relabelling the button here
        ' matches its exit-instead-of-menu behaviour.
        If (My.Comum.IntPos001ARetornar <> "") Then
            ButtonMenuPrincipal.Text = "&9 - Cancelar"
            Dim prot As New tefgp.ProtocoloGP
            prot.Text(tefgp.ProtocoloGP.tipoConsistencia.ArquivoReq) = My.Comum.LinhasReq
        End If

        TextDig.Text = ""
        LabelErro.Text = ""

    End Sub

    Private Sub ButtonMenuPrincipal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuPrincipal.Click
        If (My.Comum.IntPos001ARetornar <> "") Then
            System.Windows.Forms.Application.Exit()
        Else
            FormMenu.Show()
            Me.Hide()
        End If

    End Sub

    Private Sub FormConsultaSaldo_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub ButtonConsultaSaldo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConsultaSaldo.Click
        LabelErro.Text = ""

        ' Only 350 selects the MP format. Every other value, including 0, falls to the CA format,
        ' which matches ShowModo230ouElse showing txtCodigo.
        Select Case Inicia.Configuracoes.CodigoOpcao1
            Case 350
                EnviaComandoConsulta350()
            Case Else
                EnviaComandoConsulta230()
        End Select
    End Sub

    ''' <summary>
    ''' The form is hidden rather than closed because FormClosed ends the whole application.
    ''' FormRetorno passes this instance along to FormResultadoComm.
    ''' </summary>
    Private Sub EnviaComando(ByVal comando As String, ByVal comandoFinalizacao As String)
        FormResultadoComm.Comando = comando
        FormResultadoComm.ComandoFinalizacao = comandoFinalizacao
        FormResultadoComm.FormRetorno = Me
        FormResultadoComm.Show()
        Me.Hide()
    End Sub


    Private Sub EnviaComandoConsulta350()
        Dim Transacao As String

        ' The purchase value is 0 for a balance query. An empty result means PegaNumCartao has
        ' already informed the user, so nothing is sent.
        Dim cartao As String = PegaNumCartao(0)
        If (cartao.Length < 1) Then Return

        Dim codnarede As Integer = Inicia.Configuracoes.CodigoNaRede
        Dim codopcao1 As Integer = Inicia.Configuracoes.CodigoOpcao1

        ' Login and the finalization command are sent empty for this query.
        Dim login As String = ""
        Dim comandoFinalizacao As String = ""

        Transacao = tefgp.AutorizadorMP.MontaStringSaldoMP( _
        codnarede, _
        codopcao1, _
        cartao, _
        login)

        EnviaComando(Transacao, comandoFinalizacao)

    End Sub

    Private Sub EnviaComandoConsulta230()
        Dim Transacao As String

        ' The array has upper bound 0, so it holds exactly one entry, with quantity and value
        ' zeroed.
        Dim ComprasNaRede(0) As tefgp.AutorizadorCA.VendaProduto
        With ComprasNaRede(0)
            .CodProduto = Convert.ToInt32(txtCodigo.Value)
            .Qtde = 0
            .Valor = 0
        End With

        Dim cartao As String = PegaNumCartao(0)
        If (cartao.Length < 1) Then Return

        Dim codnarede As Integer = Inicia.Configuracoes.CodigoNaRede
        Dim cpfMotorista As String = ""
        Dim senha As String = ""
        Dim comandoFinalizacao As String = ""

        Transacao = tefgp.AutorizadorCA.MontarStringConsultaSaldoCA(cartao, codnarede, cpfMotorista, senha, ComprasNaRede)
        EnviaComando(Transacao, comandoFinalizacao)

    End Sub

    ''' <summary>
    ''' Returns an empty string on every failure path. On success it returns "CT" plus track 2 from
    ''' the PINPAD, or "CT?" plus the typed digits; typing 1234 gives "CT?1234".
    ''' </summary>
    Private Function PegaNumCartao(ByVal ValorCompra As Decimal) As String
        Dim cartao As String = ""
        If (CheckBoxPINPAD.Checked) Then
            Dim result As PINPAD.ErroPINPAD
            LabelErro.Text = "por favor, passe o cartão no PINPAD"
            ' Lets the prompt repaint before the blocking PINPAD call.
            Application.DoEvents()
            Dim trilha2 As String = ""
            Dim senha As String = ""
            result = PINPAD.SolicitaCartaoEOuSenha(trilha2, senha, True, False, ValorCompra)
            ' An enum value not listed here leaves cartao empty and clears the label. The caller
            ' then aborts without any message.
            Select Case result
                Case PINPAD.ErroPINPAD.ErroCanceladoOuTimeOut
                    LabelErro.Text = "Erro, veja mensagem no PINPAD"
                    Return ""
                Case PINPAD.ErroPINPAD.ErroComunicacaoOuHardware
                    LabelErro.Text = "Erro, comunicação PINPAD"
                    Return ""
                Case PINPAD.ErroPINPAD.Ok
                    cartao = "CT" & trilha2
            End Select
            LabelErro.Text = ""
        Else
            If (TextDig.Text.Length = 0) Then
                MsgBox("Por favor, digite o cartão")
                Return ""
            End If
            For i As Integer = 0 To TextDig.Text.Length - 1
                ' Char.IsDigit also accepts non-ASCII Unicode decimal digits.
                If (Not Char.IsDigit(TextDig.Text(i))) Then
                    MsgBox("Por favor, digite o cartão somente com números")
                    Return ""
                End If
            Next
            cartao = "CT?" & TextDig.Text
        End If
        Return cartao
    End Function

    ''' <summary>
    ''' The MP format takes no product code, so the code input is hidden for 350.
    ''' </summary>
    Private Sub ShowModo230ouElse()
        Select Case Inicia.Configuracoes.CodigoOpcao1
            Case 350
                LabelCodigo.Visible = False
                txtCodigo.Visible = False
            Case Else
                LabelCodigo.Visible = True
                txtCodigo.Visible = True
        End Select
    End Sub
    Private Sub ShowModoComOuSemCartao()
        ' PegaNumCartao reads this same checkbox, so the visible inputs always match the entry
        ' mode that will be used.
        If (CheckBoxPINPAD.Checked) Then
            LabelDig.Visible = False
            TextDig.Visible = False
            LabelPINPAD.Visible = True
        Else
            LabelDig.Visible = True
            TextDig.Visible = True
            LabelPINPAD.Visible = False
        End If
    End Sub
    Private Sub CheckBoxPINPAD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPINPAD.CheckedChanged
        ShowModoComOuSemCartao()
    End Sub
End Class
