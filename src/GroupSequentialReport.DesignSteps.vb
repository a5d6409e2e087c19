' Picks, from the design code of the first look, which row sets WriteSpendingRows writes and how
' many times it is called. Every call forwards the same ByRef variables, so the caller holds the
' row count, formats, value buffer, rulers and report object, and these carry over from one call
' to the next. Designs 1, 2, 4, 5, 7 and 8 get one call with bound kind 0. Designs 3, 6 and 9 get
' bound kind 1, then a second call with kind 2 when tableMode is 0.
Partial Module GroupSequentialReport

    ''' <summary>
    ''' Every parameter is ByRef so that WriteSpendingRows can update it in place; this method
    ''' changes none of them itself. looks must have an element at index 0, because only
    ''' looks(0).GSDesign picks the branch, whatever lookIndex holds.
    ''' </summary>
    Private Sub RunDesignSteps(ByRef lookIndex As Integer,
                                                ByRef lookCount As Integer,
                                                ByRef looks() As DesignModel.LookType,
                                                ByRef rowCount As Integer,
                                                ByRef tableMode As Integer,
                                                ByRef headingValue As Double,
                                                ByRef valueFormat As String,
                                                ByRef extraFormat As String,
                                                ByRef infoFormat As String,
                                                ByRef nominalFormat As String,
                                                ByRef percentFormat As String,
                                                ByRef rowValues() As Object,
                                                ByRef rulers() As PanelObjects.RulerType,
                                                ByRef report As PanelObjects.HeType)
        ' Set before each call to tell WriteSpendingRows which row set to write: 0 for the
        ' single-call designs, and 1 then 2 for the two steps of designs 3, 6 and 9.
        Dim boundKind As Integer
        ' A GSDesign value outside 1 to 9 matches no case, so nothing is written and every ByRef
        ' variable comes back unchanged.
        Select Case looks(0).GSDesign
            ' Cases 1 and 2 make the same single call. For example, design 2 gives one call with
            ' boundKind 0, and tableMode is passed through untouched.
            Case 1
                boundKind = 0
                WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                boundKind = 0
                WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' When tableMode is 0, these designs get two row sets, step 1 and then step 2. Any
                ' other tableMode value gets step 1 only.
                If tableMode = 0 Then
                    boundKind = 1
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundKind = 2
                    ' This call must come after step 1. Both calls share the same ByRef variables,
                    ' so this one starts from whatever values the step 1 call left, such as
                    ' rowCount.
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundKind = 1
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            ' Case 4 repeats the single call of cases 1 and 2. For these designs tableMode does
            ' not change the number of calls.
            Case 4
                boundKind = 0
                WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                boundKind = 0
                WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            ' Case 6 follows the same two-step rule as case 3. For example, tableMode 0 gives
            ' calls with boundKind 1 and then 2, while tableMode 1 gives a single call with
            ' boundKind 1.
            Case 6
                If tableMode = 0 Then
                    boundKind = 1
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundKind = 2
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundKind = 1
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If

            ' Cases 7 and 8 make a single call, like cases 1, 2, 4 and 5.
            Case 7
                boundKind = 0
                WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                boundKind = 0
                WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            ' Case 9 is the last of the two-step designs. If step 1 leaves rowCount at 5, step 2
            ' receives 5 and not the value the caller first passed.
            Case 9
                If tableMode = 0 Then
                    boundKind = 1
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundKind = 2
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' When tableMode is not 0, only step 1 runs here, so the kind 2 rows never
                    ' reach the report for this design.
                    boundKind = 1
                    WriteSpendingRows(boundKind, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, valueFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub
End Module
