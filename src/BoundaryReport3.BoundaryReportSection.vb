' Builds a report table of boundary values, one row per look, by turning boundary z-values into
' tail values with NormalCdf2 and adding the information fraction reached at each look. On the
' first pass the routine writes the title, the subheadings and the column header lines chosen by
' GSDesign. Every pass then fills rowValues and appends one row. ApplyReportSettings runs last,
' over the whole table. The routine also changes Looks(0).AlternativeHypo for some designs and
' clears Looks(lookIndex).BE.LoSpentCum(0), and these changes stay in the caller's array after
' return.
Partial Module BoundaryReport3
    ''' <summary>
    ''' Writes one boundary table into report, one row per look from 1 to lookCount. Design and hypothesis
    ''' settings come from Looks(0), while boundaries and information fractions come from
    ''' Looks(lookIndex). lookIndex must index both Looks and Looks(lookIndex).InfoMaxVal. Every boundary array and
    ''' InfoPropsAct must hold indices up to lookCount. Index 0 is never read for a row. On return, rowCount
    ''' holds the number of rows written, lookCount when lookCount is at least 1.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef Looks() As DesignModel.LookType, ByRef Rulers() As PanelObjects.RulerType, ByRef boundLimit As Double, ByRef maxInfoFormat As String, ByRef cRE As String, ByRef cHE As String, ByRef infoFormat As String, ByRef pValueFormat As String, ByRef markerFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        Dim ExactStr As String
        ' Holds the boundary z-value for the current cell only. Each cell reads it again before
        ' the boundLimit test, so no value carries over from the previous cell or look.
        Dim z As Double
        ' rowCount and headerDone both start at zero so the heading block runs on the first pass only. After
        ' that pass headerDone is 1 and rowCount is at least 1, so the block is skipped for every later look.
        rowCount = 0
        Dim headerDone As Integer = 0
        ' This assignment is kept in Looks(lookIndex), so the caller's array sees it after the call.
        Looks(lookIndex).BE.LoSpentCum(0) = 0 ' This is to catch an inadvertence from the Bottom one-arm beta adj.
        ' When lookCount is below 1 no heading and no row is written, but the report settings at the
        ' end are still applied.
        For x As Integer = 1 To lookCount
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ' Every heading call receives the same report, so the title, subheadings and
                ' column headers appear in the order of these calls.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The maximum information value is read from InfoMaxVal at position lookIndex, not
                ' at x. The table therefore has one value in its heading, whatever lookCount is.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(Looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' AltHypoStr is read here, before the Select below can force AlternativeHypo to 2
                ' for designs 2, 5 and 8. This routine never changes AltHypoStr to follow that
                ' forcing.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Looks(0).AltHypoStr, 0, report, 3)
                ' Called between the hypothesis subheading and the next one, so anything it
                ' adds to report lands in that position.
                DesignModel.PrepareLook(Looks(0), report)
                ' Unlike the two subheadings above, this one passes no value argument. It comes
                ' just before the column header lines that each design case writes.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Each case writes header lines whose last line has as many cells as the row that
                ' the same case appends below: three for design 1, four for designs 2, 3, 4 and 7,
                ' and six for designs 5, 6, 8 and 9. For any other GSDesign no header line is
                ' written and no row is appended, yet rowCount still goes up on each pass.
                Select Case Looks(0).GSDesign
                    Case 1
                        ' Design 1 writes two three-cell lines, and the first cell of the upper
                        ' line is an empty string.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        If Looks(0).GSDesign = 2 Then
                            ' Design 2 forces AlternativeHypo to 2 in Looks(0), and the caller
                            ' keeps that value. Every design 2 row then takes the branch that
                            ' reads HiBndZ from BE. Design 3 keeps whatever AlternativeHypo the
                            ' caller set.
                            Looks(0).AlternativeHypo = 2
                        End If
                        ' In this four-cell upper line the first and third cells are empty
                        ' strings. The lower line fills all four cells.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ' Design 4 shares its upper line with designs 2 and 3 but has its own
                        ' lower line. Design 7 writes exactly these two lines.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If Looks(0).GSDesign = 5 Then
                            ' Design 5 forces AlternativeHypo to 2, as design 2 does. Design 6
                            ' keeps the caller's value.
                            Looks(0).AlternativeHypo = 2
                        End If
                        ' Only designs 5, 6, 8 and 9 write this two-cell line. It comes before
                        ' their two six-cell lines.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' AlternativeHypo is tested after the forcing above, so design 5 always
                        ' gets the first variant of the upper six-cell line. Design 6 can get
                        ' either one.
                        If Looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Design 7 writes the same two header lines as design 4.
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 8 and 9 write the same three header lines as designs 5 and 6. Design
                    ' 8 is forced to AlternativeHypo 2, as design 5 is.
                    Case 8, 9
                        If Looks(0).GSDesign = 8 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If Looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' rowCount is ByRef and counts the rows appended.
            rowCount = rowCount + 1
            ' A fresh array for every row, so no value from the previous look can leak into a
            ' column. Because rowValues is ByRef, the caller is left holding the last row's array.
            ReDim rowValues(20)
            ' Only the rowValues indices passed to AppendNumberedValues reach the report. Index 1
            ' is never filled, and index 4 is skipped in the six-column layouts, where it
            ' would otherwise be used.
            Select Case Looks(0).GSDesign
                ' A design 1 row has three cells: the look number, one value from BE and the
                ' information fraction. AlternativeHypo decides which side of BE is read.
                Case 1
                    With Looks(lookIndex)
                        ' The first cell is the loop counter x, counting from 1, not lookIndex.
                        ' All boundary arrays are indexed by x.
                        rowValues(0) = x.ToString()
                        ' AlternativeHypo 2 reads the upper boundary HiBndZ and writes its
                        ' complement. Any other value reads LoBndZ and writes NormalCdf2 directly.
                        ' If NormalCdf2 is the standard normal CDF, HiBndZ 1.96 gives 1 - 0.975 =
                        ' 0.025 and LoBndZ -1.96 gives 0.025, so both sides print the same tail
                        ' size.
                        If Looks(0).AlternativeHypo = 2 Then
                            z = .BE.HiBndZ(x)
                            ' A z equal to plus or minus boundLimit marks a look with no boundary.
                            ' Such a look is written as the sentinel -1.7E+308 through the markerFormat
                            ' format instead of as a probability. This check is repeated for
                            ' every boundary below.
                            If z = boundLimit Or z = -boundLimit Then
                                ' The test is exact equality. With boundLimit 8, a z of exactly 8
                                ' or -8 is written as the marker, but 7.99 is turned into a tail
                                ' value.
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        Else
                            z = .BE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        End If
                        ' The information fraction actually reached at look x, formatted with
                        ' infoFormat. It is always the last column of the row.
                        rowValues(3) = ExactStr & ValueFormatter.FormatValue(.InfoPropsAct(x), infoFormat)
                        ' Only the cells at indices 0, 2 and 3 are passed, each followed by a 0
                        ' argument. This matches the three-cell header of design 1.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                    End With
                ' In designs 2 and 3, BE fills the second cell and BH the third, each on its own
                ' tail. When BE reads HiBndZ and writes the complement, BH reads LoBndZ and writes
                ' NormalCdf2 directly. The else branch does the reverse.
                Case 2, 3
                    With Looks(lookIndex)
                        rowValues(0) = x.ToString()
                        ' This is the same forcing as in the heading block. Because Looks(0) keeps
                        ' the change, design 2 reads BE.HiBndZ on every pass.
                        If Looks(0).GSDesign = 2 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        If Looks(0).AlternativeHypo = 2 Then
                            z = .BE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' BH is read on the side opposite BE, here LoBndZ, and written as a
                            ' lower tail value. A BH.LoBndZ of -1.96 would print 0.025 under a
                            ' standard normal CDF.
                            z = .BH.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        Else
                            z = .BE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BH.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        End If
                        ' The information fraction goes to index 4 here because the row has four
                        ' cells. Index 1 stays empty.
                        rowValues(4) = ExactStr & ValueFormatter.FormatValue(.InfoPropsAct(x), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                    End With
                ' Design 4 writes BE and BFE on the same tail. Under AlternativeHypo 2 both are
                ' written as 1 - NormalCdf2, even though BFE supplies its LoBndZ. Otherwise
                ' BE.LoBndZ and BFE.HiBndZ are both written as NormalCdf2.
                Case 4
                    With Looks(lookIndex)
                        rowValues(0) = x.ToString()
                        If Looks(0).AlternativeHypo = 2 Then
                            z = .BE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' For example, a BFE.LoBndZ of 0.5 is written as 1 - NormalCdf2(0.5),
                            ' which is about 0.31 if NormalCdf2 is the standard normal CDF.
                            z = .BFE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        Else
                            z = .BE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' In this branch the upper BFE boundary is written as NormalCdf2
                            ' without a complement, the mirror of the branch above.
                            z = .BFE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        End If
                        rowValues(4) = ExactStr & ValueFormatter.FormatValue(.InfoPropsAct(x), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                    End With
                ' Each design 5 or 6 row reads four boundary sets at index x from the same look
                ' element: BE, BFE, BH and BFH. All four must hold that index.
                Case 5, 6
                    With Looks(lookIndex)
                        rowValues(0) = x.ToString()
                        ' Design 5 is forced to AlternativeHypo 2, as in its heading. Design 6
                        ' uses the caller's value, so its header variant and its row branch agree.
                        If Looks(0).GSDesign = 5 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        If Looks(0).AlternativeHypo = 2 Then
                            z = .BE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' Six-column layout: rowValues(2) and rowValues(3) hold the efficacy and
                            ' futility levels for the first side. rowValues(5) and rowValues(6) hold the
                            ' same pair from BH and BFH for the opposite side, on the opposite
                            ' tail.
                            z = .BFE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BH.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFH.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        Else
                            ' This branch swaps every side: BE and BFE become lower-tail
                            ' NormalCdf2 values, and BH and BFH become upper-tail complements.
                            z = .BE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' The opposite-side efficacy value now comes from BH.HiBndZ and is
                            ' written as a complement. This mirrors the BH.LoBndZ read in the
                            ' branch above.
                            z = .BH.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFH.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        End If
                        ' The information fraction sits at index 7, after cells 5 and 6, which
                        ' keeps it the last cell of the row.
                        rowValues(7) = ExactStr & ValueFormatter.FormatValue(.InfoPropsAct(x), infoFormat)
                        ' Six cells in the order 0, 2, 3, 5, 6 and 7. This matches the six-cell
                        ' header lines of designs 5 and 6.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                    End With
                ' The design 7 row code is the same as design 4's: it reads BE and BFE and writes
                ' four cells with the same tail rules.
                Case 7
                    With Looks(lookIndex)
                        rowValues(0) = x.ToString()
                        If Looks(0).AlternativeHypo = 2 Then
                            z = .BE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        Else
                            z = .BE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        End If
                        rowValues(4) = ExactStr & ValueFormatter.FormatValue(.InfoPropsAct(x), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                    End With
                ' The design 8 and 9 row code is the same as that of designs 5 and 6, with design
                ' 8 forced to AlternativeHypo 2.
                Case 8, 9
                    With Looks(lookIndex)
                        rowValues(0) = x.ToString()
                        If Looks(0).GSDesign = 8 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        If Looks(0).AlternativeHypo = 2 Then
                            z = .BE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' BH is read on the side opposite BE, here LoBndZ, and written as a
                            ' lower tail value, matching design 5.
                            z = .BH.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFH.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        Else
                            z = .BE.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BFE.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            z = .BH.HiBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                            ' In the else branch, BFH supplies its LoBndZ but it is written as an
                            ' upper-tail complement, keeping it on the same tail as BH in cell 5.
                            z = .BFH.LoBndZ(x)
                            If z = boundLimit Or z = -boundLimit Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, markerFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(z), pValueFormat)
                            End If
                        End If
                        rowValues(7) = ExactStr & ValueFormatter.FormatValue(.InfoPropsAct(x), infoFormat)
                        ' Six cells, passed in the same order and positions as the design 5 and 6
                        ' row, so the column headers written above line up.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                    End With
            End Select
        Next
        ' Applied once, after every row is in report, so the layout covers the whole table. The
        ' settings are also applied when no row was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
