' Renders a boundary table into the report object RTB, with one row for each analysis index from 1
' to NMax. Design settings such as GSDesign and AlternativeHypo are read from element 0 of
' DISPLAY, while bound z-values and information proportions come from element t. GSDesign chooses
' both the column-heading lines and the cells of every row, so the two Select Case blocks must
' stay in step: each heading line lists as many entries as the matching row appends. Each bound
' z-value is turned into a tail probability through DistributionFunctions.NormalCdf2 unless it
' equals the ±Scaler sentinel. Once all rows are written, ArgumentBridge.ApplyReportSettings
' applies the layout to RTB.
Partial Module SpendingTableWriter

#Region "Data And Structures"

    ''' <summary>
    ''' Every parameter is ByRef, so the caller sees these effects: UPBnd ends up holding the number
    ''' of rows written (NMax when NMax is at least 1, otherwise 0); Out is reallocated on every
    ''' row; and DISPLAY(0).AlternativeHypo is overwritten with 2 whenever GSDesign is 2, 5 or 8.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef t As Integer, ByRef UPBnd As Integer, ByRef NMax As Integer, ByRef DISPLAY As DesignModel.LookType(), ByRef Ruler As PanelObjects.RulerType(), ByRef Scaler As Double, ByRef HypoStr As String, ByRef RejectOK As String, ByRef HiBndFlg As String, ByRef LoBndFlg As String, ByRef EspOut As String, ByRef CritOut As String, ByRef Out As Object(), ByRef RTB As PanelObjects.HeType)
        Dim Spacer As String
        Dim ps As Double
        Dim Is1stPage As Integer
        ' UPBnd and Is1stPage both start at 0 so that the heading branch runs before the first
        ' row. After that pass, Is1stPage is 1 and UPBnd is at least 1, so the headings are
        ' printed only once per call.
        UPBnd = 0
        Is1stPage = 0
        ' This resets the first cumulative entry of BE.LoSpentCum on element t before any row is
        ' produced; nothing else in this method reads it.
        DISPLAY(t).BE.LoSpentCum(0) = 0
        ' When NMax is below 1 the body never runs, so no headings or rows are written, but the
        ' report settings at the end are still applied.
        For n = 1 To NMax
            ' The test succeeds if either counter is still 0. With NMax = 3, the heading block
            ' runs before row 1 only and is skipped for rows 2 and 3.
            If (UPBnd = 0) Or (Is1stPage = 0) Then
                Is1stPage = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, RTB)
                ' The maximum-information value is read from element t at index t and formatted
                ' with the HypoStr format string.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(DISPLAY(t).InfoMaxVal(t), HypoStr), 0, RTB, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, DISPLAY(0).AltHypoStr, 0, RTB, 3)
                ' PrepareLook writes a description of the design held in DISPLAY(0) into RTB,
                ' between the hypothesis subheadings and the table subheading.
                DesignModel.PrepareLook(DISPLAY(0), RTB)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, RTB, 3)
                ' Each case writes the column-heading lines for one design. Every line must hold
                ' the same number of entries as the cells appended per row in the matching case
                ' below, or the headings and values will not line up.
                Select Case DISPLAY(0).GSDesign
                    ' Design 1 has three columns: the analysis number, one bound probability and
                    ' the information proportion, matching Out(0), Out(2) and Out(3).
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, RTB)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, RTB)
                    Case 2, 3
                        ' Design 2 always uses the AlternativeHypo = 2 layout. The row loop
                        ' applies the same forcing, so the headings and the cells follow the same
                        ' branch.
                        If DISPLAY(0).GSDesign = 2 Then DISPLAY(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, RTB)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, RTB)
                    ' Designs 5, 6, 8 and 9 print three heading lines. The last line has six
                    ' entries, matching the six cells each row appends (Out 0, 2, 3, 5, 6, 7).
                    Case 5, 6
                        If DISPLAY(0).GSDesign = 5 Then DISPLAY(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, RTB)
                        ' The middle heading line depends on AlternativeHypo, read after the
                        ' forcing above, so its wording matches which bound side the rows pick.
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, RTB)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, RTB)
                    Case 8, 9
                        If DISPLAY(0).GSDesign = 8 Then DISPLAY(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, RTB)
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, RTB)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, RTB)
                End Select
            End If
            ' This counts the rows written. Its non-zero value is also what keeps the heading
            ' branch from running again on later rows.
            UPBnd = UPBnd + 1
            ' A fresh 21-slot array on each row keeps one row's cell text from leaking into the
            ' next. Only some indices are filled, and only those are passed to
            ' AppendNumberedValues.
            ReDim Out(20)
            Select Case DISPLAY(0).GSDesign
                Case 1
                    With DISPLAY(t)
                        Out(0) = n.ToString
                        ' When AlternativeHypo is 2 the single bound cell comes from the upper
                        ' z-bound; any other value uses the lower z-bound.
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ps = .BE.HiBndZ(n)
                            ' A z-value exactly equal to +Scaler or -Scaler is treated as a
                            ' sentinel. Instead of a probability, the cell gets -1.7E+308
                            ' formatted with CritOut. The comparison is exact equality, so a value
                            ' that differs only slightly from ±Scaler is printed as a probability.
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                ' An upper bound is shown as the complement of NormalCdf2. For
                                ' example, if NormalCdf2(ps) returns 0.975, the cell shows 0.025,
                                ' formatted with EspOut.
                                Out(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        Else
                            ps = .BE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                ' A lower bound is shown as NormalCdf2(ps) unchanged. For example,
                                ' a result of 0.025 is printed as 0.025.
                                Out(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        End If
                        ' The last column holds the information proportion for analysis n,
                        ' formatted with LoBndFlg and prefixed with Spacer.
                        Out(3) = Spacer & NumberFormatter.FormatValue(.InfoPropsAct(n), LoBndFlg)
                    End With
                    ' The row is appended in column order. Out(1) is never filled, which is why
                    ' indices 0, 2 and 3 are passed.
                    ArgumentBridge.AppendNumberedValues(Out(0), 0, Out(2), 0, Out(3), 0, RTB, "", 0)
                Case 2, 3
                    With DISPLAY(t)
                        Out(0) = n.ToString
                        ' This repeats the heading-block forcing for design 2 on every row, so the
                        ' branch below agrees with the printed headings.
                        If DISPLAY(0).GSDesign = 2 Then DISPLAY(0).AlternativeHypo = 2
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ps = .BE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ' The second bound cell reads the BH bounds on the side opposite to
                            ' the BE cell: the lower side here and the upper side in the Else
                            ' branch.
                            ps = .BH.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        Else
                            ps = .BE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BH.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        End If
                        Out(4) = Spacer & NumberFormatter.FormatValue(.InfoPropsAct(n), LoBndFlg)
                    End With
                    ' This appends four cells, matching the four heading entries written for
                    ' designs 2 and 3.
                    ArgumentBridge.AppendNumberedValues(Out(0), 0, Out(2), 0, Out(3), 0, Out(4), 0, RTB, "", 0)
                ' Design 4 fills the second bound cell from BFE rather than BH, with its side
                ' chosen by AlternativeHypo.
                Case 4
                    With DISPLAY(t)
                        Out(0) = n.ToString
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ps = .BE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        Else
                            ps = .BE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        End If
                        Out(4) = Spacer & NumberFormatter.FormatValue(.InfoPropsAct(n), LoBndFlg)
                    End With
                    ArgumentBridge.AppendNumberedValues(Out(0), 0, Out(2), 0, Out(3), 0, Out(4), 0, RTB, "", 0)
                ' Designs 5 and 6 fill four bound cells: BE and BFE go into Out(2) and Out(3), and
                ' BH and BFH go into Out(5) and Out(6). Out(4) is left empty and skipped.
                Case 5, 6
                    With DISPLAY(t)
                        Out(0) = n.ToString
                        ' The forcing happens before the branch below, so design 5 always takes
                        ' the upper-bound path for BE, whatever AlternativeHypo held before the
                        ' call.
                        If DISPLAY(0).GSDesign = 5 Then DISPLAY(0).AlternativeHypo = 2
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ps = .BE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ' Out(5) and Out(6) come from BH and BFH, and their sides mirror the
                            ' BE and BFE choices in the lines above.
                            ps = .BH.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(5) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFH.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(6) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        Else
                            ps = .BE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BH.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(5) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFH.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(6) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        End If
                        ' Out(7) is the information column in this layout, because slots 5 and 6
                        ' are used by the BH and BFH cells.
                        Out(7) = Spacer & NumberFormatter.FormatValue(.InfoPropsAct(n), LoBndFlg)
                    End With
                    ' This appends six cells, matching the six entries on the last heading line
                    ' for designs 5 and 6.
                    ArgumentBridge.AppendNumberedValues(Out(0), 0, Out(2), 0, Out(3), 0, Out(5), 0, Out(6), 0, Out(7), 0, RTB, "", 0)
                ' Design 7 fills exactly the same cells from the same fields as design 4, and its
                ' headings are identical as well.
                Case 7
                    With DISPLAY(t)
                        Out(0) = n.ToString
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ps = .BE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        Else
                            ps = .BE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        End If
                        Out(4) = Spacer & NumberFormatter.FormatValue(.InfoPropsAct(n), LoBndFlg)
                    End With
                    ArgumentBridge.AppendNumberedValues(Out(0), 0, Out(2), 0, Out(3), 0, Out(4), 0, RTB, "", 0)
                ' Designs 8 and 9 repeat the design 5 and 6 layout, with design 8 forced to
                ' AlternativeHypo = 2 just as design 5 is.
                Case 8, 9
                    With DISPLAY(t)
                        Out(0) = n.ToString
                        ' The forcing changes DISPLAY(0) itself, so the new value stays after the
                        ' method returns and is seen by later calls.
                        If DISPLAY(0).GSDesign = 8 Then DISPLAY(0).AlternativeHypo = 2
                        If DISPLAY(0).AlternativeHypo = 2 Then
                            ps = .BE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BH.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(5) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFH.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(6) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        Else
                            ps = .BE.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(2) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFE.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(3) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BH.HiBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(5) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                            ps = .BFH.LoBndZ(n)
                            If ps = Scaler Or ps = -Scaler Then
                                Out(6) = NumberFormatter.FormatValue(-1.7E+308, CritOut)
                            Else
                                Out(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ps), EspOut)
                            End If
                        End If
                        Out(7) = Spacer & NumberFormatter.FormatValue(.InfoPropsAct(n), LoBndFlg)
                    End With
                    ' The cell order here must match the six-entry heading line written for
                    ' designs 8 and 9.
                    ArgumentBridge.AppendNumberedValues(Out(0), 0, Out(2), 0, Out(3), 0, Out(5), 0, Out(6), 0, Out(7), 0, RTB, "", 0)
            End Select
        Next n
        ' The layout is applied once, after every row has been appended, and the numeric arguments
        ' are passed through unchanged. If GSDesign is outside 1 to 9, the rows and column
        ' headings are skipped, but the title, subheadings and these settings are still written.
        ArgumentBridge.ApplyReportSettings(RTB, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

#End Region

End Module
