' Writes a look-by-look spending table for a group sequential design into the report document
' heDoc, or a short notice instead when status is nonzero. On the table path it writes a title and
' subheadings chosen by reportKind, then three or four column-header rows, then one seven-column
' row for each look from 1 to lookCount. Design settings such as GSDesign and the function names
' come from looks(0), while every displayed value comes from the arrays of looks(lookIndex). Which
' arrays fill a row depends on the GSDesign code, the test direction and reportKind. All output
' goes through ArgumentBridge calls on heDoc, and report settings are applied last on both paths.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Math
Imports Extreme.Mathematics
Imports Extreme.Mathematics.Calculus
Imports Extreme.Mathematics.Optimization

Partial Module GroupSequentialReport2
    ''' <summary>
    ''' Every per-look array is read with indexes 1 through lookCount, so each array's upper bound
    ''' must be at least lookCount. When status is 0, the caller gets rowCount set to the number of
    ''' rows written and rowValues replaced by the last row's values. That path also zeroes
    ''' looks(lookIndex).BE.LoSpentCum(0). When status is nonzero, none of these ByRef values is
    ''' assigned.
    ''' </summary>
    Private Sub WriteSpendingTable( _
         ByRef reportKind As Integer, _
         ByVal lookIndex As Integer, _
         ByRef lookCount As Integer, _
         ByRef looks() As DesignModel.LookType, _
         ByRef rowCount As Integer, _
         ByRef status As Integer, _
         ByRef curCVL As Double, _
         ByRef spentFormat As String, _
         ByRef altFormat As String, _
         ByRef ByLkAIF As String, _
         ByRef ByLkNML_ As String, _
         ByRef pctFormat As String, _
         ByRef rowValues() As Object, _
         ByRef rot() As PanelObjects.RulerType, _
         ByRef heDoc As PanelObjects.HeType)
        ' A status of 0 selects the table path. Any other value writes only the notice in the Else
        ' branch.
        If status = 0 Then
            Dim headerDone As Integer = 0
            ' The header test below depends on this reset, and the running total counted at the
            ' end of each pass starts from it.
            rowCount = 0
            ' Only the look-0 slot of BE's cumulative lower spend array is set here. The rows
            ' start at look 1, so this slot is never displayed by this method.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' When lookCount is 0 the loop body never runs, so no title, headers or rows are
            ' written, although the footer test and the report settings still run.
            For lookNo = 1 To lookCount
                ' On the first pass rowCount is 0, so the block runs. After that pass rowCount is
                ' at least 1 and headerDone is 1, so the title and header rows are written exactly
                ' once per call.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' A reportKind outside 0 to 3 matches no case, so no title is set. The later
                    ' subheading and column choices also find no matching case.
                    Select Case reportKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, heDoc)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, heDoc)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, heDoc)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, heDoc)
                    End Select
                    ' The curCVL subheading is added only for design codes above 3, and it uses
                    ' spentFormat like the spend columns.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(curCVL, spentFormat), 0, heDoc, 3)
                    End If
                    ' Kinds 0 and 1 name the function held in BFE, kind 2 names the one in BFH,
                    ' and kind 3 adds both subheadings.
                    Select Case reportKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, heDoc, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, heDoc, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, heDoc, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, heDoc, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, heDoc, 3)
                    End Select
                    ' Each header row holds thirteen entries, but only the first seven are passed
                    ' on, matching the seven data columns. A column's caption is read downward
                    ' through the stacked rows.
                    Dim headerRow1 As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerRow2 As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerRow3 As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerRow4 As String() = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The first header row is written only for these design codes. Every other
                    ' code starts at the second row and so gets three header rows.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, heDoc)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, heDoc)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, heDoc)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, heDoc)
                End If
                ' ReDim without Preserve creates a fresh eleven-slot array on each look. Any
                ' column a branch leaves unset therefore stays Nothing instead of repeating the
                ' previous look's value.
                ReDim rowValues(10)
                ' column 0
                rowValues(0) = lookNo.ToString
                ' Looks after lookIndex get a suffix in column 0. This is the same condition that
                ' adds the footer after the loop.
                If lookNo > lookIndex Then
                    ' column 0
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' Design codes 1, 2 and 3 assign no value columns, so their rows show only the
                ' look number.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3 ' minimax
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1 ' lower
                            Case 0 ' upper
                        End Select
                    ' For these codes only reportKind 0 fills the row. The lower direction reads
                    ' BFE's Lo arrays and the upper direction reads its Hi arrays. reportKind 1
                    ' and direction 3 leave columns 1 to 6 blank.
                    Case 4, 7 ' st1 or st4
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1 ' lower
                                Select Case reportKind
                                    Case 0
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' column 2
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNo), spentFormat)
                                        ' column 3
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNo), spentFormat)
                                        ' column 4
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNo), ByLkNML_)
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNo), pctFormat)
                                    Case 1
                                End Select
                            Case 0 ' upper
                                Select Case reportKind
                                    Case 0
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' column 2
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNo), spentFormat)
                                        ' column 3
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNo), spentFormat)
                                        ' column 4
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNo), ByLkNML_)
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNo), pctFormat)
                                    Case 1
                                End Select
                            Case 3 ' both
                        End Select
                    ' Symmetric codes fill the row for every reportKind and test direction, using
                    ' BFE's total arrays.
                    Case 5, 8 'Two-sided symmetric
                        ' column 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                        ' When FuncID is 7, the incremental and cumulative totals are halved for
                        ' display. For example, a cumulative total of 0.05 is shown as 0.025. The
                        ' percentage columns always use the totals unchanged.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            ' column 2, 3
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNo) / 2, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNo) / 2, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNo), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNo), spentFormat)
                        End If
                        ' column 4
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNo), ByLkNML_)
                        ' column 5
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNo), pctFormat)
                        ' column 6
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNo), pctFormat)
                    ' For asymmetric codes, reportKind 1 reads BFE, reportKind 2 reads BFH, and
                    ' reportKind 3 reads BFE's totals. Any other reportKind leaves the value
                    ' columns blank.
                    Case 6, 9 ' Asymmetric spending function
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1 ' lower
                                Select Case reportKind
                                    Case 1
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' This is the reverse of the symmetric rule: FuncID 7
                                        ' shows the stored value, and any other FuncID doubles it.
                                        ' For example, an incremental lower spend of 0.0125 is
                                        ' shown as 0.025. The percentage columns are never
                                        ' doubled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            ' column 2,3
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNo), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(lookNo), spentFormat)
                                        End If
                                        ' column 4
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNo), ByLkNML_)
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNo), pctFormat)
                                    ' With the lower test direction, this branch reads BFH's Hi
                                    ' arrays. The upper-direction branch reads BFH's Lo arrays, so
                                    ' BFH's side is the opposite of BFE's.
                                    Case 2
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' The same doubling rule as the BFE branch applies, but it
                                        ' is keyed on BFH's own FuncID.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            ' column 2, 3
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(lookNo), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(lookNo), spentFormat)
                                        End If
                                        ' column 4
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNo), ByLkNML_)
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(lookNo), pctFormat)
                                    ' The BFE totals are shown with no FuncID halving or doubling.
                                    Case 3
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' column 2,3
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNo), spentFormat)
                                        ' Column 4 holds a fixed resource text on look 1 and is
                                        ' blank on every later look. Case 2 and Case Else give the
                                        ' same result.
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNo), pctFormat)
                                    Case Else
                                End Select
                            Case 0 ' upper
                                ' This mirrors the lower-direction branch with the sides swapped,
                                ' so reportKind 1 reads BFE's Hi arrays. Since there is no Case
                                ' Else here, other reportKinds still leave the columns blank.
                                Select Case reportKind
                                    Case 1
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            ' column 2, 3
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNo), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(lookNo), spentFormat)
                                        End If
                                        ' column 4
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNo), ByLkNML_)
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' In the upper direction, BFH's Lo arrays are read, again
                                        ' with a doubling for any FuncID other than 7.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            ' column 2, 3
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(lookNo), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(lookNo), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(lookNo), spentFormat)
                                        End If
                                        ' column 4
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNo), ByLkNML_)
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(lookNo), pctFormat)
                                    ' This produces the same cells as reportKind 3 in the lower
                                    ' direction, so the total view does not depend on the test
                                    ' direction.
                                    Case 3
                                        ' column 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), ByLkAIF)
                                        ' column 2
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNo), spentFormat)
                                        ' column 3
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNo), spentFormat)
                                        ' column 4
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        ' column 5
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNo), pctFormat)
                                        ' column 6
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                End Select
                ' Counted before appending, so after the loop rowCount equals lookCount.
                rowCount += 1
                ' Only slots 0 to 6 are passed, so any column left unset by the branches arrives
                ' as Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, heDoc, "", 0)
            Next
            ' The footer is added only when some looks come after lookIndex, which means at least
            ' one row carries the column-0 suffix. When lookIndex is at or beyond lookCount, no
            ' footer is written.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, heDoc, 0)
            End If
        Else
            ' On a nonzero status, no table is built. The notice is a title, an empty subheading,
            ' then a message subheading.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, heDoc)
            ArgumentBridge.AddFirstSubheading("", 0, heDoc, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, heDoc, 3)
        End If
        ' This runs after either path, so the same layout, format and margin settings apply
        ' whether a table or a notice was written.
        ArgumentBridge.ApplyReportSettings(heDoc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
