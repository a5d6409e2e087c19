' Writes a stage-by-stage table of boundary probabilities for one look of a group sequential
' design into a report object. WriteBoundsReport writes a title and heading block once, on the
' first stage, then one row per stage from 1 to stageCount. Each row turns stored z boundaries
' into probabilities with DistributionFunctions.NormalCdf2 and formats them with NumberFormatter.
' The column layout of both the headings and the rows is chosen by looks(0).GSDesign, while the
' boundary values and information proportions come from looks(lookIndex). For GSDesign 2, 5 and 8
' the routine writes AlternativeHypo = 2 into looks(0), so the caller's design state changes, and
' report settings are applied last, after all rows.
Partial Module GroupSequentialReport3
    ''' <summary>
    ''' Every argument is passed ByRef, so rowCount leaves holding the number of loop passes and the
    ''' caller sees the write to looks(0).AlternativeHypo. For example, stageCount = 4 returns
    ''' rowCount = 4. If stageCount is below 1 the loop body never runs, so rowCount returns 0, no
    ''' title or headings are written, and only the closing ApplyReportSettings call touches report.
    ''' </summary>
    Private Sub WriteBoundsReport(ByRef lookIndex As Int32, ByRef rowCount As Int32, ByRef stageCount As Int32, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef maxInfoFormat As String, ByRef boundFormat As String, ByRef spentFormat As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infiniteFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        ' Reset so the count handed back through ByRef covers only this table's stages. The header
        ' test below would fire on the first pass anyway, because CumInformation starts at 0.
        rowCount = 0
        Dim Information As String
        ' Serves only as a flag here: 0 until the header block has been written, then 1, so the
        ' block appears once.
        Dim CumInformation As Int32 = 0
        ' Sets the stage-0 slot of the reported look's cumulative lower spending to zero before
        ' any row is built. The loop numbers stages from 1, so slot 0 is never one of the table's
        ' rows.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0
        ' Information stays empty throughout, so each information cell below holds just the
        ' formatted InfoPropsAct value.
        Information = ""
        ' Reused for every boundary read in a row; each value is tested and converted before the
        ' next read overwrites it.
        Dim bound As Double
        For i As Integer = 1 To stageCount
            ' True only on the first pass, when rowCount and CumInformation are both still 0. Both
            ' become nonzero before the second pass.
            If rowCount = 0 Or CumInformation = 0 Then
                CumInformation = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The maximum information shown is looks(lookIndex).InfoMaxVal indexed by
                ' lookIndex itself, formatted with maxInfoFormat.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook gets looks(0) and the report between the subheadings, so anything it
                ' adds lands before the column headings.
                DesignModel.PrepareLook(looks(0), report)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' The heading rows chosen here must match the row layout chosen by the same
                ' GSDesign value further down. Design 1 labels three columns, designs 2, 3, 4 and
                ' 7 label four, and designs 5, 6, 8 and 9 label six, matching the cells each row
                ' appends. A GSDesign outside 1 to 9 gets no column headings and no data rows,
                ' though the title block is still written.
                Select Case looks(0).GSDesign
                    Case 1
                        ' Design 1 makes two InvokeLateCall calls of three labels each: one
                        ' starting with an empty cell and one starting with the label shared by
                        ' every design's second heading row.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Designs 2, 5 and 8 set AlternativeHypo to 2 on looks(0) before it is
                        ' read. The write persists in the caller's array and is repeated on each
                        ' row below.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Here AlternativeHypo picks between two second-level heading rows. Design
                        ' 5 has just been forced to 2, so only design 6 can reach the Else branch.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' Counted for every stage, even when GSDesign matches no case below and nothing is
            ' appended.
            rowCount = rowCount + 1
            ' ReDim without Preserve gives cells a fresh 21-slot array for each stage, so no value
            ' from the previous row carries into this one.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case 1 'Equality
                    With looks(lookIndex)
                        cells(0) = i.ToString
                        ' With AlternativeHypo = 2 the upper z bound is read and converted as 1
                        ' minus NormalCdf2(bound). Otherwise the lower z bound is read and
                        ' NormalCdf2(bound) is used as is.
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(i)
                            ' A bound exactly equal to infiniteZ or its negative is not converted;
                            ' the cell instead gets the fixed constant -1.7E+308 formatted with
                            ' infiniteFormat. For example, with infiniteZ = 8 both 8 and -8 take
                            ' this path, while 7.99 is converted normally.
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        ' The information cell shows the stage-i InfoPropsAct value of the
                        ' reported look, formatted with infoFormat.
                        cells(3) = Information + NumberFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                        ' Only cells 0, 2 and 3 are passed, giving the three columns labelled for
                        ' design 1.
                        Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                    End With
                Case 2, 3
                    With looks(lookIndex)
                        cells(0) = i.ToString
                        ' Repeats the header block's forcing for design 2, so each row takes the
                        ' same branch as the headings did.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' In this branch the first column converts BE's upper bound as 1 minus
                        ' NormalCdf2 and the second converts BH's lower bound with NormalCdf2
                        ' directly. The Else branch swaps both the bound sides and the
                        ' conversions.
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        ' Information moves to cell 4 because this layout carries two boundary
                        ' columns before it.
                        cells(4) = Information + NumberFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                        Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    End With
                Case 4
                    With looks(lookIndex)
                        cells(0) = i.ToString
                        ' Design 4 takes its second column from BFE. Under AlternativeHypo = 2,
                        ' both BE's upper and BFE's lower bound are converted as 1 minus
                        ' NormalCdf2. In the Else branch, both BE's lower and BFE's upper bound
                        ' use NormalCdf2 directly.
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        cells(4) = Information + NumberFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                        ' Four cells go out (0, 2, 3, 4), matching the four column labels written
                        ' for design 4.
                        Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    End With
                Case 5, 6
                    With looks(lookIndex)
                        cells(0) = i.ToString
                        ' Design 5 always takes the first branch below; design 6 follows whatever
                        ' AlternativeHypo already holds.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Four boundaries are converted per row: BE upper and BFE lower as 1 minus
                        ' NormalCdf2, BH lower and BFH upper with NormalCdf2 directly. Cells 5 and
                        ' 6 are used rather than 4, so the information cell lands in 7.
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            ' Here all four sources flip sides and conversions: BE lower and BFE
                            ' upper use NormalCdf2 directly, while BH upper and BFH lower use 1
                            ' minus NormalCdf2.
                            bound = .BE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        cells(7) = Information + NumberFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                        ' Six cells go out in the order stage, 2, 3, 5, 6, information, matching
                        ' the six labels of the second heading row for designs 5 and 6.
                        Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                    End With
                Case 7
                    With looks(lookIndex)
                        cells(0) = i.ToString
                        ' Design 7 builds its rows exactly like design 4, from BE and BFE with the
                        ' same choice of conversion in each branch.
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        cells(4) = Information + NumberFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                        ' Four cells, matching the four labels written for design 7.
                        Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    End With
                Case 8, 9
                    With looks(lookIndex)
                        cells(0) = i.ToString
                        ' Design 8 forces AlternativeHypo to 2 as design 5 does. Designs 8 and 9
                        ' then fill the same six cells from BE, BFE, BH and BFH as designs 5 and
                        ' 6.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.HiBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.LoBndZ(i)
                            If bound = infiniteZ Or bound = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        cells(7) = Information + NumberFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                        ' Same six-cell order as designs 5 and 6, matching the six labels written
                        ' for designs 8 and 9.
                        Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                    End With
            End Select
        Next
        ' Layout settings are applied once, after every row has been appended. The call also runs
        ' when stageCount is below 1 and no rows exist.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
