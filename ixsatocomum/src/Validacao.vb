Option Strict On
Imports System.IO

Public Module Validacao


    ''' <summary>
    ''' verifica se tem caracteres inválidos. Ex.: Logins, cpf, cnpj
    ''' definir caracteres válidos: "email - CPF - CNPJ - Login 
    ''' </summary>
    ''' <param name="_str"></param>
    ''' <returns>Retorna a mensagem de erro caso tenha caracteres inválidos, senão "OK"</returns>
    Public Function Verifica_Caracteres_Invalidos(ByVal _str As String) As String

        Dim err As String = ""
        Dim i, _c As Integer
        Dim ch As Char

        _c = _str.Length
        ' Every character is checked, and a four-character value also against the reserved
        ' device names. An empty string returns "" rather than "OK".
        For i = 0 To _c - 1
            ch = _str.Chars(i)

            ' Char.IsLetterOrDigit also accepts accented and other non-ASCII letters; the
            ' first disallowed character is reported.
            If Char.IsLetterOrDigit(ch) Or CStr(ch) = "@" Or CStr(ch) = "_" Or CStr(ch) = "-" Or CStr(ch) = "." Then
                err = "OK"
            Else
                Return "O Login contém caracteres inválidos: '" & ch & "'"
            End If
        Next
        Select Case _c
            Case 4      ' se login usar as palavras reservadas
                ' Lower-casing makes "COM1" and "com1" equally rejected.
                If _str.ToLower = "com1" Then Return "Login Inválido. Este nome é usado pelo sistema operacional"
                If _str.ToLower = "com2" Then Return "Login Inválido. Este nome é usado pelo sistema operacional"
                If _str.ToLower = "com3" Then Return "Login Inválido. Este nome é usado pelo sistema operacional"
                If _str.ToLower = "com4" Then Return "Login Inválido. Este nome é usado pelo sistema operacional"
                If _str.ToLower = "lpt1" Then Return "Login Inválido. Este nome é usado pelo sistema operacional"

                err = "OK"

        End Select

        Return err

    End Function
    ''' <summary>
    ''' verifica caracteres inválidos, espaços são válidos
    ''' </summary>
    ''' <param name="_str"></param>
    ''' <returns>retorna a mensagem de erro em caso de ter encontrado caracteres inválidos, senão "OK"</returns>
    Public Function Verifica_Caracteres_Invalidos_SpaceOK(ByVal _str As String) As String

        Dim err As String = ""
        Dim i, _c As Integer
        Dim ch As Char
        _c = _str.Length

        For i = 0 To _c - 1
            ch = _str.Chars(i)

            ' Same rule as Verifica_Caracteres_Invalidos, with space also allowed.
            If Char.IsLetterOrDigit(ch) Or CStr(ch) = "@" Or CStr(ch) = "_" Or CStr(ch) = "-" Or CStr(ch) = "." Or CStr(ch) = " " Then
                err = "OK"
            Else
                Return "Encontrados caracteres inválidos: '" & ch & "'"
            End If
        Next

        Select Case _c
            Case 4      ' se login usar as palavras reservadas
                If _str.ToLower = "com1" Then Return "Nome inválido, este nome é usado pelo sistema operacional"
                If _str.ToLower = "com2" Then Return "Nome inválido, este nome é usado pelo sistema operacional"
                If _str.ToLower = "com3" Then Return "Nome inválido, este nome é usado pelo sistema operacional"
                If _str.ToLower = "com4" Then Return "Nome inválido, este nome é usado pelo sistema operacional"
                If _str.ToLower = "lpt1" Then Return "Nome inválido, este nome é usado pelo sistema operacional"

                err = "OK"

        End Select

        Return err

    End Function

    ''' <summary>
    ''' Verifica se o nome do arquivo possui caracteres inválidos
    ''' </summary>
    Public Function Verificar_Caracteres_Invalidos_NomeArquivo(ByVal _str As String) As Boolean

        For Each invalidChar As Char In System.IO.Path.GetInvalidFileNameChars
            ' True means an invalid character was found.
            If System.Array.IndexOf(_str.ToCharArray, invalidChar) >= 0 Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function ValidaCPF(ByVal strCPF As String) As Boolean
        If isValidCPF(strCPF) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ValidaCNPJ(ByVal strCNPJ As String) As Boolean
        If isValidCNPJ(strCNPJ) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The digit index is aligned to the right end of the weights: 9 digits use 10..2 and 10 digits
    ''' use 11..2. For 111444777 the sum is 162; 162 mod 11 = 8 and 11 - 8 = 3. The second pass sums
    ''' to 204, 204 mod 11 = 6, giving 5, so 11144477735 is accepted.
    ''' </summary>
    Private pesoCPF() As Integer = {11, 10, 9, 8, 7, 6, 5, 4, 3, 2}
    Private pesoCNPJ() As Integer = {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}

    Private Function calcularDigito(ByVal str As String, ByVal peso() As Integer) As Integer
        Dim soma As Integer = 0
        Dim indice As Integer = 0
        Dim digito As Integer = 0

        For indice = (str.Length - 1) To 0 Step -1
            ' str holds only digits: isValidCPF and isValidCNPJ reject any other character.
            digito = CInt(str.Substring(indice, 1))
            soma += (digito * peso(peso.Length - str.Length + indice))
        Next indice

        soma = 11 - (soma Mod 11)

        ' Remainders 0 and 1 give 11 and 10, which map to digit 0.
        Return CInt(IIf(soma > 9, 0, soma))
    End Function

    Private Function isValidCPF(ByVal cpf As String) As Boolean
        Dim digito1 As Integer = 0
        Dim digito2 As Integer = 0

        ' In VB Nothing = "" is True, so Nothing is rejected here. A masked CPF (14 characters)
        ' fails the length check.
        If cpf = "" Then
            Return False
        ElseIf cpf.Length <> 11 Then
            Return False
        ElseIf Not ValidaNumero(cpf) Then
            Return False
        Else
            digito1 = calcularDigito(cpf.Substring(0, 9), pesoCPF)
            digito2 = calcularDigito(cpf.Substring(0, 9) & CStr(digito1), pesoCPF)
            Return cpf.Equals(cpf.Substring(0, 9) & digito1.ToString & digito2.ToString)
        End If
    End Function

    Private Function isValidCNPJ(ByVal cnpj As String) As Boolean
        Dim digito1 As Integer = 0
        Dim digito2 As Integer = 0

        If cnpj = "" Then
            Return False
        ElseIf cnpj.Length <> 14 Then
            Return False
        ElseIf Not ValidaNumero(cnpj) Then
            Return False
        Else
            digito1 = calcularDigito(cnpj.Substring(0, 12), pesoCNPJ)
            digito2 = calcularDigito(cnpj.Substring(0, 12) & CStr(digito1), pesoCNPJ)
            Return cnpj.Equals(cnpj.Substring(0, 12) & digito1.ToString & digito2.ToString)
        End If
    End Function

    Public Function ValidaCep(ByVal cep As String, Optional ByRef msgRetorno As String = "") As Boolean
        ' An empty or Nothing cep counts as valid. Only "-" is stripped, so "12.345-678" fails the
        ' length check.
        If cep <> "" Then
            Dim vrCEP As String = cep
            vrCEP = vrCEP.Replace("-", "")
            If vrCEP.Length <> 8 Then
                msgRetorno = "Erro, o Cep deve ter 8 dígitos"
                Return False
            End If
            If Not ValidaNumero(vrCEP) Then
                msgRetorno = "Erro, o Cep pode ter somente numeros"
                Return False
            End If
        End If
        Return True
    End Function
    Public Function ValidacaoEmail(ByVal emails As String, Optional ByVal separador As Char = ","c) As Boolean
        Dim vrMailsVerificar() As String
        vrMailsVerificar = emails.Split(CChar(separador))

        For Each vrMail As String In vrMailsVerificar
            If vrMail.Trim = "" Then Continue For

            Try
                Dim mail As New System.Net.Mail.MailAddress(vrMail)

            Catch ex As FormatException
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Verifica se algum dos itens informados na variável pesq existe dentro da string permitidas. Note que é case sensitive
    ''' </summary>
    ''' <param name="pesq">strings das palavras que serão pesquisadas. Para separar usar a virgula (",")</param>
    ''' <param name="permitidas">strings das palavras permitidas. Para separar usar a virgula (",")</param>
    ''' <param name="defaultPesqVazio">Valor default quando a verificação for VAZIO. Ex.: pesq="" e permitidas="1,2,3,5"</param>
    ''' <returns>True quando algum item de pesq existir em permitidas. Caso contrário Falso</returns>
    ''' <remarks>Note que é case sensitive. Ex.: "1" é diferente de "01". Se for passado "01" em pesq e "01,02" em permitidas, então retornará True.
    ''' Se for passado "1" e "01,02", então retornará False.
    ''' Nota: se permitidas estiver vazio então retornará True. Se pesquisa estiver vazia então será retornado "defaultPesqVazio"</remarks>
    Public Function Consistir_Escolha(ByVal pesq As String, ByVal permitidas As String, Optional ByVal defaultPesqVazio As Boolean = True) As Boolean
        If permitidas.Trim = "" Then
            Return True
        End If
        If pesq.Trim = "" Then
            'Não foi feito pesquisa então retornará o defaul
            Return defaultPesqVazio
        End If
        ' Items are not trimmed, so "1, 2" holds " 2", which does not match "2".
        Dim vPermitidas() As String = permitidas.Trim.Split(CChar(","))
        Dim vPesquisa() As String = pesq.Trim.Split(CChar(","))
        ' BinarySearch needs the sorted array and uses the same default comparer as Sort.
        System.Array.Sort(vPermitidas)
        For i As Integer = 0 To vPesquisa.Length - 1
            If (vPesquisa(i) <> "") And (System.Array.BinarySearch(vPermitidas, vPesquisa(i)) >= 0) Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Retornará True (Verdadeiro) se somente existir números
    ''' </summary>
    Public Function ValidaNumero(ByVal vrNumero As String) As Boolean
        ' An empty or Nothing value counts as numeric.
        If String.IsNullOrEmpty(vrNumero) Then
            Return True
        End If
        For i As Integer = 0 To vrNumero.Length - 1
            If Not IsNumeric(vrNumero(i)) Then
                Return False
            End If
        Next
        Return True
    End Function
End Module
