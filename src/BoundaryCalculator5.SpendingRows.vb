Partial Module BoundaryCalculator5
    ''' <summary>
    ''' Writes the spending table for the design in Lk(iBase) when Cnt is 0, and otherwise a titled
    ''' notice with no table. Count and RowVals are ByRef, so the caller sees the row count and the
    ''' last row's values. The stage arrays are read at indices 1 to NumStages, so each needs at
    ''' least NumStages + 1 elements.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef PwrStage As Integer, ByVal iBase As Integer, ByRef NumStages As Integer, ByRef Lk() As DesignModel.LookType, ByRef Count As Integer, ByRef Cnt As Integer, ByRef SpacingVal As Double, ByRef LineStr As String, ByRef LineStr3Dec As String, ByRef LineStrPct As String, ByRef LineStrThreshHi As String, ByRef LineStrThreshLo As String, ByRef RowVals() As Object, ByRef RulerPos() As PanelObjects.RulerType, ByRef ReportText As PanelObjects.HeType)


        If Cnt = 0 Then 'Setup table
            Dim Count2 As Integer = 0
            Count = 0
            ' This sets the caller's BE cumulative lower spend at index 0 to zero before any stage
            ' is read. It is a write to shared design data, not only to the report.
            Lk(iBase).BE.LoSpentCum(0) = 0
            For g = 1 To NumStages
                ' Count and Count2 both start at 0 and become nonzero after the first stage. The
                ' titles, subheadings and column headings are therefore written once, above the
                ' first row. If NumStages is below 1, no headings or rows are written and Count
                ' stays 0.
                If Count = 0 Or Count2 = 0 Then
                    Count2 = 1
                    ' A PwrStage outside 0 to 3 gets no title here, and no body values further
                    ' down.
                    Select Case PwrStage
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, ReportText)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, ReportText)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, ReportText)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, ReportText)
                    End Select

                    ' The spacing value subheading is shown only for GSDesign values above 3.
                    If Lk(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(SpacingVal, LineStr), 0, ReportText, 3)
                    End If

                    Select Case PwrStage
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, Lk(0).BFE.Name, 0, ReportText, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, Lk(0).BFE.Name, 0, ReportText, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, Lk(0).BFH.Name, 0, ReportText, 3)
                        ' PwrStage 3 writes both boundary subheadings, reusing the resource ids
                        ' from cases 1 and 2.
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, Lk(0).BFE.Name, 0, ReportText, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, Lk(0).BFH.Name, 0, ReportText, 3)
                    End Select

                    ' Only entries 0 to 6 of each heading array are passed on, one per report
                    ' column, matching RowVals(0) to RowVals(6).
                    Dim C1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim C2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim C3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim C4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}

                    ' The extra top heading row is written only for these designs. The others get
                    ' three heading rows.
                    Select Case Lk(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(C1(0), 0, C1(1), 0, C1(2), 0, C1(3), 0, C1(4), 0, C1(5), 0, C1(6), 0, ReportText)
                    End Select

                    ArgumentBridge.InvokeLateCall(C2(0), 0, C2(1), 0, C2(2), 0, C2(3), 0, C2(4), 0, C2(5), 0, C2(6), 0, ReportText)
                    ArgumentBridge.InvokeLateCall(C3(0), 0, C3(1), 0, C3(2), 0, C3(3), 0, C3(4), 0, C3(5), 0, C3(6), 0, ReportText)
                    ArgumentBridge.InvokeLateCall(C4(0), 0, C4(1), 0, C4(2), 0, C4(3), 0, C4(4), 0, C4(5), 0, C4(6), 0, ReportText)
                End If

                ' ReDim without Preserve gives each stage a fresh array of empty entries. Any
                ' column a branch below does not fill is written blank instead of repeating the
                ' previous stage's value.
                ReDim RowVals(10)
                RowVals(0) = g.ToString
                ' Stages after iBase carry a marker suffix. The footer written after the loop
                ' appears exactly when such stages exist.
                If g > iBase Then RowVals(0) &= StringTable.GetResourceString(1942701)

                ' Designs 1, 2 and 3 fill no value columns, so their rows show only the stage
                ' number.
                Select Case Lk(0).GSDesign
                    Case 1

                    Case 2

                    Case 3
                        Select Case Lk(iBase).BE.TestDirection
                            Case 1

                            Case 0

                        End Select
                    ' Designs 4 and 7 show values only for PwrStage 0. Test direction 1 reads the
                    ' lower spending arrays and direction 0 the upper ones.
                    Case 4, 7
                        Select Case Lk(iBase).BE.TestDirection
                            Case 1
                                Select Case PwrStage
                                    Case 0
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentInc(g), LineStr)
                                        RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentCum(g), LineStr)
                                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFE.NominalLevel(g), LineStrThreshHi)
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentPctCum(g), LineStrThreshLo)
                                End Select
                            Case 0
                                Select Case PwrStage
                                    Case 0
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentInc(g), LineStr)
                                        RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentCum(g), LineStr)
                                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFE.NominalLevel(g), LineStrThreshHi)
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentPctCum(g), LineStrThreshLo)
                                End Select
                        End Select
                    Case 5, 8
                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                        ' FuncID 7 shows half the total spent, for example a cumulative 0.05
                        ' appears as 0.025. The percent columns below are not halved.
                        Select Case Lk(iBase).BFE.FuncID
                            Case 7
                                RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentInc(g) / 2, LineStr)
                                RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentCum(g) / 2, LineStr)
                            Case Else
                                RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentInc(g), LineStr)
                                RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentCum(g), LineStr)
                        End Select
                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFE.NominalLevel(g), LineStrThreshHi)
                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentPctInc(g), LineStrThreshLo)
                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentPctCum(g), LineStrThreshLo)
                    ' Designs 6 and 9 show values only for PwrStage 1 to 3. PwrStage 1 reads BFE
                    ' and PwrStage 2 reads BFH.
                    Case 6, 9
                        Select Case Lk(iBase).BE.TestDirection
                            Case 1
                                Select Case PwrStage
                                    Case 1
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        ' Here FuncID 7 shows the value as stored and every other
                                        ' FuncID shows it doubled, for example 0.0125 appears as
                                        ' 0.025. This is the opposite scaling from designs 5 and
                                        ' 8. The percent columns stay unscaled.
                                        Select Case Lk(iBase).BFE.FuncID
                                            Case 7
                                                RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentCum(g), LineStr)
                                            Case Else
                                                RowVals(2) = NumberFormatter.FormatValue(2 * Lk(iBase).BFE.LoSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(2 * Lk(iBase).BFE.LoSpentCum(g), LineStr)
                                        End Select
                                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFE.NominalLevel(g), LineStrThreshHi)
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.LoSpentPctCum(g), LineStrThreshLo)
                                    ' With direction 1, BFH is read on the upper side, while BFE
                                    ' was read on the lower side for PwrStage 1.
                                    Case 2
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        Select Case Lk(iBase).BFH.FuncID
                                            Case 7
                                                RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFH.HiSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFH.HiSpentCum(g), LineStr)
                                            Case Else
                                                RowVals(2) = NumberFormatter.FormatValue(2 * Lk(iBase).BFH.HiSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(2 * Lk(iBase).BFH.HiSpentCum(g), LineStr)
                                        End Select
                                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFH.NominalLevel(g), LineStrThreshHi)
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFH.HiSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFH.HiSpentPctCum(g), LineStrThreshLo)
                                    ' PwrStage 3 shows combined totals from BFE. The nominal level
                                    ' column holds a text only on stage 1 and is blank on every
                                    ' later stage.
                                    Case 3
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentInc(g), LineStr)
                                        RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentCum(g), LineStr)
                                        Select Case g
                                            Case 1
                                                RowVals(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RowVals(4) = ""
                                            Case Else
                                                RowVals(4) = ""
                                        End Select
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentPctCum(g), LineStrThreshLo)
                                End Select
                            Case 0
                                Select Case PwrStage
                                    Case 1
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        Select Case Lk(iBase).BFE.FuncID
                                            Case 7
                                                RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentCum(g), LineStr)
                                            Case Else
                                                RowVals(2) = NumberFormatter.FormatValue(2 * Lk(iBase).BFE.HiSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(2 * Lk(iBase).BFE.HiSpentCum(g), LineStr)
                                        End Select
                                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFE.NominalLevel(g), LineStrThreshHi)
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.HiSpentPctCum(g), LineStrThreshLo)
                                    ' With direction 0 the sides swap: BFE is read on the upper
                                    ' side and BFH on the lower side.
                                    Case 2
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        Select Case Lk(iBase).BFH.FuncID
                                            Case 7
                                                RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFH.LoSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFH.LoSpentCum(g), LineStr)
                                            Case Else
                                                RowVals(2) = NumberFormatter.FormatValue(2 * Lk(iBase).BFH.LoSpentInc(g), LineStr)
                                                RowVals(3) = NumberFormatter.FormatValue(2 * Lk(iBase).BFH.LoSpentCum(g), LineStr)
                                        End Select
                                        RowVals(4) = NumberFormatter.FormatValue(Lk(iBase).BFH.NominalLevel(g), LineStrThreshHi)
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFH.LoSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFH.LoSpentPctCum(g), LineStrThreshLo)
                                    Case 3
                                        RowVals(1) = NumberFormatter.FormatValue(Lk(iBase).InfoPropsAct(g), LineStrPct)
                                        RowVals(2) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentInc(g), LineStr)
                                        RowVals(3) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentCum(g), LineStr)
                                        Select Case g
                                            Case 1
                                                RowVals(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RowVals(4) = ""
                                            Case Else
                                                RowVals(4) = ""
                                        End Select
                                        RowVals(5) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentPctInc(g), LineStrThreshLo)
                                        RowVals(6) = NumberFormatter.FormatValue(Lk(iBase).BFE.TotSpentPctCum(g), LineStrThreshLo)
                                End Select
                        End Select
                End Select
                ' A row is counted for every stage, including rows whose value columns are blank,
                ' so Count ends equal to NumStages.
                Count += 1
                ArgumentBridge.AppendNumberedValues(RowVals(0), 0, RowVals(1), 0, RowVals(2), 0, RowVals(3), 0, RowVals(4), 0, RowVals(5), 0, RowVals(6), 0, ReportText, "", 0)
            Next
            ' Explains the marker suffix added to stages after iBase. It is written only when at
            ' least one such stage exists.
            If iBase < NumStages Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, ReportText, 0)
        Else
            ' With Cnt nonzero, only a title and two subheadings are written. The first subheading
            ' is an empty line, and the caller's Count and RowVals are left as they were.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, ReportText)
            ArgumentBridge.AddFirstSubheading("", 0, ReportText, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, ReportText, 3)
        End If


        ' Layout settings are applied after the content in both branches, so they cover the table
        ' and the notice alike.
        ArgumentBridge.ApplyReportSettings(ReportText, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
