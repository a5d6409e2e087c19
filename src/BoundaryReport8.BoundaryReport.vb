' Turns the per-look boundary data in a shared looks array into rows of a report table, with a
' single routine handling every design. The design code in looks(0).GSDesign picks the column
' labels, written once before the first row, and the boundary cells filled for each look.
' looks(0).AlternativeHypo picks whether each cell shows a high or a low bound. Cell values come
' from looks(lookIndex): each bound goes through DesignModel.FormatBound, then
' ComputeBoundedValue, then ValueFormatter.FormatValue. Layout settings are applied to the report
' once, after the loop.
Partial Module BoundaryReport8
    ''' <summary>
    ''' Writes the boundary table into report: the heading once, then one row per look from 1 to lookCount. For
    ''' designs 2, 5 and 8 it changes looks(0).AlternativeHypo. It returns the number of looks
    ''' in rowCount.
    ''' </summary>
    Private Sub BuildBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundLimit As Double, ByRef distributionType As Integer, ByRef maxInfoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        Dim contStr As String
        ' The incoming rowCount is discarded, so the result depends only on how many times the
        ' loop body runs.
        rowCount = 0
        Dim headerWritten As Integer = 0
        ' Entry 0 of the selected look's cumulative spent array is cleared before any row is
        ' written. Nothing later in this method reads it, so only code that reads looks after the
        ' call sees the change.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Looks run from 1 to lookCount, so each per-look array read from looks(lookIndex) must reach
        ' index lookCount.
        For l As Integer = 1 To lookCount
            ' Only the first look writes the heading. After it, headerWritten is 1 and rowCount is at
            ' least 1, so the test fails. If lookCount is below 1 the loop never runs, and no heading or
            ' rows are written.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1955824), 0, report)
                ' The maximum information value is read at position lookIndex of the same look's
                ' InfoMaxVal array, not at the loop index l. That makes it one value for the whole
                ' table, formatted with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' The design switch below reads GSDesign only after this call, so any change
                ' PrepareLook makes to looks(0) decides which label branch runs.
                DesignModel.PrepareLook(looks(0), report)
                ' Each branch writes two label rows whose cell counts match the row cells written
                ' later. For design 1 that is three label cells per row, matching the number,
                ' bound and information cells. Designs 5, 6, 8 and 9 use six cells.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Design 3 keeps whatever AlternativeHypo the caller passed in, while design 2
                    ' overrides it.
                    Case 2, 3
                        If looks(0).GSDesign = 2 Then
                            ' The value is stored in the shared looks(0), so the caller sees
                            ' it through ByRef. The row loop sets it again, so the labels and
                            ' every row read the same side.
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
                        ' The label text must follow the same AlternativeHypo test as the row
                        ' code, because that test also swaps which side of each boundary the cells
                        ' show.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' Designs 8 and 9 jump to a block that repeats the design 5 and 6 labels,
                        ' with design 8 forcing the hypothesis the same way design 5 does.
                        GoTo labelCombined267x
                    ' A design outside 1 to 9 still gets the title and subheadings but no column
                    ' labels. The row switch has no branch for it either, so no cells are written.
                    Case Else
                        GoTo LastBuilt
                End Select
                ' After the labels for designs 1 to 7, this jump skips the combined block so those
                ' labels are not written twice.
                GoTo RepeatUntilIndexKEnds
labelCombined267x:
                ' Because this block is reached only through the jump for designs 8 and 9, design
                ' 9 keeps the caller's AlternativeHypo here.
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
            End If
LastBuilt:
' Both jump targets land on the same row code, so the heading block and the fall-through path
' rejoin at the counter.
RepeatUntilIndexKEnds:
            ' Every look is counted, even one whose design has no row branch. For four looks the
            ' caller gets rowCount = 4.
            rowCount = rowCount + 1
            ' A fresh 21-slot array each look means no cell from an earlier row can carry into
            ' this one. Through ByRef, the caller ends up holding the last row's array.
            ReDim rowValues(20)
            ' Every branch puts the look number in slot 0, leaves slot 1 empty, and fills the
            ' boundary cells from slot 2 onward. The information proportion goes in the last
            ' filled slot, and only the filled slots are passed to AppendNumberedValues.
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = l.ToString()
                    ' The design switch and hypothesis come from looks(0), while the values
                    ' come from looks(lookIndex).
                    With looks(lookIndex)
                        If looks(0).AlternativeHypo = 2 Then
                            ' Each bound goes through FormatBound, then ComputeBoundedValue with
                            ' this look's df, and is formatted with boundFormat. The information
                            ' proportion is formatted with infoFormat instead.
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        Else
                            ' When AlternativeHypo is not 2, the single bound column switches to
                            ' the low side of BE.
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        End If
                        ' The information proportion is written with contStr in front of the
                        ' formatted value.
                        rowValues(3) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3
                    rowValues(0) = l.ToString()
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    With looks(lookIndex)
                        ' The two bounds always take opposite sides. With AlternativeHypo 2, look
                        ' 3 shows BE.HiBndZ(3) and BH.LoBndZ(3); otherwise it shows BE.LoBndZ(3)
                        ' and BH.HiBndZ(3).
                        If looks(0).AlternativeHypo = 2 Then
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        End If
                        rowValues(4) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 4
                    rowValues(0) = l.ToString()
                    With looks(lookIndex)
                        ' Designs 4 and 7 build identical rows from BE and BFE, again with the two
                        ' bounds on opposite sides.
                        If looks(0).AlternativeHypo = 2 Then
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        End If
                        rowValues(4) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 5, 6
                    rowValues(0) = l.ToString()
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    With looks(lookIndex)
                        ' All four cells flip together between the branches. With AlternativeHypo
                        ' 2, BE and BFH take the high side while BFE and BH take the low side; the
                        ' else branch reverses every one of them.
                        If looks(0).AlternativeHypo = 2 Then
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        End If
                        rowValues(6) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
                    End With
                    ' Six cells go out: the look number, four bounds and the information
                    ' proportion, matching the six label cells written for this design.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 7
                    rowValues(0) = l.ToString()
                    With looks(lookIndex)
                        If looks(0).AlternativeHypo = 2 Then
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        End If
                        rowValues(4) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 8, 9
                    rowValues(0) = l.ToString()
                    ' This repeats the design 8 forcing from the heading block. It matters only if
                    ' something between the heading and this row changed AlternativeHypo.
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    With looks(lookIndex)
                        ' The four bounds follow the same side pattern as designs 5 and 6, so
                        ' design 8 and 9 rows line up with the shared labels.
                        If looks(0).AlternativeHypo = 2 Then
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(3) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(4) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                            rowValues(5) = ValueFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(l), boundLimit), .df(l), boundLimit, distributionType), boundFormat)
                        End If
                        rowValues(6) = contStr & ValueFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select
        Next
        ' Settings are applied once, after every row is written. This call also runs when
        ' lookCount is below 1 and the table is empty.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
