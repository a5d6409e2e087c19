' Writes the boundary table for one design into a report object, one row per look, with column
' headings chosen by the design type. The design type and alternative hypothesis are read from
' looks(0), while the bound and information values are read from looks(designIndex), so both
' elements must be filled in before the call. Headings go out once, before the first row. Each
' row's values pass through DesignModel.FormatBound and NumberFormatter and are appended through
' ArgumentBridge. When errorCode is nonzero, only a title and an error subheading are written; on
' both paths the report's layout settings are applied last.
Partial Module BoundaryReport8
    ''' <summary>
    ''' Most parameters are ByRef. Besides report, which the calls fill in, this routine writes back
    ''' three things: rowCount, the number of rows appended; cells, which is replaced by a fresh
    ''' array on each row; and looks itself. In looks, the first element may have its
    ''' AlternativeHypo overwritten and the designIndex element has LoSpentCum(0) reset. lookCount
    ''' sets how many looks are tabulated, starting at look 1.
    ''' </summary>
    Private Sub WriteDesignBoundaries(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef errorCode As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef scale As Double, ByRef maxInfoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)

        Dim prefix As String

        ' A nonzero errorCode skips the whole table and goes to the short error layout in the Else
        ' branch, and rowCount is then left as the caller passed it.
        If errorCode = 0 Then
            ' Reset here so that rowCount counts only this call's rows; with lookCount = 3 it ends
            ' at 3.
            rowCount = 0
            Dim firstDone = 0
            ' The cumulative spent value at index 0 is zeroed on the designIndex element before
            ' any look is read.
            looks(designIndex).BE.LoSpentCum(0) = 0
            For look As Integer = 1 To lookCount
                ' Together with firstDone, this makes the heading block run once. After the first
                ' pass, rowCount is 1 and firstDone is 1, so the Or is false for looks 2 onward.
                ' If lookCount is 0 or less, the loop body never runs and no heading is written,
                ' though the settings call at the end still happens.
                If rowCount = 0 Or firstDone = 0 Then
                    firstDone = 1
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
                    Dim label = StringTable.GetResourceString(1941573)
                    Dim labelPos = 0
                    ' The maximum information comes from InfoMaxVal at index designIndex on the
                    ' designIndex element and is formatted with maxInfoFormat.
                    ArgumentBridge.AddFirstSubheading(label, labelPos, NumberFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, report, 3)
                    ' The second subheading shows looks(0).AltHypoStr. PrepareLook is then run on
                    ' looks(0) with the report before the column headings are chosen.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3) : DesignModel.PrepareLook(looks(0), report)
                    ' Each design type writes heading rows whose entry counts match the cells
                    ' appended per row below. There are three for Response; four for BinomExp,
                    ' MuDiff_S2Known, CountsRate and MuSingle_S2Known; and six for the S1Known and
                    ' NoKnowledge types. Keep a heading case and its row case in step when adding
                    ' a column.
                    Select Case looks(0).GSDesign
                        Case GSDesignType.Response
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case GSDesignType.BinomExp, GSDesignType.MuDiff_S2Known
                            ' BinomExp always reports as Ha1. The hypothesis on looks(0) is
                            ' overwritten here, and the change stays in the caller's array, so
                            ' later reads of looks(0) see Ha1 as well.
                            If looks(0).GSDesign = GSDesignType.BinomExp Then looks(0).AlternativeHypo = AlternativeHyp.Ha1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case GSDesignType.CountsRate
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case GSDesignType.MuDiff_S1Known, GSDesignType.MuDiff_NoKnowledge
                            If looks(0).GSDesign = GSDesignType.MuDiff_S1Known Then looks(0).AlternativeHypo = AlternativeHyp.Ha1
                            ' S1Known and NoKnowledge designs get an extra single-entry heading
                            ' row above the two column-heading rows. The wording of the next row
                            ' depends on the alternative hypothesis, which may have been forced
                            ' just above.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case GSDesignType.MuSingle_S2Known
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case GSDesignType.MuSingle_S1Known, GSDesignType.MuSingle_NoKnowledge
                            If looks(0).GSDesign = GSDesignType.MuSingle_S1Known Then looks(0).AlternativeHypo = AlternativeHyp.Ha1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    End Select
                End If
                ' The row counter advances once per look, including the first, and that first
                ' increment is what turns off the heading block.
                rowCount = rowCount + 1
                ' A new 21-slot array is allocated for every look, so values from the previous row
                ' never carry into the next. The highest slot any case fills is 6.
                ReDim cells(20)
                ' Row layout is chosen by looks(0).GSDesign, the same value that chose the
                ' headings. A design type not listed here gets no row, but rowCount has already
                ' advanced.
                Select Case looks(0).GSDesign
                    Case GSDesignType.Response
                        With looks(designIndex)
                            cells(0) = look.ToString
                            ' Response rows show a single bound: HiBndZ of BE under Ha1, otherwise
                            ' LoBndZ, scaled through FormatBound before formatting with
                            ' boundFormat.
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), scale), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), scale), boundFormat)
                            End If
                            cells(3) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                            ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                        End With
                    Case GSDesignType.BinomExp, GSDesignType.MuDiff_S2Known
                        With looks(designIndex)
                            cells(0) = look.ToString
                            ' The Ha1 override is repeated for each row, so the row case does not
                            ' depend on the heading block having run in this call.
                            If looks(0).GSDesign = GSDesignType.BinomExp Then looks(0).AlternativeHypo = AlternativeHyp.Ha1
                            ' Under Ha1, the BE column uses the high bound and the BH column the
                            ' low bound; the other hypothesis swaps both. BE and BH therefore
                            ' always take opposite sides.
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), scale), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), scale), boundFormat)
                            End If
                            cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                            ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                        End With
                    Case GSDesignType.CountsRate
                        With looks(designIndex)
                            cells(0) = look.ToString
                            ' CountsRate pairs BE with BFE instead of BH, using the same high/low
                            ' swap by hypothesis, with information in cells(4).
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), boundFormat)
                            End If
                            cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                            ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                        End With
                    Case GSDesignType.MuDiff_S1Known, GSDesignType.MuDiff_NoKnowledge
                        With looks(designIndex)
                            cells(0) = look.ToString
                            If looks(0).GSDesign = GSDesignType.MuDiff_S1Known Then looks(0).AlternativeHypo = AlternativeHyp.Ha1
                            ' There are four bound columns, in the order BE, BFE, BH, BFH. Under
                            ' Ha1 at look 2, they are BE.HiBndZ(2), BFE.LoBndZ(2), BH.LoBndZ(2)
                            ' and BFH.HiBndZ(2); the other hypothesis flips each side. The
                            ' information value then lands in cells(6).
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), boundFormat)
                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), scale), boundFormat)
                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), scale), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), boundFormat)
                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), scale), boundFormat)
                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), scale), boundFormat)
                            End If
                            cells(6) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                            ' Only the filled slots are passed, each followed by a 0, with an
                            ' empty string and 0 after report. cells(1) is skipped in every row
                            ' case.
                            ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                        End With
                    Case GSDesignType.MuSingle_S2Known
                        With looks(designIndex)
                            cells(0) = look.ToString
                            ' MuSingle_S2Known has the same layout as CountsRate: BE and BFE on
                            ' opposite sides, with information in cells(4).
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), boundFormat)
                            End If
                            cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                            ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                        End With
                    Case GSDesignType.MuSingle_S1Known, GSDesignType.MuSingle_NoKnowledge
                        With looks(designIndex)
                            cells(0) = look.ToString
                            ' This is the same override and four-column order as the MuDiff
                            ' S1Known/NoKnowledge case above, applied to the single-mean designs.
                            If looks(0).GSDesign = GSDesignType.MuSingle_S1Known Then looks(0).AlternativeHypo = AlternativeHyp.Ha1
                            If looks(0).AlternativeHypo = AlternativeHyp.Ha1 Then
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), boundFormat)
                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), scale), boundFormat)
                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), scale), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), scale), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), boundFormat)
                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), scale), boundFormat)
                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), scale), boundFormat)
                            End If
                            cells(6) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(look), infoFormat)
                            ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                        End With
                End Select
            Next look
        Else
            ' The error layout uses the same report title as the table path, then a blank
            ' subheading and an error-message subheading, and writes no rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1955861), 0, report, 3)
        End If
        ' This runs on both branches, so the centered layout and the fixed numeric settings are
        ' applied whether a table or the error message was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
