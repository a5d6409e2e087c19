' Chooses which parts of the design sample report rows to write, based on the design code of the
' first look, and hands each part to WriteSpendingRows, which does the writing. Designs 1, 2, 4,
' 5, 7 and 8 get one call with part 0. Designs 3, 6 and 9 get part 1, and then part 2 only when
' errorCode is zero on entry. Every call receives the same shared arguments, so each call starts
' from whatever state the previous one left.
Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Writes the design sample report rows for the chosen design. Only the first entry of
    ''' looks picks the design, so an empty array throws before anything is written. All
    ''' arguments are ByRef, so WriteSpendingRows can move the row counters seen by the caller.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef probFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        'Design Sample Report accroding each row increament 
        Dim iPart As Integer
        ' Only codes 1 to 9 are matched and there is no Case Else, so any other GSDesign value
        ' writes no rows and leaves errorCode unchanged.
        Select Case looks(0).GSDesign
            Case 1
                iPart = 0
                WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            ' Cases 1, 2, 4, 5, 7 and 8 are identical: each writes its rows in a single call with
            ' part 0, so a change to one of them must be copied to the rest.
            Case 2
                iPart = 0
                WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case 3
                ' This test is made once, before part 1 is written, so a change to errorCode
                ' made while writing part 1 does not stop part 2.
                If errorCode = 0 Then
                    ' Part 1 and part 2 share every argument, so part 2 begins from whatever
                    ' lookIndex and rowCount the part 1 call left, not from the values this method
                    ' received.
                    iPart = 1
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    ' iPart is assigned again just before the second call, so part 2 is requested
                    ' even if the first call altered the variable it was given.
                    iPart = 2
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    ' With a nonzero errorCode on entry, such as 1, only the part 1 rows are
                    ' written and part 2 is skipped entirely.
                    iPart = 1
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If
            Case 4
                iPart = 0
                WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case 5
                iPart = 0
                WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case 6
                ' Design 6 follows the same two-part flow as design 3: part 1 is always written,
                ' and part 2 only if errorCode was zero before part 1.
                If errorCode = 0 Then
                    iPart = 1
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    iPart = 2
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    iPart = 1
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If
            Case 7
                iPart = 0
                WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case 8
                iPart = 0
                WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
            Case 9
                ' Design 9 repeats the design 3 and 6 pattern, and the three blocks are separate
                ' copies, so an edit to one two-part case does not reach the others.
                If errorCode = 0 Then
                    iPart = 1
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    iPart = 2
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    iPart = 1
                    WriteSpendingRows(iPart, lookIndex, lookCount, looks, rowCount, errorCode, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If
        End Select

    End Sub
End Module
