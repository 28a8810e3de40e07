''' <summary>
''' Keeps settings as key=value lines in an in-memory TStrings loaded from GPU.ini beside the
''' application, and Save rewrites that whole file on every change. Token names map to keys by their
''' prefix plus the number after the first four characters, so "Tela3" reads Tela3 and "Rede12"
''' reads Rede12. A name under five characters, or one with a non-numeric tail, gives number 0.
''' Entries are comma-separated lists, title first. Active state, paths and FindRede accept a Rede
''' entry only with exactly four fields, the second being "ATIVO" when active; FindRede scans
''' numbers 1 to 99 and returns 0 on no match.
''' </summary>
Public Class C_Configuracoes

    Const FileName = "./GPU.ini"


    Dim MySett As New comum.TStrings

    Public Sub New()
        If Not comum.FileToString(FileName, MySett.Text) Then
            MySett.AddLine("[Configuracoes]")
        End If
    End Sub

    Public Enum TipoTokens
        Nada
        Rede
        Tela
    End Enum

    Public ReadOnly Property FullTrace() As Boolean
        Get
            Return Read("FullTrace", "") = "True"
        End Get
    End Property


    Public Function GetTipoToken(ByVal nomeToken As String) As TipoTokens
        If nomeToken.StartsWith("Tela") Then
            Return TipoTokens.Tela
        ElseIf nomeToken.StartsWith("Rede") Then
            Return TipoTokens.Rede
        Else Return TipoTokens.Nada
        End If
    End Function

    Public Function GetNrParametroToken(ByVal nomeToken As String) As Integer
        If nomeToken.Length < 5 Then
            Return 0
        End If
        Dim Parametro As String = nomeToken.Substring(4)
        Try
            Return Parametro
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Default Public ReadOnly Property Titulo(ByVal nomeToken As String) As String
        Get
            Dim nrParametro As Integer = GetNrParametroToken(nomeToken)
            Select Case GetTipoToken(nomeToken)
                Case TipoTokens.Rede
                    Return Me.RedeTitulo(nrParametro)
                Case TipoTokens.Tela
                    Return Me.Tela(nrParametro)(0)
                Case Else
                    Return ""
            End Select

        End Get
    End Property

    Public ReadOnly Property Ativo(ByVal nomeToken As String) As Boolean
        Get
            Dim nrParametro As Integer = GetNrParametroToken(nomeToken)
            Select Case GetTipoToken(nomeToken)
                Case TipoTokens.Rede
                    Return Me.RedeAtivo(nrParametro)
                Case TipoTokens.Tela
                    Return Me.Tela(nrParametro)(0) <> ""
                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public ReadOnly Property TelaExiste(ByVal nrTela As Integer) As Boolean
        Get
            Return Read("Tela" & nrTela.ToString, "") <> ""
        End Get
    End Property

    Public Property Tela(ByVal nrTela As Integer) As String()
        Get
            Return Read("Tela" & nrTela.ToString, "").Split(",")
        End Get
        Set(ByVal value As String())
            Save("Tela" & nrTela.ToString, Join(value, ","))
        End Set
    End Property


    Private Property Rede(ByVal nrRede As Integer) As String()
        Get
            Return Read("Rede" & nrRede.ToString, "").Split(",")
        End Get
        Set(ByVal value As String())
            Save("Rede" & nrRede.ToString, Join(value, ","))
        End Set
    End Property

    Public ReadOnly Property RedeTitulo(ByVal nrRede As Integer) As String
        Get
            Return Rede(nrRede)(0)
        End Get
    End Property

    Public ReadOnly Property RedeAtivo(ByVal nrRede As Integer) As Boolean
        Get
            Dim Ln As String() = Rede(nrRede)
            If Ln.Length <> 4 Then
                Return False
            End If
            Return Ln(1) = "ATIVO"
        End Get
    End Property

    Public ReadOnly Property RedeDirPath(ByVal nrRede As Integer) As String
        Get
            Dim Ln As String() = Rede(nrRede)
            If Ln.Length <> 4 Then
                Return ""
            End If
            Return Ln(2)
        End Get
    End Property

    Public ReadOnly Property RedeFnPath(ByVal nrRede As Integer) As String
        Get
            Dim Ln As String() = Rede(nrRede)
            If Ln.Length <> 4 Then
                Return ""
            End If
            Return Ln(3)
        End Get
    End Property

    Public Function FindRede(ByVal titulo As String) As Integer
        For nrRede As Integer = 1 To 99
            Dim Ln As String() = Rede(nrRede)
            If Ln.Length <> 4 Then
                Continue For
            End If
            If Ln(0) = titulo Then
                Return nrRede
            End If
        Next
        Return 0
    End Function

    Private Sub Save(ByVal key As String, ByVal value As String)
        MySett.Values(key) = value
        comum.StringToFile(FileName, MySett.Text)
    End Sub

    Private Sub Save(ByVal key As String, ByVal value As Single)
        Save(key, value.ToString)
    End Sub

    Private Sub Save(ByVal key As String, ByVal value As Integer)
        Save(key, value.ToString)
    End Sub

    Private Function Read(ByVal key As String, ByVal defaultValue As String) As String
        Return MySett.Values(key, defaultValue)
    End Function

    Private Function Read(ByVal key As String, ByVal defaultValue As Single) As Single
        Try
            Return Read(key, defaultValue.ToString)
        Catch
            Return defaultValue
        End Try
    End Function

    Private Function Read(ByVal key As String, ByVal defaultValue As Integer) As Integer
        Try
            Return Read(key, defaultValue.ToString)
        Catch
            Return defaultValue
        End Try
    End Function

End Class
