' Provides interchangeable log sinks behind the Log base class: a ListBox, a TextBox, and an
' in-memory array that can also append to a daily file. detalhe filters by level against Nivel and
' adds a timestamp, while FastDetalhe writes the line as given. Log_Array routes detalhe through
' FastDetalhe, so both paths reach its buffer and its file. Log_Gravacao_Continua owns the file
' stream and picks the file name from the current date on every write. Log_ComPorcentagem forwards
' logging to a wrapped Log and keeps progress counters that it only stores.
Imports System.IO
Imports System.Text

Public Class Log
    ''' <summary>
    ''' Default level 5: detalhe drops any message whose level is greater, so level 5 is written and
    ''' level 6 is not.
    ''' </summary>
    Protected FNivel As Short = 5
    Public Status As String

    Property Nivel() As Short
        Get
            Return FNivel
        End Get
        Set(ByVal Value As Short)
            FNivel = Value
        End Set
    End Property

    ''' <summary>
    ''' The base members throw, so each sink must override the ones its callers use; Log_ListBox and
    ''' Log_TextBox leave Close_FileLog to this version.
    ''' </summary>
    Overridable Sub detalhe(ByVal Nivel As Short, ByRef linha As String)
        Throw New System.Exception("Log.Detalhe não pode ser chamado ")
    End Sub
    Overridable Sub FastDetalhe(ByRef linha As String)
        Throw New System.Exception("Log.Detalhe não pode ser chamado ")
    End Sub

    Overridable Sub Clear()
        Throw New System.Exception("Log.Detalhe não pode ser chamado ")
    End Sub

    Overridable Sub Close_FileLog()
        Throw New System.Exception("Log.Detalhe não pode ser chamado ")
    End Sub

    ''' <summary>
    ''' Each entry goes through FastDetalhe, so batch lines get no level filter and no timestamp.
    ''' </summary>
    Public Sub Detalhes(ByRef linhas() As String)
        Dim linha As Integer
        For linha = 0 To linhas.Length - 1
            FastDetalhe(linhas(linha))
        Next
    End Sub
    Overridable Function Extract() As String()
        Return "".Split(","c)
    End Function
End Class

Public Class Log_Gravacao_Continua
    Private FFN_Prefixo As String
    Private FileName As String
    Private St As FileStream = Nothing

    Public Sub New(ByVal FN_Prefixo As String)
        FFN_Prefixo = FN_Prefixo
    End Sub

    ''' <summary>
    ''' Forward slashes become backslashes, and a leading ".\" is resolved against the application's
    ''' base directory; a missing directory is created and any open stream is closed before the new
    ''' one replaces it.
    ''' </summary>
    Private Function OpenFile() As Boolean
        Dim arqNorm As String = FileName.Replace("/", "\")
        Dim caminho As String
        If arqNorm.StartsWith(".\") Then
            caminho = AppDomain.CurrentDomain.BaseDirectory & arqNorm.Substring(2)
        Else
            caminho = arqNorm
        End If

        Try
            Dim FI As New FileInfo(caminho) : Dim di As New IO.DirectoryInfo(FI.DirectoryName)
            If Not di.Exists Then di.Create()
            If St IsNot Nothing Then St.Close()
            ' OpenOrCreate keeps what the file already holds; Gravar seeks to the end before each
            ' write, so lines are appended.
            St = New FileStream(caminho, FileMode.OpenOrCreate)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub CloseFile()
        If St Is Nothing Then Exit Sub
        ' The closing line goes through Gravar, so it lands in the file for the current date.
        Gravar(Date.Now.ToString("dd/MM/yyyy HH:mm:ss") & " Fim." & vbCrLf)
        St.Close()
        St = Nothing
    End Sub

    Function Gravar(ByVal linhas As String) As Boolean
        ' The name is rebuilt on every call, so the first write after midnight switches to a new
        ' file; prefix "app" writes to "app_" followed by yyyyMMdd and ".log".
        Dim NovoFN As String = FFN_Prefixo & Now.ToString("_yyyyMMdd") & ".log"
        ' FileName starts as Nothing, which VB compares equal to an empty string, so the first
        ' write always opens a file.
        If FileName <> NovoFN Then
            FileName = NovoFN
            ' A failed open leaves no file name, so the next write tries again.
            If Not OpenFile() Then
                FileName = ""
                Return False
            End If
        End If

        Try
            ' Bytes come from Encoding.Default, so the file's encoding follows the runtime's
            ' default.
            Dim bin() As Byte = System.Text.Encoding.Default.GetBytes(linhas)
            St.Seek(0, SeekOrigin.End)
            St.Write(bin, 0, bin.Length)
            Return True
        Catch
            Return False
        End Try
    End Function
End Class

Public Class Log_ListBox
    Inherits Log
    Private FListBox As System.Windows.Forms.ListBox

    Sub New(ByVal lista As System.Windows.Forms.ListBox)
        FListBox = lista
    End Sub

    Overrides Sub detalhe(ByVal Nivel As Short, ByRef linha As String)
        If Nivel > FNivel Then Exit Sub
        If linha Is Nothing Then Exit Sub
        FListBox.Items.Add(Date.Now.ToString("dd/MM/yyyy HH:mm:ss ") & linha)
    End Sub

    Overrides Sub FastDetalhe(ByRef linha As String)
        If linha Is Nothing Then Exit Sub
        FListBox.Items.Add(linha)
    End Sub


    Public Overrides Sub Clear()
        FListBox.Items.Clear()
    End Sub
End Class


Public Class Log_TextBox
    Inherits Log
    Private FTextBox As System.Windows.Forms.TextBox

    Sub New(ByVal lista As System.Windows.Forms.TextBox)
        FTextBox = lista
        ' Construction replaces any existing text box content with a start line.
        lista.Text = Date.Now.ToString("dd/MM/yyyy HH:mm:ss ") & "Log iniciado" & vbCrLf
    End Sub

    Overrides Sub detalhe(ByVal Nivel As Short, ByRef linha As String)
        If Nivel > FNivel Then Exit Sub
        If linha Is Nothing Then Exit Sub
        Dim l_precedida As String = Date.Now.ToString("dd/MM/yyyy HH:mm:ss ") & linha & vbCrLf
        FTextBox.AppendText(l_precedida)

    End Sub
    Overrides Sub FastDetalhe(ByRef linha As String)
        If linha Is Nothing Then Exit Sub
        FTextBox.AppendText(linha & vbCrLf)
    End Sub

    Public Overrides Sub Clear()
        FTextBox.Clear()
    End Sub
End Class

Public Class Log_Array
    Inherits Log
    Private _linhas As New System.Collections.ArrayList
    Private _GravacaoContinua As Log_Gravacao_Continua = Nothing

    Public Sub New(ByVal FN_Prefixo As String)
        If Not String.IsNullOrEmpty(FN_Prefixo) Then _GravacaoContinua = New Log_Gravacao_Continua(FN_Prefixo)
    End Sub

    Overrides Sub detalhe(ByVal Nivel As Short, ByRef linha As String)
        If Nivel > FNivel Then Exit Sub
        If linha Is Nothing Then Exit Sub
        Dim lin As String = Date.Now.ToString("dd/MM/yyyy HH:mm:ss ") & linha
        FastDetalhe(lin)
    End Sub

    Overrides Sub FastDetalhe(ByRef linha As String)
        If linha Is Nothing Then Exit Sub
        ' Only the buffer add is locked; the file write below runs outside the lock.
        SyncLock _linhas.SyncRoot : _linhas.Add(linha) : End SyncLock

        If _GravacaoContinua IsNot Nothing Then _GravacaoContinua.Gravar(linha + vbCrLf)
    End Sub

    Overrides Sub Close_FileLog()
        If _GravacaoContinua IsNot Nothing Then _GravacaoContinua.CloseFile()
    End Sub

    Overrides Function Extract() As String()
        SyncLock _linhas.SyncRoot
            ' The copy is taken under the same lock as FastDetalhe, so it is a consistent
            ' snapshot; an empty buffer gives an empty array.
            Dim arr As IEnumerator = _linhas.GetEnumerator()
            Dim Linhas As String() = New String() {}
            If _linhas.Count > 0 Then ReDim Linhas(_linhas.Count - 1)

            Dim linha As Integer = 0
            While arr.MoveNext
                Linhas(linha) = arr.Current.ToString
                linha += 1
            End While
            Return Linhas
        End SyncLock
    End Function

    ''' <summary>
    ''' Clears only the memory buffer; lines already written to the file stay there.
    ''' </summary>
    Public Overrides Sub Clear()
        SyncLock _linhas.SyncRoot
            _linhas.Clear()
        End SyncLock
    End Sub
End Class

Public Class Log_ComPorcentagem
    Private _Porcentagem As Integer = 0
    Private _RegAtual As Integer = 0
    Private _RegTotal As Integer = 0
    Private _Log As ixsato.comum.Log = Nothing


    Property Status() As String
        Get
            Return _Log.Status
        End Get
        Set(ByVal s As String)
            _Log.Status = s
        End Set
    End Property
    Property Porcentagem() As Integer
        Get
            Return _Porcentagem
        End Get
        Set(ByVal Value As Integer)
            _Porcentagem = Value

        End Set
    End Property

    Property RegAtual() As Integer
        Get
            Return _RegAtual
        End Get
        Set(ByVal Value As Integer)
            _RegAtual = Value

        End Set
    End Property
    Property RegTotal() As Integer
        Get
            Return _RegTotal
        End Get
        Set(ByVal Value As Integer)
            _RegTotal = Value
        End Set
    End Property

    Sub detalhe(ByVal Nivel As Short, ByRef linha As String)
        _Log.detalhe(Nivel, linha)
    End Sub
    Overridable Function Extract() As String()
        Return _Log.Extract
    End Function


    Overridable Sub Close_FileLog()
        _Log.Close_FileLog()
    End Sub


    Public Sub New(ByVal logOriginalOuNothing As Log)
        _Log = logOriginalOuNothing
        ' Without a log, a Log_Array with no prefix is used, which keeps lines in memory and opens
        ' no file.
        If _Log Is Nothing Then _Log = New Log_Array(Nothing)
    End Sub

    Public Sub New(ByVal fn_Prefixo As String)
        _Log = New Log_Array(fn_Prefixo)
    End Sub
End Class
