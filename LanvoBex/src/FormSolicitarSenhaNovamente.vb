''' <summary>
''' Screen that asks for the PIN again and resends the last RENTETRO command with the new encrypted PIN,
''' reading and writing shared state on FormResultadoComm.
''' </summary>
Public Class FormSolicitarSenhaNovamente

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LabelEsperandoSenha.Text = ""

    End Sub


    Private Sub FormSolicitarSenhaNovamente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim tamanhoFonte As Single = Inicia.Configuracoes.TamanhoFonte
        '------- Modificando o tamanho da Fonte de todos os labels do form -----
        Me.Font = New Font(Me.Font.FontFamily, tamanhoFonte, Me.Font.Style, Me.Font.Unit, Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        SolicitaSenhaNovamente()
    End Sub

    ''' <summary>
    ''' Capture starts as soon as the form is entered, without waiting for the OK button.
    ''' </summary>
    Private Sub FormSolicitarSenhaNovamente_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        '------- Ja começa solicitando a Senha no PINPAD -------
        SolicitaSenhaNovamente()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Retorna()
    End Sub

    Private Sub Retorna()
        ' A non-empty IntPos001ARetornar ends the whole application instead of going back to the
        ' menu.
        If My.Comum.IntPos001ARetornar <> "" Then
            Application.Exit()
        Else
            FormMenu.Show()
            Me.Hide()
        End If
    End Sub

    Private Sub SolicitaSenhaNovamente()
        Dim strUltimoCmdExecutado As String = FormResultadoComm.ComandoExecutado

        OK_Button.Visible = False

        Dim indexCadastraSenha = strUltimoCmdExecutado.IndexOf(",*CADASTRAR*")
        ' Commands containing ",*CADASTRAR*" are not retried here; the screen just returns.
        If indexCadastraSenha > 0 Then
            Retorna()
            Exit Sub
        End If


        Dim Senha As String

        '------ Pede a senha no PINPAD e só ai envia o comando -------
        Cancel_Button.Enabled = False
        ' PegaSenha blocks while the pinpad is open, and Cancel stays disabled for that whole
        ' time.
        Senha = PegaSenha()
        Cancel_Button.Enabled = True
        ' Shown again whatever the result, so a cancelled or failed PIN entry can be retried.
        OK_Button.Visible = True
        ' An empty result means cancel, timeout or pinpad failure, and the label set by PegaSenha
        ' already shows which.
        If Senha = "" Then Exit Sub

        '------ Agora substitui a senha original pela nova senha ------
        Dim SenhaRENTETRO As String = FormResultadoComm.SenhaRENTETROOriginal

        ' The original PIN must appear as a whole comma-delimited field, or the command cannot be
        ' rebuilt and the flow restarts. For example, "A,OLD,B" becomes "A,NEW,B", and Replace
        ' changes every such field.
        Dim index = strUltimoCmdExecutado.IndexOf("," & SenhaRENTETRO & ",")
        If index <= 0 Then
            MsgBox("Erro, inicie novamente")
            Retorna()
            Exit Sub
        End If

        Dim strComandoFinalizacao As String = ""
        strUltimoCmdExecutado = strUltimoCmdExecutado.Replace("," & SenhaRENTETRO & ",", "," & Senha & ",")
        FormResultadoComm.Comando = strUltimoCmdExecutado
        FormResultadoComm.ComandoFinalizacao = strComandoFinalizacao

        FormResultadoComm.UsarFormCadastroSenhaRENTETRO = False
        FormResultadoComm.UsarFormSolicitarSenhaNovamente = False


        OK_Button.Visible = True


        ReEnviaComando()
    End Sub

    Private Sub ReEnviaComando()
        '------- Reenvia o mesmo comando RENTETRO que acabou de ser cancelado pelo Cliente
        FormResultadoComm.Show()
        Me.Hide()
    End Sub


    Private Function PegaSenha() As String
        Dim Senha As String = ""

        LabelEsperandoSenha.Text = ""
        ' Lets the cleared label repaint before the blocking pinpad call.
        Application.DoEvents()

        Dim ErroPINPAD As PINPAD.ErroPINPAD
        Dim protocoloGP As New tefgp.ProtocoloGP
        ' This argument is ByRef and receives track 2. With LerCartao False it is only cleared.
        Dim trilha2 As String = "1234567812345678"
        Dim valorTransacao As Decimal = protocoloGP.ValorTotal

        ErroPINPAD = PINPAD.SolicitaCartaoEOuSenha(trilha2, Senha, False, True, valorTransacao)

        Select Case ErroPINPAD
            Case PINPAD.ErroPINPAD.ErroCanceladoOuTimeOut
                LabelEsperandoSenha.Text = "Erro, veja mensagem no PINPAD"
                Return ""
            Case PINPAD.ErroPINPAD.ErroComunicacaoOuHardware
                LabelEsperandoSenha.Text = "Erro, comunicação PINPAD"
                Return ""
            Case PINPAD.ErroPINPAD.Ok
                LabelEsperandoSenha.Text = ""
        End Select

        Return Senha

    End Function
End Class
