' Reads the incoming IntPos001 request, parses it with ProtocoloGP and picks the form the
' application should open first. Before dispatch it sends a status reply saying the command is
' being executed. The final reply is kept in IntPos001ARetornar, which the application's Shutdown
' handler writes out. IniciaTrace attaches one file listener to Trace, and both startup and the
' request check call it.
Imports System.Windows.Forms
Imports tefgp
Imports tefgp.ProtocoloGP

Namespace My
Public Module Comum
    ''' <summary>
    ''' Guards IniciaTrace so the file listener is added only once per process, even though it is
    ''' called from startup and from VerificaArquivoEntrada.
    ''' </summary>
    Dim TraceIniciado As Boolean = False

    Public Const FnLogOld = "Log/LanvoBex_Old.Log"
    Public Const FnLog = "Log/LanvoBex.Log"


    ''' <summary>
    ''' Final IntPos001 reply, written by the Shutdown handler only when it is non-empty, so
    ''' commands that leave it empty get no final reply.
    ''' </summary>
    Public IntPos001ARetornar As String = ""
    Public LinhasReq As String = ""
    Friend Sub IniciaTrace()
        If TraceIniciado Then Exit Sub
        TraceIniciado = True
        ' The path is relative, so the log goes under the Log folder of the working directory;
        ' AutoFlush writes each line at once, so the log survives an abend.
        Dim tx As New System.Diagnostics.TextWriterTraceListener(FnLog)
        Trace.Listeners.Add(tx)
        Trace.AutoFlush = True
    End Sub


    ''' <summary>
    ''' Returns the form to show first; FormMenu covers no request, commands finished here, and
    ''' requests that must end the app, which set EncerrarAoIniciar.
    ''' </summary>
    Friend Function VerificaArquivoEntrada() As Form
        Comum.IniciaTrace()
        Dim Txt As String = tefgp.DirReq.LeDeletaArquivoIntPOS001()
        ' Empty text means there is no request to process, so the normal menu opens.
        If Txt = "" Then
            'nao existe arquivo
            Trace.WriteLine("arq IntPOS001 nao existe")
            Return FormMenu
        End If
        ' A request starting with "TestAbend" raises an exception that reaches the
        ' UnhandledException handler and ends the application.
        If Txt.StartsWith("TestAbend") Then
            Throw New ApplicationException("Teste de abend, use com cuidado")
        End If
        LinhasReq = Txt 'copia
        FormMenu.Visible = False
        Dim ProtGp As New ProtocoloGP
        Try
            ' Parsed with no consistency check; a format error is logged below and the file is
            ' ignored.
            ProtGp.Text(ProtocoloGP.tipoConsistencia.Nenhum) = Txt 'Faz a leitura setando o tipo do comando
        Catch ex As ProtocoloGP.ProtocoloGpException
            Trace.WriteLine("Erro 30 de Formato IntPos001 as " & Now.ToString("dd/MM/yyyy HH:mm:ss") & ": " & ex.NrErro.ToString() & "->" & ex.Message())
            MsgBox("RENTETRO: Erro no arquivo recebido, verifique Log, arquivo ignorado")
            System.Windows.Forms.Application.Exit()
            FormMenu.EncerrarAoIniciar = True
            Return FormMenu
        End Try
        Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Processando comando:" & ProtGp.ComandoAExecutar.ToString)
        ' Sent for every request that parses, before the command is dispatched.
        tefgp.DirResp.RetornaArquivoIntPosSts(ProtGp.GeraRetornoSendoExecutado)
        Select Case ProtGp.ComandoAExecutar
            Case Comandos.EXT
                System.Windows.Forms.Application.Exit()
                FormMenu.EncerrarAoIniciar = True

            Case Comandos.ADM
                IntPos001ARetornar = ProtGp.GeraRetornoAdm(0)
                Return FormAdm

            Case Comandos.CRT
                ' Preloads a network timeout error as the final reply, so that error is returned
                ' at shutdown unless something replaces it first; option code 350 chooses the
                ' prescription purchase form, and any other value chooses the fleet form.
                IntPos001ARetornar = ProtGp.GeraRetornoErro(DirComum.Erros.TimeOutRede)
                Select Case Configuracoes.CodigoOpcao1 'tratamento comum a todas as vendas
                    Case 350
                        Return FormComprasComReceita
                    Case Else
                        Return FormComprasFrotas
                End Select

            Case Comandos.CNC
                ' Same preloaded timeout reply as a sale.
                IntPos001ARetornar = ProtGp.GeraRetornoErro(DirComum.Erros.TimeOutRede)
                Return FormCancelamento

            Case Comandos.CNF
                IntPos001ARetornar = ProtGp.GeraRetornoCNF
                FormMenu.EncerrarAoIniciar = True
            Case Comandos.NCN
                Dim txtDes As String = ""
                Try
                    ' Any exception from the undo becomes text, so the outcome is only logged with
                    ' field 27 of the request, and no final reply is set for NCN here.
                    txtDes = Desfazimento.ComandoNCN(ProtGp)
                Catch ex As Exception
                    txtDes = "Abend: " & ex.Message
                End Try
                If txtDes = "OK" Then
                    Trace.WriteLine("RENTETRO: Desfazimento ok: " & ProtGp.GetCampo(27))
                Else
                    Trace.WriteLine("RENTETRO: Desfazimento ERRO: " & ProtGp.GetCampo(27) & " -> " & txtDes)
                End If
                FormMenu.EncerrarAoIniciar = True
            Case Else
                Trace.WriteLine("RENTETRO: Erro, comando recebido inválido, arquivo ignorado")
                System.Windows.Forms.Application.Exit()
                FormMenu.EncerrarAoIniciar = True
        End Select
        Return FormMenu


    End Function

    Private Sub EnviaComando(ByVal comando As String, ByVal comandoFinalizacao As String)
        FormResultadoComm.Comando = comando
        FormResultadoComm.ComandoFinalizacao = comandoFinalizacao
        FormResultadoComm.FormRetorno = Nothing 'nao tem
        FormResultadoComm.Show()
    End Sub


End Module
End Namespace
