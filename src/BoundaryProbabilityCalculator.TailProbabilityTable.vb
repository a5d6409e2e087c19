' Builds a report table with one row per look, turning each boundary z-value of a design into a
' tail probability. WriteBoundaryTable writes the title, subheadings and column headings once,
' then for each look picks the boundary sets (BE, BH, BFE, BFH) and the tail to use from
' designs(0).GSDesign and designs(0).AlternativeHypo, formats the results and appends a row to
' report. The layout flags are read from designs(0), while boundary values and information
' fractions are read from designs(designIndex), so both entries must be filled before the call.
' Page settings are applied once, after the last row.
Partial Friend Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' Writes the table for designs(designIndex) into report and returns, through rowCount, the
    ''' number of looks processed: lookCount when it is at least 1, and 0 otherwise. It has side
    ''' effects on the caller's data. It sets BE.LoSpentCum(0) of the chosen design to zero. For
    ''' GSDesign 2, 5 and 8 it also overwrites designs(0).AlternativeHypo with 2. With lookCount
    ''' below 1 the loop never runs, so no header or rows are written, but the report settings are
    ''' still applied.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef designs() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef sampleSizeFormat As String, ByRef secondFormat As String, ByRef thirdFormat As String, ByRef infoFormat As String, ByRef probabilityFormat As String, ByRef infinityFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String
        Dim headerDone As Integer
        Dim boundZ As Double
        ' Both counters start at zero so that the header test in the loop is true on the first
        ' look only.
        rowCount = 0
        headerDone = 0
        ' The look-0 slot of the lower cumulative spending array is reset on the caller's design
        ' before any row is built; because designs is an array, the change persists after return.
        designs(designIndex).BE.LoSpentCum(0) = 0.0#
        For look As Integer = 1 To lookCount
            ' This holds only on the first pass: headerDone is set to 1 at once, and rowCount is
            ' increased at the end of every look, so both parts of the test are false from the
            ' second look on.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The maximum-information value is read from designs(designIndex) and is also
                ' indexed by designIndex, then formatted with sampleSizeFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(designs(designIndex).InfoMaxVal(designIndex), sampleSizeFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, designs(0).AltHypoStr, 0, report, 3)
                ' PrepareLook receives designs(0) and the report between the hypothesis subheading
                ' and the next one, so anything it adds to report appears at that position in the
                ' output.
                DesignModel.PrepareLook(designs(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Column headings depend on the design kind, and the second heading row must match
                ' the number of values appended per row in the matching case below: 3 for kind 1,
                ' 4 for kinds 2, 3, 4 and 7, and 6 for kinds 5, 6, 8 and 9. Any other GSDesign
                ' value writes no column headings and, in the row Select below, no rows, although
                ' rowCount still counts every look.
                Select Case designs(0).GSDesign
                    Case 1
                        ' Kind 1 has a single boundary column between the look number and the
                        ' information column.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Kind 2 forces AlternativeHypo to 2 on the shared designs(0), so the row
                        ' code below always takes the upper-tail branch for it; kind 3 keeps the
                        ' caller's value.
                        If designs(0).GSDesign = 2 Then designs(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' As with kind 2, kind 5 forces AlternativeHypo to 2, so it always gets
                        ' the first of the two heading variants below; kind 6 chooses between them
                        ' using the caller's value.
                        If designs(0).GSDesign = 5 Then designs(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The first heading row differs only by which pair of labels sits over the
                        ' boundary columns; the second heading row is the same for both
                        ' directions.
                        If designs(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' Kinds 8 and 9 repeat the header logic of kinds 5 and 6, and kind 8
                        ' forces AlternativeHypo to 2.
                        If designs(0).GSDesign = 8 Then designs(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If designs(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' The count grows once per look whatever the design kind, so it equals the loop index
            ' at the end of each pass.
            rowCount += 1
            ' ReDim without Preserve gives 21 empty slots on every look, so no value from the
            ' previous row can leak into this one; unused slots such as 1, and 4 in the six-column
            ' layouts, stay empty and are not appended.
            ReDim cells(20)
            Select Case designs(0).GSDesign
                Case 1
                    ' Flags come from designs(0), but the boundary z-values and the information
                    ' fraction come from designs(designIndex).
                    With designs(designIndex)
                        cells(0) = look.ToString()
                        ' AlternativeHypo 2 selects the upper boundary and its upper tail; any
                        ' other value selects the lower boundary and its lower tail.
                        If designs(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            ' A bound equal to plus or minus infiniteZ is caught by exact equality
                            ' and is written as a fixed value through infinityFormat, so
                            ' NormalCdf2 is not called for it. Any other value, however large,
                            ' goes through the probability path.
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                ' Upper tail: if NormalCdf2 returns 0.975 for this boundZ, the
                                ' cell shows 1 - 0.975 = 0.025 in probabilityFormat.
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                ' Lower tail: the NormalCdf2 value is used directly; for example,
                                ' 0.025 is shown as 0.025.
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        End If
                        ' The last column holds the actual information value for this look from
                        ' InfoPropsAct, formatted with infoFormat.
                        cells(3) = prefix + NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Three values are written to match the three column headings of kind 1: look
                    ' number, boundary probability and information.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    With designs(designIndex)
                        cells(0) = look.ToString()
                        ' This repeats the header's override on every look; since the header
                        ' already changed designs(0), it has no further effect after the first
                        ' look.
                        If designs(0).GSDesign = 2 Then designs(0).AlternativeHypo = 2
                        ' BE and BH are read on opposite sides. With AlternativeHypo 2, BE uses
                        ' the upper bound with the upper tail and BH uses the lower bound with the
                        ' lower tail; otherwise the sides and tails swap.
                        If designs(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' Second column: the lower tail of BH's lower bound, paired with BE's
                            ' upper tail above.
                            boundZ = .BH.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' In this direction, BH contributes its upper bound's upper tail,
                            ' mirroring BE's lower-tail column.
                            boundZ = .BH.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        End If
                        cells(4) = prefix + NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Four values (look, two boundary probabilities and information) match the
                    ' four headings written for kinds 2 and 3.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    With designs(designIndex)
                        cells(0) = look.ToString()
                        ' Kind 4 pairs BE with BFE. With AlternativeHypo 2, both cells use 1 -
                        ' NormalCdf2, BFE being read from its lower bound. Otherwise both cells
                        ' use NormalCdf2 directly, BFE being read from its upper bound.
                        If designs(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' The BFE lower bound goes in cells(3) and is converted with the
                            ' upper-tail form 1 - NormalCdf2.
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' In this direction, BFE is read from its upper bound and converted
                            ' with the lower-tail form NormalCdf2.
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        End If
                        cells(4) = prefix + NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Same four-value row shape as kinds 2 and 3, matching the four headings
                    ' written for kind 4.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    With designs(designIndex)
                        cells(0) = look.ToString()
                        ' Kinds 5 and 6 combine all four boundary sets. Kind 5 always takes the
                        ' first branch because AlternativeHypo is forced to 2 here, as it was in
                        ' the header.
                        If designs(0).GSDesign = 5 Then designs(0).AlternativeHypo = 2
                        If designs(0).AlternativeHypo = 2 Then
                            ' With AlternativeHypo 2, BE and BFE cells use the upper-tail form,
                            ' while the BH and BFH cells further down use NormalCdf2 directly.
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' The BH lower bound goes in cells(5); cells(4) is skipped, so the six
                            ' appended values are look plus cells 2, 3, 5, 6 and 7.
                            boundZ = .BH.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' The BFH upper bound is converted with NormalCdf2 directly, like BH
                            ' above in this branch.
                            boundZ = .BFH.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        Else
                            ' In this direction, the tails reverse: BE and BFE use NormalCdf2
                            ' directly, while BH and BFH below use 1 - NormalCdf2.
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' The BH upper bound's upper tail goes in cells(5), mirroring the
                            ' lower-tail BH cell of the other branch.
                            boundZ = .BH.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' The BFH lower bound is converted with 1 - NormalCdf2, the opposite
                            ' of the first branch, where BFH's upper bound used NormalCdf2.
                            boundZ = .BFH.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        End If
                        ' Information moves to cells(7) in the six-column layout.
                        cells(7) = prefix + NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Six values are written to match the six second-row headings of kinds 5 and
                    ' 6; the empty cells(4) is deliberately not passed.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                Case 7
                    ' Kind 7 repeats the reads and tails of kind 4 exactly; a change to one must
                    ' be copied to the other by hand to keep them the same.
                    With designs(designIndex)
                        cells(0) = look.ToString()
                        If designs(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        End If
                        cells(4) = prefix + NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Same four-value row as kind 4, matching kind 7's headings.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 8, 9
                    ' Kinds 8 and 9 repeat the logic of kinds 5 and 6, with kind 8 forcing
                    ' AlternativeHypo to 2; keep the two blocks in step when editing.
                    With designs(designIndex)
                        cells(0) = look.ToString()
                        If designs(0).GSDesign = 8 Then designs(0).AlternativeHypo = 2
                        If designs(0).AlternativeHypo = 2 Then
                            boundZ = .BE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' As in kinds 5 and 6, cells(4) is left empty and the BH lower bound
                            ' fills cells(5).
                            boundZ = .BH.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFH.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        Else
                            boundZ = .BE.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFE.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            ' The reversed-direction BH and BFH cells use the upper-tail form,
                            ' matching kinds 5 and 6.
                            boundZ = .BH.HiBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                            boundZ = .BFH.LoBndZ(look)
                            If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                            End If
                        End If
                        cells(7) = prefix + NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Six values match the six headings written for kinds 8 and 9.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
            End Select
        Next look
        ' Layout, precision and margin settings are applied once, after all rows. The call runs
        ' even when lookCount is below 1, so an empty report still gets them.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
