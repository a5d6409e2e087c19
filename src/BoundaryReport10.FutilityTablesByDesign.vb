' Turns the design code of the first look into one or two calls of BuildSpendingRows, each with a
' section number. Design codes 1, 2, 4, 5, 7 and 8 give one call with section 0. Codes 3, 6 and 9
' give section 1 and, when sideMode is 0, a second call with section 2. Every argument is passed
' ByRef, so any state the first call leaves in rowIndex, columnIndex, values or rulers is what the
' second call starts from. A design code outside 1 to 9 adds nothing.
Partial Module BoundaryReport10


    ''' <summary>
    ''' Hands the caller's formats, buffers and counters to BuildSpendingRows as they are and picks
    ''' only the section number. looks must hold at least one element, since looks(0) is read before
    ''' anything else.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef reportIndex As Integer, ByRef rowIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef columnIndex As Integer, ByRef sideMode As Integer, ByRef value As Double, ByRef spentFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        ' Passed ByRef, so after a call it holds whatever BuildSpendingRows left there, which is
        ' why each branch sets it again before its next call.
        Dim section As Integer
        ' Only the first look's design is consulted, so the designs of later looks never change
        ' which sections are built.
        Select Case looks(0).GSDesign
            Case 1
                section = 0
                Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
            Case 2
                section = 0
                Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
            Case 3
                ' With code 3, a sideMode of 0 builds section 1 and then section 2, in that order;
                ' any other sideMode, for example 1, builds section 1 alone.
                If sideMode = 0 Then
                    section = 1
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                    ' Assigned outright rather than incremented, because the previous call may
                    ' have changed section through its ByRef parameter.
                    section = 2
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                Else
                    section = 1
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                End If
            Case 4
                section = 0
                Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
            Case 5
                section = 0
                Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
            Case 6
                ' Code 6 keeps the same rule as code 3: two calls only when sideMode is 0.
                If sideMode = 0 Then
                    section = 1
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                    section = 2
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                Else
                    section = 1
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                End If
            Case 7
                section = 0
                Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
            Case 8
                section = 0
                Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
            Case 9
                ' Code 9 is the last two-section design; for example, code 9 with sideMode 2
                ' yields a single section 1 call.
                If sideMode = 0 Then
                    section = 1
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                    section = 2
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                Else
                    ' Here section is 1 whatever sideMode holds, so only the sideMode 0 branch
                    ' ever requests section 2.
                    section = 1
                    Call BuildSpendingRows(section, reportIndex, rowIndex, looks, columnIndex, sideMode, value, spentFormat, boundFormat, infoFormat, nominalFormat, pctFormat, values, rulers, header)
                End If

        End Select


    End Sub


End Module
