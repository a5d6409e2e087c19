' Writes a table with one row per stage into a report, showing each stage's boundaries as
' probabilities taken from their z values. The single method writes the title, subheadings and
' column headers once, then appends one row per stage, and finally applies the report layout
' settings. The column set for both the headers and the rows comes from looks(0).GSDesign, while
' the boundary and information values come from looks(lookIndex). For some designs the method
' changes looks(0).AlternativeHypo, and that change stays in the caller's array after the method
' returns.
Partial Module BoundaryCalculator6

#Region "Subroutines, Functions, Delegates, Static Things..."

    ''' <summary>
    ''' All arguments are ByRef, so what the method changes in rowCount, rowValues,
    ''' looks(0).AlternativeHypo and looks(lookIndex).BE.LoSpentCum is visible to the caller
    ''' afterwards. The infinity argument is the value that marks an open boundary; a bound equal to
    ''' it or to its negative is printed as a special cell rather than as a probability.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef infinity As Double, ByRef maxInfoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef infoFormat As String, ByRef probabilityFormat As String, ByRef infiniteFormat As String, ByRef rowValues() As Object, ByRef report As HeType)

        Dim AsString As String

        ' rowCount counts the rows appended below and ends equal to stageCount when stageCount is
        ' at least 1. It stays 0 when the loop does not run.
        rowCount = 0
        ' Flag and rowCount together make sure the header block is written only on the first
        ' stage. After that pass Flag is 1 and rowCount is at least 1, so the Or condition is
        ' never true again.
        Dim Flag As Integer = 0
        ' Slot 0 of the cumulative array is set to zero before the loop. Stages run from 1, and
        ' this method never reads the array itself.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' When stageCount is below 1 the loop is skipped, so no title, headers or rows are
        ' written, but ApplyReportSettings at the end still runs.
        For stage = 1 To stageCount
            If rowCount = 0 Or Flag = 0 Then
                Flag = 1
                ' The title and subheadings come from StringTable by numeric key. The column
                ' header rows written below must have as many cells as the data rows of the same
                ' design, or the columns will not line up.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The maximum information value is indexed by lookIndex both in the array element
                ' and in InfoMaxVal, and it is formatted with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' The alternative-hypothesis text is always taken from looks(0), whatever
                ' lookIndex is.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook is given looks(0) and the report between the subheadings, so
                ' whatever it writes comes out in that position in the header block.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Each design value writes header rows whose cell count matches the data row built
                ' for the same value in the second Select Case. Design 1 has 3 columns, designs 2,
                ' 3, 4 and 7 have 4, and designs 5, 6, 8 and 9 have 6. Any other value writes no
                ' column headers.
                Select Case looks(0).GSDesign
                    Case 1
                        ' Each InvokeLateCall takes text and 0 in pairs and then the report, and
                        ' writes one header row. A "" pair leaves that cell empty.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on looks(0). This sets the header
                        ' here and also the branch the row code takes below, and the change stays
                        ' after the method returns.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' Design 5 forces AlternativeHypo to 2 in the same way design 2 does. The
                        ' header text chosen just below therefore depends on the value after this
                        ' assignment.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Designs 5, 6, 8 and 9 write an extra header row first. The next row then
                        ' picks one of two texts depending on AlternativeHypo.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' This second header row has 6 labelled cells, matching the 6 values that
                        ' rows of designs 5, 6, 8 and 9 pass to AppendNumberedValues.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' Design 8 forces AlternativeHypo to 2, just as designs 2 and 5 do.
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select

            End If
            ' rowCount is raised before the design is checked, so a GSDesign outside 1 to 9 still
            ' counts rows even though no row is appended.
            rowCount = rowCount + 1
            ' Each stage gets a new array of 21 elements, so no value from the previous stage can
            ' leak into a cell this design does not fill. Slot 1 is never filled, and slot 4 is
            ' skipped by designs 5, 6, 8 and 9.
            ReDim rowValues(20)
            Select Case looks(0).GSDesign
                Case 1
                    With looks(lookIndex)
                        ' The first cell of each row is the stage number as text.
                        rowValues(0) = stage.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            ' The test is an exact match against infinity or -infinity. A bound
                            ' that is very large but not equal to either still goes through
                            ' NormalCdf2.
                            If .BE.HiBndZ(stage) = infinity Or .BE.HiBndZ(stage) = -infinity Then
                                ' The same sentinel, -1.7E+308 with infiniteFormat, is used for
                                ' both +infinity and -infinity bounds, so the cell does not show
                                ' which sign the bound had.
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                ' With AlternativeHypo 2, an upper bound is shown as the
                                ' complement 1 - NormalCdf2(z). For example, if NormalCdf2
                                ' returned 0.975 for the bound, the cell would show 0.025 in
                                ' probabilityFormat.
                                rowValues(2) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BE.HiBndZ(stage))), probabilityFormat)
                            End If
                        Else
                            If .BE.LoBndZ(stage) = infinity Or .BE.LoBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                ' For any other AlternativeHypo value, the lower bound is shown as
                                ' NormalCdf2(z) itself, with no complement.
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(stage)), probabilityFormat)
                            End If
                        End If
                        ' The last cell is the information value for this stage, from InfoPropsAct
                        ' and formatted with infoFormat. Every design puts this cell last.
                        rowValues(3) = AsString & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)
                        ' Only the filled slots (0, 2 and 3) are passed, each followed by 0, then
                        ' the report, "" and 0. The unused slot 1 never reaches the report.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                    End With
                Case 2, 3
                    With looks(lookIndex)
                        rowValues(0) = stage.ToString
                        ' Forcing AlternativeHypo here as well as in the header means the row
                        ' branch matches the header, even if the header block had used a different
                        ' value.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(stage) = infinity Or .BE.HiBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BE.HiBndZ(stage))), probabilityFormat)
                            End If
                            ' The second boundary column comes from BH, using the lower bound as
                            ' NormalCdf2(z) when AlternativeHypo is 2.
                            If .BH.LoBndZ(stage) = infinity Or .BH.LoBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BH.LoBndZ(stage)), probabilityFormat)
                            End If
                        Else
                            If .BE.LoBndZ(stage) = infinity Or .BE.LoBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(stage)), probabilityFormat)
                            End If
                            If .BH.HiBndZ(stage) = infinity Or .BH.HiBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                ' When AlternativeHypo is not 2, the roles swap: BE uses its lower
                                ' bound and BH uses the complement of its upper bound.
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(.BH.HiBndZ(stage)), probabilityFormat)
                            End If
                        End If
                        rowValues(4) = AsString & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                    End With
                Case 4
                    With looks(lookIndex)
                        rowValues(0) = stage.ToString
                        ' Design 4 does not force AlternativeHypo, so its rows follow whatever
                        ' value looks(0) already holds, including a value set by an earlier call.
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(stage) = infinity Or .BE.HiBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BE.HiBndZ(stage))), probabilityFormat)
                            End If
                            ' Design 4's second column comes from BFE. With AlternativeHypo 2 it
                            ' is the complement of the lower bound.
                            If .BFE.LoBndZ(stage) = infinity Or .BFE.LoBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(stage))), probabilityFormat)
                            End If
                        Else
                            If .BE.LoBndZ(stage) = infinity Or .BE.LoBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(stage)), probabilityFormat)
                            End If
                            ' In the other branch, BFE's upper bound is shown as NormalCdf2(z)
                            ' without a complement.
                            If .BFE.HiBndZ(stage) = infinity Or .BFE.HiBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(stage)), probabilityFormat)
                            End If
                        End If
                        rowValues(4) = AsString & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                    End With
                ' Designs 5 and 6 fill four boundary cells, slots 2, 3, 5 and 6, from BE, BFE, BH
                ' and BFH, plus the information cell in slot 7.
                Case 5, 6
                    With looks(lookIndex)
                        rowValues(0) = stage.ToString
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(stage) = infinity Or .BE.HiBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BE.HiBndZ(stage))), probabilityFormat)
                            End If
                            If .BFE.LoBndZ(stage) = infinity Or .BFE.LoBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(stage))), probabilityFormat)
                            End If
                            ' When AlternativeHypo is 2, BH's lower bound goes into slot 5 as
                            ' NormalCdf2(z), and BFH's upper bound goes into slot 6 as
                            ' NormalCdf2(z).
                            If .BH.LoBndZ(stage) = infinity Or .BH.LoBndZ(stage) = -infinity Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BH.LoBndZ(stage)), probabilityFormat)
                            End If
                            If .BFH.HiBndZ(stage) = infinity Or .BFH.HiBndZ(stage) = -infinity Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFH.HiBndZ(stage)), probabilityFormat)
                            End If
                        Else
                            If .BE.LoBndZ(stage) = infinity Or .BE.LoBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(stage)), probabilityFormat)
                            End If
                            If .BFE.HiBndZ(stage) = infinity Or .BFE.HiBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(stage)), probabilityFormat)
                            End If
                            ' In the other branch, BH's upper bound and BFH's lower bound are both
                            ' shown as complements, 1 - NormalCdf2(z), in slots 5 and 6.
                            If .BH.HiBndZ(stage) = infinity Or .BH.HiBndZ(stage) = -infinity Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(.BH.HiBndZ(stage)), probabilityFormat)
                            End If
                            If .BFH.LoBndZ(stage) = infinity Or .BFH.LoBndZ(stage) = -infinity Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(.BFH.LoBndZ(stage)), probabilityFormat)
                            End If
                        End If
                        rowValues(7) = AsString & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)
                        ' Slot 4 is left out of this call, so the six cells passed match the six
                        ' labelled header cells.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                    End With
                ' Design 7 fills its cells the same way as design 4. Its header is also written
                ' the same way as design 4's.
                Case 7
                    With looks(lookIndex)
                        rowValues(0) = stage.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(stage) = infinity Or .BE.HiBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BE.HiBndZ(stage))), probabilityFormat)
                            End If
                            If .BFE.LoBndZ(stage) = infinity Or .BFE.LoBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(stage))), probabilityFormat)
                            End If
                        Else
                            If .BE.LoBndZ(stage) = infinity Or .BE.LoBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(stage)), probabilityFormat)
                            End If
                            If .BFE.HiBndZ(stage) = infinity Or .BFE.HiBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(stage)), probabilityFormat)
                            End If
                        End If
                        rowValues(4) = AsString & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                    End With
                ' Designs 8 and 9 fill their cells the same way as designs 5 and 6, with design 8
                ' forcing AlternativeHypo to 2 first.
                Case 8, 9
                    With looks(lookIndex)
                        rowValues(0) = stage.ToString
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            If .BE.HiBndZ(stage) = infinity Or .BE.HiBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BE.HiBndZ(stage))), probabilityFormat)
                            End If
                            If .BFE.LoBndZ(stage) = infinity Or .BFE.LoBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(CDbl(1 - DistributionFunctions.NormalCdf2(.BFE.LoBndZ(stage))), probabilityFormat)
                            End If
                            If .BH.LoBndZ(stage) = infinity Or .BH.LoBndZ(stage) = -infinity Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BH.LoBndZ(stage)), probabilityFormat)
                            End If
                            If .BFH.HiBndZ(stage) = infinity Or .BFH.HiBndZ(stage) = -infinity Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFH.HiBndZ(stage)), probabilityFormat)
                            End If
                        Else
                            If .BE.LoBndZ(stage) = infinity Or .BE.LoBndZ(stage) = -infinity Then
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BE.LoBndZ(stage)), probabilityFormat)
                            End If
                            If .BFE.HiBndZ(stage) = infinity Or .BFE.HiBndZ(stage) = -infinity Then
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(.BFE.HiBndZ(stage)), probabilityFormat)
                            End If
                            If .BH.HiBndZ(stage) = infinity Or .BH.HiBndZ(stage) = -infinity Then
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(.BH.HiBndZ(stage)), probabilityFormat)
                            End If
                            If .BFH.LoBndZ(stage) = infinity Or .BFH.LoBndZ(stage) = -infinity Then
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(.BFH.LoBndZ(stage)), probabilityFormat)
                            End If
                        End If
                        rowValues(7) = AsString & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)
                        ' As with designs 5 and 6, slots 0, 2, 3, 5, 6 and 7 are passed in that
                        ' order, followed by the report.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
                    End With
            End Select
        Next
        ' The layout settings are applied once, after all rows are written, so they cover the
        ' whole table. This call also runs when stageCount is below 1 and nothing has been
        ' written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub

#End Region

End Module
