' Builds one spending report table through a single routine in this module part. A heading block
' is written once, on the first look. Then one row per look is formatted from the design at
' looks(lookIndex), with the columns chosen by the design type in looks(0).GSDesign, the test
' direction and boundSide. Each row goes to the report through AppendNumberedValues. A footer may
' follow for looks past lookIndex, and the fixed report settings are applied at the end.
Imports FarPoint.Win.Spread.Model
Imports FarPoint.CalcEngine.CalcEngineHelper
Imports Pass2023.Enums
Imports System.Math
Imports RENLEVO
Imports RENLEVO.DCDFs
Imports RENLEVO.Statistics
Imports RENLEVO.MathUtils
Imports Pass2023.AnalysisModules
Imports TXTextControl

Partial Module BoundaryCalculator4



    ''' <summary>
    ''' Writes one report table of spending per look, for looks 1 to lookCount of the design at
    ''' looks(lookIndex), when errorCode is 0. For any other errorCode it writes only a new-table title and
    ''' subheadings. Report settings are applied last in both cases. Titles, the alpha line and
    ''' column headings are read from looks(0), while row values are read from looks(lookIndex).
    ''' </summary>
    Private Sub FillSpendingTable(ByRef boundSide As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As LookType(), ByRef rowCount As Integer,
                   ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, _
                   ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As RulerType(), ByRef report As HeType)
        'report output
        Dim headerWritten As Integer

        ' Any nonzero errorCode skips the whole row-writing branch and goes to the short
        ' title-only branch below.
        If errorCode = 0 Then 'first row of table

            ' headerWritten is a local flag, so it starts at 0 on every call, and the heading
            ' block can run once per call.
            headerWritten = 0
            ' rowCount is ByRef and goes up once per look, so after the loop the caller sees
            ' rowCount = lookCount (for example, 5 looks give 5), or 0 when lookCount is below 1.
            rowCount = 0
            ' The look-0 slot of the BE lower cumulative spending is set to zero before any row is
            ' written. This writes into the caller's array, because looks is passed ByRef.
            looks(lookIndex).BE.LoSpentCum(0) = 0


            ' Spending arrays are read at indices 1 to lookCount, so each one needs at least
            ' lookCount + 1 entries. If lookCount is below 1, the loop never runs, and no
            ' title or heading is written.
            For i = 1 To lookCount

                ' This block runs only on the first look. After that, headerWritten is 1 and rowCount has
                ' been incremented, so both tests are false.
                If rowCount = 0 Or headerWritten = 0 Then
                    ' Setting the flag here means a later look cannot re-enter this block, even if
                    ' rowCount were reset to 0 while the loop runs.
                    headerWritten = 1
                    ' A boundSide outside 0 to 3 matches no case, so no title is written, and the
                    ' second Select below adds no boundary-function subheading either.
                    Select Case boundSide
                        Case 0 'Info Props
                            SetReportTitle(GetResourceString(1943007), 0, report)
                        Case 1 'Info Price
                            SetReportTitle(GetResourceString(1943060), 0, report)
                        Case 2 'Info Exact
                            SetReportTitle(GetResourceString(1943135), 0, report)
                        Case 3 'TypeI Exact
                            SetReportTitle(GetResourceString(1943210), 0, report)
                    End Select

                    ' Only design types above 3 get the alpha line. The alpha value is formatted
                    ' with spentFormat, the same format used for the spending columns.
                    If looks(0).GSDesign > 3 Then
                        AddFirstSubheading(GetResourceString(1943313), 0, FormatValue(alpha, spentFormat), 0, report, 3) 'str alpha space
                    End If

                    ' The subheadings name the boundary function or functions that the rows read
                    ' from: BFE for boundSide 0, 1 and 3, BFH for 2, and both for 3. The names
                    ' come from looks(0), not looks(lookIndex).
                    Select Case boundSide
                        Case 0 'Info Props
                            AddFirstSubheading(GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1 'Info Price
                            AddFirstSubheading(GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2 'Info Exact
                            AddFirstSubheading(GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3 'TypeI Exact
                            ' boundSide 3 reuses the two resource strings of cases 1 and 2, so it
                            ' shows two subheading lines where the other cases show one.
                            AddFirstSubheading(GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            AddFirstSubheading(GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select

                    ' Each heading array passes only entries 0 to 6 to the row writer, giving
                    ' seven columns that match rowValues(0) to rowValues(6). The trailing empty strings are
                    ' never passed.
                    Dim tCC As String() = New String() {GetResourceString(281104), GetResourceString(1478227), GetResourceString(1478074), GetResourceString(1478074), GetResourceString(1942525), GetResourceString(1478074), GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim tc0 As String() = New String() {GetResourceString(281104), GetResourceString(1478227), GetResourceString(1478074), GetResourceString(1478074), GetResourceString(1942546), GetResourceString(124994), GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim tc1 As String() = New String() {GetResourceString(281104), GetResourceString(74411), GetResourceString(1943587), GetResourceString(1894965), GetResourceString(1942613), GetResourceString(1943587), GetResourceString(124994), "", "", "", "", "", ""}
                    Dim tc2 As String() = New String() {GetResourceString(74400), GetResourceString(1942634), GetResourceString(1943608), GetResourceString(1943587), GetResourceString(1943629), GetResourceString(1943608), GetResourceString(1943587), "", "", "", "", "", ""}

                    ' For design types 2, 3, 5, 6, 8 and 9, the tCC heading row is written first,
                    ' which gives four heading rows. Every other design gets only the three rows
                    ' tc0, tc1 and tc2.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9  'Power
                            InvokeLateCall(tCC(0), 0, tCC(1), 0, tCC(2), 0, tCC(3), 0, tCC(4), 0, tCC(5), 0, tCC(6), 0, report)
                    End Select

                    ' The tc0, tc1 and tc2 rows are written on every first look, whatever the
                    ' design type or boundSide.
                    InvokeLateCall(tc0(0), 0, tc0(1), 0, tc0(2), 0, tc0(3), 0, tc0(4), 0, tc0(5), 0, tc0(6), 0, report)
                    InvokeLateCall(tc1(0), 0, tc1(1), 0, tc1(2), 0, tc1(3), 0, tc1(4), 0, tc1(5), 0, tc1(6), 0, report)
                    InvokeLateCall(tc2(0), 0, tc2(1), 0, tc2(2), 0, tc2(3), 0, tc2(4), 0, tc2(5), 0, tc2(6), 0, report)
                End If
                ' A fresh 11-slot array is made for each look, so no value from an earlier look
                ' carries over. Any slot the Select below does not set stays Nothing.
                rowValues = New Object(10) {}
                ' Column 0 holds the 1-based look number i as text.
                rowValues(0) = i.ToString
                ' Looks past lookIndex get a suffix on their number. The footer that explains this
                ' suffix is written after the loop under the same condition.
                If i > lookIndex Then
                    ' Example: with lookIndex = 3 and lookCount = 5, looks 4 and 5 get the suffix,
                    ' and looks 1 to 3 do not.
                    rowValues(0) &= GetResourceString(1942701) 'asterisk
                End If

                ' The branch is picked from looks(0).GSDesign, while every value is read from
                ' looks(lookIndex). For design types 1, 2 and 3, and for any type not listed, no
                ' case sets a value, so the row carries only the look number.
                Select Case looks(0).GSDesign
                    Case 1 'power output table

                    Case 2 'tsp output table
                    Case 3 'ISP output table
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select

                    ' Design types 4 and 7 fill values only for boundSide 0. Any other boundSide,
                    ' or a TestDirection other than 0 or 1, leaves columns 1 to 6 empty.
                    Case 4, 7 'Aprop output table
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 0 'Info Props
                                        ' Formats by column: information fraction uses infoFormat,
                                        ' spending uses spentFormat, nominal level uses nominalFormat, and
                                        ' spending percentages use percentFormat.
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        ' TestDirection 1 reads the BFE lower spending arrays.
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(i), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(i), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(i), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(i), percentFormat)

                                End Select

                            Case 0
                                Select Case boundSide
                                    Case 0 'Info Props
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        ' TestDirection 0 reads the matching BFE upper spending
                                        ' arrays, with the same column layout and formats as the
                                        ' lower case.
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(i), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(i), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(i), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(i), percentFormat)

                                End Select
                        End Select
                    ' Design types 5 and 8 ignore TestDirection and boundSide and read the BFE
                    ' total spending arrays.
                    Case 5, 8 ' tsp and ISP output table
                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                        ' When FuncID is 7, the incremental and cumulative totals are halved. For
                        ' example, TotSpentCum(i) = 0.05 is shown as 0.025. Any other FuncID shows
                        ' the total as stored.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(i) / 2, spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(i) / 2, spentFormat)
                        Else
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(i), spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(i), spentFormat)
                        End If

                        ' The nominal level and both percentage columns are never halved, even
                        ' when the spending columns are.
                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(i), nominalFormat)
                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(i), percentFormat)
                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(i), percentFormat)

                    ' Design types 6 and 9 fill values only for boundSide 1, 2 or 3. boundSide 0,
                    ' or a TestDirection other than 0 or 1, leaves columns 1 to 6 empty.
                    Case 6, 9 'COP
                        Select Case looks(lookIndex).BE.TestDirection

                            Case 1 'one sided lower
                                Select Case boundSide
                                    Case 1 'Info Price
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        ' This scaling is the reverse of the one used for types 5
                                        ' and 8. FuncID 7 shows the one-sided value as stored, and
                                        ' any other FuncID doubles it. For example, LoSpentInc(i)
                                        ' = 0.0125 is shown as 0.025.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(i), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(i), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(i), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(i), percentFormat)
                                    Case 2 'Info Exact
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        ' For boundSide 2, the lower direction reads the BFH upper
                                        ' arrays. The upper direction, further below, reads the
                                        ' BFH lower arrays instead. The same FuncID 7 rule
                                        ' applies, tested on BFH.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.HiSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.HiSpentCum(i), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(i), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(i), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.HiSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.HiSpentPctCum(i), percentFormat)
                                    Case 3 'TypeI Exact
                                        ' TypeI Exact reads the unscaled BFE totals, whatever the
                                        ' FuncID.
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(i), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(i), spentFormat)
                                        ' Only the first look gets text in column 4. Every later
                                        ' look, including look 2, gets an empty string, so no
                                        ' nominal level is shown there.
                                        Select Case i
                                            Case 1
                                                rowValues(4) = GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(i), percentFormat)
                                End Select
                                'end of one sided lower
                            Case 0 'one sided upper
                                ' This mirrors the lower branch. BFE switches to its upper arrays,
                                ' and the Info Exact case switches to the BFH lower arrays.
                                Select Case boundSide
                                    Case 1 'Info Price
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(i), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(i), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(i), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(i), percentFormat)
                                    Case 2 'Info Exact
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        ' For boundSide 2 in the upper direction, the choice
                                        ' between stored and doubled values depends on BFH.FuncID,
                                        ' not on BFE.FuncID.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.LoSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.LoSpentCum(i), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(i), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(i), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(i), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.LoSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.LoSpentPctCum(i), percentFormat)
                                    ' This is the same TypeI Exact fill as in the lower direction,
                                    ' with unscaled BFE totals and column 4 text only on look 1.
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(i), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(i), spentFormat)
                                        Select Case i
                                            Case 1
                                                rowValues(4) = GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(i), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(i), percentFormat)
                                End Select
                                'end of one sided upper
                        End Select
                End Select
                'end of cohort type of info props
                rowCount += 1
                ' Only slots 0 to 6 are sent. Slots 7 to 10 are never set or sent. Since rowValues
                ' is ByRef, the caller holds the last look's array after the loop.
                AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)



            Next i
            'end of cohorts

            If lookIndex < lookCount Then
                ' The footer is written under the same test that adds the suffix to rows. When
                ' lookIndex >= lookCount, no row has the suffix and no footer is written.
                WriteFirstFooter(GetResourceString(1942706), 0, report, 0) 'asterisk
            End If
        Else 'not first table
            ' When this is not the first table, only a title and subheadings are written. No rows
            ' are added and looks is left unchanged.
            SetReportTitle(GetResourceString(1109728), 0, report) 'new table
            ' This call passes an empty-text subheading before the resource subheading. It uses
            ' the shorter argument list, unlike the subheading calls in the first branch.
            AddFirstSubheading("", 0, report, 3)
            AddFirstSubheading(GetResourceString(1943650), 0, report, 3)

        End If

        ' The same fixed layout, formatting and spacing settings are applied on both branches,
        ' after all rows or headings have been written.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)


    End Sub
End Module
