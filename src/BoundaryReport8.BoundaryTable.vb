' Builds one section of a report from boundary z-values: it writes either a title with a notice,
' or a title, subheadings, design-specific column headings and one row per look. Each boundary z
' stored on looks(lookIndex) is turned into a one-sided normal tail probability with NormalCdf2,
' formatted, and passed to AppendNumberedValues as a row. looks(0) decides the design and the
' direction for every lookIndex, so the caller must fill looks(0) even when it reports a different
' look set. Both paths end with the same ApplyReportSettings call.
Imports Pass2023.Enums
Partial Module BoundaryReport8
    ''' <summary>
    ''' Writes one report section to report. With errorCode = 0 it writes a table of lookCount looks, numbered 1
    ''' to lookCount, for the look set looks(lookIndex). Any other errorCode writes only the title and a notice. Every
    ''' boundary array and the information fraction array of looks(lookIndex) must hold indices 1 to lookCount. Which
    ''' boundaries are read depends on looks(0).GSDesign and looks(0).AlternativeHypo, and designs 2, 5
    ''' and 8 overwrite AlternativeHypo with 2 in the caller's data.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef errorCode As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef upbound As Double, ByRef maxInfoFormat As String, ByRef S2 As String, ByRef S3 As String, ByRef infoFormat As String, ByRef pValueFormat As String, ByRef markerFormat As String, ByRef rowValues() As Object, ByRef report As HeType)

        Dim spc As String
        Dim headerWritten As Integer
        Dim tj As Integer

        ' Any nonzero errorCode, negative values included, skips the table.
        If errorCode = 0 Then

            ' This discards any value the caller passed in. The heading test in the loop depends
            ' on rowCount and headerWritten both being 0 on the first pass, so without these
            ' resets a caller passing a nonzero rowCount would get rows with no title or headings.
            rowCount = 0

            headerWritten = 0

            ' The loop numbers looks from 1, so index 0 of the cumulative spending is not a look.
            ' It is set to zero in the caller's looks.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            For tj = 1 To lookCount

                ' The heading block runs once. headerWritten becomes 1 and rowCount grows on every pass, so only tj
                ' = 1 enters. When lookCount < 1 the loop body never runs, and neither the title nor the
                ' headings are written.
                If rowCount = 0 Or headerWritten = 0 Then

                    headerWritten = 1

                    ' The title is written only when the loop runs at least once. The notice path
                    ' below always writes its title.
                    Call SetReportTitle(StringTable.GetResourceString(1941944), 0, report)

                    ' Maximum information is read as looks(lookIndex).InfoMaxVal(lookIndex), indexed by lookIndex twice.
                    ' Design, direction and the alternative hypothesis text come from looks(0) for
                    ' every lookIndex, while boundaries and information fractions come from looks(lookIndex).
                    Call AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)

                    ' AltHypoStr is read before designs 2, 5 and 8 force AlternativeHypo further
                    ' down, and this method never changes AltHypoStr. The text shown is therefore
                    ' whatever the caller stored, even when the rows use the forced direction.
                    Call AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                    ' PrepareLook is given looks(0), not looks(lookIndex). Its place in the
                    ' sequence puts any output it writes after the alternative hypothesis line and
                    ' before the column heading subheading.
                    Call PrepareLook(looks(0), report)

                    Call AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)

                    ' Each design's heading rows have the same cell count as the rows it appends
                    ' below. Design 1 uses 3 cells, designs 2, 3, 4 and 7 use 4, and designs 5, 6,
                    ' 8 and 9 use 6, after an extra leading two-cell row. A GSDesign outside 1 to
                    ' 9 matches no case, so the title and subheadings appear with no column
                    ' headings.
                    Select Case looks(0).GSDesign

                        Case 1 'One-sided Efficacy Only
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 2, 3 'One-sided Futility Only - Efficacy Only
                            If looks(0).GSDesign = 2 Then

                                ' This block runs only on the first pass. The row code below
                                ' forces the same value again on every pass, so a caller that
                                ' resets AlternativeHypo between calls still gets the forced
                                ' layout.
                                looks(0).AlternativeHypo = 2

                            End If
                            ' This is the only heading branch where a design with two cases (2 and
                            ' 3) can take either direction's row layout under one heading text.
                            ' The heading text does not depend on AlternativeHypo here.
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 4 'One-sided Efficacy Only Asympt Normal

                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 5, 6 'One-Sided Efficacy Cond Power - Efficacy Only
                            If looks(0).GSDesign = 5 Then

                                looks(0).AlternativeHypo = 2

                            End If

                            ' This two-cell row comes first. It is followed by one of two six-cell
                            ' rows, chosen by AlternativeHypo.
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                            ' Design 5 always takes the first branch because of the forcing just
                            ' above. Design 6 follows the caller's AlternativeHypo, and any value
                            ' other than 2 selects the mirrored heading texts. The row code uses
                            ' the same test, so headings and rows agree.
                            If looks(0).AlternativeHypo = 2 Then

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                            Else

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                            End If

                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 7 '	Emax One-Sided Efficacy Only
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 8, 9 ' Correlation - One-Sided Efficacy Only, 8 Two-Parameter Correlated Endpoints

                            ' Designs 8 and 9 repeat the heading logic of designs 5 and 6, with
                            ' design 8 forced to the AlternativeHypo = 2 layout the way design 5
                            ' is.
                            If looks(0).GSDesign = 8 Then

                                looks(0).AlternativeHypo = 2

                            End If

                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                            If looks(0).AlternativeHypo = 2 Then

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                            Else

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                            End If

                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                    End Select


                End If

                ' rowCount counts passes through the loop, including those for designs that append no
                ' row. Since rowCount is ByRef, the caller gets lookCount back, or 0 when lookCount < 1.
                rowCount = rowCount + 1

                ' A fresh 21-slot array is made for each look, so no cell carries over from the
                ' previous row. rowValues is ByRef, so the caller is left holding the last row. Only
                ' slots 0 to 7 are ever filled, slot 1 never, and slot 4 is skipped in designs 5,
                ' 6, 8 and 9.
                ReDim rowValues(20) 'initialize the String Array

                ' Column 0 is always the look number tj, and the last filled slot is always the
                ' actual information fraction InfoPropsAct(tj). The boundary columns between them
                ' depend on the design, and each holds a formatted tail probability or the marker.
                Select Case looks(0).GSDesign

                    Case 1 'One-Sided Efficacy Only

                        rowValues(0) = tj.ToString

                        ' With AlternativeHypo = 2, the efficacy column reads the upper boundary
                        ' BE.HiBndZ and prints its upper tail 1 − Φ(z). Any other value reads
                        ' BE.LoBndZ and prints Φ(z). For example, HiBndZ(tj) = 2.5 gives 1 −
                        ' 0.9938 ≈ 0.0062, and LoBndZ(tj) = −2.5 gives the same 0.0062 from the
                        ' other tail.
                        If looks(0).AlternativeHypo = 2 Then

                            Dim value As Double = looks(lookIndex).BE.HiBndZ(tj)

                            ' upbound marks a look with no boundary on this side. The test is
                            ' exact Double equality, so it matches only when the stored z is
                            ' exactly plus or minus upbound. Such looks print -1.7E+308 through
                            ' the markerFormat format instead of a p-value, and every
                            ' cell below follows the same rule.
                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If
                        Else

                            Dim value As Double = looks(lookIndex).BE.LoBndZ(tj)

                            ' The lower-side read uses the same marker test. A LoBndZ of exactly
                            ' −upbound or +upbound prints the marker instead of going through
                            ' NormalCdf2.
                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If
                        End If


                        ' Design 1 has a single boundary column, so the information fraction goes
                        ' in slot 3. Slot 3 holds a boundary value in every other design.
                        rowValues(3) = spc & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(tj), infoFormat)

                        ' The three cells passed here (slots 0, 2 and 3) line up with the three
                        ' heading cells written for design 1.
                        Call AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)


                    Case 2, 3 'One-sided Futility Only - Efficacy Only

                        rowValues(0) = tj.ToString

                        ' Design 2 always takes the upper-boundary layout. The assignment writes
                        ' into the caller's looks(0), so the forced direction outlasts this call. It
                        ' has to come before the test below, and the heading code forces it the
                        ' same way so the headings match the rows.
                        If looks(0).GSDesign = 2 Then

                            looks(0).AlternativeHypo = 2

                        End If


                        ' The second column reads the opposite side of the BH boundary set and
                        ' uses the tail that matches that side. BH.LoBndZ goes through Φ(z), and
                        ' BH.HiBndZ goes through 1 − Φ(z). For example, in design 2 a
                        ' BH.LoBndZ(tj) of −0.5 prints Φ(−0.5) ≈ 0.3085.
                        If looks(0).AlternativeHypo = 2 Then

                            Dim value As Double = looks(lookIndex).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If


                            value = looks(lookIndex).BH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                        Else

                            ' Only design 3 can reach this mirrored branch, because design 2 was
                            ' forced to 2 just above. Here BE.LoBndZ uses Φ(z) and BH.HiBndZ uses
                            ' 1 − Φ(z).
                            Dim value As Double = looks(lookIndex).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If


                            value = looks(lookIndex).BH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If
                        End If

                        rowValues(4) = spc & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(tj), infoFormat)

                        ' The cells are passed in the order 0, 2, 3, 4, which matches the four
                        ' heading cells for designs 2 and 3. Slot 1 stays empty.
                        Call AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                    Case 4 ' Efficacy Only Asympt Normal Outcomes

                        rowValues(0) = tj.ToString

                        ' Unlike BH in designs 2 and 3, the BFE column here uses the same tail as
                        ' the efficacy column. With AlternativeHypo = 2, BFE.LoBndZ goes through 1
                        ' − Φ(z); otherwise BFE.HiBndZ goes through Φ(z). For example, a
                        ' BFE.LoBndZ(tj) of 0.5 prints 1 − 0.6915 ≈ 0.3085, the probability above
                        ' that bound.
                        If looks(0).AlternativeHypo = 2 Then

                            Dim value As Double = looks(lookIndex).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                        Else

                            ' Design 4 is never forced, so the caller's AlternativeHypo alone
                            ' picks this branch. Any value other than 2 lands here.
                            Dim value As Double = looks(lookIndex).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                        End If


                        rowValues(4) = spc & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(tj), infoFormat)

                        Call AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                    Case 5, 6 'One-Sided Efficacy Cond Power - Efficacy Only

                        rowValues(0) = tj.ToString

                        ' This matches the forcing in the heading block, so for design 5 the rows
                        ' take the same branch that the headings did.
                        If looks(0).GSDesign = 5 Then

                            looks(0).AlternativeHypo = 2

                        End If

                        ' Four boundary columns fill slots 2, 3, 5 and 6, and slot 4 stays empty.
                        ' BE and BFE use the upper tail in this branch and the lower tail in the
                        ' other. BH and BFH use the opposite tail, so here BH.LoBndZ and
                        ' BFH.HiBndZ both go through Φ(z).
                        If looks(0).AlternativeHypo = 2 Then

                            Dim value As Double = looks(lookIndex).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If


                        Else

                            ' This is the mirror image: BE.LoBndZ and BFE.HiBndZ go through Φ(z),
                            ' while BH.HiBndZ and BFH.LoBndZ go through 1 − Φ(z). Only design 6
                            ' reaches here, and only with an AlternativeHypo other than 2.
                            Dim value As Double = looks(lookIndex).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(5) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(6) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If
                        End If


                        rowValues(7) = spc & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(tj), infoFormat)


                        ' The six cells are passed as slots 0, 2, 3, 5, 6, 7 so that they line up
                        ' with the six heading cells written for designs 5 and 6.
                        Call AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)

                    Case 7 '	Emax One-Sided Efficacy Only

                        rowValues(0) = tj.ToString

                        ' Design 7 builds the same two boundary columns as design 4, with the same
                        ' tail rule for BFE. It also keeps the caller's AlternativeHypo unforced.
                        If looks(0).AlternativeHypo = 2 Then

                            Dim value As Double = looks(lookIndex).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                        Else

                            Dim value As Double = looks(lookIndex).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If
                        End If

                        rowValues(4) = spc & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(tj), infoFormat)

                        ' The four cells line up with the four heading cells written for design 7.
                        Call AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                    Case 8, 9 ' Correlation - One-Sided Efficacy Only, 8 Two-Parameter Correlated Endpoints

                        rowValues(0) = tj.ToString

                        ' Designs 8 and 9 repeat the slot layout and tail rules of designs 5 and
                        ' 6. Design 8 is forced here, as in its heading block, so its rows always
                        ' use the first branch.
                        If looks(0).GSDesign = 8 Then

                            looks(0).AlternativeHypo = 2

                        End If

                        If looks(0).AlternativeHypo = 2 Then

                            Dim value As Double = looks(lookIndex).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If


                        Else

                            ' Only design 9 with an AlternativeHypo other than 2 reaches this
                            ' branch. It mirrors the tails in the same way as the design 6
                            ' else-branch.
                            Dim value As Double = looks(lookIndex).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(5) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If

                            value = looks(lookIndex).BFH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, markerFormat)

                            Else

                                rowValues(6) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), pValueFormat)

                            End If
                        End If


                        rowValues(7) = spc & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(tj), infoFormat)


                        ' Same cell order as designs 5 and 6: slots 0, 2, 3, 5, 6, 7. Any value
                        ' left in slot 4 would not be written.
                        Call AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)

                End Select
            Next tj
        Else

            ' The notice path leaves rowCount as the caller passed it and writes an empty subheading
            ' between the title and the notice text.
            Call SetReportTitle(StringTable.GetResourceString(1941944), 0, report)

            Call AddFirstSubheading("", 0, report, 3)

            ' This path reads nothing from looks, so the look arrays and formats are not used when
            ' errorCode is nonzero. Only the title, the empty subheading and this notice are
            ' written.
            Call AddFirstSubheading(StringTable.GetResourceString(1956041), 0, report, 3)
        End If

        ' This runs after both the table path and the notice path, so every section this method
        ' writes is closed with the same fixed settings. It also runs when lookCount < 1 left the
        ' section with no title or rows.
        Call ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
