' Builds one report table of per-look boundary and error-spending figures in the report object
' passed by the caller. WriteItemRows writes a title and subheadings chosen by section, then three
' or four header lines, then one row for each look from 1 to totalLooks. The row values come from
' the arrays of looks(currentLook), formatted through ValueFormatter with the caller's format
' strings. The design type of looks(0), the test direction of looks(currentLook) and section
' together decide which series fill each row. When errorCode is nonzero, only a title and a
' message are written instead, and both paths end by applying the same report settings.
Partial Module BoundaryCalculator4

    ''' <summary>
    ''' section selects the title, the name subheadings and which series fill the rows; the switches
    ''' handle 0 to 3. looks must hold index 0 for the design type and names, and its per-look
    ''' arrays are read at indices 1 to totalLooks. rowCount is an output that this method zeroes
    ''' and then increments for each row, but only on the errorCode = 0 path. rowValues is
    ''' reallocated for every row, so the caller's array is replaced.
    ''' </summary>
    Private Sub WriteItemRows(ByRef section As Integer, ByVal currentLook As Integer, ByRef totalLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        If errorCode = 0 Then
            ' headerWritten and rowCount both start at 0 and both become nonzero during the first
            ' pass, so the header block runs exactly once, just before row 1.
            Dim headerWritten As Integer = 0
            rowCount = 0
            ' This writes into the caller's look data, so slot 0 of the BE LoSpentCum series is
            ' 0.0 after every error-free call; the rows below read only slots 1 and up.
            looks(currentLook).BE.LoSpentCum(0) = 0.0
            Dim firstLook As Integer = 1
            Dim look As Integer
            Dim headerLine4(), headerLine3(), headerLine2(), headerLine1() As String
            ' If totalLooks is below 1, the loop body never runs: no title, header or row is
            ' written and rowCount stays 0, although the footer test below still applies.
            For look = firstLook To totalLooks
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' A section outside 0 to 3 leaves the report without a title from this switch,
                    ' yet the subheadings and header lines still follow.
                    Select Case section
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' alpha is formatted with spentFormat, so it shows with the same precision as
                    ' the spent columns of the rows.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' The name subheading uses looks(0) and not looks(currentLook): sections 1 and
                    ' 3 share one label for the BE name, and section 3 adds the BH name as a
                    ' second subheading.
                    Select Case section
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each header line has 13 cells, but only cells 0 to 6 are passed on below,
                    ' matching the seven row columns; several cells reuse the same resource id.
                    headerLine1 = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    headerLine2 = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    headerLine3 = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    headerLine4 = New String(12) {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' Only the listed design types get this extra top header line, so the other
                    ' design types show three header lines above the rows instead of four.
                    Select Case looks(0).GSDesign
                        Case GSDesignType._2OneSided, GSDesignType._3AsymmetricTwoSided, GSDesignType._5GroupSequentialWithFutility, GSDesignType._6AsymmetricBoundedGroupSeq, GSDesignType._8InverseNormalWithFutility, GSDesignType._9BoundedInverseNormal
                            Call ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    Call ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' A fresh 11-slot array for each look keeps a previous row's values from carrying
                ' over. Any slot that no case below assigns stays Nothing, and slots 7 to 10 are
                ' never filled here.
                ReDim rowValues(10)
                rowValues(0) = look.ToString()
                ' Looks after currentLook get a suffix on their number; for example, with
                ' currentLook 2 and totalLooks 4, rows 3 and 4 are marked while rows 1 and 2 are
                ' not.
                If look > currentLook Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The case is chosen by the design of looks(0), while every value is read from
                ' looks(currentLook) at index look. The columns are, in order: information
                ' proportion, incremental spent, cumulative spent, nominal level, incremental
                ' percent and cumulative percent.
                Select Case looks(0).GSDesign
                    ' Point-null designs always use the BE Lo series, whatever the section and
                    ' direction.
                    Case GSDesignType._1PointNull
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                    ' One-sided designs use the BE Tot series for every section.
                    Case GSDesignType._2OneSided
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    ' With upper direction, section 1 uses BE Hi, section 2 uses BH Lo and section
                    ' 3 uses BE Tot; the lower branch swaps Hi and Lo. Section 0 matches no case
                    ' here, so columns 1 to 6 stay Nothing.
                    Case GSDesignType._3AsymmetricTwoSided
                        Select Case looks(currentLook).BE.TestDirection
                            Case TestDirectionType._1Upper
                                Select Case section
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' In section 3 the nominal column holds a fixed resource
                                        ' text for look 1 only. Look 2 and every later look get an
                                        ' empty string, so no nominal level is printed for them.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' This mirrors the upper branch: section 1 uses BE Lo and section 2
                            ' uses BH Hi, while section 3 keeps the same Tot columns and the same
                            ' look-1-only nominal text.
                            Case TestDirectionType._0Lower
                                Select Case section
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' The nominal column follows the same rule as in the upper
                                        ' branch, with the fixed text for look 1 and an empty
                                        ' string for every other look.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' For these designs only section 0 fills the row, from BE Hi or BE Lo
                    ' according to direction; sections 1 to 3 leave columns 1 to 6 as Nothing.
                    Case GSDesignType._4SymmetricBoundedGroupSeq, GSDesignType._7BoundedInverseNormal
                        Select Case looks(currentLook).BE.TestDirection
                            Case TestDirectionType._1Upper
                                Select Case section
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                End Select
                            Case TestDirectionType._0Lower
                                Select Case section
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Futility designs use the BE Tot series regardless of section and direction,
                    ' just as one-sided designs do.
                    Case GSDesignType._5GroupSequentialWithFutility, GSDesignType._8InverseNormalWithFutility
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    ' These designs follow the same section and direction mapping as the
                    ' asymmetric two-sided case: BE for section 1, BH for section 2 with Hi and Lo
                    ' swapped, and BE Tot for section 3.
                    Case GSDesignType._6AsymmetricBoundedGroupSeq, GSDesignType._9BoundedInverseNormal
                        Select Case looks(currentLook).BE.TestDirection
                            Case TestDirectionType._1Upper
                                Select Case section
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' The nominal column again carries the fixed text for look
                                        ' 1 only and an empty string for every later look.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case TestDirectionType._0Lower
                                Select Case section
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    ' Section 3 ignores direction for its values: both branches
                                    ' read the BE Tot series and apply the same look-1-only
                                    ' nominal text.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' As in every section 3 branch, look 1 gets the fixed text
                                        ' and looks 2 and later get an empty string.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' The count rises for every look, including rows whose columns 1 to 6 were left
                ' unset, so after the loop it equals totalLooks when totalLooks is at least 1.
                rowCount = rowCount + 1
                ' Only columns 0 to 6 are handed to the report, with each value followed by a 0
                ' argument, in the same pattern as the header lines.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next look
            ' The footer appears exactly when at least one row carried the suffix for a look after
            ' currentLook; when currentLook equals totalLooks, it is omitted.
            If currentLook < totalLooks Then
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The error path reuses the section 0 title whatever the section, and it leaves
            ' rowCount and rowValues as the caller passed them.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' A blank subheading comes before the message subheading, so the two calls must keep
            ' this order.
            Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' The settings are applied on both paths and only after all the content has been added, so
        ' the title, header lines, rows and footer are already in the report.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
