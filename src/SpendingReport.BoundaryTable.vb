' Builds a per-stage table of boundary values into a report for one entry of an array of design
' looks, with a heading block and a column layout chosen by the design code of the first look. A
' single routine drives the work: it writes the title, subheadings and header rows once, then
' appends one row per stage built from formatted boundary, time, spent and information values. It
' finishes by applying fixed layout settings to the same report. The caller's report, look array
' and row counter are all changed in place through ByRef parameters.
Partial Module SpendingReport

    ''' <summary>
    ''' The table's shape depends on looks(0) (GSDesign and AlternativeHypo), while the numbers come
    ''' from looks(lookIndex). A design with two and three sides, for instance, may then be laid out
    ''' from the first look's settings but filled from another look. Every per-stage array read here
    ''' (spentValues, the bound arrays, InfoPropsActTime, InfoPropsAct) is indexed from 1 to
    ''' stageCount, so each needs at least stageCount + 1 elements. The rulers and cells arguments
    ''' are reused as scratch by the caller's contract. Nothing is returned; output goes into
    ''' report.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef analysisCounter As Integer, ByRef stageCount As Integer, ByRef spentValues As Double(), ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundScale As Double, ByRef infoFormat As String, ByRef sizeFormat As String, ByRef boundFormat As String, ByRef timeFormat As String, ByRef spentFormat As String, ByRef cells As Object(), ByRef report As PanelObjects.HeType)
        Dim prefix As String = Nothing
        ' Reset so the header condition below holds on the first pass. On return this counter
        ' equals stageCount when stageCount is at least 1, and 0 otherwise.
        analysisCounter = 0
        Dim headerWritten As Integer = 0

        ' Clears the first slot of the cumulative lower spending values on the shown look before
        ' any row is written. Nothing in this routine reads the slot, so any later reader sees a
        ' zero at stage 0.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' A stageCount of 0 or less skips the whole loop, so no header and no rows are written,
        ' but the layout settings at the end are still applied.
        For l As Integer = 1 To stageCount
            ' On the first pass both flags are 0. Afterwards headerWritten is 1 and
            ' analysisCounter is at least 1, so the heading block is written exactly once, above
            ' the row for stage 1.
            If analysisCounter = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information value is read from looks(lookIndex) at position
                ' lookIndex of its own InfoMaxVal array, so that array must be long enough for the
                ' look index.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' Runs before the design switch, so whatever it sets on looks(0) is in place when
                ' GSDesign and AlternativeHypo are read.
                DesignModel.PrepareLook(looks(0), report)
                ' GSDesign values outside 1 to 9 match no case, so no column headers are written.
                ' The same happens in the row switch below, which means the table gets a title and
                ' subheadings but no columns or rows, while analysisCounter still counts every
                ' stage.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on the caller's looks(0). The
                        ' change persists after this routine returns, and the row code below
                        ' repeats the same rule.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5, 6, 8 and 9 write one extra header line before the two
                        ' column-heading lines, because their rows carry four boundary columns
                        ' instead of one or two.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The first column-heading line depends on the side of the alternative
                        ' hypothesis. The second heading line below is the same for both sides.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' Counted before the row is built, so the value reflects stages processed even when
            ' the design code matches no row case.
            analysisCounter += 1
            ' A fresh 21-slot array for each stage, so no value from an earlier row can leak into
            ' this one. Slot 1 is never filled or emitted, and at most slots 0 and 2 to 8 are
            ' used.
            ReDim cells(20)
            ' Column counts per row: design 1 emits 5 values; designs 2, 3, 4 and 7 emit 6;
            ' designs 5, 6, 8 and 9 emit 8. These counts match the header lines written above for
            ' the same design.
            Select Case looks(0).GSDesign
                Case 1
                    cells(0) = l.ToString
                    ' AlternativeHypo 2 reports the upper efficacy bound, and any other value
                    ' reports the lower one. Each bound is passed through DesignModel.FormatBound
                    ' with boundScale before being formatted as text.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(l), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(l), boundScale), boundFormat)
                    End If
                    ' prefix is Nothing for the whole routine, and concatenating Nothing with a
                    ' string yields the string unchanged, so these cells hold only the formatted
                    ' number. The same time format is used for InfoPropsActTime and for
                    ' InfoPropsAct.
                    cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(l), timeFormat)
                    cells(4) = prefix & NumberFormatter.FormatValue(spentValues(l), spentFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(l), timeFormat)
                    ' Only the filled cells are passed, in column order. The empty slot 1 is
                    ' skipped.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, report, "", 0)
                Case 2, 3
                    cells(0) = l.ToString
                    ' Applied again for each row, so design 2 always uses the AlternativeHypo-2
                    ' columns even if something between rows changed the flag.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(l), boundScale), boundFormat)
                        ' The two bound columns take opposite sides. When the efficacy bound (BE)
                        ' is the upper one, the BH bound is the lower one, and the reverse holds
                        ' in the Else branch.
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(l), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(l), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(l), timeFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(spentValues(l), spentFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(l), timeFormat)
                    ' Six values: stage number, two bounds, then time, spent and information.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 4
                    cells(0) = l.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(l), boundScale), boundFormat)
                        ' Designs 4 and 7 pair BE with BFE on opposite sides, in the same way that
                        ' designs 2 and 3 pair BE with BH.
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(l), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(l), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(l), timeFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(spentValues(l), spentFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(l), timeFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 5, 6
                    cells(0) = l.ToString
                    ' Designs 5 and 8 force the AlternativeHypo-2 layout, while designs 6 and 9
                    ' keep whatever side looks(0) already holds.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' Worked example for design 5, stage l = 3. The flag is forced to 2, so the
                    ' columns are BE.HiBndZ(3), BFE.LoBndZ(3), BH.LoBndZ(3) and BFH.HiBndZ(3),
                    ' followed by InfoPropsActTime(3), spentValues(3) and InfoPropsAct(3). In the
                    ' Else branch each of those four bounds switches to its opposite side.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(l), boundScale), boundFormat)
                        ' The BH and BFH pair flips sides together with BE and BFE. BH always
                        ' takes the side opposite BE, and BFH the side opposite BFE.
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(l), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(l), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(l), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(l), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(l), boundScale), boundFormat)
                    End If
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(l), timeFormat)
                    cells(7) = prefix & NumberFormatter.FormatValue(spentValues(l), spentFormat)
                    cells(8) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(l), timeFormat)
                    ' Eight values: stage number, four bounds, time, spent and information.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, report, "", 0)
                Case 7
                    cells(0) = l.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(l), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(l), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(l), timeFormat)
                    cells(5) = prefix & NumberFormatter.FormatValue(spentValues(l), spentFormat)
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(l), timeFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 8, 9
                    cells(0) = l.ToString
                    ' Design 8 forces the flag the same way design 5 does. The row is built
                    ' exactly as for designs 5 and 6 and matches the header written for 8 and 9.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(l), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(l), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(l), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(l), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(l), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(l), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(l), boundScale), boundFormat)
                    End If
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(l), timeFormat)
                    cells(7) = prefix & NumberFormatter.FormatValue(spentValues(l), spentFormat)
                    cells(8) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(l), timeFormat)
                    ' The last row appended here for stage stageCount ends the table body. The
                    ' settings call below applies to the whole report.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, report, "", 0)
            End Select
        Next l

        ' Runs after the loop whatever stageCount or GSDesign is. It sets centred layout, double
        ' precision and a fixed set of numeric layout arguments on the report, so it must come
        ' after every row has been appended.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub


End Module
