' Writes a tabular report of a group-sequential design into the report held by HeadSt, driven by
' the design kind stored in LookDist(0).GSDesign. WriteDesignReport prints one header block, which
' holds the title, subheadings, per-stage sizes, hypothesis lines and column headings. It then
' appends one row per stage taken from the S matrix, and closes with a footer and a layout call.
' The header and the row layout both branch on the same GSDesign value, so the column headings and
' the number of row values stay in step. LookDist(0) is both read and, for some design kinds,
' changed here.
Partial Module GroupSequentialPlotBuilder

    ''' <summary>
    ''' Renders the report for stages 1 to Stages and returns the number of rows written in
    ''' PrintedLook. Of its parameters, the body reads only N, CFLengths, Stages, LookDist, G,
    ''' TargetBeta, Unequal, KeepPrinting, S, CFLengthsArray and HeadSt. If Stages is below 1, the
    ''' loop is skipped and only the footer and settings are emitted.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef N As _
    Integer, ByRef CFLengths As Integer, ByRef Stages As Integer, ByRef LookDist() _
    As DesignModel.LookType, ByRef PrintedLook As Integer, ByRef Coverage As Double _
    , ByRef Prec As Double _
    , ByRef Prec2 As Double, ByRef Prec3 As Double, ByRef G As Integer, _
    ByRef TargetBeta As Double, ByRef Unequal As Boolean, _
    ByRef PanelFrm As Pass2023.PanelFrm, ByRef GSDesign As DesignModel.GSMeanType, _
    ByRef KeepPrinting As Integer, ByRef Prec4 As Double, _
    ByRef KeepPrinting1 As Integer, ByRef Prec5 As Double, _
    ByRef Prec6 As Double, ByRef LStr As String, ByRef LStr1 As _
    String, ByRef LStr2 As String, ByRef LStr3 As String, _
    ByRef S As Object(,), ByRef CFLengthsArray() As Integer, _
    ByRef EachStageRuler() As PanelObjects.RulerType, _
    ByRef HeadSt As PanelObjects.HeType)

        Dim Space As String
        Dim TotN As Integer
        Dim Look As Integer
        Dim LOpt As Integer
        Dim Stage As Integer
        Dim i, Kidx As Integer

        ' Look stays 1 throughout, so every Del lookup below reads the first entry.
        Look = 1
        LOpt = 0
        PrintedLook = 0
        For Stage = 1 To Stages
            ' PrintedLook starts at 0 and LOpt is set to 1 on entry, so the header block runs only
            ' on the first pass (Stage = 1); later passes only append rows.
            If PrintedLook = 0 Or LOpt = 0 Then
                LOpt = 1
                ' N = 0 selects a title that depends only on AlternativeHypo; any other N puts a
                ' delta value into the title.
                If N = 0 Then
                    If LookDist(0).AlternativeHypo = 1 Then
                        SetReportTitle(StringTable.GetResourceString(1946421), 0, HeadSt)
                    Else
                        SetReportTitle(StringTable.GetResourceString(1946510), 0, HeadSt)
                    End If

                Else
                    ' Unlike the rest of the header, this title reads the LookDist element at
                    ' index CFLengths, not element 0.
                    SetReportTitle(StringTable.GetResourceString(1944032) & LookDist(CFLengths).Del(Look).Delta, 0, HeadSt)
                End If

                AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(G, 0), 0, HeadSt, 3)

                AddFirstSubheading(RandomSource.FormatProbability(TargetBeta, Unequal, StringTable.GetResourceString(102516)), 2, HeadSt, 3)

                ' TotN is summed only once because the header runs once, and it relies on the
                ' Integer default of 0. CFLengthsArray must have an upper bound of at least
                ' Stages.
                For i = 1 To Stages
                    TotN = TotN + CFLengthsArray(i)
                Next i
                ' When every stage length is 0, the per-stage size breakdown is omitted entirely.
                If TotN > 0 Then
                    AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, HeadSt, 3)
                    For Kidx = 1 To Stages
                        ' Builds one line with a labelled entry per stage. With Stages = 3, the
                        ' separator is added after stages 1 and 2 but not after 3.
                        Space = Space & StringTable.GetResourceString(1890380) & Kidx.ToString() & StringTable.GetResourceString(260274) & CFLengthsArray(Kidx)

                        If (Kidx < Stages) Then
                            Space &= StringTable.GetResourceString(74466)
                        End If
                    Next Kidx

                    AddFirstSubheading(StringTable.GetResourceString(1944298), 0, Space, 0, HeadSt, 3)
                End If

                ' PrepareLook is called on LookDist(0) before WriteLookSummary reads the same
                ' element, and both write into HeadSt.
                Call DesignModel.PrepareLook(LookDist(0), HeadSt)
                Call DesignModel.WriteLookSummary(KeepPrinting, LookDist(0), HeadSt)

                AddFirstSubheading(StringTable.GetResourceString(878214), 0, LookDist(0).AltHypoStr, 0, HeadSt, 3)

                AddFirstSubheading(StringTable.GetResourceString(1946601), 0, LookDist(0).NIM, 0, HeadSt, 3)

                AddFirstSubheading(StringTable.GetResourceString(1944337), 0, StringTable.GetResourceString(1944362), 0, HeadSt, 3)

                ' With N = 0, the first value line shows M2 combined with NIM, and its form
                ' depends on AlternativeHypo. Otherwise the M1, M2 and Delta of the first Del
                ' entry are printed as they are.
                If N = 0 Then

                    Select Case LookDist(0).AlternativeHypo
                        Case 1
                            ' Because + binds tighter than &, M2 + NIM is evaluated before being
                            ' appended. For example, if both are numeric with M2 = 10 and NIM = 2,
                            ' the line ends in 12.
                            AddFirstSubheading(StringTable.GetResourceString(877627), 0, LookDist(0).Del(Look).M2 & StringTable.GetResourceString(1946660) & LookDist(0).Del(Look).M2 & StringTable.GetResourceString(1946683) & LookDist(0).NIM & StringTable.GetResourceString(248742) & LookDist(0).Del(Look).M2 + LookDist(0).NIM, 0, HeadSt, 3)
                        Case Else
                            ' Here the difference is appended instead, so M2 = 10 and NIM = 2
                            ' would give 8.
                            AddFirstSubheading(StringTable.GetResourceString(877627), 0, LookDist(0).Del(Look).M2 & StringTable.GetResourceString(1946690) & LookDist(0).Del(Look).M2 & StringTable.GetResourceString(1767) & LookDist(0).NIM & StringTable.GetResourceString(248742) & LookDist(0).Del(Look).M2 - LookDist(0).NIM, 0, HeadSt, 3)
                    End Select
                    AddFirstSubheading(StringTable.GetResourceString(877755), 0, LookDist(0).Del(Look).M2, 0, HeadSt, 3)
                    Select Case LookDist(0).AlternativeHypo
                        Case 1
                            AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1946713) & LookDist(0).NIM, 0, HeadSt, 3)
                        Case Else
                            ' NIM is negated for the non-1 hypothesis, so NIM = 2 is shown as -2.
                            AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1946730) & -LookDist(0).NIM, 0, HeadSt, 3)
                    End Select

                Else
                    AddFirstSubheading(StringTable.GetResourceString(877627), 0, LookDist(0).Del(Look).M1, 0, HeadSt, 3)
                    AddFirstSubheading(StringTable.GetResourceString(877755), 0, LookDist(0).Del(Look).M2, 0, HeadSt, 3)
                    AddFirstSubheading(StringTable.GetResourceString(920682), 0, LookDist(0).Del(Look).Delta, 0, HeadSt, 3)
                End If

                ' Prints the column headings for the row layout that this design kind uses below.
                ' Kinds 1, 2-3, 4 and 7 use the short heading pair, and kinds 5-6 and 8-9 use the
                ' wider multi-column headings.
                Select Case LookDist(0).GSDesign

                    Case 1
                        Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, HeadSt)
                        Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HeadSt)

                    Case 2, 3
                        ' Kind 2 forces AlternativeHypo to 2 on LookDist(0). Because arrays are
                        ' references, the caller's element keeps this change after the call.
                        If LookDist(0).GSDesign = 2 Then LookDist(0).AlternativeHypo = 2
                        Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, HeadSt)
                        Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HeadSt)

                    Case 4
                        Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, HeadSt)
                        Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HeadSt)

                    Case 5, 6
                        ' Kind 5 forces AlternativeHypo to 2, so it always takes the first heading
                        ' variant. Kind 6 keeps the stored value and may take either branch.
                        If LookDist(0).GSDesign = 5 Then LookDist(0).AlternativeHypo = 2
                        If LookDist(0).AlternativeHypo = 2 Then
                            Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, HeadSt)
                        Else
                            Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, HeadSt)
                        End If
                        Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, HeadSt)

                        Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, HeadSt)

                    Case 7
                        Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, HeadSt)
                        Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HeadSt)

                    Case 8, 9
                        ' The same rule as for kinds 5 and 6: kind 8 forces AlternativeHypo to 2,
                        ' and kind 9 uses the stored value.
                        If LookDist(0).GSDesign = 8 Then LookDist(0).AlternativeHypo = 2
                        If LookDist(0).AlternativeHypo = 2 Then
                            Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, HeadSt)
                        Else
                            Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, HeadSt)
                        End If

                        Call InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, HeadSt)

                        Call InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, HeadSt)

                End Select

            End If

            ' PrintedLook counts rows, so it equals Stages after the loop. Its first increment
            ' also shuts off the header block.
            PrintedLook = PrintedLook + 1

            ' Appends this stage's row from row Stage of S. Kind 1 passes columns 0-2 and 4-5,
            ' kinds 2-4 and 7 pass columns 0-2 and 4-7, and kinds 5-6 and 8-9 pass columns 0-2 and
            ' 4-11. Column 3 is not passed in any branch, and a GSDesign outside 1-9 writes no
            ' row.
            Select Case LookDist(0).GSDesign
                Case 1
                    AppendNumberedValues(S(Stage, 0), 0, S(Stage, 1), 0, S(Stage, 2), 0, S(Stage, 4), 0, S(Stage, 5), 0, HeadSt, "", 0)
                Case 2, 3
                    AppendNumberedValues(S(Stage, 0), 0, S(Stage, 1), 0, S(Stage, 2), 0, S(Stage, 4), 0, S(Stage, 5), 0, S(Stage, 6), 0, S(Stage, 7), 0, HeadSt, "", 0)
                Case 4
                    AppendNumberedValues(S(Stage, 0), 0, S(Stage, 1), 0, S(Stage, 2), 0, S(Stage, 4), 0, S(Stage, 5), 0, S(Stage, 6), 0, S(Stage, 7), 0, HeadSt, "", 0)
                Case 5, 6
                    ' The eleven-value rows go through InvokeLateBound rather than
                    ' AppendNumberedValues. S must have at least 12 columns for these kinds.
                    InvokeLateBound(S(Stage, 0), 0, S(Stage, 1), 0, S(Stage, 2), 0, S(Stage, 4), 0, S(Stage, 5), 0, S(Stage, 6), 0, S(Stage, 7), 0, S(Stage, 8), 0, S(Stage, 9), 0, S(Stage, 10), 0, S(Stage, 11), 0, HeadSt, "", 0)
                Case 7
                    AppendNumberedValues(S(Stage, 0), 0, S(Stage, 1), 0, S(Stage, 2), 0, S(Stage, 4), 0, S(Stage, 5), 0, S(Stage, 6), 0, S(Stage, 7), 0, HeadSt, "", 0)
                Case 8, 9
                    InvokeLateBound(S(Stage, 0), 0, S(Stage, 1), 0, S(Stage, 2), 0, S(Stage, 4), 0, S(Stage, 5), 0, S(Stage, 6), 0, S(Stage, 7), 0, S(Stage, 8), 0, S(Stage, 9), 0, S(Stage, 10), 0, S(Stage, 11), 0, HeadSt, "", 0)
            End Select

        Next Stage

        ' The footer is written once, after all stage rows.
        WriteFirstFooter(StringTable.GetResourceString(1944825), 0, HeadSt, 0)
        ' Layout, number format and spacing settings are applied last, once the report content in
        ' HeadSt is complete.
        ApplyReportSettings(HeadSt, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub

End Module
