' Saves files posted through ASP.NET upload controls, reads and writes files as bytes or text,
' deletes files by name matching and makes sure folders exist. FileToString decodes what
' FileToBytes reads, and the three public writers all hand their bytes to StringToBytes, so path
' resolution and caching are handled in just those two methods. Both optionally keep file contents
' in the HttpContext cache, keyed by the resolved path, through three private helpers that do
' nothing when there is no current request. A cached entry expires one minute after it is written.
Option Strict On
Imports System.IO
Imports System.Security.Cryptography
Imports System.Web.UI.WebControls

Public Module files

    'xxxxxxxxxxxxxxxxxxx
    'xxx upLoad xxxxxxxx
    'xxxxxxxxxxxxxxxxxxx
    'upLoad

    ''' <summary>
    ''' Grava o arquivo que é enviado para o servidor.
    ''' </summary>
    ''' <param name="_File_Path">Local e nome físico do arquivo no servidor à ser gravado.</param>
    ''' <param name="File">Parâmetro que recebe o FileUpload do formulário.</param>
    ''' <returns>Mensagem com o resultado da gravação.</returns>
    Public Function upLoad(ByVal _File_Path As String, ByVal File As System.Web.UI.WebControls.FileUpload) As String
        ' With no posted file the result is "", which lets the caller tell "nothing sent" apart
        ' from the success and error messages. Both of those messages contain HTML tags and the
        ' target path, and the error message also carries the full exception text.
        If Not IsNothing(File.PostedFile) Then
            Try
                File.PostedFile.SaveAs(_File_Path)

                Return "Arquivo transferido com sucesso ( <b>" & _File_Path & "</b> ) para o servidor"

            Catch exc As Exception
                'erro
                Return "Erro: Ocorreu um erro no momento da gravação do arquivo.<br> <b>" & _File_Path & "</b><br>" & exc.ToString
            End Try
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Grava o arquivo que é enviado para o servidor.
    ''' </summary>
    ''' <param name="_File_Path">Local e nome físico do arquivo no servidor à ser gravado.</param>
    ''' <param name="File">Parâmetro que recebe a file,HtmlInputFile do formulário HTML.</param>
    ''' <returns>Mensagem com o resultado da gravação.</returns>
    Public Function upLoad(ByVal _File_Path As String, ByVal File As System.Web.UI.HtmlControls.HtmlInputFile) As String
        ' Same flow as the FileUpload overload, for the plain HTML input control.
        If Not IsNothing(File.PostedFile) Then
            Try
                File.PostedFile.SaveAs(_File_Path)

                Return "Arquivo transferido com sucesso ( <b>" & _File_Path & "</b> ) para o servidor"

            Catch exc As Exception
                'erro
                Return "Erro: Ocorreu um erro no momento da gravação do arquivo.<br> <b>" & _File_Path & "</b><br>" & exc.ToString
            End Try
        End If
        Return ""
    End Function

    'xxxxxxxxxxxxxxxxxxxxxxxxx
    'xxx FUNÇÕES COM CACHE xxx
    'xxxxxxxxxxxxxxxxxxxxxxxxx

    'ReadCache

    Private Function ReadCache(ByVal key As String, ByVal ValueDefault As Object) As Object
        Try
            ' Outside a web request there is no cache, so the default comes back. Any exception
            ' also falls back to the default, so a cache failure only means the caller reads from
            ' disk.
            If System.Web.HttpContext.Current Is Nothing Then
                Return ValueDefault
            End If
            Dim value As Object = System.Web.HttpContext.Current.Cache(key)
            If value Is Nothing Then
                Return ValueDefault
            Else
                Return value
            End If
        Catch
            Return ValueDefault
        End Try
    End Function

    'WriteCache

    Private Sub WriteCache(ByVal key As String, ByVal Value As Object)
        Try
            If System.Web.HttpContext.Current Is Nothing Then
                Return
            End If
            ' The old entry is dropped first. The new one expires at a fixed time one minute from
            ' now, with no sliding renewal, and errors are swallowed.
            Dim PrazoExpiracao As DateTime = Now().AddMinutes(1)
            System.Web.HttpContext.Current.Cache.Remove(key)
            System.Web.HttpContext.Current.Cache.Insert(key, Value, Nothing, PrazoExpiracao, TimeSpan.Zero, Web.Caching.CacheItemPriority.Normal, Nothing)
        Catch
        End Try
    End Sub

    'RemoveCache

    Private Sub RemoveCache(ByVal key As String)
        Try
            If System.Web.HttpContext.Current Is Nothing Then
                Return
            End If
            System.Web.HttpContext.Current.Cache.Remove(key)
        Catch
        End Try
    End Sub



    'xxxxxxxxxxxxxxxxxxxxx
    'xxx LEITURA STRING xxx
    'xxxxxxxxxxxxxxxxxxxxx

    'LER ARQUIVO 

    Public Function FileToString(ByVal nomeArquivo As String, ByRef Linhas As String, Optional ByVal BaseDirectory As String = ".", Optional ByVal UseCache As Boolean = False) As Boolean
        Dim BArq As Byte() = Nothing
        If Not FileToBytes(nomeArquivo, BArq, BaseDirectory, UseCache) Then
            Return False
        Else
            ' Encoding.Default is also what StringToFile uses, so text written there reads back
            ' with the same characters.
            Linhas = System.Text.Encoding.Default.GetString(BArq, 0, BArq.Length)
            Return True
        End If
    End Function

    'LER ARQUIVO PARA BYTE 

    Public Function FileToBytes(ByVal nomeArquivo As String, ByRef Bytes As Byte(), Optional ByVal BaseDirectory As String = ".", Optional ByVal UseCache As Boolean = False) As Boolean
        Dim Filename As String
        ' Only names starting with "." are relative. For example, "./dados/a.txt" with the default
        ' BaseDirectory becomes the application base directory followed by "/./dados/a.txt". Any
        ' other name is used exactly as given, and that resolved string is also the cache key.
        If nomeArquivo.StartsWith(".") Then
            If BaseDirectory = "." Then
                BaseDirectory = System.AppDomain.CurrentDomain.BaseDirectory
            End If
            Filename = BaseDirectory & "/" & nomeArquivo
        Else
            Filename = nomeArquivo
        End If
        If UseCache Then
            ' A cache hit returns the cached array itself without touching the disk, so a change
            ' made to the file outside this module can go unseen for up to a minute.
            Dim o As Object = ReadCache(Filename, Nothing)
            If Not (o Is Nothing) Then
                Bytes = DirectCast(o, Byte())
                Return True
            End If
        End If
        Dim Fs As System.IO.FileStream = Nothing
        Try
            Fs = New System.IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
            Dim SizeBytes As Long = Fs.Length
            ' Anything of Integer.MaxValue bytes or more cannot fit in one array, so it is
            ' refused.
            If SizeBytes >= Integer.MaxValue Then
                Return False
            End If
            ReDim Bytes(CInt(SizeBytes) - 1)
            ' The whole file must arrive from this single Read; a shorter count returns False.
            Dim BytesReaded As Long = Fs.Read(Bytes, 0, CInt(SizeBytes))
            If BytesReaded <> SizeBytes Then
                Return False
            End If
            ' Reading without the cache clears any entry for this path, so a later cached read
            ' goes to disk again.
            If UseCache Then
                WriteCache(Filename, Bytes)
            Else
                RemoveCache(Filename)
            End If
            Return True
        Catch
            Return False
        Finally
            If Not (Fs Is Nothing) Then
                Fs.Close()
            End If
        End Try
    End Function

    'xxxxxxxxxxxxxxxxxxxxx
    'xxx ESCREVER STRING
    'xxxxxxxxxxxxxxxxxxxxx

    Public Function StringToFile(ByVal nomeArquivo As String, ByVal Linhas As String, Optional ByVal BaseDirectory As String = ".", Optional ByVal UseCache As Boolean = False, Optional ByVal fileMode As FileMode = FileMode.Create) As Boolean
        Dim Bytes As Byte() = System.Text.Encoding.Default.GetBytes(Linhas)
        Return StringToBytes(nomeArquivo, Bytes, BaseDirectory, UseCache, fileMode)
    End Function


    'xxxxxxxxxxxxxxxxxxxxx
    'xxx ESCREVER BYTE
    'xxxxxxxxxxxxxxxxxxxxx

    Public Function BytesToFile(ByVal nomeArquivo As String, ByVal bytes As Byte(), Optional ByVal BaseDirectory As String = ".", Optional ByVal UseCache As Boolean = False, Optional ByVal fileMode As FileMode = FileMode.Create) As Boolean
        ' BytesToFile and VetBytesToFile behave identically; both just forward to StringToBytes.
        Return StringToBytes(nomeArquivo, bytes, BaseDirectory, UseCache, fileMode)
    End Function

    Public Function VetBytesToFile(ByVal nomeArquivo As String, ByVal vetBytes As Byte(), Optional ByVal BaseDirectory As String = ".", Optional ByVal UseCache As Boolean = False, Optional ByVal fileMode As FileMode = FileMode.Create) As Boolean
        Return StringToBytes(nomeArquivo, vetBytes, BaseDirectory, UseCache, fileMode)
    End Function

    ''' <summary>
    ''' The cache is updated before the file is written. If the write then throws, the Catch removes
    ''' the entry, so the cache never keeps bytes that failed to reach the disk.
    ''' </summary>
    Private Function StringToBytes(ByVal Filename As String, ByRef Bytes As Byte(), Optional ByVal BaseDirectory As String = ".", Optional ByVal UseCache As Boolean = False, Optional ByVal fileMode As FileMode = FileMode.Create) As Boolean
        Dim NomeArquivo As String
        If Filename.StartsWith(".") Then
            If BaseDirectory = "." Then
                BaseDirectory = System.AppDomain.CurrentDomain.BaseDirectory
            End If
            NomeArquivo = BaseDirectory & "/" & Filename
        Else
            NomeArquivo = Filename
        End If
        ' Only a write that replaces the whole file leaves the cache holding its content.
        If UseCache AndAlso (fileMode = FileMode.Create OrElse fileMode = FileMode.CreateNew) Then
            WriteCache(NomeArquivo, Bytes)
        Else
            RemoveCache(NomeArquivo)
        End If
        Dim FI As System.IO.FileInfo = New System.IO.FileInfo(NomeArquivo)
        ' Missing parent folders are created, so a path such as "./saida/novo/x.txt" works on a
        ' fresh install.
        Dim DI As New System.IO.DirectoryInfo(FI.DirectoryName)
        If Not DI.Exists Then
            DI.Create()
        End If
        Dim Fs As System.IO.FileStream = Nothing
        Try
            ' The mode decides the effect: Create truncates the file, Append adds to its end, and
            ' CreateNew throws if the file exists, which ends up as False.
            Fs = New System.IO.FileStream(NomeArquivo, fileMode)
            Fs.Write(Bytes, 0, Bytes.Length)
            Return True
        Catch
            RemoveCache(NomeArquivo)
            Return False
        Finally
            If Not (Fs Is Nothing) Then
                Fs.Close()
            End If
        End Try
    End Function

    'xxxxxxxxxxxxxxxxxxxx
    'xxx EXCLUIR ARQUIVOS
    'xxxxxxxxxxxxxxxxxxxx

