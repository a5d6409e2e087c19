' Writes a sequential-design results report into one document in three stages: a header block
' written once, then one table row per look taken from the results array, then a footer and page
' layout settings. correctionMode decides which values the header shows. looks(0).GSDesign picks
' both the column heading rows and how many result columns each data row carries. Every
' ArgumentBridge call appends to the same doc, so the order of calls is the order of content in
' the report. The header step may overwrite looks(0).AlternativeHypo, and the caller sees that
' change.
Partial Module SpendingReport
    ''' <summary>
    ''' Reads results rows 1 to lookCount and enrollments indices 1 to lookCount, so both arrays
    ''' must reach that bound. On return rowCount equals lookCount when lookCount is at least 1, and
    ''' 0 otherwise.
    ''' </summary>
    Private Sub WriteSequentialReport(ByRef correctionMode As Integer, ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef firstValue As Double, ByRef secondValue As Double, ByRef thirdValue As Double, ByRef fourthValue As Double, ByRef timeValue As Integer, ByRef sizeValue As Double, ByRef sizeFlag As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef detailMode As Integer, ByRef extraValue As Double, ByRef extraCount As Integer, ByRef extraRatio As Double, ByRef extraLimit As Double, ByRef text1 As String, ByRef text2 As String, ByRef text3 As String, ByRef text4 As String, ByRef results(,) As Object, ByRef enrollments() As Integer, ByRef rulers() As PanelObjects.RulerType, ByRef doc As PanelObjects.HeType)

        Dim deltaIndex As Integer, headerDone As Integer, countText As String, countTotal As Integer
        ' deltaIndex is never changed, so only the first Del entry of a look is ever reported.
        deltaIndex = 1
        headerDone = 0
        rowCount = 0
        For row As Integer = 1 To lookCount
            ' headerDone becomes 1 on the first pass and rowCount only grows, so the header is
            ' written once, just before row 1. With lookCount below 1 the loop body never runs and
            ' only the footer and settings are written.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                If correctionMode = 0 Then
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943951), 0, doc)
                Else
                    ' The title reads the Delta of the entry at lookIndex, while the rest of the
                    ' header reads looks(0).
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & CStr(looks(lookIndex).Del(deltaIndex).Delta), 0, doc)
                End If
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(timeValue, 0), 0, doc, 3)
                ArgumentBridge.AddFirstSubheading(RandomSource.BuildLabel(sizeValue, sizeFlag, StringTable.GetResourceString(102516)), 2, doc, 3)
                ' countTotal starts at the Visual Basic default of 0 for an Integer local, so this
                ' loop gives the plain sum of enrollments.
                For group As Integer = 1 To lookCount
                    countTotal = countTotal + enrollments(group)
                Next group
                ' The enrollment lines appear only when the sum is positive. For example,
                ' enrollments 10, 20 and 30 with lookCount 3 total 60, so the list is written; all
                ' zeros leave it out.
                If countTotal > 0 Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, doc, 3)
                    For groupIndex As Integer = 1 To lookCount
                        countText = countText & StringTable.GetResourceString(1890380) & groupIndex.ToString() & StringTable.GetResourceString(260274) & CStr(enrollments(groupIndex))
                        ' The separator is added only between entries, so three groups give two
                        ' separators and no trailing one.
                        If groupIndex < lookCount Then countText = countText & StringTable.GetResourceString(74466)
                    Next groupIndex
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0, countText, 0, doc, 3)
                End If
                DesignModel.PrepareLook(looks(0), doc)
                DesignModel.WriteLookDetails(detailMode, looks(0), doc)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, doc, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0, StringTable.GetResourceString(1944362), 0, doc, 3)
                ' With correctionMode 0 both value lines show M2 and the delta line shows fixed
                ' text. Any other mode shows M1, M2 and the numeric Delta.
                If correctionMode = 0 Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, looks(0).Del(deltaIndex).M2, 0, doc, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, looks(0).Del(deltaIndex).M2, 0, doc, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(2675), 0, doc, 3)
                Else
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, looks(0).Del(deltaIndex).M1, 0, doc, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, looks(0).Del(deltaIndex).M2, 0, doc, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, looks(0).Del(deltaIndex).Delta, 0, doc, 3)
                End If
                ' Each design writes a heading row whose entry count matches its data rows below.
                ' Design 1 gets four headings for four values, and designs 2, 3, 4 and 7 get six
                ' headings for six values. A GSDesign outside 1 to 9 writes no headings at all.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, doc)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, doc)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 in the caller's array. Design 3
                        ' keeps whatever value it had, and this case does not read it.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, StringTable.GetResourceString(1944410), 0, doc)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, doc)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, doc)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, doc)
                    Case 5, 6
                        ' Design 5 forces AlternativeHypo to 2, so it always takes the first
                        ' heading pair. Design 6 keeps the caller's value, which selects between
                        ' the two pairs.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, doc)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, doc)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, doc)
                        ' Ten headings (two leading and four repeated pairs) line up with the ten
                        ' values per data row in designs 5, 6, 8 and 9.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, doc)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, doc)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, doc)
                    Case 8, 9
                        ' Same rule as designs 5 and 6: design 8 forces AlternativeHypo to 2 and
                        ' design 9 uses the existing value.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, doc)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, doc)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, doc)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, doc)
                End Select
            End If
            ' rowCount is incremented even when GSDesign matches no case below, so it counts loop
            ' passes, not rows actually written.
            rowCount = rowCount + 1
            Select Case looks(0).GSDesign
                Case 1
                    ' In every design, results columns 0 and 1 are read and columns 2 and 3 are
                    ' skipped. Design 1 stops at column 5.
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 4), 0, results(row, 5), 0, doc, "", 0)
                Case 2, 3
                    ' Designs 2 and 3 share one call that reads columns 0, 1 and 4 to 7.
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, doc, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, doc, "", 0)
                Case 5, 6
                    ' These designs read columns 0, 1 and 4 to 11, ten values per row, so results
                    ' needs at least 12 columns. They write through InvokeLateBound rather than
                    ' AppendNumberedValues.
                    ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, doc, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, doc, "", 0)
                Case 8, 9
                    ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, doc, "", 0)
            End Select
        Next row
        ' The footer is written after the loop ends, even when no rows were written.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, doc, 0)
        ' Layout settings are applied last, once all content has been appended to doc.
        ArgumentBridge.ApplyReportSettings(doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
