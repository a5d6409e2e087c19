' Builds a spending table for one look of a design: a title, subheadings and up to four
' column-heading lines, then one row per sample whose cells are formatted from that look's spent,
' nominal and information arrays. The caller supplies the look array, the index of the look being
' reported, the number formats and the report object. WriteSpendingRows rebuilds rowValues for
' every sample, hands it to AppendNumberedValues and counts rows in rowCount, and both reach the
' caller by reference. When reportOption is not zero, a title and a message take the table's
' place. Both paths end with the same ApplyReportSettings call.
Partial Module GroupSequentialReport

    ''' <summary>
    ''' Preconditions: looks(0) supplies GSDesign and the bound names. The arrays of
    ''' looks(lookIndex) must be indexable from 1 to totalSamples. A boundKind outside 0 to 3 gets
    ''' no title and no bound-name subheading, but the headings and rows are still written.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundKind As Integer,
                                  ByVal lookIndex As Integer,
                                  ByRef totalSamples As Integer,
                                  ByRef looks() As DesignModel.LookType,
                                  ByRef rowCount As Integer,
                                  ByRef reportOption As Integer,
                                  ByRef headerValue As Double,
                                  ByRef valueFormat As String,
                                  ByRef extraFormat As String,
                                  ByRef infoFormat As String,
                                  ByRef nominalFormat As String,
                                  ByRef percentFormat As String,
                                  ByRef rowValues() As Object,
                                  ByRef rulers() As PanelObjects.RulerType,
                                  ByRef report As PanelObjects.HeType)

        ' Only a reportOption of zero builds the table; any other value takes the message branch
        ' at the end.
        If reportOption = 0 Then
            ' Local flag that keeps the title, subheadings and column headings from being written
            ' again after the first sample.
            Dim headerWritten As Integer = 0
            ' Resetting rowCount here, together with headerWritten, puts the headings on sample 1
            ' only. If totalSamples is below 1 the loop never runs, so nothing is written before
            ' the footer check, and rowCount stays 0.
            rowCount = 0
            ' Slot 0 of the selected look's BE.LoSpentCum is set to zero before any row is built.
            ' The rows below read samples from index 1 upward, so this is the only write to index
            ' 0 in this method.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0
            ' Each sample from 1 to totalSamples produces exactly one row, even when none of the
            ' cases below fills its value columns.
            For sample As Integer = 1 To totalSamples 'For TS = 1 To TotalSamples

                'Table
                If rowCount = 0 Or headerWritten = 0 Then
                    ' The flag is set first, and rowCount becomes 1 after the first append, so
                    ' either half of the condition alone would keep later samples from repeating
                    ' the block.
                    headerWritten = 1
                    ' The title text depends only on boundKind: 0 Lo, 1 Obs, 2 Hi, 3 HiLo, as the
                    ' case comments mark.
                    Select Case boundKind
                        Case 0 'Lo
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1 'Obs
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2 'Hi
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3 'HiLo
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' Designs above 3 get an extra subheading that shows headerValue formatted
                    ' with valueFormat.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(headerValue, valueFormat), 0, report, 3)
                    End If
                    ' Lo and Obs name looks(0).BFE, and Hi names looks(0).BFH. HiLo writes two
                    ' lines, BFE first, reusing the Obs and Hi label strings.
                    Select Case boundKind
                        Case 0 'Lo
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1 'Obs
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2 'Hi
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3 'HiLo
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select

                    ' Each heading line has thirteen entries, but only entries 0 to 6 are passed
                    ' on. This matches the seven cells of every data row.
                    Dim headerRow1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerRow2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerRow3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerRow4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}

                    ' The first heading line appears only for designs 2, 3, 5, 6, 8 and 9. For
                    ' example, design 4 shows three heading lines and design 5 shows four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)

                End If  'Table

                ' A fresh array of eleven slots is made for each sample, and only slots 0 to 6 are
                ' sent. Because rowValues is ByRef, the caller sees the last sample's row after
                ' the method returns.
                rowValues = New Object(10) {}
                rowValues(0) = sample.ToString()
                ' Samples beyond lookIndex get a suffix on their label. With lookIndex 2 and
                ' totalSamples 4, the labels are 1, 2, then 3 and 4 with the suffix.
                If sample > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If

                ' The value columns are chosen by design, then by the selected look's
                ' BE.TestDirection, then by boundKind. Any combination with no matching case
                ' leaves slots 1 to 6 as Nothing, so the row carries only its label. Designs 1 to
                ' 3 always produce label-only rows.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7, only boundKind 0 fills the columns. Direction 1 reads
                    ' BFE's Lo series and direction 0 reads BFE's Hi series, and both use BFE's
                    ' NominalLevel.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(sample), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(sample), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(sample), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(sample), percentFormat)
                                End Select
                            Case 0
                                Select Case boundKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(sample), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(sample), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(sample), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(sample), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore test direction and boundKind and always read BFE's
                    ' Tot series.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                        ' When FuncID is 7, only the incremental and cumulative amounts are
                        ' halved; the percentage columns stay as stored. For example, a
                        ' TotSpentInc of 0.02 shows as 0.01.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(sample) / 2, valueFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(sample) / 2, valueFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(sample), valueFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(sample), valueFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(sample), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(sample), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(sample), percentFormat)
                    ' For designs 6 and 9, boundKind 1 reads BFE, 2 reads BFH and 3 reads BFE's
                    ' totals. A boundKind of 0 leaves rows with only their label.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        ' This scaling runs the opposite way from designs 5 and 8:
                                        ' amounts are doubled unless FuncID is 7. For example, a
                                        ' LoSpentInc of 0.0125 shows as 0.025. The FuncID checked
                                        ' belongs to the same object the values come from.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(sample), valueFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(sample), valueFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(sample), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(sample), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(sample), valueFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(sample), valueFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(sample), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(sample), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(sample), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(sample), valueFormat)
                                        ' For HiLo, the nominal column shows a fixed text on
                                        ' sample 1 and is blank on every later row. Case 2 and
                                        ' Case Else give the same result.
                                        Select Case sample
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(sample), percentFormat)
                                End Select
                            ' Mirror of direction 1 with Lo and Hi swapped: boundKind 1 reads
                            ' BFE's Hi series and boundKind 2 reads BFH's Lo series. The doubling
                            ' rule and the HiLo totals are unchanged.
                            Case 0
                                Select Case boundKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(sample), valueFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(sample), valueFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(sample), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(sample), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(sample), valueFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(sample), valueFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(sample), valueFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(sample), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(sample), percentFormat)
                                    ' Same as the HiLo case for direction 1: BFE totals, and the
                                    ' fixed nominal text on the first sample only.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(sample), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(sample), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(sample), valueFormat)
                                        Select Case sample
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(sample), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(sample), percentFormat)
                                End Select
                        End Select
                End Select

                ' Label-only rows are counted too, so after the loop rowCount equals totalSamples.
                rowCount = rowCount + 1
                ' Cells 0 to 6 are each passed paired with 0, followed by the report, an empty
                ' string and 0.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next sample 'Next TS

            ' This footer condition is the same one under which at least one label got the suffix.
            ' With lookIndex 4 and totalSamples 4, there is no suffix and no footer.
            If lookIndex < totalSamples Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The message branch changes neither rowCount nor rowValues, and it leaves
            ' BE.LoSpentCum(0) unchanged.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If

        ' These fixed layout settings are applied after the content in both branches, so the table
        ' and the message share one page layout.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center,
                                      ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                      ArgumentBridge.ReportTitleKind.Kind0,
                                      Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
