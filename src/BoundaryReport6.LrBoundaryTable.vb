' Writes the stage-by-stage boundary table of a report. When the mode flag is zero it emits a
' title, subheadings and two column-label lines chosen by the design code of the first look. It
' then writes one row per stage, holding the stage number, the formatted Z-bounds for that design
' and the information value. The design code and the hypothesis are read from looks(0), while the
' bounds and the information values come from looks(lookIndex). Any other mode flag gives only a
' title and two subheadings, with no rows. In both cases the report's layout settings are applied
' last, after all content has been added.
Partial Module BoundaryReport6


    ''' <summary>
    ''' Several arguments are written back to the caller. In table mode headerCount ends equal to
    ''' stageCount, cells holds the last row built, and looks(0).AlternativeHypo is overwritten with
    ''' 2 for designs 2, 5 and 8. The caller must supply looks with valid indices 0 and lookIndex,
    ''' and stage arrays that reach stageCount.
    ''' </summary>
    Private Sub WriteBoundsTable(ByRef lookIndex As Integer, ByRef headerCount As Integer, ByRef stageCount As Integer, ByRef lrMode As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxFormat As String, ByRef labelText As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        '       It produces LR-Boundary related output.
        Dim rowPrefix As String
        If lrMode = 0 Then       ' Lr IS Approx
            ' Resetting here makes the header test below true on the first stage. The increment at
            ' the end of each pass then leaves headerCount equal to stageCount; for example, 4
            ' stages leave it at 4.
            headerCount = 0
            Dim headerDone As Integer = 0  ' EnLo Z-bounds printout: headerDone=0 not done, headerDone=1 done
            ' Entry 0 of the cumulative array for looks(lookIndex) is zeroed before any row is
            ' written; no other line in this method reads or writes that array.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0
            ' Stages run from 1, so index 0 of the bound and information arrays is never printed.
            ' When stageCount is below 1 the body never runs, so no header or row is written and
            ' headerCount stays 0.
            For stage As Integer = 1 To stageCount
                ' After the first pass both flags are nonzero, so the header block runs only for
                ' stage 1.
                If headerCount = 0 Or headerDone = 0 Then
                    headerDone = 1 ' just do it once
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
                    ' The maximum information value is formatted with maxFormat and placed under
                    ' the first subheading; it is taken at position lookIndex inside the selected
                    ' look.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxFormat), 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                    ' PrepareLook is called after the subheadings and before the column labels, so
                    ' anything it adds to the report lands between them.
                    DesignModel.PrepareLook(looks(0), report)
                    ' Each case writes two label lines: a grouping line, then one label per column
                    ' in row order. The second line must have as many labels as the row written
                    ' below for the same design. For design 6 it has six: stage, four bounds and
                    ' information.
                    Select Case looks(0).GSDesign
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 2, 3
                            ' Design 2 forces the hypothesis to 2 here and again in the row code,
                            ' so design 2 always shows the pair used for hypothesis 2. The change
                            ' stays in the caller's looks(0).
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 5, 6
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            ' Hypothesis 2 gets one pair of grouping labels, and any other value
                            ' gets the other pair. The row code below splits on the same test, so
                            ' the two must change together.
                            If looks(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)


                            Else    ' .altHypo=3
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)


                            End If
                            ' Six labels follow, matching the six values per row that designs 5
                            ' and 6 pass to AppendNumberedValues.
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 7
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 8, 9
                            If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else    ' .altHypo=3
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' Designs outside 1 to 9 get a title and subheadings but no column labels.
                        ' The row chain below matches none of them either, so no rows are written,
                        ' although headerCount still counts every stage.
                        Case Else
                    End Select
                End If ' table header
                headerCount += 1 ' for next call of table header
                ' Each stage gets a fresh array with slots 0 to 20. Slot 1 and every slot above 6
                ' stay empty, and the caller's cells ends up holding the last stage's row.
                ReDim cells(20)
                ' In every branch, hypothesis 2 reads BE.HiBndZ and any other value reads
                ' BE.LoBndZ. BFE and BH take the side opposite BE, while BFH takes the same side
                ' as BE. Each bound passes through FormatBound with boundScale before being
                ' formatted with boundFormat.
                If looks(0).GSDesign = 1 Then  ' approx
                    cells(0) = CStr(stage)
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                    Else   ' .altHypo=3
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    ' The information value is always the last column of the row, formatted with
                    ' infoFormat.
                    cells(3) = rowPrefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' Only slots 0, 2 and 3 are passed, giving three columns that match the three
                    ' labels written for design 1.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                ElseIf looks(0).GSDesign = 2 Or looks(0).GSDesign = 3 Then
                    cells(0) = CStr(stage)
                    ' This repeats the header's forcing, so a design-2 row always shows BE high
                    ' followed by BH low.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        ' BH supplies the second bound on the side opposite BE. With hypothesis 3,
                        ' for example, the row reads stage, BE low, BH high, information.
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                    Else   ' .altHypo=3
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                    End If ' looks(0).AlternativeHypo = 2
                    cells(4) = rowPrefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ElseIf looks(0).GSDesign = 4 Then
                    cells(0) = CStr(stage)
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        ' Design 4 pairs BE with BFE instead of BH, using the same side rule as
                        ' designs 2 and 3.
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else   ' .altHypo=3
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If ' looks(0).AlternativeHypo = 2
                    cells(4) = rowPrefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ElseIf looks(0).GSDesign = 5 Or looks(0).GSDesign = 6 Then
                    cells(0) = CStr(stage)
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' Worked example, design 6 with hypothesis 3: cells 2 to 5 hold BE low, BFE
                    ' high, BH high and BFH low, and cell 6 holds the information. Together with
                    ' the stage number this gives six columns.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else   ' .altHypo=3
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If ' looks(0).AlternativeHypo = 2
                    cells(6) = rowPrefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' Six values are passed here, so a change to the column count must also change
                    ' the label line written for this design.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                ElseIf looks(0).GSDesign = 7 Then
                    cells(0) = CStr(stage)
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else   ' .altHypo=3
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If ' looks(0).AlternativeHypo = 2
                    cells(4) = rowPrefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ElseIf looks(0).GSDesign = 8 Or looks(0).GSDesign = 9 Then
                    cells(0) = CStr(stage)
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else   ' .altHypo=3
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If ' looks(0).AlternativeHypo = 2
                    cells(6) = rowPrefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                End If
            Next stage
        Else ' Lr<>Approx
            ' Outside table mode only the title and two subheadings are written, the first of them
            ' blank. No stage data, look fields or cells are read or changed.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1955861), 0, report, 3)
        End If


        ' This runs on both branches after all content has been added, so the centred layout and
        ' the fixed margins and spacings apply to the whole report, rows included.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
