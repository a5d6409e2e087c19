' Builds one report table of per-look boundary values: a heading block is written once, then one
' row for each look from 1 to lookCount, then layout settings are applied to the finished report.
' The shape of both the column headings and the rows is chosen by looks(0).GSDesign and
' looks(0).AlternativeHypo, while the numbers themselves come from looks(lookIndex). Every
' boundary cell is first passed through DesignModel.FormatBound with roundTo and then through
' ValueFormatter.FormatValue with boundFormat, and each finished row is handed to
' ArgumentBridge.AppendNumberedValues. For some designs the routine writes into
' looks(0).AlternativeHypo, so callers see that change afterwards.
Partial Module BoundaryReport7
    ''' <summary>
    ''' rowCount is an output: it is reset here and ends equal to the number of loop passes, which
    ''' is lookCount when lookCount is at least 1 and 0 otherwise. cells is reallocated for every
    ''' row, so after return it holds only the last row's strings. report must already exist,
    ''' because the headings, rows and settings are all written into it.
    ''' </summary>
    Private Sub BuildBoundaries(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef roundTo As Double, ByRef maxInfoFormat As String, ByRef otherFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef cells() As Object, ByRef report As HeType)
        Dim infoPrefix As String
        ' Zeroing rowCount also makes the heading test below true on the first pass.
        rowCount = 0
        Dim headerWritten As Integer = 0
        ' Only the first entry of LoSpentCum on the selected look's BE is set. It is cleared
        ' before any row is written, even when lookCount is below 1, and this routine does not
        ' read it again.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0
        ' Looks are numbered from 1, and that number indexes every per-look array read below
        ' (HiBndZ, LoBndZ, InfoPropsAct), so those arrays need an upper bound of at least
        ' lookCount. With lookCount = 0 the body never runs: no headings and no rows are written,
        ' but the report settings after the loop are still applied.
        For look As Integer = 1 To lookCount
            ' Both counters are 0 only on the first pass. During that pass headerWritten becomes 1
            ' and rowCount becomes 1, so the heading block is written exactly once per call.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum-information subheading reads InfoMaxVal at position lookIndex of the
                ' selected look and formats it with maxInfoFormat, whereas the hypothesis string
                ' on the next line comes from looks(0).
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs on looks(0) after the subheadings and before the column
                ' headings, so anything it adds to report lands between them.
                Call DesignModel.PrepareLook(looks(0), report)
                ' The second heading line carries as many labels as the matching row has cells:
                ' three for design 1, four for designs 2, 3, 4 and 7, and six for designs 5, 6, 8
                ' and 9. A design value outside 1 to 9 gets the title and subheadings but no
                ' column headings and no row cells, while rowCount still counts each look.
                Select Case looks(0).GSDesign
                    Case 1
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400),
                        0,
                        StringTable.GetResourceString(1585809),
                        0,
                        StringTable.GetResourceString(1012407),
                        0,
                        report)

                    Case 2, 3
                        ' For design 2 the alternative hypothesis is forced to 2 in the shared
                        ' looks(0) before the headings are written. Design 3 keeps whatever value
                        ' the caller set.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "",
                        0,
                        StringTable.GetResourceString(74411), 0,
                        report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0,
                        StringTable.GetResourceString(1941676),
                        0,
                        StringTable.GetResourceString(1012407), 0, report)

                    Case 4
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "",
                        0,
                        StringTable.GetResourceString(74411), 0,
                        report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0,
                        StringTable.GetResourceString(33828), 0,
                        StringTable.GetResourceString(33872), 0,
                        StringTable.GetResourceString(1012407), 0, report)

                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1950315), 0, report)

                        ' Design 5 has just forced AlternativeHypo to 2, so only design 6 can
                        ' reach the Else labels.
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "",
                            0,
                            StringTable.GetResourceString(1941779), 0,
                            "",
                            0,
                            StringTable.GetResourceString(74411), 0,
                            report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "",
                            0,
                            StringTable.GetResourceString(1941861), 0,
                            "",
                            0,
                            StringTable.GetResourceString(74411), 0,
                            report)
                        End If

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0,
                        StringTable.GetResourceString(1941655), 0,
                        StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0,
                        StringTable.GetResourceString(1941923), 0,
                        StringTable.GetResourceString(1012407), 0, report)

                    Case 7
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "",
                        0,
                        StringTable.GetResourceString(74411), 0,
                        report)

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0,
                        StringTable.GetResourceString(33828), 0,
                        StringTable.GetResourceString(33872), 0,
                        StringTable.GetResourceString(1012407), 0, report)

                    Case 8, 9
                        ' Design 8 forces the alternative hypothesis to 2 just as design 5 does,
                        ' so only design 9 can reach the Else labels below.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1950315), 0, report)

                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "",
                            0,
                            StringTable.GetResourceString(1941779), 0,
                            "",
                            0,
                            StringTable.GetResourceString(74411), 0,
                            report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "",
                            0,
                            StringTable.GetResourceString(1941861), 0,
                            "",
                            0,
                            StringTable.GetResourceString(74411), 0,
                            report)
                        End If

                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0,
                        StringTable.GetResourceString(1941655), 0,
                        StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0,
                        StringTable.GetResourceString(1941923), 0,
                        StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' rowCount rises for every look, whether or not the design matched one of the row
            ' cases.
            rowCount = rowCount + 1
            ' ReDim without Preserve discards the previous row, so every slot starts as Nothing.
            ' cells(1) is never filled or passed on, and any slots above the design's last column
            ' stay empty.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case 1
                    ' Example for design 1 at look 3 with AlternativeHypo = 2: cells(0) = "3";
                    ' cells(2) is BE.HiBndZ(3) run through FormatBound with roundTo and then
                    ' formatted with boundFormat; cells(3) is InfoPropsAct(3) formatted with
                    ' infoFormat and prefixed by infoPrefix.
                    cells(0) = look.ToString
                    ' When AlternativeHypo is 2 the bound column reads the high z bound; any other
                    ' value takes the low z bound.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), roundTo), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), roundTo), boundFormat)
                    End If
                    cells(3) = infoPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)

                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    cells(0) = look.ToString
                    ' Forcing the value again here means design 2 rows always use the value-2 side
                    ' of each boundary.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), roundTo), boundFormat)
                        ' The second bound column reads the opposite side of BH from the side used
                        ' for BE: high BE pairs with low BH, and low BE pairs with high BH.
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), roundTo), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), roundTo), boundFormat)
                    End If
                    cells(4) = infoPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    cells(0) = look.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), roundTo), boundFormat)
                        ' Design 4 pairs BE with BFE instead of BH, again taking opposite sides of
                        ' the two.
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), roundTo), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), roundTo), boundFormat)
                    End If
                    cells(4) = infoPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    cells(0) = look.ToString
                    ' Design 5 forces AlternativeHypo to 2 exactly as the headings did, while
                    ' design 6 keeps the caller's value.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), roundTo), boundFormat)
                        ' With AlternativeHypo = 2 the four bound columns are BE high, BFE low, BH
                        ' low and BFH high. The Else branch swaps every side, giving BE low, BFE
                        ' high, BH high and BFH low.
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), roundTo), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), roundTo), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), roundTo), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), roundTo), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), roundTo), boundFormat)
                    End If
                    cells(6) = infoPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ' Six values go to AppendNumberedValues (the look number, four bounds and the
                    ' information cell), matching the six labels written in the headings for
                    ' designs 5 and 6.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 7
                    ' Design 7 fills the same cells from the same sources as design 4, and its
                    ' headings match those of design 4 as well.
                    cells(0) = look.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), roundTo), boundFormat)

                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), roundTo), boundFormat)

                    End If
                    cells(4) = infoPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Designs 8 and 9 repeat designs 5 and 6 cell for cell, including forcing
                ' AlternativeHypo to 2 for design 8.
                Case 8, 9
                    cells(0) = look.ToString
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), roundTo), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), roundTo), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), roundTo), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), roundTo), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), roundTo), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), roundTo), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), roundTo), boundFormat)
                    End If
                    cells(6) = infoPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
            End Select
        Next look
        ' Layout settings are applied once, after the last row, and they still run when no rows
        ' were written.
        Call ArgumentBridge.ApplyReportSettings(report,
               MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0,
                         Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F,
                         0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
