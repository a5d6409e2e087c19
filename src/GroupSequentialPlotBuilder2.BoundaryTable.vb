' Writes a per-stage boundary table into a report, turning each stage's boundary z values into
' tail probabilities. The one routine first writes a title, subheadings and a two-line column
' header chosen by looks(0).GSDesign, then for each stage from 1 to stageCount fills a cells array
' and appends it as a numbered row, and last applies layout settings to the whole report. The
' design code and AlternativeHypo are read from looks(0), while boundary and information values
' are read from looks(lookIndex), so the boundaries for that look must already be filled in. The
' routine also writes shared state back: it forces looks(0).AlternativeHypo to 2 for designs 2, 5
' and 8, and leaves rowCount and cells set for the caller. Option Strict Off permits the
' late-bound calls and the implicit conversions between the Object cells and the string arguments
' used throughout.
Option Strict Off
Option Explicit On

Partial Module GroupSequentialPlotBuilder2

    ''' <summary>
    ''' All parameters are ByRef, so rowCount, cells and the looks array are changed in the caller's
    ''' variables. The caller must pass a report handle that the ArgumentBridge calls can write to.
    ''' It must also pass format strings for the maximum information value, the information
    ''' proportions, the probabilities and the infinite-bound marker. When stageCount is below 1,
    ''' the loop body never runs: no header or rows are written, rowCount stays 0, and the closing
    ''' settings are still applied.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef infiniteZ As Double, ByRef maxValueFormat As String, ByRef auxFormat1 As String, ByRef auxFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infinityFormat As String, ByRef cells As Object(), ByRef report As PanelObjects.HeType)

        Dim prefix As String

        ' rowCount is reset here and counts loop passes, so on return it equals stageCount (for
        ' stageCount of 1 or more). That holds even for a design code outside 1 to 9, where no
        ' data row is appended.
        rowCount = 0
        Dim I, J As Integer
        Dim zValue As Double

        ' J starts at 0 so the header test below is true on the first pass. After the header it is
        ' set to 1, and with rowCount already above 0 the header is written only once per call.
        J = 0

        ' Entry 0 of the lower cumulative-spent array on this look's BE boundary is set to zero
        ' before any stage is processed. Nothing else in this routine reads or writes that array.
        looks(lookIndex).BE.LoSpentCum(0) = 0#
        For I = 1 To stageCount

            ' On the first pass rowCount is 0, so the header block runs then, before the first
            ' data row is appended.
            If rowCount = 0 Or J = 0 Then

                J = 1

                ' The title and subheadings come from resource strings looked up by number. The
                ' first subheading shows this look's InfoMaxVal entry at position lookIndex,
                ' formatted with maxValueFormat.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxValueFormat), 0, report, 3)

                ' The alternative-hypothesis text is taken from looks(0), not from
                ' looks(lookIndex). DesignModel.PrepareLook then receives looks(0) and the report,
                ' between this subheading and the next one.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)

                ' Each design code writes two header lines through InvokeLateCall, each as text/0
                ' pairs. The pair counts line up with the values appended per row below: three for
                ' design 1, four for designs 2, 3, 4 and 7, and six for designs 5, 6, 8 and 9. A
                ' code outside 1 to 9 writes no column header at all.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces the upper-side branch here, so its header and every row
                        ' use the HiBndZ/LoBndZ pairing for AlternativeHypo 2. Design 3 keeps
                        ' whatever AlternativeHypo was already set on looks(0).
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        ' Designs 5, 6, 8 and 9 write three header lines: a single heading line
                        ' first, then a five-pair line whose labels depend on AlternativeHypo,
                        ' then a six-pair line. Designs 5 and 8 have already been forced to
                        ' AlternativeHypo 2 just above.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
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

            ' rowCount is incremented before the row is built, so it counts the row about to be
            ' appended.
            rowCount = rowCount + 1

            ' cells is re-created with 21 Nothing entries for every stage, so no value carries
            ' over from the previous row. After return the caller's cells holds the last row.
            ' Slots 1 and 4 stay Nothing in the six-value designs, and they are never passed on.
            ReDim cells(20)

            ' This switch repeats the header switch so that each row's columns match the header
            ' written for the same design code.
            Select Case looks(0).GSDesign
                Case 1
                    With looks(lookIndex)
                        ' Column 0 is the stage number as text, for example "3" on the third pass.
                        cells(0) = I.ToString

                        ' With AlternativeHypo 2 the column uses the upper bound HiBndZ and its
                        ' upper-tail probability, 1 minus NormalCdf2(z). Otherwise it uses the
                        ' lower bound LoBndZ and NormalCdf2(z) directly.
                        If looks(0).AlternativeHypo = 2 Then
                            zValue = .BE.HiBndZ(I)
                            ' A bound equal to plus or minus infiniteZ is not turned into a
                            ' probability. Instead the fixed value -1.7E+308 is passed through
                            ' infinityFormat, so the cell shows that format's rendering rather
                            ' than a computed tail area. Every boundary cell below follows this
                            ' same check.
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        Else
                            zValue = .BE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        End If

                        ' The last column is this stage's InfoPropsAct entry formatted with
                        ' infoFormat, appended after the uninitialised prefix string.
                        cells(3) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(I), infoFormat)

                        ' One numbered row is appended with three values (stage, probability,
                        ' information), matching the three-pair header of design 1.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)

                    End With
                Case 2, 3
                    With looks(lookIndex)
                        cells(0) = I.ToString
                        ' The same forcing is done in the header block. It is repeated on each
                        ' row, so the branch below never sees a value other than 2 for design 2.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then
                            zValue = .BE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            ' The second column comes from the BH boundary, using the side
                            ' opposite to BE. With AlternativeHypo 2 it takes BH's lower bound and
                            ' its lower-tail probability, and otherwise BH's upper bound and its
                            ' upper tail.
                            zValue = .BH.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        Else
                            zValue = .BE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BH.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        End If

                        cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(I), infoFormat)
                        ' The row has four values (stage, two probabilities, information), which
                        ' fills the four-pair header of designs 2 and 3.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)

                    End With
                Case 4
                    With looks(lookIndex)
                        cells(0) = I.ToString

                        If looks(0).AlternativeHypo = 2 Then
                            zValue = .BE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            ' Designs 4 and 7 take their second column from the BFE boundary
                            ' instead of BH. Here, with AlternativeHypo 2, BFE's lower bound is
                            ' shown as 1 minus NormalCdf2(z).
                            zValue = .BFE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        Else
                            zValue = .BE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            ' On the other side, BFE's upper bound is shown as NormalCdf2(z), the
                            ' same tail function as the BE lower bound just above it.
                            zValue = .BFE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        End If

                        cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(I), infoFormat)

                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    End With
                Case 5, 6
                    With looks(lookIndex)
                        cells(0) = I.ToString
                        ' Designs 5 and 6 fill four probability columns, in slots 2, 3, 5 and 6,
                        ' from BE, BFE, BH and BFH. Slot 7 then holds the information value.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then
                            zValue = .BE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            ' BH and BFH supply the third and fourth probability columns, written
                            ' to slots 5 and 6 and skipping slot 4.
                            zValue = .BH.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            ' In this branch BFH's upper bound goes through NormalCdf2(z)
                            ' unchanged, not its complement.
                            zValue = .BFH.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        Else
                            zValue = .BE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            ' When AlternativeHypo is not 2, each boundary is read from the
                            ' opposite side. BH's upper bound takes 1 minus NormalCdf2 here, and
                            ' BFH's lower bound does the same.
                            zValue = .BH.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFH.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        End If

                        cells(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(I), infoFormat)

                        ' Worked example for design 5 at stage 3: slots 0, 2, 3, 5, 6 and 7 are
                        ' appended, giving six values: "3", four probabilities and the information
                        ' proportion. Slots 1 and 4 are left out.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                    End With
                ' Design 7 builds exactly the same two-probability row as design 4, from BE and
                ' BFE. It shares that design's header too.
                Case 7
                    With looks(lookIndex)
                        cells(0) = I.ToString

                        If looks(0).AlternativeHypo = 2 Then
                            zValue = .BE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        Else
                            zValue = .BE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        End If

                        cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(I), infoFormat)

                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    End With
                Case 8, 9
                    With looks(lookIndex)
                        cells(0) = I.ToString
                        ' Designs 8 and 9 repeat the four-boundary layout of designs 5 and 6, and
                        ' design 8 forces AlternativeHypo 2 in the same way design 5 does.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then
                            zValue = .BE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BH.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFH.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        Else
                            ' The non-2 branch here mirrors the one for designs 5 and 6 exactly.
                            ' The tail direction of each slot depends only on which bound is read.
                            zValue = .BE.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFE.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BH.HiBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                            zValue = .BFH.LoBndZ(I)
                            If zValue = infiniteZ Or zValue = -infiniteZ Then
                                cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                cells(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(zValue), probFormat)
                            End If
                        End If

                        cells(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(I), infoFormat)

                        ' Six values are appended, matching the six-pair second header line
                        ' written for designs 8 and 9.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                    End With
            End Select
        Next I

        ' The layout and precision settings are applied once, after every row exists, so they
        ' cover the title, header and all stage rows together. The numeric arguments are passed
        ' through to ApplyReportSettings unchanged.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, _
                      ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _
                      Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, _
                      0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
