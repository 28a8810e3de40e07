Imports System.Net.Sockets


Public Class AutorizadorComm

	''' <summary>
	''' Conecta com Servidor, e resolve problema do IPV4
	''' </summary>
	''' <remarks>Não mexer nesta função. Funciona, mil vezes, pois resolve o problema do DNS que trocou de V4 para V6</remarks>
	Private Shared Function ConnectSocket(ByVal server As String, ByVal port As Integer) As Socket
		' Returns Nothing when no resolved address accepts a connection, so callers must check
		' the result. Addresses are tried in the order DNS returns them, whether IPv4 or IPv6.
		Dim s As Socket = Nothing

		Dim ips As Net.IPAddress()
		Try
			ips = Net.Dns.GetHostAddresses(server)
		Catch ex As SocketException
			Throw New ApplicationException("Erro, endereco IP Incorreto: " & server, ex)
		End Try

		'Para cada IP correspondente, tenta conectar
		For Each address As Net.IPAddress In ips
			Dim hostEndPoint As System.Net.IPEndPoint
			Dim tempSocket As Socket
			Try
				hostEndPoint = New System.Net.IPEndPoint(address, port)
			Catch ex As SocketException
				Throw New ApplicationException("Erro, endereco IP ou porta Incorreta", ex)
			End Try

			' The socket takes the endpoint's address family, so an IPv6 address gets an IPv6
			' socket and an IPv4 address an IPv4 one.
			tempSocket = New System.Net.Sockets.Socket(hostEndPoint.AddressFamily, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)

			'Tenta conectar
			Try
				tempSocket.Connect(hostEndPoint)
			Catch ex As SocketException
				'Deu Erro, então continua, para testar os próximos IPs
				Continue For
			End Try

			'Não deu erro, então conectou, deixamos o laço
			If tempSocket.Connected Then
				s = tempSocket
				Exit For
			End If
		Next


		Return s
	End Function


	''' <summary>
	''' Envia buffer pelo socket e recupera resposta
	''' </summary>
	''' <param name="server">Servidor, deve ser o endereço IP</param>
	''' <param name="port">numero da porta</param>
	''' <param name="request">String com o pedido, deve terminar com o ESC em hexa, \x001b</param>
	''' <returns>String de resposta, terminada em \n</returns>
	Public Shared Function SocketSendReceive(ByVal server As String, ByVal port As Integer, ByVal request As String) As String
		' Encoding.ASCII turns any non-ASCII character in the request into '?'.
		Dim ascii As System.Text.Encoding = System.Text.Encoding.ASCII
		' Translate the passed message into ASCII and store it as a Byte array.
		Dim byteRequest As [Byte]() = ascii.GetBytes(request)


		' The reply arrives in chunks of up to 256 bytes, which are appended until the text
		' ends in LF.
		Dim bytes(255) As [Byte]

		Dim socket As System.Net.Sockets.Socket = _
			AutorizadorComm.ConnectSocket(server, port)
		If socket Is Nothing Then
			Throw New ApplicationException("Não foi possível conectar com a Rede")
		End If

		socket.Send(byteRequest, byteRequest.Length, SocketFlags.None)
		Dim bytesRead As Integer
		Dim strResposta As String = ""
		' The timeout is 10 s for each Receive call, not for the whole reply. When it expires,
		' a SocketException is raised, which is handled below.
		socket.ReceiveTimeout = 10000
		Do
			Try
				bytesRead = socket.Receive(bytes, bytes.Length, SocketFlags.None)
				strResposta &= ascii.GetString(bytes, 0, bytesRead)
				If strResposta.EndsWith(vbLf) Then Exit Do
			Catch ex As SocketException
				socket.Close(100)
				Throw New ApplicationException("Erro no receber os dados, por favor, tente novamente")
			End Try
		Loop While bytesRead > 0 And socket.Connected
		socket.Shutdown(SocketShutdown.Both)
		socket.Close()

		Return strResposta
	End Function

End Class
