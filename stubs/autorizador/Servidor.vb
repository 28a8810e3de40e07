' Stand-in for the authorizer, the TCP server of the network that LanvoBex talks to. It is not
' the real authorizer: it keeps the cards of a small data file and the transactions it authorized,
' and answers each TEFSERVER command with one line:
'   status;autorizacao;nsu;ddMMyyyyHHmmss;mensagem
' status 0 = approved, 1 = refused, 2 = wrong password.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class Servidor

    Private Class Cartao
        Public Senha As String
        Public Saldo As Decimal
    End Class

    Private Class Transacao
        Public Cartao As String
        Public Valor As Decimal
        Public Cancelada As Boolean
    End Class

    Private ReadOnly Cartoes As New Dictionary(Of String, Cartao)
    Private ReadOnly Transacoes As New Dictionary(Of Integer, Transacao)
    Private UltimaAutorizacao As Integer = 1000
    Private UltimoNSU As Integer = 5000
    Private Listener As TcpListener

    ''' <summary>Loads the cards file: one "numero;senha;saldo" a line, # starts a comment.</summary>
    Public Sub New(ByVal arquivoCartoes As String)
        For Each linha In File.ReadAllLines(arquivoCartoes)
            If linha.Trim = "" OrElse linha.StartsWith("#") Then Continue For
            Dim c = linha.Split(";"c)
            Cartoes(c(0).Trim) = New Cartao With {.Senha = c(1).Trim, .Saldo = Decimal.Parse(c(2), CultureInfo.InvariantCulture)}
        Next
    End Sub

    ''' <summary>Listens on 127.0.0.1 and serves the connections one at a time on a background thread.</summary>
    Public Sub Iniciar(ByVal porta As Integer)
        Listener = New TcpListener(IPAddress.Loopback, porta)
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Atender)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Parar()
        Listener.Stop()
    End Sub

    Private Sub Atender()
        Do
            Dim cliente As TcpClient
            Try
                cliente = Listener.AcceptTcpClient()
            Catch ex As SocketException
                Exit Do
            Catch ex As ObjectDisposedException
                Exit Do
            End Try
            Using cliente
                Dim stream = cliente.GetStream()
                Dim pedido As New StringBuilder
                Do
                    Dim b = stream.ReadByte()
                    If b < 0 OrElse b = 27 Then Exit Do
                    pedido.Append(ChrW(b))
                Loop
                Dim resposta = Encoding.ASCII.GetBytes(Responder(pedido.ToString) & vbLf)
                stream.Write(resposta, 0, resposta.Length)
            End Using
        Loop
    End Sub

    ''' <summary>Computes the answer line (without LF) to one TEFSERVER command.</summary>
    Public Function Responder(ByVal pedido As String) As String
        Console.WriteLine("Pedido: " & pedido)
        Dim inicio = pedido.IndexOf("Variaveis=""")
        If Not pedido.StartsWith("TEFSERVER ") OrElse inicio < 0 Then Return Resposta(1, 0, 0, "Comando invalido")
        Dim v = pedido.Substring(inicio + 11).TrimEnd(""""c).Split(","c)
        SyncLock Me
            Select Case v(0)
                Case "65"
                    Dim total As Decimal = 0
                    For i = 9 To v.Length - 1 Step 3
                        total += Valor(v(i))
                    Next
                    Return Venda(NumeroCartao(v(1)), v(6), total)
                Case "86"
                    Return Venda(NumeroCartao(v(2)), Nothing, Valor(v(4)))
                Case "66"
                    Return Saldo(NumeroCartao(v(1)))
                Case "74"
                    Return Saldo(NumeroCartao(v(2)))
                Case "67"
                    Return Cancelamento(CInt(v(1)))
                Case "73"
                    Return Cancelamento(CInt(v(2)))
            End Select
        End SyncLock
        Return Resposta(1, 0, 0, "Operacao desconhecida: " & v(0))
    End Function

    ''' <summary>"CT?digits" when typed, "CTtrack2" when read on the PIN pad (the number is before "=").</summary>
    Private Shared Function NumeroCartao(ByVal campo As String) As String
        If campo.StartsWith("CT?") Then Return campo.Substring(3)
        If campo.StartsWith("CT") Then campo = campo.Substring(2)
        Return campo.Split("="c)(0)
    End Function

    Private Shared Function Valor(ByVal texto As String) As Decimal
        Return Decimal.Parse(texto, CultureInfo.InvariantCulture)
    End Function

    Private Function Venda(ByVal numero As String, ByVal senha As String, ByVal total As Decimal) As String
        If Not Cartoes.ContainsKey(numero) Then Return Resposta(1, 0, 0, "Cartao nao cadastrado")
        Dim c = Cartoes(numero)
        If senha IsNot Nothing AndAlso senha <> c.Senha Then Return Resposta(2, 0, 0, "Senha incorreta")
        If total <= 0 OrElse total > c.Saldo Then Return Resposta(1, 0, 0, "Saldo insuficiente: " & Texto(c.Saldo))
        c.Saldo -= total
        UltimaAutorizacao += 1
        Transacoes(UltimaAutorizacao) = New Transacao With {.Cartao = numero, .Valor = total}
        Return Resposta(0, UltimaAutorizacao, NovoNSU(), "Compra aprovada " & Texto(total) & ", saldo " & Texto(c.Saldo))
    End Function

    Private Function Saldo(ByVal numero As String) As String
        If Not Cartoes.ContainsKey(numero) Then Return Resposta(1, 0, 0, "Cartao nao cadastrado")
        Return Resposta(0, 0, NovoNSU(), "Saldo disponivel " & Texto(Cartoes(numero).Saldo))
    End Function

    Private Function Cancelamento(ByVal nrTransacao As Integer) As String
        If Not Transacoes.ContainsKey(nrTransacao) OrElse Transacoes(nrTransacao).Cancelada Then
            Return Resposta(1, 0, 0, "Transacao " & nrTransacao & " nao encontrada ou ja cancelada")
        End If
        Dim t = Transacoes(nrTransacao)
        t.Cancelada = True
        Cartoes(t.Cartao).Saldo += t.Valor
        Return Resposta(0, nrTransacao, NovoNSU(), "Transacao " & nrTransacao & " cancelada, estorno " & Texto(t.Valor))
    End Function

    Private Function NovoNSU() As Integer
        UltimoNSU += 1
        Return UltimoNSU
    End Function

    Private Shared Function Texto(ByVal valor As Decimal) As String
        Return valor.ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Resposta(ByVal status As Integer, ByVal autorizacao As Integer, ByVal nsu As Integer, ByVal mensagem As String) As String
        Return status & ";" & autorizacao & ";" & nsu & ";" & Now.ToString("ddMMyyyyHHmmss") & ";" & mensagem
    End Function

End Class
