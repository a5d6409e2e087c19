' Builds a stage-by-stage boundary table in a report for one look: it writes a header block once,
' then one row per stage, and finally applies the report's layout settings. The column set comes
' from looks(0).GSDesign, while every bound and information value in a row is read from
' looks(lookIndex). Each bound cell is scaled by DesignModel.FormatBound and then formatted with
' boundFormat, and each finished row goes to ArgumentBridge.AppendNumberedValues in column order.
' Designs 2, 5 and 8 set looks(0).AlternativeHypo to 2, which picks the HiBndZ/LoBndZ branch, and
' the change persists after the call.
Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' Every parameter is ByRef, so rowCount ends holding the number of rows written, cells is left
    ''' pointing at the last row's array, and any change to looks(0).AlternativeHypo is seen by the
    ''' caller. The stage arrays are read from index 1 up to stageCount, so each one must have at
    ''' least stageCount + 1 elements.
    ''' </summary>
    Private Sub FillBoundaryRows( _
ByRef lookIndex As Integer, _
ByRef rowCount As Integer, _
ByRef stageCount As Integer, _
ByRef looks As DesignModel.LookType(), _
ByRef rulers As PanelObjects.RulerType(), _
ByRef scaleFactor As Double, _
ByRef maxFormat As String, _
ByRef otherFormat As String, _
ByRef boundFormat As String, _
ByRef fractionFormat As String, _
ByRef cells As Object(), _
ByRef report As PanelObjects.HeType _
)

        Dim rowPrefix As String

        ' Works as a flag, 0 before the header is written and 1 after, so that the header block is
        ' emitted once per call.
        Dim headerShown As Integer

        Dim stage As Integer


        ' Resets the counter so that the header test on the first stage passes, whatever value the
        ' caller passed in.
        rowCount = 0


        headerShown = 0
        ' Runs once before the loop, even when stageCount is zero or negative and no row is
        ' written. Stage entries start at index 1, so index 0 is the slot just before the first
        ' stage.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' If stageCount is below 1 the loop body never runs, so no header and no rows are added,
        ' though the final layout settings are still applied.
        For stage = 1 To stageCount

            ' Both conditions hold only on the first pass, because rowCount and headerShown both
            ' become nonzero during it. For stageCount = 3, the header is written before stage 1
            ' and skipped for stages 2 and 3.
            If rowCount = 0 Or headerShown = 0 Then

                headerShown = 1

                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1941536), 0, report)

                ' The maximum value is read as InfoMaxVal(lookIndex) from looks(lookIndex) and
                ' formatted with maxFormat. The text of the alternative-hypothesis subheading
                ' below comes from looks(0).
                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxFormat), 0, report, 3)

                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' Must run before the design-specific column headings, because those headings
                ' follow whatever PrepareLook has already added to the report.
                DesignModel.PrepareLook(looks(0), report)

                ' The number of heading pieces in each case matches the number of row cells that
                ' the same case writes further down: three for design 1, four for designs 2, 3, 4
                ' and 7, and six for designs 5, 6, 8 and 9.
                Select Case looks(0).GSDesign

                    Case 1

                        ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(33828), 0, Global.StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1585809), 0, Global.StringTable.GetResourceString(1012407), 0, report)

                    Case 2, 3
                        ' Design 2 is handled as design 3 with AlternativeHypo forced to 2. The
                        ' row code repeats this assignment, so rows follow the same branch even
                        ' when no header is written.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941614), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1941655), 0, Global.StringTable.GetResourceString(1941676), 0, Global.StringTable.GetResourceString(1012407), 0, report)

                    ' Designs 4 and 7 write identical headings, and their row code below is
                    ' identical as well.
                    Case 4

                        ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941614), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(33828), 0, Global.StringTable.GetResourceString(33872), 0, Global.StringTable.GetResourceString(1012407), 0, report)

                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941697), 0, report)

                        ' The first heading line depends on AlternativeHypo, and the choice is
                        ' made after the design 5 override, so design 5 always takes the first
                        ' branch.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941738), 0, "", 0, Global.StringTable.GetResourceString(1941779), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941820), 0, "", 0, Global.StringTable.GetResourceString(1941861), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        End If


                        ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1941655), 0, Global.StringTable.GetResourceString(1941902), 0, Global.StringTable.GetResourceString(1941676), 0, Global.StringTable.GetResourceString(1941923), 0, Global.StringTable.GetResourceString(1012407), 0, report)

                    Case 7

                        ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941614), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(33828), 0, Global.StringTable.GetResourceString(33872), 0, Global.StringTable.GetResourceString(1012407), 0, report)

                    ' Designs 8 and 9 repeat the header logic of designs 5 and 6, with design 8
                    ' forcing AlternativeHypo to 2 as design 5 does.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941697), 0, report)

                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941738), 0, "", 0, Global.StringTable.GetResourceString(1941779), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941820), 0, "", 0, Global.StringTable.GetResourceString(1941861), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, report)
                        End If


                        ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1941655), 0, Global.StringTable.GetResourceString(1941902), 0, Global.StringTable.GetResourceString(1941676), 0, Global.StringTable.GetResourceString(1941923), 0, Global.StringTable.GetResourceString(1012407), 0, report)

                End Select


            End If

            ' Counted before the row is built, so after the loop rowCount equals stageCount
            ' whenever stageCount is at least 1.
            rowCount = rowCount + 1

            ' Reallocating on every stage discards the previous row's strings, so cells left unset
            ' stay Nothing and no stale value carries over into the next row. Index 1 is never
            ' filled or passed on.
            ReDim cells(20)

            ' The design is read again from looks(0) for each row, so the row layout always
            ' matches the header chosen on the first stage.
            Select Case looks(0).GSDesign

                Case 1

                    cells(0) = stage.ToString
                    ' With AlternativeHypo = 2 the single bound cell comes from BE.HiBndZ,
                    ' otherwise from BE.LoBndZ. Any value other than 2 takes the LoBndZ branch.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleFactor), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleFactor), boundFormat)
                    End If
                    ' The last column is the stage's InfoPropsAct value formatted with
                    ' fractionFormat, not the bound format.
                    cells(3) = rowPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)

                    ' Only the cells actually filled are passed, in column order. Each is followed
                    ' by a 0, matching the argument pattern of the header calls.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)

                Case 2, 3

                    cells(0) = stage.ToString
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' The two branches swap which array is read for each column. For design 2 the
                    ' override makes cells(2) = BE.HiBndZ(stage) and cells(3) = BH.LoBndZ(stage).
                    ' Design 3 with any AlternativeHypo other than 2 gives BE.LoBndZ and
                    ' BH.HiBndZ.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), scaleFactor), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), scaleFactor), boundFormat)
                    End If
                    cells(4) = rowPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)

                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)

                Case 4

                    cells(0) = stage.ToString
                    ' Design 4 never overrides AlternativeHypo, so the branch depends only on the
                    ' value the caller set. The second bound column comes from BFE instead of BH.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleFactor), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleFactor), boundFormat)
                    End If
                    cells(4) = rowPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)


                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)

                Case 5, 6

                    cells(0) = stage.ToString
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Four bound columns are written in the order BE, BFE, BH, BFH, and every
                    ' column flips between HiBndZ and LoBndZ between the two branches. With
                    ' AlternativeHypo = 2 the row is BE.Hi, BFE.Lo, BH.Lo, BFH.Hi.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), scaleFactor), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), scaleFactor), boundFormat)
                    End If
                    ' The information column moves to index 6 because indexes 2 to 5 hold the four
                    ' bounds.
                    cells(6) = rowPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)


                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)

                ' The code is the same as design 4: two bound columns from BE and BFE and no
                ' AlternativeHypo override.
                Case 7

                    cells(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleFactor), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleFactor), boundFormat)
                    End If
                    cells(4) = rowPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)


                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)

                ' The code is the same as designs 5 and 6, with design 8 forcing AlternativeHypo
                ' to 2 before the branch is chosen.
                Case 8, 9

                    cells(0) = stage.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), scaleFactor), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleFactor), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), scaleFactor), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), scaleFactor), boundFormat)
                    End If
                    cells(6) = rowPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), fractionFormat)


                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)

            End Select
        Next stage

        ' Called once, after every row has been added, so the layout covers the whole table. It
        ' also runs when the loop added nothing.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub
End Module
