' Writes a group-sequential design report into the supplied report object: a header block
' describing the hypothesis, information levels, means and variances, then one table row per
' result row, then footer notes and page layout settings. The header and column headings are
' written once, on the first pass of the row loop. Both the headings and the row writer choose
' their column set from the GSDesign value of the first look, so the two stay aligned. The footer
' depends on varianceMode, and the layout settings are applied only after all content is written.
Partial Module SpendingTableWriter

    Private Sub WriteDesignReport(ByRef testType%, ByRef lookIndex%, ByRef rowCount%, ByRef looks As DesignModel.LookType(), _
ByRef lineCount%, ByRef alphaValue#, ByRef betaValue#, ByRef inflationFactor#, ByRef sampleSize#, ByRef totalInformation%, ByRef maxInformation#, ByRef showExact As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, _
ByRef varianceMode%, ByRef varianceValue#, ByRef varianceText$, ByRef titleText$, ByRef subtitleText$, ByRef noteText$, ByRef results(,) As Object, ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)

        ' Every Del lookup in the header uses index 1. headerShown makes sure the header block is
        ' written just once.
        Dim deltaIndex% = 1, headerShown% = 0
        ' lineCount is passed ByRef, so the caller sees the number of rows written. If rowCount is
        ' below 1, the loop body never runs, lineCount stays 0, and only the footer and layout
        ' settings are produced.
        lineCount = 0
        For row = 1 To rowCount
            ' This is true only on the first iteration. After it, headerShown is 1 and lineCount
            ' is at least 1, so the header is not repeated.
            If lineCount = 0 Or headerShown = 0 Then
                headerShown = 1

                ' testType 0 gets a fixed title chosen by the alternative hypothesis. Any other
                ' testType gets a title built from the true delta.
                Select Case testType
                    Case 0
                        Select Case looks(0).AlternativeHypo
                            Case 1
                                ArgumentBridge.SetReportTitle("OS > NIM", 0, report)
                            Case Else
                                ArgumentBridge.SetReportTitle("SS > NIM", 0, report)
                        End Select
                    Case Else
                        ' This title reads Delta from looks(lookIndex), while the rest of the
                        ' header reads from looks(0).
                        ArgumentBridge.SetReportTitle("True Delta (Delta = ) " & looks(lookIndex).Del(deltaIndex).Delta, 0, report)
                End Select

                ArgumentBridge.AddFirstSubheading("Total Information", 0, NumberFormatter.FormatValue(totalInformation, 0), 0, report, 3)
                ' The label text comes from RandomSource.FormatLabel, which takes maxInformation
                ' and the showExact flag.
                ArgumentBridge.AddFirstSubheading(RandomSource.FormatLabel(maxInformation, showExact, "Max information in maximum sample"), 2, report, 3)

                ' These two calls write their content into the report at this point. That places
                ' it between the information lines and the hypothesis lines.
                Call DesignModel.PrepareLook(looks(0), report)
                Call DesignModel.WriteVarianceInfo(varianceMode, looks(0), report)


                ArgumentBridge.AddFirstSubheading("Analysis for the Alternative Hypothesis = ", 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading("Information needed to reject Null = ", 0, looks(0).NIM, 0, report, 3)

                ' For testType 0, M1 is shown as a derived value. For other testTypes, M1, M2 and
                ' Delta are read directly from the first Del entry.
                Select Case testType
                    Case 0
                        Select Case looks(0).AlternativeHypo
                            Case 1
                                ' In Visual Basic, + binds tighter than &, so M2 + NIM is added
                                ' before the text is joined. For example, M2 = 10 and NIM = 2 end
                                ' the line with "=12" when both values are numeric.
                                ArgumentBridge.AddFirstSubheading("M1 = ", 0, looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1946660) & _
                                             looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1946683) & _
                                             looks(0).NIM & "=" & looks(0).Del(deltaIndex).M2 + looks(0).NIM, 0, report, 3)
                            Case Else
                                ' The same precedence applies here. With M2 = 10 and NIM = 2, the
                                ' line ends with "=8".
                                ArgumentBridge.AddFirstSubheading("M1 = ", 0, looks(0).Del(deltaIndex).M2 & StringTable.GetResourceString(1946690) & _
                                             looks(0).Del(deltaIndex).M2 & "-" & _
                                             looks(0).NIM & "=" & looks(0).Del(deltaIndex).M2 - looks(0).NIM, 0, report, 3)
                        End Select
                        ArgumentBridge.AddFirstSubheading("M2 = ", 0, looks(0).Del(deltaIndex).M2, 0, report, 3)
                        Select Case looks(0).AlternativeHypo
                            Case 1
                                ArgumentBridge.AddFirstSubheading("Delta (alternative) = ", 0, "M2 + NIM = " & looks(0).NIM, 0, report, 3)
                            Case Else
                                ' NIM is negated for display, so NIM = 2 shows "M2 - NIM = -2".
                                ArgumentBridge.AddFirstSubheading("Delta (alternative) = ", 0, "M2 - NIM = " & -looks(0).NIM, 0, report, 3)
                        End Select
                    Case Else
                        ArgumentBridge.AddFirstSubheading("M1 = ", 0, looks(0).Del(deltaIndex).M1, 0, report, 3)
                        ArgumentBridge.AddFirstSubheading("M2 = ", 0, looks(0).Del(deltaIndex).M2, 0, report, 3)
                        ArgumentBridge.AddFirstSubheading("Delta (alternative) = ", 0, looks(0).Del(deltaIndex).Delta, 0, report, 3)
                End Select

                ' Only element 0 of each variance array is shown.
                ArgumentBridge.AddFirstSubheading("Variance under Ho", 0, meanInfo.Sigma1(0), 0, report, 3)
                ArgumentBridge.AddFirstSubheading("Variance under Ha", 0, meanInfo.Sigma2(0), 0, report, 3)

                ' Each design writes its heading rows here. For every design, the last heading
                ' call has as many labels as the row writer below writes values: 5 for design 1, 7
                ' for designs 2, 3, 4 and 7, and 11 for designs 5, 6, 8 and 9. A GSDesign outside
                ' 1 to 9 gets no headings and, below, no rows.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, report)

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 2, 3
                        ' Design 2 overwrites the first look's AlternativeHypo with 2. This change
                        ' stays in the caller's array, and later reads of AlternativeHypo see it.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
                    Case 5, 6
                        ' Design 5 forces AlternativeHypo to 2, so design 5 always takes the first
                        ' branch below. Design 6 keeps its stored value and can take either
                        ' branch.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' The two branches differ only in the two resource strings used for the
                        ' first heading row.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, report)

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)

                    Case 8, 9
                        ' This mirrors designs 5 and 6: design 8 forces AlternativeHypo to 2, and
                        ' design 9 keeps the stored value.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)
                End Select

            End If

            ' lineCount counts the rows written so far. It is incremented before the row is
            ' written, so it also turns off the header test on later passes.
            lineCount += 1

            ' Column 3 of results is never written for any design. Row 3 under design 4, for
            ' example, writes results(3,0), (3,1), (3,2) and then (3,4) through (3,7).
            Select Case looks(0).GSDesign
                Case 1
                    ' Design 1 writes the shortest rows: columns 0, 1, 2, 4 and 5.
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, report, "", 0)
                Case 2, 3
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
                Case 5, 6
                    ' Designs 5 and 6 write eleven values per row, columns 0 to 2 and 4 to 11.
                    ' They go through InvokeLateBound rather than AppendNumberedValues.
                    ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, report, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
                Case 8, 9
                    ' Designs 8 and 9 share the eleven-column row shape and late-bound writer of
                    ' designs 5 and 6.
                    ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, report, "", 0)
            End Select
        Next

        ' The first footer line is written for every report. The footer lines after it depend on
        ' varianceMode.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, report, 0)
        ' In varianceMode 1, a blank line and a rounding note are written. In any other mode, the
        ' inflation factor and sample size are written as their default text form.
        If varianceMode = 1 Then
            ArgumentBridge.WriteFirstFooter("", 0, report, 0)
            ArgumentBridge.WriteFirstFooter("Do not round below to the nearest integer:", 0, report, 0)
            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970320), 0, report, 0)
        Else
            ArgumentBridge.WriteFirstFooter("", 0, report, 0)
            ArgumentBridge.WriteFirstFooter("Inflation factor due to Estimation of Variance = " & inflationFactor, 0, report, 0)
            ArgumentBridge.WriteFirstFooter("Sample Size = " & sampleSize, 0, report, 0)
        End If
        ' Layout settings are applied last, once all headings, rows and footers are in the report.
        ' They set centred layout, double precision and fixed numeric margins and spacings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
