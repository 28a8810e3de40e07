' Stand-in for the authorizer server: starts Servidor on 127.0.0.1 (port 7001, or the first
' argument) with cartoes.txt beside this program, and runs until it is stopped.
Module Programa
    Sub Main(ByVal args As String())
        Dim porta As Integer = If(args.Length > 0, CInt(args(0)), 7001)
        Dim servidor As New Servidor(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cartoes.txt"))
        servidor.Iniciar(porta)
        Console.WriteLine("Autorizador (stand-in) em 127.0.0.1:" & porta)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
