' Builds one table of a boundary report for the look at lookIndex. It writes a title, subheadings
' and three or four heading rows once, then one formatted row for each look from 1 to lookCount.
' Each row's figures come from the BE or BH arrays of looks(lookIndex), and looks(0).GSDesign,
' BE.TestDirection and boundaryType together decide which arrays feed the columns. Rows past
' lookIndex get an extra suffix, and a footer follows whenever such rows exist. A nonzero
' errorCode replaces the table with a title and a message, and both paths end with the same fixed
' report settings.
Partial Module BoundaryReport6
    ''' <summary>
    ''' Every output goes into report through ArgumentBridge calls in a fixed order: title,
    ''' subheadings, heading rows, data rows, footer, settings. rowCount comes back as the number of
    ''' rows appended, which is lookCount on the normal path, and it is left as passed on the error
    ''' path. looks must have an element 0, which supplies GSDesign and the boundary names, and an
    ''' element at lookIndex. Each per-row array read here must reach index lookCount, because rows
    ''' are read from 1 up to lookCount.
    ''' </summary>
    Private Sub FillReportRows(ByRef boundaryType As Integer, _
                               ByVal lookIndex As Integer, _
                               ByRef lookCount As Integer, _
                               ByRef looks() As DesignModel.LookType, _
                               ByRef rowCount As Integer, _
                               ByRef errorCode As Integer, _
                               ByRef headingValue As Double, _
                               ByRef valueFormat As String, _
                               ByRef spareFormat As String, _
                               ByRef lookupFormat As String, _
                               ByRef nominalFormat As String, _
                               ByRef percentFormat As String, _
                               ByRef rowValues() As Object, _
                               ByRef rulers() As PanelObjects.RulerType, _
                               ByRef report As PanelObjects.HeType)

        ' Any nonzero errorCode skips all table building and goes to the short message branch
        ' below, so none of the looks arrays are read in that case.
        If errorCode = 0 Then

            ' This flag is kept as an Integer, with 0 meaning no headings yet and 1 meaning they
            ' are written. Together with rowCount it keeps the heading block to the first pass of
            ' the loop.
            Dim headerWritten As Integer = 0
            ' This reset makes rowCount count only the rows this call appends. The heading test
            ' below relies on it being 0 before the first row.
            rowCount = 0
            ' This writes a zero into slot 0 of the BE.LoSpentCum array that belongs to
            ' looks(lookIndex). The rows below read that array only from index 1 upward, so slot 0
            ' never appears in the table. Because the array is reached through looks, the caller
            ' sees the change.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' Row numbers are 1-based and stand for look numbers. If lookCount is 0 or negative,
            ' the body never runs: no title, headings or rows are written, though the footer test
            ' and the settings still run.
            For row As Integer = 1 To lookCount

                ' This test is true only on the first pass. After that, headerWritten is 1 and
                ' rowCount is at least 1, so both halves of the Or are false. The heading block
                ' therefore runs once per call, before the first data row.
                If rowCount = 0 Or headerWritten = 0 Then

                    headerWritten = 1

                    ' Only boundaryType values 0 to 3 set a title. Any other value leaves the
                    ' title unset but still writes the rows.
                    Select Case boundaryType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select

                    ' The first subheading always shows headingValue, formatted with the same
                    ' valueFormat that the Incremental and Cumulative columns use.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(headingValue, valueFormat) _
                    , 0, report, 3)

                    ' The boundary name is always taken from looks(0), not from looks(lookIndex).
                    ' boundaryType 3 writes two lines, BE first and then BH. Types 1 and 3 use the
                    ' same label for the BE line, and types 2 and 3 use the same label for the BH
                    ' line.
                    Select Case boundaryType
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select

                    ' Each heading array holds 13 entries, but only the first 7 are passed on, one
                    ' for the row label and one for each of the six value columns. Wherever the
                    ' same resource ID repeats, those columns show identical heading text.
                    Dim designHeadings() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525) _
                                                      , StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim columnHeadings() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546) _
                                                      , StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim unitHeadings() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613) _
                                                    , StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim levelHeadings() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680) _
                                                     , StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}

                    ' The extra design heading row is written only for these GSDesign values. For
                    ' any other value the table has three heading rows instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(designHeadings(0), 0, designHeadings(1), 0, designHeadings(2), 0, designHeadings(3), 0, designHeadings(4), 0, designHeadings(5), 0, designHeadings(6), 0, report)
                    End Select

                    ' The column, unit and level heading rows are always written in this order,
                    ' under the optional design row.
                    ArgumentBridge.InvokeLateCall(columnHeadings(0), 0, columnHeadings(1), 0, columnHeadings(2), 0, columnHeadings(3), 0, columnHeadings(4), 0, columnHeadings(5), 0, columnHeadings(6), 0, report)
                    ArgumentBridge.InvokeLateCall(unitHeadings(0), 0, unitHeadings(1), 0, unitHeadings(2), 0, unitHeadings(3), 0, unitHeadings(4), 0, unitHeadings(5), 0, unitHeadings(6), 0, report)
                    ArgumentBridge.InvokeLateCall(levelHeadings(0), 0, levelHeadings(1), 0, levelHeadings(2), 0, levelHeadings(3), 0, levelHeadings(4), 0, levelHeadings(5), 0, levelHeadings(6), 0, report)

                End If

                ' A new array is made for every row, so no cell carries over from the previous
                ' look. The array has 11 slots, but only indexes 0 to 6 are filled and passed to
                ' AppendNumberedValues.
                rowValues = New Object(10) {}
                rowValues(0) = row.ToString

                ' Looks after lookIndex get a suffix on their label. For example, with lookIndex 2
                ' and lookCount 4, rows "3" and "4" get the suffix while "1" and "2" do not.
                If row > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If

                ' Each branch fills column 1 from InfoPropsAct with lookupFormat, columns 2 and 3
                ' with valueFormat, column 4 with nominalFormat, and columns 5 and 6 with
                ' percentFormat. Combinations that no branch lists leave columns 1 to 6 as
                ' Nothing.
                Select Case looks(0).GSDesign

                    ' For GSDesign 1 the BE.Lo arrays are used whatever boundaryType and
                    ' TestDirection are.
                    Case 1
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)              'Lookup Table
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), valueFormat)              'Incremental
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), valueFormat)              'Cumulative
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)          'Nominal
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)         'Incremental %
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)         '% Spent

                    ' For GSDesign 2 the BE.Tot arrays are used, again with no check of
                    ' boundaryType or TestDirection.
                    Case 2
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)              'Lookup Table
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), valueFormat)             'Incremental
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), valueFormat)             'Cumulative
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)          'Nominal
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)        'Incremental %
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)        '% Spent

                    Case 3
                        ' For GSDesign 3 the source depends first on TestDirection and then on
                        ' boundaryType. TestDirection values other than 0 and 1, or boundaryType
                        ' 0, match no branch and leave the value cells empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    ' With TestDirection 1, boundaryType 1 reads the Hi side of
                                    ' BE.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(row), percentFormat)     '% Spent

                                    ' With TestDirection 1, boundaryType 2 reads the Lo side of
                                    ' BH, the opposite side from the BE case above. Its Nominal
                                    ' column comes from BH.NominalLevel, not BE.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(row), percentFormat)     '% Spent

                                    ' boundaryType 3 reads the BE.Tot arrays, and column 4 holds a
                                    ' fixed text instead of a formatted NominalLevel value.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), valueFormat)         'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), valueFormat)         'Cumulative
                                        ' Only the first row gets the fixed text, and every later
                                        ' row gets an empty string. The Case 2 and Case Else
                                        ' branches give the same result.
                                        Select Case row
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)    'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)    '% Spent

                                End Select

                            ' TestDirection 0 mirrors the block above. boundaryType 1 switches BE
                            ' to its Lo side and boundaryType 2 switches BH to its Hi side. For
                            ' example, TestDirection 0 with boundaryType 2 fills the row from
                            ' BH.HiSpentInc, HiSpentCum and HiSpentPctCum.
                            Case 0
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)     '% Spent


                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(row), percentFormat)     '% Spent

                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), valueFormat)         'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), valueFormat)         'Cumulative
                                        Select Case row
                                            Case 1
                                                ' As in the TestDirection 1 branch, only the first
                                                ' row gets this text in column 4.
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)    'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)    '% Spent
                                End Select
                        End Select

                    ' For GSDesign 4 and 7 only boundaryType 0 fills the row. TestDirection 1
                    ' picks BE.Hi and TestDirection 0 picks BE.Lo, while boundaryType 1 to 3 leave
                    ' columns 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(row), percentFormat)     '% Spent
                                End Select
                            Case 0
                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)     '% Spent
                                End Select
                        End Select

                    ' For GSDesign 5 and 8 the BE.Tot arrays are used whatever boundaryType and
                    ' TestDirection are, as for GSDesign 2.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)              'Lookup Table
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), valueFormat)             'Incremental
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), valueFormat)             'Cumulative
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)          'Nominal
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)        'Incremental %
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)        '% Spent

                    ' For GSDesign 6 and 9 the mapping is the same as GSDesign 3: BE.Hi or BH.Lo
                    ' under TestDirection 1, BE.Lo or BH.Hi under TestDirection 0, and BE.Tot with
                    ' the first-row text for boundaryType 3.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(row), percentFormat)     '% Spent
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(row), percentFormat)     '% Spent
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), valueFormat)         'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), valueFormat)         'Cumulative
                                        Select Case row
                                            Case 1
                                                ' Column 4 has a fixed text on row 1 only, as in the
                                                ' GSDesign 3 branches.
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)    'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)    '% Spent
                                End Select
                            ' This is the TestDirection 0 side of GSDesign 6 and 9, which swaps
                            ' the Hi and Lo sides relative to the branch above.
                            Case 0
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)     '% Spent
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(row), valueFormat)          'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(row), valueFormat)          'Cumulative
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), nominalFormat)      'Nominal
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(row), percentFormat)     'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(row), percentFormat)     '% Spent
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), lookupFormat)          'Lookup Table
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), valueFormat)         'Incremental
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), valueFormat)         'Cumulative
                                        Select Case row
                                            Case 1
                                                ' Row 1 alone gets the fixed text here too, and
                                                ' later rows are blank.
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)    'Incremental %
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)    '% Spent
                                End Select
                        End Select
                End Select

                ' The counter goes up before the row is appended. Once it is nonzero, the heading
                ' test at the top of the loop fails from then on.
                rowCount += 1

                ' The label and six cells are appended with empty extra arguments. A row whose
                ' combination matched no branch is still appended, holding only its label and
                ' Nothing cells.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next row

            ' The footer appears exactly when some rows carry the suffix added above, that is,
            ' when lookIndex is below lookCount.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If

        Else

            ' The error table uses the same title resource as boundaryType 0. rowCount and the
            ' looks arrays are left untouched on this path.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' A blank subheading comes first, then the message line. Both calls use a shorter
            ' argument list than the subheadings on the normal path.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)

        End If

        ' Both the error path and the normal path reach this call, so every table built here gets
        ' the same centered layout, precision and spacing values.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
