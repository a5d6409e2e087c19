' Writes a per-stage boundary table into a report object. A header block is written once, before
' the first row, and its column labels depend on the design code held in looks(0).GSDesign. Each
' stage then adds one row: the stage number, one, two or four scaled and formatted bound values
' taken from looks(designIndex), and a formatted information proportion. For design codes 2, 5 and
' 8 the side flag looks(0).AlternativeHypo is forced to 2, and both the header and the row logic
' read that flag afterwards. After the last row, fixed layout settings are applied to the report.
Partial Module BoundaryReport5


    ''' <summary>
    ''' Every parameter is ByRef, so the caller sees the changes. rowCount ends equal to stageCount,
    ''' or 0 if stageCount is below 1. rowValues holds the array built for the last stage.
    ''' looks(0).AlternativeHypo may be overwritten. The design code and side flag come from
    ''' looks(0), but the bounds and proportions come from looks(designIndex). The two can be
    ''' different entries.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef infoFormat As String, ByRef extraText As String, ByRef boundFormat As String, ByRef propFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        ' The count is reset here and not taken from the caller, so the header test below always
        ' fires on the first stage.
        rowCount = 0

        Dim prefix As String
        Dim stage As Integer
        ' Acts as a once-only flag. It is set on the first pass, so the header block is never
        ' repeated, even though rowCount is also nonzero from then on.
        Dim headerWritten As Integer = 0

        ' This is set before the loop, so it happens even when stageCount is below 1 and no rows
        ' are written.
        looks(designIndex).BE.LoSpentCum(0) = 0

        ' Stages are 1-based. They index the HiBndZ, LoBndZ and InfoPropsAct arrays directly, so
        ' each of those needs entries up to stageCount. If stageCount is 0 or negative, the loop
        ' body never runs and only the final layout settings are applied.
        For stage = 1 To stageCount
            ' Both flags are 0 only on the first pass, so the header is written exactly once, just
            ' before stage 1's row.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1

                ' The title and both subheadings are written for every design code, including
                ' codes outside 1 to 9, which get no column labels.
                SetReportTitle(StringTable.GetResourceString(1941536), 0, report)

                ' The value is read at index designIndex of InfoMaxVal inside looks(designIndex),
                ' so one index selects both the array entry and the element.
                AddFirstSubheading(StringTable.GetResourceString(1941573), 0, FormatValue(looks(designIndex).InfoMaxVal(designIndex), infoFormat), 0, report, 3)

                AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' Runs after the subheadings and before the column labels for the chosen design
                ' code.
                PrepareLook(looks(0), report)

                ' Each case writes two or three label lines. The last line has one label per cell
                ' that the matching case in the row Select below appends: 3 for code 1, 4 for
                ' codes 2, 3, 4 and 7, and 6 for codes 5, 6, 8 and 9. When adding a column, keep
                ' these counts in step.
                Select Case looks(0).GSDesign
                    Case 1
                        InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0,
                                       StringTable.GetResourceString(74411), 0, report)

                        InvokeLateCall(StringTable.GetResourceString(74400), 0,
                                       StringTable.GetResourceString(1585809), 0,
                                       StringTable.GetResourceString(1012407), 0, report)

                    Case 2, 3
                        ' Code 2 fixes the side flag to 2. The rows below then use the upper bound
                        ' for BE and the lower bound for BH, whatever the caller passed.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0,
                                       StringTable.GetResourceString(74411), 0, report)

                        InvokeLateCall(StringTable.GetResourceString(74400), 0,
                                       StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0,
                                       StringTable.GetResourceString(1012407), 0, report)

                    Case 4
                        InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0,
                                       StringTable.GetResourceString(74411), 0, report)

                        InvokeLateCall(StringTable.GetResourceString(74400), 0,
                                       StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0,
                                       StringTable.GetResourceString(1012407), 0, report)

                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                        ' This choice only changes the label text. The row code makes the same
                        ' test to pick which bound of each pair to show.
                        If looks(0).AlternativeHypo = 2 Then
                            InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0,
                                           StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0,
                                           StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        InvokeLateCall(StringTable.GetResourceString(74400), 0,
                                       StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0,
                                       StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0,
                                       StringTable.GetResourceString(1012407), 0, report)

                    Case 7
                        InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0,
                                       StringTable.GetResourceString(74411), 0, report)

                        InvokeLateCall(StringTable.GetResourceString(74400), 0,
                                       StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0,
                                       StringTable.GetResourceString(1012407), 0, report)

                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)

                        If looks(0).AlternativeHypo = 2 Then
                            InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0,
                                           StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0,
                                           StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        InvokeLateCall(StringTable.GetResourceString(74400), 0,
                                       StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0,
                                       StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0,
                                       StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If

            ' The count rises even for a design code outside 1 to 9, where no row is appended, so
            ' rowCount can be larger than the number of rows actually written.
            rowCount = rowCount + 1

            ' A fresh 21-slot array is made for each stage, so no values carry over from the
            ' previous row. Only slot 0 and slots 2 onward are filled and passed.
            rowValues = New Object(20) {}

            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        ' Each bound is scaled by boundScale and then formatted with boundFormat.
                        ' Side 2 shows the upper bound, and any other value shows the lower bound.
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    ' prefix is concatenated before the formatted proportion of the current stage.
                    ' The same pattern ends every case.
                    rowValues(3) = prefix & FormatValue(looks(designIndex).InfoPropsAct(stage), propFormat)
                    ' Three cells for code 1: stage, one bound, proportion. For example, at stage
                    ' 3 with side 2 the row is "3", the scaled BE.HiBndZ(3), then the proportion.
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)

                Case 2, 3
                    rowValues(0) = stage.ToString
                    ' Repeats the header's override, so the row side matches the labels even
                    ' though the flag was already set on the first pass.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & FormatValue(looks(designIndex).InfoPropsAct(stage), propFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Code 4 and code 7 build identical rows from BE and BFE. Side 2 pairs BE's upper
                ' bound with BFE's lower bound, and any other side flips both.
                Case 4
                    rowValues(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & FormatValue(looks(designIndex).InfoPropsAct(stage), propFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 5, 6
                    rowValues(0) = stage.ToString
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Four bound columns. With side 2 the columns read BE high, BFE low, BH low
                    ' and BFH high. The other side uses the opposite bound of each pair, so the
                    ' column order stays fixed.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = FormatValue(FormatBound(looks(designIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = FormatValue(FormatBound(looks(designIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = FormatValue(FormatBound(looks(designIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = FormatValue(FormatBound(looks(designIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & FormatValue(looks(designIndex).InfoPropsAct(stage), propFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

                Case 7
                    rowValues(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & FormatValue(looks(designIndex).InfoPropsAct(stage), propFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Codes 8 and 9 repeat the four-column logic of codes 5 and 6, with code 8 forcing
                ' side 2 just as code 5 does.
                Case 8, 9
                    rowValues(0) = stage.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = FormatValue(FormatBound(looks(designIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = FormatValue(FormatBound(looks(designIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = FormatValue(FormatBound(looks(designIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = FormatValue(FormatBound(looks(designIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = FormatValue(FormatBound(looks(designIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = FormatValue(FormatBound(looks(designIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & FormatValue(looks(designIndex).InfoPropsAct(stage), propFormat)
                    AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            End Select
        Next stage

        ' Runs once after all rows, and also when no rows were written. The layout and precision
        ' arguments are fixed and do not depend on the design code.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0,
                            Pass2023.Enums._Precision.[Double], 1.0, 0.25, 0.5, 1, 0.5, 0.5,
                            0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
