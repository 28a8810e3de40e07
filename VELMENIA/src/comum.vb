' Shared helpers for decimal truncation, string conversions that fall back to a default,
' whole-file byte and text I/O, quoted and delimited field parsing, and CPF and CNPJ check-digit
' validation. TStrings is a line list that also indexes each key=value line into a hashtable. File
' paths beginning with "." are resolved against a base directory, which defaults to the
' application's own, for both reading and writing. TStrings keeps its lines and hashtable in step:
' adding, overwriting or deleting a line adds, replaces or removes its key, and Text or CommaText
' rebuild both. ExtractQuotedStr and ExtractDelimitedStr consume text from the front of a ByRef
' string, which CommaText and TStringsPhase use to parse field by field.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Xml

Public Module comum

#Region "Variáveis Privadas"

    ''' <summary>
    ''' Weights for the CPF check digits, applied right-aligned by calcularDigito: the nine base
    ''' digits use 10 down to 2, and the ten digits for the second check use all of 11 down to 2.
    ''' </summary>
    Private pesoCPF() As Integer = {11, 10, 9, 8, 7, 6, 5, 4, 3, 2}
    ''' <summary>
    ''' Weights for the CNPJ check digits, right-aligned the same way: twelve base digits use
    ''' 5,4,3,2,9 and on down to 2, while the thirteen digits for the second check start at 6.
    ''' </summary>
    Private pesoCNPJ() As Integer = {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}

#End Region '------------------------- Variáveis Privadas --------------------------------

#Region "Funções de Conversão de datatype"

    ''' <summary>
    ''' Truncates toward zero rather than rounding, so 1.23456 gives 1.2345 and -1.23456 gives
    ''' -1.2345. The two functions below do the same at three and two places.
    ''' </summary>
    Public Function ConvertDecimal4Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 10000D) * 0.0001D
    End Function

    Public Function ConvertDecimal3Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 1000D) * 0.001D
    End Function

    Public Function ConvertDecimal2Casas(ByVal valor As Decimal) As Decimal
        Return Decimal.Truncate(valor * 100D) * 0.01D
    End Function

    ''' <summary>
    ''' Returns the default for null, empty, non-numeric or out-of-range text, since Convert.ToInt32
    ''' throws in those cases; "42" gives 42, while "4.2" or "12a" give the default.
    ''' </summary>
    Public Function StrToIntDef(ByVal str As String, ByVal Default_Value As Integer) As Integer
        Try
            If (String.IsNullOrEmpty(str)) Then
                Return Default_Value
            End If
            Return Convert.ToInt32(str)
        Catch
        End Try
        Return Default_Value
    End Function

#End Region '---------------------------- Funções de Conversão de datatype ----------------------------------

