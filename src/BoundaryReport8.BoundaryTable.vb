Imports Pass2023.Enums
Partial Module BoundaryReport8
    ''' <summary>
    ''' Writes one report section to HeName. With size = 0 it writes a table of s looks, numbered 1
    ''' to s, for the look set lt(i). Any other size writes only the title and a notice. Every
    ''' boundary array and the information fraction array of lt(i) must hold indices 1 to s. Which
    ''' boundaries are read depends on lt(0).GSDesign and lt(0).AlternativeHypo, and designs 2, 5
    ''' and 8 overwrite AlternativeHypo with 2 in the caller's data.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef i As Integer, ByRef j As Integer, ByRef s As Integer, ByRef size As Integer, ByRef lt() As LookType, ByRef rt() As RulerType, ByRef upbound As Double, ByRef S1 As String, ByRef S2 As String, ByRef S3 As String, ByRef AlternativeHypoSgn As String, ByRef AlternativeHypoOpsgn As String, ByRef AlternativeHypoBoundary As String, ByRef SDV() As Object, ByRef HeName As HeType)

        Dim spc As String
        Dim TF As Integer
        Dim tj As Integer

        ' Any nonzero size, negative values included, skips the table.
        If size = 0 Then

            j = 0

            TF = 0

            ' The loop numbers looks from 1, so index 0 of the cumulative spending is not a look.
            ' It is set to zero in the caller's lt.
            lt(i).BE.LoSpentCum(0) = 0

            For tj = 1 To s

                ' The heading block runs once. TF becomes 1 and j grows on every pass, so only tj
                ' = 1 enters. When s < 1 the loop body never runs, and neither the title nor the
                ' headings are written.
                If j = 0 Or TF = 0 Then

                    TF = 1

                    Call SetReportTitle(StringTable.GetResourceString(1941944), 0, HeName)

                    ' Maximum information is read as lt(i).InfoMaxVal(i), indexed by i twice.
                    ' Design, direction and the alternative hypothesis text come from lt(0) for
                    ' every i, while boundaries and information fractions come from lt(i).
                    Call AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(lt(i).InfoMaxVal(i), S1), 0, HeName, 3)

                    Call AddFirstSubheading(StringTable.GetResourceString(878214), 0, lt(0).AltHypoStr, 0, HeName, 3)

                    Call PrepareLook(lt(0), HeName)

                    Call AddFirstSubheading(StringTable.GetResourceString(1941981), 0, HeName, 3)

                    ' Each Case writes the column headings for the row layout of the same design
                    ' number in the Select Case below. The heading cell count must equal the
                    ' number of values AppendNumberedValues gets for that design: three for 1,
                    ' four for 2, 3, 4 and 7, and six for 5, 6, 8 and 9. Designs outside 1 to 9
                    ' get no headings and no rows, only the title and subheadings.
                    Select Case lt(0).GSDesign

                        Case 1 'One-sided Efficacy Only
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, HeName)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, HeName)

                        Case 2, 3 'One-sided Futility Only - Efficacy Only
                            If lt(0).GSDesign = 2 Then

                                lt(0).AlternativeHypo = 2

                            End If
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, HeName)

                        Case 4 'One-sided Efficacy Only Asympt Normal

                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HeName)

                        Case 5, 6 'One-Sided Efficacy Cond Power - Efficacy Only
                            If lt(0).GSDesign = 5 Then

                                lt(0).AlternativeHypo = 2

                            End If

                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeName)

                            ' AlternativeHypo is read after design 5 has forced it to 2, so the
                            ' heading pair chosen here matches the branch the rows take.
                            If lt(0).AlternativeHypo = 2 Then

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)

                            Else

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)

                            End If

                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HeName)

                        Case 7 '	Emax One-Sided Efficacy Only
                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)
                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HeName)

                        Case 8, 9 ' Correlation - One-Sided Efficacy Only, 8 Two-Parameter Correlated Endpoints

                            If lt(0).GSDesign = 8 Then

                                lt(0).AlternativeHypo = 2

                            End If

                            Call InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeName)

                            ' AlternativeHypo is read after design 8 has forced it to 2, so the
                            ' heading pair chosen here matches the branch the rows take.
                            If lt(0).AlternativeHypo = 2 Then

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)

                            Else

                                Call InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HeName)

                            End If

                            Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HeName)

                    End Select


                End If

                ' j counts passes through the loop, including those for designs that append no
                ' row. Since j is ByRef, the caller gets s back, or 0 when s < 1.
                j = j + 1

                ' A fresh 21-slot array is made for each look, so no cell carries over from the
                ' previous row. SDV is ByRef, so the caller is left holding the last row. Only
                ' slots 0 to 7 are ever filled, slot 1 never, and slot 4 is skipped in designs 5,
                ' 6, 8 and 9.
                ReDim SDV(20) 'initialize the String Array

                Select Case lt(0).GSDesign

                    Case 1 'One-Sided Efficacy Only

                        SDV(0) = tj.ToString

                        ' AlternativeHypo = 2 reads the upper z boundary and reports its upper
                        ' tail, 1 - NormalCdf2(z). Any other value reads the lower boundary and
                        ' reports NormalCdf2(z). With NormalCdf2 as the standard normal CDF, z =
                        ' 1.96 gives about 0.025 in the first branch, and z = -1.96 gives the same
                        ' in the second.
                        If lt(0).AlternativeHypo = 2 Then

                            Dim value As Double = lt(i).BE.HiBndZ(tj)

                            ' upbound marks a look with no boundary on this side. The test is
                            ' exact Double equality, so it matches only when the stored z is
                            ' exactly plus or minus upbound. Such looks print -1.7E+308 through
                            ' the AlternativeHypoBoundary format instead of a p-value, and every
                            ' cell below follows the same rule.
                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If
                        Else

                            Dim value As Double = lt(i).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If
                        End If


                        ' The information fraction is always the last cell. Its slot is 3 in
                        ' design 1, 4 in designs 2, 3, 4 and 7, and 7 in designs 5, 6, 8 and 9.
                        SDV(3) = spc & NumberFormatter.FormatValue(lt(i).InfoPropsAct(tj), AlternativeHypoSgn)

                        Call AppendNumberedValues(SDV(0), 0, SDV(2), 0, SDV(3), 0, HeName, "", 0)


                    Case 2, 3 'One-sided Futility Only - Efficacy Only

                        SDV(0) = tj.ToString

                        ' Design 2 always takes the upper-boundary layout. The assignment writes
                        ' into the caller's lt(0), so the forced direction outlasts this call. It
                        ' has to come before the test below, and the heading code forces it the
                        ' same way so the headings match the rows.
                        If lt(0).GSDesign = 2 Then

                            lt(0).AlternativeHypo = 2

                        End If


                        If lt(0).AlternativeHypo = 2 Then

                            Dim value As Double = lt(i).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If


                            ' In designs 2 and 3 the BH cell uses the tail opposite to the BE
                            ' cell.
                            value = lt(i).BH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                        Else

                            Dim value As Double = lt(i).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If


                            value = lt(i).BH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If
                        End If

                        SDV(4) = spc & NumberFormatter.FormatValue(lt(i).InfoPropsAct(tj), AlternativeHypoSgn)

                        Call AppendNumberedValues(SDV(0), 0, SDV(2), 0, SDV(3), 0, SDV(4), 0, HeName, "", 0)

                    Case 4 ' Efficacy Only Asympt Normal Outcomes

                        SDV(0) = tj.ToString

                        If lt(0).AlternativeHypo = 2 Then

                            Dim value As Double = lt(i).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            ' The BFE cell takes the same tail as the BE cell, the upper tail here
                            ' and the lower tail in the other branch, even though it reads the
                            ' opposite side of the boundary pair.
                            value = lt(i).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                        Else

                            Dim value As Double = lt(i).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                        End If


                        SDV(4) = spc & NumberFormatter.FormatValue(lt(i).InfoPropsAct(tj), AlternativeHypoSgn)

                        Call AppendNumberedValues(SDV(0), 0, SDV(2), 0, SDV(3), 0, SDV(4), 0, HeName, "", 0)

                    Case 5, 6 'One-Sided Efficacy Cond Power - Efficacy Only

                        SDV(0) = tj.ToString

                        ' Design 5 forces the direction just as design 2 does, for the same
                        ' reasons.
                        If lt(0).GSDesign = 5 Then

                            lt(0).AlternativeHypo = 2

                        End If

                        If lt(0).AlternativeHypo = 2 Then

                            Dim value As Double = lt(i).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            ' BH and BFH take the tail opposite to BE and BFE. In this branch
                            ' BH.LoBndZ and BFH.HiBndZ both go through NormalCdf2 without the 1
                            ' minus, and the other branch reverses this.
                            value = lt(i).BH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(5) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(6) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If


                        Else

                            Dim value As Double = lt(i).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(5) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(5) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(6) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(6) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If
                        End If


                        SDV(7) = spc & NumberFormatter.FormatValue(lt(i).InfoPropsAct(tj), AlternativeHypoSgn)


                        Call AppendNumberedValues(SDV(0), 0, SDV(2), 0, SDV(3), 0, SDV(5), 0, SDV(6), 0, SDV(7), 0, HeName, "", 0)

                    Case 7 '	Emax One-Sided Efficacy Only

                        SDV(0) = tj.ToString

                        If lt(0).AlternativeHypo = 2 Then

                            Dim value As Double = lt(i).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                        Else

                            Dim value As Double = lt(i).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If
                        End If

                        SDV(4) = spc & NumberFormatter.FormatValue(lt(i).InfoPropsAct(tj), AlternativeHypoSgn)

                        Call AppendNumberedValues(SDV(0), 0, SDV(2), 0, SDV(3), 0, SDV(4), 0, HeName, "", 0)

                    Case 8, 9 ' Correlation - One-Sided Efficacy Only, 8 Two-Parameter Correlated Endpoints

                        SDV(0) = tj.ToString

                        ' Design 8 forces the direction just as design 2 does, for the same
                        ' reasons.
                        If lt(0).GSDesign = 8 Then

                            lt(0).AlternativeHypo = 2

                        End If

                        If lt(0).AlternativeHypo = 2 Then

                            Dim value As Double = lt(i).BE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(5) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(6) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If


                        Else

                            Dim value As Double = lt(i).BE.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(2) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFE.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(3) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BH.HiBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(5) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(5) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If

                            value = lt(i).BFH.LoBndZ(tj)

                            If value = upbound Or value = -upbound Then

                                SDV(6) = NumberFormatter.FormatValue(-1.7E+308, AlternativeHypoBoundary)

                            Else

                                SDV(6) = NumberFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(value), AlternativeHypoOpsgn)

                            End If
                        End If


                        SDV(7) = spc & NumberFormatter.FormatValue(lt(i).InfoPropsAct(tj), AlternativeHypoSgn)


                        Call AppendNumberedValues(SDV(0), 0, SDV(2), 0, SDV(3), 0, SDV(5), 0, SDV(6), 0, SDV(7), 0, HeName, "", 0)

                End Select
            Next tj
        Else

            ' The notice path leaves j as the caller passed it and writes an empty subheading
            ' between the title and the notice text.
            Call SetReportTitle(StringTable.GetResourceString(1941944), 0, HeName)

            Call AddFirstSubheading("", 0, HeName, 3)

            Call AddFirstSubheading(StringTable.GetResourceString(1956041), 0, HeName, 3)
        End If

        ' Layout settings are applied after all content on both paths, even when the loop wrote
        ' nothing.
        Call ApplyReportSettings(HeName, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
