' Builds a report table that turns each look's z boundaries into tail probabilities, one row per
' look. For each look from 1 to lookCount it reads boundary z values from the sub-structures of
' looks(lookIndex), formats each as a probability, or as a fixed limit value when the bound equals
' plus or minus infiniteZ, and appends the row to report. Which bounds fill which columns depends
' on looks(0).GSDesign and looks(0).AlternativeHypo. Before the first row it writes a title,
' subheadings and column labels. After the loop it applies the report layout settings.
Partial Module BoundaryTableWriter
    Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef maxInfoFormat As String, ByRef otherFormat1 As String, ByRef otherFormat2 As String, ByRef proportionFormat As String, ByRef probabilityFormat As String, ByRef limitFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)

        ' rowCount is ByRef, so the caller sees the number of loop passes on return: lookCount
        ' when it is 1 or more, otherwise 0. The count grows even for a GSDesign outside 1 to 9,
        ' where no row is appended.
        rowCount = 0
        Dim prefix As String
        ' With rowCount, this guard makes the heading block run only on the first pass. After pass
        ' 1 both rowCount (at least 1) and headerDone (1) are nonzero, so the Or is false for
        ' every later look.
        Dim headerDone As Integer = 0
        Dim boundZ As Double

        ' Only element 0 of BE.LoSpentCum on the selected look is set here. The loop below reads
        ' boundary arrays at indices 1 to lookCount, so index 0 acts as the starting entry and is
        ' not printed.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0#
        prefix = ""
        ' If lookCount is 0 or negative the loop body never runs: no heading and no rows are
        ' written, but ApplyReportSettings at the end still runs on report.
        For lookNumber = 1 To lookCount
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1

                ArgumentBridge.SetReportTitle((StringTable.GetResourceString(1941944)), 0, report)
                ' The maximum-information subheading reads InfoMaxVal at position lookIndex of
                ' looks(lookIndex), so lookIndex selects both the element of looks and the entry
                ' inside it.
                ArgumentBridge.AddFirstSubheading((StringTable.GetResourceString(1941573)), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading((StringTable.GetResourceString(878214)), 0, looks(0).AltHypoStr, 0, report, 3)
                ' The design code and hypothesis that choose the column labels come from looks(0),
                ' while the row values below come from looks(lookIndex). Both must describe the
                ' same design, or the labels and the columns will not line up.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading((StringTable.GetResourceString(1941981)), 0, report, 3)

                ' Each case writes two label rows through InvokeLateCall, and the number of label
                ' pairs matches the number of values appended per row below. Design 1 has three
                ' columns, designs 2, 3, 4 and 7 have four, and designs 5, 6, 8 and 9 have six.
                ' Any other code gets no column labels.
                Select Case looks(0).GSDesign
                Case 1
                    ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(33828)), 0, (StringTable.GetResourceString(74411)), 0, report)
                    ArgumentBridge.InvokeLateCall((StringTable.GetResourceString(74400)), 0, (StringTable.GetResourceString(1585809)), 0, (StringTable.GetResourceString(1012407)), 0, report)
                Case 2, 3
                    ' Design 2 forces AlternativeHypo to 2 on looks(0) before the labels are
                    ' chosen. The row code repeats the same assignment, so the value set here also
                    ' controls every later row and stays on looks(0) after return.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941614)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    ArgumentBridge.InvokeLateCall((StringTable.GetResourceString(74400)), 0, (StringTable.GetResourceString(1941655)), 0, (StringTable.GetResourceString(1941676)), 0, (StringTable.GetResourceString(1012407)), 0, report)
                Case 4
                    ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941614)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    ArgumentBridge.InvokeLateCall((StringTable.GetResourceString(74400)), 0, (StringTable.GetResourceString(33828)), 0, (StringTable.GetResourceString(33872)), 0, (StringTable.GetResourceString(1012407)), 0, report)
                Case 5, 6
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941697)), 0, report)
                    ' For designs 5 and 6 the first label row depends on AlternativeHypo, which
                    ' has just been forced to 2 for design 5, so only design 6 can reach the Else
                    ' labels.
                    If looks(0).AlternativeHypo = 2 Then
                        ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941738)), 0, "", 0, (StringTable.GetResourceString(1941779)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    Else
                        ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941820)), 0, "", 0, (StringTable.GetResourceString(1941861)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    End If
                    ArgumentBridge.InvokeLateCall((StringTable.GetResourceString(74400)), 0, (StringTable.GetResourceString(1941655)), 0, (StringTable.GetResourceString(1941902)), 0, (StringTable.GetResourceString(1941676)), 0, (StringTable.GetResourceString(1941923)), 0, (StringTable.GetResourceString(1012407)), 0, report)
                Case 7
                    ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941614)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    ArgumentBridge.InvokeLateCall((StringTable.GetResourceString(74400)), 0, (StringTable.GetResourceString(33828)), 0, (StringTable.GetResourceString(33872)), 0, (StringTable.GetResourceString(1012407)), 0, report)
                Case 8, 9
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941697)), 0, report)
                    If looks(0).AlternativeHypo = 2 Then
                        ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941738)), 0, "", 0, (StringTable.GetResourceString(1941779)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    Else
                        ArgumentBridge.InvokeLateCall("", 0, (StringTable.GetResourceString(1941820)), 0, "", 0, (StringTable.GetResourceString(1941861)), 0, "", 0, (StringTable.GetResourceString(74411)), 0, report)
                    End If
                    ArgumentBridge.InvokeLateCall((StringTable.GetResourceString(74400)), 0, (StringTable.GetResourceString(1941655)), 0, (StringTable.GetResourceString(1941902)), 0, (StringTable.GetResourceString(1941676)), 0, (StringTable.GetResourceString(1941923)), 0, (StringTable.GetResourceString(1012407)), 0, report)
                End Select
            End If
            ' rowCount is increased before the row is built, so after the first look it is 1 and
            ' the heading guard above stays closed.
            rowCount = rowCount + 1
            ' A fresh 21-element array is made for every row, so no cell carries over from the
            ' previous look. Index 1 is never filled, and index 4 is also skipped in the
            ' six-column designs. Because cells is ByRef, the caller receives the last row's
            ' array.
            ReDim cells(20)

            ' The same design code picks the row layout. Every case writes the look number in
            ' cells(0) and the formatted InfoPropsAct value as the last value, with the boundary
            ' probabilities in between.
            Select Case looks(0).GSDesign
            Case 1
                cells(0) = lookNumber.ToString
                ' With AlternativeHypo = 2 the one boundary column comes from BE's upper bound as
                ' an upper-tail value. Otherwise it comes from BE's lower bound as a lower-tail
                ' value.
                If looks(0).AlternativeHypo = 2 Then
                    With looks(lookIndex)
                        boundZ = .BE.HiBndZ(lookNumber)
                        ' An exact match with either sign of infiniteZ is treated as an unbounded
                        ' look. The cell then gets the fixed constant formatted with limitFormat,
                        ' and the normal function is not called for that bound.
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            ' Upper-tail form: the cell holds 1 minus NormalCdf2(z). For a z where
                            ' NormalCdf2 returns 0.975, the cell shows 0.025 under
                            ' probabilityFormat.
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                Else
                    With looks(lookIndex)
                        boundZ = .BE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            ' Lower-tail form: NormalCdf2(z) is used directly. For a z where it
                            ' returns 0.025, the cell shows 0.025.
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                End If
                ' prefix is set to an empty string before the loop and not changed, so this cell
                ' holds only the formatted InfoPropsAct entry for this look.
                cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                ' AppendNumberedValues takes each value followed by a 0, then report, an empty
                ' string and 0. Only the filled indices are passed, so the skipped index never
                ' reaches the report.
                ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
            Case 2, 3
                cells(0) = lookNumber.ToString
                ' Repeats the design 2 override on every row, so design 2 always takes the
                ' upper-BE and lower-BH branch no matter what AlternativeHypo held on entry.
                If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                If looks(0).AlternativeHypo = 2 Then
                    With looks(lookIndex)
                        boundZ = .BE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' The second column uses the opposite tail from the first. Here BH's lower
                        ' bound is turned into a lower-tail probability while BE's upper bound
                        ' gave an upper tail. The Else branch swaps both sides.
                        boundZ = .BH.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                Else
                    With looks(lookIndex)
                        boundZ = .BE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BH.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                End If
                cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                ' Four values are appended, matching the two-plus-two label rows written for
                ' designs 2 and 3 in the heading.
                ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
            Case 4
                cells(0) = lookNumber.ToString
                ' Design 4 never overrides AlternativeHypo, so its branch follows whatever
                ' looks(0) holds, including a value left at 2 by an earlier call with design 2, 5
                ' or 8.
                If looks(0).AlternativeHypo = 2 Then
                    With looks(lookIndex)
                        boundZ = .BE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' In this branch both columns use the upper-tail form. This includes BFE's
                        ' lower bound, where 1 minus NormalCdf2 is applied.
                        boundZ = .BFE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                Else
                    With looks(lookIndex)
                        boundZ = .BE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            ' In the Else branch both BE's lower bound and BFE's upper bound go
                            ' through NormalCdf2 directly, with no 1 minus step.
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                End If
                cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
            Case 5, 6
                cells(0) = lookNumber.ToString
                ' Design 5 is forced to the AlternativeHypo = 2 branch on every row, as in its
                ' heading. Design 6 keeps the stored value.
                If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                If looks(0).AlternativeHypo = 2 Then
                    With looks(lookIndex)
                        boundZ = .BE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' In the six-column designs, cells 2 and 3 come from BE and BFE, and cells
                        ' 5 and 6 come from BH and BFH. Each bound has its own infiniteZ check, so
                        ' one unbounded side does not affect the other three cells.
                        boundZ = .BH.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' BFH's upper bound is turned into a lower-tail value with NormalCdf2
                        ' directly. Its Else counterpart, BFH's lower bound, uses 1 minus
                        ' NormalCdf2.
                        boundZ = .BFH.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                Else
                    With looks(lookIndex)
                        boundZ = .BE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BH.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFH.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                End If
                ' The proportion goes into index 7, after the four probability cells, and index 4
                ' stays empty in this layout.
                cells(7) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                ' Six values are appended in the order look, cells 2, 3, 5, 6, 7, matching the six
                ' labels written for designs 5 and 6.
                ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
            Case 7
                cells(0) = lookNumber.ToString
                ' Design 7 reads the same bounds, with the same tail choices, as design 4, and
                ' also has no AlternativeHypo override.
                If looks(0).AlternativeHypo = 2 Then
                    With looks(lookIndex)
                        boundZ = .BE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                Else
                    With looks(lookIndex)
                        boundZ = .BE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        ' For AlternativeHypo other than 2, BFE's upper bound is turned into a
                        ' probability with NormalCdf2 directly, as in design 4.
                        boundZ = .BFE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End With
                End If
                cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), proportionFormat)
                ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
            ' Designs 8 and 9 repeat the six-column logic of designs 5 and 6. The With block is
            ' opened before the hypothesis test, so both branches read from looks(lookIndex).
            Case 9, 8
                With looks(lookIndex)
                    cells(0) = lookNumber.ToString
                    ' Design 8 is forced to AlternativeHypo = 2 on looks(0), as in its heading.
                    ' Design 9 keeps the stored value.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        boundZ = .BE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BH.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFH.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    Else
                        boundZ = .BE.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFE.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BH.HiBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                        boundZ = .BFH.LoBndZ(lookNumber)
                        If boundZ = infiniteZ Or boundZ = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, limitFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probabilityFormat)
                        End If
                    End If
                    ' Inside the With, .InfoPropsAct refers to looks(lookIndex), the same source
                    ' the other cases name in full.
                    cells(7) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(lookNumber), proportionFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                End With
            End Select
        Next
        ' The layout, precision and spacing settings are applied once, after all rows, so they
        ' cover the whole table. This call also runs when the loop added no rows.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
