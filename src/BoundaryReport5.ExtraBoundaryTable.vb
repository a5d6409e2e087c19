Partial Module BoundaryReport5

    Private Sub WriteBoundaryTable(ByRef lookIdx As Integer, ByRef rowCount As Integer, ByRef numLooks As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef infBound As Double, ByRef maxInfoFmt As String, ByRef extraFmt1 As String, ByRef extraFmt2 As String, ByRef infoFmt As String, ByRef probFmt As String, ByRef infFmt As String, ByRef cellValues() As Object, ByRef he As PanelObjects.HeType)

        Dim prefix As String
        Dim HeaderPrinted As Integer
        Dim BndZ As Double

        rowCount = 0 : HeaderPrinted = 0
        ' Only entry 0 of LoSpentCum is written here, and it is written in the caller's
        ' looks(lookIdx). The rows below never read this array.
        looks(lookIdx).BE.LoSpentCum(0) = 0#

        For TempInt1 As Integer = 1 To numLooks

            ' Only the first pass prints the header. After it, rowCount is at least 1 and
            ' HeaderPrinted is 1, so both tests fail for every later look. With numLooks below 1
            ' the loop never runs, and no header or row is written.
            If rowCount = 0 Or HeaderPrinted = 0 Then

                HeaderPrinted = 1

                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, he)

                ' The maximum information is taken from looks(lookIdx) at position lookIdx, not
                ' from looks(0) like the design settings.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIdx).InfoMaxVal(lookIdx), maxInfoFmt), 0, he, 3)

                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, he, 3)

                Call DesignModel.PrepareLook(looks(0), he)

                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, he, 3)

                ' For each design, the last two heading rows must carry as many entries as the row
                ' appended for it below: three for design 1, four for designs 2, 3, 4 and 7, and
                ' six for designs 5, 6, 8 and 9. A design number outside 1 to 9 prints no column
                ' headings and, in the row loop, no rows, though rowCount still counts each look.
                Select Case looks(0).GSDesign

                    Case 1

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, he)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, he)

                    Case 2, 3

                        ' This writes into the caller's looks(0), which keeps AlternativeHypo = 2
                        ' after return. The design 2 heading does not depend on it, but the rows
                        ' read it, and the row loop repeats the same override.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, he)

                    Case 4

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, he)

                    Case 5, 6 'Two-Sided Asymmetric with special alternative, Two-Sided Asymmetric

                        ' For design 5 the override must come before the test below, so the
                        ' heading pair for alternative 2 is chosen. Design 6 keeps the caller's
                        ' alternative. The row loop repeats the override, so headings and rows
                        ' pick the same branch.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        ' This extra top row sits above the six-column headings. The two rows
                        ' after it must keep six entries each to line up with the six values
                        ' appended per look.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, he)

                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        End If

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, he)

                    Case 7

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, he)

                    Case 8, 9 'Lan DeMets Error Spending/Gamma Family Error Spending

                        ' Same rule as designs 5 and 6: design 8 is forced to alternative 2 before
                        ' the heading choice, and design 9 keeps the caller's alternative. The row
                        ' loop repeats the override.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, he)

                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        End If

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, he)

                End Select

            End If

            ' When numLooks is at least 1, rowCount ends equal to numLooks and is handed back
            ' through ByRef. Otherwise it stays 0.
            rowCount = rowCount + 1 'rows counter

            ' ReDim runs for every look, so each row starts from 21 empty slots and no value from
            ' the previous look can leak into a column that this design leaves unset. Slot 1 is
            ' never filled. Designs 5, 6, 8 and 9 skip slot 4 and jump from 3 to 5.
            ReDim cellValues(20)

            ' Design type and alternative always come from looks(0), while bounds and information
            ' fractions come from looks(lookIdx). Entries 1 to numLooks are read, so each of those
            ' arrays needs at least numLooks + 1 entries.
            Select Case looks(0).GSDesign

                Case 1 'One-Sided PS+

                    cellValues(0) = TempInt1.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIdx).BE.HiBndZ(TempInt1)
                        ' A bound equal to plus or minus infBound has no finite tail probability.
                        ' Both signs print the same -1.7E+308 marker through infFmt, so the cell
                        ' cannot show which side was infinite.
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            ' An upper bound is reported as its upper-tail probability, 1 -
                            ' NormalCdf2(z). For z = 1.96 that is about 0.025.
                            cellValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    Else
                        BndZ = looks(lookIdx).BE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            ' A lower bound is reported as its lower-tail probability,
                            ' NormalCdf2(z). For z = -1.96 that is also about 0.025.
                            cellValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    ' The information fraction is always the last value in the row, matching the
                    ' last heading entry of each design.
                    cellValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIdx).InfoPropsAct(TempInt1), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(cellValues(0), 0, cellValues(2), 0, cellValues(3), 0, he, "", 0)

                ' Column 2 is read from BE and column 3 from BH, always from opposite sides. With
                ' alternative 2 they are the upper BE bound and the lower BH bound. Otherwise they
                ' are the lower BE bound and the upper BH bound.
                Case 2, 3 'One-Sided Beta/Efficacy & Beta/Futility
                    cellValues(0) = TempInt1.ToString

                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2 'One-sided Lower-Beta at Lower Bound (Efficacy) & Lower-Beta at Upper Bound (Futility)

                    If looks(0).AlternativeHypo = 2 Then

                        BndZ = looks(lookIdx).BE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BH.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    Else

                        BndZ = looks(lookIdx).BE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BH.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    cellValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIdx).InfoPropsAct(TempInt1), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(cellValues(0), 0, cellValues(2), 0, cellValues(3), 0, cellValues(4), 0, he, "", 0)

                Case 4
                    cellValues(0) = TempInt1.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIdx).BE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIdx).BE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    cellValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIdx).InfoPropsAct(TempInt1), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(cellValues(0), 0, cellValues(2), 0, cellValues(3), 0, cellValues(4), 0, he, "", 0)

                ' Columns 2 and 3 come from BE and BFE, and columns 5 and 6 from BH and BFH. Which
                ' side of each is read flips with AlternativeHypo, so changing the override above
                ' changes all four cells of the row.
                Case 5, 6 'Two-Sided Asymmetric with special alternative, Two-Sided Asymmetric 
                    cellValues(0) = TempInt1.ToString

                    ' The override is repeated here rather than trusted from the header pass. Each
                    ' row is then right even if the header block is changed to skip it.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then

                        BndZ = looks(lookIdx).BE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BH.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFH.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIdx).BE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BH.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFH.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    cellValues(7) = prefix & NumberFormatter.FormatValue(looks(lookIdx).InfoPropsAct(TempInt1), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(cellValues(0), 0, cellValues(2), 0, cellValues(3), 0, cellValues(5), 0, cellValues(6), 0, cellValues(7), 0, he, "", 0)

                Case 7
                    cellValues(0) = TempInt1.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIdx).BE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIdx).BE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    cellValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIdx).InfoPropsAct(TempInt1), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(cellValues(0), 0, cellValues(2), 0, cellValues(3), 0, cellValues(4), 0, he, "", 0)

                Case 8, 9 'Lan DeMets Error Spending/Gamma Family Error Spending

                    cellValues(0) = TempInt1.ToString

                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIdx).BE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BH.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFH.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIdx).BE.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFE.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BH.HiBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIdx).BFH.LoBndZ(TempInt1)
                        If BndZ = infBound Or BndZ = -infBound Then
                            cellValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            cellValues(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    cellValues(7) = prefix & NumberFormatter.FormatValue(looks(lookIdx).InfoPropsAct(TempInt1), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(cellValues(0), 0, cellValues(2), 0, cellValues(3), 0, cellValues(5), 0, cellValues(6), 0, cellValues(7), 0, he, "", 0)

            End Select

        Next TempInt1

        ' This runs once after the loop, even when numLooks is below 1 and nothing was appended.
        Call ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
