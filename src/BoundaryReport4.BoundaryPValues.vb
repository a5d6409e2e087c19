' Builds a report table of boundary tail probabilities, one row for each look from 1 to lookCount,
' for the look chosen by lookIndex. On the first pass a header block is written once: a title,
' subheadings, the result of DesignModel.PrepareLook and two rows of column headings. The headings
' are chosen by looks(0).GSDesign, the same value that later picks the row layout. Each row turns
' stored boundary z-values into one-sided normal probabilities through NormalCdf2 and appends them
' with the look number and the information proportion. Designs 2, 5 and 8 overwrite
' looks(0).AlternativeHypo with 2, which decides which tail and which bound feed each column. The
' report layout settings are applied last.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module BoundaryReport4
    ''' <summary>
    ''' Fills report in place, and several arguments are changed for the caller. lineCount ends
    ''' equal to the number of rows written, cells is reallocated on every look, and
    ''' looks(0).AlternativeHypo and looks(lookIndex).BE.LoSpentCum(0) may be overwritten. The
    ''' z-bound arrays are indexed 1 To lookCount, so they must hold at least lookCount + 1 entries.
    ''' </summary>
    Private Sub BuildBoundaryTable(ByRef lookIndex As Integer, ByRef lineCount As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef infinity As Double, ByRef maxInfoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infinityFormat As String, ByRef cells As Object(), ByRef report As PanelObjects.HeType)

        ' lineCount must start at 0 so the header test below is true on the first look. If
        ' lookCount is below 1 the loop never runs, lineCount stays 0 and only the final settings
        ' call reaches the report.
        lineCount = 0
        Dim prefix As String
        ' Acts as a one-shot flag together with lineCount. After the first look both are nonzero,
        ' so the Or test is false for every later look and the header is written exactly once.
        Dim headerShown As Integer = 0
        ' Writes into the caller's look data: the zero-th cumulative entry of BE.LoSpentCum is set
        ' to 0 before any row is built.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' prefix stays empty here, so the information column shows only the formatted value. The
        ' concatenation keeps a spot for a leading marker.
        prefix = ""
        For look As Integer = 1 To lookCount
            If lineCount = 0 Or headerShown = 0 Then
                headerShown = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' lookIndex is used twice: once to pick the look and once to pick the element of
                ' that look's InfoMaxVal array.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs between the alternative-hypothesis subheading and the heading
                ' that follows. It receives looks(0), not looks(lookIndex), so its output in the
                ' report sits at this point of the header.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' The heading calls must match the cells appended per row. Design 1 rows have 3
                ' entries (look, one probability, information). Designs 2/3, 4 and 7 have 4.
                ' Designs 5/6 and 8/9 have 6. The empty strings fill heading positions for those
                ' columns.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' This mutation of looks(0) persists after the method returns. It is made
                        ' before the headings so that design 2 always gets the same heading and
                        ' row branch as AlternativeHypo = 2.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' For design 5, as for 2 and 8, the alternative is forced to 2 before the
                        ' heading choice just below, so design 5 always takes the first heading
                        ' branch.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The heading text switches with AlternativeHypo because the row code
                        ' mirrors which tail each column reports. Each branch supplies six
                        ' positions, matching the six-entry rows.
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
                        ' Same forcing as for designs 2 and 5. Design 8 always shows the first
                        ' heading set, and design 9 follows the value already stored in
                        ' AlternativeHypo.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If

            ' Counting happens after the header check, so from the second look on lineCount is at
            ' least 1 and no header is repeated.
            lineCount = lineCount + 1

            ' ReDim without Preserve gives 21 fresh empty slots on every look, so nothing from the
            ' previous row can leak into this one. Slot 1, and slot 4 in the six-column designs,
            ' are never filled or passed on.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case 1
                    With looks(lookIndex)
                        cells(0) = CStr(look)
                        ' Under AlternativeHypo = 2 the column is the upper tail of the high
                        ' bound, 1 - NormalCdf2(HiBndZ). Otherwise it is the lower tail of the low
                        ' bound, NormalCdf2(LoBndZ). For example, if NormalCdf2 returns 0.975 for
                        ' the high bound, the cell shows 0.025.
                        If looks(0).AlternativeHypo = 2 Then
                            ' A bound equal to +infinity or -infinity, as given by the infinity
                            ' argument, is not passed to NormalCdf2. Instead the fixed value
                            ' -1.7E+308 is formatted with infinityFormat, so such a look shows
                            ' that format's output rather than a probability. The same guard is
                            ' repeated for every bound below.
                            If .BE.HiBndZ(look) = infinity Or .BE.HiBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BE.HiBndZ(look)), probFormat)
                            End If
                        Else
                            If .BE.LoBndZ(look) = infinity Or .BE.LoBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(look)), probFormat)
                            End If
                        End If
                        ' InfoPropsAct is indexed by look just like the bound arrays, so it also
                        ' needs entries 1 To lookCount.
                        cells(3) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Only the filled slots are passed, in column order 0, 2, 3. The trailing
                    ' empty string and 0 are passed unchanged in every case below.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    With looks(lookIndex)
                        cells(0) = CStr(look)
                        ' The row loop repeats the design-2 forcing. This keeps the branch choice
                        ' consistent with the headings even though they were written only on the
                        ' first look.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' Two mirrored branches. With AlternativeHypo = 2, BE gives the upper tail
                        ' of its high bound and BH the lower tail of its low bound. Otherwise BE
                        ' gives the lower tail of its low bound and BH the upper tail of its high
                        ' bound.
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(look) = infinity Or .BE.HiBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BE.HiBndZ(look)), probFormat)
                            End If
                            If .BH.LoBndZ(look) = infinity Or .BH.LoBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BH.LoBndZ(look)), probFormat)
                            End If
                        Else
                            If .BE.LoBndZ(look) = infinity Or .BE.LoBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(look)), probFormat)
                            End If
                            If .BH.HiBndZ(look) = infinity Or .BH.HiBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BH.HiBndZ(look)), probFormat)
                            End If
                        End If
                        ' The information column moves to slot 4 because slots 2 and 3 both hold
                        ' probabilities in this design.
                        cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    With looks(lookIndex)
                        cells(0) = CStr(look)
                        ' With AlternativeHypo = 2 both columns take an upper tail: 1 - NormalCdf2
                        ' of BE.HiBndZ and of BFE.LoBndZ. Otherwise both take a lower tail:
                        ' NormalCdf2 of BE.LoBndZ and of BFE.HiBndZ.
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(look) = infinity Or .BE.HiBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BE.HiBndZ(look)), probFormat)
                            End If
                            ' The BFE column reads the low bound but still applies 1 - NormalCdf2.
                            ' If NormalCdf2 gives 0.1 for that bound, the cell shows 0.9.
                            If .BFE.LoBndZ(look) = infinity Or .BFE.LoBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(look)), probFormat)
                            End If
                        Else
                            If .BE.LoBndZ(look) = infinity Or .BE.LoBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(look)), probFormat)
                            End If
                            If .BFE.HiBndZ(look) = infinity Or .BFE.HiBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(look)), probFormat)
                            End If
                        End If
                        cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    With looks(lookIndex)
                        cells(0) = CStr(look)
                        ' Design 5 is forced to AlternativeHypo = 2, as it was before the
                        ' headings. Design 6 keeps whatever value looks(0) already holds.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Four probability columns in slots 2, 3, 5 and 6. Under AlternativeHypo =
                        ' 2: BE high upper tail, BFE low upper tail, BH low lower tail, BFH high
                        ' lower tail. The else branch swaps both the bound and the tail for each
                        ' of the four.
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(look) = infinity Or .BE.HiBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BE.HiBndZ(look)), probFormat)
                            End If
                            If .BFE.LoBndZ(look) = infinity Or .BFE.LoBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(look)), probFormat)
                            End If
                            ' The BH and BFH columns take the opposite tail from BE and BFE in
                            ' this branch, so their values come from NormalCdf2 directly rather
                            ' than from its complement.
                            If .BH.LoBndZ(look) = infinity Or .BH.LoBndZ(look) = -infinity Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BH.LoBndZ(look)), probFormat)
                            End If
                            If .BFH.HiBndZ(look) = infinity Or .BFH.HiBndZ(look) = -infinity Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFH.HiBndZ(look)), probFormat)
                            End If
                        Else
                            ' Mirror branch: the BE and BFE columns now use NormalCdf2 directly on
                            ' their low and high bounds respectively.
                            If .BE.LoBndZ(look) = infinity Or .BE.LoBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(look)), probFormat)
                            End If
                            If .BFE.HiBndZ(look) = infinity Or .BFE.HiBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(look)), probFormat)
                            End If
                            ' The BH and BFH columns now use the complement, 1 - NormalCdf2, on
                            ' their high and low bounds respectively.
                            If .BH.HiBndZ(look) = infinity Or .BH.HiBndZ(look) = -infinity Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BH.HiBndZ(look)), probFormat)
                            End If
                            If .BFH.LoBndZ(look) = infinity Or .BFH.LoBndZ(look) = -infinity Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BFH.LoBndZ(look)), probFormat)
                            End If
                        End If
                        ' The information column sits in slot 7, after the four probability slots.
                        ' Slot 4 stays empty and is not passed.
                        cells(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' Six values are appended, in the order that matches the six-position headings
                    ' for designs 5 and 6.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                ' Design 7 uses the same row logic and the same headings as design 4. A change to
                ' one needs the matching change in the other to keep the table consistent.
                Case 7
                    With looks(lookIndex)
                        cells(0) = CStr(look)
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(look) = infinity Or .BE.HiBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BE.HiBndZ(look)), probFormat)
                            End If
                            If .BFE.LoBndZ(look) = infinity Or .BFE.LoBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(look)), probFormat)
                            End If
                        Else
                            If .BE.LoBndZ(look) = infinity Or .BE.LoBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(look)), probFormat)
                            End If
                            If .BFE.HiBndZ(look) = infinity Or .BFE.HiBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(look)), probFormat)
                            End If
                        End If
                        cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Designs 8 and 9 copy the row logic of designs 5 and 6 exactly, with 8 forcing
                ' AlternativeHypo to 2. Any edit there should be mirrored here.
                Case 8, 9
                    With looks(lookIndex)
                        cells(0) = CStr(look)
                        ' The forced value is written to looks(0), so it stays in place for every
                        ' later look and is still set when the method returns.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(look) = infinity Or .BE.HiBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BE.HiBndZ(look)), probFormat)
                            End If
                            If .BFE.LoBndZ(look) = infinity Or .BFE.LoBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(look)), probFormat)
                            End If
                            If .BH.LoBndZ(look) = infinity Or .BH.LoBndZ(look) = -infinity Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BH.LoBndZ(look)), probFormat)
                            End If
                            If .BFH.HiBndZ(look) = infinity Or .BFH.HiBndZ(look) = -infinity Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFH.HiBndZ(look)), probFormat)
                            End If
                        Else
                            ' The mirror branch is identical to the one for designs 5 and 6: BE
                            ' and BFE use the lower tail directly, and BH and BFH use the
                            ' complement.
                            If .BE.LoBndZ(look) = infinity Or .BE.LoBndZ(look) = -infinity Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(look)), probFormat)
                            End If
                            If .BFE.HiBndZ(look) = infinity Or .BFE.HiBndZ(look) = -infinity Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(look)), probFormat)
                            End If
                            If .BH.HiBndZ(look) = infinity Or .BH.HiBndZ(look) = -infinity Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BH.HiBndZ(look)), probFormat)
                            End If
                            If .BFH.LoBndZ(look) = infinity Or .BFH.LoBndZ(look) = -infinity Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(.BFH.LoBndZ(look)), probFormat)
                            End If
                        End If
                        cells(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                    End With
                    ' The column order 0, 2, 3, 5, 6, 7 must stay aligned with the two
                    ' six-position heading calls made for designs 8 and 9 above.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
            End Select
        Next look
        ' Applied once after the loop, centring the table and setting its precision and spacing
        ' values. It runs even when no rows were appended.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0#, 0.25#, 0.5#, 1, 0.5#, 0.5#, 0.5#, 0.5#, 0.25#, 0.25#, 0.25#, 0.5#, 0.5#)

    End Sub

End Module