#Region "Funções de Arquivo"

    ''' <summary>
    ''' Returns False and leaves Linhas untouched when the file can't be read. Otherwise the flags
    ''' are checked in order: UTF-8, ISO-8859-1, then code page 1252. With none set, the platform's
    ''' default encoding is used, which is the same one StringToFile writes with.
    ''' </summary>
    Public Function FileToString(ByVal nomeArquivo As String, ByRef Linhas As String, Optional ByVal BaseDirectory As String = ".", Optional ByVal ehUTF8 As Boolean = False, Optional ByVal ehISOFile As Boolean = False, Optional ByVal ehAnsiFile As Boolean = False) As Boolean
        Dim Bytes As Byte() = Nothing
        If Not FileToBytes(nomeArquivo, Bytes, BaseDirectory) Then
            Return False
        End If
        If ehUTF8 Then
            ' Skips the UTF-8 byte order mark when present, so it doesn't appear as a leading
            ' character in the text.
            If Bytes.Length > 3 AndAlso Bytes(0) = 239 AndAlso Bytes(1) = 187 AndAlso Bytes(2) = 191 Then
                Linhas = Encoding.UTF8.GetString(Bytes, 3, Bytes.Length - 3)
            Else
                Linhas = Encoding.UTF8.GetString(Bytes, 0, Bytes.Length)
            End If
        ElseIf ehISOFile Then
            Linhas = Encoding.GetEncoding("iso-8859-1").GetString(Bytes, 0, Bytes.Length)
        ElseIf ehAnsiFile Then
            Linhas = Encoding.GetEncoding(1252).GetString(Bytes, 0, Bytes.Length)
        Else
            Linhas = Encoding.Default.GetString(Bytes, 0, Bytes.Length)
        End If
        Return True
    End Function

    ''' <summary>
    ''' A name starting with "." is joined to BaseDirectory, whose default "." stands for the
    ''' application's base directory, so "./GPU.ini" becomes that directory followed by
    ''' "/./GPU.ini". Other names are used as given.
    ''' </summary>
    Public Function FileToBytes(ByVal nomeArquivo As String, ByRef Bytes As Byte(), Optional ByVal BaseDirectory As String = ".") As Boolean
        Dim caminho As String
        If nomeArquivo.StartsWith(".") Then
            If BaseDirectory = "." Then BaseDirectory = AppDomain.CurrentDomain.BaseDirectory
            caminho = BaseDirectory & "/" & nomeArquivo
        Else
            caminho = nomeArquivo
        End If
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(caminho, FileMode.Open, FileAccess.Read)
            Dim tamanho As Long = fs.Length
            ' Files of Integer.MaxValue bytes or more can't fit one Integer-sized array and are
            ' refused.
            If tamanho >= Integer.MaxValue Then
                Return False
            End If
            ReDim Bytes(CInt(tamanho) - 1)
            ' Uses a single Read call; receiving fewer bytes than the file length counts as
            ' failure.
            Dim lidos As Long = fs.Read(Bytes, 0, CInt(tamanho))
            If lidos <> tamanho Then
                Return False
            End If
            Return True
        Catch
            Return False
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Encodes with the platform default encoding. The default FileMode.Create replaces any
    ''' existing file, so the whole content is rewritten each time.
    ''' </summary>
    Public Function StringToFile(ByVal nomeArquivo As String, ByVal Linhas As String, Optional ByVal BaseDirectory As String = ".", Optional ByVal fileMode As FileMode = System.IO.FileMode.Create) As Boolean
        Dim Bytes As Byte() = Encoding.Default.GetBytes(Linhas)
        Return StringToBytes(nomeArquivo, Bytes, BaseDirectory, fileMode)
    End Function

    Private Function StringToBytes(ByVal Filename As String, ByRef Bytes As Byte(), Optional ByVal BaseDirectory As String = ".", Optional ByVal fileMode As FileMode = System.IO.FileMode.Create) As Boolean
        Dim caminho As String
        If Filename.StartsWith(".") Then
            If BaseDirectory = "." Then BaseDirectory = AppDomain.CurrentDomain.BaseDirectory
            caminho = BaseDirectory & "/" & Filename
        Else
            caminho = Filename
        End If
        ' The target directory is created before the Try, so an error there reaches the caller
        ' instead of becoming False.
        Dim arquivo As New FileInfo(caminho)
        Dim diretorio As New DirectoryInfo(arquivo.DirectoryName)
        If Not diretorio.Exists Then diretorio.Create()
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(caminho, fileMode)
            fs.Write(Bytes, 0, Bytes.Length)
            Return True
        Catch
            Return False
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function

#End Region '-------------------------- Funções de Arquivo -----------------------------

