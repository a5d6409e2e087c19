Imports Pass2023

Partial Module LayoutBuilder2

    ' Slot bases of the four boxes of a variable row on screen 383: row r fills base + r. The
    ' column lists of that screen (listC, listD, listA, listB) name the same slots.
    Private ReadOnly VariableRowSlots() As Integer = {50, 80, 110, 140}

    ''' <summary>
    ''' Child lists of the row-count list of screen 383: choice k hides the boxes of rows k + 1 to
    ''' 20, written as negative slot numbers like the screen's column lists.
    ''' </summary>
    Private Function ComposeSecondValue() As String
        Const rows As Integer = 20
        Dim sections(rows - 1) As String
        For shown As Integer = 1 To rows
            Dim hidden As New List(Of String)
            For row As Integer = shown + 1 To rows
                For Each slot As Integer In VariableRowSlots
                    hidden.Add(CStr(-(slot + row)))
                Next
            Next
            sections(shown - 1) = String.Join(StringTable.GetResourceString(71756), hidden)
        Next
        Return String.Join(StringTable.GetResourceString(39637), sections)
    End Function

    ''' <summary>
    ''' One row of screen 383: four value boxes side by side, one per column, stored at the row's
    ''' slot in each column. Their captions are not in the layout and come out blank.
    ''' </summary>
    Private Sub FillVariableRow(ByVal row As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        panel.SaveCursor()
        For column As Integer = 0 To VariableRowSlots.Length - 1
            If column > 0 Then panel.RestoreCursor()
            panel.SetWidth(75 + 150 * column)
            items(VariableRowSlots(column) + row) = panel.BuildControl(Enums._ButtonType.ComboBox2, "", "")
        Next
    End Sub

End Module
