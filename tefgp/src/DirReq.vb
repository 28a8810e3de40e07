Imports System.IO
Imports System.Threading

Public Module DirReq

       ''' <summary>
       ''' The paths start with ".\". Here they resolve against the working directory, and in
       ''' GravaArquivoIntPos001 they are joined to dirInfoRede.FullName with Path.Combine, e.g.
       ''' "C:\RENTETRO\.\Req\IntPos.001".
       ''' </summary>
       Public Const PathDirReq As String = ".\Req"
       Public Const PathReq001 As String = PathDirReq & "\IntPos.001"
       Public Const PathReq001Tmp As String = PathDirReq & "\IntPos.tmp"


       ''' <summary>
       ''' Lê arquivo IntPos.001, e retorna conteúdo como string. Depois deleta arquivo.
       ''' </summary>
       ''' <returns>String com conteúdo do arquivo IntPos.001, se este existir. Caso não exista, retorna vazio</returns>
       Public Function LeDeletaArquivoIntPOS001() As String
           Dim diretorio As New DirectoryInfo(PathDirReq)
           If Not diretorio.Exists Then diretorio.Create()

           Dim file As FileInfo = New FileInfo(PathReq001)
           ' A missing file returns "", just like an empty or oversized one.
           If Not file.Exists Then Return ""

           Return LeArquivo(file, True)
       End Function

       ''' <summary>
       ''' Grava arquivo .\req\intpos.001
       ''' </summary>
       ''' <param name="aEnviar">A enviar.</param>
       Public Function GravaArquivoIntPos001(ByVal aEnviar As String, ByVal dirInfoRede As DirectoryInfo) As Boolean
           If Not dirInfoRede.Exists Then
               Return False
           End If


           ' The text is written to a .tmp file and then moved, so anyone polling for IntPos.001
           ' never sees a partial file. The Req subfolder must already exist under dirInfoRede.
           Dim file As FileInfo = New FileInfo(Path.Combine(dirInfoRede.FullName, PathReq001Tmp))
           If file.Exists Then file.Delete()


           Dim file_PathReq001 As FileInfo = New FileInfo(Path.Combine(dirInfoRede.FullName, PathReq001))
           If file_PathReq001.Exists Then
               ' Any old IntPos.001 is removed first because File.Move throws when the
               ' destination exists.
               Thread.Sleep(100)
               file_PathReq001.Delete()
           End If

           Dim bufferByte() As Byte
           bufferByte = System.Text.Encoding.Default.GetBytes(aEnviar)

           Dim stream As FileStream = file.Create()
           stream.Write(bufferByte, 0, bufferByte.Length)
           stream.Close()

           System.IO.File.Move(Path.Combine(dirInfoRede.FullName, PathReq001Tmp), Path.Combine(dirInfoRede.FullName, PathReq001))
           Return True
       End Function


   End Module
