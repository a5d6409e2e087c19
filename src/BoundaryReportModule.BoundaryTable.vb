' Builds the stage-by-stage boundary table of a report through one routine, FillBoundaryTable. The
' routine writes a title and two subheadings, then heading rows chosen by looks(0).GSDesign, then
' one data row per stage with boundary values and the information fraction of looks(lookIndex),
' and finally the report settings. Layout decisions read looks(0) while the numbers come from
' looks(lookIndex), so both looks must agree on design. Every output step passes the same report
' object to an ArgumentBridge call, and the calls are made in the order title, subheadings,
' headings, rows, settings.
Partial Module BoundaryReportModule
    ''' <summary>
    ''' Writes one table row per stage, 1 to stageCount, for looks(lookIndex), with headings and layout
    ''' taken from looks(0). The caller sees these changes: rowCount ends equal to stageCount (0 when
    ''' stageCount &lt; 1), rowValues is reallocated, looks(lookIndex).BE.LoSpentCum(0) is zeroed, and for
    ''' GSDesign 2, 5 or 8 looks(0).AlternativeHypo becomes 2.
    ''' </summary>
    Private Sub FillBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer,
                                  ByRef looks() As DesignModel.LookType,
                                  ByRef rulers() As PanelObjects.RulerType,
                                  ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String,
                                  ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String
        ' Resetting rowCount matters beyond the returned count, because the heading test inside
        ' the loop treats rowCount = 0 as "no stage written yet".
        rowCount = 0
        ' Works with rowCount as a gate, so headings are emitted before the first data row and not
        ' again.
        Dim headerWritten As Integer = 0
        ' Done before the loop, so the zero is written even when stageCount is below 1 and no rows
        ' follow.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' With stageCount < 1 no headings or rows are written, but the report settings at the end
        ' still apply.
        For I = 1 To stageCount
            ' Or evaluates both sides, and both are zero only on the first pass; after it,
            ' rowCount is 1 and headerWritten is 1, so stages 2 onward skip straight to their data
            ' row.
            If (rowCount = 0 Or headerWritten = 0) Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)

                ' The maximum information is read at index lookIndex, not at the stage index I. It
                ' is formatted with maxInfoFormat, unlike the per-row fractions, which use
                ' infoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat),
                             0, report, 3)
                ' The hypothesis text comes from looks(0), matching the layout source used by the
                ' design switch below.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' The headings and both design switches read looks(0), not looks(lookIndex), so
                ' looks(lookIndex) must suit the same column layout.
                DesignModel.PrepareLook(looks(0), report)


                ' Each design writes heading rows whose second-row cell count must equal the value
                ' count of its data rows: 3 for design 1, 4 for designs 2, 3, 4 and 7, and 6 for
                ' designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 writes no headings and no rows,
                ' though rowCount still counts the stages.
                Select Case looks(0).GSDesign
                    ' In every design the first heading row ends with the same resource and the
                    ' last heading row starts and ends with the same resources, so only the middle
                    ' cells vary by design. Design 1 has a single boundary column.
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Forcing design 2 to AlternativeHypo 2 fixes which bound side its rows
                        ' show. Design 3 keeps whatever value the caller set.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 4 and 7 share identical headings. They differ from designs 2 and 3
                    ' only in the two middle cells of the second heading row.
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Designs 5, 6, 8 and 9 write three heading rows; this extra top row has
                        ' two cells, with text only in the second.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Follows the forced assignment above, so design 5 always takes the first
                        ' heading text, while design 6 picks by the caller's AlternativeHypo.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                    ' Same heading calls as design 4, and its data rows below are also built
                    ' identically.
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Mirrors designs 5 and 6 exactly, with design 8 forced to AlternativeHypo 2
                    ' as design 5 is.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' For example, stageCount = 3 with design 2 gives headings once, then rows "1", "2" and
            ' "3" of 4 cells each, and rowCount = 3.
            rowCount = rowCount + 1

            '======================================
            '=== TABLE in the word file is begined

            ReDim rowValues(20)
            ' Each row holds the look number, the boundaries, then the information fraction. rowValues(1)
            ' is never filled and is never passed.
            Select Case looks(0).GSDesign
                ' With AlternativeHypo 2 the single boundary is BE.HiBndZ, otherwise BE.LoBndZ.
                ' For example, I = 2 with AlternativeHypo 2 gives the cells "2", formatted
                ' BE.HiBndZ(2), then InfoPropsAct(2).
                Case 1
                    ' The stage index doubles as the look number. Every per-stage array read in
                    ' this loop is indexed 1 to stageCount, so each must reach at least
                    ' stageCount.
                    rowValues(0) = I.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(I), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(I), boundScale), boundFormat)
                    End If
                    ' Boundaries go through FormatBound with boundScale and are formatted with boundFormat. The
                    ' information fraction is formatted with infoFormat.
                    rowValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(I), infoFormat)
                    ' Only the filled slots are passed, giving three cells to line up with design
                    ' 1's three-column headings.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)

                Case 2, 3
                    rowValues(0) = I.ToString
                    ' Repeats the heading block's assignment. The side chosen here then matches
                    ' the headings even though that block runs only once.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' AlternativeHypo 2 pairs the upper BE bound with the lower BH bound;
                    ' otherwise the lower BE bound with the upper BH bound. For example, design 2
                    ' at I = 1 gives "1", BE.HiBndZ(1), BH.LoBndZ(1), InfoPropsAct(1).
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(I), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(I), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(I), infoFormat)
                    ' Four cells match the four-cell second heading row of designs 2 and 3.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Same shape as designs 2 and 3, but the second boundary comes from BFE instead of
                ' BH, and AlternativeHypo is not forced.
                Case 4
                    rowValues(0) = I.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(I), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(I), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(I), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 5, 6
                    rowValues(0) = I.ToString
                    ' Repeats the forced value so the bound sides below match the heading text
                    ' already chosen for design 5.
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' With AlternativeHypo 2 the cells are BE upper, BFE lower, BH lower and BFH
                    ' upper; otherwise every side flips. For example, design 6 with
                    ' AlternativeHypo 1 at I = 3 gives "3", BE.LoBndZ(3), BFE.HiBndZ(3),
                    ' BH.HiBndZ(3), BFH.LoBndZ(3), InfoPropsAct(3).
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(I), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(I), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(I), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(I), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(I), infoFormat)
                    ' Six cells line up with the six-cell last heading row of designs 5, 6, 8 and
                    ' 9.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

                ' Built exactly as design 4, so a change to one should be made to both to keep
                ' their tables alike.
                Case 7
                    rowValues(0) = I.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(I), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(I), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(I), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Built exactly as designs 5 and 6, with design 8 forced to AlternativeHypo 2 just
                ' as design 5 is.
                Case 8, 9
                    rowValues(0) = I.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(I), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(I), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(I), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(I), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(I), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(I), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(I), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select
            '=======================================================
            '=== TABLE has ended in the word file
        Next

        ' Called once after the loop, so the settings apply to the finished table. None of the
        ' arguments depend on the design, the looks or the formats passed in.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                           1, 0.25, 0.5, 1,
                           0.5, 0.5, 0.5, 0.5,
                           0.25, 0.25, 0.25, 0.5, 0.5)


    End Sub
End Module
