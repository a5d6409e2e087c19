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
    ''' Writes one report table of spending per look, for looks 1 to CohortCount of the design at
    ''' a0(ccRow), when tRow is 0. For any other tRow it writes only a new-table title and
    ''' subheadings. Report settings are applied last in both cases. Titles, the alpha line and
    ''' column headings are read from a0(0), while row values are read from a0(ccRow).
    ''' </summary>
    Private Sub FillSpendingTable(ByRef cCohortType As Integer, ByVal ccRow As Integer, ByRef CohortCount As Integer, ByRef a0 As LookType(), ByRef OldRow As Integer,
                   ByRef tRow As Integer, ByRef alpha As Double, ByRef cc0 As String, ByRef cc1 As String, ByRef cc2 As String, _
                   ByRef ccAlpha As String, ByRef ccPower As String, ByRef cc As Object(), ByRef tRulerType As RulerType(), ByRef tHe As HeType)
        'report output
        Dim headerWritten As Integer

        If tRow = 0 Then 'first row of table

            headerWritten = 0
            OldRow = 0
            ' The look-0 slot of the BE lower cumulative spending is set to zero before any row is
            ' written. This writes into the caller's array, because a0 is passed ByRef.
            a0(ccRow).BE.LoSpentCum(0) = 0


            ' Spending arrays are read at indices 1 to CohortCount, so each one needs at least
            ' CohortCount + 1 entries. If CohortCount is below 1, the loop never runs, and no
            ' title or heading is written.
            For i = 1 To CohortCount

                ' This block runs only on the first look. After that, headerWritten is 1 and OldRow has
                ' been incremented, so both tests are false.
                If OldRow = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    Select Case cCohortType
                        Case 0 'Info Props
                            SetReportTitle(GetResourceString(1943007), 0, tHe)
                        Case 1 'Info Price
                            SetReportTitle(GetResourceString(1943060), 0, tHe)
                        Case 2 'Info Exact
                            SetReportTitle(GetResourceString(1943135), 0, tHe)
                        Case 3 'TypeI Exact
                            SetReportTitle(GetResourceString(1943210), 0, tHe)
                    End Select

                    ' The alpha subheading appears only for GSDesign values above 3.
                    If a0(0).GSDesign > 3 Then
                        AddFirstSubheading(GetResourceString(1943313), 0, FormatValue(alpha, cc0), 0, tHe, 3) 'str alpha space
                    End If

                    Select Case cCohortType
                        Case 0 'Info Props
                            AddFirstSubheading(GetResourceString(1943390), 0, a0(0).BFE.Name, 0, tHe, 3)
                        Case 1 'Info Price
                            AddFirstSubheading(GetResourceString(1943453), 0, a0(0).BFE.Name, 0, tHe, 3)
                        Case 2 'Info Exact
                            AddFirstSubheading(GetResourceString(1943520), 0, a0(0).BFH.Name, 0, tHe, 3)
                        Case 3 'TypeI Exact
                            AddFirstSubheading(GetResourceString(1943453), 0, a0(0).BFE.Name, 0, tHe, 3)
                            AddFirstSubheading(GetResourceString(1943520), 0, a0(0).BFH.Name, 0, tHe, 3)
                    End Select

                    ' Each heading array passes only entries 0 to 6 to the row writer, giving
                    ' seven columns that match cc(0) to cc(6). The trailing empty strings are
                    ' never passed.
                    Dim tCC As String() = New String() {GetResourceString(281104), GetResourceString(1478227), GetResourceString(1478074), GetResourceString(1478074), GetResourceString(1942525), GetResourceString(1478074), GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim tc0 As String() = New String() {GetResourceString(281104), GetResourceString(1478227), GetResourceString(1478074), GetResourceString(1478074), GetResourceString(1942546), GetResourceString(124994), GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim tc1 As String() = New String() {GetResourceString(281104), GetResourceString(74411), GetResourceString(1943587), GetResourceString(1894965), GetResourceString(1942613), GetResourceString(1943587), GetResourceString(124994), "", "", "", "", "", ""}
                    Dim tc2 As String() = New String() {GetResourceString(74400), GetResourceString(1942634), GetResourceString(1943608), GetResourceString(1943587), GetResourceString(1943629), GetResourceString(1943608), GetResourceString(1943587), "", "", "", "", "", ""}

                    ' The extra top heading row is added only for the design codes listed. The
                    ' other three heading rows are always written.
                    Select Case a0(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9  'Power
                            InvokeLateCall(tCC(0), 0, tCC(1), 0, tCC(2), 0, tCC(3), 0, tCC(4), 0, tCC(5), 0, tCC(6), 0, tHe)
                    End Select

                    InvokeLateCall(tc0(0), 0, tc0(1), 0, tc0(2), 0, tc0(3), 0, tc0(4), 0, tc0(5), 0, tc0(6), 0, tHe)
                    InvokeLateCall(tc1(0), 0, tc1(1), 0, tc1(2), 0, tc1(3), 0, tc1(4), 0, tc1(5), 0, tc1(6), 0, tHe)
                    InvokeLateCall(tc2(0), 0, tc2(1), 0, tc2(2), 0, tc2(3), 0, tc2(4), 0, tc2(5), 0, tc2(6), 0, tHe)
                End If
                ' A fresh 11-slot array for each look keeps values from the previous look out of
                ' this row. Only slots 0 to 6 are written out.
                cc = New Object(10) {}
                cc(0) = i.ToString
                ' Looks past ccRow get a suffix on their number. The footer that explains this
                ' suffix is written after the loop under the same condition.
                If i > ccRow Then
                    cc(0) &= GetResourceString(1942701) 'asterisk
                End If

                Select Case a0(0).GSDesign
                    Case 1 'power output table

                    Case 2 'tsp output table
                    Case 3 'ISP output table
                        Select Case a0(ccRow).BE.TestDirection
                            Case 1
                            Case 0
                        End Select

                    Case 4, 7 'Aprop output table
                        Select Case a0(ccRow).BE.TestDirection
                            Case 1
                                Select Case cCohortType
                                    Case 0 'Info Props
                                        ' Formats by column: information fraction uses cc2,
                                        ' spending uses cc0, nominal level uses ccAlpha, and
                                        ' spending percentages use ccPower.
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        cc(2) = FormatValue(a0(ccRow).BFE.LoSpentInc(i), cc0)
                                        cc(3) = FormatValue(a0(ccRow).BFE.LoSpentCum(i), cc0)
                                        cc(4) = FormatValue(a0(ccRow).BFE.NominalLevel(i), ccAlpha)
                                        cc(5) = FormatValue(a0(ccRow).BFE.LoSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFE.LoSpentPctCum(i), ccPower)

                                End Select

                            Case 0
                                Select Case cCohortType
                                    Case 0 'Info Props
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        cc(2) = FormatValue(a0(ccRow).BFE.HiSpentInc(i), cc0)
                                        cc(3) = FormatValue(a0(ccRow).BFE.HiSpentCum(i), cc0)
                                        cc(4) = FormatValue(a0(ccRow).BFE.NominalLevel(i), ccAlpha)
                                        cc(5) = FormatValue(a0(ccRow).BFE.HiSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFE.HiSpentPctCum(i), ccPower)

                                End Select
                        End Select
                    ' Total spending is shown halved when FuncID is 7. For example, a TotSpentInc
                    ' of 0.01 appears as 0.005. Percentage columns are not halved.
                    Case 5, 8 ' tsp and ISP output table
                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                        If a0(ccRow).BFE.FuncID = 7 Then
                            cc(2) = FormatValue(a0(ccRow).BFE.TotSpentInc(i) / 2, cc0)
                            cc(3) = FormatValue(a0(ccRow).BFE.TotSpentCum(i) / 2, cc0)
                        Else
                            cc(2) = FormatValue(a0(ccRow).BFE.TotSpentInc(i), cc0)
                            cc(3) = FormatValue(a0(ccRow).BFE.TotSpentCum(i), cc0)
                        End If

                        cc(4) = FormatValue(a0(ccRow).BFE.NominalLevel(i), ccAlpha)
                        cc(5) = FormatValue(a0(ccRow).BFE.TotSpentPctInc(i), ccPower)
                        cc(6) = FormatValue(a0(ccRow).BFE.TotSpentPctCum(i), ccPower)

                    Case 6, 9 'COP
                        Select Case a0(ccRow).BE.TestDirection

                            Case 1 'one sided lower
                                Select Case cCohortType
                                    Case 1 'Info Price
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        ' Here the rule runs the other way from designs 5 and 8.
                                        ' FuncID 7 shows the stored value, and any other FuncID
                                        ' shows it doubled. For example, a LoSpentInc of 0.0125
                                        ' appears as 0.025.
                                        If a0(ccRow).BFE.FuncID = 7 Then
                                            cc(2) = FormatValue(a0(ccRow).BFE.LoSpentInc(i), cc0)
                                            cc(3) = FormatValue(a0(ccRow).BFE.LoSpentCum(i), cc0)
                                        Else
                                            cc(2) = FormatValue(2 * a0(ccRow).BFE.LoSpentInc(i), cc0)
                                            cc(3) = FormatValue(2 * a0(ccRow).BFE.LoSpentCum(i), cc0)
                                        End If
                                        cc(4) = FormatValue(a0(ccRow).BFE.NominalLevel(i), ccAlpha)
                                        cc(5) = FormatValue(a0(ccRow).BFE.LoSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFE.LoSpentPctCum(i), ccPower)
                                    ' For Info Exact, a lower-direction test reads the Hi arrays
                                    ' of BFH, while Info Price reads the Lo arrays of BFE. The
                                    ' upper direction swaps both. Keep these pairings matched when
                                    ' editing either branch.
                                    Case 2 'Info Exact
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        If a0(ccRow).BFH.FuncID = 7 Then
                                            cc(2) = FormatValue(a0(ccRow).BFH.HiSpentInc(i), cc0)
                                            cc(3) = FormatValue(a0(ccRow).BFH.HiSpentCum(i), cc0)
                                        Else
                                            cc(2) = FormatValue(2 * a0(ccRow).BFH.HiSpentInc(i), cc0)
                                            cc(3) = FormatValue(2 * a0(ccRow).BFH.HiSpentCum(i), cc0)
                                        End If
                                        cc(4) = FormatValue(a0(ccRow).BFH.NominalLevel(i), ccAlpha)
                                        cc(5) = FormatValue(a0(ccRow).BFH.HiSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFH.HiSpentPctCum(i), ccPower)
                                    ' For TypeI Exact, the nominal-level cell holds a resource
                                    ' text on look 1 and stays blank on later looks. Spending is
                                    ' total spending and is never doubled.
                                    Case 3 'TypeI Exact
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        cc(2) = FormatValue(a0(ccRow).BFE.TotSpentInc(i), cc0)
                                        cc(3) = FormatValue(a0(ccRow).BFE.TotSpentCum(i), cc0)
                                        Select Case i
                                            Case 1
                                                cc(4) = GetResourceString(834185)
                                            Case 2
                                                cc(4) = ""
                                            Case Else
                                                cc(4) = ""
                                        End Select

                                        cc(5) = FormatValue(a0(ccRow).BFE.TotSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFE.TotSpentPctCum(i), ccPower)
                                End Select
                                'end of one sided lower
                            Case 0 'one sided upper
                                Select Case cCohortType
                                    Case 1 'Info Price
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        If a0(ccRow).BFE.FuncID = 7 Then
                                            cc(2) = FormatValue(a0(ccRow).BFE.HiSpentInc(i), cc0)
                                            cc(3) = FormatValue(a0(ccRow).BFE.HiSpentCum(i), cc0)
                                        Else
                                            cc(2) = FormatValue(2 * a0(ccRow).BFE.HiSpentInc(i), cc0)
                                            cc(3) = FormatValue(2 * a0(ccRow).BFE.HiSpentCum(i), cc0)
                                        End If
                                        cc(4) = FormatValue(a0(ccRow).BFE.NominalLevel(i), ccAlpha)
                                        cc(5) = FormatValue(a0(ccRow).BFE.HiSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFE.HiSpentPctCum(i), ccPower)
                                    Case 2 'Info Exact
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        If a0(ccRow).BFH.FuncID = 7 Then
                                            cc(2) = FormatValue(a0(ccRow).BFH.LoSpentInc(i), cc0)
                                            cc(3) = FormatValue(a0(ccRow).BFH.LoSpentCum(i), cc0)
                                        Else
                                            cc(2) = FormatValue(2 * a0(ccRow).BFH.LoSpentInc(i), cc0)
                                            cc(3) = FormatValue(2 * a0(ccRow).BFH.LoSpentCum(i), cc0)
                                        End If
                                        cc(4) = FormatValue(a0(ccRow).BFH.NominalLevel(i), ccAlpha)
                                        cc(5) = FormatValue(a0(ccRow).BFH.LoSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFH.LoSpentPctCum(i), ccPower)
                                    Case 3
                                        cc(1) = FormatValue(a0(ccRow).InfoPropsAct(i), cc2)
                                        cc(2) = FormatValue(a0(ccRow).BFE.TotSpentInc(i), cc0)
                                        cc(3) = FormatValue(a0(ccRow).BFE.TotSpentCum(i), cc0)
                                        Select Case i
                                            Case 1
                                                cc(4) = GetResourceString(834185)
                                            Case 2
                                                cc(4) = ""
                                            Case Else
                                                cc(4) = ""
                                        End Select

                                        cc(5) = FormatValue(a0(ccRow).BFE.TotSpentPctInc(i), ccPower)
                                        cc(6) = FormatValue(a0(ccRow).BFE.TotSpentPctCum(i), ccPower)
                                End Select
                                'end of one sided upper
                        End Select
                End Select
                'end of cohort type of info props
                OldRow += 1
                ' The row is written after all cells are set. For code paths that fill no cells,
                ' slots 1 to 6 stay Nothing.
                AppendNumberedValues(cc(0), 0, cc(1), 0, cc(2), 0, cc(3), 0, cc(4), 0, cc(5), 0, cc(6), 0, tHe, "", 0)



            Next i
            'end of cohorts

            If ccRow < CohortCount Then
                WriteFirstFooter(GetResourceString(1942706), 0, tHe, 0) 'asterisk
            End If
        Else 'not first table
            ' When this is not the first table, only a title and subheadings are written. No rows
            ' are added and a0 is left unchanged.
            SetReportTitle(GetResourceString(1109728), 0, tHe) 'new table
            AddFirstSubheading("", 0, tHe, 3)
            AddFirstSubheading(GetResourceString(1943650), 0, tHe, 3)

        End If

        ' Page and layout settings are applied after the content in both branches, so they cover
        ' the table just written.
        ApplyReportSettings(tHe, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)


    End Sub
End Module
