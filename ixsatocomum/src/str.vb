Option Strict On
Imports System.Text


Public Module str
    '#######################################
    '#######################################
    '######################################
    '###### Manipulação de Strings ########

    ''' <summary>
    ''' Funçao para extrair uma string de dentro de aspas. Muito útil quando temos várias frases ou palavras ''dentro de aspas'' 
    ''' </summary>
    ''' <param name="Scr">String a ser extraída</param>
    ''' <param name="Quote">Caractere do analizador</param>
    ''' <returns>String</returns>
    Function ExtractQuotedStr(ByRef Scr As String, Optional ByVal Quote As Char = """"c) As String
        ' Scr must start with Quote, otherwise "" is returned and Scr is unchanged. A doubled
        ' quote is one literal quote. Example: "ab""c" rest returns ab"c and leaves " rest" in
        ' Scr. Without a closing quote the rest of Scr is returned and Scr becomes "".
        If Not Scr.StartsWith(CStr(Quote)) Then
            Return ""
        End If
        Dim s As String = ""
        Scr = Scr.Remove(0, 1)
        Do While True
            If Scr.StartsWith(CStr(Quote)) Then
                Scr = Scr.Remove(0, 1)
                If Not Scr.StartsWith(CStr(Quote)) Then
                    Return s
                End If
            End If
            If Scr = "" Then
                Return s
            End If
            s &= Scr.Substring(0, 1)
            Scr = Scr.Remove(0, 1)
        Loop
    End Function

    ''' <summary>
    ''' Extrai uma string até um caracter especificado no parametro Delimitador 
    ''' ou, se IgnoreInQuote = true, ignora os separadores dentro de aspas
    ''' </summary>
    Function ExtractDelimitedStr(ByRef Scr As String, Optional ByVal Delimiter As Char = ","c, Optional ByVal IgnoreInQuote As Boolean = True) As String
        Dim s As String = ""
        Dim i, i2 As Integer
        i2 = -1
        Dim IsInQuote As Boolean = False
        For i = 0 To Scr.Length - 1
            If IgnoreInQuote Then
                ' Single and double quotes toggle the same flag, so either one opens or closes a
                ' quoted span. The quotes stay in the returned text.
                If Scr.Chars(i) = "'"c OrElse Scr.Chars(i) = """"c Then
                    IsInQuote = Not IsInQuote
                End If
            End If
            If Not IsInQuote AndAlso Scr.Chars(i) = Delimiter Then
                i2 = i
                Exit For
            End If
        Next
        ' No delimiter outside quotes: the whole string is returned and Scr is emptied.
        If i2 < 0 Then
            s = Scr
            Scr = ""
            Return s
        End If
        ' A leading delimiter yields an empty field and is consumed, so "a,,b" gives "a", "", "b"
        ' on successive calls.
        If i2 = 0 Then
            Scr = Scr.Remove(0, 1)
            Return s
        End If
        s = Scr.Substring(0, i2)
        Scr = Scr.Remove(0, i2 + 1)
        Return s
    End Function

    ''' <summary>
    '''     Pega uma palavra até encontra um determinado caracter, que se não for informado é
    '''     assumido o delimitador de espaço em branco
    ''' </summary>
    Function ExtractFirstWord(ByRef scr As String, Optional ByVal Delimiter As Char = " "c) As String
        Dim s As String
        Dim pos As Integer
        ' Leading delimiters are skipped so repeated spaces do not produce empty words; an empty
        ' or all-delimiter scr returns "".
        While scr.StartsWith(CStr(Delimiter))
            scr = scr.Remove(0, 1)
        End While
        pos = scr.IndexOf(Delimiter)
        If pos = -1 Then
            s = scr
            scr = ""
        Else
            s = scr.Substring(0, pos)
            scr = scr.Remove(0, pos + 1)
        End If
        Return s
    End Function

    ''' <summary>
    ''' Remove formatação como "." ou "-" ou "(" ou ")" de strings como telefones
    ''' </summary>
    ''' <param name="scr">String de com formatacao</param>
    ''' <param name="retornaNumeros">Retornar somente numeros</param>
    ''' <param name="retornaLetras">Retornar Letras</param>
    ''' <returns>String sem formatação</returns>
    Public Function RetiraMascaras(ByVal scr As String, _
                                         ByVal retornaNumeros As Boolean, _
                                         ByVal retornaLetras As Boolean) _
                                         As String
        If String.IsNullOrEmpty(scr) Then
            Return String.Empty
        End If
        Dim construtor As New StringBuilder
        For Each c As Char In scr.ToCharArray
            ' Char.IsNumber also accepts Unicode numerals beyond 0-9. With both flags False the
            ' result is "".
            If retornaNumeros AndAlso Char.IsNumber(c) Then
                construtor.Append(c)
            End If

            If retornaLetras AndAlso Char.IsLetter(c) Then
                construtor.Append(c)
            End If

        Next

        Return construtor.ToString
    End Function

    ''' <summary>
    ''' Remove as letras de uma string, deixando só os números
    ''' </summary>
    Public Function RetirarLetras(ByVal texto As String) As String
        Dim resultado As String = ""
        Dim caractere As String

        Dim i As Integer
        ' texto must not be Nothing; it is trimmed before the scan.
        texto = texto.Trim
        If texto = "" Then
            Return ""
        End If

        For i = 0 To texto.Length - 1
            caractere = Convert.ToString(texto(i))
            If IsNumeric(caractere) Then
                resultado = resultado & caractere
            End If
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' formata um cep para impressão
    ''' </summary>
    Public Function FormatarCEP(ByVal vrCEP As String, Optional ByVal semPonto As Boolean = True) As String
        If String.IsNullOrEmpty(vrCEP) Then
            Return ""
        End If

        vrCEP = vrCEP.Replace(".", "").Replace("-", "")
        ' Only 8-digit values get a mask: "12345678" becomes "12345-678", or "12.345-678" when
        ' semPonto is False. Anything else is returned with "." and "-" removed.
        If (vrCEP.Length = 8 AndAlso IsNumeric(vrCEP)) Then

            If semPonto = True Then
                vrCEP = vrCEP.Insert(5, "-")
            Else
                vrCEP = vrCEP.Insert(2, ".")
                vrCEP = vrCEP.Insert(6, "-")
            End If
        End If
        Return vrCEP
    End Function

    ''' <summary>
    ''' Formata um cpf ou cnpj para impressão
    ''' </summary>
    Public Function FormatarCPF_CNPJ(ByVal vrCNPJ As String) As String
        If String.IsNullOrEmpty(vrCNPJ) Then
            Return ""
        End If

        vrCNPJ = vrCNPJ.Replace("/", "").Replace(".", "").Replace("-", "")
        ' Inserts run right to left so earlier positions stay valid: 12345678000195 becomes
        ' 12.345.678/0001-95, and 12345678909 becomes 123.456.789-09.
        If (vrCNPJ.Length = 14 AndAlso IsNumeric(vrCNPJ)) Then
            vrCNPJ = vrCNPJ.Insert(12, "-")
            vrCNPJ = vrCNPJ.Insert(8, "/")
            vrCNPJ = vrCNPJ.Insert(5, ".")
            vrCNPJ = vrCNPJ.Insert(2, ".")
        ElseIf (vrCNPJ.Length = 11 AndAlso IsNumeric(vrCNPJ)) Then
            vrCNPJ = vrCNPJ.Insert(9, "-")
            vrCNPJ = vrCNPJ.Insert(6, ".")
            vrCNPJ = vrCNPJ.Insert(3, ".")
        End If
        Return vrCNPJ
    End Function

    ''' <summary>
    ''' Formata um Telefone para impressão
    ''' </summary>
    Public Function FormatarTELEFONE(ByVal vrTelefone As String) As String
        If String.IsNullOrEmpty(vrTelefone) Then
            Return ""
        End If

        vrTelefone = vrTelefone.Replace("-", "").Replace("(", "").Replace(")", "").Trim
        ' 8 digits give 1234-5678 and 10 digits give (12)3456-7890. Other lengths come back
        ' without "-", "(" and ")"; inner spaces are kept.
        If vrTelefone.Length = 8 AndAlso IsNumeric(vrTelefone) Then
            vrTelefone = vrTelefone.Insert(4, "-")

        ElseIf vrTelefone.Length = 10 AndAlso IsNumeric(vrTelefone) Then
            vrTelefone = vrTelefone.Insert(6, "-")
            vrTelefone = vrTelefone.Insert(2, ")")
            vrTelefone = vrTelefone.Insert(0, "(")

        End If
        Return vrTelefone
    End Function

    ''' <summary>
    ''' Duplica uma string várias vezes
    ''' </summary>
    Public Function DuplicarString(ByVal texto As String, ByVal quantidade As Integer) As String
        If String.IsNullOrEmpty(texto) Then
            texto = ""
        End If

        Dim i As Integer
        Dim x As String = ""
        ' A quantidade of zero or less gives "".
        For i = 0 To quantidade - 1
            x = x & texto
        Next
        Return x
    End Function

    ''' <summary>
    ''' Pega a quantidade de vezes que um caracter aparece dentro de outra string.
    ''' </summary>
    Public Function RetornarQuantidadeCaracter(ByVal texto As String, ByVal caracter As Char) As Integer
        If String.IsNullOrEmpty(texto) Then
            Return 0
        End If

        Dim l As Integer = 0
        Dim iStr As Integer
        For iStr = 0 To texto.Length - 1
            If texto(iStr) = caracter Then
                l = l + 1
            End If
        Next
        Return l
    End Function

    ''' <summary>
    ''' Diz se uma string tem algum caractere não numérico
    ''' </summary>
    Public Function RetornarTemLetra(ByVal texto As String) As Boolean
        If String.IsNullOrEmpty(texto) Then
            Return False
        End If

        Dim iStr As Integer
        ' Trimming first keeps leading and trailing spaces from counting as non-numeric.
        texto = texto.Trim
        For iStr = 0 To texto.Length - 1
            If Not IsNumeric(texto(iStr)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' diz se uma string tem números
    ''' </summary>
    Public Function RetornarTemNumero(ByVal texto As String) As Boolean
        If String.IsNullOrEmpty(texto) Then
            Return False
        End If


        Dim iStr As Integer
        texto = texto.Trim
        For iStr = 0 To texto.Length - 1
            If IsNumeric(texto(iStr)) Then
                Return True
            End If
        Next
        Return False
    End Function
End Module
