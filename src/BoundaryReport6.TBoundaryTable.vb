' Writes a per-stage table of group-sequential boundaries into a report object, one numbered row
' per stage from 1 to stageCount. On the first pass of the loop it writes a title, two subheadings
' and two lines of column labels. The number and wording of those labels depend on
' looks(0).GSDesign and looks(0).AlternativeHypo, and every later row must supply the same number
' of values. Each bound cell takes a Z bound from the BE, BH, BFE or BFH structure of
' looks(lookIndex) and passes it through DesignModel.FormatBound, ResolveBoundedValue and
' NumberFormatter.FormatValue, in that order. After all rows, a single
' ArgumentBridge.ApplyReportSettings call sets the layout and line widths of the same report.
Partial Module BoundaryReport6
    ''' <summary>
    ''' Every argument is ByRef, so the caller sees the changed rowCount and rowValues. For designs
    ''' 2, 5 and 8 the caller also sees looks(0).AlternativeHypo set to 2. looks must have index 0
    ''' and index lookIndex, and the per-stage arrays (df, InfoPropsAct and the bound arrays) must
    ''' reach index stageCount.
    ''' </summary>
    Private Sub BuildBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer,
                                   ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef scaleValue As Double,
                                   ByRef boundMode As Integer, ByRef maxFormat As String, ByRef extraFormat As String,
                                   ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object,
                                   ByRef report As PanelObjects.HeType)

        ' rowCount counts the stages visited. After the loop it equals stageCount, for example 3
        ' when stageCount = 3, and it stays 0 when stageCount is below 1.
        rowCount = 0
        ' Set to 1 on the first stage so that the heading block is written only once.
        Dim headerDone As Integer = 0
        Dim prefix As String
        ' Only element 0 of LoSpentCum is reset here; nothing else in this routine reads or writes
        ' it.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' Stages are 1-based, matching the per-stage arrays indexed by stage below; index 0 of
        ' those arrays is not read.
        For stage = 1 To stageCount

            ' rowCount rises by one on every pass, so this test is true only for stage 1. When
            ' stageCount is below 1, no heading and no rows are written, but the report settings
            ' at the end are still applied.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1

                '‘displayed alternative hypothesis'
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1955824), 0, report)
                ' The first subheading shows InfoMaxVal from looks(lookIndex), read at position
                ' lookIndex and formatted with maxFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, _
                    NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxFormat), 0, report, 3)

                ' The hypothesis text and the design fields tested below come from looks(0), while
                ' all bound and information numbers in the rows come from looks(lookIndex).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, _
                    looks(0).AltHypoStr, 0, report, 3)
                '‘displayed alternative hypothesis'

                DesignModel.PrepareLook(looks(0), report)

                ' Each case writes two label lines, and the count of labels on the second line
                ' equals the values appended per row. That is 3 for design 1, 4 for designs 2, 3,
                ' 4 and 7, and 6 for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 writes no
                ' labels.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Design 2 forces AlternativeHypo to 2 before labelling, and the rows apply
                    ' the same rule, so the heading and the rows agree on which side of each bound
                    ' is shown. Design 3 keeps the caller's value.
                    Case 2, 3
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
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
                    ' Same label layout as designs 5 and 6, with design 8 forcing AlternativeHypo
                    ' to 2.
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

            ' The count rises even when GSDesign matches no case below, so rowCount tracks stages
            ' visited rather than rows appended.
            rowCount = rowCount + 1

            ' A fresh 21-element array is made for each stage, so no value from the previous stage
            ' carries into this row. Index 1 is never filled, and slots past the last column stay
            ' empty.
            ReDim rowValues(20)
            Select Case looks(0).GSDesign
                ' One bound column: the upper Z bound of BE when AlternativeHypo = 2, otherwise
                ' its lower bound.
                Case 1

                    rowValues(0) = stage.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        ' FormatBound takes the Z bound and scaleValue, ResolveBoundedValue takes
                        ' that result with the stage's df, scaleValue and boundMode, and the
                        ' result is formatted with boundFormat. Every bound cell in every case
                        ' uses this same chain.
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    End If

                    ' The information cell is the stage's InfoPropsAct value formatted with
                    ' infoFormat and appended after prefix; it is always the last value in the
                    ' row.
                    rowValues(3) = prefix + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' Slot 1 is skipped, so slots 0, 2 and 3 are appended in that order, matching
                    ' the three labels written for design 1.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3

                    rowValues(0) = stage.ToString

                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If

                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    End If

                    rowValues(4) = prefix + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                ' Like designs 2 and 3 but with BFE in place of BH. AlternativeHypo is not forced
                ' here, so the caller's value picks the sides.
                Case 4

                    rowValues(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    End If

                    rowValues(4) = prefix + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                ' Four bound columns in the order BE, BFE, BH, BFH. With AlternativeHypo = 2 the
                ' sides are upper, lower, lower, upper; otherwise they are lower, upper, upper,
                ' lower, so each column flips when the hypothesis flips.
                Case 5, 6

                    rowValues(0) = stage.ToString

                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If

                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)

                        rowValues(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)

                        rowValues(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    End If
                    rowValues(6) = prefix + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

                ' Same cells as design 4: BE and BFE from opposite sides, with AlternativeHypo
                ' left as the caller set it.
                Case 7
                    rowValues(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    End If
                    rowValues(4) = prefix + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Same cells and order as designs 5 and 6. Design 8 forces AlternativeHypo to 2,
                ' while design 9 uses the existing value.
                Case 8, 9
                    '8&9
                    rowValues(0) = stage.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)

                        rowValues(5) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), scaleValue), looks(lookIndex).df(stage), scaleValue, boundMode), boundFormat)
                    End If

                    rowValues(6) = prefix + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)

                    ' Last row write in the loop body. After the final stage, the table formatting
                    ' below is applied once to the whole report.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            End Select


        Next
        '‘table border'
        ArgumentBridge.ApplyReportSettings(report, _
                                        MatrixPrinter.ReportLayout.Center, _
                                        ArgumentBridge.DecimalFormatKind.Minus1, _
                                        "", "", _
                                        ArgumentBridge.ReportTitleKind.Kind0, _
                                        Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, _
                                        0.5F, 0.5F, 0.5F, 0.5F, 0.25F, _
                                        0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
