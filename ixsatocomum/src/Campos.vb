' Wraps one parsed XML document and answers XPath queries against it as text. Both constructors
' turn off the external resolver. The second constructor also reads without namespace processing
' and builds a namespace manager, which the query methods pass along whenever it exists. Value,
' Values and ValueIndex share the same lookup, evaluated from the document's first child, and
' differ only in how they reduce the matching nodes to strings. clear drops the document, so no
' query may follow it.
Imports System.Xml
Imports System.Web
Imports System.IO

Public Class Campos
    Public s_xmldoc As New XmlDocument
    Public s_Namespace As String = ""
    Private s_NameSpaceManager As XmlNamespaceManager = Nothing

Public Sub New(ByVal xml_bin As String)
    s_xmldoc.XmlResolver = Nothing
    s_xmldoc.LoadXml(xml_bin)
End Sub

Public Sub New(ByVal xml_bin As String, ByVal Name_space As String)
    ' XPath leaves unprefixed names outside every namespace, so the text is read without
    ' namespace processing and unprefixed paths find the elements of Name_space.
    s_xmldoc.XmlResolver = Nothing
    s_xmldoc.Load(New XmlTextReader(New StringReader(xml_bin)) With {.Namespaces = False, .XmlResolver = Nothing})
    s_Namespace = Name_space
    s_NameSpaceManager = New XmlNamespaceManager(s_xmldoc.NameTable)
    ' The namespace is also registered under the empty prefix, and the manager is passed to
    ' every query once this constructor runs.
    s_NameSpaceManager.AddNamespace(String.Empty, Name_space)
End Sub

Public Sub clear()
    s_xmldoc = Nothing
    s_NameSpaceManager = Nothing
End Sub

''' <summary>
''' Returns text only for a unique match: zero or two matching nodes both give an empty string, so
''' callers cannot tell absence from ambiguity.
''' </summary>
Public Function Value(ByVal path As String) As String
    Dim tNos As XmlNodeList

    If s_NameSpaceManager Is Nothing Then
        tNos = s_xmldoc.FirstChild.SelectNodes(path)
    Else
        tNos = s_xmldoc.FirstChild.SelectNodes(path, s_NameSpaceManager)
    End If

    If tNos.Count <> 1 Then
        Return ""
    Else
        If tNos(0).InnerText Is Nothing Then
            Return tNos(0).Value
        Else
            Return tNos(0).InnerText
        End If
    End If
End Function

Public Function Values(ByVal path As String) As String()
    Dim tNos As XmlNodeList

    If s_NameSpaceManager Is Nothing Then
        tNos = s_xmldoc.FirstChild.SelectNodes(path)
    Else
        tNos = s_xmldoc.FirstChild.SelectNodes(path, s_NameSpaceManager)
    End If

    ' No match yields Nothing rather than an empty array, so callers must test for Nothing before
    ' reading Length.
    If tNos.Count <= 0 Then
        Return Nothing
    Else
        Dim arr(tNos.Count - 1) As String

        For i As Integer = 0 To tNos.Count - 1
            If tNos(i).InnerText Is Nothing Then
                arr(i) = tNos(i).Value
            Else
                arr(i) = tNos(i).InnerText
            End If
        Next
        Return arr
    End If
End Function

Public Function ValueIndex(ByVal path As String, ByVal Index As Integer) As String
    Dim tNos As XmlNodeList

    If s_NameSpaceManager Is Nothing Then
        tNos = s_xmldoc.FirstChild.SelectNodes(path)
    Else
        tNos = s_xmldoc.FirstChild.SelectNodes(path, s_NameSpaceManager)
    End If

    If Index > tNos.Count OrElse Index < 0 Then
        Return ""
    Else
        ' When Index equals Count the node list's indexer returns Nothing, which this check turns
        ' into an empty string.
        If tNos(Index) IsNot Nothing Then
            If tNos(Index).InnerText Is Nothing Then
                Return tNos(Index).Value
            Else
                Return tNos(Index).InnerText
            End If
        Else
            Return ""
        End If
    End If
End Function
End Class
