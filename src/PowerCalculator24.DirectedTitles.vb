' Fills a caller-supplied title record with display strings for a hypothesis setup, chosen by test
' type and alternative direction and built from the string table, a symbol, a null value and a
' label. A single public procedure does all the work: it clears one field, picks a branch by
' testType, sets the fixed headings and then assembles the two long statements T6 and T8 from
' resource fragments joined around T7 (and T7U for equivalence). Only the titles argument is
' changed.
Imports Pass2023.Enums

Partial Module PowerCalculator24

    ''' <summary>
    ''' Every argument is ByRef, but only titles is assigned. labelIndex must be a valid index into
    ''' labels for testType -1 to 3, or the T9 line throws IndexOutOfRangeException. For example,
    ''' with labels {"A","B"} and labelIndex 1, T9 ends in "B". isNonZeroDifference only affects T1
    ''' when testType is 2.
    ''' </summary>
    Public Sub SetDirectedTitles(ByRef symbol As String, ByRef nullValue As String, ByRef testType As Integer, ByRef direction As _AltHypoDirection2, ByRef labelIndex As Integer, ByRef useSymbol As Integer, ByRef labels() As String, ByRef titles As WinRatioTypes.PASSP2TitleType, Optional ByVal isNonZeroDifference As Boolean = False)
        ' T9 is cleared first so a testType outside -1 to 3, which matches no branch, leaves T9
        ' empty while every other field keeps whatever the caller passed in.
        titles.T9 = ""
        Select Case testType
            ' Values -1, 0 and 1 share one set of titles. Here the caller's symbol is prefixed to
            ' T3 and T4 and used in T7, while the branches for 2 and 3 ignore symbol entirely.
            Case -1, 0, 1
                titles.T1 = StringTable.GetResourceString(1046369)
                titles.T2 = StringTable.GetResourceString(2641798)
                titles.T3 = symbol & StringTable.GetResourceString(2675)
                titles.T4 = symbol & StringTable.GetResourceString(21503)
                ' T5 is the caller's null value copied as given, in every branch.
                titles.T5 = nullValue
                titles.T9 = StringTable.GetResourceString(246869) & labels(labelIndex)
                ' When useSymbol is nonzero, T7 ends up with the same text as T3. When it is zero,
                ' the same suffix is used without the symbol in front.
                If useSymbol = 0 Then
                    titles.T7 = StringTable.GetResourceString(2675)
                Else
                    titles.T7 = symbol & StringTable.GetResourceString(2675)
                End If
                ' T6 and T8 are built from the same pieces in the same order. T6 has its own
                ' leading fragment and ends with a trailing fragment plus the selected label,
                ' while T8 stops after the last T7. A direction not listed below leaves T6 and T8
                ' unchanged.
                Select Case direction
                    Case _AltHypoDirection2.Down 'Downside
                        With titles
                            .T6 = StringTable.GetResourceString(2640528) & titles.T7 & StringTable.GetResourceString(2640585) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2640673) & titles.T7 & StringTable.GetResourceString(2640585) & titles.T7
                        End With
                        Exit Select
                    Case _AltHypoDirection2.Up 'Upside
                        With titles
                            .T6 = StringTable.GetResourceString(2640726) & titles.T7 & StringTable.GetResourceString(2640783) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2640830) & titles.T7 & StringTable.GetResourceString(2640783) & titles.T7
                        End With
                        Exit Select
                    ' UpAndDown is the Up text, a joining fragment, then the middle fragment of
                    ' the Down text, so T7 appears four times. Its leading fragment is the Up one,
                    ' not the Down one.
                    Case _AltHypoDirection2.UpAndDown
                        With titles
                            .T6 = StringTable.GetResourceString(2640726) & titles.T7 & StringTable.GetResourceString(2640783) & titles.T7 & StringTable.GetResourceString(2642303) & titles.T7 & StringTable.GetResourceString(2640585) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2640830) & titles.T7 & StringTable.GetResourceString(2640783) & titles.T7 & StringTable.GetResourceString(2642303) & titles.T7 & StringTable.GetResourceString(2640585) & titles.T7
                        End With
                        Exit Select
                    ' Equivalence overwrites T7 with a lower-bound form and sets T7U, so the
                    ' useSymbol choice made above has no effect for this direction. T7U is
                    ' assigned only in Equivalence cases, so other directions leave it as the
                    ' caller passed it.
                    Case _AltHypoDirection2.Equivalence
                        titles.T7 = symbol & StringTable.GetResourceString(2605652)
                        titles.T7U = symbol & StringTable.GetResourceString(2605659)
                        With titles
                            ' Two bound phrases joined by one fragment: T7 then T7U, the joining
                            ' fragment, then T7 then T7U again.
                            .T6 = StringTable.GetResourceString(2640726) & titles.T7 & StringTable.GetResourceString(2640883) & titles.T7U & StringTable.GetResourceString(1729620) & titles.T7 & StringTable.GetResourceString(2640912) & titles.T7U & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2640830) & titles.T7 & StringTable.GetResourceString(2640883) & titles.T7U & StringTable.GetResourceString(1729620) & titles.T7 & StringTable.GetResourceString(2640912) & titles.T7U
                        End With
                    ' TwoSided in this branch ends T6 with a different fragment before the label
                    ' than the other directions. Types 2 and 3 use the common trailing fragment
                    ' here.
                    Case _AltHypoDirection2.TwoSided
                        With titles
                            .T6 = StringTable.GetResourceString(2640939) & titles.T7 & StringTable.GetResourceString(2640996) & titles.T7 & StringTable.GetResourceString(2642348) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2641043) & titles.T7 & StringTable.GetResourceString(2640996) & titles.T7
                        End With
                        Exit Select
                End Select
            ' testType 2 takes T1 from one of two resources depending on isNonZeroDifference. T3
            ' and T4 are fixed strings with no symbol.
            Case 2
                If isNonZeroDifference Then
                    titles.T1 = StringTable.GetResourceString(2642066)
                Else
                    titles.T1 = StringTable.GetResourceString(126275)
                End If
                titles.T2 = StringTable.GetResourceString(2641096)
                titles.T3 = StringTable.GetResourceString(1073082)
                titles.T4 = StringTable.GetResourceString(922085)
                titles.T5 = nullValue
                titles.T9 = StringTable.GetResourceString(246869) & labels(labelIndex)
                ' As in the first branch, a nonzero useSymbol makes T7 equal to T3. A zero value
                ' uses a fixed resource instead.
                If useSymbol = 0 Then
                    titles.T7 = StringTable.GetResourceString(21503)
                Else
                    titles.T7 = StringTable.GetResourceString(1073082)
                End If
                ' The direction cases mirror the first branch with this type's own fragments. T6
                ' and T8 again share a middle and differ in their leading fragment and in T6's
                ' trailing label.
                Select Case direction
                    Case _AltHypoDirection2.Down 'Downside
                        With titles
                            .T6 = StringTable.GetResourceString(2641115) & titles.T7 & StringTable.GetResourceString(2641172) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2641219) & titles.T7 & StringTable.GetResourceString(2641172) & titles.T7
                        End With
                        Exit Select
                    Case _AltHypoDirection2.Up  'Upside
                        With titles
                            .T6 = StringTable.GetResourceString(2641272) & titles.T7 & StringTable.GetResourceString(2641329) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2641376) & titles.T7 & StringTable.GetResourceString(2641329) & titles.T7
                        End With
                        Exit Select
                    ' Same layout as the first branch: the Up phrase, a joining fragment, then the
                    ' Down middle fragment with T7 in between.
                    Case _AltHypoDirection2.UpAndDown
                        With titles
                            .T6 = StringTable.GetResourceString(2641272) & titles.T7 & StringTable.GetResourceString(2641329) & titles.T7 & StringTable.GetResourceString(2642387) & titles.T7 & StringTable.GetResourceString(2641172) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2641376) & titles.T7 & StringTable.GetResourceString(2641329) & titles.T7 & StringTable.GetResourceString(2642387) & titles.T7 & StringTable.GetResourceString(2641172) & titles.T7
                        End With
                        Exit Select
                    ' T7 and T7U here are fixed resources rather than symbol-based, and they
                    ' replace the T7 chosen from useSymbol.
                    Case _AltHypoDirection2.Equivalence
                        titles.T7 = StringTable.GetResourceString(1368553)
                        titles.T7U = StringTable.GetResourceString(1368544)
                        With titles
                            .T6 = StringTable.GetResourceString(2641272) & titles.T7 & StringTable.GetResourceString(2641429) & titles.T7U & StringTable.GetResourceString(1729620) & titles.T7 & StringTable.GetResourceString(2641458) & titles.T7U & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2641376) & titles.T7 & StringTable.GetResourceString(2641429) & titles.T7U & StringTable.GetResourceString(1729620) & titles.T7 & StringTable.GetResourceString(2641458) & titles.T7U
                        End With
                    ' Unlike the first branch, TwoSided here uses the same trailing fragment
                    ' before the label as the other directions.
                    Case _AltHypoDirection2.TwoSided
                        With titles
                            .T6 = StringTable.GetResourceString(2641485) & titles.T7 & StringTable.GetResourceString(2641542) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2641589) & titles.T7 & StringTable.GetResourceString(2641542) & titles.T7
                        End With
                        Exit Select
                End Select
            ' testType 3 follows the same pattern as 2, with its own fixed T1 to T4 and no use of
            ' isNonZeroDifference or symbol.
            Case 3
                titles.T1 = StringTable.GetResourceString(165012)
                titles.T2 = StringTable.GetResourceString(2641642)
                titles.T3 = StringTable.GetResourceString(1221074)
                titles.T4 = StringTable.GetResourceString(1083071)
                titles.T5 = nullValue
                titles.T9 = StringTable.GetResourceString(246869) & labels(labelIndex)
                ' Nonzero useSymbol again makes T7 the same text as T3. Zero gives the same fixed
                ' resource used by testType 2.
                If useSymbol = 0 Then
                    titles.T7 = StringTable.GetResourceString(21503)
                Else
                    titles.T7 = StringTable.GetResourceString(1221074)
                End If
                ' The same five directions, built from this type's fragments. Any other direction
                ' value leaves T6 and T8 untouched.
                Select Case direction
                    Case _AltHypoDirection2.Down 'Downside
                        With titles
                            .T6 = StringTable.GetResourceString(2641657) & titles.T7 & StringTable.GetResourceString(2639444) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2639401) & titles.T7 & StringTable.GetResourceString(2639444) & titles.T7
                        End With
                        Exit Select
                    Case _AltHypoDirection2.Up 'Upside
                        With titles
                            .T6 = StringTable.GetResourceString(2641704) & titles.T7 & StringTable.GetResourceString(2639524) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2639481) & titles.T7 & StringTable.GetResourceString(2639524) & titles.T7
                        End With
                        Exit Select
                    ' The Up phrase, a joining fragment and the Down middle fragment, matching the
                    ' layout of the other two branches.
                    Case _AltHypoDirection2.UpAndDown
                        With titles
                            .T6 = StringTable.GetResourceString(2641704) & titles.T7 & StringTable.GetResourceString(2639524) & titles.T7 & StringTable.GetResourceString(2639561) & titles.T7 & StringTable.GetResourceString(2639444) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2639481) & titles.T7 & StringTable.GetResourceString(2639524) & titles.T7 & StringTable.GetResourceString(2639561) & titles.T7 & StringTable.GetResourceString(2639444) & titles.T7
                        End With
                        Exit Select
                    ' Both bounds come from fixed resources, overriding the useSymbol choice for
                    ' T7 and setting T7U only in this case.
                    Case _AltHypoDirection2.Equivalence
                        titles.T7 = StringTable.GetResourceString(1365807)
                        titles.T7U = StringTable.GetResourceString(1365796)
                        With titles
                            .T6 = StringTable.GetResourceString(2641704) & titles.T7 & StringTable.GetResourceString(2639596) & titles.T7U & StringTable.GetResourceString(1729620) & titles.T7 & StringTable.GetResourceString(2639615) & titles.T7U & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2639481) & titles.T7 & StringTable.GetResourceString(2639596) & titles.T7U & StringTable.GetResourceString(1729620) & titles.T7 & StringTable.GetResourceString(2639615) & titles.T7U
                        End With
                    ' T8 is the T6 text minus its trailing fragment and label, with a different
                    ' leading fragment.
                    Case _AltHypoDirection2.TwoSided
                        With titles
                            .T6 = StringTable.GetResourceString(2641751) & titles.T7 & StringTable.GetResourceString(2639675) & titles.T7 & StringTable.GetResourceString(2640632) & labels(labelIndex)
                            .T8 = StringTable.GetResourceString(2639632) & titles.T7 & StringTable.GetResourceString(2639675) & titles.T7
                        End With
                        Exit Select
                End Select
        End Select
    End Sub

End Module