#Region "Delete"

    ''' <summary>
    ''' Matching modes for DeleteFiles: the whole name, the start of the name, or any part of it.
    ''' </summary>
    Public Enum OpcoesNomeFile
        Identico = 0
        Comecar = 1
        Conter = 2
    End Enum

    Public Function DeleteFiles(ByVal fileName As String, ByVal filePath As String, Optional ByVal opcao As OpcoesNomeFile = OpcoesNomeFile.Identico) As Integer
        Dim dir As DirectoryInfo = New DirectoryInfo(filePath)
        Dim fil As IO.FileInfo
        Dim qtTotal As Integer = 0
        ' Only files directly inside filePath are examined, and the count of deleted files is
        ' returned. For example, with fileName "log", Comecar removes "log.txt" and "log2.txt" but
        ' not "ativlog.txt", which Conter would also remove. An exception from Delete stops the
        ' loop, and files already deleted stay deleted.
        For Each fil In dir.GetFiles("*.*")
            Select Case opcao
                Case OpcoesNomeFile.Identico
                    If fil.Name <> fileName Then Continue For
                Case OpcoesNomeFile.Comecar
                    If Not fil.Name.StartsWith(fileName) Then Continue For
                Case OpcoesNomeFile.Conter
                    If Not fil.Name.Contains(fileName) Then Continue For
            End Select
            fil.Delete()
            qtTotal += 1
        Next
        Return qtTotal
    End Function

    ''' <summary>
    ''' False means only that no file existed at the path.
    ''' </summary>
    Public Function DeleteFile(ByVal path As String) As Boolean
        Dim Fi As FileInfo = New FileInfo(path)
        If Fi.Exists Then
            Fi.Delete()
            Return True
        Else
            Return False
        End If
    End Function

    '###########################
    Public Function VerificarSeDiretorioExiste(ByVal path As String, ByVal criarSeNaoExistir As Boolean) As Boolean
        ' Returns True after creating the folder; a failed creation surfaces as an exception, not
        ' as False.
        Dim diretorioExiste As Boolean = My.Computer.FileSystem.DirectoryExists(path)
        If diretorioExiste = False Then
            If criarSeNaoExistir = True Then
                My.Computer.FileSystem.CreateDirectory(path)
                diretorioExiste = True
            End If
        End If
        Return diretorioExiste
    End Function
#End Region


End Module