#Region "Funções de String"

    ''' <summary>
    ''' Reads a quoted field from the front of Scr. It returns "" and leaves Scr unchanged unless
    ''' Scr starts with Quote. A doubled quote inside becomes one quote, and Scr keeps whatever
    ''' follows the closing quote. With Scr as "a""b",c the result is a"b and Scr becomes ,c. An
    ''' unclosed field returns everything after the opening quote and empties Scr.
    ''' </summary>
    Public Function ExtractQuotedStr(ByRef Scr As String, Optional ByVal Quote As Char = """"c) As String
        If Scr.Length < 1 OrElse Scr(0) <> Quote Then
            Return ""
        End If
        Dim Origem As New StringBuilder(Scr)
        Dim Resultado As New StringBuilder(Scr.Length)
        Origem.Remove(0, 1)
        Do
            ' At a quote, the code looks past it. A second quote is an escaped quote to copy;
            ' anything else, or the end of the text, closes the field.
            If Origem.Length < 1 OrElse Origem(0) = Quote Then
                If Origem.Length > 0 Then Origem.Remove(0, 1)
                If Origem.Length < 1 OrElse Origem(0) <> Quote Then
                    Scr = Origem.ToString()
                    Return Resultado.ToString()
                End If
            End If
            If Origem.Length < 1 Then
                Scr = Origem.ToString()
                Return Resultado.ToString()
            End If
            Resultado.Append(Origem(0))
            Origem.Remove(0, 1)
        Loop
    End Function

    ''' <summary>
    ''' Splits off the text before the first Delimiter outside quotes and removes that delimiter
    ''' from Scr. Single and double quotes toggle the same flag and are kept in the result, so
    ''' "a,'b,c',d" yields a, then 'b,c', then d on successive calls. With no delimiter, the whole
    ''' text is returned and Scr is emptied. A leading delimiter returns "" and drops just that
    ''' character.
    ''' </summary>
    Public Function ExtractDelimitedStr(ByRef Scr As String, Optional ByVal Delimiter As Char = ","c, Optional ByVal IgnoreInQuote As Boolean = True) As String
        Dim Resultado As String = ""
        Dim Posicao As Integer = -1
        Dim i As Integer
        Dim EmAspas As Boolean = False
        For i = 0 To Scr.Length - 1
            If IgnoreInQuote AndAlso (Scr(i) = "'"c OrElse Scr(i) = """"c) Then EmAspas = Not EmAspas
            If Not EmAspas AndAlso Scr(i) = Delimiter Then
                Posicao = i
                Exit For
            End If
        Next
        If Posicao < 0 Then
            Resultado = Scr
            Scr = ""
            Return Resultado
        ElseIf Posicao = 0 Then
            Scr = Scr.Remove(0, 1)
            Return Resultado
        Else
            Resultado = Scr.Substring(0, Posicao)
            Scr = Scr.Remove(0, Posicao + 1)
            Return Resultado
        End If
    End Function

    ''' <summary>
    ''' Wraps the text in double quotes and doubles each inner double quote, the inverse of
    ''' ExtractQuotedStr: He said "hi" becomes "He said ""hi""". StrToAspasSimples does the same
    ''' with single quotes.
    ''' </summary>
    Public Function StrToAspas(ByVal linha As String) As String
        Dim Resultado As String = ""
        Dim i As Integer
        For i = 0 To linha.Length - 1
            If linha(i) = """"c Then Resultado &= """"
            Resultado &= linha(i)
        Next
        Return """" & Resultado & """"
    End Function

    Public Function StrToAspasSimples(ByVal linha As String) As String
        Dim Resultado As String = ""
        Dim i As Integer
        For i = 0 To linha.Length - 1
            If linha(i) = "'"c Then Resultado &= "'"
            Resultado &= linha(i)
        Next
        Return "'" & Resultado & "'"
    End Function

#End Region '-------------------------- Funções de String -----------------------------


#Region "Funções de Controles de Campos"

    ''' <summary>
    ''' Gives the same answer as isValidCPF; ValidaCNPJ does likewise for isValidCNPJ.
    ''' </summary>
    Public Function ValidaCPF(ByVal strCPF As String) As Boolean
        If (isValidCPF(strCPF)) Then
            Return True
        End If
        Return False
    End Function

    Public Function ValidaCNPJ(ByVal strCNPJ As String) As Boolean
        If (isValidCNPJ(strCNPJ)) Then
            Return True
        End If
        Return False
    End Function

#End Region '--------------------------------- funções de Controle de Campos -------------------------------

#Region "funções privadas"

    ''' <summary>
    ''' Computes a weighted sum using the rightmost weights, takes 11 minus the remainder mod 11,
    ''' and turns 10 and 11 into 0. For 111444777 with pesoCPF the sum is 162 and 162 mod 11 is 8,
    ''' giving 3. For 1114447773 the sum is 204, the remainder is 6, giving 5.
    ''' </summary>
    Private Function calcularDigito(ByVal str As String, ByVal peso() As Integer) As Integer
        Dim soma As Integer = 0
        Dim d As Integer
        Dim i As Integer
        For i = str.Length - 1 To 0 Step -1
            d = CInt(str.Substring(i, 1))
            soma += d * peso(peso.Length - str.Length + i)
        Next
        ' Mod binds tighter than subtraction, so this is 11 - (soma Mod 11), a value from 1 to 11.
        ' Remainders 0 and 1 therefore yield digit 0 on the next line.
        soma = 11 - soma Mod 11
        Return CInt(IIf(soma > 9, 0, soma))
    End Function


    ''' <summary>
    ''' Strips dots, dashes, underscores and slashes, then requires exactly eleven plain digits. It
    ''' recomputes both check digits from the first nine and compares, so "111.444.777-35" passes
    ''' because its check digits come out as 3 and 5.
    ''' </summary>
    Public Function isValidCPF(ByVal cpf As String) As Boolean
        If (String.IsNullOrEmpty(cpf)) Then
            Return False
        End If

        '--- Retira caracteres que não são número.
        cpf = cpf.Replace(".", "").Replace("-", "").Replace("_", "").Replace("/", "")

        '--- CPF deve ter 11 números. 
        If (cpf.Length <> 11) Then
            Return False
        End If
        ' Any character that is not a digit left makes it invalid.
        If Not Long.TryParse(cpf, Globalization.NumberStyles.None, Nothing, 0) Then Return False

        ' The second digit is computed over the nine base digits plus the first check digit, so it
        ' uses one more weight than the first.
        Dim digito1 As Integer = calcularDigito(cpf.Substring(0, 9), pesoCPF)
        Dim digito2 As Integer = calcularDigito(cpf.Substring(0, 9) & digito1, pesoCPF)
        Return cpf.Equals(cpf.Substring(0, 9) + digito1.ToString + digito2.ToString)
    End Function

    ''' <summary>
    ''' Follows the same steps as isValidCPF, but with fourteen digits, twelve base digits and the
    ''' CNPJ weights.
    ''' </summary>
    Public Function isValidCNPJ(ByVal cnpj As String) As Boolean
        If (String.IsNullOrEmpty(cnpj)) Then
            Return False
        End If

        '--- Retira caracteres que não são número.
        cnpj = cnpj.Replace(".", "").Replace("-", "").Replace("_", "").Replace("/", "")

        '--- CNPJ deve ter 14 números. 
        If (cnpj.Length <> 14) Then
            Return False
        End If
        ' Any character that is not a digit left makes it invalid.
        If Not Long.TryParse(cnpj, Globalization.NumberStyles.None, Nothing, 0) Then Return False

        ' The first check digit is appended to the twelve base digits before the second is
        ' computed, so the second uses all thirteen weights.
        Dim digito1 As Integer = calcularDigito(cnpj.Substring(0, 12), pesoCNPJ)
        Dim digito2 As Integer = calcularDigito(cnpj.Substring(0, 12) & digito1, pesoCNPJ)
        Return cnpj.Equals(cnpj.Substring(0, 12) + digito1.ToString + digito2.ToString)
    End Function

#End Region '-------------------------- Funções privadas -----------------------------


    ''' <summary>
    ''' Null, empty or unparseable text gives the default. With forcarFormatoBrasileiro set, the
    ''' text is read with pt-BR conventions, so a day/month/year string is read day first. Otherwise
    ''' CDate follows the current culture.
    ''' </summary>
    Public Function StrToDateDef(ByVal str As String, ByVal Default_Value As Date, Optional ByVal forcarFormatoBrasileiro As Boolean = False) As Date
        Try

            If str Is Nothing OrElse str = "" Then
                Return Default_Value
            End If
            If forcarFormatoBrasileiro Then
                Dim ptBRCultureInfo As IFormatProvider = New System.Globalization.CultureInfo("pt-BR", True)
                Return DateTime.Parse(str, ptBRCultureInfo, Globalization.DateTimeStyles.AssumeLocal)
            Else
                Return CDate(str)
            End If
        Catch
        End Try
        Return Default_Value
    End Function

    ''' <summary>
    ''' Normalises the text to a comma decimal mark before CDec, which parses with the current
    ''' culture. When both marks are present, dots count as thousands separators and are removed, so
    ''' "1.234,56" becomes "1234,56". With only a dot, the dot becomes the decimal comma, so "3.5"
    ''' becomes "3,5".
    ''' </summary>
    Public Function StrToDecDef(ByVal str As String, ByVal Default_Value As Decimal) As Decimal
        Try
            If (str Is Nothing) OrElse (str = "") Then
                Return Default_Value
            End If
            If (str.IndexOf("."c) >= 0) Then
                If (str.IndexOf(","c) >= 0) Then
                    While (str.IndexOf("."c) >= 0)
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

#Region "Classes de Listas"

    ''' <summary>
    ''' Holds an ordered list of text lines plus the hashtable items, which maps the key of each
    ''' key=value line to its value. When two lines share a key, the one added later wins in the
    ''' hashtable. Values reads only the hashtable, while IndexOfName and Text work on the lines.
    ''' </summary>
    Public Class TStrings
        ''' <summary>
        ''' When True, lines starting with ;, / or ' stay in the list but are not indexed as keys.
        ''' </summary>
        Private _RetirarComentarios As Boolean = False
        ''' <summary>
        ''' When False, keys are lowercased on store and lookup. Changing it later does not re-key
        ''' entries already in items.
        ''' </summary>
        Private _DiferenciaCase As Boolean = True
        ''' <summary>
        ''' When True, CommaText stops quoting a line merely because it contains a space.
        ''' </summary>
        Private _IgnoraBrancos As Boolean = False
        Private _Delimitador As Char = ","c
        Private _Aspas As Char = """"c
        ''' <summary>
        ''' UpdateKeys and Delete_Key keep this in step with s_Lines; since it is public, direct
        ''' edits here don't touch the lines.
        ''' </summary>
        Public items As New Hashtable
        ''' <summary>
        ''' Holds Nothing for an empty list rather than a zero-length array, which is why members
        ''' check for Nothing first.
        ''' </summary>
        Protected s_Lines As String() = Nothing

        ''' <summary>
        ''' Reads past the end return "" and writes past the end are ignored. A write drops the old
        ''' line's key before indexing the new one. A carriage return in the value becomes the
        ''' delimiter in the stored line, while the indexed value gets a tab in its place.
        ''' </summary>
        Default Public Property Strings(ByVal Index As Integer) As String
            Get
                If s_Lines Is Nothing OrElse Index >= s_Lines.Length Then
                    Return ""
                End If
                Return s_Lines(Index)
            End Get
            Set(ByVal value As String)
                If s_Lines IsNot Nothing AndAlso Index < s_Lines.Length Then
                    If value.StartsWith(vbLf) Then value = value.Remove(0, 1)
                    ' The key of the line being overwritten leaves the hashtable with it.
                    Dim Nome As String = Names(Index)
                    If Nome <> "" Then Delete_Key(Nome)
                    s_Lines(Index) = value.Replace(ControlChars.Cr, _Delimitador)
                    UpdateKeys(value)
                End If
            End Set
        End Property

        Public Function Count_Lines() As Integer
            If s_Lines Is Nothing Then
                Return 0
            End If
            Return s_Lines.Length
        End Function

        Public Property Delimitador() As Char
            Get
                Return _Delimitador
            End Get
            Set(ByVal value As Char)
                _Delimitador = value
            End Set
        End Property

        Public Property Aspas() As Char
            Get
                Return _Aspas
            End Get
            Set(ByVal value As Char)
                _Aspas = value
            End Set
        End Property

        ''' <summary>
        ''' Scans linearly for the first line starting with Key followed by "=". This match is
        ''' case-sensitive even when DiferenciaCase is False.
        ''' </summary>
        Public ReadOnly Property IndexOfName(ByVal Key As String) As Integer
            Get
                If s_Lines Is Nothing OrElse Key Is Nothing Then
                    Return -1
                End If
                Dim Chave As String = Key & "="
                Dim i As Integer
                For i = 0 To s_Lines.Length - 1
                    If s_Lines(i).StartsWith(Chave) Then Return i
                Next
                Return -1
            End Get
        End Property

        ''' <summary>
        ''' Returns the text before the first "=". It returns "" when the line has no "=", starts
        ''' with one, or is a comment while RetirarComentarios is set. This matches how UpdateKeys
        ''' picks the key, which Delete and the Strings setter rely on to remove it.
        ''' </summary>
        Public ReadOnly Property Names(ByVal Index As Integer) As String
            Get
                Dim Linha As String = Me(Index)
                Dim Posicao As Integer = Linha.IndexOf("="c)
                If Posicao > 0 Then
                    If Not _RetirarComentarios Or Not EhComentario(Linha) Then
                        Return Linha.Substring(0, Posicao)
                    End If
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Splits on carriage returns and drops one leading line feed from each piece, so Text's
        ''' CrLf joins round-trip: "a" CrLf "b" adds lines a and b. Each single line grows the array
        ''' by one and is then indexed. A null value adds nothing, while an empty string adds an
        ''' empty line.
        ''' </summary>
        Public Sub AddLine(ByVal Value As String)
            If Value Is Nothing Then Return
            If Value.StartsWith(vbLf) Then Value = Value.Remove(0, 1)
            Dim Linhas As String() = Value.Split(ControlChars.Cr)
            If Linhas.Length > 1 Then
                Dim Linha As String
                For Each Linha In Linhas
                    AddLine(Linha)
                Next
            Else
                If s_Lines Is Nothing Then
                    ReDim Preserve s_Lines(0)
                Else
                    ReDim Preserve s_Lines(s_Lines.Length)
                End If
                s_Lines(s_Lines.Length - 1) = Value
                UpdateKeys(Value)
            End If
        End Sub

        ''' <summary>
        ''' Collects every key whose start matches key, ignoring case, as key=value pairs joined
        ''' with "!". Keys db/host and db/port with prefix "DB/" give db/host=x!db/port=y, in
        ''' hashtable enumeration order rather than line order.
        ''' </summary>
        Public ReadOnly Property SelectItens(ByVal key As String) As String
            Get
                Dim Resultado As String = ""
                Dim Separador As String = "!"
                Dim Item As IDictionaryEnumerator = items.GetEnumerator()
                While Item.MoveNext()
                    Dim Chave As String = CStr(Item.Key)
                    If Mid(Chave, 1, key.Length).ToLower() = key.ToLower() Then
                        If Resultado = "" Then
                            Resultado = Chave & "=" & CStr(Item.Value)
                        Else
                            Resultado = Resultado & Separador & Chave & "=" & CStr(Item.Value)
                        End If
                    End If
                End While
                Return Resultado
            End Get
        End Property

        ''' <summary>
        ''' Indexes a single line: the key is everything before the first "=" and the value
        ''' everything after, so "a=b=c" stores key a with value b=c.
        ''' </summary>
        Private Sub UpdateKeys(ByVal Linha As String)
            Dim Posicao As Integer = Linha.IndexOf("="c)
            ' A line with nothing before "=" is kept as a line but never indexed; a one-character
            ' key such as "x=1" is.
            If Posicao > 0 Then
                If Not _RetirarComentarios OrElse Not EhComentario(Linha) Then
                    Dim Chave As String = Linha.Substring(0, Posicao)
                    Dim Valor As String = Linha.Substring(Posicao + 1, Linha.Length - (Posicao + 1))
                    _ValuesKey(Chave) = Valor
                End If
            End If
        End Sub

        ''' <summary>
        ''' All key lookups share this hashtable access, and a missing key returns DefaultValue. On
        ''' store, "=" in the key becomes ":" and carriage returns in the value become tabs. Keys
        ''' are lowercased both ways when DiferenciaCase is False.
        ''' </summary>
        Private Property _ValuesKey(ByVal key As String, Optional ByVal DefaultValue As String = "") As String
            Get
                If _DiferenciaCase Then
                    If items(key) Is Nothing Then
                        Return DefaultValue
                    Else
                        Return items(key).ToString()
                    End If
                Else
                    If items(key.ToLower()) Is Nothing Then
                        Return DefaultValue
                    Else
                        Return items(key.ToLower()).ToString()
                    End If
                End If
            End Get
            Set(ByVal Value As String)
                key = key.Replace("="c, ":"c)
                Value = Value.Replace(ControlChars.Cr, ControlChars.Tab)
                If _DiferenciaCase Then
                    items(key) = Value
                Else
                    items(key.ToLower()) = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reads come only from items. A write builds key=value, treating Nothing as "", then
        ''' overwrites the first line named key or appends a new one. Either path reindexes the key.
        ''' </summary>
        Public Property Values(ByVal key As String, Optional ByVal DefaultValue As String = "") As String
            Get
                Return _ValuesKey(key, DefaultValue)
            End Get
            Set(ByVal Value As String)
                If String.IsNullOrEmpty(Value) Then Value = ""
                Dim Linha As String = key & "=" & Value
                Dim Indice As Integer = IndexOfName(key)
                If Indice >= 0 Then
                    Me(Indice) = Linha
                Else
                    AddLine(Linha)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Does a reverse lookup, returning the first key in hashtable enumeration order whose
        ''' value equals valor exactly.
        ''' </summary>
        Public ReadOnly Property Keys(ByVal valor As String, Optional ByVal DefaultValue As String = "") As String
            Get
                Dim Item As IDictionaryEnumerator = items.GetEnumerator()
                While Item.MoveNext()
                    If Item.Value.ToString() = valor Then Return Item.Key.ToString()
                End While
                Return DefaultValue
            End Get
        End Property

        ''' <summary>
        ''' Index counts through hashtable enumeration order, which is unrelated to line order; an
        ''' index past the end gives DefaultValue.
        ''' </summary>
        Public ReadOnly Property Keys(ByVal Index As Integer, Optional ByVal DefaultValue As String = "") As String
            Get
                Dim Item As IDictionaryEnumerator = items.GetEnumerator()
                While Item.MoveNext()
                    If Index = 0 Then Return Item.Key.ToString()
                    Index -= 1
                End While
                Return DefaultValue
            End Get
        End Property

        ''' <summary>
        ''' Empties both the hashtable and the lines, after which Count_Lines returns 0 and Text
        ''' returns "".
        ''' </summary>
        Public Sub Clear()
            items.Clear()
            s_Lines = Nothing
        End Sub

        Private Sub Delete_Key(ByVal key As String)
            If _DiferenciaCase Then
                items.Remove(key)
            Else
                items.Remove(key.ToLower())
            End If
        End Sub

        ''' <summary>
        ''' Removes the line's key, shifts later lines down by one and shrinks the array. Deleting
        ''' the only line resets the array to Nothing, so the list reads as empty.
        ''' </summary>
        Public Sub Delete(ByVal Index As Integer)
            If s_Lines Is Nothing OrElse Index >= s_Lines.Length Then Return
            Dim Nome As String = Names(Index)
            If Nome <> "" Then Delete_Key(Nome)
            Dim i As Integer
            For i = Index To s_Lines.Length - 2
                s_Lines(i) = s_Lines(i + 1)
            Next
            If s_Lines.Length = 1 Then
                s_Lines = Nothing
            Else
                ReDim Preserve s_Lines(s_Lines.Length - 2)
            End If
        End Sub

        ''' <summary>
        ''' The getter joins lines with CrLf. The setter clears everything and re-adds through
        ''' AddLine, which splits on the same breaks.
        ''' </summary>
        Public Property Text() As String
            Get
                If s_Lines Is Nothing Then
                    Return ""
                End If
                Return Join(s_Lines, vbCrLf)
            End Get
            Set(ByVal value As String)
                Clear()
                AddLine(value)
            End Set
        End Property

        ''' <summary>
        ''' Serialises the lines as one delimited string. A line is quoted when it holds the quote
        ''' character, the delimiter, or a space (unless IgnoraBrancos is set), so lines "a b" and c
        ''' give "a b",c. A single empty line becomes two quote characters so it survives a round
        ''' trip.
        ''' </summary>
        Public Property CommaText() As String
            Get
                If s_Lines Is Nothing Then
                    Return ""
                ElseIf s_Lines.Length = 1 AndAlso s_Lines(0) = "" Then
                    Return _Aspas & _Aspas
                Else
                    Dim Resultado As String = ""
                    Dim Linha As String
                    For Each Linha In s_Lines
                        If Not (Linha.IndexOf(_Aspas) < 0 AndAlso (_IgnoraBrancos OrElse Linha.IndexOf(" "c) < 0)) OrElse Linha.IndexOf(_Delimitador) >= 0 Then
                            If _Aspas = "'"c Then
                                Linha = StrToAspasSimples(Linha)
                            Else
                                Linha = StrToAspas(Linha)
                            End If
                        End If
                        If Resultado = "" Then
                            Resultado &= Linha
                        Else
                            Resultado = Resultado & _Delimitador & Linha
                        End If
                    Next
                    Return Resultado
                End If
            End Get
            Set(ByVal value As String)
                Clear()
                ' Each CrLf-separated line is consumed field by field, and every field becomes one
                ' line. A field starting with the quote character is unescaped by ExtractQuotedStr
                ' and its trailing delimiter skipped. Any other field runs to the next delimiter
                ' outside quotes.
                Dim Separador As String = vbCrLf
                Dim Linhas As String() = Split(value, Separador)
                For Each value In Linhas
                    While value <> ""
                        If value.StartsWith(_Aspas) Then
                            AddLine(ExtractQuotedStr(value, _Aspas))
                            If value.StartsWith(_Delimitador) Then value = value.Remove(0, 1)
                        Else
                            AddLine(ExtractDelimitedStr(value, _Delimitador, True))
                        End If
                    End While
                Next
            End Set
        End Property

        ''' <summary>
        ''' Flattens a node tree into lines. Each attribute becomes prefix plus name=value, node
        ''' text becomes prefix=value, and children recurse with the node's name and "/" added to
        ''' the prefix; text nodes add nothing to it. For &lt;cfg&gt;&lt;db
        ''' host="x"&gt;v&lt;/db&gt;&lt;/cfg&gt; without the root prefix, this adds db/host=x and
        ''' db/=v.
        ''' </summary>
        Private Function LoadXML_Nodes(ByVal preFixo As String, ByRef node As XmlNode, ByVal Atualiza_PreFixo As Boolean) As Boolean
            If node Is Nothing Then
                Return False
            End If
            If Atualiza_PreFixo And node.Name <> "#text" Then preFixo = preFixo & node.Name & "/"
            Dim i As Integer
            If node.Attributes IsNot Nothing Then
                For i = 0 To node.Attributes.Count - 1
                    AddLine(preFixo & node.Attributes(i).Name & "=" & node.Attributes(i).Value)
                Next
            End If
            If Not String.IsNullOrEmpty(node.Value) Then AddLine(preFixo & "=" & node.Value)
            For i = 0 To node.ChildNodes.Count - 1
                LoadXML_Nodes(preFixo, node.ChildNodes(i), True)
            Next
            Return node.ChildNodes.Count > 0
        End Function

        ''' <summary>
        ''' Appends to the current lines without clearing them, and returns False for empty or
        ''' unparseable XML. Prefixo_Root decides whether the starting node's name leads every key,
        ''' including those from its own attributes.
        ''' </summary>
        Public Function LoadXMLAttributes(ByVal XML_BIN As String, Optional ByVal Prefixo_Root As Boolean = False) As Boolean
            If String.IsNullOrEmpty(XML_BIN) Then
                Return False
            End If
            Dim Documento As New XmlDocument()
            ' With no resolver, external resources such as entities are not fetched while parsing.
            Documento.XmlResolver = Nothing
            Dim NoRaiz As XmlNode
            Try
                Documento.LoadXml(XML_BIN)
            Catch ex As Exception
                Return False
            End Try
            ' Starts at the last top-level node, so nodes before it, such as an XML declaration,
            ' are not visited.
            NoRaiz = Documento.LastChild
            Return LoadXML_Nodes("", NoRaiz, Prefixo_Root)
        End Function

        Private Function EhComentario(ByVal lin As String) As Boolean
            If lin.StartsWith(";") Or lin.StartsWith("/") Or lin.StartsWith("'") Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Property RetirarComentarios() As Boolean
            Get
                Return _RetirarComentarios
            End Get
            Set(ByVal value As Boolean)
                _RetirarComentarios = value
            End Set
        End Property

        Public Property DiferenciaCase() As Boolean
            Get
                Return _DiferenciaCase
            End Get
            Set(ByVal value As Boolean)
                _DiferenciaCase = value
            End Set
        End Property

        Public Property IgnoraBrancos() As Boolean
            Get
                Return _IgnoraBrancos
            End Get
            Set(ByVal value As Boolean)
                _IgnoraBrancos = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Parses a single string of key=value pairs, separated by a delimiter phrase, into Values.
    ''' </summary>
    Public Class TStringsPhase
        Inherits TStrings

        ''' <summary>
        ''' Loads scr as lines first, then reads key=value pairs separated by DelPhase, skipping
        ''' spaces around them. Values may be double or single quoted. With a=1 ; b="x y" and
        ''' DelPhase ";", it stores a=1 and b=x y and returns True. It returns False when a key has
        ''' no value or when the text after a value doesn't begin with DelPhase; pairs already
        ''' stored stay.
        ''' </summary>
        Public Function LoadPhases(ByVal scr As String, ByVal DelPhase As String) As Boolean
            Text = scr
            DelPhase = DelPhase.Trim()
            While scr <> ""
                While scr.StartsWith(" ")
                    scr = scr.Remove(0, 1)
                End While
                Dim Chave As String = ExtractDelimitedStr(scr, "="c, True).Trim()
                While scr.StartsWith(" ")
                    scr = scr.Remove(0, 1)
                End While
                If scr = "" Then
                    Return False
                End If
                Dim Valor As String
                If scr.StartsWith("""") Then
                    Valor = ExtractQuotedStr(scr, """"c)
                ElseIf scr.StartsWith("'") Then
                    Valor = ExtractQuotedStr(scr, "'"c)
                Else
                    ' An unquoted value stops only at a space, so in "a=1;b=2" the key a gets the
                    ' value 1;b=2. A space or a quote must end a value before DelPhase can
                    ' separate pairs.
                    Valor = ExtractDelimitedStr(scr, " "c, True)
                End If
                ' Overwrites the raw line from the Text load that starts with this key, or appends
                ' a new line.
                Values(Chave) = Valor
                While scr.StartsWith(" ")
                    scr = scr.Remove(0, 1)
                End While
                If scr <> "" Then
                    If scr.StartsWith(DelPhase) Then
                        scr = scr.Remove(0, DelPhase.Length)
                    Else
                        Return False
                    End If
                End If
            End While
            Return True
        End Function
    End Class

#End Region '-------------------------- Classes de Listas -----------------------------

End Module
