' Builds a table of tail probabilities, one row per look, from the boundary values of one design.
' WriteBoundaryReport reads looks(0).GSDesign and looks(0).AlternativeHypo to pick both the column
' header, written on the first pass only, and the cells of each row. The cells come from the
' boundary arrays of looks(lookIndex). Each boundary Z becomes NormalCdf2(Z), 1 minus that, or a
' no-boundary marker, and the row goes to ArgumentBridge. Header and row layouts are chosen in two
' separate switches that must agree. Report settings are applied last on every path.
Partial Module DesignReportWriter

    ''' <summary>
    ''' When errorCode is 0, writes the boundary table into report with one row per look, 1 to lookCount.
    ''' Otherwise writes only the title and a message subheading. maxInfoFormat formats the maximum
    ''' information, infoFormat the information fraction, probFormat the tail probabilities and infinityFormat the
    ''' no-boundary marker. Changes the caller's rowCount, rowValues, looks(0).AlternativeHypo and
    ''' looks(lookIndex).BE.LoSpentCum(0).
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef errorCode As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteBound As Double, ByRef maxInfoFormat As String, ByRef spareFormat1 As String, ByRef spareFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infinityFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        ' This test picks the whole output. Zero builds the header and rows from the boundary
        ' arrays, and any other value gives the short message form. Both paths then reach
        ' ApplyReportSettings at the end.
        If errorCode = 0 Then
            ' Whatever the caller passed in rowCount is lost here. From now on it counts looks and
            ' is one of the two first-pass tests below.
            rowCount = 0
            Dim Prefix As String
            ' HeaderDone is an Integer flag that is 0 until the header is written and 1
            ' afterwards.
            Dim HeaderDone As Integer = 0
            ' This zeroes element 0 of looks(lookIndex).BE.LoSpentCum in the caller's data before any row
            ' is written. The rows read only indices 1 through lookCount.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' Prefix is set once and never changed in this sub, so prepending it to the
            ' information fraction adds no characters.
            Prefix = ""
            ' Z is reused for every cell. Each boundary value is loaded into it, compared with the
            ' marker and then converted, so a cell never reads a value left from an earlier one.
            Dim Z As Double
            ' If lookCount is below 1, no title, header or rows are written, and only the settings at
            ' the end are applied. After the loop, rowCount equals the number of rows written.
            For i As Integer = 1 To lookCount
                ' The header is written only once, before the first row. rowCount is 0 only on the
                ' first pass, and HeaderDone is set right away. Or evaluates both operands,
                ' which has no effect here.
                If rowCount = 0 Or HeaderDone = 0 Then
                    ' Setting the flag first, with rowCount raised to 1 before the next pass,
                    ' makes the test above false on every later pass.
                    HeaderDone = 1
                    ' The title uses the same resource as the error branch, so both forms of the
                    ' report carry one title.
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                    ' The maximum information is read from looks(lookIndex).InfoMaxVal at position
                    ' lookIndex. lookIndex therefore picks both the element of looks and the entry
                    ' inside its InfoMaxVal array.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                    ' The alternative text is taken from looks(0), not looks(lookIndex), in line
                    ' with layout and tail settings coming from element 0.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                    ' PrepareLook sits inside the first-pass block, so it runs once per call. It
                    ' runs between the alternative subheading and the column subheading.
                    DesignModel.PrepareLook(looks(0), report)
                    ' Unlike the two subheadings above, this one has no value argument. It heads
                    ' the column block written next.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                    ' Each design's headings here must match its row layout below. Design 1
                    ' has three columns, designs 2, 3, 4 and 7 have four, and designs 5, 6, 8
                    ' and 9 have six. A column added or moved in one place needs the same
                    ' change in the other. The layout and tail come from looks(0), while the
                    ' values come from looks(lookIndex).
                    Select Case looks(0).GSDesign
                        Case 1
                            ' Design 1 has two header lines of three entries each. The first line
                            ' starts with an empty entry, so the look-number column is labelled
                            ' only on the second line. Every design ends its first line with the
                            ' same resource, and starts and ends its last line with the same pair.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 2, 3
                            ' Designs 2, 5 and 8 force AlternativeHypo to 2 on looks(0), which is
                            ' the caller's element and keeps this value after return. The
                            ' forcing comes after the alternative subheading and PrepareLook
                            ' above, so those see the value as it was passed in.
                            If looks(0).GSDesign = 2 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            ' The first line leaves its third entry empty, so only the second
                            ' column carries a label on that line.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 4
                            ' The design 4 header matches the design 7 header entry for entry. Its
                            ' second line differs from designs 2 and 3 in the two middle labels.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 5, 6
                            ' As with design 2, design 5 is forced to AlternativeHypo = 2 here on
                            ' the first pass, and again on every row below.
                            If looks(0).GSDesign = 5 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            ' Designs 5 and 6 put one more line above the two others, so their
                            ' header has three lines. The middle line's labels depend on
                            ' AlternativeHypo, which for design 5 is already 2 here.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = 2 Then
                                ' The label pair chosen here must follow the boundary arrays read
                                ' in the rows, which swap sides with AlternativeHypo.
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ' Only design 6 can reach this branch, because design 5 has just
                                ' been forced to 2.
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ' This line has six entries, one for each cell passed per row in
                            ' designs 5, 6, 8 and 9.
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 7
                            ' This header is the same as design 4's. If either is changed, the
                            ' other needs the same change.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 8, 9
                            If looks(0).GSDesign = 8 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            ' Designs 8 and 9 repeat the design 5 and 6 header entry for entry,
                            ' including the extra top line.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    End Select
                End If
                ' rowCount is raised before the design switch. A look is therefore counted even
                ' when GSDesign is outside 1 to 9 and no row is appended. With three looks and a
                ' known design, rowCount ends at 3.
                rowCount = rowCount + 1
                ' A new 21-slot array is made for each row, so no cell carries over from the
                ' previous look. Slots that are not filled stay Nothing and are not passed on.
                ' Because rowValues is ByRef, the caller ends up holding the last row's array.
                rowValues = New Object(20) {}
                ' This second switch on the same value picks the cell layout. Cells use slots 0, 2
                ' and 3, plus 5, 6 and 7 in the six-column designs. Slot 1 is never filled, and
                ' slot 4 holds the information fraction only in the four-column designs.
                Select Case looks(0).GSDesign
                    Case 1
                        With looks(lookIndex)
                            ' The look number comes from the loop counter, so rows are numbered 1
                            ' to lookCount whatever lookIndex is.
                            rowValues(0) = i.ToString
                            ' With AlternativeHypo = 2 the cell reads the HiBndZ array and takes 1
                            ' - NormalCdf2(Z). Any other value reads LoBndZ and uses NormalCdf2(Z)
                            ' unchanged.
                            If looks(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                ' Each boundary array marks a look with no boundary by storing
                                ' exactly infiniteBound or -infiniteBound. The test is exact equality, so
                                ' a value that is only close to the marker prints as a
                                ' probability. For a marker, -1.7E+308 is formatted with infinityFormat
                                ' instead of probFormat, so the formatter decides how such a cell
                                ' looks. Every cell below uses this same pattern.
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    ' For example, if NormalCdf2 returns 0.975 for the stored Z,
                                    ' the cell shows 0.025 formatted with probFormat.
                                    rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    ' The lower branch keeps NormalCdf2 unchanged: a return of
                                    ' 0.025 is shown as 0.025.
                                    rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            End If
                            ' Prefix is always "" here, so the information fraction prints
                            ' with infoFormat alone.
                            rowValues(3) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                            ' Design 1 passes three cells, each followed by 0, then the report, an
                            ' empty string and 0. The cell count must stay at three to match its
                            ' header.
                            ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                        End With
                    Case 2, 3
                        With looks(lookIndex)
                            rowValues(0) = i.ToString
                            ' Repeating the header's assignment keeps every design 2 row on the
                            ' AlternativeHypo = 2 branch below.
                            If looks(0).GSDesign = 2 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            If looks(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                ' The second column reads BH from the side opposite to BE. With
                                ' AlternativeHypo = 2 it takes BH.LoBndZ with NormalCdf2(Z).
                                ' Otherwise it takes BH.HiBndZ with 1 - NormalCdf2(Z). The two
                                ' columns thus give tails in opposite directions.
                                Z = .BH.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            Else
                                ' Only design 3 can reach this branch, since design 2 was forced
                                ' to 2 just above.
                                Z = .BE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BH.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            End If
                            ' The information fraction goes to slot 4 because it is the fourth
                            ' column in this layout.
                            rowValues(4) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                            ' Four cells are passed, matching the four-entry header lines of
                            ' designs 2 and 3.
                            ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                        End With
                    Case 4
                        With looks(lookIndex)
                            rowValues(0) = i.ToString
                            If looks(0).AlternativeHypo = 2 Then
                                ' In design 4 both columns take tails in the same direction. With
                                ' AlternativeHypo = 2, BE.HiBndZ and BFE.LoBndZ both go through 1
                                ' - NormalCdf2. Otherwise BE.LoBndZ and BFE.HiBndZ both use
                                ' NormalCdf2 unchanged.
                                Z = .BE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    ' A LoBndZ value is turned into 1 - NormalCdf2 here. If
                                    ' NormalCdf2 returns 0.9 for Z, the cell shows 0.1.
                                    rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                ' Here a HiBndZ value uses NormalCdf2 unchanged, the mirror of the
                                ' BFE.LoBndZ cell in the other branch.
                                Z = .BFE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            End If
                            rowValues(4) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                            ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                        End With
                    Case 5, 6
                        With looks(lookIndex)
                            rowValues(0) = i.ToString
                            ' Forcing design 5 again on each row keeps the branch below in line
                            ' with the header labels chosen on the first pass.
                            If looks(0).GSDesign = 5 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            If looks(0).AlternativeHypo = 2 Then
                                ' Designs 5 and 6 fill four probability cells. Slots 2 and 3 take
                                ' BE and BFE with the same tails as design 4, and slots 5 and 6
                                ' take BH and BFH.
                                Z = .BE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                ' In this branch BH.LoBndZ and BFH.HiBndZ both use NormalCdf2
                                ' unchanged. Slots 5 and 6 therefore share one tail direction, the
                                ' opposite of slots 2 and 3.
                                Z = .BH.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFH.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            Else
                                ' Only design 6 reaches this branch, since design 5 was forced to
                                ' 2 above.
                                Z = .BE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                ' The BH and BFH sides swap here: BH.HiBndZ and BFH.LoBndZ both go
                                ' through 1 - NormalCdf2.
                                Z = .BH.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFH.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            End If
                            ' The information fraction is the sixth cell and goes in slot 7, which
                            ' leaves slot 4 empty.
                            rowValues(7) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                            ' Six cells are passed in slot order 0, 2, 3, 5, 6 and 7, matching the
                            ' six-entry last header line.
                            ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                        End With
                    Case 7
                        With looks(lookIndex)
                            ' Design 7 builds its rows exactly as design 4 does, from the same
                            ' arrays with the same tails. A change to one needs the same change in
                            ' the other.
                            rowValues(0) = i.ToString
                            If looks(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            End If
                            ' As in design 4, the information fraction is the fourth cell, in slot
                            ' 4.
                            rowValues(4) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                            ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                        End With
                    Case 8, 9
                        With looks(lookIndex)
                            rowValues(0) = i.ToString
                            ' Designs 8 and 9 repeat the rows of designs 5 and 6, and design 8 is
                            ' forced to AlternativeHypo = 2 as design 5 is.
                            If looks(0).GSDesign = 8 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            If looks(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BH.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFH.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            Else
                                ' Only design 9 can reach this branch, because design 8 was forced
                                ' to 2 just above.
                                Z = .BE.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BH.HiBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                                Z = .BFH.LoBndZ(i)
                                If Z = infiniteBound Or Z = -infiniteBound Then
                                    rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                                Else
                                    rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), probFormat)
                                End If
                            End If
                            ' Slot 7 again holds the information fraction, after the four
                            ' probability cells.
                            rowValues(7) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)
                            ' The cell order must match the six-entry header line written for
                            ' designs 8 and 9.
                            ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                        End With
                End Select
            Next
        Else
            ' For a nonzero errorCode no boundary rows are written. An empty subheading comes before
            ' the message.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' The message comes from a fixed resource and errorCode is not written out, so every
            ' nonzero value gives the same text.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1956041), 0, report, 3)
        End If
        ' These settings are applied on both branches after the content, including when lookCount is
        ' 0.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
