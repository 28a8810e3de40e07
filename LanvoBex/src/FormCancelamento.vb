' A transaction-cancellation screen whose fields and request format follow
' Inicia.Configuracoes.CodigoOpcao1. A value of 350 shows deposit code, reason and amount and
' builds the request with AutorizadorMP. Any other value shows operator CPF and password and
' builds it with AutorizadorCA. Sending passes the built string and the transaction number to
' FormResultadoComm, shows that form and hides this one; closing this form ends the application.
Imports tefgp

Public Class FormCancelamento


    Private Sub FormCancelamento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the size comes from configuration; family, style, unit and character set are copied
        ' from the current font.
        Dim p_Tamanho As Single = Inicia.Configuracoes.TamanhoFonte
        Me.Font = New Font(Me.Font.FontFamily, p_Tamanho, Me.Font.Style, Me.Font.Unit, Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)
    End Sub

    ''' <summary>
    ''' Hides instead of closing, because closing this form runs FormClosed and exits the whole
    ''' application.
    ''' </summary>
    Private Sub ButtonMenuPrincipal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMenuPrincipal.Click
        FormMenu.Show()
        Me.Hide()
    End Sub

    Private Sub ButtonComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonComm.Click
        ' Any code other than 350 falls back to the 230 request, which matches the Case Else
        ' layout in AjustaVisualizacao.
        Select Case Inicia.Configuracoes.CodigoOpcao1
            Case 230
                EnviaComando230()
            Case 350
                EnviaComando350()
            Case Else
                EnviaComando230()
        End Select
    End Sub

    Private Sub AjustaVisualizacao()
        ' The two branches show and hide complementary sets of fields, so only the inputs read by
        ' the matching EnviaComando routine are visible.
        Select Case Inicia.Configuracoes.CodigoOpcao1
            Case 350

                LabelCpfOperador.Visible = False
                Me.txtCpfOperador.Visible = False
                LabelSenha.Visible = False
                txtSenha.Visible = False
                HelpSenha.Visible = False

                LabelCodDep.Visible = True
                Me.txtCodDep.Visible = True
                HelpCodDep.Visible = True

                LabelMotivo.Visible = True
                txtMotivo.Visible = True
                HelpMotivo.Visible = True

                txtValor.Visible = True
                LabelValor.Visible = True

            Case Else
                LabelCodDep.Visible = False
                Me.txtCodDep.Visible = False
                HelpCodDep.Visible = False

                LabelMotivo.Visible = False
                txtMotivo.Visible = False
                HelpMotivo.Visible = False

                txtValor.Visible = False
                LabelValor.Visible = False

                LabelCpfOperador.Visible = True
                Me.txtCpfOperador.Visible = True
                LabelSenha.Visible = True
                txtSenha.Visible = True
                HelpSenha.Visible = True

        End Select

    End Sub

    Private Sub EnviaComando230()
        Dim p_IdCliente As Integer = Inicia.Configuracoes.CodigoNaRede
        ' Temporarily excludes prompts and literals so only the typed characters are read, then
        ' restores IncludeLiterals so the displayed text keeps its formatting.
        Me.txtCpfOperador.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
        Dim p_CpfOperador As String = txtCpfOperador.Text
        Me.txtCpfOperador.TextMaskFormat = MaskFormat.IncludeLiterals

        Dim p_SenhaOperador As String = Me.txtSenha.Text
        Dim p_NrAutorizacao As Integer

        p_NrAutorizacao = Convert.ToInt32(txtNrAutorizacao.Value)

        ' A value of zero or below means no transaction was entered, so nothing is built or sent.
        If p_NrAutorizacao < 1 Then
            MsgBox("Por favor, digite o número da transação a cancelar")
            Return
        End If

        ' The transaction number, as text, is also passed on as the finalization code.
        Dim p_CodigoFinalizacao As String = p_NrAutorizacao.ToString
        Dim p_cmd As String

        p_cmd = AutorizadorCA.MontarStringCancelamento(p_IdCliente, p_NrAutorizacao, p_CpfOperador, p_SenhaOperador)

        FormResultadoComm.Comando = p_cmd
        FormResultadoComm.ComandoFinalizacao = p_CodigoFinalizacao

        FormResultadoComm.Show()
        Me.Hide()
    End Sub

    Private Sub EnviaComando350()

        Dim codigoRede As Integer = Inicia.Configuracoes.CodigoNaRede
        Dim Valor As Decimal = txtValor.Value
        Dim Nro As Integer = Convert.ToInt32(txtNrAutorizacao.Value)
        Dim Motivo As String = txtMotivo.Text
        ' The 350 request is always built with an empty client password, since this screen has no
        ' field for it.
        Dim SenhaCliente As String = ""
        Dim CodDep As Integer = Convert.ToInt32(txtCodDep.Value)
        Dim CodigoOpcao1 As Integer = Inicia.Configuracoes.CodigoOpcao1

        ' Same guard as the 230 path: a transaction number below 1 stops before the request is
        ' built.
        If Nro < 1 Then
            MsgBox("Por favor, digite o número da transação a cancelar")
            Return
        End If

        Dim p_CodigoFinalizacao As String = Nro.ToString
        Dim p_cmd As String

        p_cmd = AutorizadorMP.MontaStringCancelamentoMP(codigoRede, CodigoOpcao1, Nro, Valor, SenhaCliente, CodDep, Motivo)

        FormResultadoComm.Comando = p_cmd
        FormResultadoComm.ComandoFinalizacao = p_CodigoFinalizacao

        FormResultadoComm.Show()
        Me.Hide()
    End Sub

    Private Sub FormCancelamento_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing this form ends the application rather than returning to the menu.
        Application.Exit()
    End Sub

    Private Sub FormCancelamento_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so returning to this screen re-applies the layout from the
        ' current configuration.
        AjustaVisualizacao()
    End Sub

End Class
