' Writes a group sequential design's boundary table into a report object, with one row per look.
' The single procedure first writes a title, subheadings and rows of column headings chosen by
' looks(0).GSDesign. It then turns each look's stored z-value boundaries from looks(lookIndex)
' into tail probabilities and appends them next to that look's information fractions and look
' value. Which of the boundary sets BE, BH, BFE and BFH are read, and which tail is taken, depends
' on the design kind and on looks(0).AlternativeHypo. The procedure itself sets AlternativeHypo to
' 2 for design kinds 2, 5 and 8. Layout settings are applied to the report only after every row
' has been appended.
Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Every argument is ByRef, so changes reach the caller. rowCount comes back as the number of
    ''' looks processed, and cells is left holding the last row's array. looks(0).AlternativeHypo
    ''' may come back overwritten, and looks(lookIndex).BE.LoSpentCum(0) comes back zeroed.
    ''' lookValues, InfoPropsActTime, InfoPropsAct and each boundary array read here are indexed
    ''' from 1 through lookCount, so they must have at least that many elements beyond index 0.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef lookValues() As Double, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef infoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef proportionFormat As String, ByRef lookValueFormat As String, ByRef probabilityFormat As String, ByRef infiniteFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        Dim zValue As Double, lookNumber As Integer
        Dim prefix As String = Nothing
        Dim headerWritten As Integer
        ' rowCount is reset here and counted up once per look, which lets the loop detect its
        ' first pass below.
        rowCount = 0
        headerWritten = 0
        ' Index 0 comes before look 1, where the loop starts, so this zero is the cumulative value
        ' in place before any look. The loop itself never reads this array.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0#
        ' Looks are numbered from 1. If lookCount is below 1 the body never runs, so no title,
        ' headings or rows are written, but the layout settings at the end are still applied.
        For lookNumber = 1 To lookCount
            ' On the first pass rowCount is 0, so the header is written. From then on rowCount is
            ' at least 1 and headerWritten is 1, so the condition is false. For example, with
            ' lookCount = 3 the header is written once, before look 1 only.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The value in this subheading is looks(lookIndex).InfoMaxVal at position
                ' lookIndex, formatted with infoFormat. The subheadings that follow take their
                ' data from looks(0) instead.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' This call sits inside the header block, so it runs once per report, between the
                ' second and third subheadings.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' The heading rows below must match the width of the data rows built later. Design
                ' 1 uses 5 columns, designs 2, 3, 4 and 7 use 6, and designs 5, 6, 8 and 9 use 8.
                ' Any GSDesign value outside 1 to 9 gets only the title and subheadings, with no
                ' heading rows.
                Select Case looks(0).GSDesign
                    Case 1
                        ' Design 1 gets two heading rows of five entries each, where an empty
                        ' string leaves that heading cell blank.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' For design 2 AlternativeHypo is forced to 2 before the headings are
                        ' chosen. The data rows repeat the same assignment, so headings and rows
                        ' agree whatever value the caller supplied. Design 3 keeps the caller's
                        ' value.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' Designs 2 and 3 share one pair of six-entry heading rows, whatever the
                        ' AlternativeHypo value.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ' Design 4 gets six-entry heading rows like designs 2 and 3, but the
                        ' second row uses different captions. AlternativeHypo is not changed for
                        ' this design.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' For design 5 AlternativeHypo is forced to 2 before it decides which
                        ' heading row to use. Design 6 keeps the caller's value.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' The eight-column designs get an extra single-entry heading row before
                        ' the two full-width rows.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The first full heading row depends on the tail direction, because the
                        ' eight boundary columns hold different sides of the boundaries in the two
                        ' branches of the data rows.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' This second heading row has eight entries, one for each value in the
                        ' eight-column data rows.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' For design 8 AlternativeHypo is forced to 2, in the same way design 5 is
                        ' handled. The heading layout is the same as for designs 5 and 6.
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
            ' The count goes up even when GSDesign is outside 1 to 9 and no row is appended, so
            ' rowCount always ends equal to lookCount when lookCount is at least 1.
            rowCount = rowCount + 1
            ' ReDim without Preserve gives a fresh 21-element array (indices 0 to 20) for each
            ' look, so no cell carries over from the previous look. cells(1) is never filled, and
            ' the appended rows skip it.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case 1
                    cells(0) = lookNumber.ToString
                    ' Design 1 shows a single boundary column. When AlternativeHypo is 2 it uses
                    ' the BE upper boundary; otherwise it uses the BE lower boundary.
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(lookIndex).BE.HiBndZ(lookNumber)
                        ' The match must be exact to plus or minus infiniteZ. Such a boundary is
                        ' not turned into a probability: the fixed value -1.7E+308 is formatted
                        ' with infiniteFormat in its place, for either sign.
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            ' An upper boundary becomes its upper-tail probability, 1 minus
                            ' NormalCdf2(z). If NormalCdf2 is the standard normal distribution
                            ' function, z = 1.96 gives about 1 - 0.975 = 0.025.
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    Else
                        zValue = looks(lookIndex).BE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            ' A lower boundary uses the lower tail directly. Under the same
                            ' assumption, z = -1.96 also gives about 0.025.
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    End If
                    ' prefix is never assigned, so it stays Nothing, and VB's & treats Nothing as
                    ' an empty string. The cell therefore holds only the formatted
                    ' InfoPropsActTime value. The next two cells hold the look value and
                    ' InfoPropsAct, each with its own format.
                    cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(lookNumber), proportionFormat)
                    cells(4) = prefix & NumberFormatter.FormatValue(lookValues(lookNumber), lookValueFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                    ' The row has five values: the look number, one boundary probability and three
                    ' trailing values. Each value is followed by a 0 argument.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, report, "", 0)
                Case 2, 3
                    cells(0) = lookNumber.ToString
                    ' Because of this assignment, design 2 always takes the branch that reads the
                    ' BE upper and BH lower boundaries. Design 3 follows AlternativeHypo as
                    ' supplied.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(lookIndex).BE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        ' The second column comes from BH on the side opposite to BE. In this
                        ' branch BE is the upper boundary with the upper tail and BH the lower
                        ' with the lower tail; the Else branch swaps both.
                        zValue = looks(lookIndex).BH.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    Else
                        ' This mirrors the branch above: BE's lower boundary uses the lower tail
                        ' and BH's upper boundary uses 1 minus NormalCdf2.
                        zValue = looks(lookIndex).BE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BH.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    End If
                    ' The trailing values move to cells 4 to 6 because cells 2 and 3 now hold two
                    ' boundary probabilities.
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(lookNumber), proportionFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(lookValues(lookNumber), lookValueFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                    ' The row has six values, matching the six-entry heading rows written for
                    ' designs 2 and 3.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 4
                    cells(0) = lookNumber.ToString
                    ' Design 4 pairs BE with BFE instead of BH, and AlternativeHypo is read as
                    ' given. In this branch both cells use the upper tail, including the one from
                    ' BFE's lower boundary.
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(lookIndex).BE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    Else
                        ' In this branch both cells use NormalCdf2 directly, including the one
                        ' from BFE's upper boundary.
                        zValue = looks(lookIndex).BE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(lookNumber), proportionFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(lookValues(lookNumber), lookValueFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                    ' The six values here fill the same layout as designs 2 and 3.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 5, 6
                    cells(0) = lookNumber.ToString
                    ' For design 5 AlternativeHypo is forced to 2, as was done when the headings
                    ' were chosen, so the row branch matches the heading row already written.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        ' Four boundary columns are filled. Cells 2 and 3 come from BE and BFE,
                        ' and cells 5 and 6 from BH and BFH. cells(4) stays empty and is left out
                        ' of the appended row.
                        zValue = looks(lookIndex).BE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        ' When AlternativeHypo is 2, BH's lower boundary and BFH's upper boundary
                        ' are both converted with NormalCdf2 directly, unlike BE and BFE above
                        ' them.
                        zValue = looks(lookIndex).BH.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFH.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    Else
                        ' The Else branch reverses the tails for each set. BE's lower and BFE's
                        ' upper boundaries use NormalCdf2 directly, while BH's upper and BFH's
                        ' lower boundaries use 1 minus NormalCdf2.
                        zValue = looks(lookIndex).BE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BH.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFH.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    End If
                    ' The trailing values shift to cells 7 to 9 because cells 5 and 6 hold the BH
                    ' and BFH probabilities.
                    cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(lookNumber), proportionFormat)
                    cells(8) = prefix & NumberFormatter.FormatValue(lookValues(lookNumber), lookValueFormat)
                    cells(9) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                    ' The row has eight values: the look number, four boundary probabilities and
                    ' three trailing values. This matches the eight-entry heading rows.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
                Case 7
                    cells(0) = lookNumber.ToString
                    ' Design 7 reads the same boundaries and uses the same tails and cells as
                    ' design 4, with AlternativeHypo read as given.
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(lookIndex).BE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    Else
                        zValue = looks(lookIndex).BE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(lookNumber), proportionFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(lookValues(lookNumber), lookValueFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                    ' This six-value row matches the heading rows written for design 7.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 8, 9
                    cells(0) = lookNumber.ToString
                    ' For design 8 AlternativeHypo is forced to 2, as was done for the headings.
                    ' Design 9 follows the caller's value. The cell layout matches designs 5 and
                    ' 6.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(lookIndex).BE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        ' As in designs 5 and 6, the BH and BFH boundaries fill cells 5 and 6,
                        ' with the tails reversed relative to BE and BFE in the same branch.
                        zValue = looks(lookIndex).BH.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFH.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    Else
                        ' This branch mirrors the one above: BE and BFE use NormalCdf2 directly,
                        ' while BH and BFH use 1 minus NormalCdf2.
                        zValue = looks(lookIndex).BE.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFE.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BH.HiBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                        zValue = looks(lookIndex).BFH.LoBndZ(lookNumber)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(zValue), probabilityFormat)
                        End If
                    End If
                    cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(lookNumber), proportionFormat)
                    cells(8) = prefix & NumberFormatter.FormatValue(lookValues(lookNumber), lookValueFormat)
                    cells(9) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                    ' This eight-value row skips cells 1 and 4, in the same way as the row for
                    ' designs 5 and 6.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
            End Select
        Next lookNumber
        ' The layout settings are applied once, after the loop, so they cover the header and every
        ' appended row. This also happens when no rows were written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
