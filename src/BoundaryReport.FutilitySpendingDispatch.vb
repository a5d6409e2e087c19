' Picks which sections of the spending table to fill from the GSDesign value of the first element
' of looks, and passes every argument on to FillSpendingTable. Designs 1, 2, 4, 5, 7 and 8 fill
' section 0 once. Designs 3, 6 and 9 fill section 1, then also section 2 when heMode is 0. All
' parameters are ByRef, so changes FillSpendingTable makes carry into the next call and back to
' the caller. Any other GSDesign value matches no Case and fills nothing.
Partial Module BoundaryReport
    ''' <summary>
    ''' Only looks(0) is read here, so looks must hold at least one element. An empty array throws
    ''' when the Select reads it, before any section is filled.
    ''' </summary>
    Private Sub ApplyDesignLayout(ByRef rowIndex As Integer, ByRef columnIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef itemCount As Integer, ByRef heMode As Integer, ByRef numericValue As Double, ByRef firstText As String, ByRef secondText As String, ByRef thirdText As String, ByRef fourthText As String, ByRef fifthText As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heSetting As PanelObjects.HeType)
        Dim section As Integer
        ' Only the section number and the count of calls depend on GSDesign. For example, design 4
        ' gives one call with section 0, while design 6 with heMode 0 gives section 1 and then
        ' section 2.
        Select Case looks(0).GSDesign
            Case 1
                section = 0
                FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
            Case 2
                section = 0
                FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
            Case 3
                ' heMode 0 is the only value that adds the second section. Any other heMode,
                ' including negatives, takes the Else branch and fills section 1 alone.
                If heMode = 0 Then
                    section = 1
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                    ' This call comes after section 1 and receives whatever rowIndex, columnIndex
                    ' and other ByRef values the first call left. Swapping the two calls would
                    ' change where each section starts.
                    section = 2
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                Else
                    section = 1
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                End If
            Case 4
                section = 0
                FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
            Case 5
                section = 0
                FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
            Case 6
                ' Same rule as design 3: section 1, then section 2 only when heMode is 0.
                If heMode = 0 Then
                    section = 1
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                    section = 2
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                Else
                    section = 1
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                End If
            Case 7
                section = 0
                FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
            Case 8
                section = 0
                FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
            Case 9
                ' Same rule as designs 3 and 6: section 2 follows section 1 only when heMode is 0.
                If heMode = 0 Then
                    section = 1
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                    section = 2
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                Else
                    section = 1
                    FillSpendingTable(section, rowIndex, columnIndex, looks, itemCount, heMode, numericValue, firstText, secondText, thirdText, fourthText, fifthText, values, rulers, heSetting)
                End If
        End Select
    End Sub
End Module
