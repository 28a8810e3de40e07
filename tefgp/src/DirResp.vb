Imports System.IO
Imports System.Threading

Public Module DirResp

       ''' <summary>
       ''' Caminhos dos arquivos no diretório de retorno
       ''' </summary>
       Public Const PathDirResp As String = ".\Resp"
       ''' <summary>
       ''' Both kinds of reply use this same temporary file, so they must not be written at the
       ''' same time.
       ''' </summary>
       Public Const PathTmp As String = PathDirResp & "\IntPos.tmp"
       Public Const PathSts As String = PathDirResp & "\IntPos.Sts"
       Public Const Path001 As String = PathDirResp & "\IntPos.001"


       '----- Funções de Retorno no diretório de resposta

       ''' <summary>
       ''' Retorna para o DirRENTETRO o arquivo IntPos.Sts
       ''' </summary>
       Public Sub RetornaArquivoIntPosSts(ByVal linhas As String)
           ' Written under the working directory, not under a dirInfoRede folder like the waiting
           ' functions use.
           RetornaArquivo(linhas, PathTmp, PathSts)
       End Sub


       ''' <summary>
       ''' Retorna umarquivo IntPos.001 padrão
       ''' </summary>
       Public Sub RetornaArquivoIntPos001(ByVal linhas As String)
           RetornaArquivo(linhas, PathTmp, Path001)
       End Sub

       ''' <summary>
       ''' Retorna umarquivo IntPos.001 com descrição de erro, conforme solicitado
       ''' </summary>
       ''' <param name="prot">Protocolo a ser retornado com a condição de erro</param>
       ''' <param name="erro">Código do erro a ser retornado</param>
       Public Sub RetornaArquivoIntPos001(ByVal prot As ProtocoloGP, ByVal erro As Erros)
           RetornaArquivo(prot.GeraRetornoErro(erro, RetornaDescErro(erro)), PathTmp, Path001)
       End Sub


       '----- FUNÇÕES COM LEITURA DE RESPOSTA


       ''' <summary>
       ''' Espera arquivo IntPos.Sts, normalmente um TimeOut padrão de 7 segundos
       ''' </summary>
       Public Function EsperaArquivoIntPosStsOuTimeOut(ByVal dirInfoRede As DirectoryInfo) As String
           ' Waits 7 seconds.
           Const TimeOutSts As Short = 7
           Return EsperaArquivo(dirInfoRede, TimeOutSts, PathSts)

       End Function

       Public Function EsperaArquivoIntPos001OuTimeOut(ByVal dirInfoRede As DirectoryInfo) As String
           ' Waits 600 seconds, which is 10 minutes.
           Const TimeOutIntPos001 As Short = 600
           Return EsperaArquivo(dirInfoRede, TimeOutIntPos001, Path001)
       End Function

       Public Function DeletaIntPos001(ByVal dirInfoRede As DirectoryInfo) As Boolean
           Return DeletaArquivo(dirInfoRede, Path.Combine(dirInfoRede.FullName, Path001))
       End Function


       Public Function DeletaIntPosSts(ByVal dirInfoRede As DirectoryInfo) As Boolean
           Return DeletaArquivo(dirInfoRede, Path.Combine(dirInfoRede.FullName, PathSts))
       End Function

       ''' <summary>
       ''' Returns True only when a file existed and was deleted.
       ''' </summary>
       Private Function DeletaArquivo(ByVal dirInfoRede As DirectoryInfo, ByVal PathFileADeletar As String) As Boolean
           Dim file As FileInfo = New FileInfo(PathFileADeletar)
           If file.Exists Then
               file.Delete()
               Return True
           End If
           Return False
       End Function


       ''' <summary>
       ''' Espera um arquivo em um determinado diretório. Retorna vazio caso não exista, com TimeOut lançado.
       ''' </summary>
       Public Function EsperaArquivo(ByVal dirInfoRede As DirectoryInfo, ByVal timeOut As Short, ByVal pathFile As String) As String
           ' pathFile begins with ".\" and is joined to the folder with Path.Combine, e.g.
           ' "C:\RENTETRO\.\Resp\IntPos.Sts".
           Dim PathFileAEsperar = Path.Combine(dirInfoRede.FullName, pathFile)

           ' Polls every 200 ms until the deadline. Since timeOut is a Short, the longest wait is
           ' 32767 seconds.
           Dim final As Date = Now.AddSeconds(timeOut)
           While Now < final
               Dim file As FileInfo = New FileInfo(PathFileAEsperar)
               If file.Exists Then
                   ' The file is deleted as it is read. An empty or oversized file also returns
                   ' "", so that cannot be told apart from a timeout.
                   Return LeArquivo(file, True)
               End If

               Thread.Sleep(200)
           End While

           Return ""
       End Function

       Private Sub RetornaArquivo(ByVal linhas As String, ByVal pathTemp As String, ByVal pathFinal As String)
           Dim diretorio As New DirectoryInfo(PathDirResp)
           If Not diretorio.Exists Then diretorio.Create()

           Dim fileTemp As FileInfo = New FileInfo(pathTemp)
           ' A leftover temp file is removed because FileInfo.Create would otherwise overwrite it
           ' only partially in name order; the move below needs a fresh file.
           If fileTemp.Exists Then fileTemp.Delete()

           Dim file As FileInfo = New FileInfo(pathFinal)
           If file.Exists Then
               Thread.Sleep(100)
               ' File.Move throws when the destination exists, so the previous reply is removed
               ' first.
               file.Delete()
           End If

           Dim bufferByte() As Byte
           bufferByte = System.Text.Encoding.Default.GetBytes(linhas)

           Dim stream As FileStream = fileTemp.Create()
           stream.Write(bufferByte, 0, bufferByte.Length)
           stream.Close()

           ' The move happens only after the content is closed, so a reader polling the final
           ' name sees either nothing or the whole file.
           System.IO.File.Move(pathTemp, pathFinal)
       End Sub


       Public Sub GeraRetornoErro(ByVal erro As Erros)
           ' Uses the default description from Desc_Erros.
           GeraRetornoErro(erro, RetornaDescErro(erro))
       End Sub

       Public Sub GeraRetornoErro(ByVal codigoErro As Erros, ByVal mensagemErroAoOperador As String)
           Dim prot As New ProtocoloGP
           Dim linha = prot.GeraRetornoErro(codigoErro, mensagemErroAoOperador)
           RetornaArquivoIntPos001(linha)
       End Sub
   End Module
