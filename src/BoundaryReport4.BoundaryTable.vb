Partial Module BoundaryReport4
    ''' <summary>
    ''' Writes one table for Look(StageIDX1). The headings and column layout come from
    ''' Look(0).GSDesign, while the bounds and information proportions come from
    ''' Look(StageIDX1). Look(0).AlternativeHypo may be overwritten here, and the change stays
    ''' in the caller's array. On return, LineNum holds the number of stages walked and Values
    ''' holds the last row's array.
    ''' </summary>
    Private Sub FillBoundaryReport(ByRef StageIDX1 As Integer, ByRef LineNum As Integer, ByRef LastInterimStageNum As Integer, ByRef Look() As DesignModel.LookType, ByRef HeadingType() As PanelObjects.RulerType, ByRef FutilityZval As Double, ByRef MaxSig As String, ByRef MaxFutil As String, ByRef PrmVal As String, ByRef PrmVal2 As String, ByRef Values() As Object, ByRef Msg As PanelObjects.HeType)
        Dim Line2 As String
        Dim TitleDone As Integer

        ' LineNum and TitleDone both start at zero, so the title and headings are written on
        ' the first stage only; after that LineNum is at least 1 and TitleDone is 1.
        LineNum = 0
        TitleDone = 0
        ' Slot 0 of the cumulative spent array is set to zero; the stage loop below starts at
        ' index 1.
        Look(StageIDX1).BE.LoSpentCum(0) = 0
        Line2 = ""

        ' If LastInterimStageNum is below 1 the loop is skipped, so no title, headings or rows
        ' are written, yet the layout settings at the end are still applied.
        For StageIDX2 As Integer = 1 To LastInterimStageNum
            If LineNum = 0 Or TitleDone = 0 Then
                TitleDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, Msg)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(Look(StageIDX1).InfoMaxVal(StageIDX1), MaxSig), 0, Msg, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Look(0).AltHypoStr, 0, Msg, 3)
                ' PrepareLook runs before GSDesign is read, so the heading choice sees Look(0)
                ' as PrepareLook leaves it.
                DesignModel.PrepareLook(Look(0), Msg)
                ' Each heading row must give as many cells as the data rows below it: three
                ' for design 1, four for designs 2, 3, 4 and 7, and six for designs 5, 6, 8
                ' and 9. A GSDesign outside 1 to 9 gets no heading and no rows.
                Select Case Look(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, Msg)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, Msg)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on Look(0). This is written
                        ' back into the caller's array and also steers the row branches below.
                        If Look(0).GSDesign = 2 Then Look(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, Msg)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, Msg)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, Msg)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, Msg)
                    Case 5, 6
                        If Look(0).GSDesign = 5 Then Look(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, Msg)
                        ' Which pair of hypothesis headings is shown depends on
                        ' AlternativeHypo, which design 5 has just forced to 2.
                        If Look(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, Msg)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0,
                                    StringTable.GetResourceString(74411), 0, Msg)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, Msg)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, Msg)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, Msg)
                    Case 8, 9
                        If Look(0).GSDesign = 8 Then Look(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, Msg)
                        If Look(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, Msg)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0,
                                    StringTable.GetResourceString(74411), 0, Msg)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, Msg)
                End Select
            End If
            ' Counted for every stage, even when GSDesign matches no case and no row is
            ' appended.
            LineNum = LineNum + 1
            ' A fresh 21-slot array is made each stage, so no value from the previous row
            ' carries over. Slot 1 is never filled and is not passed on.
            ReDim Values(20)
            Select Case Look(0).GSDesign
                Case 1
                    Values(0) = StageIDX2.ToString
                    ' With AlternativeHypo 2 the efficacy column reads the upper Z bound;
                    ' otherwise it reads the lower one.
                    If Look(0).AlternativeHypo = 2 Then
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                    Else
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                    End If
                    ' Line2 is always empty here, so the information column is the formatted
                    ' proportion alone.
                    Values(3) = Line2 & ValueFormatter.FormatValue(Look(StageIDX1).InfoPropsAct(StageIDX2), PrmVal2)
                    ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(2), 0, Values(3), 0, Msg, "", 0)

                Case 2, 3
                    Values(0) = StageIDX2.ToString
                    ' Matches the forcing applied with the headings, so rows and headings take
                    ' the same AlternativeHypo branch.
                    If Look(0).GSDesign = 2 Then Look(0).AlternativeHypo = 2
                    If Look(0).AlternativeHypo = 2 Then
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        ' BH is read from the side opposite to BE: lower when BE is upper, and
                        ' the reverse.
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BH.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                    Else
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BH.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                    End If
                    Values(4) = Line2 & ValueFormatter.FormatValue(Look(StageIDX1).InfoPropsAct(StageIDX2), PrmVal2)
                    ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(2), 0, Values(3), 0, Values(4), 0, Msg, "", 0)

                Case 4
                    Values(0) = StageIDX2.ToString
                    If Look(0).AlternativeHypo = 2 Then
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                    Else
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                    End If
                    Values(4) = Line2 & ValueFormatter.FormatValue(Look(StageIDX1).InfoPropsAct(StageIDX2), PrmVal2)
                    ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(2), 0, Values(3), 0, Values(4), 0, Msg, "", 0)

                Case 5, 6
                    Values(0) = StageIDX2.ToString
                    If Look(0).GSDesign = 5 Then Look(0).AlternativeHypo = 2
                    If Look(0).AlternativeHypo = 2 Then
                        ' The cell order BE, BFE, BH, BFH must match the heading cells. BE and
                        ' BFH read one side and BFE and BH the other, and the sides swap when
                        ' AlternativeHypo is not 2.
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BH.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFH.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                    Else
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BH.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFH.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                    End If

                    Values(6) = Line2 & ValueFormatter.FormatValue(Look(StageIDX1).InfoPropsAct(StageIDX2), PrmVal2)
                    ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(2), 0, Values(3), 0, Values(4), 0, Values(5), 0, Values(6), 0, Msg, "", 0)

                Case 7
                    Values(0) = StageIDX2.ToString
                    If Look(0).AlternativeHypo = 2 Then
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                    Else
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                    End If
                    Values(4) = Line2 & ValueFormatter.FormatValue(Look(StageIDX1).InfoPropsAct(StageIDX2), PrmVal2)
                    ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(2), 0, Values(3), 0, Values(4), 0, Msg, "", 0)

                Case 8, 9
                    Values(0) = StageIDX2.ToString
                    If Look(0).GSDesign = 8 Then Look(0).AlternativeHypo = 2
                    If Look(0).AlternativeHypo = 2 Then
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BH.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFH.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                    Else
                        Values(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BE.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFE.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BH.HiBndZ(StageIDX2), FutilityZval), PrmVal)
                        Values(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(StageIDX1).BFH.LoBndZ(StageIDX2), FutilityZval), PrmVal)
                    End If

                    Values(6) = Line2 & ValueFormatter.FormatValue(Look(StageIDX1).InfoPropsAct(StageIDX2), PrmVal2)
                    ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(2), 0, Values(3), 0, Values(4), 0, Values(5), 0, Values(6), 0, Msg, "", 0)
            End Select
        Next StageIDX2
        ' Closes the table. It is called once after all rows, however many stages were
        ' written.
        ArgumentBridge.ApplyReportSettings(Msg, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
