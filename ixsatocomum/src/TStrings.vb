' Keeps an ordered list of text lines and, beside it, a Hashtable of the key=value pairs those
' lines contain. Changes to the lines go through AddLine, the Strings setter, Delete or Clear.
' These keep items in step by adding the key parsed from a new line and removing the key of a
' replaced or deleted line. Values reads from items but writes by rewriting or appending a line.
' Text, CommaText and the XML loader feed lines in bulk, and TStringsPhase parses separated
' key=value pairs on top of the same list.
Imports System.Xml
Imports System.Web
Imports System.IO

Public Class TStrings
    ''' <summary>
    ''' When set, lines starting with ";", "/" or "'" still stay in the list but contribute no key.
    ''' </summary>
    Private _RetirarComentarios As Boolean = False
    ''' <summary>
    ''' Decides whether keys are stored and looked up as given or lowercased; change it before
    ''' loading lines, since keys already in items keep the case they were stored with.
    ''' </summary>
    Private _DiferenciaCase As Boolean = True
    Private _Delimitador As Char = ","

    Public items As New Hashtable()
    Protected s_Lines() As String = Nothing

    Default Property Strings(ByVal Index As Integer) As String
        Get
            If s_Lines Is Nothing OrElse Index >= s_Lines.Length Then Return ""
            Return s_Lines(Index)
        End Get
        Set(ByVal Value As String)
            If s_Lines Is Nothing OrElse Index >= s_Lines.Length Then Exit Property
            If Value.StartsWith(vbLf) Then Value = Value.Remove(0, 1)
            ' The key of the line being overwritten leaves items with it.
            Dim Name As String = Names(Index)
            If Name <> "" Then Delete_Key(Name)
            ' The stored line has carriage returns turned into the delimiter, while the key update
            ' below parses the unchanged Value. For example, overwriting "a=1" with "b=2" removes
            ' key "a" and adds "b" with value "2".
            s_Lines(Index) = Value.Replace(Chr(13), _Delimitador)
            UpdateKeys(Value)
        End Set
    End Property
    Property Delimitador() As Char
        Get
            Return _Delimitador
        End Get
        Set(ByVal Value As Char)
            _Delimitador = Value
        End Set
    End Property

    ReadOnly Property IndexOfName(ByVal Key As String) As Integer
        Get
            ' Matching is by the exact prefix Key & "=" on the first such line, regardless of
            ' DiferenciaCase: "a" finds "a=1" but not "ab=1" or "A=1".
            If s_Lines Is Nothing OrElse Key Is Nothing Then Return -1
            Dim pos As Integer
            Dim lowKey As String = Key & "="
            For pos = 0 To s_Lines.Length - 1
                If s_Lines(pos).StartsWith(lowKey) Then Return pos
            Next
            Return -1
        End Get
    End Property

    ReadOnly Property Names(ByVal Index As Integer) As String
        Get
            Dim lin As String = Strings(Index)
            Dim pos As Integer = lin.IndexOf("="c)
            ' Keys need at least one character before "="; the same rule in UpdateKeys means
            ' "=1" never enters items.
            If pos > 0 AndAlso (Not _RetirarComentarios Or Not EhComentario(lin)) Then
                Return lin.Substring(0, pos)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Sub AddLine(ByVal Value As String)
        If Value Is Nothing Then Exit Sub
        If Value.StartsWith(vbLf) Then Value = Value.Remove(0, 1)
        ' Text is split on carriage returns and each piece is added by recursion, where the
        ' leading line-feed strip removes the other half of a CRLF: "a=1" & vbCrLf & "b=2" becomes
        ' the two lines "a=1" and "b=2".
        Dim larr() As String = Value.Split(Chr(13))
        If larr.Length > 1 Then
            For Each linha As String In larr
                AddLine(linha)
            Next
            Exit Sub
        End If

        If s_Lines Is Nothing Then
            ReDim Preserve s_Lines(0)
        Else
            ReDim Preserve s_Lines(s_Lines.Length)
        End If
        s_Lines(s_Lines.Length - 1) = Value
        UpdateKeys(Value)
    End Sub

    ReadOnly Property SelectItens(ByVal key As String) As String
        Get
            Dim hashEnum As IDictionaryEnumerator
            Dim ret As String = ""
            Dim Separador As String = "!"
            hashEnum = items.GetEnumerator()

            Do While hashEnum.MoveNext()
                Dim keyName As String = CStr(hashEnum.Key)
                ' Prefix match ignoring case, with results joined by "!" in Hashtable enumeration
                ' order; "db" over keys dbHost and DBPort returns both pairs, in no fixed order.
                If Mid(keyName, 1, key.Length).ToLower = key.ToLower Then
                    If ret = "" Then
                        ret = keyName & "=" & CStr(hashEnum.Value)
                    Else
                        ret = ret & Separador & keyName & "=" & CStr(hashEnum.Value)
                    End If
                End If
            Loop
            Return ret
        End Get
    End Property


    Private Sub UpdateKeys(ByVal Linha As String)
        Dim pos As Integer = Linha.IndexOf("="c)
        If pos > 0 Then
            If Not _RetirarComentarios OrElse Not EhComentario(Linha) Then
                ' Only the first "=" splits: "a=b=c" gives key "a" and value "b=c"; a line with no
                ' "=", or one starting with "=", adds nothing.
                Dim key As String = Linha.Substring(0, pos)
                Dim Value As String = Linha.Substring(pos + 1, Linha.Length - (pos + 1))
                _ValuesKey(key) = Value
            End If
        End If
    End Sub

    Private Property _ValuesKey(ByVal key As String, Optional ByVal DefaultValue As String = "") As String
        Get
            If _DiferenciaCase Then
                If items.Item(key) Is Nothing Then
                    Return DefaultValue
                Else
                    Return items.Item(key).ToString
                End If
            Else
                If items.Item(key.ToLower) Is Nothing Then
                    Return DefaultValue
                Else
                    Return items.Item(key.ToLower).ToString
                End If
            End If
        End Get
        Set(ByVal Value As String)
            key = key.Replace("="c, ":"c)
            Value = Value.Replace(Chr(13), Chr(9))
            If _DiferenciaCase Then
                ' Assigning through Item replaces an existing entry, so a later line with the same
                ' key overrides the earlier one's value.
                items.Item(key) = Value
            Else
                items.Item(key.ToLower) = Value
            End If
        End Set
    End Property

    Property Values(ByVal key As String, Optional ByVal DefaultValue As String = "") As String

        Get
            Return _ValuesKey(key, DefaultValue)
        End Get
        Set(ByVal Value As String)
            ' Writing goes through the lines rather than items: the first line beginning with key=
            ' is rewritten, otherwise a line is appended, and either path updates items.
            Dim lin As String = key & "=" & Value
            Dim Idx As Integer = IndexOfName(key)
            If Idx >= 0 Then
                Strings(Idx) = lin
            Else
                AddLine(lin)
            End If
        End Set
    End Property

    ReadOnly Property Keys(ByVal valor As String, Optional ByVal DefaultValue As String = "") As String
        Get
            Dim hashEnum As IDictionaryEnumerator
            hashEnum = items.GetEnumerator()

            Do While hashEnum.MoveNext()
                ' Returns the first key whose value matches exactly, in Hashtable order, so when
                ' values repeat, which key comes back is not fixed.
                If hashEnum.Value.ToString = valor Then
                    Return hashEnum.Key.ToString
                End If
            Loop
            Return DefaultValue
        End Get
    End Property
    ReadOnly Property Keys(ByVal Index As Integer, Optional ByVal DefaultValue As String = "") As String
        Get
            Dim hashEnum As IDictionaryEnumerator
            hashEnum = items.GetEnumerator()

            Do While hashEnum.MoveNext()
                If Index = 0 Then
                    Return hashEnum.Key.ToString
                Else
                    Index -= 1
                End If
            Loop
            Return DefaultValue
        End Get
    End Property

    Sub Clear()
        items.Clear()
        s_Lines = Nothing
    End Sub

    Private Sub Delete_Key(ByVal key As String)
        If _DiferenciaCase Then
            items.Remove(key)
        Else
            items.Remove(key.ToLower)
        End If
    End Sub

    Sub Delete(ByVal Index As Integer)
        If s_Lines Is Nothing OrElse Index >= s_Lines.Length Then Exit Sub
        Dim posLinha As Integer
        Dim Name As String = Names(Index)
        ' The key is removed before the lines shift, while Names(Index) still reads the line being
        ' deleted.
        If Name <> "" Then Delete_Key(Name)

        For posLinha = Index To s_Lines.Length - 2
            s_Lines(posLinha) = s_Lines(posLinha + 1)
        Next
        ' Deleting the only line resets the list to Nothing, the same empty state Clear leaves.
        If s_Lines.Length = 1 Then
            s_Lines = Nothing
        Else
            ReDim Preserve s_Lines(s_Lines.Length - 2)
        End If
    End Sub

    Public Function SaveToFile(ByVal FileName As String, Optional ByVal UseCache As Boolean = False) As Boolean
        Return files.StringToFile(FileName, Text, ".", UseCache, FileMode.Create)
    End Function

    Public Function LoadFromFile(ByVal FileName As String, Optional ByVal UseCache As Boolean = False) As Boolean
        Return files.FileToString(FileName, Text, ".", UseCache)
    End Function

    Property Text() As String
        Get
            If s_Lines Is Nothing Then Return ""
            Return Join(s_Lines, vbCrLf)
        End Get
        Set(ByVal Value As String)
            Clear()
            AddLine(Value)
        End Set
    End Property

    Property CommaText() As String
        Get
            If s_Lines Is Nothing Then Return ""
            ' A single empty line is written as two quote characters rather than as nothing.
            If s_Lines.Length = 1 AndAlso s_Lines(0) = "" Then Return """"""

            Dim resp As String = ""
            Dim lin As String
            For Each lin In s_Lines
                ' Lines with a quote, a space or the delimiter are quoted; the rest are joined
                ' with the delimiter as they are.
                If lin.IndexOf(""""c) >= 0 Or lin.IndexOf(" "c) >= 0 Or lin.IndexOf(_Delimitador) >= 0 Then
                    lin = conversao.StrToAspas(lin)
                End If
                If resp = "" Then
                    resp &= lin
                Else
                    resp &= _Delimitador & lin
                End If
            Next
            Return resp
        End Get
        Set(ByVal Value As String)
            Clear()
            Dim separador As String = vbCrLf
            Dim arrLin() As String = Split(Value, separador)
            For Each Value In arrLin
                ' Each CRLF-separated line is consumed piece by piece. The loop ends only once the
                ' extraction calls have shortened Value to nothing, and a delimiter left after a
                ' quoted piece is dropped here.
                While Value <> ""
                    If Value.StartsWith("""") Then
                        AddLine(str.ExtractQuotedStr(Value, """"c))
                        If Value.StartsWith(_Delimitador) Then Value = Value.Remove(0, 1)
                    Else
                        AddLine(str.ExtractDelimitedStr(Value, _Delimitador, True))
                    End If
                End While
            Next
        End Set
    End Property

    Private Function LoadXML_Nodes(ByVal preFixo As String, ByRef node As XmlNode, ByVal Atualiza_PreFixo As Boolean) As Boolean
        Dim i As Integer
        If node Is Nothing Then Return False
        If Atualiza_PreFixo Then
            ' The node's own name enters the prefix only when asked, while children always add
            ' theirs. With root <cfg><db host="x"/></cfg>, the loader gives "db/host=x" by default
            ' and "cfg/db/host=x" with Prefixo_Root.
            preFixo = preFixo & node.Name & "/"
        End If

        ' Text and comment nodes have no attribute collection.
        If node.Attributes IsNot Nothing Then
            For i = 0 To node.Attributes.Count - 1
                AddLine(preFixo & node.Attributes(i).Name & "=" & node.Attributes(i).Value)
            Next
        End If

        For i = 0 To node.ChildNodes.Count - 1
            LoadXML_Nodes(preFixo, node.ChildNodes(i), True)
        Next

        ' The result only tells whether this node has children; results from the recursive calls
        ' are ignored.
        Return node.ChildNodes.Count > 0
    End Function

    Public Function LoadXMLAttributes(ByVal XML_BIN As String, Optional ByVal Prefixo_Root As Boolean = False) As Boolean
        ' Missing or empty input leaves through Exit Function and returns False, the default
        ' Boolean, as does XML that fails to parse.
        If XML_BIN Is Nothing OrElse XML_BIN = "" Then Exit Function
        Dim xmldoc As New XmlDocument
        xmldoc.XmlResolver = Nothing
        Try
            xmldoc.LoadXml(XML_BIN)
        Catch
            Return False
        End Try
        ' Starts from the document's last child, the node after any declaration or leading
        ' comment.
        Return LoadXML_Nodes("", xmldoc.LastChild, Prefixo_Root)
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
        Set(ByVal Value As Boolean)
            _RetirarComentarios = Value
        End Set
    End Property

    Public Property DiferenciaCase() As Boolean
        Get
            Return _DiferenciaCase
        End Get
        Set(ByVal Value As Boolean)
            _DiferenciaCase = Value
        End Set
    End Property

End Class

Public Class TStringsPhase
    Inherits TStrings

    Function LoadPhases(ByVal scr As String, ByVal DelPhase As String) As Boolean
        ' The raw input is first loaded as lines, so each parsed pair then rewrites the first line
        ' starting with its key or is appended.
        Me.Text = scr
        DelPhase = DelPhase.Trim
        Dim chave As String
        Dim valor As String
        While scr <> ""
            While scr.StartsWith(" ")
                scr = scr.Remove(0, 1)
            End While
            chave = str.ExtractDelimitedStr(scr, "="c, True).Trim
            While scr.StartsWith(" ")
                scr = scr.Remove(0, 1)
            End While
            ' A key with nothing after it fails the whole parse; pairs stored before that point
            ' stay.
            If scr = "" Then Return False
            If scr.StartsWith("""") Then
                valor = str.ExtractQuotedStr(scr, """"c)
            ElseIf scr.StartsWith("'") Then
                valor = str.ExtractQuotedStr(scr, "'"c)
            Else
                valor = str.ExtractDelimitedStr(scr, " "c, True)
            End If
            Values(chave) = valor
            While scr.StartsWith(" ")
                scr = scr.Remove(0, 1)
            End While
            ' After each value only the trimmed separator may follow; anything else makes the
            ' parse return False.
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
