Partial Module BoundaryReport8
    ''' <summary>
    ''' Writes the boundary table into he: the heading once, then one row per look from 1 to ck. For
    ''' designs 2, 5 and 8 it changes cmArrStage(0).AlternativeHypo. It returns the number of looks
    ''' in ckCounterII.
    ''' </summary>
    Private Sub BuildBoundaryReport(ByRef ckLi As Integer, ByRef ckCounterII As Integer, ByRef ck As Integer, ByRef cmArrStage() As DesignModel.LookType, ByRef cmArrStageR() As PanelObjects.RulerType, ByRef cmAccrLoopCnt As Double, ByRef cmNUO As Integer, ByRef cmForOut1 As String, ByRef cmForOut2 As String, ByRef cmForOut2New As String, ByRef cmStage As String, ByRef cob() As Object, ByRef he As PanelObjects.HeType)
        Dim contStr As String
        ckCounterII = 0
        Dim ckFlag As Integer = 0
        ' Index 0 comes before look 1 and is reset to 0 on every call.
        cmArrStage(ckLi).BE.LoSpentCum(0) = 0
        ' Looks run from 1 to ck, so each per-look array read from cmArrStage(ckLi) must reach
        ' index ck.
        For l As Integer = 1 To ck
            ' Only the first look writes the heading. After it, ckFlag is 1 and ckCounterII is at
            ' least 1, so the test fails. If ck is below 1 the loop never runs, and no heading or
            ' rows are written.
            If ckCounterII = 0 Or ckFlag = 0 Then
                ckFlag = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1955824), 0, he)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(cmArrStage(ckLi).InfoMaxVal(ckLi), cmForOut1), 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, cmArrStage(0).AltHypoStr, 0, he, 3)

                ' PrepareLook runs once per table, before any column label is written.
                DesignModel.PrepareLook(cmArrStage(0), he)
                Select Case cmArrStage(0).GSDesign
                    Case 1
                        ' Each label row must have as many cells as the value rows appended later.
                        ' Here that is three: the look number, one boundary and the information
                        ' proportion.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 2, 3
                        If cmArrStage(0).GSDesign = 2 Then
                            ' The value is stored in the shared cmArrStage(0), so the caller sees
                            ' it through ByRef. The row loop sets it again, so the labels and
                            ' every row read the same side.
                            cmArrStage(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 5, 6
                        If cmArrStage(0).GSDesign = 5 Then
                            cmArrStage(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, he)
                        ' This is read after the design 5 override, so design 5 always gets the
                        ' first label set.
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 8, 9
                        ' Designs 8 and 9 use the same labels as designs 5 and 6, written once in
                        ' the block below.
                        GoTo labelCombined267x
                    Case Else
                        ' An unknown design skips the column labels, but the title and subheadings
                        ' above are already written. The row Select below has no Case Else, so
                        ' such a design gets no rows either.
                        GoTo LastBuilt
                End Select
                ' Designs 1 to 7 have already written their labels, so they must jump past the
                ' block shared by designs 8 and 9.
                GoTo RepeatUntilIndexKEnds
labelCombined267x:
                If cmArrStage(0).GSDesign = 8 Then
                    cmArrStage(0).AlternativeHypo = 2
                End If
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, he)
                ' This is read after the design 8 override, so design 8 always gets the first
                ' label set.
                If cmArrStage(0).AlternativeHypo = 2 Then
                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                Else
                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                End If
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, he)
            End If
LastBuilt:
RepeatUntilIndexKEnds:
            ' Every look is counted, even one whose design has no row branch. For four looks the
            ' caller gets ckCounterII = 4.
            ckCounterII = ckCounterII + 1
            ' A fresh array for each look means no value from the previous row carries over. Index
            ' 1 is never filled.
            ReDim cob(20)
            Select Case cmArrStage(0).GSDesign
                Case 1
                    cob(0) = l.ToString()
                    ' The design switch and hypothesis come from cmArrStage(0), while the values
                    ' come from cmArrStage(ckLi).
                    With cmArrStage(ckLi)
                        ' When AlternativeHypo is 2, the first boundary uses the upper z bound;
                        ' otherwise it uses the lower one. Every other boundary flips side along
                        ' with it.
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            ' Each bound goes through FormatBound, then ComputeBoundedValue with
                            ' this look's df, and is formatted with cmForOut2New. The information
                            ' proportion is formatted with cmStage instead.
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        Else
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        End If
                        cob(3) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), cmStage)
                    End With
                    ArgumentBridge.AppendNumberedValues(cob(0), 0, cob(2), 0, cob(3), 0, he, "", 0)
                Case 2, 3
                    cob(0) = l.ToString()
                    If cmArrStage(0).GSDesign = 2 Then
                        cmArrStage(0).AlternativeHypo = 2
                    End If
                    With cmArrStage(ckLi)
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        Else
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        End If
                        cob(4) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), cmStage)
                    End With
                    ArgumentBridge.AppendNumberedValues(cob(0), 0, cob(2), 0, cob(3), 0, cob(4), 0, he, "", 0)
                ' Designs 4 and 7 keep the caller's AlternativeHypo; only designs 2, 5 and 8 force
                ' it to 2.
                Case 4
                    cob(0) = l.ToString()
                    With cmArrStage(ckLi)
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        Else
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        End If
                        cob(4) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), cmStage)
                    End With
                    ArgumentBridge.AppendNumberedValues(cob(0), 0, cob(2), 0, cob(3), 0, cob(4), 0, he, "", 0)
                Case 5, 6
                    cob(0) = l.ToString()
                    If cmArrStage(0).GSDesign = 5 Then
                        cmArrStage(0).AlternativeHypo = 2
                    End If
                    With cmArrStage(ckLi)
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        Else
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        End If
                        cob(6) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), cmStage)
                    End With
                    ArgumentBridge.AppendNumberedValues(cob(0), 0, cob(2), 0, cob(3), 0, cob(4), 0, cob(5), 0, cob(6), 0, he, "", 0)
                Case 7
                    cob(0) = l.ToString()
                    With cmArrStage(ckLi)
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        Else
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        End If
                        cob(4) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), cmStage)
                    End With
                    ArgumentBridge.AppendNumberedValues(cob(0), 0, cob(2), 0, cob(3), 0, cob(4), 0, he, "", 0)
                Case 8, 9
                    cob(0) = l.ToString()
                    If cmArrStage(0).GSDesign = 8 Then
                        cmArrStage(0).AlternativeHypo = 2
                    End If
                    With cmArrStage(ckLi)
                        If cmArrStage(0).AlternativeHypo = 2 Then
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        Else
                            cob(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                            cob(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(l), cmAccrLoopCnt), .df(l), cmAccrLoopCnt, cmNUO), cmForOut2New)
                        End If
                        cob(6) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), cmStage)
                    End With
                    ArgumentBridge.AppendNumberedValues(cob(0), 0, cob(2), 0, cob(3), 0, cob(4), 0, cob(5), 0, cob(6), 0, he, "", 0)
            End Select
        Next
        ' This runs once after the last row, so the layout covers the whole table. It also runs
        ' when no rows were written.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
