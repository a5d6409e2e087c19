' Writes a group-sequential simulation report into the header object, with one table row per look,
' then a footer and final layout settings. On the first pass of the look loop it writes the title
' and a block of subheadings: sample size, the formatted result, optional per-period counts,
' design notes, hypotheses and means. It then writes column headings chosen by looks(0).GSDesign,
' and each look appends its row from rows(look, …) through a matching GSDesign switch so that row
' width equals heading width. reportMode selects between two wordings of the title and hypothesis
' lines. For GSDesign 2, 5 and 8 it overwrites looks(0).AlternativeHypo with 2 in the caller's
' array, and it hands rowCount back as the number of rows written.
Partial Module GroupSequentialReport
    Private Sub WriteGroupSequentialReport(ByRef reportMode As Integer, ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef extra1 As Double, ByRef extra2 As Double, ByRef extra3 As Double, ByRef extra4 As Double, ByRef sampleSize As Integer, ByRef resultValue As Double, ByRef resultFlag As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef designIndex As Integer, ByRef extra5 As Double, ByRef extraCount As Integer, ByRef extra6 As Double, ByRef extra7 As Double, ByRef text1 As String,
                                  ByRef text2 As String, ByRef text3 As String, ByRef text4 As String, ByRef rows(,) As Object, ByRef periodCounts() As Integer, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)

        ' deltaIndex stays 1 throughout, so every Del lookup in this method reads the first delta
        ' entry of a look.
        Dim deltaIndex As Integer = 1%
        Dim countText As String
        ' Set to 1 on the first look. From then on rowCount is also above zero, so the heading
        ' condition below holds only on the first pass of the loop.
        Dim headerPrinted As Integer = 0%
        Dim deltaText As String
        Dim totalCount As Integer
        Dim look As Integer
        Dim countIndex As Integer
        Dim period As Integer
        ' Reset here because it is ByRef. When the loop ends the caller sees lookCount rows, or 0
        ' when lookCount is below 1. In that case no heading block is written, but the footer and
        ' settings below still are.
        rowCount = 0

        For look = 1% To lookCount

            If rowCount = 0 Or headerPrinted = 0 Then
                headerPrinted = 1%
                If reportMode = 0 Then
                    ' The title reads AlternativeHypo before the GSDesign switch further down can
                    ' force it to 2, so the title reflects the value the caller passed in.
                    Select Case looks(0%).AlternativeHypo
                        Case 1%
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948017), 0%, header)
                        Case Else
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948106), 0%, header)
                    End Select
                Else
                    ' In non-zero reportMode the title takes its Delta from looks(lookIndex) and
                    ' appends it to the resource text by concatenation, while the rest of the
                    ' block reads looks(0).
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & looks(lookIndex).Del(deltaIndex).Delta, 0%, header)
                End If
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0%, NumberFormatter.FormatValue(sampleSize, 0%), 0, header, 3)
                ArgumentBridge.AddFirstSubheading(RandomSource.FormatResult(resultValue, resultFlag, StringTable.GetResourceString(102516)), 2%, header, 3)
                ' Sums periodCounts(1..lookCount), so element 0 is not read. Only whether the sum
                ' exceeds zero matters: it decides if the per-period line is written.
                For countIndex = 1% To lookCount
                    totalCount = totalCount + periodCounts(countIndex)
                Next countIndex

                ' Example: lookCount 3 with counts 4, 0 and 2 sums to 6, so the line is written
                ' and the zero period still gets an entry. All zeros skip the whole section.
                If totalCount > 0% Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0%, StringTable.GetResourceString(1944118), 0, header, 3)
                    For period = 1% To lookCount
                        ' Each period adds a label, its number, a separator and its count. The
                        ' joining text is added only after entries before the last, so three
                        ' periods give three entries and two joins.
                        countText = countText & StringTable.GetResourceString(1890380) & period.ToString & StringTable.GetResourceString(260274) & periodCounts(period)
                        If period < lookCount Then
                            countText = countText & StringTable.GetResourceString(74466)
                        End If
                    Next period
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0%, countText, 0, header, 3)
                End If
                ' PrepareLook and WriteDesignNotes both work on looks(0) and header. Calling them
                ' here places their output after the counts and before the hypothesis lines.
                DesignModel.PrepareLook(looks(0%), header)

                DesignModel.WriteDesignNotes(designIndex, looks(0%), header)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0%, looks(0%).AltHypoStr, 0, header, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1948193), 0%, looks(0%).NIM, 0, header, 3)
                ' deltaText is a fixed resource string, not computed from the look data.
                deltaText = StringTable.GetResourceString(1944362)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0%, deltaText, 0, header, 3)
                If reportMode = 0 Then
                    Select Case looks(0%).AlternativeHypo
                        Case 1%
                            ' & binds more loosely than -, so M2 - NIM is evaluated as a number
                            ' before joining. With M2 10 and NIM 2 the line ends in 8. The Case
                            ' Else branch adds instead and would end in 12.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0%, looks(0%).Del(deltaIndex).M2 & StringTable.GetResourceString(1948242) & looks(0%).Del(deltaIndex).M2 & StringTable.GetResourceString(1767) & looks(0%).NIM & StringTable.GetResourceString(248742) & looks(0%).Del(deltaIndex).M2 - looks(0%).NIM, 0, header, 3)
                        Case Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0%, looks(0%).Del(deltaIndex).M2 & StringTable.GetResourceString(1948263) & looks(0%).Del(deltaIndex).M2 & StringTable.GetResourceString(1946683) & looks(0%).NIM & StringTable.GetResourceString(248742) & looks(0%).Del(deltaIndex).M2 + looks(0%).NIM, 0, header, 3)
                    End Select
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877755), 0%, looks(0%).Del(deltaIndex).M2, 0, header, 3)
                    Select Case looks(0%).AlternativeHypo
                        Case 1%
                            ' Unary minus applies to NIM before concatenation, so a NIM of 2
                            ' prints as -2 after the prefix. The other branch prints NIM unsigned.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0%, StringTable.GetResourceString(1948284) & -looks(0%).NIM, 0, header, 3)
                        Case Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0%, StringTable.GetResourceString(1948301) & looks(0%).NIM, 0, header, 3)
                    End Select
                Else
                    ' In non-zero reportMode these three lines come straight from Del(deltaIndex)
                    ' as M1, M2 and Delta, with no hypothesis wording.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0%, looks(0%).Del(deltaIndex).M1, 0, header, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877755), 0%, looks(0%).Del(deltaIndex).M2, 0, header, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0%, looks(0%).Del(deltaIndex).Delta, 0, header, 3)
                End If
                ' Each design writes two or three heading rows through InvokeLateCall, and the
                ' last lists the column labels. Its count (five for design 1, seven for 2–4 and 7,
                ' eleven for 5, 6, 8 and 9) equals the number of row values the later switch
                ' passes, so the two switches must change together.
                Select Case looks(0%).GSDesign
                    Case 1%
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    Case 2%, 3%
                        ' Design 2 forces AlternativeHypo to 2, while design 3 keeps the caller's
                        ' value. The write goes into the caller's array, so it persists after
                        ' return.
                        If looks(0%).GSDesign = 2% Then
                            looks(0%).AlternativeHypo = 2%
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    Case 4%
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    Case 5%, 6%
                        ' Because design 5 is forced to 2 before the test below, it always takes
                        ' the first heading. Design 6 picks its heading by the caller's value.
                        If looks(0%).GSDesign = 5% Then
                            looks(0%).AlternativeHypo = 2%
                        End If
                        If looks(0%).AlternativeHypo = 2% Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, header)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, header)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, header)
                    Case 7%
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    Case 8%, 9%
                        ' Same rule as designs 5 and 6: design 8 always gets the first heading,
                        ' and design 9 follows the caller's AlternativeHypo.
                        If looks(0%).GSDesign = 8% Then
                            looks(0%).AlternativeHypo = 2%
                        End If
                        If looks(0%).AlternativeHypo = 2% Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, header)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, header)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, header)
                End Select
            End If

            ' Besides giving the returned count, this makes the heading condition false from look
            ' 2 onward. A GSDesign outside 1–9 writes no row but is still counted.
            rowCount = rowCount + 1%

            ' The row layout mirrors the heading switch, and column 3 of rows is never passed.
            ' Designs 5, 6, 8 and 9 pass columns up to 11 through InvokeLateBound, while the
            ' others use AppendNumberedValues.
            Select Case looks(0%).GSDesign
                Case 1%
                    ArgumentBridge.AppendNumberedValues(rows(look, 0%), 0, rows(look, 1%), 0, rows(look, 2%), 0, rows(look, 4%), 0, rows(look, 5%), 0, header, "", 0)
                Case 2%, 3%
                    ArgumentBridge.AppendNumberedValues(rows(look, 0%), 0, rows(look, 1%), 0, rows(look, 2%), 0, rows(look, 4%), 0, rows(look, 5%), 0, rows(look, 6%), 0, rows(look, 7%), 0, header, "", 0)
                Case 4%
                    ArgumentBridge.AppendNumberedValues(rows(look, 0%), 0, rows(look, 1%), 0, rows(look, 2%), 0, rows(look, 4%), 0, rows(look, 5%), 0, rows(look, 6%), 0, rows(look, 7%), 0, header, "", 0)
                Case 5%, 6%
                    ArgumentBridge.InvokeLateBound(rows(look, 0%), 0, rows(look, 1%), 0, rows(look, 2%), 0, rows(look, 4%), 0, rows(look, 5%), 0, rows(look, 6%), 0, rows(look, 7%), 0, rows(look, 8%), 0, rows(look, 9%), 0, rows(look, 10%), 0, rows(look, 11%), 0, header, "", 0)
                Case 7%
                    ArgumentBridge.AppendNumberedValues(rows(look, 0%), 0, rows(look, 1%), 0, rows(look, 2%), 0, rows(look, 4%), 0, rows(look, 5%), 0, rows(look, 6%), 0, rows(look, 7%), 0, header, "", 0)
                Case 8%, 9%
                    ArgumentBridge.InvokeLateBound(rows(look, 0%), 0, rows(look, 1%), 0, rows(look, 2%), 0, rows(look, 4%), 0, rows(look, 5%), 0, rows(look, 6%), 0, rows(look, 7%), 0, rows(look, 8%), 0, rows(look, 9%), 0, rows(look, 10%), 0, rows(look, 11%), 0, header, "", 0)
            End Select
        Next look

        ' The footer and layout settings come after the loop so that they follow the last row, and
        ' they are written even when no rows were produced.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0%, header, 0)
        ArgumentBridge.ApplyReportSettings(header, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1%, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
