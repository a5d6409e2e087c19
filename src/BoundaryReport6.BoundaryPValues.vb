' Writes a design report: for each look it turns stored boundary z-values into tail probabilities
' and adds one formatted row to the report output, or writes only an error notice when errorCode
' is nonzero. The header (title, information and hypothesis subheadings, design details and column
' headings) is written once, before the first row, and its column set follows looks(0).GSDesign.
' The same design value decides which bound arrays (BE, BH, BFE, BFH) each row reads and how many
' cells it appends. Some designs force looks(0).AlternativeHypo to OneSided_GT, and that value
' picks the upper or lower tail for each bound. Layout settings are applied at the end on both
' paths.
Option Explicit On
Imports Pass2023.Enums

Partial Module BoundaryReport6

    ''' <summary>
    ''' Every argument is ByRef, so the caller sees the new lineCount, the reallocated row array and
    ''' any AlternativeHypo written to looks(0). looks(lookIndex) supplies bound arrays and
    ''' information values, while looks(0) supplies the design type and hypothesis, so lookIndex may
    ''' point at the same element. The bound and InfoPropsAct arrays are read at indexes 1 through
    ''' lookCount, so each must reach at least index lookCount. When lookCount is below 1 the loop
    ''' runs zero times, so there is no header and no rows, only the final layout settings.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef lookIndex As Integer, ByRef lineCount As Integer, ByRef lookCount As Integer, ByRef errorCode As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundLimit As Double, ByRef infoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef propFormat As String, ByRef probFormat As String, ByRef missingFormat As String, ByRef row As Object(), ByRef output As PanelObjects.HeType)

        ' Holds the z-value currently being converted; each bound in a row is loaded here, checked
        ' against the limit, then turned into a probability.
        Dim boundZ As Double

        ' A nonzero errorCode skips the whole table and goes to the short error report in the Else
        ' branch.
        If errorCode = 0 Then

            ' Resetting the counter lets the header test in the loop fire on the first look of
            ' every call, even when the caller passes a leftover count.
            lineCount = 0
            ' Flag that works with lineCount: on the first pass both are zero, so the header is
            ' written. Afterwards headerDone is 1 and lineCount is at least 1, so the header is
            ' not written again.
            Dim headerDone As Integer = 0
            ' Clears the first cumulative entry of the BE bound before any rows are produced; this
            ' element is not read anywhere else in this method.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            ' Look numbers start at 1, and the same number indexes every bound array and
            ' InfoPropsAct, so index 0 of those arrays is never shown as a row.
            For lookNumber As Integer = 1 To lookCount

                ' True only on the first iteration, so the header block runs once, ahead of the
                ' first row.
                If lineCount = 0 Or headerDone = 0 Then
                    headerDone = 1

                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, output)
                    ' The information value is read from InfoMaxVal at position lookIndex, the
                    ' same index that selects the look element, and is shown with infoFormat.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, output, 3)
                    ' The hypothesis text and the design details written next come from looks(0),
                    ' not from looks(lookIndex).
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)

                    ' PrepareLook writes into output here, so its content falls between the
                    ' hypothesis subheading and the column headings.
                    DesignModel.PrepareLook(looks(0), output)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, output, 3)

                    ' Each case writes one or two heading lines whose cell count matches the row
                    ' that its case writes below: three columns for TypeB, four for the two-bound
                    ' designs, six for the four-bound designs. Case Else writes no headings.
                    Select Case looks(0).GSDesign
                        Case GS.TypeB
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, output)
                        Case GS.TypeBBEBF, GS.TypeNP_LU
                            ' For TypeBBEBF the hypothesis is forced to one-sided before the rows
                            ' are built; TypeNP_LU keeps whatever the caller set.
                            If looks(0).GSDesign = GS.TypeBBEBF Then
                                looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, output)
                        Case GS.TypeAEAF
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)
                        ' These designs share one heading layout; only the middle heading line
                        ' changes with the hypothesis direction.
                        Case GS.TypeEAEBF, GS.TypeAEBF
                            ' The forced value stays in looks(0) after the call, so later readers
                            ' of AlternativeHypo see OneSided_GT for TypeEAEBF.
                            If looks(0).GSDesign = GS.TypeEAEBF Then
                                looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)
                            ' Tested after the override above, so TypeEAEBF always takes the first
                            ' heading branch and TypeAEBF follows the caller's setting.
                            If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)
                        Case GS.TypeAE_BF
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)
                        Case GS.TypeZEAF, GS.Type_9
                            ' Same override rule as above: TypeZEAF is forced one-sided, while
                            ' Type_9 keeps its own setting.
                            If looks(0).GSDesign = GS.TypeZEAF Then
                                looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)
                            If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)
                        ' Unlisted designs get no column headings; their rows are also skipped in
                        ' the second Select below.
                        Case Else
                    End Select

                End If

                ' Incremented for every look, including designs that append no row, so after the
                ' call it equals lookCount.
                lineCount += 1
                ' Allocates a fresh 21-slot array for each look, dropping the previous row's
                ' cells; only slots 0, 2, 3 and 4 to 7 are filled, depending on the design.
                ReDim row(20)
                Select Case looks(0).GSDesign
                    ' Single-boundary layout: look number, one tail probability from BE, and the
                    ' information proportion.
                    Case GS.TypeB

                        row(0) = lookNumber.ToString
                        ' Under a one-sided greater-than hypothesis the upper bound is converted
                        ' to an upper-tail probability; otherwise the lower bound gives a
                        ' lower-tail probability.
                        If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                            boundZ = looks(lookIndex).BE.HiBndZ(lookNumber)
                            ' A bound exactly equal to +boundLimit or -boundLimit is not
                            ' converted; the fixed value is passed with missingFormat instead. The
                            ' test is exact equality, so a bound just inside the limit is still
                            ' turned into a probability.
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                ' Upper-tail conversion: if NormalCdf2 returns 0.975 for this z,
                                ' the cell shows 1.0 - 0.975 = 0.025 in probFormat.
                                row(2) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            boundZ = looks(lookIndex).BE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                ' Lower-tail conversion uses NormalCdf2 directly, so a return of
                                ' 0.025 is shown as 0.025.
                                row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        ' The actual information proportion for this look is shown with propFormat
                        ' and does not depend on the hypothesis.
                        row(3) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), propFormat)

                        ' Appends three cells; slot 1 of row is not used.
                        ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, output, "", 0)

                    ' Two-bound layout built from BE and BH, followed by the information
                    ' proportion in slot 4.
                    Case GS.TypeBBEBF, GS.TypeNP_LU

                        row(0) = lookNumber.ToString

                        ' Repeats the header's override so the row follows the same direction as
                        ' the headings.
                        If looks(0).GSDesign = GS.TypeBBEBF Then
                            looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT
                        End If

                        ' In the one-sided case BE's upper bound gives an upper tail and BH's
                        ' lower bound gives a lower tail; the Else branch swaps both, using BE's
                        ' lower and BH's upper bound.
                        If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                            boundZ = looks(lookIndex).BE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' The BH bound goes into slot 3 under the same limit check as the BE
                            ' bound.
                            boundZ = looks(lookIndex).BH.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            ' Direction swapped: BE's lower bound is converted with NormalCdf2
                            ' directly.
                            boundZ = looks(lookIndex).BE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' Here BH's upper bound takes the upper tail, the mirror of the
                            ' one-sided branch.
                            boundZ = looks(lookIndex).BH.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), propFormat)

                        ' Appends four cells: look number, two probabilities and the information
                        ' proportion.
                        ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(4), 0, output, "", 0)

                    ' Two-bound layout from BE and BFE.
                    Case GS.TypeAEAF

                        row(0) = lookNumber.ToString

                        If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                            boundZ = looks(lookIndex).BE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' In this branch BFE's lower bound is converted with 1.0 - NormalCdf2,
                            ' the upper tail, not with NormalCdf2 directly.
                            boundZ = looks(lookIndex).BFE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            ' Else branch: both BE's lower bound and BFE's upper bound are
                            ' converted with NormalCdf2 directly.
                            boundZ = looks(lookIndex).BE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        ' Information proportion goes in slot 4 here as well, so the four-cell
                        ' append matches the other two-bound layouts.
                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), propFormat)

                        ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(4), 0, output, "", 0)

                    ' Four-bound layout: BE and BFE fill slots 2 and 3, BH and BFH fill slots 5
                    ' and 6, and the information proportion goes in slot 7.
                    Case GS.TypeEAEBF, GS.TypeAEBF

                        row(0) = lookNumber.ToString

                        ' TypeEAEBF is forced one-sided here too; TypeAEBF keeps the caller's
                        ' direction.
                        If looks(0).GSDesign = GS.TypeEAEBF Then
                            looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT
                        End If

                        If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                            boundZ = looks(lookIndex).BE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' The extra bounds go in slots 5 and 6; in this branch BH's lower and
                            ' BFH's upper bound both use NormalCdf2 directly.
                            boundZ = looks(lookIndex).BH.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(5) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' Slot 6 uses BFH's upper bound without taking the complement.
                            boundZ = looks(lookIndex).BFH.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(6) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            ' Opposite direction: BE's lower and BFE's upper bound use NormalCdf2
                            ' directly, while BH's upper and BFH's lower bound use the complement.
                            boundZ = looks(lookIndex).BE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            ' Slot 5 takes BH's upper bound and shows 1.0 - NormalCdf2.
                            boundZ = looks(lookIndex).BH.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(5) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(5) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFH.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(6) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(6) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        row(7) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), propFormat)

                        ' Appends six cells; slot 4 is skipped, so it stays unset in this layout.
                        ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(5), 0, row(6), 0, row(7), 0, output, "", 0)

                    ' Reads the same BE and BFE bounds in the same tail order as TypeAEAF, into a
                    ' four-cell row.
                    Case GS.TypeAE_BF

                        row(0) = lookNumber.ToString

                        If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                            boundZ = looks(lookIndex).BE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            boundZ = looks(lookIndex).BE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), propFormat)

                        ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(4), 0, output, "", 0)

                    ' Same six-cell layout and bound order as the TypeEAEBF case, with TypeZEAF
                    ' forced one-sided.
                    Case GS.TypeZEAF, GS.Type_9

                        row(0) = lookNumber.ToString

                        If looks(0).GSDesign = GS.TypeZEAF Then
                            looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT
                        End If

                        ' After the override this branch is always taken for TypeZEAF; Type_9
                        ' reaches the Else branch when its hypothesis is not OneSided_GT.
                        If looks(0).AlternativeHypo = AlternativeHypoType.OneSided_GT Then
                            boundZ = looks(lookIndex).BE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BH.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(5) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFH.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(6) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        Else
                            boundZ = looks(lookIndex).BE.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(2) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFE.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(3) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BH.HiBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(5) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(5) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                            boundZ = looks(lookIndex).BFH.LoBndZ(lookNumber)
                            If boundZ = boundLimit Or boundZ = -boundLimit Then
                                row(6) = ValueFormatter.FormatValue(-17.0E+307, missingFormat)
                            Else
                                row(6) = ValueFormatter.FormatValue(1.0 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            End If
                        End If

                        row(7) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), propFormat)

                        ' Cell order matches the six-column heading written for this design group.
                        ArgumentBridge.AppendNumberedValues(row(0), 0, row(2), 0, row(3), 0, row(5), 0, row(6), 0, row(7), 0, output, "", 0)

                    ' Unlisted designs append nothing for this look, though lineCount has already
                    ' been incremented.
                    Case Else

                End Select

            Next
        Else

            ' Error path: the same title as the normal report, then an empty subheading and a
            ' message subheading, with no table.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, output)
            ArgumentBridge.AddFirstSubheading("", 0, output, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1956041), 0, output, 3)

        End If

        ' Runs after both paths, so the finished output always gets its centred layout, number
        ' format and spacing settings, even when no rows were written.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
