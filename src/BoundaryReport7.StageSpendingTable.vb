' Fills a report panel with a per-look table of incremental and cumulative spent amounts for one
' design, or with a short notice when output is suppressed. The table's header block is written
' once. Each look's row is then built from values held on the look selected by lookIndex. The
' columns filled depend on the design code stored on the first look, the test direction, the
' analysis type and the spending function's FuncID. The report layout settings are applied at the
' end, whichever branch ran.
Partial Module BoundaryReport7
    ''' <summary>
    ''' Writes every line through report, using the string and number helpers. Most arguments are
    ''' ByRef, so the caller sees the changes: rowCount ends equal to lookCount when the table is
    ''' built, and row holds the last row written. Per-look arrays are read at indices 1 to
    ''' lookCount. The design code is always read from looks(0), but the row values come from
    ''' looks(lookIndex), so the two may describe different looks.
    ''' </summary>
    Private Sub BuildSpendingTable(ByRef analysisType As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef skipOutput As Integer, ByRef value As Double, ByRef spendFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef row() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Any nonzero skipOutput replaces the whole table with a title and a notice line, but the
        ' layout settings are still applied below.
        If skipOutput = 0 Then
            Dim headerWritten As Integer = 0
            rowCount = 0
            ' Sets the zero slot of this look's BE cumulative low series before any row is
            ' formatted. Because looks is shared with the caller, this write stays after the call
            ' returns. The rows themselves only read slots 1 and up.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            For lookNumber = 1 To lookCount
                ' The header block runs on the first pass only. rowCount is 0 and headerWritten is
                ' 0 then, and both change before the second pass, so later looks add only rows.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' Only analysis types 0 to 3 get a title; any other value leaves the title as
                    ' it was and still builds the table.
                    Select Case analysisType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' Design codes above 3 get an extra subheading showing value in the spend
                    ' format.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(value, spendFormat), 0, report, 3)
                    End If
                    ' Names the boundary function or functions the table is based on: BFE for
                    ' types 0 and 1, BFH for type 2, and both for type 3.
                    Select Case analysisType
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' Each header line has 13 slots, but only the first seven reach the report,
                    ' one per table column. Slots 7 to 12 stay empty and are never passed on.
                    Dim headerLine1 As String() = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerLine2 As String() = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerLine3 As String() = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerLine4 As String() = New String(12) {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The first header line appears only for these design codes, so other designs
                    ' get a three-line header.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' A fresh row array is made for every look so that no cell carries over from the
                ' previous look. Cells the selected branch does not set stay Nothing when the
                ' seven cells are passed on.
                row = New Object(10) {}
                row(0) = lookNumber.ToString
                ' Looks numbered after lookIndex get a suffix, which marks them apart from the
                ' looks up to and including the selected one. Example: with lookIndex 2 and
                ' lookCount 4, rows 3 and 4 are marked.
                If lookNumber > lookIndex Then
                    row(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The design code picks the column source. Codes 4 and 7 use the low or high
                ' series by direction, 5 and 8 use the total series, and 6 and 9 switch on both
                ' direction and analysis type.
                Select Case looks(0).GSDesign
                    Case 1

                    Case 2

                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1

                            Case 0

                        End Select
                    ' For designs 4 and 7 only analysis type 0 fills the value cells. Test
                    ' direction 1 reads the BFE low series, and direction 0 reads the BFE high
                    ' series.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case analysisType
                                    Case 0
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNumber), spendFormat)
                                        row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNumber), spendFormat)
                                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNumber), percentFormat)
                                End Select
                            Case 0
                                Select Case analysisType
                                    Case 0
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNumber), spendFormat)
                                        row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNumber), spendFormat)
                                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                    Case 5, 8
                        ' The total-spent columns are halved when FuncID is 7 and shown as stored
                        ' otherwise. Example: a stored increment of 0.01 prints as 0.005 under
                        ' FuncID 7. The percentage columns below are never halved.
                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber) / 2, spendFormat)
                            row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber) / 2, spendFormat)
                        Else
                            row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber), spendFormat)
                            row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber), spendFormat)
                        End If
                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNumber), percentFormat)
                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNumber), percentFormat)
                    ' Designs 6 and 9 choose the source by direction and analysis type. Type 1
                    ' reads BFE, type 2 reads BFH, and type 3 reads the BFE totals. Any other type
                    ' leaves the value cells empty.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case analysisType
                                    Case 1
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        ' Here the scaling runs the other way from designs 5 and
                                        ' 8. FuncID 7 shows the one-sided values as stored, while
                                        ' any other FuncID doubles them. Example: a stored 0.0125
                                        ' prints as 0.025 when FuncID is not 7.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNumber), spendFormat)
                                        Else
                                            row(2) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFE.LoSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFE.LoSpentCum(lookNumber), spendFormat)
                                        End If
                                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(lookNumber), spendFormat)
                                        Else
                                            row(2) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFH.HiSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFH.HiSpentCum(lookNumber), spendFormat)
                                        End If
                                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNumber), levelFormat)
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(lookNumber), percentFormat)
                                    Case 3
                                        ' Type 3 uses the BFE total series without the FuncID
                                        ' scaling the other types apply.
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber), spendFormat)
                                        row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber), spendFormat)
                                        ' The level column carries a fixed resource text on the
                                        ' first look only. Every later look leaves it blank, so
                                        ' the text shows once at the top of the column.
                                        Select Case lookNumber
                                            Case 1
                                                row(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                row(4) = ""
                                            Case Else
                                                row(4) = ""
                                        End Select
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                            ' In direction 0 the sides are mirrored from direction 1. Type 1 reads
                            ' the BFE high series, and type 2 reads the BFH low series. Their
                            ' FuncID rule is unchanged.
                            Case 0
                                Select Case analysisType
                                    Case 1
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        ' FuncID 7 takes the stored one-sided values as they are,
                                        ' and any other FuncID doubles them, the same as the
                                        ' direction-1 branches.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNumber), spendFormat)
                                        Else
                                            row(2) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFE.HiSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFE.HiSpentCum(lookNumber), spendFormat)
                                        End If
                                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(lookNumber), spendFormat)
                                        Else
                                            row(2) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFH.LoSpentInc(lookNumber), spendFormat)
                                            row(3) = ValueFormatter.FormatValue(2.0 * looks(lookIndex).BFH.LoSpentCum(lookNumber), spendFormat)
                                        End If
                                        row(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNumber), levelFormat)
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(lookNumber), percentFormat)
                                    Case 3
                                        ' Same as the direction-1 type 3 branch: unscaled BFE
                                        ' totals, with the level text on look 1 only.
                                        row(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        row(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber), spendFormat)
                                        row(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber), spendFormat)
                                        Select Case lookNumber
                                            Case 1
                                                row(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                row(4) = ""
                                            Case Else
                                                row(4) = ""
                                        End Select
                                        row(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNumber), percentFormat)
                                        row(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                End Select
                ' Counted before appending, so rowCount equals the number of rows sent when the
                ' loop ends.
                rowCount += 1
                ' Only cells 0 to 6 of the row are sent, each followed by a 0 flag argument,
                ' matching the seven header columns.
                ArgumentBridge.AppendNumberedValues(row(0), 0, row(1), 0, row(2), 0, row(3), 0, row(4), 0, row(5), 0, row(6), 0, report, "", 0)
            Next
            ' The footer appears exactly when some rows carry the suffix from above, because a
            ' look numbered after lookIndex exists only when lookIndex is below lookCount.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The suppressed-output page is a title, an empty spacer line and a notice line, with
            ' no header block and no rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' Runs after both branches, so the same centered layout, precision and spacing settings
        ' apply to the table and to the notice page. The numeric arguments are passed as fixed
        ' values.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center,
                                           ArgumentBridge.DecimalFormatKind.Minus1,
                                           "",
                                           "",
                                           ArgumentBridge.ReportTitleKind.Kind0,
                                           Pass2023.Enums._Precision.Double,
                                           1.0,
                                           0.25,
                                           0.5,
                                           1,
                                           0.5,
                                           0.5,
                                           0.5,
                                           0.5,
                                           0.25,
                                           0.25,
                                           0.25,
                                           0.5,
                                           0.5)
    End Sub
End Module
