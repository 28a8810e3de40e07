' Keeps the application's settings as key/value text, loaded once from LanvoBex.ini in the current
' directory into a comum.TStrings buffer. Each typed property reads through one of the Read
' overloads, which return a default when the key is absent or its text cannot be converted. Each
' setter writes through Save, which updates the buffer and then rewrites the whole file. The file
' is only read in the constructor, so later edits made to it by other processes are not seen by
' this instance.
Option Explicit On
Option Strict On

Imports tefgp
Imports System.IO

Public Class C_Configuracoes

    Private Const FileName As String = "LanvoBex.ini"
    ''' <summary>
    ''' In-memory copy of the file's text; every Read and Save goes through it.
    ''' </summary>
    Private MySett As comum.TStrings

    Public Sub New()
        MySett = New comum.TStrings
        ' When the file cannot be loaded, the buffer is seeded with a [Configuracoes] section line
        ' before any key is saved.
        If Not comum.FileToString(FileName, MySett.Text, ".", False, False, False) Then
            MySett.AddLine("[Configuracoes]")
        End If
    End Sub


#Region " Properties "

    Public Property TamanhoFonte() As Inicia.TamanhosFontes
        Get
            ' Enum.Parse throws on a stored name that is not a member, so a corrupted or
            ' hand-edited value falls back to Normal instead of failing.
            Try
                Return CType(System.Enum.Parse(GetType(Inicia.TamanhosFontes), Read("TamanhoFonte", "Normal")), Inicia.TamanhosFontes)
            Catch ex As Exception
                Return Inicia.TamanhosFontes.Normal
            End Try
        End Get
        Set(ByVal Value As LanvoBex.Inicia.TamanhosFontes)
            Save("TamanhoFonte", Value.ToString())
        End Set
    End Property

    Public Property TipoComunicacao() As Inicia.TiposComunicacao
        Get
            Try
                ' An unknown stored name falls back to NaoConfigurado, the same value returned
                ' when the key is absent.
                Return CType(System.Enum.Parse(GetType(Inicia.TiposComunicacao), Read("TipoComunicacao", "NaoConfigurado")), Inicia.TiposComunicacao)
            Catch ex As Exception
                Return Inicia.TiposComunicacao.NaoConfigurado
            End Try
        End Get
        Set(ByVal Value As LanvoBex.Inicia.TiposComunicacao)
            Save("TipoComunicacao", Value.ToString())
        End Set
    End Property

    Public Property EndTCP() As String
        Get
            Return Read("EndTCP", "192.168.0.1")
        End Get
        Set(ByVal Value As String)
            Save("EndTCP", Value)
        End Set
    End Property

    Public Property NomeEstabelecimento() As String
        Get
            Return Read("NomeEstabelecimento", "")
        End Get
        Set(ByVal Value As String)
            Save("NomeEstabelecimento", Value)
        End Set
    End Property

    Public Property CGCEstabelecimento() As String
        Get
            Return Read("CGCEstabelecimento", "")
        End Get
        Set(ByVal Value As String)
            Save("CGCEstabelecimento", Value)
        End Set
    End Property

    Public Property CodigoNaRede() As Integer
        Get
            Return Read("CodigoNaRede", 0)
        End Get
        Set(ByVal Value As Integer)
            Save("CodigoNaRede", Value)
        End Set
    End Property

    Public Property LabelOpcao1() As String
        Get
            Return Read("LabelOpcao1", "")
        End Get
        Set(ByVal Value As String)
            Save("LabelOpcao1", Value)
        End Set
    End Property

    Public Property CodigoOpcao1() As Integer
        Get
            Return Read("CodigoOpcao1", 0)
        End Get
        Set(ByVal Value As Integer)
            Save("CodigoOpcao1", Value)
        End Set
    End Property

    Public Property VersaoCriptografiaPinPad() As Integer
        Get
            Return Read("VersaoCriptografiaPinPad", 1)
        End Get
        Set(ByVal Value As Integer)
            Save("VersaoCriptografiaPinPad", Value)
        End Set
    End Property
#End Region


#Region " Métodos Save/Read "

    Private Sub Save(ByVal key As String, ByVal value As String)
        MySett.Values(key, "") = value
        ' FileMode.Create truncates the file, so each property set rewrites the whole buffer;
        ' setting several properties writes the file several times.
        comum.StringToFile(FileName, MySett.Text, ".", FileMode.Create)
    End Sub

    Private Sub Save(ByVal key As String, ByVal value As Single)
        Save(key, value.ToString())
    End Sub

    Private Sub Save(ByVal key As String, ByVal value As Integer)
        Save(key, value.ToString())
    End Sub

    Private Function Read(ByVal key As String, ByVal defaultValue As String) As String
        Return MySett.Values(key, defaultValue)
    End Function

    Private Function Read(ByVal key As String, ByVal defaultValue As Single) As Single
        Try
            ' Text that CSng cannot convert throws, and the caller's default is returned.
            Return CSng(Read(key, defaultValue.ToString()))
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    Private Function Read(ByVal key As String, ByVal defaultValue As Integer) As Integer
        Try
            ' CInt rounds half to even, so a stored "2.5" reads as 2; non-numeric text throws and
            ' the default is returned.
            Return CInt(Read(key, defaultValue.ToString()))
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

#End Region

End Class
