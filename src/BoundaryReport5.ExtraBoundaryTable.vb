' Writes a table of bound probabilities into a report: a header block printed once, then one row
' for each look from 1 to lookCount. The design code in looks(0).GSDesign chooses both the
' header's caption lines and which bound arrays of looks(lookIndex) feed each row, so the two
' Select blocks must stay in step, column for column. Each bound Z value becomes a tail
' probability through DistributionFunctions.NormalCdf2, or is formatted with infFmt when it equals
' plus or minus infBound. Rows go to ArgumentBridge.AppendNumberedValues, and ApplyReportSettings
' is called last to lay out the finished table.
Partial Module BoundaryReport5

    ''' <summary>
    ''' Every parameter is ByRef, so the caller sees what changes here. rowCount is reset and then
    ''' counted up. rowValues ends as the array built for the last stage, because ReDim replaces the
    ''' caller's array instead of filling it. Any AlternativeHypo set on looks(0) also outlives the
    ''' call.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef infBound As Double, ByRef maxInfoFmt As String, ByRef extraFmt1 As String, ByRef extraFmt2 As String, ByRef infoFmt As String, ByRef probFmt As String, ByRef infFmt As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)

        Dim prefix As String
        ' Integer flag that is 0 until the header block has been written.
        Dim HeaderPrinted As Integer
        ' Holds one bound Z value at a time while it is tested against infBound and converted. It
        ' is reused for every cell of every row.
        Dim BndZ As Double

        ' The incoming rowCount is discarded, so the header test sees 0 on the first stage
        ' whatever the caller passed.
        rowCount = 0 : HeaderPrinted = 0
        ' Only entry 0 of LoSpentCum is written here, and it is written in the caller's
        ' looks(lookIndex). The rows below never read this array.
        looks(lookIndex).BE.LoSpentCum(0) = 0#

        ' stage starts at 1, so entry 0 of the bound and information arrays is never read by the
        ' rows.
        For stage As Integer = 1 To lookCount

            ' Only the first pass prints the header. After it, rowCount is at least 1 and
            ' HeaderPrinted is 1, so both tests fail for every later look. With lookCount below 1
            ' the loop never runs, and no header or row is written.
            If rowCount = 0 Or HeaderPrinted = 0 Then

                HeaderPrinted = 1

                ' The title and the maximum-information and alternative subheadings are written
                ' before PrepareLook runs, which fixes their order in the report.
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)

                ' The maximum information is taken from looks(lookIndex) at position lookIndex, not
                ' from looks(0) like the design settings.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFmt), 0, report, 3)

                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' PrepareLook receives looks(0) and the report here, so anything it adds lands
                ' between the alternative subheading and the caption subheading below.
                Call DesignModel.PrepareLook(looks(0), report)

                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)

                ' Each case writes two caption lines. The second line has one caption for each
                ' value its row appends: three for design 1, four for designs 2, 3, 4 and 7, and
                ' six for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 gets no caption lines,
                ' and its rows append nothing.
                Select Case looks(0).GSDesign

                    Case 1

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 2, 3

                        ' Design 2 pins looks(0).AlternativeHypo to 2, and the change stays after
                        ' the call. The row loop sets it again for the same design. Its captions
                        ' do not depend on the alternative.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 4

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 5, 6 'Two-Sided Asymmetric with special alternative, Two-Sided Asymmetric

                        ' The pinning happens before the test below, so design 5 always gets the
                        ' first pair of captions, while design 6 follows whatever AlternativeHypo
                        ' already holds.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                        ' Only the middle caption line depends on the alternative. The line after
                        ' it is the same for both branches.
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 7

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 8, 9 'Lan DeMets Error Spending/Gamma Family Error Spending

                        ' As with designs 5 and 6, design 8 is pinned to alternative 2 before its
                        ' captions are chosen, and design 9 keeps the stored alternative.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                End Select

            End If

            ' When lookCount is at least 1, rowCount ends equal to lookCount and is handed back
            ' through ByRef. Otherwise it stays 0.
            rowCount = rowCount + 1 'rows counter

            ' ReDim without Preserve makes a fresh array with entries 0 to 20 on each stage, so no
            ' cell from the previous row can show in this one. Entry 1 is never filled, and each
            ' case passes only the entries it sets.
            ReDim rowValues(20)

            ' Design type and alternative always come from looks(0), while bounds and information
            ' fractions come from looks(lookIndex). Entries 1 to lookCount are read, so each of those
            ' arrays needs at least lookCount + 1 entries.
            Select Case looks(0).GSDesign

                ' Only one bound is shown. With alternative 2 it is BE's upper bound as an upper
                ' tail, and otherwise BE's lower bound as a lower tail.
                Case 1 'One-Sided PS+

                    rowValues(0) = stage.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIndex).BE.HiBndZ(stage)
                        ' A bound equal to infBound or -infBound, of either sign, is shown by
                        ' formatting the fixed value -1.7E+308 with infFmt instead of a
                        ' probability. Every bound cell in this method follows the same rule. If
                        ' infBound is 0, a bound of exactly 0 takes this branch too.
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            ' Upper bounds are shown as 1 minus NormalCdf2(BndZ). If NormalCdf2
                            ' returns 0.975 for the bound, the cell shows 0.025 in probFmt.
                            rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    Else
                        BndZ = looks(lookIndex).BE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            ' Lower bounds are shown as NormalCdf2(BndZ) unchanged, so a return of
                            ' 0.025 shows as 0.025.
                            rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    ' The information fraction goes into entry 3 here, one place earlier than in
                    ' designs 2, 3, 4 and 7, because this design has only one bound column.
                    rowValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFmt)

                    ' Values are passed in the order of design 1's second caption line: stage,
                    ' bound, information.
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)

                Case 2, 3 'One-Sided Beta/Efficacy & Beta/Futility
                    rowValues(0) = stage.ToString

                    ' This pinning repeats on every stage. Design 3 keeps the stored
                    ' AlternativeHypo, which decides which side of BE and of BH is read.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2 'One-sided Lower-Beta at Lower Bound (Efficacy) & Lower-Beta at Upper Bound (Futility)

                    ' With alternative 2, BE gives the upper bound as an upper tail and BH gives
                    ' the lower bound as a lower tail. With any other value, each array is read
                    ' from the opposite side, and its tail flips with it.
                    If looks(0).AlternativeHypo = 2 Then

                        BndZ = looks(lookIndex).BE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BH.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    Else

                        ' Every value other than 2 takes this branch, not just one specific
                        ' alternative code.
                        BndZ = looks(lookIndex).BE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BH.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    ' The information fraction sits in entry 4, after the two bound columns,
                    ' matching the fourth caption.
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Design 4 reads BE and BFE rather than BE and BH. With alternative 2 both columns
                ' use 1 minus NormalCdf2, BFE's lower bound included. Otherwise both use
                ' NormalCdf2 as is, BFE's upper bound included.
                Case 4
                    rowValues(0) = stage.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIndex).BE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        ' Because this lower bound is also shown as an upper tail, a NormalCdf2
                        ' return of 0.1 shows as 0.9.
                        BndZ = looks(lookIndex).BFE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIndex).BE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        ' In this branch both columns are lower tails, so a NormalCdf2 return of
                        ' 0.1 shows as 0.1.
                        BndZ = looks(lookIndex).BFE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFmt)

                    ' Four values are appended, matching the four captions design 4 writes in the
                    ' header.
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Designs 5 and 6 fill four bound columns in entries 2, 3, 5 and 6, skip entry 4,
                ' and put the information fraction in entry 7. Design 5 is pinned to alternative 2
                ' on every stage, as in the header.
                Case 5, 6 'Two-Sided Asymmetric with special alternative, Two-Sided Asymmetric 
                    rowValues(0) = stage.ToString

                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' With alternative 2, BE's upper and BFE's lower bounds are upper tails, and
                    ' BH's lower and BFH's upper bounds are lower tails. Any other alternative
                    ' reads each array from its opposite side and also flips each column's tail.
                    If looks(0).AlternativeHypo = 2 Then

                        BndZ = looks(lookIndex).BE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BH.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFH.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        ' The column order stays BE, BFE, BH, BFH in both branches, so the
                        ' captions fit either alternative.
                        BndZ = looks(lookIndex).BE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BH.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFH.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    ' Entry 7 holds the information fraction for this stage from InfoPropsAct,
                    ' formatted with infoFmt.
                    rowValues(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFmt)

                    ' Six values are passed in caption order. Entry 4 is skipped and never passed.
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)

                ' Design 7 matches design 4 in both captions and row, column for column, so
                ' keeping them alike means editing both cases.
                Case 7
                    rowValues(0) = stage.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIndex).BE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIndex).BE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFmt)

                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Designs 8 and 9 repeat the row logic of designs 5 and 6 exactly, with design 8
                ' pinned to alternative 2 as design 5 is.
                Case 8, 9 'Lan DeMets Error Spending/Gamma Family Error Spending

                    rowValues(0) = stage.ToString

                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                    ' The same side and tail rules as designs 5 and 6 apply: BE and BFE are upper
                    ' tails and BH and BFH are lower tails under alternative 2, and all are
                    ' flipped otherwise.
                    If looks(0).AlternativeHypo = 2 Then
                        BndZ = looks(lookIndex).BE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BH.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFH.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                    Else
                        BndZ = looks(lookIndex).BE.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFE.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BH.HiBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If

                        BndZ = looks(lookIndex).BFH.LoBndZ(stage)
                        If BndZ = infBound Or BndZ = -infBound Then
                            rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infFmt)
                        Else
                            rowValues(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFmt)
                        End If
                    End If

                    rowValues(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFmt)

                    ' As with designs 5 and 6, six values are passed, matching this design's six
                    ' captions.
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)

            End Select

        Next stage

        ' This runs once after the loop, even when lookCount is below 1 and nothing was appended.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
