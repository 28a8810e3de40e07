''' <summary>
''' Builds a text/value table with one row per entry in Values, taking the display text from Texts
''' at the same index, or the value itself when Texts is Nothing or shorter.
''' </summary>
Public Module ConvDataTable
    Function Get_DataTable_For_ComboBox(Values() As String, Texts() As String) As DSDetail.TextValueDataTable
        Dim dt As New DSDetail.TextValueDataTable

        For i As Integer = 0 To Values.Length - 1
            Dim T As String
            If Texts IsNot Nothing AndAlso i < Texts.Length Then
                T = Texts(i)
            Else
                T = Values(i)
            End If
            dt.AddTextValueRow(Values(i), T)
        Next
        Return dt
    End Function
End Module
