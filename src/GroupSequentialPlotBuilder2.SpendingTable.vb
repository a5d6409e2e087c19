' Builds a stage-by-stage spending table into a report through ArgumentBridge calls, whose order
' is the order the content appears. When layoutMode is 0 it writes a title, subheadings and header
' rows once, then one row per stage from 1 to stageCount, with values read from the look at
' currentStage and chosen by the design code, test direction and displayKind. Any other layoutMode
' writes only a stage title and one subheading. Both paths end by applying the same fixed report
' settings. The method also writes rowCount and rowValues back to the caller and zeroes one entry
' of the current look's cumulative lower spending.
Partial Module GroupSequentialPlotBuilder2
    Private Sub WriteSpendingTable(ByRef displayKind As Integer,
                                   ByVal currentStage As Integer,
                                   ByRef stageCount As Integer,
                                   ByRef looks() As LookType,
                                   ByRef rowCount As Integer,
                                   ByRef layoutMode As Integer,
                                   ByRef headerValue As Double,
                                   ByRef spentFormat As String,
                                   ByRef extraFormat As String,
                                   ByRef infoFormat As String,
                                   ByRef levelFormat As String,
                                   ByRef percentFormat As String,
                                   ByRef rowValues() As Object,
                                   ByRef rulers() As RulerType,
                                   ByRef report As HeType)


        ' Only layout 0 writes data rows; the Else branch leaves rowCount and rowValues as the
        ' caller passed them.
        If layoutMode = 0 Then
            Dim headerPrinted, stage As Integer
            Dim extraRow(), firstRow(), secondRow(), thirdRow() As String
            ' headerPrinted and rowCount both start at 0, so the header block below runs on the
            ' first pass of the loop.
            headerPrinted = 0
            rowCount = 0
            ' Sets the stage-0 slot of the current look's BE.LoSpentCum to 0 before any row is
            ' written; the array is the caller's, so the change is still there after the call
            ' returns.
            looks(currentStage).BE.LoSpentCum(0) = 0
            ' Stages are 1-based and run up to stageCount; if stageCount is below 1 the loop body
            ' never runs, so no title, header or data row is written, but the footer test and
            ' report settings below still run.
            For stage = 1 To stageCount
                ' On the first stage rowCount is 0, so this block runs; after that headerPrinted
                ' is 1 and rowCount is positive, so the title, subheadings and header rows are
                ' written once per table.
                If rowCount = 0 Or headerPrinted = 0 Then
                    headerPrinted = 1
                    ' The title follows displayKind (0 to 3); any other value sets no title but
                    ' still goes on to the header rows.
                    Select Case displayKind
                        Case 0
                            ArgumentBridge.SetReportTitle("Observed", 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle("Expected", 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle("Eff. Spent Trial", 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle("Percent of Effect Size", 0, report)
                    End Select

                    ' Design codes above 3 get an extra subheading that shows headerValue,
                    ' formatted with the same format string as the spent columns.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(headerValue, spentFormat), 0, report, 3)
                    End If

                    ' The subheading names the boundary set the rows read from: BFE for kinds 0
                    ' and 1, BFH for kind 2, and both, BFE first, for kind 3.
                    Select Case displayKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)

                    End Select
                    ' Each header row holds 13 entries, but only entries 0 to 6 are sent to the
                    ' report, matching the seven cells of each data row. extraRow differs from
                    ' firstRow only in entries 4 to 6.
                    extraRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                                StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                                StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074),
                                StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    firstRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                                StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                                StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994),
                                StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    secondRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411),
                                 StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965),
                                 StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587),
                                 StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    thirdRow = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634),
                                StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587),
                                StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608),
                                StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The extra header row is written only for design codes 2, 3, 5, 6, 8 and 9,
                    ' and it goes above the three header rows that every table gets.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(extraRow(0), 0, extraRow(1), 0, extraRow(2), 0, extraRow(3), 0, extraRow(4), 0, extraRow(5), 0, extraRow(6), 0, report)
                    End Select

                    ' The three main header rows are written in this fixed order for every design
                    ' code.
                    ArgumentBridge.InvokeLateCall(firstRow(0), 0, firstRow(1), 0, firstRow(2), 0, firstRow(3), 0, firstRow(4), 0, firstRow(5), 0, firstRow(6), 0, report)
                    ArgumentBridge.InvokeLateCall(secondRow(0), 0, secondRow(1), 0, secondRow(2), 0, secondRow(3), 0, secondRow(4), 0, secondRow(5), 0, secondRow(6), 0, report)

                    ArgumentBridge.InvokeLateCall(thirdRow(0), 0, thirdRow(1), 0, thirdRow(2), 0, thirdRow(3), 0, thirdRow(4), 0, thirdRow(5), 0, thirdRow(6), 0, report)
                End If
                ' ReDim makes a new 11-slot array (indices 0 to 10) for each stage. Values from
                ' the previous stage do not carry over, so any cell the branches below leave unset
                ' is Nothing.
                ReDim rowValues(10)
                ' Column 0 is the stage number. Stages after currentStage get " *" appended; for
                ' example, with currentStage 2 and stageCount 4 the labels are "1", "2", "3 *", "4
                ' *".
                rowValues(0) = stage.ToString
                If stage > currentStage Then
                    rowValues(0) &= " *"
                End If
                ' The remaining cells follow one layout: 1 is the actual information proportion, 2
                ' and 3 are incremental and cumulative spending, 4 is the nominal level, and 5 and
                ' 6 are incremental and cumulative percent spent. The source arrays are chosen by
                ' design code, test direction and displayKind.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentStage).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For design codes 4 and 7, only displayKind 0 fills the cells, always from
                    ' BFE. Test direction 1 reads the lower (Lo) arrays and direction 0 reads the
                    ' upper (Hi) arrays.
                    Case 4, 7
                        Select Case looks(currentStage).BE.TestDirection
                            Case 1
                                Select Case displayKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentInc(stage), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentCum(stage), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFE.NominalLevel(stage), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentPctCum(stage), percentFormat)
                                End Select

                            Case 0
                                Select Case displayKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentInc(stage), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentCum(stage), spentFormat)

                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFE.NominalLevel(stage), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentPctCum(stage), percentFormat)
                                End Select

                        End Select
                    ' Design codes 5 and 8 fill the cells from BFE's total arrays whatever the
                    ' direction or displayKind.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                        ' When BFE.FuncID is 7, the two spent columns are halved; for example,
                        ' TotSpentCum 0.05 shows as 0.025. The percent columns are shown as
                        ' stored.
                        If looks(currentStage).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentInc(stage) / 2.0, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentCum(stage) / 2.0, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentInc(stage), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentCum(stage), spentFormat)
                        End If

                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFE.NominalLevel(stage), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentPctInc(stage), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentPctCum(stage), percentFormat)
                    ' For design codes 6 and 9, displayKind picks the source: 1 reads BFE, 2 reads
                    ' BFH, and 3 reads BFE's total arrays. The test direction decides whether
                    ' kinds 1 and 2 read the Lo or the Hi side.
                    Case 6, 9
                        Select Case looks(currentStage).BE.TestDirection
                            Case 1
                                Select Case displayKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        ' Here the scaling works the other way from design codes 5
                                        ' and 8: FuncID 7 shows the stored values, and any other
                                        ' FuncID doubles the spent columns. For example,
                                        ' LoSpentInc 0.0125 shows as 0.025. Percent columns are
                                        ' never scaled.
                                        If looks(currentStage).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentCum(stage), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFE.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFE.LoSpentCum(stage), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFE.NominalLevel(stage), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.LoSpentPctCum(stage), percentFormat)

                                    ' Under direction 1, kind 2 reads the upper (Hi) side of BFH
                                    ' while kind 1 reads the lower side of BFE; the direction 0
                                    ' branch below swaps the two sides.
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        ' The scaling test uses BFH's own FuncID, so BFE and BFH
                                        ' can be scaled differently in the same table.
                                        If looks(currentStage).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFH.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFH.HiSpentCum(stage), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFH.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFH.HiSpentCum(stage), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFH.NominalLevel(stage), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFH.HiSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFH.HiSpentPctCum(stage), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentInc(stage), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentCum(stage), spentFormat)
                                        ' With displayKind 3, column 4 holds a resource text on
                                        ' stage 1 and is blank on every later stage, in place of a
                                        ' nominal level.
                                        Select Case stage
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentPctCum(stage), percentFormat)

                                End Select


                            ' This is the mirror of the direction 1 branch: kind 1 reads BFE's
                            ' upper side and kind 2 reads BFH's lower side. The FuncID scaling and
                            ' kind 3 are the same as above.
                            Case 0
                                Select Case displayKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        If looks(currentStage).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentCum(stage), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFE.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFE.HiSpentCum(stage), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFE.NominalLevel(stage), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.HiSpentPctCum(stage), percentFormat)


                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        ' As in the direction 1 branch, the doubling test here
                                        ' uses BFH's FuncID, not BFE's.
                                        If looks(currentStage).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFH.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFH.LoSpentCum(stage), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFH.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentStage).BFH.LoSpentCum(stage), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentStage).BFH.NominalLevel(stage), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFH.LoSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFH.LoSpentPctCum(stage), percentFormat)

                                    ' Kind 3 is the same under both directions, because it uses
                                    ' the total arrays and no lower or upper side.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentStage).InfoPropsAct(stage), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentInc(stage), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentCum(stage), spentFormat)
                                        Select Case stage
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentPctInc(stage), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentStage).BFE.TotSpentPctCum(stage), percentFormat)


                                End Select

                        End Select

                End Select


                ' rowCount goes up once for each stage written, including stages whose only filled
                ' cell is the label. After a normal layout-0 run it equals stageCount, and the
                ' caller sees that through the ByRef parameter.
                rowCount = rowCount + 1
                ' Only cells 0 to 6 are sent to the report, so slots 7 to 10 of rowValues are
                ' never used here. Each call adds the row after all earlier rows and headers.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next stage
            ' The footer appears only when some stages lie past currentStage, which are the same
            ' stages marked with " *" above. When currentStage is equal to or above stageCount, no
            ' footer is written.
            If currentStage < stageCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' In the non-table layout, the title and the two subheadings are all that is written.
            ' The first subheading is empty, and the second comes from the resource table.
            ArgumentBridge.SetReportTitle("Stage (k)", 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If

        ' The same layout and formatting settings are applied on both branches, after all content
        ' has been added to the report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub
End Module
