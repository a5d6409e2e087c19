' Builds one boundary table in report for a single look set. It writes a title and subheadings,
' then column headings chosen by looks(0).GSDesign, then one row per look from 1 to lookCount, and
' finally a fixed set of layout settings. Each row takes stored z boundaries from looks(lookIndex)
' and converts them through NormalCdf2 into values formatted with pValueFormat, except that a
' boundary equal to plus or minus boundLimit gets a marker instead. The row ends with that look's
' information share. looks(0) works as shared configuration: its GSDesign picks the columns and
' its AlternativeHypo picks which side of each boundary family is reported. Designs 2, 5 and 8
' write AlternativeHypo back into looks(0). Every step goes through ArgumentBridge on the same
' report, so the order of calls is the order of the output.
Partial Module BoundaryReport9

    ''' <summary>
    ''' Writes one boundary table for look set lookIndex. Headings come from looks(0), while boundaries and
    ''' information shares come from looks(lookIndex). rowCount is reset and left holding the number of rows written.
    ''' rowValues is replaced every row, so the caller gets back only the last row's array.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef boundLimit As Double, ByRef maxInfoFormat As String, ByRef Tab2 As String, ByRef Tab3 As String, ByRef infoFormat As String, ByRef pValueFormat As String, ByRef markerFormat As String, ByRef rowValues() As Object, ByRef report As HeType)
        ' Each pass of the loop adds exactly one to rowCount, including passes whose GSDesign
        ' matches no case. On return rowCount therefore equals lookCount when lookCount is at
        ' least 1, so lookCount = 4 leaves 4, and it stays 0 otherwise.
        rowCount = 0
        ' cK2 is local, so every call starts it at 0 and writes its own heading block. It is read
        ' only by the heading test and set only inside that block.
        Dim cK2 = 0

        ' This writes to the caller's look data before any output. Slot 0 of the cumulative
        ' spending for looks(lookIndex).BE is left at zero whether or not lookCount yields any rows.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' When lookCount is below 1, no headings or rows are written, but the layout settings below are
        ' still applied to report.
        For k = 1 To lookCount
            ' On the first pass rowCount is 0, and it becomes 1 after that. So the headings are written
            ' once, above the first row only. cK2 guards the same condition.
            If rowCount = 0 Or cK2 = 0 Then 'Write headdings
                ' Once set, cK2 is never cleared during the call, so the heading block cannot run
                ' a second time for later looks.
                cK2 = 1

                ' The title goes out before any subheading. In this and the other ArgumentBridge
                ' calls, each text argument is followed by a 0, and report is passed along so that
                ' all output lands in the one object.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)

                ' The maximum information is read from InfoMaxVal(lookIndex) of look set lookIndex and formatted
                ' with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' The alternative hypothesis text is read from looks(0), not looks(lookIndex), so
                ' the tables of all look sets show the same line here.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' PrepareLook runs between the alternative hypothesis line and the next
                ' subheading, so anything it adds to report appears at that point.
                DesignModel.PrepareLook(looks(0), report)

                ' Unlike the two subheadings above, this one is written without a value. The
                ' column headings from the Select Case below follow it directly.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)

                ' The number of labels in a design's last header line matches the number of values
                ' each of its rows appends: three for design 1, four for designs 2, 3, 4 and 7,
                ' and six for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 writes no column
                ' headings at all.
                Select Case looks(0).GSDesign
                    ' Design 1 has a single boundary column, so each of its two header lines holds
                    ' three labels.
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 2, 3
                        ' Because this runs inside the heading block, the override is already in
                        ' place before the row code first reads AlternativeHypo.
                        If looks(0).GSDesign = 2 Then
                            ' Designs 2, 5 and 8 overwrite AlternativeHypo on the shared looks(0).
                            ' This is permanent for later readers of looks(0), not only for this
                            ' table.
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)

                    ' Designs 4 and 7 write identical labels and identical rows. Neither one
                    ' changes AlternativeHypo, so their tail choice comes entirely from the value
                    ' already stored in looks(0).
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                    ' Designs 5 and 6 use a third header line whose labels depend on
                    ' AlternativeHypo. That value is read after the design 5 override, so design 5
                    ' always takes the first label set.
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' This extra line appears only for designs 5, 6, 8 and 9, which gives them
                        ' three header lines above the rows instead of two.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The two label sets mirror the row code. With AlternativeHypo = 2 the
                        ' rows report the BE upper, BFE lower, BH lower and BFH upper boundaries;
                        ' otherwise each of those four sides is swapped.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        ' Six labels here line up with the six values each row of designs 5 and 6
                        ' appends: the look number, four boundary columns and the information
                        ' share.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                    ' Design 7 matches design 4 label for label.
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                    ' Designs 8 and 9 repeat the heading code of designs 5 and 6, with design 8
                    ' taking the override in place of design 5.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' For design 8 this test always succeeds because of the assignment just
                        ' above. Design 9 depends on whatever AlternativeHypo already holds.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                End Select
            End If


            ' rowCount is raised before the row is built, so it already counts the current look
            ' even when the design writes nothing for it.
            rowCount += 1
            ' ReDim without Preserve gives 21 fresh slots, indices 0 to 20, so no value from the
            ' previous look can carry into a cell of this one. Slots the design does not fill stay
            ' Nothing.
            ReDim rowValues(20)
            ' x is never reassigned, so every information cell is built the same way, as a String
            ' joining x and the formatted share.
            Dim x As String = ""
            ' c11 holds one boundary at a time. Each boundary is loaded, compared with boundLimit
            ' and converted before the next one overwrites it.
            Dim c11 As Double

            ' Rows branch on the same looks(0).GSDesign as the headings, so the two agree on
            ' column count. When no case matches, the row is counted but nothing is appended.
            Select Case looks(0).GSDesign

                Case 1
                    ' Boundaries come from looks(lookIndex), while the tail choice comes from
                    ' looks(0).AlternativeHypo.
                    With looks(lookIndex)
                        ' The look number is k itself, counting from 1, whatever lookIndex is, so
                        ' the first row is always labelled "1".
                        rowValues(0) = k.ToString
                        ' With AlternativeHypo = 2 the upper boundary is used and written as 1
                        ' minus NormalCdf2 of it. Otherwise the lower boundary is used and
                        ' NormalCdf2 of it is written directly.
                        If looks(0).AlternativeHypo = 2 Then
                            ' Worked case with boundLimit = 8: a HiBndZ(k) of 8 or -8 takes the
                            ' marker branch, while 7.5 goes on to the NormalCdf2 branch.
                            c11 = .BE.HiBndZ(k)
                            ' A boundary equal to +boundLimit or -boundLimit gets no p-value. The -1.7E+308 marker
                            ' is written with format markerFormat instead. The test is exact Double
                            ' equality, so the stored bound must equal boundLimit bit for bit.
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                ' If NormalCdf2 returns 0.975 for c11, the cell receives 1 - 0.975
                                ' = 0.025, formatted with pValueFormat.
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                ' The lower boundary uses NormalCdf2 with no subtraction, so a
                                ' return of 0.025 is written as 0.025.
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        End If
                        ' The information share reached at look k is formatted with infoFormat. p-values
                        ' use pValueFormat, and the no-boundary marker uses markerFormat.
                        rowValues(3) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), infoFormat)
                    End With
                    ' Three values go out here, matching the three column names written for design
                    ' 1. rowValues(1) is never filled in any design.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                ' Designs 2 and 3 report two boundary families, BE in slot 2 and BH in slot 3,
                ' always taken from opposite sides.
                Case 2, 3
                    With looks(lookIndex)
                        rowValues(0) = k.ToString
                        If looks(0).GSDesign = 2 Then
                            ' This repeats the heading branch's override so the rows pick the same
                            ' tail as the headings. It matters when lookCount is reached without the
                            ' heading block having run first.
                            looks(0).AlternativeHypo = 2
                        End If
                        ' With AlternativeHypo = 2, slot 2 holds the BE upper bound and slot 3 the
                        ' BH lower bound; otherwise it is BE lower and BH upper. In both branches
                        ' a Hi bound goes through 1 minus NormalCdf2 and a Lo bound through
                        ' NormalCdf2 directly.
                        If looks(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            ' Loading BH here overwrites c11, so the marker test just below checks
                            ' the BH value, not the BE value read above.
                            c11 = .BH.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                            c11 = .BH.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        End If
                        ' The information share moves to slot 4 in this layout because slots 2 and
                        ' 3 hold the two boundary values.
                        rowValues(4) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), infoFormat)
                    End With
                    ' Four values go out in this order: look number, BE value, BH value and
                    ' information share.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                ' Design 4 pairs BE with BFE rather than BH, and it leaves AlternativeHypo as
                ' stored.
                Case 4
                    With looks(lookIndex)
                        rowValues(0) = k.ToString

                        If looks(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            ' In this branch the BFE lower boundary is written as 1 minus
                            ' NormalCdf2, the same form the BE upper boundary uses. A NormalCdf2
                            ' return of 0.3 therefore gives 0.7.
                            c11 = .BFE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            ' In the other branch the BFE upper boundary is written as NormalCdf2
                            ' directly, the reverse of the form used for BFE just above.
                            c11 = .BFE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        End If
                        rowValues(4) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), infoFormat)
                    End With
                    ' Same four-value order as designs 2 and 3, with the BFE value in place of BH.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                ' Designs 5 and 6 combine all four boundary families: BE and BFE in slots 2 and 3,
                ' and BH and BFH in slots 5 and 6.
                Case 5, 6
                    With looks(lookIndex)
                        rowValues(0) = k.ToString

                        ' For design 5 the override comes before the tail test, so every row of
                        ' that design takes the AlternativeHypo = 2 branch.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' This branch reads BE upper and BFE lower through 1 minus NormalCdf2,
                        ' then BH lower and BFH upper through NormalCdf2 directly.
                        If looks(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            ' Slot 5 is filled here, skipping slot 4, so the BH and BFH pair sits
                            ' after the BE and BFE pair.
                            c11 = .BH.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFH.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        Else
                            ' The Else branch reads every opposite side: BE lower and BFE upper
                            ' through NormalCdf2 directly, then BH upper and BFH lower through 1
                            ' minus NormalCdf2.
                            c11 = .BE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BH.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFH.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                        End If

                        ' Slot 7 holds the information share in this layout, after the four
                        ' boundary slots.
                        rowValues(7) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), infoFormat)
                    End With
                    ' Six values go out for designs 5 and 6: the look, four boundary p-values and
                    ' the information share. rowValues(4) is skipped.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                ' Design 7 builds its rows exactly as design 4 does: BE and BFE columns, with the
                ' tail taken from the stored AlternativeHypo.
                Case 7

                    With looks(lookIndex)
                        rowValues(0) = k.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        End If
                        rowValues(4) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), infoFormat)
                    End With
                    ' Four values go out in the same order as design 4.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Designs 8 and 9 build their rows exactly as designs 5 and 6 do, with design 8
                ' taking the override.
                Case 8, 9

                    With looks(lookIndex)
                        rowValues(0) = k.ToString
                        ' This runs on every row. After the first look it only rewrites the same
                        ' value, because nothing else in the loop sets AlternativeHypo.
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BH.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFH.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BH.HiBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If

                            c11 = .BFH.LoBndZ(k)
                            If c11 = boundLimit Or c11 = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), pValueFormat)
                            End If
                        End If

                        ' As in designs 5 and 6, the information share goes into slot 7.
                        rowValues(7) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), infoFormat)
                    End With
                    ' Six values go out in the same order as designs 5 and 6, matching the six
                    ' labels in their last header line.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)

            End Select

        Next

        ' Layout is applied once, after every row has been appended to report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                   1,
                   0.25,
                   0.5,
                   1,
                   0.5,
                   0.5,
                   0.5,
                   0.5,
                   0.25,
                   0.25,
                   0.25,
                   0.5, 0.5)

    End Sub

End Module
