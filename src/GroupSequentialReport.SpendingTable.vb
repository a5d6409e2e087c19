Partial Module GroupSequentialReport


    ''' <summary>
    ''' Writes the spending table for one design row, or a note instead when status is not zero. boundaryKind
    ''' picks the report variant (0 to 3), which sets the title and the bound names shown. Together
    ''' with the design type and test direction, boundaryKind also decides which spending series fill the
    ''' columns. rowCount returns the number of rows written.
    ''' </summary>
    Private Sub FillSpendingTable(ByRef boundaryKind As Integer, ByVal currentLook As Integer, ByRef lookCount As Integer, ByRef L As DesignModel.LookType(), ByRef rowCount As Integer, ByRef status As Integer, ByRef headingValue As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        If status = 0 Then

            Dim HeaderWritten As Integer
            HeaderWritten = 0
            rowCount = 0
            ' Index 0 of the cumulative Lo series is set to zero in the caller's design data. The
            ' rows read indices 1 to lookCount, so every series of L(currentLook) used below must
            ' reach at least that index.
            L(currentLook).BE.LoSpentCum(0) = 0
            For look As Integer = 1 To lookCount
                ' Both counters start at zero and rowCount rises after every row, so the
                ' headings are written only before look 1. If lookCount is below 1, the loop does
                ' not run and neither headings nor rows appear.
                If HeaderWritten = 0 Or rowCount = 0 Then
                    HeaderWritten += 1
                    Select Case boundaryKind
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(headingValue, spentFormat), 0, report, 3)
                    Select Case boundaryKind
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, (L(0).BE.Name), 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, (L(0).BE.Name), 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, (L(0).BH.Name), 0, report, 3)
                        ' boundaryKind 3 lists both bound names, BE first, then BH.
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, (L(0).BE.Name), 0, report, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, (L(0).BH.Name), 0, report, 3)
                    End Select
                    Dim Head1() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim Head2() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim Head3() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim Head4() As String = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' Titles, bound names and the design type come from L(0), while every number
                    ' in the rows comes from L(currentLook).
                    Select Case L(0).GSDesign
                        ' The top heading row is written only for designs 2, 3, 5, 6, 8 and 9;
                        ' other designs start at Head2. Only the first seven entries of each
                        ' heading array are passed, matching the seven row columns.
                        Case 2, 3, 5, 6, 8, 9 : ArgumentBridge.InvokeLateCall(Head1(0), 0, Head1(1), 0, Head1(2), 0, Head1(3), 0, Head1(4), 0, Head1(5), 0, Head1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(Head2(0), 0, Head2(1), 0, Head2(2), 0, Head2(3), 0, Head2(4), 0, Head2(5), 0, Head2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Head3(0), 0, Head3(1), 0, Head3(2), 0, Head3(3), 0, Head3(4), 0, Head3(5), 0, Head3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Head4(0), 0, Head4(1), 0, Head4(2), 0, Head4(3), 0, Head4(4), 0, Head4(5), 0, Head4(6), 0, report)
                End If
                ' rowValues is rebuilt as eleven empty slots for every look, so no value from the
                ' previous row carries over. Only slots 0 to 6 are written out. Because rowValues is
                ' passed by reference, the caller is left holding the last row's array.
                ReDim rowValues(10)
                rowValues(0) = look.ToString
                ' Looks after currentLook get a marker appended to their number. With lookCount 5
                ' and currentLook 3, looks 4 and 5 are marked.
                If look > currentLook Then rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                ' Any combination of design, direction and boundaryKind that has no matching case below
                ' leaves rowValues(1) to rowValues(6) as Nothing, so that row shows only the look label. Designs
                ' 4 and 7 fill the row only when boundaryKind is 0. Designs 3, 6 and 9 fill it only for boundaryKind 1
                ' to 3.
                Select Case L(0).GSDesign
                    Case 1 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctCum(look), percentFormat)
                    Case 2 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    Case 3
                        ' For the BE bound, direction 1 reads the Hi spending series and direction
                        ' 0 reads the Lo series. For the BH bound (boundaryKind 2) the pairing is reversed:
                        ' direction 1 reads Lo and direction 0 reads Hi. Keep the two branches
                        ' mirrored when adding a column.
                        Select Case L(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    ' With boundaryKind 3 the nominal column holds a fixed label, not a
                                    ' number: a resource text at look 1, "x1" at look 2 and "x2"
                                    ' from look 3 on. The spent columns come from the BE Tot
                                    ' series.
                                    Case 3 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentCum(look), spentFormat) : Select Case look : Case 1 : rowValues(4) = StringTable.GetResourceString(834185) : Case 2 : rowValues(4) = "x1" : Case Else : rowValues(4) = "x2" : End Select : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentCum(look), spentFormat) : Select Case look : Case 1 : rowValues(4) = StringTable.GetResourceString(834185) : Case 2 : rowValues(4) = "x1" : Case Else : rowValues(4) = "x2" : End Select : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select

                    Case 4, 7
                        Select Case L(currentLook).BE.TestDirection
                            Case 1 : Select Case boundaryKind : Case 0 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentPctCum(look), percentFormat) : End Select
                            Case 0 : Select Case boundaryKind : Case 0 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctCum(look), percentFormat) : End Select
                        End Select

                    Case 5, 8 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    Case 6, 9
                        Select Case L(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentCum(look), spentFormat) : Select Case look : Case 1 : rowValues(4) = StringTable.GetResourceString(834185) : Case 2 : rowValues(4) = "x1" : Case Else : rowValues(4) = "x2" : End Select : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentCum(look), spentFormat) : rowValues(4) = ValueFormatter.FormatValue(L(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3 : rowValues(1) = ValueFormatter.FormatValue(L(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentCum(look), spentFormat) : Select Case look : Case 1 : rowValues(4) = StringTable.GetResourceString(834185) : Case 2 : rowValues(4) = "x1" : Case Else : rowValues(4) = "x2" : End Select : rowValues(5) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = ValueFormatter.FormatValue(L(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' This count is raised before the row is appended, and it is also what keeps the
                ' headings from repeating on later looks.
                rowCount += 1
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' When lookCount is at least 1, this footer is written exactly when at least one row
            ' carried the marker above, and it appears once, after the last row.
            If currentLook < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' Any nonzero status gives a title, a blank subheading and the note text in place of
            ' the table, and no rows are written.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Layout settings are applied in both branches, after the table or the note has been
        ' built.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub



End Module
