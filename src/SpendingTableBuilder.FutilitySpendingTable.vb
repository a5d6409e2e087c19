' Writes a spending-rate table for a group-sequential look schedule into a report, one row per
' look. When spending is defined, FillSpendingRows writes a title, subheadings and divider lines
' once, then builds each row in rowValues from looks(currentLook), choosing the columns by
' looks(0).GSDesign, the test direction and rateKind. Looks after currentLook get a "*" marker and
' a footer explaining it. When spending is undefined, only an explanatory heading is written. Both
' paths end with the same fixed layout call on report.
Partial Module SpendingTableBuilder

#Region "Function FillSpendingRows"
''' <summary>
''' Of its ByRef parameters, this method itself assigns only rowCount, rowValues and one element of
''' looks, so the caller sees those changes. The heading block, every row and the footer all go to
''' report through helper calls, in the order they are made here.
''' </summary>
Private Sub FillSpendingRows(ByRef rateKind As Integer, _
                                          ByVal currentLook As Integer, _
                                          ByRef lookCount As Integer, _
                                          ByRef looks() As LookType, _
                                          ByRef rowCount As Integer, _
                                          ByRef spendingUndefined As Integer, _
                                          ByRef functionParameter As Double, _
                                          ByRef spentFormat As String, _
                                          ByRef otherFormat As String, _
                                          ByRef infoFormat As String, _
                                          ByRef nominalFormat As String, _
                                          ByRef percentFormat As String, _
                                          ByRef rowValues() As Object, _
                                          ByRef rulers() As RulerType, _
                                          ByRef report As HeType)

        ' Any nonzero spendingUndefined skips the whole table. In that case rowCount and rowValues
        ' are left exactly as the caller passed them.
        If spendingUndefined = 0 Then
            Dim headerShown As Integer = 0
            ' rowCount is reset here and raised once per row below, so after the loop it equals
            ' the number of rows appended.
            rowCount = 0
            ' Seeds element 0 of the BE cumulative array with zero before any rows are built. The
            ' rows below read only elements 1 through lookCount, and the table columns come from
            ' BFE and BFH, not BE.
            looks(currentLook).BE.LoSpentCum(0) = 0
            ' Looks are numbered from 1. If lookCount is below 1 the loop body never runs, so no
            ' title, subheadings or rows are written, only the footer check and the final layout
            ' call.
            For look As Integer = 1 To lookCount
                ' headerShown becomes 1 on the first pass, and rowCount is 0 only on that pass
                ' too, so the heading block is written exactly once, before the first row.
                If rowCount = 0 Or headerShown = 0 Then
                    headerShown = 1
                    ' rateKind values outside 0 to 3 set no title, although subheadings and rows
                    ' are still written.
                    Select Case rateKind
                        Case Is = 0
                            Call SetReportTitle("L. O. L. Spending Rates", 0, report)
                        Case Is = 1
                            Call SetReportTitle("L. O. H. Spending Rates", 0, report)
                        Case Is = 2
                            Call SetReportTitle("H. O. L. Spending Rates", 0, report)
                        Case Is = 3
                            Call SetReportTitle("H. O. H. Spending Rates", 0, report)
                    End Select
                    ' Only designs numbered above 3 show the spending-function parameter, and it
                    ' is formatted with the same format as the spent columns.
                    If looks(0).GSDesign > 3 Then
                        Call AddFirstSubheading("Specify Futility Bound Spending Function Parameter = ", 0, FormatValue(functionParameter, spentFormat), 0, report, 3)
                    End If
                    ' The subheading reads its name from BFE for rateKind 0 and 1 and from BFH for
                    ' rateKind 2. rateKind 3 writes two lines, first the BFE name and then the BFH
                    ' name.
                    Select Case rateKind
                        Case Is = 0
                            Call AddFirstSubheading("Lo. Obs. Lo. Spending Function : ", 0, looks(0).BFE.Name, 0, report, 3)
                        Case Is = 1
                            Call AddFirstSubheading("Lo. Obs. Hi. Spending Function : ", 0, looks(0).BFE.Name, 0, report, 3)
                        Case Is = 2
                            Call AddFirstSubheading("Hi. Obs. Lo. Spending Function : ", 0, looks(0).BFH.Name, 0, report, 3)
                        Case Is = 3
                            Call AddFirstSubheading("Lo. Obs. Hi. Spending Function : ", 0, looks(0).BFE.Name, 0, report, 3)
                            Call AddFirstSubheading("Hi. Obs. Lo. Spending Function : ", 0, looks(0).BFH.Name, 0, report, 3)
                    End Select

                    ' Only elements 0 through 6 of each array are passed on below; the trailing
                    ' empty strings are never read. q1 and q2 hold the same characters, q3 differs
                    ' from q2 only in element 6, and q4 has spaces in its first six elements.
                    Dim q1() As String = {ChrW(9474), ChrW(32), ChrW(9474), ChrW(32), ChrW(9474), ChrW(32), ChrW(9474), "", "", "", "", "", ""}
                    Dim q2() As String = {ChrW(9474), ChrW(32), ChrW(9474), ChrW(32), ChrW(9474), ChrW(32), ChrW(9474), "", "", "", "", "", ""}
                    Dim q3() As String = {ChrW(9474), ChrW(32), ChrW(9474), ChrW(32), ChrW(9474), ChrW(32), ChrW(9492), "", "", "", "", "", ""}
                    Dim q4() As String = {ChrW(32), ChrW(32), ChrW(32), ChrW(32), ChrW(32), ChrW(32), ChrW(9532), "", "", "", "", "", ""}

                    ' The q1 line appears only for designs 2, 3, 5, 6, 8 and 9, so the divider
                    ' block is four lines for those designs and three lines for any other design.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            Call InvokeLateCall(q1(0), 0, q1(1), 0, q1(2), 0, q1(3), 0, q1(4), 0, q1(5), 0, q1(6), 0, report)
                    End Select

                    ' These three lines are written on every heading pass whatever the design,
                    ' right before the first data row.
                    Call InvokeLateCall(q2(0), 0, q2(1), 0, q2(2), 0, q2(3), 0, q2(4), 0, q2(5), 0, q2(6), 0, report)
                    Call InvokeLateCall(q3(0), 0, q3(1), 0, q3(2), 0, q3(3), 0, q3(4), 0, q3(5), 0, q3(6), 0, report)
                    Call InvokeLateCall(q4(0), 0, q4(1), 0, q4(2), 0, q4(3), 0, q4(4), 0, q4(5), 0, q4(6), 0, report)

                End If

                ' ReDim without Preserve resets all eleven elements to Nothing on each look.
                ' Values from the previous row cannot leak, and any column that a branch below
                ' does not set stays empty.
                ReDim rowValues(10)
                rowValues(0) = look.ToString
                ' Example: with currentLook = 2 and lookCount = 4 the first column reads "1", "2",
                ' "3*", "4*".
                If look > currentLook Then rowValues(0) &= "*"

                ' The design number picks the column set. Designs 1, 2 and 3 fill nothing past the
                ' look number, so their rows hold only element 0.
                Select Case looks(0).GSDesign
                    Case 1, 2
                        'Nothing
                    Case 3
                        ' Both direction branches are empty, so design 3 rows show only the look
                        ' number.
                        Select Case looks(currentLook).BE.TestDirection
                            Case Is = 1

                            Case Is = 0

                        End Select
                    Case 4, 7
                        ' Designs 4 and 7 fill columns only when rateKind is 0. Direction 1 reads
                        ' the Lo arrays of BFE and direction 0 the Hi arrays, and any other
                        ' direction value leaves the row with just the look number.
                        Select Case looks(currentLook).BE.TestDirection
                            Case Is = 1
                                Select Case rateKind
                                    Case Is = 0
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case Is = 0
                                Select Case rateKind
                                    Case Is = 0
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), percentFormat)
                                End Select

                        End Select
                    Case 5, 8

                        ' Designs 5 and 8 ignore both the test direction and rateKind and always
                        ' read the BFE total arrays.
                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        ' When BFE.FuncID is 7 the incremental and cumulative totals are shown
                        ' halved, for example 0.05 becomes 0.025. The nominal and percent columns
                        ' are never halved.
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowValues(2) = FormatValue(looks(currentLook).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowValues(3) = FormatValue(looks(currentLook).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                        rowValues(5) = FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                    Case 6, 9
                        ' For designs 6 and 9, rateKind 1 reads BFE and rateKind 2 reads BFH, and
                        ' direction 1 takes Lo for BFE and Hi for BFH. rateKind 0 fills nothing
                        ' here.
                        Select Case looks(currentLook).BE.TestDirection
                            Case Is = 1
                                Select Case rateKind
                                    Case Is = 1
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' This scaling runs the opposite way from designs 5 and 8.
                                        ' With FuncID 7 the stored value is shown as is, and
                                        ' otherwise it is doubled, for example 0.0125 is shown as
                                        ' 0.025.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0# * looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0# * looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), percentFormat)
                                    Case Is = 2
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0# * looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0# * looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(currentLook).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(currentLook).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFH.HiSpentPctCum(look), percentFormat)
                                    ' rateKind 3 shows the BFE totals unscaled. The nominal column
                                    ' is "-" for look 1 and empty for every later look, since both
                                    ' remaining cases assign an empty string.
                                    Case Is = 3
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case Is = 1
                                                rowValues(4) = "-"
                                            Case Is = 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with Lo and Hi swapped: BFE uses its
                            ' Hi arrays and BFH its Lo arrays. The FuncID 7 rule and the rateKind
                            ' 3 handling are the same as above.
                            Case Is = 0
                                Select Case rateKind
                                    Case Is = 1
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0# * looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0# * looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), percentFormat)
                                    Case Is = 2
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0# * looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0# * looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(currentLook).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(currentLook).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFH.LoSpentPctCum(look), percentFormat)
                                    Case Is = 3
                                        rowValues(1) = FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case Is = 1
                                                rowValues(4) = "-"
                                            Case Is = 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' Counted after the branches, so every look adds one row even when only the look
                ' number was filled.
                rowCount += 1
                ' Only elements 0 through 6 are passed, each paired with a 0 argument; elements 7
                ' through 10 of the resized array are never sent.
                Call AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next

            ' The footer appears only when some rows were given a "*", that is when currentLook is
            ' below lookCount. With currentLook equal to lookCount no row is marked and no footer
            ' is written.
            If currentLook < lookCount Then Call WriteFirstFooter("* Hypothetical value produced during interim monitoring", 0, report, 0)

        Else
            ' This branch writes a title and two subheadings, the first of them empty, and no
            ' rows.
            Call SetReportTitle("Spending Rates are undefined", 0, report)
            Call AddFirstSubheading("", 0, report, 3)
            Call AddFirstSubheading("Spending Functions are of Type NEVER", 0, report, 3)
        End If
        ' Runs on both branches, so the undefined-spending message gets the same fixed layout and
        ' spacing arguments as the full table.
        Call ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
#End Region

End Module
