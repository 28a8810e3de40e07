Imports System.Net.Sockets

Public Module AutorizadorMP

    '-----------------------------------------------------------------
    'Venda MP
    'Request: TEFSERVER PDV=004,V=12,Variavais="86,1,1234123412341234,0001111,1.20719101119229010707,123456789012344,12,01,55,000000043200,00"
    'Campo01=86
    'Campo02=Codigo do Convenio - 1 byte
    'Campo03=Numero do Cartao - 2 a 20 bytes

    Public Function MontaStringVendaMP(ByVal PDV As Integer, ByVal Valor As Decimal, ByVal NumCartao As String, ByVal Parcelas As Integer, ByVal TemReceita As Boolean, ByVal Dependente As Integer, ByVal Codigo_Convenio As Integer) As String
        Dim strMontagem As String
        ' Fields go inside one double-quoted, comma-separated list, so no value may contain a
        ' comma or a double quote.
        strMontagem = "TEFSERVER PDV=" & PDV & ",Variaveis=" & Chr(34) & "86,"
        strMontagem &= Codigo_Convenio.ToString
        ' Two decimals with "." as the separator in any culture, e.g. 432.00 -> "432.00".
        ' TemReceita is written as "True" or "False". The trailing comma leaves the last field
        ' empty.
        strMontagem &= "," & NumCartao & "," & Parcelas.ToString & "," & Valor.ToString("0.00").Replace(",", ".") & "," & TemReceita & "," & Dependente.ToString & ","
        strMontagem &= Chr(34)
        Return strMontagem
    End Function

    ''' <summary>
    ''' Gives two fields, e.g. 12.5 and 2 -&gt; "12.50,2". With the authorization number in
    ''' front, they form the three fields GetStringFinalizacaoMP reads.
    ''' </summary>
    Public Function MontaStringFinalizacaoMP(ByVal Valor As Decimal, ByVal Dependente As Integer) As String
        Return Valor.ToString("0.00").Replace(",", ".") & "," & Dependente.ToString
    End Function

    Public Sub GetStringFinalizacaoMP(ByVal Campo27 As String, ByRef nrAutorizacao As Integer, ByRef valor As Decimal, ByRef dependente As Integer)
        Dim args = Campo27.Split(","c)
        ' Campo27 must have exactly three comma-separated fields: authorization number, value
        ' and dependent.
        If args.Length <> 3 Then
            Throw New ApplicationException("Erro, campo 27 invalido, deveria ter 3 argumentos")
        End If

        ' Text that is not numeric throws. The value is read with "." as the decimal separator,
        ' as MontaStringFinalizacaoMP writes it, in any culture.
        nrAutorizacao = args(0)
        valor = Decimal.Parse(args(1), Globalization.CultureInfo.InvariantCulture)
        dependente = args(2)
    End Sub

    'Consulta Saldo MP
    'Request: TEFSERVER PDV=004,V=13,Variaveis="74,1,1234123412341234,0001111"
    'Campo01=74
    'Campo02=Codigo do Convenio - 1 byte
    'Campo03=Numero do Cartao - 2 a 20 bytes
    'Campo04=Login do Prestador do Convenio

    Public Function MontaStringSaldoMP(ByVal PDV As Integer, ByVal Codigo_Convenio As Integer, ByVal NumCartao As String, ByVal Login As String) As String
        Dim strMontagem As String
        strMontagem = "TEFSERVER PDV=" & PDV & ",Variaveis=" & Chr(34) & "74,"
        strMontagem &= Codigo_Convenio.ToString
        strMontagem &= "," & NumCartao & "," & Login
        strMontagem &= Chr(34)
        Return strMontagem
    End Function

    Public Function MontaStringCancelamentoMP(ByVal PDV As Integer, ByVal Codigo_Convenio As Integer, ByVal TransacaoID As Integer,
                                              ByVal Valor As Decimal, ByVal Login As String, ByVal Dependente As Integer, ByVal Motivo As String) As String
        Dim strMontagem As String
        strMontagem = "TEFSERVER PDV=" & PDV & ",Variaveis=" & Chr(34) & "73,"
        ' The value is sent in cents with no separator, e.g. 12.34 -> "1234". Fractions of a
        ' cent are rounded by ToString("0").
        strMontagem &= Codigo_Convenio.ToString & "," & TransacaoID.ToString & "," & (Valor * 100).ToString("0") & "," &
            RetiraCaracteresNaString(Login) & "," & Dependente.ToString & "," & RetiraCaracteresNaString(Motivo)
        strMontagem &= Chr(34)
        Return strMontagem
    End Function

    Private Function RetiraCaracteresNaString(ByVal source As String) As String
        ' Removes commas and turns double quotes into apostrophes so free text cannot split
        ' fields or close the quoted list. Nothing as source throws.
        Return source.Replace(",", "").Replace(">", ")").Replace("<", "(").Replace("&", "e").Replace(Chr(34), "'")
    End Function

End Module
