Imports tefgp

''' <summary>
''' Sends Comando to the authorizer each time it is shown, shows the answer to the operator and,
''' when a request is pending, sets the reply that the program writes when it ends.
''' </summary>
Public Class FormResultadoComm

    ''' <summary>TCP port of the authorizer at Configuracoes.EndTCP.</summary>
    Public Const PortaAutorizador As Integer = 7001

    ''' <summary>
    ''' Comando is sent each time the form is shown. ComandoFinalizacao is appended after the
    ''' authorization number and a comma in an approved reply. When FormRetorno is Nothing, OK
    ''' returns to the menu.
    ''' </summary>
    Public Comando As String = ""
    Public ComandoFinalizacao As String = ""
    Public FormRetorno As Form = Nothing
    Public UsarFormCadastroSenhaRENTETRO As Boolean = False
    ''' <summary>
    ''' When this is set and the password is refused, no reply is built, and OK opens the retry
    ''' screen instead.
    ''' </summary>
    Public UsarFormSolicitarSenhaNovamente As Boolean = False
    Public SenhaRENTETROOriginal As String = ""
    Public ComandoExecutado As String = ""

    ''' <summary>
    ''' This is reset at the start of each send, so it describes only the latest answer.
    ''' </summary>
    Private SenhaRecusada As Boolean = False

    Public Enum StatusAutorizador
        Aprovado = 0
        Negado = 1
        SenhaInvalida = 2
    End Enum

    Public Structure RespostaAutorizador
        Public Status As StatusAutorizador
        Public Autorizacao As Integer
        Public NSU As Integer
        Public DataHora As Date
        Public Mensagem As String
    End Structure

    ''' <summary>
    ''' Sends the command ended by ESC and reads the one-line answer
    ''' "status;autorizacao;nsu;ddMMyyyyHHmmss;mensagem".
    ''' </summary>
    Public Shared Function EnviaAoAutorizador(ByVal comando As String) As RespostaAutorizador
        ' ESC marks the end of the command. TrimEnd removes every trailing LF from the answer
        ' before it is parsed.
        Dim linha As String = AutorizadorComm.SocketSendReceive(Inicia.Configuracoes.EndTCP, PortaAutorizador, comando & Chr(27)).TrimEnd(vbLf(0))
        Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Autorizador: " & linha)
        ' The limit of five keeps the message whole even when it contains ";": in
        ' "1;0;0;<date>;a;b" the message is "a;b".
        Dim campos As String() = linha.Split(New Char() {";"c}, 5)
        Dim resposta As RespostaAutorizador
        ' Fewer than five fields, or a bad number or date, is rethrown as ApplicationException
        ' with the raw line, which is what ExecutaComando catches.
        Try
            ' The cast does not check the range, so a status such as 5 falls to Case Else and is
            ' shown as denied.
            resposta.Status = CType(CInt(campos(0)), StatusAutorizador)
            resposta.Autorizacao = CInt(campos(1))
            resposta.NSU = CInt(campos(2))
            resposta.DataHora = Date.ParseExact(campos(3), "ddMMyyyyHHmmss", Globalization.CultureInfo.InvariantCulture)
            resposta.Mensagem = campos(4)
        Catch ex As Exception
            Throw New ApplicationException("Resposta inválida da Rede: " & linha, ex)
        End Try
        Return resposta
    End Function

    Private Sub FormResultadoComm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tamanho As Single = Inicia.Configuracoes.TamanhoFonte
        Me.Font = New Font(Me.Font.FontFamily, tamanho, Me.Font.Style, Me.Font.Unit, Me.Font.GdiCharSet, Me.Font.GdiVerticalFont)
    End Sub

    Private Sub FormResultadoComm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Each Show after a Hide sends Comando to the authorizer again.
        If Me.Visible Then ExecutaComando()
    End Sub

    Private Sub ExecutaComando()
        ComandoExecutado = Comando
        SenhaRecusada = False
        ButtonOK.Enabled = False
        LabelTitulo.Text = "Comunicando com a Rede..."
        TextResposta.Text = ""
        ' DoEvents lets the label repaint before the blocking socket call.
        Application.DoEvents()

        Dim resposta As RespostaAutorizador
        Try
            resposta = EnviaAoAutorizador(Comando)
        Catch ex As ApplicationException
            Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Erro de comunicação: " & ex.Message)
            LabelTitulo.Text = "Erro de comunicação"
            TextResposta.Text = ex.Message
            ButtonOK.Enabled = True
            Exit Sub
        End Try

        Select Case resposta.Status
            Case StatusAutorizador.Aprovado
                LabelTitulo.Text = "Transação aprovada"
                TextResposta.Text = resposta.Mensagem & vbCrLf & "Autorização: " & resposta.Autorizacao.ToString & vbCrLf & "NSU: " & resposta.NSU.ToString
            Case StatusAutorizador.SenhaInvalida
                LabelTitulo.Text = "Senha incorreta"
                TextResposta.Text = resposta.Mensagem
                SenhaRecusada = True
            Case Else
                LabelTitulo.Text = "Transação negada"
                TextResposta.Text = resposta.Mensagem
        End Select

        ' While the operator can retry after a refused password, no reply is built yet, so the
        ' earlier one stays until the retry finishes.
        If My.Comum.IntPos001ARetornar <> "" AndAlso Not (SenhaRecusada AndAlso UsarFormSolicitarSenhaNovamente) Then
            GeraRetorno(resposta)
        End If
        ButtonOK.Enabled = True
    End Sub

    ''' <summary>
    ''' The reply to the pending request: the receipt and field 027 on approval, the error otherwise.
    ''' </summary>
    Private Sub GeraRetorno(ByVal resposta As RespostaAutorizador)
        Dim prot As New ProtocoloGP
        ' The original request is parsed again from LinhasReq so the reply can echo its fields,
        ' such as the network name and the total value.
        prot.Text(ProtocoloGP.tipoConsistencia.Nenhum) = My.Comum.LinhasReq
        If resposta.Status = StatusAutorizador.Aprovado Then
            ' The last argument is True only when the pending request is a cancellation (CNC).
            My.Comum.IntPos001ARetornar = prot.GeraRetornoCRTouCNC(ProtocoloGP.TipoTransacao.CartaoCreditoAVista,
                resposta.Autorizacao, resposta.NSU, resposta.DataHora, Now, resposta.DataHora,
                resposta.Autorizacao.ToString & "," & ComandoFinalizacao, resposta.Mensagem, Nothing, prot.NomeRede,
                resposta.Mensagem, "", prot.ValorTotal.ToString("C"), "", "", Inicia.Configuracoes.NomeEstabelecimento, "",
                prot.ComandoAExecutar = ProtocoloGP.Comandos.CNC)
        Else
            ' The numeric status is the error code: 1 for denied and 2 for a wrong password.
            My.Comum.IntPos001ARetornar = prot.GeraRetornoCRTComErro(ProtocoloGP.TipoTransacao.CartaoCreditoAVista,
                CInt(resposta.Status), resposta.Mensagem, Nothing, prot.NomeRede, resposta.DataHora)
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If SenhaRecusada AndAlso UsarFormSolicitarSenhaNovamente Then
            FormSolicitarSenhaNovamente.Show()
            Me.Hide()
            Exit Sub
        End If
        ' With a request pending, closing ends the program and the reply is written.
        If My.Comum.IntPos001ARetornar <> "" Then
            ' Close triggers FormClosed, which exits, and Shutdown then writes the reply built
            ' above.
            Me.Close()
            Exit Sub
        End If
        If FormRetorno Is Nothing Then
            FormMenu.Show()
        Else
            FormRetorno.Show()
        End If
        Me.Hide()
    End Sub

    Private Sub FormResultadoComm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closing this form ends the whole program.
        Application.Exit()
    End Sub

End Class
