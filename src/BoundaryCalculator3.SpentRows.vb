' Writes one look's error-spending table into the report object passed in. When futilityType is 0
' it writes the title, subheadings and column headers once. It then walks looks 1 through
' lookCount and fills seven cells per row from the spending arrays of BFE, BFH or their totals,
' chosen by GSDesign, test direction and section. Each row is appended to the report, and a footer
' follows when later looks exist. Any other futility type gets only a title and a notice. Both
' branches end by applying the same report layout settings.
Partial Module BoundaryCalculator3

#Region "From PASS"


    ''' <summary>
    ''' lookIndex is the current look and the index used for every looks(...) lookup except the
    ''' header and design checks, which read looks(0). Rows numbered above lookIndex get a suffix.
    ''' rowCount is reset and returned as the number of rows written, which equals lookCount after
    ''' the loop. rowValues is replaced on every row, so the caller gets the last row's array. The
    ''' spending arrays and InfoPropsAct must be indexable from 1 to lookCount.
    ''' </summary>
    Private Sub WriteSpentRows(ByRef section As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef futilityType As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)


        ' A nonzero futility type skips the table and goes to the short notice in the Else branch.
        If futilityType = 0 Then

            ' On row 1, rowCount is 0, so the header is written. After that, rowCount is at least
            ' 1 and this flag is 1, so the header appears once per call. If lookCount is below 1,
            ' the loop does not run and no header or rows are written.
            Dim headerWritten As Integer = 0
            rowCount = 0
            ' Clears slot 0 of the current look's BE cumulative lower spend before any rows are
            ' read. The loop reads only slots 1 through lookCount, so slot 0 is never printed
            ' here.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            ' Each iteration makes one report row for look number row, whether or not that look is
            ' at or past lookIndex.
            For row As Integer = 1 To lookCount
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' The title depends on section 0 to 3. Any other section value leaves the
                    ' title unset but still writes the rest of the table.
                    Select Case section
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            'Design Box, Interim
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            'Design summary
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            'Interim monitoring box, design maximum detail
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select

                    ' Designs numbered above 3 add a subheading that shows alpha, formatted with
                    ' the spent-value format rather than a separate alpha format.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    End If

                    ' Section 3 names both the BFE and BFH boundaries, while sections 0 to 2 name
                    ' only one. The subheading text for sections 1 and 3 comes from the same
                    ' resource.
                    Select Case section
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

                    ' Each header line has 13 entries, but only indices 0 to 6 are passed on,
                    ' matching rowValues(0) to rowValues(6). Column 0 is the look number, 1 the
                    ' information, 2 and 3 the incremental and cumulative spend, 4 the nominal
                    ' level, and 5 and 6 the incremental and cumulative percentages.
                    Dim headerLine1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerLine2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerLine3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerLine4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' Only designs 2, 3, 5, 6, 8 and 9 get the extra top header line. Designs 1, 4
                    ' and 7 start at the second line, so their header is three lines tall.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select

                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)

                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)

                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If

                ' A new 11-slot array is made for each row, and only slots 0 to 6 are ever filled.
                ' Any case below that assigns nothing leaves cells 1 to 6 as Nothing, so such a
                ' row shows only its look label.
                rowValues = New Object(10) {}

                rowValues(0) = row.ToString
                ' Labels looks after the current one. With lookIndex 2 and lookCount 4, rows 3 and
                ' 4 get the suffix while rows 1 and 2 do not.
                If row > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)

                ' Designs 1, 2 and 3 fill no cells, so their rows carry only the look number.
                Select Case looks(0).GSDesign
                    Case 1
                        'All referents
                    Case 2
                        'IES SF1 vs SF2
                    Case 3
                        'In design maximum detail, group sequential, no
                        'probability in future trials
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                'Too Small
                            Case 0
                                'Too large
                        End Select
                    ' Designs 4 and 7 fill cells only in section 0, and always from BFE. Test
                    ' direction 1 reads the lower-side arrays and direction 0 the upper-side
                    ' arrays. Any other section or direction leaves the row blank.
                    Case 4, 7
                        'In design maximum detail, non sequential, probability
                        'in future trials
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case section
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(row), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(row), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(row), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(row), percentFormat)
                                End Select
                            Case 0
                                Select Case section
                                    Case 0

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(row), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(row), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(row), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(row), percentFormat)

                                End Select
                        End Select
                    ' Designs 5 and 8 ignore section and direction and use BFE's two-sided totals.
                    ' When FuncID is 7, only the incremental and cumulative spends are halved. For
                    ' example, a cumulative total of 0.05 prints as 0.025, while the percentage
                    ' columns print unchanged.
                    Case 5, 8
                        '5 = 'Maximum detail, group sequential, no
                        'probability in future trials
                        '8=In maximum detail, non sequential, probabilities
                        'for future trials
                        'Preliminary Designs, participants PART 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(row) / 2, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(row) / 2, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(row), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(row), spentFormat)
                        End If

                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(row), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(row), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(row), percentFormat)

                    ' Designs 6 and 9 pick the source by section: section 1 reads BFE, section 2
                    ' reads BFH, and section 3 reads BFE totals. Direction 1 pairs BFE's lower
                    ' side with BFH's upper side, and direction 0 reverses that pairing. Section 0
                    ' leaves the row blank.
                    Case 6, 9
                        '6=In maximum detail, assymetric, no probability in
                        'future trials
                        '9=In maximum detail, assymetric, probabilities for
                        'future trials
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case section
                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                                        ' Unless FuncID is 7, the one-sided spend is doubled for
                                        ' display. For example, a lower incremental spend of
                                        ' 0.0125 prints as 0.025. The nominal level and
                                        ' percentages are shown as stored.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(row), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(row), spentFormat)
                                        End If

                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(row), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(row), percentFormat)

                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                                        ' The doubling choice here checks BFH's own FuncID, not
                                        ' BFE's, because section 2 reads every cell from BFH.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(row), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(row), spentFormat)
                                        End If

                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(row), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(row), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(row), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(row), spentFormat)
                                        ' In section 3 the nominal-level column shows a fixed
                                        ' resource text on row 1 only and stays empty on every
                                        ' later row. The Case 2 and Case Else branches give the
                                        ' same result.
                                        Select Case row
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(row), percentFormat)
                                End Select
                            Case 0

                                Select Case section
                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)

                                        ' This mirrors section 1 for direction 1, but reads the
                                        ' upper-side arrays, with the same FuncID 7 rule on
                                        ' whether to double.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(row), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(row), spentFormat)
                                        End If

                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(row), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(row), percentFormat)

                                    Case 2

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)

                                        ' This mirrors section 2 for direction 1, but reads BFH's
                                        ' lower-side arrays, again deciding the doubling from
                                        ' BFH's FuncID.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(row), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(row), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(row), spentFormat)
                                        End If

                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(row), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(row), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(row), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(row), spentFormat)
                                        ' This has the same rule as in direction 1: row 1 gets the
                                        ' resource text in the nominal column and every other row
                                        ' gets an empty cell.
                                        Select Case row
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(row), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(row), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount rises before the append for every look, whether or not any cells were
                ' filled. That is why it ends equal to lookCount.
                rowCount = rowCount + 1
                ' Only cells 0 to 6 are sent, each paired with a 0 flag. The trailing empty string
                ' and 0 are passed unchanged on every row.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next row

            ' The footer is written exactly when some rows carry the later-look suffix. Those rows
            ' exist only when rows above lookIndex are present, which happens when lookIndex is
            ' less than lookCount.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            'Log rank Futility not done in maximum detail
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)

            ' An empty subheading is written first, then the notice text, both through the
            ' overload without a value column.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If

        ' This runs after either branch, so the table and the futility notice both end with the
        ' same centered layout and numeric settings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25,
0.25, 0.25, 0.5, 0.5)

    End Sub
#End Region
End Module
