' Runs as a form hidden in the notification area that watches the .\Req folder for IntPos.* files,
' parses each one with ProtocoloGP and routes it by command: ADM, CRT and CNC start a network
' selection, CNF and NCN go straight to ComunicaOutrasRedes, and anything else gets an error
' reply. Only one selection is pending at a time, held in EmProcessamento_Linhas and
' EmProcessamento_Prot from IniciaEscolhaDaRede until EncerraEscolhaDaRede clears them. The
' network comes from field 10, is forced to 1 when screen 1 is not configured, or is picked by the
' user on configurable screens whose eight buttons carry tokens.
Imports tefgp

Public Class Menu1

    Enum MudarTela
        nada
        Maximizar
        Minimizar
    End Enum

#Region "Inicialização"

    Sub New()
        'Chamada necessária para o Windows Form Designer.
        InitializeComponent()

        ' Tag is still Nothing right after InitializeComponent unless the designer set one, so
        ' screen 1 is loaded and the form starts hidden.
        If Me.Tag Is Nothing Then
            IniciaTela(1, MudarTela.Minimizar)
            UsuarioPodeVisualizarEstaTela = True
        End If

        ' The relative path resolves against the process's current directory, not the executable's
        ' folder.
        FileSystemWatcher1.Path = ".\Req"
        FileSystemWatcher1.Filter = "IntPos.*"
        FileSystemWatcher1.NotifyFilter = IO.NotifyFilters.FileName Or
                IO.NotifyFilters.DirectoryName Or
                IO.NotifyFilters.LastWrite Or IO.NotifyFilters.LastAccess

        ' Events start only once this is set, and the Changed, Created and Renamed events all end
        ' in VerificaArquivoEntrada.
        FileSystemWatcher1.EnableRaisingEvents = True

    End Sub

    ''' <summary>
    ''' One file drop can raise several of these events, and each call re-reads through DirReq and
    ''' stops when it gets an empty string.
    ''' </summary>
    Private Sub FileSystemWatcher1_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed, FileSystemWatcher1.Created, FileSystemWatcher1.Renamed
        VerificaArquivoEntrada()
    End Sub

    Private Sub MenuMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMostrar.Click
        MaximizaDaAreaNotificacao()
    End Sub

    ''' <summary>
    ''' A pending request is answered as cancelled before the watcher stops and the tray icon is
    ''' hidden, so it is not left without a reply.
    ''' </summary>
    Private Sub MenuEncerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEncerrar.Click
        EncerraEscolhaDaRede_CanceladoPeloUsuario()
        FileSystemWatcher1.EnableRaisingEvents = False
        GPUNotify1.Visible = False
        Application.Exit()
    End Sub

    Private Sub MenuSobre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSobre.Click
        My.Forms.AboutBox1.ShowDialog()
    End Sub

    Private Sub GPUNotify1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GPUNotify1.MouseDoubleClick
        ' While a request is being forwarded this flag is False, so a double-click cannot show the
        ' form.
        If Not UsuarioPodeVisualizarEstaTela Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then
            MaximizaDaAreaNotificacao()
        Else
            MinimizaParaAreaNotificacao()
        End If
    End Sub

    Private Sub ButtonEncerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEncerrar.Click
        ' Tag holds the current screen number set by IniciaTela. On screen 1 the button cancels
        ' the pending request and hides the form. On other screens it acts as Voltar and only
        ' returns to screen 1.
        If Me.Tag.ToString = "1" Then
            EncerraEscolhaDaRede_CanceladoPeloUsuario()
            MinimizaParaAreaNotificacao()
        End If
        IniciaTela(1, MudarTela.nada)
    End Sub

    ''' <summary>
    ''' All eight buttons share this handler, and the token that IniciaTela stored in each button's
    ''' Tag decides the action.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click
        If sender Is Nothing OrElse Not (TypeOf sender Is Control) Then Exit Sub
        Dim botao As Control = CType(sender, Control)
        ' Hidden buttons have a Nothing Tag and disabled buttons belong to inactive tokens, so
        ' neither runs anything.
        If botao.Tag Is Nothing OrElse Not botao.Enabled Then Exit Sub
        Dim token As String = botao.Tag.ToString
        ExecutaToken(token)
    End Sub

    Private Sub Menu1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is cancelled and turned into hiding. Other reasons, such as
        ' Application.Exit, cancel the pending request and stop watching.
        If e.CloseReason = CloseReason.UserClosing Then
            MsgBox("Este aplicativo será minimizado e continuará verificando os arquivos RENTETRO")
            e.Cancel = True
            EncerraEscolhaDaRede_CanceladoPeloUsuario()
            MinimizaParaAreaNotificacao()
        Else
            System.Diagnostics.Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " encerrando")
            EncerraEscolhaDaRede_CanceladoPeloUsuario()
            FileSystemWatcher1.EnableRaisingEvents = False
            GPUNotify1.Visible = False
        End If
    End Sub

    Private Sub Menu1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Hiding the form as soon as it is shown makes the program start in the notification area.
        Me.Visible = False
    End Sub

    Private Sub IniciaTela(ByVal nrTela As Integer, ByVal mudarTela As MudarTela)
        ' config(0) is the screen title and config(1) to config(8) are button tokens. For example,
        ' an array of length 4 fills Button1 to Button3 and hides Button4 to Button8.
        Dim config() As String = Inicia.Configuracoes.Tela(nrTela)
        Dim nomeTela As String = config(0)
        Me.Text = nomeTela
        Me.Tag = nrTela

        If nrTela = 1 Then
            ButtonEncerrar.Text = "&9 - Cancelar"
        Else
            ButtonEncerrar.Text = "&9 - Voltar"
        End If

        For i As Integer = 1 To 8
            Dim token As String
            If i >= config.Length Then
                token = ""
            Else
                token = config(i)
            End If
            ' Only the form's direct children are searched for Button1 to Button8.
            Dim botao As Control = Me.Controls.Find("Button" & i.ToString, False)(0)

            If Not botao Is Nothing Then
                If token = "" Then
                    botao.Visible = False
                    botao.Tag = Nothing
                Else
                    botao.Visible = True
                    botao.Tag = token
                    ' A caption like "&3 - description" makes the digit the keyboard mnemonic,
                    ' matching the "&9" of ButtonEncerrar.
                    botao.Text = "&" & i.ToString & " - " & Inicia.Configuracoes(token)
                    botao.Enabled = Inicia.Configuracoes.Ativo(token)
                End If
            End If

        Next


        ' When screen 1 is not configured, it is never shown, whatever mudarTela asks.
        If nrTela = 1 AndAlso Not Inicia.Configuracoes.TelaExiste(nrTela) Then
            MinimizaParaAreaNotificacao()
        Else
            If mudarTela = MudarTela.Maximizar Then
                MaximizaDaAreaNotificacao()
            ElseIf mudarTela = MudarTela.Minimizar Then
                MinimizaParaAreaNotificacao()
            End If
        End If
    End Sub

    Private Sub MinimizaParaAreaNotificacao()
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Me.Visible = False
    End Sub

    Private Sub MaximizaDaAreaNotificacao()
        Me.ShowInTaskbar = True
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The flag lives in the Enabled state of the tray menu's Mostrar item, so the permission and
    ''' the menu always agree.
    ''' </summary>
    Private Property UsuarioPodeVisualizarEstaTela() As Boolean
        Get
            Return Me.MenuMostrar.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.MenuMostrar.Enabled = value
        End Set
    End Property
#End Region

#Region "Execução dos Comandos"

    ''' <summary>
    ''' Rede tokens forward the pending request to that network, Tela tokens open another screen,
    ''' and any other type does nothing.
    ''' </summary>
    Private Sub ExecutaToken(ByVal nomeToken As String)
        Dim nrParametro As Integer = Inicia.Configuracoes.GetNrParametroToken(nomeToken)
        Dim tipoToken As C_Configuracoes.TipoTokens = Inicia.Configuracoes.GetTipoToken(nomeToken)
        Select Case tipoToken
            Case C_Configuracoes.TipoTokens.Rede
                EnviaERetornaPerna1_A(nrParametro)
            Case C_Configuracoes.TipoTokens.Tela
                IniciaTela(nrParametro, MudarTela.nada)
        End Select
    End Sub

    ''' <summary>
    ''' Relies on EmProcessamento_Linhas and EmProcessamento_Prot, so IniciaEscolhaDaRede must have
    ''' stored them first. Showing stays disabled until the forward returns and the state is
    ''' cleared.
    ''' </summary>
    Private Sub EnviaERetornaPerna1_A(ByVal nrRede As Integer)
        'Envia para as outros redes para terminar de processar 
        MinimizaParaAreaNotificacao()
        UsuarioPodeVisualizarEstaTela = False

        ComunicaOutrasRedes.EnviaERetornaPerna1_B(nrRede, EmProcessamento_Linhas, EmProcessamento_Prot)
        EncerraEscolhaDaRede()

        IniciaTela(1, MudarTela.nada)
        UsuarioPodeVisualizarEstaTela = True
    End Sub

    Private Sub VerificaArquivoEntrada()
        ' An empty string means there is nothing to process.
        Dim linhas As String = DirReq.LeDeletaArquivoIntPOS001()
        If linhas = "" Then Exit Sub

        If linhas.StartsWith("TestAbend") Then
            'apenas para testes de abend quando linhas eh TestAbend
            Throw New ApplicationException("Teste de abend GPU, use com cuidado")
        End If

        Dim prot As New ProtocoloGP
        Try
            ' Assigning Text parses the request. A format error is logged with its number, and the
            ' file is dropped with no reply file.
            prot.Text() = linhas
        Catch ex As ProtocoloGP.ProtocoloGpException 'tratamento de erro adicional
            System.Diagnostics.Trace.WriteLine("GPU: Erro 30 de Formato IntPos001 as " & Now.ToString("dd/MM/yyyy HH:mm:ss") & ": " & ex.NrErro.ToString & "->" & ex.Message)
            MsgBox("GPU: Erro no arquivo recebido, verifique Log, arquivo ignorado")
            Exit Sub
        End Try


        System.Diagnostics.Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Processando comando:" & prot.ComandoAExecutar.ToString)
        ' A "being executed" status is written back before the command is routed.
        DirResp.RetornaArquivoIntPosSts(prot.GeraRetornoSendoExecutado())

        Select Case prot.ComandoAExecutar
            Case ProtocoloGP.Comandos.nada
                'Não faz nada
                Exit Select
            Case ProtocoloGP.Comandos.ADM, ProtocoloGP.Comandos.CRT, ProtocoloGP.Comandos.CNC
                ' False means another request is still pending, and that refusal has already been
                ' answered.
                If Not IniciaEscolhaDaRede(linhas, prot) Then Exit Sub

                If Not Inicia.Configuracoes.TelaExiste(1) Then 'se a tela 1 nao existe, é para sempre forcar a escolha da rede automaticamente
                    EnviaERetornaPerna1_A(1)
                Else
                    ' For example, if field 10 names an active network 2, the request is sent at
                    ' once. If the field is empty, unknown (0) or inactive, screen 1 is maximized
                    ' and the request waits for a button or a cancel.
                    Dim nrRede As Integer = EscolhaRede_Automaticamente(prot)
                    If nrRede > 0 Then
                        EnviaERetornaPerna1_A(nrRede)
                    Else
                        IniciaTela(1, MudarTela.Maximizar)
                    End If
                End If
            Case ProtocoloGP.Comandos.CNF, ProtocoloGP.Comandos.NCN
                ComunicaOutrasRedes.EnviaERetornaPerna3(linhas, prot)
            Case Else
                DirResp.GeraRetornoErro(DirComum.Erros.RedeInvalida)
        End Select


    End Sub

    Friend Function IniciaEscolhaDaRede(ByVal linhas As String, ByVal prot As ProtocoloGP) As Boolean
        ' An empty EmProcessamento_Linhas marks the idle state. A second request is answered with
        ' an error and is not stored.
        If EmProcessamento_Linhas <> "" Then
            System.Diagnostics.Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Erro, ja existe algum processamento sendo executado, arquivo .\Req\IntPos.001 ignorado")
            DirResp.RetornaArquivoIntPos001(prot.GeraRetornoErro(DirComum.Erros.JaExisteOutraTransacaoSendoProcessada))
            Return False
        End If

        EmProcessamento_Linhas = linhas
        EmProcessamento_Prot = prot
        Return True
    End Function

    Friend Function EscolhaRede_Automaticamente(ByVal prot As ProtocoloGP) As Integer
        If prot.GetCampo(10) = "" Then Return 0

        Dim nrRede As Integer = Inicia.Configuracoes.FindRede(prot.GetCampo(10))
        ' A FindRede result of 0 or less is returned unchanged, and the caller treats any value
        ' that is not positive as a manual choice.
        If nrRede > 0 AndAlso (Not Inicia.Configuracoes.RedeAtivo(nrRede)) Then
            Return 0 'Força seleção manual quando o token está desativado
        End If

        Return nrRede
    End Function

    Friend Sub EncerraEscolhaDaRede_CanceladoPeloUsuario()
        ' With no pending request there is nothing to cancel, so the several closing paths send at
        ' most one cancellation reply.
        If EmProcessamento_Prot Is Nothing Then Exit Sub
        DirResp.RetornaArquivoIntPos001(EmProcessamento_Prot, DirComum.Erros.CanceladoPeloUsuario)
        EncerraEscolhaDaRede()
    End Sub

    Friend Sub EncerraEscolhaDaRede()
        ' The last request is kept before the state is cleared. Resetting Linhas to "" is what
        ' lets IniciaEscolhaDaRede accept the next request.
        UltimoProcessamento_Prot = EmProcessamento_Prot
        EmProcessamento_Linhas = ""
        EmProcessamento_Prot = Nothing
    End Sub

    ''' <summary>
    ''' These two fields are set together in IniciaEscolhaDaRede and cleared together in
    ''' EncerraEscolhaDaRede.
    ''' </summary>
    Dim EmProcessamento_Linhas As String = ""
    Dim EmProcessamento_Prot As ProtocoloGP = Nothing

    Dim UltimoProcessamento_Prot As ProtocoloGP = Nothing

#End Region

End Class
