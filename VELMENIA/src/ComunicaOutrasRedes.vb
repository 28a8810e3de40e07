' Relays TEF requests to external network programs by exchanging files in each network's
' configured folder. A caller hands request text and a tefgp.ProtocoloGP object to
' EnviaERetornaPerna1_B or EnviaERetornaPerna3. These pack the arguments into a structure and
' start a worker thread, so the caller returns at once. Each worker resolves the network folder,
' writes the IntPos001 request there, launches the network's executable with that folder as
' working directory, then waits for the status and answer files. The answer goes back to the PDV
' through tefgp.DirResp. In Perna1 a timeout error answer replaces a missing one.
Imports System.Threading
Imports System.IO
Module ComunicaOutrasRedes
    ''' <summary>
    ''' Starts a process only when an executable is configured and found. The launch is not awaited
    ''' or monitored.
    ''' </summary>
    Private Sub IniciaRedeOuGP(ByVal nrRede As Integer, ByVal dirInfoRede As DirectoryInfo)
        Dim programa As String = RetornaNomeProgramaAIniciar(nrRede, dirInfoRede)
        If programa <> "" Then
            If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Iniciando Programa " & programa)
            Dim pStart As New ProcessStartInfo(programa)
            pStart.WorkingDirectory = dirInfoRede.FullName
            Process.Start(pStart)
        End If
    End Sub
    ''' <summary>
    ''' Any leftover IntPos001 in the network folder is deleted before the new one is written, so
    ''' the network program cannot pick up a stale request. A failed write is only traced; the
    ''' caller is not told.
    ''' </summary>
    Private Sub EnviaArquivoARede(ByVal aEnviar As String, ByVal dirInfoRede As DirectoryInfo)
        ' Line breaks are replaced by dots so the whole request fits on one trace line.
        If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Enviando IntPos001: " & aEnviar.Replace(vbCrLf, "."))
        If tefgp.DirResp.DeletaIntPos001(dirInfoRede) Then
            If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Deletando IntPos001 anterior ?")
        End If
        If Not tefgp.DirReq.GravaArquivoIntPos001(aEnviar, dirInfoRede) Then
            Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Nao foi possivel gravar arquivo na pasta " & dirInfoRede.FullName)
        End If
    End Sub
    ''' <summary>
    ''' Returns the full path of the network's executable. It returns an empty string when no file
    ''' name is configured, or when the file is missing or is not an .exe; only that second case
    ''' shows a message box.
    ''' </summary>
    Private Function RetornaNomeProgramaAIniciar(ByVal nrRede As Integer, ByVal dirInfoRede As DirectoryInfo) As String

        Dim redeFName As String = Configuracoes.RedeFnPath(nrRede)
        If redeFName <> "" Then

            Dim fiInfo As FileInfo = New FileInfo(dirInfoRede.FullName & "/" & redeFName)
            ' The extension is lowercased first, so a name ending in .EXE is also accepted.
            If (Not fiInfo.Exists) Or (fiInfo.Extension.ToLower <> ".exe") Then
                Trace.Write("Executavel nao existe: " & fiInfo.FullName)
                MsgBox("Erro, executável não encontrado")
                Return ""
            End If
            Return fiInfo.FullName

        End If
        Return ""

    End Function
    ''' <summary>
    ''' Thread.Start passes a single Object, so the worker's arguments travel together in this
    ''' structure.
    ''' </summary>
    Structure ParamPerna1
        Dim nrRede As Integer
        Dim linhas As String
        Dim prot As tefgp.ProtocoloGP
    End Structure
    Structure ParamPerna3
        Dim linhas As String
        Dim prot As tefgp.ProtocoloGP
    End Structure
    Friend Sub EnviaERetornaPerna1_B(ByVal nrRede As Integer, ByVal linhas As String, ByVal prot As tefgp.ProtocoloGP)
        ' Inactive networks are skipped silently and no thread is started.
        If Not Configuracoes.RedeAtivo(nrRede) Then Exit Sub
        Dim par As ParamPerna1
        par.nrRede = nrRede
        par.linhas = linhas
        par.prot = prot
        Dim tEnviaRetornaPerna1 As New System.Threading.Thread(AddressOf EnviaERetornaPerna1_T)
        tEnviaRetornaPerna1.Start(par)
    End Sub
    Private Sub EnviaERetornaPerna1_T(ByVal p1 As Object)



        If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " === Iniciando Perna1")

        ' The argument must be a boxed ParamPerna1, or CType throws on the worker thread.
        Dim par As ParamPerna1 = CType(p1, ParamPerna1)

        Dim nrRede As Integer = par.nrRede
        Dim paraEnvioIntData As String = par.linhas
        Dim prot As tefgp.ProtocoloGP = par.prot

        Dim dirInfoRede As System.IO.DirectoryInfo = GetDirInfoRede(nrRede)
        ' An empty request only launches the network program. No file is written and no answer is
        ' awaited.
        If paraEnvioIntData = "" Then
            IniciaRedeOuGP(nrRede, dirInfoRede)
            Exit Sub
        End If

        ' Stamps the network title into the protocol before it is serialized. Perna3 later finds
        ' the network from this name through FindRede.
        prot.NomeRede = Configuracoes.RedeTitulo(nrRede)
        Dim sEnviar As String = prot.Text(tefgp.ProtocoloGP.tipoConsistencia.Nenhum)

        ' The request file is written before the program starts, so the program finds it when it
        ' launches.
        EnviaArquivoARede(sEnviar, dirInfoRede)
        IniciaRedeOuGP(nrRede, dirInfoRede)
        Dim esperarIntPos001 As Boolean = True

        If (prot.ComandoAExecutar = tefgp.ProtocoloGP.Comandos.CRT) _
        Or (prot.ComandoAExecutar = tefgp.ProtocoloGP.Comandos.CNC) Then
            esperarIntPos001 = True
        End If

        Dim resposta As String = EsperaRetornoDaRede(dirInfoRede, True, esperarIntPos001)
        If esperarIntPos001 Then
            ' An empty answer from either wait becomes a TimeOutRede error answer, so the PDV
            ' still receives an IntPos001.
            If resposta = "" Then
                resposta = prot.GeraRetornoErro(tefgp.DirComum.Erros.TimeOutRede)
            End If
            If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Retornando Perna2 para PDV:" & resposta.Replace(vbCrLf, "."))
            tefgp.DirResp.RetornaArquivoIntPos001(resposta)
        End If

    End Sub
    ''' <summary>
    ''' No active-network check happens here. The worker resolves the network from prot.NomeRede.
    ''' </summary>
    Friend Sub EnviaERetornaPerna3(ByVal linhas As String, ByVal prot As tefgp.ProtocoloGP)
        Dim par3 As ParamPerna3
        par3.linhas = linhas
        par3.prot = prot
        Dim tenvPerna3 As New System.Threading.Thread(AddressOf EnviaERetornaPerna3_T)
        tenvPerna3.Start(par3)
    End Sub
    Private Sub EnviaERetornaPerna3_T(ByVal p3 As Object)
        If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " === Iniciando Perna3")
        'Objeto qualquer recebido 
        Dim par3 As ParamPerna3 = CType(p3, ParamPerna3)
        'recuperando valores da estrutura
        Dim linhas As String
        linhas = par3.linhas
        Dim prot As tefgp.ProtocoloGP
        prot = par3.prot

        Dim nrRede As Integer = Configuracoes.FindRede(prot.NomeRede)
        ' FindRede results below 1 mean not found. The worker traces and ends without answering
        ' the PDV.
        If nrRede < 1 Then
            Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Rede nao encontrada: " & prot.NomeRede)
            Exit Sub

        End If

        Dim dirInfoRede As System.IO.DirectoryInfo = GetDirInfoRede(nrRede)
        EnviaArquivoARede(linhas, dirInfoRede)
        IniciaRedeOuGP(nrRede, dirInfoRede)
        ' Only the status file is awaited. On timeout nothing is returned to the PDV.
        Dim sRet As String = EsperaRetornoDaRede(dirInfoRede, True, False)
        If sRet <> "" Then
            If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Retornando IntPosSts apos Perna3:" & sRet.Replace(vbCrLf, "."))
            tefgp.DirResp.RetornaArquivoIntPosSts(sRet)
        End If
    End Sub
    ''' <summary>
    ''' If the configured folder is missing, it traces and shows a message box but still returns the
    ''' DirectoryInfo, so callers carry on.
    ''' </summary>
    Private Function GetDirInfoRede(ByVal nrRede As Integer) As DirectoryInfo

        Dim result As DirectoryInfo = New DirectoryInfo(Configuracoes.RedeDirPath(nrRede))
        If Not result.Exists Then
            Trace.Write("Dir nao existe: " & result.FullName)
            MsgBox("Erro, pasta não encontrada: " & result.FullName)
        End If
        Return result

    End Function
    ''' <summary>
    ''' Waits for IntPosSts first and, if requested, then for IntPos001. An empty status result
    ''' returns empty at once, skipping the IntPos001 wait. With both flags set the result is the
    ''' IntPos001 text; with only the status flag it is the status text.
    ''' </summary>
    Private Function EsperaRetornoDaRede(ByVal dirInfoRede As DirectoryInfo, ByVal esperarIntPosSts As Boolean,
                                     ByVal esperarIntPos001 As Boolean) As String
        If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Esperando retorno da Rede")
        Dim result As String = ""

        If esperarIntPosSts Then
            result = tefgp.DirResp.EsperaArquivoIntPosStsOuTimeOut(dirInfoRede)
            If result = "" Then
                Return ""

            End If
        End If

        If esperarIntPos001 Then
            result = tefgp.DirResp.EsperaArquivoIntPos001OuTimeOut(dirInfoRede)

        End If

        If Configuracoes.FullTrace Then Trace.WriteLine(Now.ToString("dd/MM/yyyy HH:mm:ss") & " Rede retornou IntPos001: " & result.Replace(vbCrLf, "."))
        Return result

    End Function
End Module
