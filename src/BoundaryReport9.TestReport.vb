' Fills a report object with one section of per-look figures, or with a short message section when
' an error code is set. The figures come from the lower, upper or total arrays of the BFE or BFH
' member of a look record. A single routine writes the title and heading rows once, then appends
' one seven-column row per look. The design number, the test direction and the boundSide argument
' together choose which arrays feed the columns. All text comes from StringTable lookups, and all
' output goes through ArgumentBridge calls on the same report, with ApplyReportSettings closing
' both paths.
Imports RENLEVO1
Imports System.Math
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic
Imports SS = FarPoint.Win.Spread
Imports SSModel = FarPoint.Win.Spread.Model
Imports GrapeCity.Spreadsheet

Partial Module BoundaryReport9

    ''' <summary>
    ''' Writes one report section. When errorCode is 0 it builds one row per look from 1 to lookCount; otherwise
    ''' it writes only a title and a single message line. Headings and the column set follow
    ''' looks(0).GSDesign, while the row values come from looks(lookIndex), so looks(0) and looks(lookIndex) must describe the
    ''' same design.
    ''' </summary>
    Private Sub BuildTestReport(ByRef boundSide As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As RulerType, ByRef report As HeType)
        ' Any nonzero errorCode skips the loop entirely and takes the message path below. The
        ' layout settings at the end of the routine are still applied in that case.
        If errorCode = 0 Then
            Dim headerDone As Integer = 0
            ' rowCount is ByRef, so the caller reads back how many rows were appended. If
            ' lookCount is 0 or negative the loop body never runs, so no title, headings or rows
            ' are written, and rowCount stays 0.
            rowCount = 0
            ' Only index 0 of the BE cumulative array is written here. The record is passed ByRef,
            ' so the cleared value remains in the caller's array after return.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            For look As Integer = 1 To lookCount
                ' Both rowCount and headerDone are zero only on the first pass, because headerDone is set to 1 here and
                ' rowCount grows every row. The title and headings are therefore written once, above
                ' the first row.
                If rowCount = 0 Or headerDone = 0
                    headerDone = 1
                    ' The title depends only on boundSide. A value outside 0 to 3 matches no case,
                    ' so the section gets no title line.
                    Select Case boundSide
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' Only designs above 3 show the alpha line.
                    If looks(0).GSDesign > 3 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, FormatValue(alpha, spentFormat), 0, report, 3)
                    Select Case boundSide
                        ' boundSide 3 names both the BFE and the BFH boundary, so it writes two
                        ' subheadings.
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' Each heading array holds 13 strings, but only elements 0 to 6 are passed on.
                    ' Those seven match the seven data columns, and the trailing empty strings are
                    ' never read.
                    Dim Com() As String
                    Com = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim Com1() As String
                    Com1 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim Com2() As String
                    Com2 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim Com3() As String
                    Com3 = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The Com heading row is written only for designs 2, 3, 5, 6, 8 and 9. Designs
                    ' 1, 4 and 7, and any other value, start their headings with Com1 and so get
                    ' one heading row fewer.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(Com(0), 0, Com(1), 0, Com(2), 0, Com(3), 0, Com(4), 0, Com(5), 0, Com(6), 0, report)
                    End Select
                    ' The Com1, Com2 and Com3 rows are written for every design, in that order,
                    ' directly under the subheadings.
                    ArgumentBridge.InvokeLateCall(Com1(0), 0, Com1(1), 0, Com1(2), 0, Com1(3), 0, Com1(4), 0, Com1(5), 0, Com1(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Com2(0), 0, Com2(1), 0, Com2(2), 0, Com2(3), 0, Com2(4), 0, Com2(5), 0, Com2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Com3(0), 0, Com3(1), 0, Com3(2), 0, Com3(3), 0, Com3(4), 0, Com3(5), 0, Com3(6), 0, report)
                End If
                ' The buffer is re-created for each row, so any column that a branch below does
                ' not fill is left empty rather than keeping the previous row's value. Designs 1
                ' to 3, and direction or boundSide values with no matching case, produce rows with
                ' only the look number.
                ReDim rowValues(10)
                ' Column 0 holds the look number as text. For example, the third pass writes "3"
                ' before any suffix is added.
                rowValues(0) = look.ToString
                ' Looks past lookIndex are marked with a suffix. The footer after the loop is written
                ' under the same condition.
                If look > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' The branch is chosen by looks(0), while every value read below comes from
                ' looks(lookIndex).
                Select Case looks(0).GSDesign
                    ' Designs 1, 2 and 3 fill no value columns, so their rows carry only the look
                    ' number.
                    Case 1
                    Case 2
                    Case 3
                        ' The spending arrays are indexed by look number from 1 to lookCount, so each
                        ' must have at least lookCount + 1 elements.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' Designs 4 and 7 fill columns only when boundSide is 0, and they read only
                    ' BFE arrays. Direction 1 uses the Lo arrays and direction 0 uses the Hi
                    ' arrays.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 0
                                        ' Columns 1 to 6 take, in order: InfoPropsAct, the
                                        ' incremental and cumulative spent values, NominalLevel,
                                        ' then the incremental and cumulative percentages. Each
                                        ' group has its own format string.
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat) : rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat) : rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundSide
                                    Case 0
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat) : rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat) : rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore both direction and boundSide and always read the BFE
                    ' total arrays, so every row in these designs is filled.
                    Case 5, 8
                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        ' When BFE.FuncID is 7, the two spending columns are halved before
                        ' formatting. For example, a TotSpentInc of 0.05 is shown formatted from
                        ' 0.025. The percentage columns are never halved.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look) / 2, spentFormat) : rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat) : rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 depend on both direction and boundSide. A boundSide of 0, or
                    ' any value above 3, reaches Case Else and leaves only the look number in the
                    ' row.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1 'Low
                                Select Case boundSide
                                    ' boundSide 1 reads BFE arrays and boundSide 2 reads BFH
                                    ' arrays. The direction picks the Lo or Hi side of each.
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' The scaling here runs opposite to designs 5 and 8. When
                                        ' FuncID is 7 the value is shown as stored; otherwise it
                                        ' is doubled. For example, a LoSpentInc of 0.01 is shown
                                        ' formatted from 0.02. The percentage columns stay
                                        ' unscaled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' The scaling test reads BFH's own FuncID, not BFE's, so
                                        ' the two members can scale differently in the same
                                        ' report.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.HiSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFH.HiSpentPctCum(look), percentFormat)
                                    ' boundSide 3 reports total spending from BFE only. The
                                    ' nominal-level column is text on the first look and blank
                                    ' after it.
                                    Case 3
                                        ' The Case 3 branches under Low and High read the same BFE
                                        ' total arrays, so this column set does not change with
                                        ' direction.
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat) : rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                                        ' The Case 2 and Case Else branches both write an empty
                                        ' string. Only look 1 gets text in the nominal-level
                                        ' column.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                    Case Else
                                End Select
                            ' The High branch mirrors Low with the sides swapped. boundSide 1
                            ' reads the BFE Hi arrays, and boundSide 2 reads the BFH Lo arrays.
                            Case 0 'High
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                    ' The BFH values here come from its Lo arrays even though the
                                    ' direction is High. This matches the swap described for this
                                    ' branch.
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.LoSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFH.LoSpentPctCum(look), percentFormat)
                                    ' This branch is identical to the Low boundSide 3 branch,
                                    ' including the text on look 1 and the blanks after it.
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat) : rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat) : rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                    ' boundSide 0 or any value above 3 falls through here. The row
                                    ' then keeps only its look number.
                                    Case Else
                                End Select
                        End Select
                End Select
                ' rowCount grows once per look whether or not any value column was filled. After
                ' the loop it equals lookCount.
                rowCount += 1

                ' rowValues(0) through rowValues(6) fill the seven columns. The remaining elements of rowValues are not
                ' sent.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' This footer explains the suffix added to looks beyond lookIndex.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' The error section has a title, a blank subheading and a message subheading. These
            ' subheading calls pass no value text, unlike the ones in the header block.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' Both branches end with the same layout call. Its numeric arguments are fixed, so the
        ' report's layout does not depend on the design, direction or error state.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
