' Builds a per-look table of boundary probabilities and information and spending values, and
' writes it into an output object. The title, the maximum-information and alternative-hypothesis
' subheadings and the column-label rows are written once, before the first row. After that, each
' look from 1 to lookCount adds one row whose columns depend on the design code in
' looks(0).GSDesign. Bound z-values are read from the BE, BH, BFE and BFH members of
' looks(lookIndex) and turned into probabilities with NormalCdf2 or its complement. Design codes
' 2, 5 and 8 set looks(0).AlternativeHypo to 2 before the header and the rows read it.
Option Strict Off
Option Explicit On
Imports Pass2023.Enums
Partial Module SpendingTableBuilder

    ''' <summary>
    ''' Rows come from looks(lookIndex), but the design code and the hypothesis choice come from
    ''' looks(0), so both entries must be filled before the call. Any bound value equal to
    ''' +infiniteBound or -infiniteBound is printed as a fixed value in infinityFormat instead of a
    ''' probability. The caller sees lineCount, cells, looks and output as the method leaves them.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef lineCount As Integer, ByRef lookCount As Integer, ByRef spentValues() As Double, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteBound As Double, ByRef maxInfoFormat As String, ByRef spareFormat1 As String, ByRef spareFormat2 As String, ByRef infoFormat As String, ByRef spentFormat As String, ByRef probabilityFormat As String, ByRef infinityFormat As String, ByRef cells() As Object, ByRef output As PanelObjects.HeType)
        Dim boundZ As Double
        Dim prefix As String
        ' lineCount counts the rows written in this call. On return it equals lookCount, or stays
        ' 0 when lookCount is below 1.
        lineCount = 0
        ' headerDone is set to 1 by the first pass through the header block. Together with
        ' lineCount, this keeps the header from being written again on later looks.
        Dim headerDone As Integer = 0
        ' Slot 0 of the cumulative lower-spending array of the chosen look is set to zero before
        ' any row is written.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Looks are numbered from 1, so index 0 of the bound and information arrays is never read
        ' here. Each array must have at least lookCount+1 elements.
        For i As Integer = 1 To lookCount
            ' Or evaluates both sides. The block runs while either flag is still 0, which only
            ' happens on the first iteration, because both flags become nonzero here and on the
            ' line that adds a row.
            If (lineCount = 0 Or headerDone = 0) Then
                headerDone = 1
                ' The title and subheadings are written before the design switch. A design code
                ' outside 1–9 still gets them, but it gets no column labels and no rows.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, output)
                ' The maximum-information value is taken from InfoMaxVal at position lookIndex of
                ' looks(lookIndex) and formatted with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, output, 3)
                ' The alternative-hypothesis text comes from looks(0), the same entry whose
                ' GSDesign selects the layout below.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                ' PrepareLook is called on looks(0) between the two subheadings, so anything it
                ' writes to output appears at that point in the header.
                DesignModel.PrepareLook(looks(0), output)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, output, 3)
                ' Each case writes the column-label rows for its layout. The number of labels has
                ' to match the number of cells the matching row case sends to
                ' AppendNumberedValues: five for design 1, six for designs 2, 3, 4 and 7, and
                ' eight for designs 5, 6, 8 and 9.
                Select Case looks(0).GSDesign
                    ' Design 1 has one bound column, so there are two label rows and no second
                    ' bound heading.
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, _
                            "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, _
                            StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
                    ' Designs 2 and 3 share labels. Design 2 differs only in forcing
                    ' AlternativeHypo to 2 first, and that value stays in looks(0) after this
                    ' method returns.
                    Case 2, 3
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, _
                            "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, _
                            StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
                    ' Design 4 uses the same two label rows as design 7.
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, _
                            "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, _
                            StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
                    ' Designs 5 and 6 write an extra heading line first. The middle label row then
                    ' depends on AlternativeHypo, which design 5 has just forced to 2 and design 6
                    ' keeps as given.
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, _
                                StringTable.GetResourceString(1941779), 0, "", 0, _
                                StringTable.GetResourceString(74457), 0, "", 0, _
                                StringTable.GetResourceString(74411), 0, output)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, _
                                StringTable.GetResourceString(1941861), 0, "", 0, _
                                StringTable.GetResourceString(74457), 0, "", 0, _
                                StringTable.GetResourceString(74411), 0, output)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, _
                            StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, _
                            StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
                    ' Design 7's labels are identical to design 4's.
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, _
                            "", 0, StringTable.GetResourceString(74411), 0, output)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, _
                            StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
                    ' Designs 8 and 9 repeat the header of designs 5 and 6, with design 8 forcing
                    ' AlternativeHypo to 2.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, _
                                StringTable.GetResourceString(1941779), 0, "", 0, _
                                StringTable.GetResourceString(74457), 0, "", 0, _
                                StringTable.GetResourceString(74411), 0, output)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, _
                                StringTable.GetResourceString(1941861), 0, "", 0, _
                                StringTable.GetResourceString(74457), 0, "", 0, _
                                StringTable.GetResourceString(74411), 0, output)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, _
                            StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, _
                            StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
                End Select
            End If
            ' The increment comes after the header check, so the header test sees lineCount = 0
            ' only on the first look.
            lineCount = lineCount + 1
            ' A fresh 21-element Object array is made for every row, so no value from the previous
            ' look can carry into a cell this row leaves unset. The caller's variable ends up
            ' holding the last row's array.
            ReDim cells(20)
            ' Each case fills cell 0 with the look number, fills the bound cells, and then fills
            ' the time-information, spent and information cells from InfoPropsActTime, spentValues
            ' and InfoPropsAct at index i.
            Select Case looks(0).GSDesign
                ' Design 1 writes a single bound probability into cells(2). Which side is used
                ' depends on AlternativeHypo.
                Case 1
                    cells(0) = i.ToString
                    ' With AlternativeHypo = 2, the upper bound is reported as 1 − NormalCdf2(z).
                    ' In the other case, the lower bound is reported as NormalCdf2(z) itself.
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(lookIndex).BE.HiBndZ(i)
                        ' Both signs of infiniteBound are checked, so either one replaces the
                        ' probability with the fixed value. NormalCdf2 is never called with that
                        ' bound.
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            ' Worked example: if NormalCdf2 gives 0.975 for a bound, this cell
                            ' shows 1 − 0.975 = 0.025 in probabilityFormat.
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = looks(lookIndex).BE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            ' For a lower bound the value from NormalCdf2 is shown unchanged. For
                            ' example, 0.025 stays 0.025.
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    ' prefix is concatenated in front of each of the three information and
                    ' spending cells.
                    cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(4) = prefix & NumberFormatter.FormatValue(spentValues(i), spentFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' cells(1) is never filled and is not passed on. The five values reach
                    ' AppendNumberedValues in this column order.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, output, "", 0)
                ' Designs 2 and 3 report two bounds: one from BE in cells(2) and the opposite side
                ' from BH in cells(3).
                Case 2, 3
                    cells(0) = i.ToString
                    ' Design 2 is forced to AlternativeHypo 2 again on every row. This matches
                    ' what its header branch already set, so the header and the rows agree.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' With AlternativeHypo = 2, BE's upper bound is shown as a complement and BH's
                    ' lower bound directly. Otherwise, BE's lower bound is shown directly and BH's
                    ' upper bound as a complement.
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(lookIndex).BE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' The BH lower bound goes through NormalCdf2 unchanged, unlike the BE
                        ' upper bound just above.
                        boundZ = looks(lookIndex).BH.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = looks(lookIndex).BE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' In this branch, the BH upper bound is the value that takes the 1 −
                        ' NormalCdf2 form.
                        boundZ = looks(lookIndex).BH.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    ' The information and spending cells shift to 4–6 because cells(3) now holds
                    ' the second bound.
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(spentValues(i), spentFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Six values are appended: the look number, two bound probabilities and three
                    ' information and spending values.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)
                ' Design 4 pairs a BE bound in cells(2) with a BFE bound in cells(3). Design 7
                ' below repeats this logic line for line.
                Case 4
                    cells(0) = i.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(lookIndex).BE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' With AlternativeHypo = 2, the BFE lower bound is shown as 1 −
                        ' NormalCdf2(z), the same form used for the BE upper bound in this branch.
                        boundZ = looks(lookIndex).BFE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = looks(lookIndex).BE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' In the other branch, the BFE upper bound is shown as NormalCdf2(z)
                        ' unchanged, the same form as the BE lower bound above it.
                        boundZ = looks(lookIndex).BFE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(spentValues(i), spentFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)
                ' Design 7 produces exactly the same cells and columns as design 4.
                Case 7
                    cells(0) = i.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(lookIndex).BE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = looks(lookIndex).BE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(spentValues(i), spentFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)
                ' Designs 5 and 6 report four bounds: BE in cells(2), BFE in cells(3), BH in
                ' cells(5) and BFH in cells(6). The information and spending values move to cells
                ' 7–9.
                Case 5, 6
                    cells(0) = i.ToString
                    ' Design 5 is forced to AlternativeHypo 2 here as in its header branch. Design
                    ' 6 keeps whatever value looks(0) already holds.
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(lookIndex).BE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' In this branch, BH's lower bound and BFH's upper bound are both shown as
                        ' NormalCdf2(z) without a complement.
                        boundZ = looks(lookIndex).BH.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' The BFH upper bound uses the plain NormalCdf2 form, the same as BH's
                        ' lower bound.
                        boundZ = looks(lookIndex).BFH.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = looks(lookIndex).BE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' In the other branch, the forms swap: BH's upper bound and BFH's lower
                        ' bound are both shown as 1 − NormalCdf2(z).
                        boundZ = looks(lookIndex).BH.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' The BFH lower bound takes the complement, matching the BH upper bound
                        ' just above.
                        boundZ = looks(lookIndex).BFH.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    ' Because cells 5 and 6 hold bounds, the time-information, spent and
                    ' information values go to cells 7, 8 and 9.
                    cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(8) = prefix & NumberFormatter.FormatValue(spentValues(i), spentFormat)
                    cells(9) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' cells(1) and cells(4) are skipped, so eight values are appended in this
                    ' order to match the four-bound header.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, output, "", 0)
                ' Designs 8 and 9 repeat the four-bound row of designs 5 and 6, with design 8
                ' forcing AlternativeHypo to 2.
                Case 8, 9
                    cells(0) = i.ToString

                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If

                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(lookIndex).BE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BH.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFH.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = looks(lookIndex).BE.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFE.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BH.HiBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = looks(lookIndex).BFH.LoBndZ(i)
                        If (boundZ = infiniteBound Or boundZ = -infiniteBound) Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(8) = prefix & NumberFormatter.FormatValue(spentValues(i), spentFormat)
                    cells(9) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' The same eight-cell order as designs 5 and 6 is used, so the header labels
                    ' written for designs 8 and 9 line up with these columns.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, output, "", 0)
            End Select

        Next i

        ' Layout and number settings are applied once, after every row exists, so they cover the
        ' whole table. This call also runs when lookCount is below 1 and no rows were added.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", _
            ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, _
            1, 0.5, 0.5, 0.5, 0.5, _
            0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub
End Module
