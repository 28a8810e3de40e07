' Shared helpers that convert strings to and from other text forms, numbers, dates, byte arrays,
' hex and delimited lists. The module holds no fields, so every function depends only on its
' arguments and, where it parses or formats, on the current thread culture or ANSI code page. The
' list text format "key[v1,v2];key2[v3]" is parsed by StrToSortedListStr, which cuts each item
' with CopiaDeAte and reads keys with StrToIntDef; StrToSortedListInt builds on it, and the
' SortedList*ToStr functions write the same format back. The AdicionarItems* procedures merge
' arrays and sorted lists without adding values already present.
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Text


Public Module conversao
#Region "Funções para transferir aspas de uma variável para outra"

    ''' <summary>
    ''' Reverses StrToAspas: trims, drops one leading and one trailing double quote, then collapses
    ''' each doubled quote to one, so `  "ab""c"  ` becomes `ab"c`. Each end is checked on its own,
    ''' so text with only an opening quote loses just that quote. Calling it with Nothing raises a
    ''' NullReferenceException at Trim.
    ''' </summary>
    Public Function AspasToStr(ByVal linha As String) As String
        linha = linha.Trim()

        '1 : RETIRA AS ASPAS DO STRING
        If (linha.StartsWith("""")) Then
            linha = linha.Remove(0, 1)
        End If

        ' Runs after the leading quote is removed, so an input that is a single quote becomes ""
        ' at the line above and is left as "" here.
        If (linha.EndsWith("""")) Then
            linha = linha.Remove(linha.Length - 1, 1)
        End If

        '2 : RETIRAR DUAS ASPAS E SUBSTITUI POR UMA NA LINHA DE COMANDO
        If (linha.IndexOf(""""c) >= 0) Then
            ' VB Split with a two-character delimiter followed by Join with one quote halves each
            ' pair: a""b splits into {"a","b"} and joins back as a"b.
            linha = Join(Split(linha, """"""), """")
        End If

        Return linha
    End Function

    ''' <summary>
    ''' Same steps as AspasToStr for single quotes, reversing StrToAspasSimples: `'d''agua'` becomes
    ''' `d'agua`.
    ''' </summary>
    Public Function AspasSimplesToStr(ByVal linha As String) As String
        linha = linha.Trim()

        '1 : RETIRA AS ASPAS DO STRING
        If (linha.StartsWith("'")) Then
            linha = linha.Remove(0, 1)
        End If

        If (linha.EndsWith("'")) Then
            linha = linha.Remove(linha.Length - 1, 1)
        End If

        '2 : RETIRAR DUAS ASPAS E SUBSTITUI POR UMA NA LINHA DE COMANDO
        If (linha.IndexOf("'"c) >= 0) Then
            linha = Join(Split(linha, "''"), "'")
        End If

        Return linha
    End Function

    ''' <summary>
    ''' Doubles every double quote inside the text and then wraps the result in quotes, so ab"c
    ''' becomes "ab""c" and AspasToStr turns it back. An empty string gives two quote characters.
    ''' </summary>
    Public Function StrToAspas(ByVal linha As String) As String
        Dim str As String = ""
        For i As Integer = 0 To linha.Length - 1
            If (linha.Chars(i) = """"c) Then
                str = str & """"
            End If
            str = str & linha.Chars(i)
        Next
        Return """" & str & """"
    End Function

    ''' <summary>
    ''' Single-quote version of StrToAspas: d'agua becomes 'd''agua', which AspasSimplesToStr
    ''' reverses.
    ''' </summary>
    Public Function StrToAspasSimples(ByVal linha As String) As String
        Dim str As String = ""
        For i As Integer = 0 To linha.Length - 1
            If (linha.Chars(i) = "'"c) Then
                str = str & "'"
            End If
            str = str & linha.Chars(i)
        Next
        Return "'" & str & "'"
    End Function

    ''' <summary>
    ''' Copies printable characters unchanged and writes each control character as "#" plus its Asc
    ''' code, so a tab becomes "#9" and a CR LF pair becomes "#13#10".
    ''' </summary>
    Public Function StrToHex(ByVal linha As String) As String
        Dim str As String = ""
        For i As Integer = 0 To linha.Length - 1
            Dim c As Char = linha(i)
            If (Char.IsControl(c)) Then
                str = str + "#" + Asc(c).ToString()
            Else
                str = str + c
            End If
        Next
        Return str
    End Function

#End Region

#Region "Retira acentos e substitui por &# "
    ''' <summary>
    ''' Maps each accented letter listed below to its plain letter, one Replace pass per letter,
    ''' lower case first and then upper case. Accented letters that are not listed, such as "î" or
    ''' "ü", pass through unchanged. StrToXml calls this when retiraAcento is True.
    ''' </summary>
    Public Function RetiraAcentos(ByVal Nome As String) As String
        Nome = Nome.Replace("á", "a")
        Nome = Nome.Replace("à", "a")
        Nome = Nome.Replace("ã", "a")
        Nome = Nome.Replace("â", "a")
        Nome = Nome.Replace("é", "e")
        Nome = Nome.Replace("è", "e")
        Nome = Nome.Replace("ê", "e")
        Nome = Nome.Replace("í", "i")
        Nome = Nome.Replace("ì", "i")
        Nome = Nome.Replace("ó", "o")
        Nome = Nome.Replace("ò", "o")
        Nome = Nome.Replace("õ", "o")
        Nome = Nome.Replace("ô", "o")
        Nome = Nome.Replace("ú", "u")
        Nome = Nome.Replace("ç", "c")

        Nome = Nome.Replace("Á", "A")
        Nome = Nome.Replace("À", "A")
        Nome = Nome.Replace("Ã", "A")
        Nome = Nome.Replace("Â", "A")
        Nome = Nome.Replace("É", "E")
        Nome = Nome.Replace("È", "E")
        Nome = Nome.Replace("Ê", "E")
        Nome = Nome.Replace("Í", "I")
        Nome = Nome.Replace("Ì", "I")
        Nome = Nome.Replace("Ó", "O")
        Nome = Nome.Replace("Ò", "O")
        Nome = Nome.Replace("Õ", "O")
        Nome = Nome.Replace("Ô", "O")
        Nome = Nome.Replace("Ú", "U")
        Nome = Nome.Replace("Ç", "C")

        Return Nome
    End Function

    ''' <summary>
    ''' Returns True only for the code points in the two Case lists and False for every other
    ''' character; ReplaceAcentoToISO8859_1 uses it to pick which characters become numeric
    ''' entities.
    ''' </summary>
    Public Function EhAcento(ByVal search As Char) As Boolean
        Select Case search
            Case ChrW(225), ChrW(224), ChrW(227), ChrW(226), ChrW(233), ChrW(232), ChrW(234), ChrW(237), ChrW(236), ChrW(243), ChrW(242), ChrW(245), ChrW(244), ChrW(250), ChrW(231)
                Return True
            Case ChrW(193), ChrW(192), ChrW(195), ChrW(194), ChrW(201), ChrW(200), ChrW(202), ChrW(205), ChrW(204), ChrW(211), ChrW(210), ChrW(213), ChrW(212), ChrW(218), ChrW(199)
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Nothing gives "", and characters for which EhAcento is False are copied as they are.
    ''' </summary>
    Public Function ReplaceAcentoToISO8859_1(ByVal linha As String) As String
        If linha Is Nothing Then
            Return ""
        End If
        Dim str As String = ""
        Dim c As Char
        For i As Integer = 0 To linha.Length - 1
            c = linha.Chars(i)
            If (EhAcento(c)) Then
                ' Asc goes through the current ANSI code page. Under Windows-1252 these
                ' letters keep their Latin-1 numbers, so "á" becomes "&#225;".
                str = str & "&#" & Asc(c).ToString() & ";"
            Else
                str = str & c
            End If
        Next
        Return str
    End Function

#End Region

#Region "String convert/convert"
    ''' <summary>Converte caracteres especiais para a notação XML.</summary>
    ''' <param name="strFonte">String para converter</param>
    ''' <param name="replaceSpace">Se trocar espaço para não quebra [padrão = <b>false</b>]</param>
    ''' <param name="retiraAcento">Se retirar acentos [padrão = <b>false</b>]</param>
    Public Function StrToXml(ByVal strFonte As String, Optional ByVal replaceSpace As Boolean = False, Optional ByVal retiraAcento As Boolean = False) As String
        If Not strFonte Is Nothing Then
            ' "&" is escaped first so that the ampersands added by &lt;, &gt;, &quot; and
            ' &apos; are not escaped a second time. "<" becomes "&lt;", not "&amp;lt;".
            strFonte = strFonte.Replace("&", "&amp;")
            strFonte = strFonte.Replace("<", "&lt;")
            strFonte = strFonte.Replace(">", "&gt;")
            strFonte = strFonte.Replace("""", "&quot;")
            strFonte = strFonte.Replace("'", "&apos;")
            ' Runs after "&" has been escaped, so the ampersand of "&nbsp;" stays single: "a b"
            ' becomes "a&nbsp;b".
            If (replaceSpace) Then
                strFonte = strFonte.Replace(" ", "&nbsp;")
            End If
            ' Accent removal is applied after escaping and cannot be undone; XmlToStr returns the
            ' plain letters.
            If retiraAcento Then
                strFonte = RetiraAcentos(strFonte)
            End If
        End If
        Return strFonte
    End Function 'StrToXml

    ''' <summary>
    ''' Nothing is returned as Nothing. Numeric references such as "&amp;#225;" from
    ''' ReplaceAcentoToISO8859_1 are not among the replaced entities and stay as they are.
    ''' </summary>
    Public Function XmlToStr(ByVal strFonte As String) As String
        ' Reverses the entities written by StrToXml, including &nbsp;, which becomes a plain
        ' space.
        If Not strFonte Is Nothing Then
            strFonte = strFonte.Replace("&lt;", "<")
            strFonte = strFonte.Replace("&gt;", ">")
            strFonte = strFonte.Replace("&quot;", """")
            strFonte = strFonte.Replace("&apos;", "'")
            strFonte = strFonte.Replace("&nbsp;", " ")
            ' Last, so an escaped "&amp;lt;" comes back as the text "&lt;".
            strFonte = strFonte.Replace("&amp;", "&")
        End If
        Dim tabela() As String = {"1", "e"}
        Return strFonte
    End Function 'XmlToStr

    ''' <summary>
    ''' Gives "#" plus the decimal code of each of the fifteen listed punctuation characters, so "("
    ''' becomes "#40". Any other character comes back as a one-character string, which makes a
    ''' Replace with it a no-op.
    ''' </summary>
    Private Function RetornarUnicode(caracter As Char) As String
        Select Case caracter
            Case "#"c
                Return "#35"
            Case "%"c
                Return "#37"
            Case "&"c
                Return "#38"
            Case ","c
                Return "#44"
            Case ";"c
                Return "#59"
            Case "|"c
                Return "#124"
            Case "["c
                Return "#91"
            Case "]"c
                Return "#93"
            Case "("c
                Return "#40"
            Case ")"c
                Return "#41"
            Case "{"c
                Return "#123"
            Case "}"c
                Return "#125"
            Case "="c
                Return "#61"
            Case "+"c
                Return "#43"
            Case "*"c
                Return "#42"
            Case Else
                Return caracter
        End Select
    End Function 'RetornarUnicode

    ''' <summary>Substitui caracter comum para caracter unicode.</summary>
    ''' <param name="strFonte">String para converter</param>
    ''' <param name="caracteres">Array de caracteres para substituir &gt; [uso padrão: <b>#%&amp;,;|[](){}=+*</b>]</param>
    Public Function AsciiToUnicode(ByVal strFonte As String, ByVal caracteres() As Char) As String
        If Not strFonte Is Nothing Then
            If caracteres Is Nothing OrElse caracteres.Length = 0 Then
                Dim matriz() As Char = {"#"c, "%"c, "&"c, ","c, ";"c, "|"c, "["c, "]"c, "("c, ")"c, "{"c, "}"c, "="c, "+"c, "*"c}
                caracteres = matriz
            End If
            For i As Integer = 0 To caracteres.Length - 1
                strFonte = strFonte.Replace(caracteres(i), RetornarUnicode(caracteres(i)))
            Next
        End If
        Return strFonte
    End Function 'AsciiToUnicode

    ''' <summary>Substitui caracter comum para caracter unicode [uso padrão: #%&amp;,;|[](){}=+*]</summary>
    ''' <param name="strFonte">String para converter</param>
    Public Function AsciiToUnicode(ByVal strFonte As String) As String
        If Not strFonte Is Nothing Then
            Dim matriz() As Char = {"#"c, "%"c, "&"c, ","c, ";"c, "|"c, "["c, "]"c, "("c, ")"c, "{"c, "}"c, "="c, "+"c, "*"c}
            For i As Integer = 0 To matriz.Length - 1
                strFonte = strFonte.Replace(matriz(i), RetornarUnicode(matriz(i)))
            Next
        End If
        Return strFonte
    End Function 'AsciiToUnicode

    ''' <summary>Substitui caracter unicode para caracter comum.</summary>
    ''' <param name="strFonte">String para converter</param>
    ''' <param name="caracteres">Array de caracteres para substituir &gt; [uso padrão: <b>#%&amp;,;|[](){}=+*</b>]</param>
    Public Function UnicodeToAscii(ByVal strFonte As String, ByVal caracteres() As Char) As String
        If Not strFonte Is Nothing Then
            If caracteres Is Nothing OrElse caracteres.Length = 0 Then
                Dim matriz() As Char = {"#"c, "%"c, "&"c, ","c, ";"c, "|"c, "["c, "]"c, "("c, ")"c, "{"c, "}"c, "="c, "+"c, "*"c}
                caracteres = matriz
            End If
            For i As Integer = caracteres.Length - 1 To 0 Step -1
                ' Codes are turned back in the reverse order of the array, so "#35" becomes "#"
                ' only after the other codes are searched for, and "#3537" comes back as "#37".
                strFonte = strFonte.Replace(RetornarUnicode(caracteres(i)), caracteres(i))
            Next
        End If
        Return strFonte
    End Function 'UnicodeToAscii

    ''' <summary>Substitui caracter unicode para caracter comum [uso padrão: #%&amp;,;|[](){}=+*]</summary>
    ''' <param name="strFonte">String para converter</param>
    Public Function UnicodeToAscii(ByVal strFonte As String) As String
        If Not strFonte Is Nothing Then
            Dim matriz() As Char = {"#"c, "%"c, "&"c, ","c, ";"c, "|"c, "["c, "]"c, "("c, ")"c, "{"c, "}"c, "="c, "+"c, "*"c}
            For i As Integer = matriz.Length - 1 To 0 Step -1
                strFonte = strFonte.Replace(RetornarUnicode(matriz(i)), matriz(i))
            Next
        End If
        Return strFonte
    End Function 'UnicodeToAscii
#End Region

#Region " Conversões básicas - com trapping de erros - Inteiros "

    '###############################################################################################

    Public Function StrToIntDef(ByVal str As String, ByVal Default_Value As Integer) As Integer
        Try
            If str = "" Then Return Default_Value
            Return System.Convert.ToInt32(str)
        Catch
        End Try
        Return Default_Value
    End Function
    '###############################################################################################

    Public Function StrToInt64Def(ByVal str As String, ByVal Default_Value As Int64) As Int64
        Try
            If str = "" Then Return Default_Value
            Return System.Convert.ToInt64(str)
        Catch
        End Try
        Return Default_Value
    End Function
    '###############################################################################################

    Public Function StrToShortDef(ByVal str As String, ByVal Default_Value As Short) As Short
        Try
            If str = "" Then Return Default_Value
            Return System.Convert.ToInt16(str)
        Catch
        End Try
        Return Default_Value
    End Function
    '###############################################################################################
    Public Function StrToDecDef(ByVal str As String, ByVal Default_Value As Decimal) As Decimal
        Try
            If str Is Nothing OrElse str = "" Then Return Default_Value
            If str.IndexOf("."c) >= 0 Then
                If str.IndexOf(","c) >= 0 Then
                    While str.IndexOf("."c) >= 0
                        str = str.Remove(str.IndexOf("."c), 1)
                    End While
                Else
                    str = str.Replace("."c, ","c)
                End If
            End If
            Return CDec(str)
        Catch
        End Try
        Return Default_Value
    End Function
    ''' <summary>
    ''' After trimming, "1" or "true" in any case gives True and "0", "false" or "n" gives False.
    ''' Anything else, including "s", "yes" or text of spaces only, gives the default.
    ''' </summary>
    Public Function StrToBoolDef(ByVal str As String, ByVal Default_Value As Boolean) As Boolean
        If str Is Nothing OrElse str = "" Then Return Default_Value
        str = Trim(str)
        If str = "1" OrElse str.ToLower() = "true" Then Return True
        If str = "0" OrElse str.ToLower() = "false" OrElse str.ToLower() = "n" Then
            Return False
        End If
        Return Default_Value
    End Function
    Public Function BoolToStrPT(ByVal value As Boolean) As String
        If (value) Then Return "Sim"
        Return "Não"
    End Function
    ''' <summary>
    ''' pt-BR currency writes the real symbol with dot groups and two comma decimals. The
    ''' non-Brazilian "currency" path is F2 without a symbol, so 1234.5 becomes "1234.50". The G
    ''' paths give "1234,5" and "1234.5".
    ''' </summary>
    Public Function DecToStr(ByVal Value As Decimal, Optional ByVal Currency As Boolean = True, Optional ByVal Formato_Brasileiro As Boolean = True) As String
        If (Formato_Brasileiro) Then
            If (Currency) Then
                Return Value.ToString("C", New System.Globalization.CultureInfo("pt-BR"))
            End If
            Return Value.ToString("G", New System.Globalization.CultureInfo("pt-BR"))
        End If
        If (Currency) Then
            Return Value.ToString("F2", New System.Globalization.CultureInfo("en-US"))
        End If
        Return Value.ToString("G", New System.Globalization.CultureInfo("en-US"))
    End Function
    ''' <summary>
    ''' Always pt-BR with a fixed number of decimals rounded by F formatting, so 1234.567 with 2
    ''' becomes "1234,57".
    ''' </summary>
    Public Function DecToStr(ByVal Value As Decimal, ByVal CasasDecimais As Integer) As String
        Return Value.ToString("F" & CasasDecimais.ToString(), New System.Globalization.CultureInfo("pt-BR"))
    End Function
#End Region

#Region " Conversões básicas - com trapping de erros - Data/Hora "
    '###############################################################################################
    Public Function StrToDateDef(ByVal str As String, ByVal Default_Value As Date) As Date
        Try
            If str Is Nothing OrElse str = "" Then Return Default_Value
            Return CDate(str)
        Catch
        End Try
        Return Default_Value
    End Function
    ''' <summary>
    ''' Value.ToString uses the current culture, so "/" and ":" in these patterns become that
    ''' culture's date and time separators. A Tipo outside the six enum values gives "".
    ''' </summary>
    Public Function DateToStr(ByVal Value As Date, ByVal Tipo As DateToStr_Formats) As String
        Dim p As String
        Select Case Tipo
            Case DateToStr_Formats.BR_Date
                p = "dd/MM/yyyy"
            Case DateToStr_Formats.BR_DateTime
                p = "dd/MM/yyyy HH:mm:ss"
            Case DateToStr_Formats.GMT_LongDateTime
                ' "\T" writes a literal T, and "zzz" writes the offset of the local time zone, for
                ' example "-03:00".
                p = "yyyy-MM-dd\THH:mm:ss.fffffffzzz"
            Case DateToStr_Formats.UNC_ShortDateTime
                p = "yyyy-MM-dd\THH:mm:ss"
            Case DateToStr_Formats.UNC_ShortDate
                p = "yyyy-MM-dd"
            Case DateToStr_Formats.yyyyMMdd
                p = "yyyyMMdd"
            Case Else
                Return ""
        End Select
        Return Value.ToString(p)
    End Function

    Public Enum DateToStr_Formats As Integer
        BR_Date = 0
        BR_DateTime = 1
        GMT_LongDateTime = 2
        UNC_ShortDateTime = 3
        yyyyMMdd = 4
        UNC_ShortDate = 5
    End Enum
#End Region

#Region " Conversões básicas - STRING IT!!! "
    '###############################################################################################
    Public Function ObjectToStr(ByVal objeto As Object, ByVal DefaultValue As String) As String
        Try
            If (objeto Is Nothing) Then Return DefaultValue
            Dim valor As String = objeto.ToString()
            If (valor = "") Then Return DefaultValue
            Return valor
        Catch
            Return DefaultValue
        End Try
    End Function
    ''' <summary>
    ''' Escapes "&lt;" and "&gt;" only when both occur somewhere in the text, so "a&lt;b" is
    ''' returned unchanged; "&amp;" is never escaped. Convert_str_to_SimpleText applies the same
    ''' rule.
    ''' </summary>
    Public Function Str_to_SimpleText(ByVal Str As String) As String
        If (Str.IndexOf("<") > -1 And Str.IndexOf(">") > -1) Then
            Str = Str.Replace("<", "&lt;")
            Str = Str.Replace(">", "&gt;")
        End If
        Return Str
    End Function

    '###############################################################################################
    Public Function ConvertStringToByteArray(ByVal texto As String) As Byte()
        Dim retorno As Byte() = New Byte(texto.Length - 1) {}

        For indice As Integer = 0 To texto.Length - 1
            retorno(indice) = CByte(Asc(texto(indice)))
        Next

        Return retorno
    End Function
    ''' <summary>
    ''' The buffer holds one more Char than there are bytes, and only the first texto.Length are
    ''' used to build the string. An empty array gives "".
    ''' </summary>
    Public Function ConvertByteArrayToString(ByVal texto As Byte()) As String
        Dim retorno As Char() = New Char(texto.Length) {}

        For indice As Integer = 0 To texto.Length - 1
            retorno(indice) = Chr(CInt(texto(indice)))
        Next
        Return New String(retorno, 0, texto.Length)
    End Function

    ''' <summary>
    ''' Writes two upper-case hex digits per character, padding values under 16 with "0", so "A"
    ''' followed by a line feed gives "410A". ConvertStringHex_to_String reverses it.
    ''' </summary>
    Public Function ConvertString_to_StringHex(ByVal texto As String) As String
        Dim char_i As Byte
        Dim retorno As String = ""
        For i As Integer = 0 To texto.Length - 1
            char_i = CByte(Asc(texto(i)))
            If (char_i >= 16) Then
                retorno = retorno & Hex(char_i)
            Else
                retorno = retorno & "0" & Hex(char_i)
            End If
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' Reads the text two digits at a time, high digit times 16 plus low digit, so "410A" gives "A"
    ''' and a line feed; lower-case digits are accepted. An odd length throws
    ''' IndexOutOfRangeException when the last digit has no partner. 15 * 16 + 15 = 255, so the
    ''' value always fits a Byte.
    ''' </summary>
    Public Function ConvertStringHex_to_String(ByVal texto As String) As String
        Dim char_i As Byte
        Dim retorno As String = ""
        For i As Integer = 0 To texto.Length - 1 Step 2
            char_i = CType(Byte.Parse(texto(i), System.Globalization.NumberStyles.HexNumber) * 16, Byte) + Byte.Parse(texto(i + 1), System.Globalization.NumberStyles.HexNumber)
            retorno = retorno & Chr(char_i)
        Next
        Return retorno
    End Function
#End Region

#Region " Conversões Decimal 2,3,4,6 casas "
    '###############################################################################################
    Public Function ConvertDecimal6Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 1000000) * 0.000001D
    End Function

    ''' <summary>
    ''' Four-decimal truncation as above: 1.23456 gives 1.2345.
    ''' </summary>
    Public Function ConvertDecimal4Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 10000) * 0.0001D
    End Function
    Public Function ConvertDecimal3Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 1000) * 0.001D
    End Function
    ''' <summary>
    ''' Two-decimal truncation: 1.239 gives 1.23, not 1.24.
    ''' </summary>
    Public Function ConvertDecimal2Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 100) * 0.01D
    End Function
    '###############################################################################################
    Public Function ArredondarDecimalSemCasas(ByVal valor As Decimal) As Decimal
        Return Decimal.Round(valor)
    End Function
    ''' <summary>
    ''' Half-to-even at two places: 1.005 gives 1.00 and 1.015 gives 1.02.
    ''' </summary>
    Public Function ArredondarDecimal2Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Round(valor, 2)
    End Function
    Public Function ArredondarDecimal3Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Round(valor, 3)
    End Function
#End Region

#Region " Conversões Label/textbox e textbox/Label "
    ''' <summary>
    ''' Only the CR LF pair of vbNewLine becomes "&lt;br&gt;"; a lone LF or CR is left as it is.
    ''' </summary>
    Public Function ConvertTextboxToLabel(ByVal texto As String) As String
        Dim enter As String = vbNewLine
        If (texto.IndexOf(enter) <> -1) Then
            texto = texto.Replace(enter, "<br>")
        End If
        Return texto
    End Function

    ''' <summary>
    ''' Restores CR LF only for the exact lower-case "&lt;br&gt;"; "&lt;BR&gt;" or "&lt;br/&gt;" do
    ''' not match the case-sensitive Replace.
    ''' </summary>
    Public Function ConvertLabelToTextbox(ByVal texto As String) As String
        Dim enter As String = vbNewLine
        If (texto.IndexOf("<br>") <> -1) Then
            texto = texto.Replace("<br>", enter)
        End If
        Return texto
    End Function
#End Region

#Region "Converter STR e INT - Arrays Simples"
    ''' <summary>
    ''' Nothing or an empty array gives "", and {1,2,3} gives "1,2,3". An integer's text is never
    ''' empty, so the IsNullOrEmpty test is true only before the first item.
    ''' </summary>
    Public Function ConvertArrayIntToString(ByVal texto As Integer(), Optional ByVal delimitador As Char = ","c) As String
        If (texto Is Nothing OrElse texto.Length = 0) Then Return ""
        Dim retorno As String = ""
        For Each item As Integer In texto
            If (String.IsNullOrEmpty(retorno)) Then
                retorno = item.ToString()
            Else
                retorno = retorno & delimitador & item.ToString()
            End If
        Next
        Return retorno
    End Function
    Public Function ConvertArrayStrToString(ByVal texto As String(), Optional ByVal delimitador As Char = ","c) As String
        If (texto Is Nothing OrElse texto.Length = 0) Then Return ""
        Return Join(texto, delimitador)
    End Function
    ''' <summary>
    ''' Empty pieces are skipped, pieces that fail StrToIntDef become 0 and duplicates are kept, so
    ''' "1,,x,3" gives {1,0,3}. The array grows by one slot per kept piece.
    ''' </summary>
    Public Function ConvertStrToArrayInt(ByVal texto As String, Optional ByVal delimitador As Char = ","c) As Integer()
        Dim retorno As Integer() = New Integer() {}
        If (String.IsNullOrEmpty(texto)) Then Return retorno

        Dim matriz_str As String() = texto.Split({delimitador})
        For Each item As String In matriz_str
            If (String.IsNullOrEmpty(item)) Then Continue For
            ReDim Preserve retorno(retorno.Length)
            retorno(retorno.Length - 1) = StrToIntDef(item, 0)
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' Unlike ConvertStrToArrayInt, empty pieces are kept: "a,,b" gives {"a","","b"} and "a," gives
    ''' {"a",""}.
    ''' </summary>
    Public Function ConvertStrToArrayStr(ByVal texto As String, Optional ByVal delimitador As Char = ","c) As String()
        Dim retorno As String() = New String() {}
        If (String.IsNullOrEmpty(texto)) Then Return retorno

        retorno = texto.Split({delimitador})
        Return retorno
    End Function
    ''' <summary>
    ''' Cuts longer text to tamanho characters and pads shorter text on the right: ("abc",5,"0")
    ''' gives "abc00" and ("abcdef",3) gives "abc". Padding appends completarCom once per missing
    ''' character, so a longer filler overshoots: ("ab",4,"xy") gives "abxyxy".
    ''' </summary>
    Public Function RetornarNoTamanho(ByVal texto As String, ByVal tamanho As Integer, Optional ByVal completarCom As String = " ") As String
        If (String.IsNullOrEmpty(texto)) Then texto = ""
        If (String.IsNullOrEmpty(completarCom)) Then completarCom = " "

        If (texto.Length > tamanho) Then
            Return texto.Substring(0, tamanho)
        End If

        Dim c As Integer = tamanho - texto.Length
        For i As Integer = 1 To c
            texto = texto & completarCom
        Next
        Return texto
    End Function
#End Region

#Region "Copiar de / Até"
    ''' <summary>
    ''' Returns the text between copiarDe and the first copiarAte after it, with the markers when
    ''' somenteOConteudo is False: ("x[12]y","[","]") gives "12" or "[12]". If neither marker occurs
    ''' the result is "". If only one occurs, or no end follows the start, the whole text comes back
    ''' unchanged, so ("a[bc","[","]") gives "a[bc".
    ''' </summary>
    Public Function CopiaDeAte(ByVal texto As String, ByVal copiarDe As String, ByVal copiarAte As String, ByVal somenteOConteudo As Boolean) As String
        If (String.IsNullOrEmpty(texto)) Then Return ""
        If (Not texto.Contains(copiarDe) AndAlso Not texto.Contains(copiarAte)) Then
            Return ""
        End If
        Dim indexDe As Integer
        Dim indexAte As Integer

        indexDe = texto.IndexOf(copiarDe)
        If (indexDe >= 0) Then
            indexDe = indexDe + copiarDe.Length
        End If
        ' The end marker is searched only after the start marker, so an earlier "]" in "]a[b]" is
        ' not matched and the result is "b".
        indexAte = If(indexDe = -1, -1, texto.IndexOf(copiarAte, indexDe))
        If (indexDe = -1 OrElse indexAte = -1) Then Return texto

        If (Not somenteOConteudo) Then
            indexDe = indexDe - copiarDe.Length
            indexAte = indexAte + copiarAte.Length
        End If

        Dim tamanho As Integer = indexAte - indexDe
        Return texto.Substring(indexDe, tamanho)
    End Function
#End Region

#Region "ARRAYS - CLASSES"
    ''' <summary>
    ''' Each of the four structures wraps a single array field and has no other members.
    ''' </summary>
    Public Structure Matriz_STR
        Public Str() As String
    End Structure

    Public Structure Matriz_INT
        Public Int() As Integer
    End Structure

    Public Structure Matriz_DEC
        Public Dec() As Decimal
    End Structure

    Public Structure Matriz_Bool
        Public Bool() As Boolean
    End Structure
#End Region

#Region "HTML - converte"
    ''' <summary>
    ''' Replaces each listed accented letter with its numeric character reference, so "á" becomes
    ''' "&amp;#225;". The list also covers letters EhAcento does not, such as "Î" and "û". Other
    ''' characters, "&amp;" included, are left untouched.
    ''' </summary>
    Public Function HtmlCaracterToDecimalCode(ByVal strFonte As String) As String
        strFonte = strFonte.Replace("À", "&#192;")
        strFonte = strFonte.Replace("Á", "&#193;")
        strFonte = strFonte.Replace("Â", "&#194;")
        strFonte = strFonte.Replace("Ã", "&#195;")
        strFonte = strFonte.Replace("à", "&#224;")
        strFonte = strFonte.Replace("á", "&#225;")
        strFonte = strFonte.Replace("â", "&#226;")
        strFonte = strFonte.Replace("ã", "&#227;")

        strFonte = strFonte.Replace("Ç", "&#199;")
        strFonte = strFonte.Replace("ç", "&#231;")

        strFonte = strFonte.Replace("È", "&#200;")
        strFonte = strFonte.Replace("É", "&#201;")
        strFonte = strFonte.Replace("Ê", "&#202;")
        strFonte = strFonte.Replace("è", "&#232;")
        strFonte = strFonte.Replace("é", "&#233;")
        strFonte = strFonte.Replace("ê", "&#234;")

        strFonte = strFonte.Replace("Ì", "&#204;")
        strFonte = strFonte.Replace("Í", "&#205;")
        strFonte = strFonte.Replace("Î", "&#206;")
        strFonte = strFonte.Replace("ì", "&#236;")
        strFonte = strFonte.Replace("í", "&#237;")
        strFonte = strFonte.Replace("î", "&#238;")

        strFonte = strFonte.Replace("Ò", "&#210;")
        strFonte = strFonte.Replace("Ó", "&#211;")
        strFonte = strFonte.Replace("Ô", "&#212;")
        strFonte = strFonte.Replace("Õ", "&#213;")
        strFonte = strFonte.Replace("ò", "&#242;")
        strFonte = strFonte.Replace("ó", "&#243;")
        strFonte = strFonte.Replace("ô", "&#244;")
        strFonte = strFonte.Replace("õ", "&#245;")

        strFonte = strFonte.Replace("Ù", "&#217;")
        strFonte = strFonte.Replace("Ú", "&#218;")
        strFonte = strFonte.Replace("Û", "&#219;")
        strFonte = strFonte.Replace("ù", "&#249;")
        strFonte = strFonte.Replace("ú", "&#250;")
        strFonte = strFonte.Replace("û", "&#251;")
        Return strFonte
    End Function

#End Region

#Region "ARRAYS - STR/INT - CONVERT"
    ''' <summary>Converte String para SortedList&lt;int, string[]&gt;</summary>
    ''' <param name="str">var1[int[]];var2[int[]]</param>
    ''' <param name="delimitador">Usado para separar os items. Exemplo: var1[int[]];var2[int[]]</param>
    Public Function StrToSortedListStr(ByVal str As String, Optional ByVal delimitador As Char = ";"c) As SortedList(Of Integer, String())
        ' Output keys are integers kept in ascending order by SortedList, whatever order the items
        ' had in the text.
        Dim retorno As New SortedList(Of Integer, String())

        ' Returns an empty list unless both "[" and "]" occur somewhere in the whole text.
        If String.IsNullOrEmpty(str) OrElse Not str.Contains("[") OrElse Not str.Contains("]") Then Return retorno

        Dim x As String()
        x = str.Split({delimitador})
        '    1[4],5
        '    1[4],5;
        For Each itemStr As String In x
            If (String.IsNullOrEmpty(itemStr)) Then Continue For
            ' With markers kept, "1[4,5]" gives "[4,5]"; removing that from the item leaves "1" as
            ' the key, and stripping the brackets leaves values {"4","5"}.
            Dim parteInt As String = CopiaDeAte(itemStr, "[", "]", False)
            ' A key that does not parse as an integer becomes 0.
            ' An item without brackets is all key, as if it had "[]".
            Dim key As Integer = StrToIntDef(If(parteInt = "", itemStr, itemStr.Replace(parteInt, "")), 0)
            ' Empty brackets give {""}, which is stored as is for a new key.
            Dim parteStr As String() = parteInt.Replace("[", "").Replace("]", "").Split(","c)

            ' The first occurrence of a key stores its values unchanged, duplicates and empties
            ' included. Later occurrences only append values not already present, so "1[4];1[4,6]"
            ' gives 1 → {"4","6"}.
            If retorno.IndexOfKey(key) = -1 Then
                retorno.Add(key, parteStr)
            Else
                Dim aux As String() = retorno(key)
                For Each itemStr2 As String In parteStr
                    If String.IsNullOrEmpty(itemStr2) Then Continue For
                    If Array.IndexOf(Of String)(aux, itemStr2) = -1 Then
                        ReDim Preserve aux(aux.Length)
                        aux(aux.Length - 1) = itemStr2
                    End If
                Next
                retorno(key) = aux
            End If
        Next

        Return retorno
    End Function


    ''' <summary>Converte String para SortedList&lt;string, string&gt;</summary>
    ''' <param name="str"></param>
    ''' <param name="delimitadorKeyValue">Delimitador da Key de Value. Exemplo: key01-value01;key02-value02 </param>
    ''' <param name="delimitador">Delimitador de items. Exemplo: key01-value01;key02-value02 </param>
    Public Function StrToSortedListStr2(ByVal str As String, Optional ByVal delimitadorKeyValue As Char = "-"c, Optional ByVal delimitador As Char = ";"c) As SortedList(Of String, String)
        ' Keys are ordered by the default string comparer of SortedList.
        Dim retorno As New SortedList(Of String, String)
        ' Returns empty unless the key-value delimiter occurs somewhere in the text.
        If String.IsNullOrEmpty(str) OrElse Not str.Contains(delimitadorKeyValue) Then Return retorno

        Dim splitItem As String()

        Dim items As String() = str.Split(delimitador)
        Dim key As String
        Dim values As String
        For Each item As String In items
            If String.IsNullOrEmpty(item) Then Continue For
            splitItem = item.Split(delimitadorKeyValue)
            ' Items with no delimiter or more than one, such as "a" or "a-b-c", are skipped.
            If (splitItem.Length <> 2) Then
                Continue For
            End If
            key = splitItem(0)
            values = splitItem(1)
            ' The first value of a repeated key wins: "k1-v1;k2-v2;k1-x" gives {k1:v1, k2:v2}.
            If retorno.IndexOfKey(key) = -1 Then
                retorno.Add(key, values)
            End If
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' Parses with StrToSortedListStr and then turns each value into an integer, skipping empties,
    ''' turning text that does not parse into 0 and dropping duplicates: "2[5,x,5];1[3]" gives
    ''' {1:{3}, 2:{5,0}}.
    ''' </summary>
    Public Function StrToSortedListInt(ByVal str As String, Optional ByVal delimitador As Char = ";"c) As SortedList(Of Integer, Integer())
        Dim retorno As New SortedList(Of Integer, Integer())

        Dim lista As New SortedList(Of Integer, String())
        lista = StrToSortedListStr(str, delimitador)

        For indexSort As Integer = 0 To lista.Count - 1
            Dim key As Integer = lista.Keys(indexSort)
            Dim values As String() = lista.Values(indexSort)

            Dim parteInt As Integer() = New Integer() {}
            For Each itemValue As String In values
                If (String.IsNullOrEmpty(itemValue)) Then Continue For
                Dim numero As Integer = StrToIntDef(itemValue, 0)
                If Array.IndexOf(Of Integer)(parteInt, numero) = -1 Then
                    ReDim Preserve parteInt(parteInt.Length)
                    parteInt(parteInt.Length - 1) = numero
                End If
            Next

            If (retorno.IndexOfKey(key) = -1) Then
                retorno.Add(key, parteInt)
            End If
        Next
        Return retorno
    End Function

    ''' <summary>Converte um SortedList&lt;int, string[]&gt; para string</summary>
    ''' <param name="lista"></param>
    ''' <param name="delimitador">[padrão = <b>";"</b>]</param>
    Public Function SortedListStrToStr(ByVal lista As SortedList(Of Integer, String()), Optional ByVal delimitador As Char = ";"c) As String
        If (lista Is Nothing OrElse lista.Count = 0) Then Return ""
        Dim retorno As String = ""
        For indexSort As Integer = 0 To lista.Count - 1
            Dim key As Integer = lista.Keys(indexSort)
            Dim valores As String() = lista.Values(indexSort)
            If String.IsNullOrEmpty(retorno) Then
                retorno = key.ToString() & "[" & Join(valores, ",") & "]"
            Else
                retorno = retorno & delimitador & key.ToString() & "[" & Join(valores, ",") & "]"
            End If
        Next
        Return retorno
    End Function

    ''' <summary>Converte um SortedList&lt;string, string[]&gt; para string</summary>
    ''' <param name="lista"></param>
    ''' <param name="delimitador">[padrão = <b>";"</b>]</param>
    Public Function SortedListStrToStr(ByVal lista As SortedList(Of String, String()), Optional ByVal delimitador As Char = ";"c) As String
        If (lista Is Nothing OrElse lista.Count = 0) Then Return ""
        Dim retorno As String = ""
        For indexSort As Integer = 0 To lista.Count - 1
            Dim key As String = lista.Keys(indexSort)
            Dim valores As String() = lista.Values(indexSort)
            If String.IsNullOrEmpty(retorno) Then
                retorno = key.ToString() & "[" & Join(valores, ",") & "]"
            Else
                retorno = retorno & delimitador & key.ToString() & "[" & Join(valores, ",") & "]"
            End If
        Next
        Return retorno
    End Function

    ''' <summary>Converte um SortedList&lt;string, string&gt; para string</summary>
    ''' <param name="lista"></param>
    ''' <param name="delimitador">[padrão = <b>";"</b>]</param>
    Public Function SortedListStrToStr(ByVal lista As SortedList(Of String, String), Optional ByVal delimitadorKeyValue As Char = "-"c, Optional ByVal delimitador As Char = ";"c) As String
        If (lista Is Nothing OrElse lista.Count = 0) Then Return ""
        Dim retorno As String = ""
        For indexSort As Integer = 0 To lista.Count - 1
            Dim key As String = lista.Keys(indexSort)
            Dim valores As String = lista.Values(indexSort)
            If String.IsNullOrEmpty(retorno) Then
                retorno = key.ToString() & delimitadorKeyValue & valores
            Else
                retorno = retorno & delimitador & key.ToString() & delimitadorKeyValue & valores
            End If
        Next
        Return retorno
    End Function

    ''' <summary>Converte um SortedList&lt;int, int[]&gt; para string</summary>
    ''' <param name="lista"></param>
    ''' <param name="delimitador">[padrão = <b>";"</b>]</param>
    Public Function SortedListIntToStr(ByVal lista As SortedList(Of Integer, Integer()), Optional ByVal delimitador As Char = ";"c) As String
        If (lista Is Nothing OrElse lista.Count = 0) Then Return ""
        Dim retorno As String = ""
        For indexSort As Integer = 0 To lista.Count - 1
            Dim key As Integer = lista.Keys(indexSort)
            Dim valores As String() = ArrayIntToArrayStr(lista.Values(indexSort))
            If String.IsNullOrEmpty(retorno) Then
                retorno = key.ToString() & "[" & Join(valores, ",") & "]"
            Else
                retorno = retorno & delimitador & key.ToString() & "[" & Join(valores, ",") & "]"
            End If
        Next
        Return retorno
    End Function


    ''' <summary>
    ''' Keeps the first occurrence of each number in input order, so {3,1,3} gives {"3","1"}. Each
    ''' step searches the result so far, so cost grows with the square of the length.
    ''' </summary>
    Public Function ArrayIntToArrayStr(ByVal items As Integer()) As String()
        Dim retorno As String() = New String() {}
        If (items Is Nothing OrElse items.Length = 0) Then Return retorno

        For Each item As Integer In items
            If System.Array.IndexOf(Of String)(retorno, item.ToString()) = -1 Then
                ReDim Preserve retorno(retorno.Length)
                retorno(retorno.Length - 1) = item.ToString()
            End If
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Skips empty strings, turns text that does not parse into 0 and drops duplicates:
    ''' {"2","x","","y","2"} gives {2,0}.
    ''' </summary>
    Public Function ArrayStrToArrayInt(ByVal items As String()) As Integer()
        Dim retorno As Integer() = New Integer() {}
        If (items Is Nothing OrElse items.Length = 0) Then Return retorno

        Dim number As Integer
        For Each item As String In items
            If String.IsNullOrEmpty(item) Then Continue For
            number = StrToIntDef(item, 0)
            If System.Array.IndexOf(Of Integer)(retorno, number) = -1 Then
                ReDim Preserve retorno(retorno.Length)
                retorno(retorno.Length - 1) = number
            End If
        Next

        Return retorno
    End Function

    ''' <summary>Adicona items do Array, apenas se não estiverem no array principal</summary>
    ''' <param name="itemsAtuais"></param>
    ''' <param name="novosItems"></param>
    Public Sub AdicionarItemsNoArray(ByRef itemsAtuais As String(), ByVal novosItems As String())
        If (novosItems Is Nothing OrElse novosItems.Length = 0) Then Return
        For Each item As String In novosItems
            If String.IsNullOrEmpty(item) Then Continue For
            If System.Array.IndexOf(Of String)(itemsAtuais, item) = -1 Then
                ReDim Preserve itemsAtuais(itemsAtuais.Length)
                itemsAtuais(itemsAtuais.Length - 1) = item
            End If
        Next
    End Sub

    ''' <summary>Adicona items do Array, apenas se não estiverem no array principal</summary>
    ''' <param name="itemsAtuais"></param>
    ''' <param name="novosItems"></param>
    Public Sub AdicionarItemsNoArray(ByRef itemsAtuais As Integer(), ByVal novosItems As Integer())
        If (novosItems Is Nothing OrElse novosItems.Length = 0) Then Return
        For Each item As Integer In novosItems
            If System.Array.IndexOf(Of Integer)(itemsAtuais, item) = -1 Then
                ReDim Preserve itemsAtuais(itemsAtuais.Length)
                itemsAtuais(itemsAtuais.Length - 1) = item
            End If
        Next
    End Sub

    ''' <summary>Adicona items do SortedList, apenas se não estiver no SortedList principal. Se existir, só adicona o ITEM</summary>
    ''' <param name="itemsAtuais"></param>
    ''' <param name="novosItems"></param>
    Public Sub AdicionarItemsSortedList(ByRef itemsAtuais As SortedList(Of String, String()), ByVal novosItems As SortedList(Of String, String()))
        If (novosItems Is Nothing OrElse novosItems.Count = 0) Then Return
        For indexSort As Integer = 0 To novosItems.Count - 1
            Dim key As String = novosItems.Keys(indexSort)
            Dim values As String() = novosItems.Values(indexSort)
            If itemsAtuais.IndexOfKey(key) = -1 Then
                itemsAtuais.Add(key, values)
            Else
                Dim aux As String() = itemsAtuais(key)
                conversao.AdicionarItemsNoArray(aux, values)
                itemsAtuais(key) = aux
            End If
        Next
    End Sub

    ''' <summary>Adicona items do SortedList, apenas se não estiver no SortedList principal. Se existir, só adicona o ITEM</summary>
    ''' <param name="itemsAtuais"></param>
    ''' <param name="novosItems"></param>
    Public Sub AdicionarItemsSortedList(ByRef itemsAtuais As SortedList(Of Integer, Integer()), ByVal novosItems As SortedList(Of Integer, Integer()))
        If (novosItems Is Nothing OrElse novosItems.Count = 0) Then Return
        For indexSort As Integer = 0 To novosItems.Count - 1
            Dim key As Integer = novosItems.Keys(indexSort)
            Dim values As Integer() = novosItems.Values(indexSort)
            If itemsAtuais.IndexOfKey(key) = -1 Then
                itemsAtuais.Add(key, values)
            Else
                Dim aux As Integer() = itemsAtuais(key)
                conversao.AdicionarItemsNoArray(aux, values)
                itemsAtuais(key) = aux
            End If
        Next
    End Sub

    ''' <summary>Adicona items do SortedList, apenas se não estiver no SortedList principal. Se existir, só adicona o ITEM</summary>
    ''' <param name="itemsAtuais"></param>
    ''' <param name="novosItems"></param>
    Public Sub AdicionarItemsSortedList(ByRef itemsAtuais As SortedList(Of Integer, String()), ByVal novosItems As SortedList(Of Integer, String()))
        If (novosItems Is Nothing OrElse novosItems.Count = 0) Then Return
        For indexSort As Integer = 0 To novosItems.Count - 1
            Dim key As Integer = novosItems.Keys(indexSort)
            Dim values As String() = novosItems.Values(indexSort)
            If itemsAtuais.IndexOfKey(key) = -1 Then
                itemsAtuais.Add(key, values)
            Else
                Dim aux As String() = itemsAtuais(key)
                conversao.AdicionarItemsNoArray(aux, values)
                itemsAtuais(key) = aux
            End If
        Next
    End Sub
#End Region

#Region "Achativos"
    '############################################################################################
    'entrada....: Uma matriz de 2 dimensões com coordenadas "x" e "y" como inteiros 
    'retorna....: Um string com as coordenadas "x" e "y" que equivale ao valor do pixel "p" onde "x"=row e "y"=col
    Public Function Ordenar_Array(ByVal a(,) As System.Array) As String
        Dim f As String
        Dim tamanho As Integer
        Dim linha As Integer
        Dim coluna As Integer
        Dim aux0 As Integer
        Dim aux1 As Integer
        Dim aux2 As Integer
        Dim aux3 As Integer
        Dim partenew0 As String
        Dim partenew1 As String
        tamanho = CInt(a.Length / 2) 'descobre o tamanho da linha

        coluna = 0 : linha = 0 'inicializa as colunas e linhas
        partenew0 = "" : partenew1 = ""
        For linha = 0 To tamanho - 1 'varre todas a linhas
            aux0 = 0 : aux1 = 0 'zera as variaveis em cada varredura da linha
            For coluna = 0 To tamanho - 1 'varre todas a colunas
                If (CInt(a.GetValue(coluna, 1)) <> 0) Then
                    If (CInt(a.GetValue(coluna, 1)) > aux0) Then 'verifica se é maior que o maior valor atual
                        aux2 = aux0 'se for, salva em aux2 o valor de aux0, para trocar a posição
                        aux0 = CInt(a.GetValue(coluna, 1)) 'mas o maior valor de em linha agora é o valor de processado
                        a.SetValue(aux2, coluna, 1) 'processado recebe o maior valor mais proximo
                        aux3 = aux1 'salva a posição do x de aux3
                        aux1 = CInt(a.GetValue(coluna, 0)) 'novo valor de aux1
                        a.SetValue(aux3, coluna, 0)  'salva o x de d "a" em d aux0
                    End If
                End If
            Next
            If partenew0 <> "" Then
                partenew0 += ";" & aux0
                partenew1 += ";" & aux1
            Else
                partenew0 = aux0.ToString
                partenew1 = aux1.ToString
            End If
        Next
        f = partenew0 & ":" & partenew1 'mensagem final
        Return f
    End Function

    ''' <summary>
    ''' Same rule as Str_to_SimpleText: both "&lt;" and "&gt;" must be present before either one is
    ''' escaped.
    ''' </summary>
    Public Function Convert_str_to_SimpleText(ByVal Str As String) As String
        If (Str.IndexOf("<") > -1 And Str.IndexOf(">") > -1) Then
            Str = Str.Replace("<", "&lt;")
            Str = Str.Replace(">", "&gt;")
        End If
        Return Str
    End Function
#End Region

#Region "TRIM"
    ''' <summary>Exemplos: "0001" == "1"      "00021" == "21"</summary>
    Public Function RetirarZerosEEspacosAEsquerda(ByVal texto As String) As String
        texto = texto.Trim()
        If (texto = "") Then Return ""

        If (IsNumeric(texto)) Then
            Return CInt(texto).ToString()
        End If

        Dim letra As String
        Dim nro As Integer
        For indice As Integer = 0 To texto.Length - 1
            letra = texto(indice)
            nro = -1
            ' IsNumeric on a single letter or symbol is False, so nro stays -1, which differs from
            ' 0 and ends the scan at that character.
            If (IsNumeric(letra)) Then
                nro = CInt(letra)
            End If
            If (nro <> 0) Then
                Return texto.Substring(indice, texto.Length - indice)
            End If
        Next
        Return ""
    End Function
#End Region

#Region "Comentários"
    ''' <summary>
    ''' Keeps only the part before the first "//" and trims it, so "a = 1 // x" gives "a = 1" and
    ''' "x//y//z" gives "x". Text without "//" is returned untrimmed.
    ''' </summary>
    Public Function RetirarComentarios(ByVal str As String) As String
        Dim comentario As String() = New String() {"//"}
        If str.Contains(comentario(0)) Then
            Return str.Split(comentario, StringSplitOptions.None)(0).Trim()
        End If
        Return str
    End Function
#End Region

#Region "Boolean"
    ''' <summary>Retornar o Boolean no formato marcado ou desmarcado</summary>
    Public Function RetornarBooleanToStr(ByVal valor As Boolean, Optional retornoTrue As String = "Marcado", Optional retornoFalse As String = "Desmarcado") As String
        If (valor) Then
            Return retornoTrue
        End If
        Return retornoFalse
    End Function
#End Region

End Module
