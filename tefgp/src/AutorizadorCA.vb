' Builds the request strings sent to the TEFSERVER for a sale (code 65), a balance query (code 66)
' and a cancellation (code 67). Each request has the form TEFSERVER
' PDV=<provider>,Variaveis="<comma-separated fields>", and only the sale request adds V=15. The
' finalization field is built from the CPF and password, and it is read back with an authorization
' number placed in front. Typed values pass through RetiraSeparadores, so a comma or quote in them
' cannot add fields.
Imports System.Net.Sockets

Public Class AutorizadorCA
	
	'TEFSERVER PDV=012,V=12,Variaveis="65,0000 0000000000 0000,,0000012,1234567890,1234,505158,1.5000,1000.00,505159,1.5000,1500.00"
	Public Structure VendaProduto
		Public CodProduto As Integer
		Public Qtde As [Decimal]
		Public Valor As [Decimal]
	End Structure

       ''' <summary>
       ''' Fields in order are "65", card mask, an empty field, plate, km, CPF, password, then one
       ''' code,qty,value triple per product; e.g. product 505158 with Qtde 1.5 and Valor 1000 gives
       ''' "505158,1.5000,1000.0000".
       ''' </summary>
       Public Shared Function MontarStringVendaCA(ByVal mascaraCartao As String, ByVal Placa As String, ByVal CodPrestador As Integer, ByVal cpfMotorista As String, ByVal senha As String, ByVal kmAtual As Integer, ByVal produtos As VendaProduto()) As String
           Dim campo01 = "65"
           Dim campo02 = mascaraCartao
           Dim campo03 = ""
           Dim campo04 = Placa
           Dim campo05 = kmAtual
           Dim campo06 = cpfMotorista
           Dim campo07 = senha
           Dim campo08 = ""

           For Each prod In produtos
               ' F04 uses the current culture, so a comma decimal separator is turned into "." and
               ' the number stays one field.
               Dim sValor = prod.Valor.ToString("F04").Replace(",", ".")
               Dim sQtde = prod.Qtde.ToString("F04").Replace(",", ".")

               ' A comma goes only between products, so an empty array leaves the last field
               ' empty.
               If campo08 <> "" Then campo08 &= ","
               campo08 &= prod.CodProduto.ToString() & "," & sQtde & "," & sValor
           Next prod

           ' Commas and double quotes are taken out of the typed plate, CPF and password, so they
           ' cannot shift the later fields or close the quoted list.
           Return "TEFSERVER PDV=" & CodPrestador & ",V=15,Variaveis=" & Chr(34) & campo01 & "," & campo02 & "," & campo03 & "," & RetiraSeparadores(campo04) & "," & campo05 & "," & RetiraSeparadores(campo06) & "," & RetiraSeparadores(campo07) & "," & campo08 & Chr(34)
       End Function

       Public Shared Function MontaStringFinalizacaoCA(ByVal cpfMotorista As String, ByVal senha As String) As String
           Return RetiraSeparadores(cpfMotorista) & "," & RetiraSeparadores(senha)
       End Function

       Private Shared Function RetiraSeparadores(ByVal source As String) As String
           Return source.Replace(",", "").Replace(Chr(34), "")
       End Function

       ''' <summary>
       ''' Campo27 is expected as authorization number, CPF, password, e.g. "123,12345678900,abc".
       ''' </summary>
       Public Shared Sub GetStringFinalizacaoCA(ByVal Campo27 As String, ByRef nrAutorizacao As Integer, ByRef cpfMotorista As String, ByRef senha As String)
           Dim args = Campo27.Split(","c)
           ' MontaStringFinalizacaoCA leaves no comma in the CPF or password, so a valid field has
           ' exactly three parts.
           If args.Length <> 3 Then
               Throw New ApplicationException("Erro, campo 27 invalido, deveria ter 3 argumentos")
           End If

           ' The string is converted to Integer on assignment, so non-numeric text throws.
           nrAutorizacao = args(0)
           cpfMotorista = args(1)
           senha = args(2)
       End Sub

       ''' <summary>
       ''' Only the first product's code is sent, so an empty array throws.
       ''' </summary>
       Public Shared Function MontarStringConsultaSaldoCA(ByVal mascaraCartao As String, ByVal CodPrestador As Integer, ByVal cpfMotorista As String, ByVal senha As String, ByVal produtos As VendaProduto()) As String
           Dim campo01 = "66"
           Dim campo02 = mascaraCartao
           Dim campo03 = ""
           Dim campo06 = cpfMotorista
           Dim campo07 = senha
           Dim campo08 = produtos(0).CodProduto.ToString()

           Return "TEFSERVER PDV=" & CodPrestador & ",Variaveis=" & Chr(34) & campo01 & "," & campo02 & "," & campo03 & "," & RetiraSeparadores(campo06) & "," & RetiraSeparadores(campo07) & "," & campo08 & Chr(34)
       End Function

       ''' <summary>
       ''' The fields are "67", the transaction number, the operator CPF and the operator password.
       ''' </summary>
       Public Shared Function MontarStringCancelamento(ByVal CodPrestador As Integer, ByVal nrTransacao As Integer, ByVal cpfOperador As String, ByVal senhaOperador As String) As String
           Dim campo01 = "67"
           Dim campo02 = nrTransacao.ToString()
           Dim campo03 = cpfOperador
           Dim campo04 = senhaOperador

           Return "TEFSERVER PDV=" & CodPrestador & ",Variaveis=" & Chr(34) & campo01 & "," & campo02 & "," & RetiraSeparadores(campo03) & "," & RetiraSeparadores(campo04) & Chr(34)
       End Function


   End Class
