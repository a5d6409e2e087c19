Partial Module DialogLayouts2

    ''' <summary>
    ''' Child lists of the row-count list on the first report panel (FillTextTable): choice k
    ''' hides the table rows after row k, each row being its label (351-370) and its combo boxes in
    ''' the three columns (391-410, 371-390, 411-430).
    ''' </summary>
    Private Function GetListChoices() As String
        Return RowChoices(350, 390, 370, 410)
    End Function

    ''' <summary>The same for the second report panel (FillStrings: 441-460, 481-500, 461-480, 501-520).</summary>
    Private Function GetListChoices2() As String
        Return RowChoices(440, 480, 460, 500)
    End Function

    ''' <summary>GetListChoices and GetListChoices2 under the names the stage and screen layouts use.</summary>
    Public Function GetUpperListText() As String
        Return GetListChoices()
    End Function
    Public Function GetTableNames() As String
        Return GetListChoices()
    End Function
    Public Function GetLowerListText() As String
        Return GetListChoices2()
    End Function
    Public Function GetTableNames2() As String
        Return GetListChoices2()
    End Function

    Private Function RowChoices(ByVal labels As Integer, ByVal first As Integer, ByVal middle As Integer, ByVal last As Integer) As String
        Const rows As Integer = 20
        Dim sections(rows - 1) As String
        For shown As Integer = 1 To rows
            Dim hidden As New List(Of String)
            For row As Integer = shown + 1 To rows
                hidden.AddRange({CStr(labels + row), CStr(first + row), CStr(middle + row), CStr(last + row)})
            Next
            sections(shown - 1) = String.Join(StringTable.GetResourceString(71756), hidden)
        Next
        Return String.Join(StringTable.GetResourceString(39637), sections)
    End Function

End Module
