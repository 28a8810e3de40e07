' Simulates a point-of-sale terminal that exchanges request and response files with a separate
' process the code calls the GPU, in the directory held by My.Comum.DirInfoRede. Every command
' goes through EnviaParaGPU, which writes the request and then waits for a status file that must
' echo the expected header fields. The CRT sale runs on a background thread and waits for a final
' response. An approved reply is stored in UltimaAutorizacao, and the confirm and decline buttons
' later turn it into a third-leg message through ProtocoloGP. Worker progress reaches the label
' through Msg, which marshals onto the UI thread.
Imports tefgp

Public Class Form1

    ''' <summary>
    ''' Cached delegate used by Msg. It is created on first use and then reused for every later
    ''' marshalled call.
    ''' </summary>
    Public myMensagem As Mensagem = Nothing

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        labelMsg.Text = "Programa Inicializado"
    End Sub

    Private Sub ButtonATV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonATV.Click
        Comando_ATV()
    End Sub

    Public Sub Comando_ATV()

        labelMsg.Text = ""

        ' The expected status echo is identical to the request because this request carries only
        ' the header fields that the status file repeats.
        Dim gera As String
        gera = "000-000 = ATV" & vbCrLf _
             & "001-000 = 2" & vbCrLf _
             & "999-999 = 0"

        Dim ret As String
        ret = "000-000 = ATV" & vbCrLf _
             & "001-000 = 2" & vbCrLf _
             & "999-999 = 0"


        If Not EnviaParaGPU(gera, ret) Then
            Exit Sub
        End If

        ' Relata Sucesso
        MsgBox("GPU Ativo")
    End Sub

    Public Delegate Sub Mensagem(ByVal msg As String)

    ''' <summary>
    ''' Runs on the UI thread. The exact text "AUTORIZADO" works as a signal that enables the
    ''' confirm and decline buttons, and it is also shown as the label text.
    ''' </summary>
    Public Sub MensagemMethod(ByVal msg As String)
        If msg = "AUTORIZADO" Then
            ButtonConfirmacao.Enabled = True
            ButtonNaoConfirmacao.Enabled = True
        End If
        labelMsg.Text = msg
    End Sub

    ''' <summary>
    ''' Control.Invoke blocks until the UI thread has run MensagemMethod, so the worker's messages
    ''' appear in order. Called from the UI thread itself, it runs immediately.
    ''' </summary>
    Private Sub Msg(ByVal mensagem As String)
        If myMensagem Is Nothing Then
            myMensagem = New Mensagem(AddressOf MensagemMethod)
        End If
        Me.Invoke(myMensagem, New Object() {mensagem})
    End Sub

    Private Sub ButtonCRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCRT.Click
        Dim thCRT As System.Threading.Thread
        thCRT = New System.Threading.Thread(AddressOf Comando_CRT)
        ' A background thread ends with the program when the form is closed during the wait.
        thCRT.IsBackground = True
        thCRT.Start()

    End Sub

    ''' <summary>
    ''' Shared between the worker thread, which sets it only on approval, and EnviaPerna3, which
    ''' refuses to run while it is empty.
    ''' </summary>
    Private UltimaAutorizacao As String = ""

    Private Sub Comando_CRT()

        ' Cleared first, so an authorization left over from an earlier sale cannot be confirmed if
        ' this one fails.
        UltimaAutorizacao = ""

        ' Pega o valor
        ' The controls belong to the UI thread, so they are read there.
        Dim valor As Decimal = CDec(Me.Invoke(New Func(Of Decimal)(Function() ValorTotal.Value)))
        Dim cupom As Integer = CType(Me.Invoke(New Func(Of Decimal)(Function() DocFiscal.Value)), Integer)

        Msg("Selecionando Rede")
        Dim gera As String
        ' The amount is sent in cents with no decimals: a value of 12.34 becomes "1234".
        gera = "000-000 = CRT" & vbCrLf _
             & "001-000 = 3" & vbCrLf _
             & "002-000 = " & cupom.ToString() & vbCrLf _
             & "003-000 = " & (valor * 100).ToString("0") & vbCrLf _
             & "999-999 = 0"

        Dim ret As String
        ret = "000-000 = CRT" & vbCrLf _
             & "001-000 = 3" & vbCrLf _
             & "999-999 = 0"


        ' On this worker thread an exception would end the whole program, so it is shown instead.
        Try
            If Not EnviaParaGPU(gera, ret) Then
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' Agora bate continuamente, por ate 4 minutos, para identificar
        ' quando o GPU confirmar uma transacao ...

        Msg("Esperando autorização")
        Dim result As String

        ' The wait limit here is 240, compared with 7 for the status echo in EnviaParaGPU. An
        ' empty string means nothing arrived.
        result = DirResp.EsperaArquivo(My.Comum.DirInfoRede, 240, ".\Resp\IntPos.001")

        Msg("Recebido " & result.Length.ToString() & " bytes.")

        If result = "" Then
            MsgBox(result, MsgBoxStyle.Question, "Time Out !")
            Msg("GPU não retornou, provavelmente timeout")
            Exit Sub
        End If

        Dim prot As New ProtocoloGP()
        prot.Text(ProtocoloGP.tipoConsistencia.Nenhum) = result

        If prot.MensagemAoOperador <> "" Then
            MsgBox(prot.MensagemAoOperador, MsgBoxStyle.Information, "Mensagem Ao Operador")
        End If

        ' The header begins at index 0, so > 0 means "found". The trailing CrLf makes only a field
        ' whose value is exactly 0 count as approval, so "009-000 = 05" falls through to the
        ' denial branch.
        If result.IndexOf("009-000 = 0" & vbCrLf) > 0 Then
            UltimaAutorizacao = result
            MsgBox(result, MsgBoxStyle.Exclamation Or MsgBoxStyle.SystemModal, "Autorizado !")
            Msg("AUTORIZADO")
            Msg("Confirme ou não confirme a transação !")
            Exit Sub
        End If

        ' Any other value in field 009-000 means a denial. A reply without that field is reported
        ' as incorrect.
        If result.IndexOf("009-000 = ") > 0 Then
            MsgBox(result, MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "Negado !")
            Msg("Transacao negada")
            Exit Sub
        End If

        Msg("Transacao retornada incorreta")

    End Sub

    Private Sub ButtonConfirmacao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfirmacao.Click
        EnviaPerna3(True)
    End Sub

    Private Sub ButtonNaoConfirmacao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNaoConfirmacao.Click
        EnviaPerna3(False)
    End Sub


    Private Sub EnviaPerna3(ByVal confirmar As Boolean)
        labelMsg.Text = ""

        If UltimaAutorizacao = "" Then
            MsgBox("Somente pode ser executado apos uma autorização")
            Exit Sub
        End If

        ' Rebuilt from the stored approval so that the third leg can reuse its fields.
        Dim perna3 As New ProtocoloGP

        perna3.Text(ProtocoloGP.tipoConsistencia.Nenhum) = UltimaAutorizacao
        perna3 = perna3.Fabrica_GeraPerna3(confirmar) ' Os parametro do GPU são meros reflexos do último

        Dim geraPerna3 As String
        Dim geraRetornoPerna3 As String
        geraPerna3 = perna3.Text(ProtocoloGP.tipoConsistencia.Nenhum)
        geraRetornoPerna3 = perna3.GeraRetornoSendoExecutado

        If EnviaParaGPU(geraPerna3, geraRetornoPerna3) Then
            MsgBox("Ok")
        End If

        ' Both buttons are disabled whether or not the send succeeded.
        ButtonConfirmacao.Enabled = False
        ButtonNaoConfirmacao.Enabled = False

    End Sub

    Private Sub ButtonAdm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdm.Click
        labelMsg.Text = ""

        Dim gera As String
        gera = "000-000 = ADM" & vbCrLf _
             & "001-000 = 4" & vbCrLf _
             & "999-999 = 0"

        Dim ret As String
        ret = "000-000 = ADM" & vbCrLf _
             & "001-000 = 4" & vbCrLf _
             & "999-999 = 0"


        If EnviaParaGPU(gera, ret) Then
            labelMsg.Text = "Ok"
        End If
    End Sub

    ''' <summary>
    ''' Returns False after showing a message when the directory is unknown, on timeout, or when the
    ''' echo differs. A failed write throws instead, and only the CRT path catches that exception.
    ''' </summary>
    Private Function EnviaParaGPU(ByVal aEnviar As String, ByVal aReceber As String) As Boolean

        If My.Comum.DirInfoRede Is Nothing Then
            MsgBox("GPU não encontrado, por favor, verifique e reinicie este aplicativo")
            Return False
        End If

        ' Old response and status files are deleted first, so a file left from an earlier exchange
        ' cannot be read as this command's answer.
        tefgp.DirResp.DeletaIntPos001(My.Comum.DirInfoRede)
        tefgp.DirResp.DeletaIntPosSts(My.Comum.DirInfoRede)

        If Not DirReq.GravaArquivoIntPos001(aEnviar, My.Comum.DirInfoRede) Then
            Throw New ApplicationException("nao foi possivel gravar")
        End If

        Dim reply As String = DirResp.EsperaArquivo(My.Comum.DirInfoRede, 7, ".\Resp\IntPos.Sts")

        If reply = "" Then
            MsgBox(reply, MsgBoxStyle.Question, "Time Out !")
            Msg("GPU não retornou, provavelmente timeout")
            Return False
        End If

        ' The comparison is exact, including the CrLf separators and the order of the fields.
        If reply <> aReceber Then
            MsgBox("Arquivo recebido Invalido: " & reply)
            Return False
        End If

        Return True
    End Function

    Private Sub ButtonSobre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSobre.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub ButtonCancelamento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancelamento.Click
        MsgBox("Não preparado")
    End Sub

End Class
