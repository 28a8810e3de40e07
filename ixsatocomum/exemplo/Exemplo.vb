' A short example of the ixsatocomum library: a caller's settings, formatting, validation,
' dates, calculations and compression, each result printed.
Imports ixsato.comum

''' <summary>
''' Reads customer fields from a TStrings filled with name=value lines and passes them through the
''' library's formatting, validation and age helpers. It then computes a total, a discount and a due
''' date, and checks that compressed text comes back unchanged. The culture is set to pt-BR before
''' anything is parsed or printed.
''' </summary>
Module Exemplo
    Sub Main()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")

        Dim cliente As New TStrings
        cliente.Text = "nome=Ana Souza" & vbCrLf & "cpf=12345678909" & vbCrLf & "cep=01310100" & vbCrLf & "nascimento=15/03/1990"
        Console.WriteLine("Cliente:    " & cliente.Values("nome"))
        Console.WriteLine("CPF:        " & FormatarCPF_CNPJ(cliente.Values("cpf")) & If(ValidaCPF(cliente.Values("cpf")), " (válido)", " (inválido)"))
        Console.WriteLine("CEP:        " & FormatarCEP(cliente.Values("cep")))
        ' Only the first ";"-separated field of the returned text is printed as the age in years.
        Console.WriteLine("Idade:      " & Get_Idade(cliente.Values("nascimento")).Split(";"c)(0) & " anos")

        Dim total As Decimal = CalcularExpressao("3 * 19,90", TiposArredodamento.Arredondamento2CasasDecimais)
        Console.WriteLine("Total:      " & DecToStr(total))
        Console.WriteLine("Desconto:   " & DecToStr(CalcularPorcentagem(total, 10, TiposArredodamento.Arredondamento2CasasDecimais)))
        Console.WriteLine("Vencimento: " & DateToStr(RetornarProximaDataValida(New Date(2024, 1, 31), 1), DateToStr_Formats.BR_Date))

        Dim compactado As String = CompressString(cliente.Text, ModoCodificacao.Base64)
        ' Prints True only when decompressing the Base64 output gives back exactly the original
        ' text.
        Console.WriteLine("Compactado: " & compactado.Length & " caracteres; de volta igual: " & (DesCompressString(compactado, ModoCodificacao.Base64) = cliente.Text))
    End Sub
End Module
