Partial Friend Module SpendingReport

    ''' <summary>
    ''' Writes one boundary table into report for the look at lookIndex. It writes a header
    ''' block once, then one row per stage from 1 to stageCount, then applies the layout
    ''' settings. The design type and the AlternativeHypo setting are read from looks(0), while
    ''' boundaries and information values come from looks(lookIndex). stageValues,
    ''' InfoPropsActTime and InfoPropsAct must be indexable from 1 through stageCount.
    ''' looks(0).AlternativeHypo may be overwritten here, and the change stays visible to the
    ''' caller after return.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef stageValues() As Double, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundaryLimit As Double, ByRef maxFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef fractionFormat As String, ByRef valueFormat As String, ByRef pValueFormat As String, ByRef infinityFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        Dim spacer As String
        ' headerDone works as a flag: it is 0 until the header block has been written and 1
        ' afterwards.
        Dim headerDone As Integer
        ' zValue holds the boundary z value that is being turned into a p-value, and it is
        ' reused for every boundary column of every row.
        Dim zValue As Double
        ' rowCount is ByRef, so the caller receives the number of stages processed: stageCount
        ' after the loop, or 0 when stageCount is below 1.
        rowCount = 0
        headerDone = 0
        ' Entry 0 of the cumulative lower spending on the selected look's BE is zeroed before
        ' any row is written; the rows below start at stage 1 and never read index 0
        ' themselves.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Stages are numbered from 1, so stage serves both as the printed row label and as the
        ' index into every per-stage array.
        For stage As Integer = 1 To stageCount
            ' Both tests are true only on the first pass, because the header sets headerDone
            ' to 1 and rowCount is incremented right after it; the header is therefore written
            ' once, and not at all when stageCount is less than 1.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ' The title and the subheading labels are looked up by numeric resource id, so
                ' changing an id changes the printed wording.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The first subheading prints InfoMaxVal at position lookIndex of the selected
                ' look, formatted with maxFormat; lookIndex indexes both the looks array and
                ' InfoMaxVal.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxFormat), 0, report, 3)
                ' The hypothesis text always comes from looks(0), whichever look is selected
                ' by lookIndex.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs between the hypothesis subheading and the design
                ' subheading, so anything it adds to report lands between those two lines.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Column headers are chosen by looks(0).GSDesign and must match the row layout
                ' chosen by the second Select below. Each header line carries as many
                ' text-and-flag pairs as a row has cells: five for design 1, six for designs
                ' 2, 3, 4 and 7, and eight for designs 5, 6, 8 and 9. Any other value writes
                ' neither headers nor rows.
                Select Case looks(0).GSDesign
                    ' Design 1 has a single boundary p-value column between the stage number
                    ' and the three information columns.
                    Case 1
                        ' Each case writes an upper header line, in which empty strings act as
                        ' blank cells above the columns, and then a line with the column
                        ' names.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo on the shared looks(0) to 2 before
                        ' anything depends on it; design 3 keeps the value it had on entry.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' Designs 2 and 3 print the same header text whatever AlternativeHypo
                        ' holds; only the row values depend on it.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Design 4 writes the same two header lines that design 7 writes below.
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' Same override as for design 2. It has to come before the test on
                        ' AlternativeHypo a few lines down, so that the middle header line
                        ' matches the rows.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5 and 6 get three header lines: this extra top line, a
                        ' middle line whose labels depend on AlternativeHypo, and the
                        ' column-name line.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' For design 6 the middle header wording depends on whatever
                        ' AlternativeHypo held on entry, because only design 5 is forced to 2.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' Eight column names: stage, two pairs of boundary p-values, and the
                        ' three information columns.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Design 7 header lines are identical to those of design 4.
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' Design 8 forces AlternativeHypo to 2 exactly as design 5 does;
                        ' designs 8 and 9 share every header line with designs 5 and 6.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select

            End If
            ' rowCount is increased for every stage, even when GSDesign matches no case and
            ' nothing is written for the row.
            rowCount = rowCount + 1
            ' ReDim without Preserve gives a fresh 21-element array for every row, so no value
            ' from the previous stage can appear in a cell this row leaves unset. cells is
            ' ByRef, so the caller is left holding the last row's cells.
            ReDim cells(20)
            ' Rows follow the same GSDesign split as the header. Each boundary column shows
            ' either NormalCdf2(z) or its complement 1 - NormalCdf2(z). Which boundary array
            ' and which of the two forms each column uses depends on the case and on
            ' AlternativeHypo.
            Select Case looks(0).GSDesign
                Case 1
                    ' The stage number is the row label; cells(1) is never written and is left
                    ' out of the row.
                    cells(0) = stage.ToString
                    ' When AlternativeHypo is 2, design 1 shows BE.HiBndZ through the
                    ' complement form; for any other value it shows BE.LoBndZ through
                    ' NormalCdf2 directly.
                    If looks(0).AlternativeHypo = 2 Then
                        ' Worked example: if NormalCdf2 is the standard normal distribution
                        ' function, z = 1.96 gives 1 - 0.975 = 0.025 in this column.
                        zValue = looks(lookIndex).BE.HiBndZ(stage)
                        ' A z exactly equal to plus or minus boundaryLimit is printed with
                        ' infinityFormat instead of as a p-value. The test is exact equality,
                        ' so a value that is merely close to the limit still goes through
                        ' NormalCdf2.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            ' The printed text for this case is whatever infinityFormat makes
                            ' of the fixed value -1.7E+308.
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    Else 'Run p-values table backwards
                        ' On this path the lower boundary is read and printed as
                        ' NormalCdf2(z). For a standard normal distribution function, z =
                        ' -1.96 would give about 0.025.
                        zValue = looks(lookIndex).BE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    End If
                    ' Information columns: InfoPropsActTime and InfoPropsAct use
                    ' fractionFormat and stageValues uses valueFormat, all indexed by stage.
                    cells(3) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), fractionFormat)
                    cells(4) = spacer & NumberFormatter.FormatValue(stageValues(stage), valueFormat)
                    cells(5) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)
                    ' Design 1 rows pass five cells, skipping cells(1), which matches the five
                    ' pairs of its header lines.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, report, "", 0) 'Write next line
                Case 2, 3
                    cells(0) = stage.ToString
                    ' Repeats the header's override for design 2. Because looks(0) is shared,
                    ' the value 2 stays set for design 2 after this method returns.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' When AlternativeHypo is 2, the first boundary column is the complement
                    ' form of BE.HiBndZ and the second is NormalCdf2 of BH.LoBndZ. The other
                    ' path swaps both the bound and the form: BE.LoBndZ directly and BH.HiBndZ
                    ' as its complement.
                    If looks(0).AlternativeHypo = 2 Then
                        'Get HiBndZ
                        zValue = looks(lookIndex).BE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BH.LoBndZ(stage)
                        ' The same exact test against plus or minus boundaryLimit is repeated
                        ' for every column, so each cell decides on its own between the
                        ' infinityFormat text and a p-value.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    Else ' Run p-values table backwards
                        ' Design 3, or any AlternativeHypo other than 2: the lower BE bound
                        ' comes first, read directly through NormalCdf2.
                        zValue = looks(lookIndex).BE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        ' The second column takes the complement form of BH.HiBndZ, so the two
                        ' columns always use opposite forms in designs 2 and 3.
                        zValue = looks(lookIndex).BH.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    End If
                    ' With two boundary columns, the information columns move to cells 4
                    ' through 6.
                    cells(4) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), fractionFormat)
                    cells(5) = spacer & NumberFormatter.FormatValue(stageValues(stage), valueFormat)
                    cells(6) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)
                    ' Six cells are written, skipping cells(1), which matches the six pairs of
                    ' the design 2 and 3 header lines.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0) 'write next record
                Case 4
                    cells(0) = stage.ToString
                    ' In design 4 both boundary columns use the same form. When
                    ' AlternativeHypo is 2, BE.HiBndZ and BFE.LoBndZ both use the complement;
                    ' otherwise BE.LoBndZ and BFE.HiBndZ both use NormalCdf2 directly. Designs
                    ' 2 and 3 differ here: their two columns take opposite forms.
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(lookIndex).BE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        ' The lower BFE bound is shown through the complement form here,
                        ' unlike the lower BH bound in designs 2 and 3.
                        zValue = looks(lookIndex).BFE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    Else
                        'Get LoBndZ
                        zValue = looks(lookIndex).BE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BFE.HiBndZ(stage)
                        ' The upper BFE bound is shown through NormalCdf2 directly on this
                        ' path, the mirror image of the branch above.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    End If
                    ' As in designs 2 and 3, the information columns sit in cells 4 through 6.
                    cells(4) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), fractionFormat)
                    cells(5) = spacer & NumberFormatter.FormatValue(stageValues(stage), valueFormat)
                    cells(6) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)
                    ' Six cells are written, matching the six header pairs shared by designs 4
                    ' and 7.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0) 'Write next line
                ' Designs 5 and 6 fill four boundary columns. cells(2) and cells(3) come from
                ' BE and BFE in one form, and cells(5) and cells(6) come from BH and BFH in
                ' the opposite form. cells(4) stays empty because the information columns move
                ' to cells 7 through 9.
                Case 5, 6
                    cells(0) = stage.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' When AlternativeHypo is 2, BE.HiBndZ and BFE.LoBndZ use the complement
                    ' form, while BH.LoBndZ and BFH.HiBndZ use NormalCdf2 directly.
                    If looks(0).AlternativeHypo = 2 Then
                        'Get HiBndZ
                        zValue = looks(lookIndex).BE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BFE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BH.LoBndZ(stage)
                        ' The BH and BFH values go into cells(5) and cells(6), leaving
                        ' cells(4) unset; the row output below skips it.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BFH.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    Else 'Run p-values table backwards
                        'Get LoBndZ
                        zValue = looks(lookIndex).BE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BFE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BH.HiBndZ(stage)
                        ' The upper BH bound uses the complement form here, the reverse of the
                        ' BH column in the branch above.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BFH.LoBndZ(stage)
                        ' The lower BFH bound closes the row with the complement form,
                        ' opposite to the BE and BFE columns on this path.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    End If
                    ' With four boundary columns, the information columns are written to cells
                    ' 7 through 9.
                    cells(7) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), fractionFormat)
                    cells(8) = spacer & NumberFormatter.FormatValue(stageValues(stage), valueFormat)
                    cells(9) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)
                    ' Eight cells are written, skipping cells(1) and cells(4), which matches
                    ' the eight pairs of the design 5 and 6 header lines.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0) 'Write next line
                ' Design 7 rows are built exactly like design 4 rows, including the same form
                ' for both boundary columns.
                Case 7
                    cells(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        'Get HiBndZ
                        zValue = looks(lookIndex).BE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BFE.LoBndZ(stage)
                        ' As in design 4, the lower BFE bound uses the complement form when
                        ' AlternativeHypo is 2.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    Else ' run backwards
                        'Get LoBndZ
                        zValue = looks(lookIndex).BE.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BFE.HiBndZ(stage)
                        ' On the other path the upper BFE bound uses NormalCdf2 directly,
                        ' matching the BE column above it.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    End If
                    cells(4) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), fractionFormat)
                    cells(5) = spacer & NumberFormatter.FormatValue(stageValues(stage), valueFormat)
                    cells(6) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0) 'Write next line
                ' Designs 8 and 9 rows repeat the design 5 and 6 layout; design 8 forces
                ' AlternativeHypo to 2 before the branch.
                Case 8, 9
                    cells(0) = stage.ToString
                    ' This override must come before the test on the next line, so that design
                    ' 8 always takes the complement path for BE and BFE.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        'Get HiBndZ
                        zValue = looks(lookIndex).BE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BFE.LoBndZ(stage)
                        ' The lower BFE bound uses the complement form, as in designs 5 and 6.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BH.LoBndZ(stage)
                        ' BH and BFH again take the opposite form from BE and BFE and land in
                        ' cells(5) and cells(6).
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BFH.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    Else 'run backwards
                        'Get LoBndZ
                        zValue = looks(lookIndex).BE.LoBndZ(stage)
                        ' On this path BE and BFE use NormalCdf2 directly, and BH and BFH use
                        ' the complement below.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BFE.HiBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get HiBndZ
                        zValue = looks(lookIndex).BH.HiBndZ(stage)
                        ' The upper BH bound uses the complement form, mirroring the BH column
                        ' of the branch above.
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                        'Get LoBndZ
                        zValue = looks(lookIndex).BFH.LoBndZ(stage)
                        If zValue = boundaryLimit Or zValue = -boundaryLimit Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), pValueFormat)
                        End If
                    End If
                    ' As in designs 5 and 6, the information columns occupy cells 7 through 9.
                    cells(7) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), fractionFormat)
                    cells(8) = spacer & NumberFormatter.FormatValue(stageValues(stage), valueFormat)
                    cells(9) = spacer & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)
                    ' Eight cells are written, skipping cells(1) and cells(4), to match the
                    ' eight header pairs shared with designs 5 and 6.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0) 'Write next line
            End Select

        Next stage
        ' The layout settings are applied once, after all rows, even when no rows were
        ' written. The same fixed arguments are used for every design type.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
