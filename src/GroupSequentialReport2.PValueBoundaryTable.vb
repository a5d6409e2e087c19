' Builds the p-value boundary table of a group sequential report: for each look it turns the
' stored z boundaries into tail probabilities and appends them, with the look's information
' proportion, as one row of report. A block of headings and column captions is written once,
' before the first row. Its layout follows looks(0).GSDesign, which also sets how many boundary
' columns each row carries. Boundary arrays and information values come from looks(index), while
' the design code and alternative hypothesis come from looks(0). When errorCode is nonzero only a
' title and a message are written, and in both paths the report settings are applied last.
Partial Friend Module GroupSequentialReport2
    ''' <summary>
    ''' Every parameter is ByRef, and the method writes rowCount, row, report,
    ''' looks(index).BE.LoSpentCum(0) and, for designs 2, 5 and 8, looks(0).AlternativeHypo, so the
    ''' caller sees all of these changes afterwards.
    ''' </summary>
    Private Sub ComputeBoundaryReport(ByRef index As Integer, ByRef rowCount As Integer, ByRef numberOfLooks As Integer, ByRef errorCode As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef infoFormat As String, ByRef format2 As String, ByRef format3 As String, ByRef propFormat As String, ByRef probFormat As String, ByRef infiniteFormat As String, ByRef row() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String
        ' A zero errorCode builds the table. Any other value skips to a title, a blank subheading
        ' and a fixed message from the string table. Both paths reach the same ApplyReportSettings
        ' call after End If, so layout settings are applied to the error report as well.
        If errorCode = 0 Then
            ' rowCount restarts at 0 so that it ends equal to the number of looks processed, and
            ' headerShown gates the heading block. Slot 0 of the cumulative lower spending for
            ' looks(index) is zeroed before any look is read; looks are numbered from 1, so slot 0
            ' sits before the first look.
            rowCount = 0 : Dim headerShown As Integer = 0 : looks(index).BE.LoSpentCum(0) = 0.0#
            ' Looks run from 1 to numberOfLooks, matching the 1-based use of the boundary arrays
            ' and InfoPropsAct. With numberOfLooks below 1 the body never runs, so no title,
            ' headings or rows are written and rowCount stays 0.
            For look As Integer = 1 To numberOfLooks Step 1
                ' On the first pass both conditions hold. Afterwards headerShown is 1 and rowCount
                ' is at least 1, so the heading block is written exactly once, just before the
                ' first row.
                If rowCount = 0 Or headerShown = 0 Then
                    ' Order matters because each call appends to report: the title, then the
                    ' maximum information InfoMaxVal(index) of looks(index) formatted with
                    ' infoFormat, then the alternative hypothesis text of looks(0), then whatever
                    ' PrepareLook adds for looks(0), then one more subheading.
                    headerShown = 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(index).InfoMaxVal(index), infoFormat), 0, report, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3) : DesignModel.PrepareLook(looks(0), report) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                    ' Captions depend on the design code. In each case the last InvokeLateCall
                    ' names as many columns as the row appended below has cells: three for design
                    ' 1, four for designs 2, 3, 4 and 7, and six for designs 5, 6, 8 and 9.
                    Select Case looks(0).GSDesign
                        ' Design 1 has a single boundary column between the look number and the
                        ' information column.
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report) : ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' Designs 2 and 3 show one column built from BE and one built from BH.
                        Case 2, 3
                            ' Design 2 forces AlternativeHypo to 2 on looks(0) before its captions
                            ' are written. The change stays in the caller's array, and the row
                            ' code repeats it, so design 2 always takes the upper-tail form.
                            If looks(0).GSDesign = 2 Then : looks(0).AlternativeHypo = 2
                            Else
                            End If : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report) : ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' Design 4 shows BE and BFE columns and leaves AlternativeHypo as the
                        ' caller set it.
                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report) : ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' Designs 5 and 6 carry four boundary columns, built from BE, BFE, BH and
                        ' BFH, under three caption calls.
                        Case 5, 6
                            ' Design 5 is forced to AlternativeHypo 2, as design 2 is. The middle
                            ' caption call below then depends on that value.
                            If looks(0).GSDesign = 5 Then : looks(0).AlternativeHypo = 2
                            Else
                            End If : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            ' The middle caption line differs between AlternativeHypo 2 and any
                            ' other value, so the captions follow the tail that the cells below
                            ' report.
                            If looks(0).AlternativeHypo = 2 Then : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report) : End If : ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' Design 7 writes the same captions as design 4, and its cells below are
                        ' built the same way.
                        Case 7
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report) : ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' Designs 8 and 9 repeat the headings of designs 5 and 6, with design 8
                        ' forced to AlternativeHypo 2.
                        Case 8, 9
                            If looks(0).GSDesign = 8 Then : looks(0).AlternativeHypo = 2
                            Else
                            End If : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = 2 Then : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report) : End If : ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' An unknown design code writes no captions. rowCount is still incremented
                        ' for each look below, even though no row is appended.
                        Case Else
                    End Select
                End If : rowCount = rowCount + 1 : ReDim row(20)
                ' ReDim without Preserve gives a fresh 21-slot array for each look, so no cell
                ' from the previous look survives. Because row is ByRef, the caller is left
                ' holding the last look's row. Only the slots passed to AppendNumberedValues reach
                ' the report.
                Select Case looks(0).GSDesign
                    ' Design 1 appends three cells: the look number, the p-value in row(2) and the
                    ' look's information proportion in row(3). row(1) stays empty and is not
                    ' passed.
                    Case 1
                        row(0) = look.ToString
                        ' For AlternativeHypo 2 the upper boundary becomes an upper-tail
                        ' probability, 1 - NormalCdf2(z); with a normal CDF, z = 1.96 gives 1 -
                        ' 0.975 = 0.025. Otherwise the lower boundary gives the lower tail
                        ' NormalCdf2(z), so z = -1.96 also shows 0.025.
                        If looks(0).AlternativeHypo = 2 Then : Dim z As Double = looks(index).BE.HiBndZ(look)
                            ' A boundary stored as exactly +infiniteZ or -infiniteZ is never
                            ' passed to the CDF. Instead the value -1.7E308 is formatted with
                            ' infiniteFormat, so such a look shows that format's output rather
                            ' than a probability.
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        Else : Dim z As Double = looks(index).BE.LoBndZ(look)
                            ' The check compares for exact equality, so a z that is merely close
                            ' to infiniteZ still goes through NormalCdf2.
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        End If : row(3) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), propFormat) : ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, report, "", 0)
                    ' Designs 2 and 3 append four cells: the look number, the BE p-value in
                    ' row(2), the BH p-value in row(3) and the information proportion in row(4).
                    Case 2, 3
                        row(0) = look.ToString
                        ' This is re-applied on every row. For design 3 the caller's
                        ' AlternativeHypo is kept and decides which bounds are read.
                        If looks(0).GSDesign = 2 Then : looks(0).AlternativeHypo = 2
                        Else
                        End If
                        ' With AlternativeHypo 2, row(2) is the upper tail of the BE upper bound
                        ' and row(3) is the lower tail of the BH lower bound. The Else branch
                        ' mirrors this, using the BE lower bound and the BH upper bound.
                        If looks(0).AlternativeHypo = 2 Then : Dim z As Double = looks(index).BE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BH.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        Else : Dim z As Double = looks(index).BE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BH.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        End If : row(4) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), propFormat) : ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(4), 0, report, "", 0)
                    ' Design 4 appends the look number, the BE p-value in row(2), the BFE p-value
                    ' in row(3) and the information proportion in row(4).
                    Case 4
                        row(0) = look.ToString
                        ' For AlternativeHypo 2, row(2) is 1 - NormalCdf2 of BE.HiBndZ and row(3)
                        ' is 1 - NormalCdf2 of BFE.LoBndZ. Otherwise row(2) and row(3) are
                        ' NormalCdf2 of BE.LoBndZ and of BFE.HiBndZ.
                        If looks(0).AlternativeHypo = 2 Then : Dim z As Double = looks(index).BE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        Else : Dim z As Double = looks(index).BE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        End If : row(4) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), propFormat) : ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(4), 0, report, "", 0)
                    ' Designs 5 and 6 fill row(2), row(3), row(5), row(6) and row(7). row(4) stays
                    ' empty and is not passed, so six cells are appended for each look.
                    Case 5, 6
                        row(0) = look.ToString
                        If looks(0).GSDesign = 5 Then : looks(0).AlternativeHypo = 2
                        Else
                        End If
                        ' In the upper form, BE upper and BFE lower give upper tails, then BH
                        ' lower and BFH upper give lower tails, in that column order.
                        If looks(0).AlternativeHypo = 2 Then : Dim z As Double = looks(index).BE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BH.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(5) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFH.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(6) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        Else : Dim z As Double = looks(index).BE.LoBndZ(look)
                            ' In the lower form, BE lower and BFE upper give lower tails, while BH
                            ' upper and BFH lower give upper tails.
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BH.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(5) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFH.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(6) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        End If : row(7) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), propFormat) : ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(5), 0, row(6), 0, row(7), 0, report, "", 0)
                    ' Design 7 repeats design 4's cells exactly, including the split on
                    ' AlternativeHypo.
                    Case 7
                        row(0) = look.ToString
                        If looks(0).AlternativeHypo = 2 Then : Dim z As Double = looks(index).BE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        Else : Dim z As Double = looks(index).BE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        End If : row(4) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), propFormat) : ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(4), 0, report, "", 0)
                    ' Designs 8 and 9 repeat the cells of designs 5 and 6, with design 8 forced to
                    ' AlternativeHypo 2 on every row.
                    Case 8, 9
                        row(0) = look.ToString
                        If looks(0).GSDesign = 8 Then : looks(0).AlternativeHypo = 2
                        Else
                        End If
                        If looks(0).AlternativeHypo = 2 Then : Dim z As Double = looks(index).BE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BH.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(5) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFH.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(6) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        Else : Dim z As Double = looks(index).BE.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(2) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFE.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(3) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BH.HiBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(5) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If : z = looks(index).BFH.LoBndZ(look)
                            If z = infiniteZ Or z = -infiniteZ Then : row(6) = ValueFormatter.FormatValue(-1.7000000000000001E+308, infiniteFormat)
                            Else : row(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), probFormat)
                            End If
                        End If : row(7) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), propFormat) : ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(5), 0, row(6), 0, row(7), 0, report, "", 0)
                    ' An unknown design appends nothing for the look. After the loop, or after the
                    ' error heading, ApplyReportSettings sets a centered layout and the remaining
                    ' fixed options on report in both paths.
                    Case Else
                End Select
            Next
        Else : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report) : ArgumentBridge.AddFirstSubheading("", 0, report, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1956041), 0, report, 3) : End If : ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
