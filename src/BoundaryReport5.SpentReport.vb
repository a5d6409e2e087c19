' Writes one table of error spending across analyses into the report passed in. When futureMode is
' 0, it sets a title and subheadings chosen by boundType and writes the header rows once. It then
' fills rowValues for each analysis from 1 to analysisCount, reading the bound data of
' looks(analysisIndex) picked by GSDesign, TestDirection and boundType, and appends each row. Any
' other futureMode writes only a title and two subheadings. Both paths end by applying one fixed
' set of layout settings, and the caller sees rowCount and the last row's rowValues through ByRef.
Imports System.Math
Imports TxTextControl

Partial Module BoundaryReport5


    ''' <summary>
    ''' Rows read looks(analysisIndex) arrays at indexes 1 to analysisCount, so each array that the
    ''' chosen branch uses must hold that many elements or the loop throws. looks(0) must exist for
    ''' the headings and design checks. Apart from rowCount, rowValues and one element of
    ''' BE.LoSpentCum, the ByRef arguments are only read.
    ''' </summary>
    Private Sub WriteSpentReport(ByRef boundType As Integer, ByVal analysisIndex As Integer, ByRef analysisCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef futureMode As Integer, ByRef ruleValue As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' headerWritten is a 0/1 flag that stops the header block from repeating, and analysisNo
        ' is both the loop counter and the array index for each row.
        Dim headerWritten, analysisNo As Integer
        ' Each header array is given 13 entries, but only the first seven are passed on, one per
        ' table column 0 to 6.
        Dim titleRow(), topRow(), middleRow(), columnRow() As String

        If futureMode = 0 Then
            ' Both are reset here so that the header test at the top of the loop is true on the
            ' first pass, whatever rowCount held on entry.
            headerWritten = 0 : rowCount = 0
            ' This writes into the caller's data for the current analysis. Element 0 is not among
            ' the indexes the rows below read, since they start at 1.
            looks(analysisIndex).BE.LoSpentCum(0) = 0
            ' If analysisCount is below 1 the loop body never runs, so no header or rows are
            ' written, though the footer test after the loop still runs.
            For analysisNo = 1 To analysisCount
                ' Or evaluates both sides. After the first row, headerWritten is 1 and rowCount is
                ' at least 1, so with analysisCount 3 the header block runs only before row 1.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' A boundType outside 0 to 3 matches no case, so the report gets no title here
                    ' and no bound subheading below.
                    Select Case boundType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' ruleValue is shown only for designs above 3, and it uses the same
                    ' spentFormat as the spending columns.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(ruleValue, spentFormat), 0, report, 3)
                    End If
                    ' boundType 0 and 1 name the BFE bound, 2 names the BFH bound, and 3 writes
                    ' both lines, reusing the resource string from case 1 for the BFE line.
                    Select Case boundType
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

                    ' The four header rows stack into multi-line column headings. Column 0 of each
                    ' row is the analysis-number column, and columns 1 to 6 line up with
                    ' rowValues(1) to rowValues(6).
                    titleRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    topRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    middleRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    columnRow = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}

                    ' Only these designs get the extra titleRow, so designs 1, 4 and 7 show three
                    ' header lines instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(titleRow(0), 0, titleRow(1), 0, titleRow(2), 0, titleRow(3), 0, titleRow(4), 0, titleRow(5), 0, titleRow(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(topRow(0), 0, topRow(1), 0, topRow(2), 0, topRow(3), 0, topRow(4), 0, topRow(5), 0, topRow(6), 0, report)
                    ArgumentBridge.InvokeLateCall(middleRow(0), 0, middleRow(1), 0, middleRow(2), 0, middleRow(3), 0, middleRow(4), 0, middleRow(5), 0, middleRow(6), 0, report)
                    ArgumentBridge.InvokeLateCall(columnRow(0), 0, columnRow(1), 0, columnRow(2), 0, columnRow(3), 0, columnRow(4), 0, columnRow(5), 0, columnRow(6), 0, report)

                End If

                ' ReDim gives a fresh 11-element array for every analysis, so values from the
                ' previous row cannot leak forward. Any column a branch leaves unset stays
                ' Nothing, and only elements 0 to 6 are passed on.
                ReDim rowValues(10)
                rowValues(0) = Convert.ToString(analysisNo)

                ' Analyses after the current one get a suffix. With analysisIndex 2 and
                ' analysisCount 4, rows 3 and 4 are marked, and the footer after the loop is then
                ' written.
                If analysisNo > analysisIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)

                ' Designs 1, 2 and 3, and any value outside 1 to 9, fill no columns, so their rows
                ' carry only the analysis number.
                Select Case looks(0).GSDesign
                    Case 1
                        ' no information values
                    Case 2
                        ' no information values

                    Case 3
                        Select Case looks(analysisIndex).BE.TestDirection
                            Case 1
                                ' no information values
                            Case 0
                                ' no information values
                        End Select

                    Case 4, 7

                        ' For designs 4 and 7 only boundType 0 fills columns. TestDirection 1
                        ' reads the BFE Lo arrays and 0 reads the BFE Hi arrays; any other
                        ' combination leaves only the analysis number.
                        Select Case looks(analysisIndex).BE.TestDirection
                            Case 1

                                Select Case boundType
                                    Case 0

                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentInc(analysisNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentCum(analysisNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.NominalLevel(analysisNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentPctCum(analysisNo), percentFormat)
                                End Select


                            Case 0

                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentInc(analysisNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentCum(analysisNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.NominalLevel(analysisNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentPctCum(analysisNo), percentFormat)
                                End Select

                        End Select

                    ' Designs 5 and 8 ignore boundType and TestDirection and always read the BFE
                    ' total arrays. When FuncID is 7 the incremental and cumulative values are
                    ' halved, so 0.02 is shown as 0.01, but the percentage columns are not scaled.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                        If looks(analysisIndex).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentInc(analysisNo) / 2, spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentCum(analysisNo) / 2, spentFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentInc(analysisNo), spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentCum(analysisNo), spentFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.NominalLevel(analysisNo), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentPctInc(analysisNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentPctCum(analysisNo), percentFormat)

                    ' Designs 6 and 9 choose the source by boundType: 1 reads BFE, 2 reads BFH,
                    ' and 3 reads the BFE totals. TestDirection then swaps sides: direction 1 uses
                    ' BFE Lo and BFH Hi, while direction 0 uses BFE Hi and BFH Lo. boundType 0
                    ' fills nothing here.
                    Case 6, 9

                        Select Case looks(analysisIndex).BE.TestDirection
                            Case 1

                                Select Case boundType
                                    Case 1

                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        ' This scaling is the reverse of designs 5 and 8: FuncID 7
                                        ' shows the stored value, and any other FuncID doubles it,
                                        ' so 0.01 is shown as 0.02. Columns 4 to 6 are shown
                                        ' unscaled.
                                        If looks(analysisIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentCum(analysisNo), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFE.LoSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFE.LoSpentCum(analysisNo), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.NominalLevel(analysisNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.LoSpentPctCum(analysisNo), percentFormat)


                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        ' The FuncID checked here is BFH's own, not BFE's, because
                                        ' every value in this branch comes from BFH.
                                        If looks(analysisIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.HiSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.HiSpentCum(analysisNo), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFH.HiSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFH.HiSpentCum(analysisNo), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.NominalLevel(analysisNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.HiSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.HiSpentPctCum(analysisNo), percentFormat)

                                    ' For boundType 3 the totals are shown without any FuncID
                                    ' scaling. Column 4 holds a fixed text on analysis 1 only and
                                    ' is blank on all later rows, instead of a nominal level.
                                    Case 3

                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentInc(analysisNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentCum(analysisNo), spentFormat)
                                        Select Case (analysisNo)
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ("")
                                            Case Else
                                                rowValues(4) = ("")
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentPctCum(analysisNo), percentFormat)
                                End Select

                            Case 0

                                Select Case boundType
                                    Case 1
                                        ' This mirrors the direction-1 boundType 1 branch, but
                                        ' reads the BFE Hi arrays because the test direction is
                                        ' flipped.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        If looks(analysisIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentCum(analysisNo), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFE.HiSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFE.HiSpentCum(analysisNo), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.NominalLevel(analysisNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.HiSpentPctCum(analysisNo), percentFormat)
                                    Case 2
                                        ' This mirrors the direction-1 boundType 2 branch, but
                                        ' reads the BFH Lo arrays and applies the same FuncID rule
                                        ' to BFH.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        If looks(analysisIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.LoSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.LoSpentCum(analysisNo), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFH.LoSpentInc(analysisNo), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(analysisIndex).BFH.LoSpentCum(analysisNo), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.NominalLevel(analysisNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.LoSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFH.LoSpentPctCum(analysisNo), percentFormat)
                                    Case 3
                                        ' This is the same totals layout as the direction-1 case
                                        ' 3, so the two branches must be kept in step.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(analysisIndex).InfoPropsAct(analysisNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentInc(analysisNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentCum(analysisNo), spentFormat)
                                        Select Case (analysisNo)
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ("")
                                            Case Else
                                                rowValues(4) = ("")
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentPctInc(analysisNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(analysisIndex).BFE.TotSpentPctCum(analysisNo), percentFormat)
                                End Select

                        End Select

                End Select

                ' rowCount counts every row appended, whether or not its columns were filled. It
                ' also feeds the header test, so it ends equal to analysisCount.
                rowCount = rowCount + 1
                ' Only columns 0 to 6 are sent to the report. A column left Nothing by its branch
                ' goes out as Nothing, not as a formatted zero.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)


            Next
            ' The footer appears only when analyses beyond analysisIndex exist, which is exactly
            ' when some rows carried the suffix added above.
            If analysisIndex < analysisCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)

        Else
            ' On this path no table is built, and rowCount, rowValues and looks are left as the
            ' caller passed them.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ' This call passes fewer arguments than the subheading calls in the table path.
            ArgumentBridge.AddFirstSubheading(("N/A"), 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' This runs after either path so the settings apply to whatever content was written. The
        ' numeric arguments are passed through unchanged and are not derived from any input.
        ArgumentBridge.ApplyReportSettings(report, _
        MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub


End Module
