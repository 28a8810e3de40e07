Imports System.Security.Cryptography

Public Module Calculos

    Public Enum TiposArredodamento As Integer
        SemArredamento = 0
        ArredodamentoSemCasasDecimais = 1
        Arredondamento2CasasDecimais = 2
        Arredondamento3CasasDecimais = 3
    End Enum

#Region "Operações matemáticas"
    ''' <summary>
    ''' Calcula a previsão do dígito verificador pela fórmula Módulo 11 para CNPJ
    ''' </summary>
    ''' <param name="numeros">Números do CPNJ para cálculo da Previsão.</param>
    ''' <returns>Valor do digito verificador</returns>
    Public Function CalculaDigito11(ByVal numeros As String) As Integer
        ' Weights 2 to 9 are applied from the rightmost digit leftward and restart at 2 after 9.
        ' Example: "12" gives 2*2 + 1*3 = 7, and 70 Mod 11 = 4. Any non-digit character makes CInt
        ' throw; an empty string returns 0.
        Dim digito, soma, i, resultado As Integer
        Dim peso As Integer = 2
        soma = 0

        For i = numeros.Length - 1 To 0 Step -1
            digito = CInt(numeros.Substring(i, 1))
            soma = soma + (digito * peso)
            peso = peso + 1
            If peso > 9 Then peso = 2
        Next

        ' Multiplying by 10 before Mod 11 gives the check digit directly, in the range 0 to 10.
        resultado = ((soma * 10) Mod 11)

        'regra 1
        If resultado = 10 Then resultado = 0
        Return resultado
    End Function

    ''' <summary>
    ''' Gera uma senha numérica aleatória
    ''' </summary>
    ''' <returns>Senha numérica</returns>
    Public Function GeraSenha() As String
        Dim senha As Integer = 0
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            ' Four bytes, exactly what ToUInt32 reads.
            Dim bytes(3) As Byte
            ' Draws are repeated until the value reaches 99999, so the result always lies between
            ' 99999 and 999999. Mod 1000000 keeps it within Integer range for CInt.
            While senha < 99999
                rng.GetBytes(bytes)
                senha = CInt(BitConverter.ToUInt32(bytes, 0) Mod 1000000UI)
            End While
        End Using
        Return senha.ToString()
    End Function

    ''' <summary>
    ''' Calcula uma possível porcentagem de um valor
    ''' </summary>
    ''' <param name="valor">Valor base.</param>
    ''' <param name="percentual">Porcentagem (%).</param>
    ''' <param name="tipoArredondamento">Regra para arredondamento.</param>
    ''' <returns>Porcentagem em decimal.</returns>
    Public Function CalcularPorcentagem(valor As Decimal, percentual As Decimal, tipoArredondamento As TiposArredodamento) As Decimal
        ' Example: valor 200 with percentual 15 gives 30.
        If valor = 0 OrElse percentual = 0 Then Return 0

        Dim total As Decimal = valor * (percentual * 0.01D)

        Select Case tipoArredondamento
            Case TiposArredodamento.ArredodamentoSemCasasDecimais
                Return conversao.ArredondarDecimalSemCasas(total)
            Case TiposArredodamento.Arredondamento2CasasDecimais
                Return conversao.ArredondarDecimal2Casas(total)
            Case TiposArredodamento.Arredondamento3CasasDecimais
                Return conversao.ArredondarDecimal3Casas(total)
            ' Covers SemArredamento and any undefined enum value; the total is returned unrounded.
            Case Else
                Return total
        End Select
    End Function

    ''' <summary>
    ''' Calcula uma taxa porcentual de um valor em relação a outro valor
    ''' </summary>
    ''' <param name="valor1">Valor base.</param>
    ''' <param name="valor2">Valor a ser comparado com valor 1.</param>
    ''' <param name="tipoArredondamento">Regra para arredondamento.</param>
    ''' <returns>Porcentagem em decimal.</returns>
    Public Function CalcularTaxaPorcentagem(valor1 As Decimal, valor2 As Decimal, tipoArredondamento As TiposArredodamento) As Decimal
        ' A zero valor2 returns 0 instead of raising a division by zero. Example: 25 and 200 give
        ' 12.5.
        If valor1 = 0 OrElse valor2 = 0 Then Return 0

        Dim total As Decimal = (valor1 / valor2) * 100

        Select Case tipoArredondamento
            Case TiposArredodamento.ArredodamentoSemCasasDecimais
                Return conversao.ArredondarDecimalSemCasas(total)
            Case TiposArredodamento.Arredondamento2CasasDecimais
                Return conversao.ArredondarDecimal2Casas(total)
            Case TiposArredodamento.Arredondamento3CasasDecimais
                Return conversao.ArredondarDecimal3Casas(total)
            Case Else
                Return total
        End Select
    End Function

    ''' <summary>
    ''' Calcula uma divisão
    ''' </summary>
    ''' <param name="valor">Valor a ser dividido.</param>
    ''' <param name="quantidade">Número divisor.</param>
    ''' <param name="tipoArredondamento">Regra para arredondamento.</param>
    ''' <returns>Divisão em decimal.</returns>
    Public Function CalcularDivisao(valor As Decimal, quantidade As Decimal, tipoArredondamento As TiposArredodamento) As Decimal
        ' Any quantidade below 1 returns 0, including fractions such as 0.5 and negatives.
        ' Example: 10 and 4 give 2.5.
        If valor = 0 OrElse quantidade < 1 Then Return 0

        Dim total As Decimal = (valor / quantidade)

        Select Case tipoArredondamento
            Case TiposArredodamento.ArredodamentoSemCasasDecimais
                Return conversao.ArredondarDecimalSemCasas(total)
            Case TiposArredodamento.Arredondamento2CasasDecimais
                Return conversao.ArredondarDecimal2Casas(total)
            Case TiposArredodamento.Arredondamento3CasasDecimais
                Return conversao.ArredondarDecimal3Casas(total)
            Case Else
                Return total
        End Select
    End Function

    ''' <summary>
    ''' Calcula uma multiplicação
    ''' </summary>
    ''' <param name="valor">Valor a ser multiplicado.</param>
    ''' <param name="quantidade">Quantidade de vezes.</param>
    ''' <param name="tipoArredondamento">Regra para arredondamento.</param>
    ''' <returns>Multiplicação em decimal.</returns>
    Public Function CalcularMultiplicacao(valor As Decimal, quantidade As Decimal, tipoArredondamento As TiposArredodamento) As Decimal
        ' Any quantidade below 1 returns 0, so fractional factors like 0.5 never multiply.
        If valor = 0 OrElse quantidade < 1 Then Return 0

        Dim total As Decimal = (valor * quantidade)

        Select Case tipoArredondamento
            Case TiposArredodamento.ArredodamentoSemCasasDecimais
                Return conversao.ArredondarDecimalSemCasas(total)
            Case TiposArredodamento.Arredondamento2CasasDecimais
                Return conversao.ArredondarDecimal2Casas(total)
            Case TiposArredodamento.Arredondamento3CasasDecimais
                Return conversao.ArredondarDecimal3Casas(total)
            Case Else
                Return total
        End Select
    End Function

    ''' <summary>
    ''' Calcula uma expressão
    ''' </summary>
    ''' <param name="expressao">Expressão em texto a ser calculada.</param>
    ''' <param name="tipoArredondamento">Regra para arredondamento.</param>
    ''' <returns>Resultado calculado em decimal.</returns>
    Public Function CalcularExpressao(expressao As String, tipoArredondamento As TiposArredodamento) As Decimal
        Dim dt As New DataTable()

        ' Order matters: dots are removed as thousands separators before commas become decimal
        ' points. Example: "1.234,5" becomes "1234.5". Any dot is dropped, so "2.5" becomes "25".
        expressao = expressao.Replace(".", "").Replace(",", ".")

        ' CDec throws if Compute yields a non-numeric result; invalid syntax throws from Compute.
        Dim total As Decimal = CDec(dt.Compute(expressao, ""))

        Select Case tipoArredondamento
            Case TiposArredodamento.ArredodamentoSemCasasDecimais
                Return conversao.ArredondarDecimalSemCasas(total)
            Case TiposArredodamento.Arredondamento2CasasDecimais
                Return conversao.ArredondarDecimal2Casas(total)
            Case TiposArredodamento.Arredondamento3CasasDecimais
                Return conversao.ArredondarDecimal3Casas(total)
            Case Else
                Return total
        End Select
    End Function
#End Region

End Module
