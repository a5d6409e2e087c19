' Builds the results table of a boundary report: a heading block is written once, then one row per
' look from 1 to lookCount, then the layout settings are applied to report. The design number and
' the AlternativeHypo flag are read from looks(0), while the boundary z values and information
' values come from looks(index), so the caller must have filled both entries first. Each boundary
' z value becomes a NormalCdf2 value or its complement, or a fixed sentinel when it equals plus or
' minus the given infinity. Text and values go into report through ArgumentBridge calls, in the
' order the rows are produced.
Partial Module BoundaryCalculator4
    ''' <summary>
    ''' report is filled in place, and rowCount comes back as the number of loop passes (lookCount,
    ''' or 0 when lookCount is below 1). cells holds the last row's array on return. Designs 2, 5
    ''' and 8 overwrite looks(0).AlternativeHypo with 2, and the caller sees that change because the
    ''' array is passed ByRef.
    ''' </summary>
    Private Sub ComputeBoundaries(ByRef index As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef infinity As Double, ByRef maxFormat As String, ByRef format3 As String, ByRef format4 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infFormat As String, ByRef cells() As Object, ByRef report As HeType)
        ' Turns 1 once the heading block is written; together with rowCount it limits the heading
        ' to the first pass of the loop.
        Dim headerWritten As Integer
        Dim prefix As String
        ' Holds one boundary z value at a time; each one is compared with infinity before it is
        ' converted, and the next column's bound then overwrites it.
        Dim boundZ As Double

        ' Starts at 0 so the returned count covers only the rows built by this call.
        rowCount = 0
        headerWritten = 0
        ' Zeroes the entry at position 0 of looks(index).BE.LoSpentCum before any row is built;
        ' the loop below neither reads nor writes it.
        looks(index).BE.LoSpentCum(0) = 0

        ' build results portion of the table
        For look = 1 To lookCount Step 1
            ' rowCount is 0 only before the first row, and headerWritten turns 1 in the same pass,
            ' so this block runs once, on look 1. VB's Or evaluates both sides, which matters
            ' nothing here because both are plain comparisons.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The maximum information value is read from looks(index) at position index and
                ' formatted with maxFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(index).InfoMaxVal(index), maxFormat), 0, report, 3)
                ' The hypothesis text is read before the design switch below can force
                ' AlternativeHypo, and nothing in this method updates AltHypoStr, so this line
                ' shows the string as it stood on entry.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook gets looks(0) and report between the subheadings, so any output it
                ' adds lands after the hypothesis line and before the column headings.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Column headings depend on the design number. For each design, the final heading
                ' line has as many entries as the values the row loop appends: 3 for design 1, 4
                ' for designs 2, 3, 4 and 7, and 6 for designs 5, 6, 8 and 9. A design outside 1
                ' to 9 gets the title and subheadings but no column headings.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 before any heading or row reads it,
                        ' while design 3 keeps the value the caller set.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' Design 5 is forced to AlternativeHypo 2 here, as design 2 is above, and
                        ' design 6 keeps the caller's value.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5, 6, 8 and 9 write an extra top heading line, so their headings
                        ' span three lines instead of two.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The middle heading line is chosen by AlternativeHypo, which design 5 has
                        ' just set to 2, so design 5 always takes this branch.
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
                        ' Design 8 is forced to 2 the same way as design 5, so it always gets the
                        ' first middle heading line below.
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
            ' The count goes up before the design is examined, so a look whose design matches no
            ' case still adds to rowCount, though no row is appended.
            rowCount = rowCount + 1
            ' A fresh array of 21 slots is made for every row, so no value from the previous look
            ' carries into this one. Depending on design, only slots 0, 2, 3 and 4 to 7 are filled
            ' and passed on; slot 1 is never used.
            ReDim cells(20)
            ' Rows are laid out by the same looks(0).GSDesign value as the heading, read again for
            ' each look.
            Select Case looks(0).GSDesign
                Case 1
                    ' The first column is the look number as text.
                    cells(0) = look.ToString()
                    ' With AlternativeHypo 2 the single boundary column comes from HiBndZ with the
                    ' complement taken; otherwise the NormalCdf2 value of LoBndZ is shown
                    ' directly.
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(index).BE.HiBndZ(look)
                        ' A z value equal to the caller's infinity, in either sign, is shown as
                        ' the fixed value -1.7E+308 formatted with infFormat instead of as a
                        ' probability. That format alone decides how an absent boundary reads.
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            ' The complement is taken on the HiBndZ side. For example, if
                            ' NormalCdf2 returns 0.975 for the bound, the cell shows 1 - 0.975 =
                            ' 0.025 in probFormat.
                            cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    Else
                        boundZ = looks(index).BE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            ' On the LoBndZ side the NormalCdf2 value is shown unchanged, so 0.025
                            ' stays 0.025.
                            cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    End If
                    ' The last column is the look's InfoPropsAct value in infoFormat.
                    cells(3) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                    ' Only the filled slots are passed, in column order, so the row lines up with
                    ' the three heading entries written for design 1.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    cells(0) = look.ToString()
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' With AlternativeHypo 2, the BE column uses HiBndZ with the complement and
                    ' the BH column uses LoBndZ directly. The other branch swaps both: BE uses
                    ' LoBndZ directly and BH uses HiBndZ with the complement.
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(index).BE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BH.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    Else
                        boundZ = looks(index).BE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' Mirrors the BE choice above, so within a row the two columns always take
                        ' opposite bounds and opposite tail forms.
                        boundZ = looks(index).BH.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    End If
                    ' The info value moves to slot 4 because the two boundary columns occupy slots
                    ' 2 and 3.
                    cells(4) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    cells(0) = look.ToString()
                    ' Unlike designs 2 and 3, under AlternativeHypo 2 both the BE and BFE columns
                    ' take the complement, and under the other branch neither does. Within a row,
                    ' both probability columns therefore use the same form.
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(index).BE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            ' The complement is taken here even though the bound read is LoBndZ,
                            ' so a NormalCdf2 value of 0.1 shows as 0.9.
                            cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    Else
                        boundZ = looks(index).BE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            ' HiBndZ is shown without the complement here, matching the direct
                            ' value in the BE column.
                            cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    End If
                    ' The info value again follows the two boundary columns, in slot 4.
                    cells(4) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    cells(0) = look.ToString()
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' This design has four boundary columns. BE and BFE in slots 2 and 3 follow
                    ' the design 4 pattern, while BH and BFH in slots 5 and 6 use the opposite
                    ' form: taken directly under AlternativeHypo 2, and as complements otherwise.
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(index).BE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' From here the row fills slots 5 and 6, leaving slot 4 empty, so the
                        ' heading's blank-separated groups line up with the values.
                        boundZ = looks(index).BH.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(5) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFH.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(6) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    Else
                        boundZ = looks(index).BE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BH.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(5) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFH.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(6) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    End If
                    ' The info value sits in slot 7, after the four boundary columns.
                    cells(7) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                    ' Six values go out, from slots 0, 2, 3, 5, 6 and 7, matching the six-entry
                    ' final heading line written for these designs.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                ' Design 7 fills its row exactly as design 4 does, with the same two columns and
                ' the same complement choices, and it has no forced AlternativeHypo.
                Case 7
                    cells(0) = look.ToString()
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(index).BE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    Else
                        boundZ = looks(index).BE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    End If
                    cells(4) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Designs 8 and 9 mirror designs 5 and 6 column for column, with design 8 forcing
                ' AlternativeHypo to 2 as design 5 does.
                Case 8, 9
                    cells(0) = look.ToString()
                    ' The override is applied again on every row, so each row reads the same
                    ' branch as the heading written on look 1.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = looks(index).BE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' Under AlternativeHypo 2 the BFE column takes the complement of its
                        ' LoBndZ value, as in design 5.
                        boundZ = looks(index).BFE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BH.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(5) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFH.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(6) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    Else
                        boundZ = looks(index).BE.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(2) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BFE.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(3) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        boundZ = looks(index).BH.HiBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(5) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' In this branch BFH reads LoBndZ with the complement, the reverse of the
                        ' direct HiBndZ value used under AlternativeHypo 2.
                        boundZ = looks(index).BFH.LoBndZ(look)
                        If boundZ = infinity Or boundZ = -infinity Then
                            cells(6) = ValueFormatter.FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                    End If
                    ' The info value follows in slot 7, formatted with infoFormat like every other
                    ' design.
                    cells(7) = prefix & ValueFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                    ' This is the last ArgumentBridge row call of the pass; after the final look,
                    ' control leaves the loop and the report settings are applied once to the
                    ' finished table.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
            End Select
        Next look

        ' form the table's footer and footnotes
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, CSng(1), 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
