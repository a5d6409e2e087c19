' Writes a formatted report of group-sequential design results into a report object passed by
' reference. A single routine builds it in a fixed order: a title and heading block taken from the
' first look's settings, one table row per result row, footer notes, and then layout settings. The
' column labels in the heading block are chosen by the same GSDesign cases that later decide how
' many result columns each row carries, so the two Select blocks must stay in step. For some
' designs the routine also rewrites AlternativeHypo on the caller's first look.
Partial Module GroupSequentialReport2
    ''' <summary>
    ''' The report is filled in this order: the header block once, then rows 1 through rowCount of
    ''' results, then the footers, then the settings. Row 0 of results is never read. If rowCount is
    ''' zero or less the loop is skipped, so no title or headings appear, but the footers and
    ''' settings are still written and rowsWritten comes back as 0. Besides report and looks(0),
    ''' rowsWritten is the only argument this routine assigns.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef analysisMode As Int32, ByRef lookIndex As Int32, ByRef rowCount As Int32, ByRef looks() As DesignModel.LookType, ByRef rowsWritten As Int32, ByRef firstValue As Double, ByRef secondValue As Double, ByRef thirdValue As Double, ByRef fourthValue As Double, ByRef sampleCount As Int32, ByRef seedValue As Double, ByRef seedFlag As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanDesign As DesignModel.GSMeanType, ByRef methodOption As Int32, ByRef extraValue As Double, ByRef text1 As String, ByRef text2 As String, ByRef text3 As String, ByRef text4 As String, ByRef results(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Only the first delta entry feeds the title and the heading values.
        Dim deltaIndex As Int32 = 1
        Dim headerWritten As Int32 = 0
        rowsWritten = 0
        For row As Int32 = 1 To rowCount
            ' headerWritten becomes 1 here and rowsWritten grows on every pass, so this block runs
            ' only on the first pass, before that row's values are appended.
            If rowsWritten = 0 Or headerWritten = 0 Then 'call this once only
                headerWritten = 1
                ' With analysisMode 0 the title depends only on look 0's hypothesis. Otherwise the
                ' title appends the Delta of the look at lookIndex, while every later heading
                ' reads look 0.
                If analysisMode = 0 Then
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948017), 0, report)
                        Case Else
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948106), 0, report)
                    End Select
                Else
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & looks(lookIndex).Del(deltaIndex).Delta, 0, report)
                End If
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(sampleCount, 0), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(RandomSource.FormatSeed(seedValue, seedFlag, StringTable.GetResourceString(102516)), 2, report, 3)
                ' PrepareLook runs ahead of WriteLookSettings and ahead of the AltHypoStr and NIM
                ' headings, so those headings come after it has worked on look 0.
                DesignModel.PrepareLook(looks(0), report)
                DesignModel.WriteLookSettings(methodOption, looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1948193), 0, looks(0).NIM, 0, report, 3)
                If analysisMode = 0 Then
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            ' VB evaluates the subtraction before the & joins, so the last piece
                            ' is the number M2 minus NIM. For M2 = 10 and NIM = 2, the text ends
                            ' in 8.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1948242) & looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1767) & looks(0).NIM & StringTable.GetResourceString(248742) & looks(0).Del(deltaIndex).M2 - looks(0).NIM, 0, report, 3)
                        Case Else
                            ' This uses the same layout with a sum instead. For M2 = 10 and NIM =
                            ' 2, the text ends in 12.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1948263) & looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1946683) & looks(0).NIM & StringTable.GetResourceString(248742) & looks(0).Del(deltaIndex).M2 + looks(0).NIM, 0, report, 3)
                    End Select
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910529), 0, looks(0).Del(deltaIndex).M2, 0, report, 3)
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            ' The hypothesis 1 branch shows NIM negated, so 2 becomes -2. The
                            ' other branch shows NIM unchanged after its own label.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1948284) & -looks(0).NIM, 0, report, 3)
                        Case Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1948301) & looks(0).NIM, 0, report, 3)
                    End Select
                Else
                    ' With a nonzero analysisMode, the three headings show M1, M2 and Delta
                    ' directly, with no NIM arithmetic.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, looks(0).Del(deltaIndex).M1, 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910529), 0, looks(0).Del(deltaIndex).M2, 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, looks(0).Del(deltaIndex).Delta, 0, report, 3)
                End If
                ' Only element 0 of each sigma array is shown.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910580), 0, meanDesign.Sigma1(0), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910610), 0, meanDesign.Sigma2(0), 0, report, 3)
                ' Each case writes caption rows and then one column label row. The label count is
                ' five for design 1, seven for designs 2 to 4 and 7, and eleven for designs 5, 6,
                ' 8 and 9. That count matches the values appended per row in the later Select on
                ' the same field.
                Select Case looks(0).GSDesign
                    Case 1 'design method = 0
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 2, 3 'gs mean response NPH method = 1 or 2
                        ' Design 2 forces look 0's hypothesis to 2 in the caller's array. The
                        ' title and headings above have already used the earlier value, but any
                        ' later read, including a later call of this routine, sees 2.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 4 'gs mean response NPH method = 3
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 5, 6 'gs mean response NPH method = 4 or 5
                        ' Design 5 overrides the hypothesis in the same way as design 2, and the
                        ' caption test just below then depends on it.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Design 5 therefore always takes the first caption, while design 6
                        ' follows whatever hypothesis the caller stored.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)
                    Case 7 'gs mean response NPH method = 6
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 8 To 9 'gs mean response NPH method = 7 or 8
                        ' Design 8 overrides the hypothesis like design 5, so it always takes the
                        ' first caption below, while design 9 follows the stored value.
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)
                End Select
            End If
            ' The count rises before the row is appended, which keeps the header guard false for
            ' every later row.
            rowsWritten = rowsWritten + 1
            ' Column 3 of results is skipped in every case, and the other columns are passed in
            ' column order. Design 1 passes five values and designs 2 to 4 and 7 pass seven.
            Select Case looks(0).GSDesign
                Case 1 'design method = 0
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, report, "", 0)
                Case 2, 3 'gs mean response NPH method = 1 or 2
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
                Case 4 'gs mean response NPH method = 3
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
                Case 5, 6 'gs mean response NPH method = 4 or 5
                    ' The eleven-value rows, columns 0 to 2 and 4 to 11, go through
                    ' InvokeLateBound rather than AppendNumberedValues.
                    ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, report, "", 0)
                Case 7 'gs mean response NPH method = 6
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
                Case 8 To 9 'gs mean response NPH method = 7 or 8
                    ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, report, "", 0)
            End Select
        Next
        ' This footer sits outside the loop, so it is written even when no rows were.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, report, 0)
        ' methodOption 1 adds two fixed notes. Any other value adds two notes that append
        ' thirdValue and fourthValue. Each branch starts with a blank footer line.
        If methodOption = 1 Then
            ArgumentBridge.WriteFirstFooter("", 0, report, 0)
            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970148), 0, report, 0)
            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970320), 0, report, 0)
        Else
            ArgumentBridge.WriteFirstFooter("", 0, report, 0)
            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970492) & thirdValue, 0, report, 0)
            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970517) & fourthValue, 0, report, 0)
        End If

        ' Layout settings are applied last, once all titles, rows and footers have been added to
        ' report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
