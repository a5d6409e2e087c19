' Builds a spending table report for one entry of a result array: a header block, then one
' numbered row per sample, then layout settings applied to the same output row object.
' WriteSpendingTable reads the design code and the displayed names from element 0 of TstRstArray,
' but reads every per-sample series from element Lka. It sends every title, heading and data row
' to ArgumentBridge against the same fprow. The caller's IRow chooses between the full table and a
' short message-only report. The ByRef arguments MaxCol and RecordArray hand back the number of
' rows written and the last row built.
Partial Module SpendingTableBuilder

    ''' <summary>
    ''' Column formats come from the caller: pColS for the first value column, CU for money amounts
    ''' and the spending level, cSpent for the nominal level column, and nLevel for the two
    ''' percentage columns. ActField selects the title, which names are shown and which series fill
    ''' the rows, together with the design code and test direction.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef ActField As Integer, ByVal Lka As Integer, ByRef MaxTotSampCal As Integer, ByRef TstRstArray() As DesignModel.LookType, ByRef MaxCol As Integer, ByRef IRow As Integer, ByRef LvlSpent As Double, ByRef CU As String, ByRef pCum As String, ByRef pColS As String, ByRef cSpent As String, ByRef nLevel As String, ByRef RecordArray() As Object, ByRef TitleArray() As PanelObjects.RulerType, ByRef fprow As PanelObjects.HeType)
        ' Only IRow = 0 builds the numbered table; any other value gives the short report in the
        ' Else branch, which writes no rows and leaves MaxCol and the spent-to-date entry
        ' untouched.
        If IRow = 0 Then
            Dim MsgIsPrinted As Integer
            Dim SampNum As Integer

            ' Both counters must start at zero here because the header guard inside the loop tests
            ' them on the first pass.
            MsgIsPrinted = 0
            MaxCol = 0

            'start spent to date at 0
            TstRstArray(Lka).BE.LoSpentCum(0) = 0

            ' One row per sample from 1 to MaxTotSampCal. If MaxTotSampCal is below 1 the loop
            ' body never runs, so no header and no rows are written and MaxCol stays 0.
            For SampNum = 1 To MaxTotSampCal
                ' The header block is written on the first pass only. Trace: for SampNum 1, MaxCol
                ' is 0, so the header is written and MsgIsPrinted becomes 1; after that row MaxCol
                ' is 1, so from SampNum 2 on both tests are false.
                If MaxCol = 0 Or MsgIsPrinted = 0 Then
                    MsgIsPrinted = 1

                    ' The title depends on ActField 0 to 3; any other value adds no title, while
                    ' the headings below are still written.
                    Select Case ActField
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, fprow)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, fprow)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, fprow)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, fprow)
                    End Select


                    ' The first subheading always shows the spending level LvlSpent in the money
                    ' format CU, whatever ActField is.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(LvlSpent, CU), 0, fprow, 3)
                    ' The names come from element 0, not Lka. ActField 0 and 1 show the BE name, 2
                    ' shows the BH name, and 3 shows both, BE first.
                    Select Case ActField
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, TstRstArray(0).BE.Name, 0, fprow, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, TstRstArray(0).BE.Name, 0, fprow, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, TstRstArray(0).BH.Name, 0, fprow, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, TstRstArray(0).BE.Name, 0, fprow, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, TstRstArray(0).BH.Name, 0, fprow, 3)
                    End Select

                    ' Each array holds one column-heading row of 13 entries, but only entries 0 to
                    ' 6 are passed on, matching the seven data columns each row sends.
                    Dim cMinus, sMinus, pMinus, rMinus As String()
                    cMinus = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    sMinus = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    pMinus = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    rMinus = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}

                    ' The cMinus heading row is added only for design codes 2, 3, 5, 6, 8 and 9,
                    ' so designs 1, 4 and 7 get three heading rows and the others get four.
                    Select Case TstRstArray(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(cMinus(0), 0, cMinus(1), 0, cMinus(2), 0, cMinus(3), 0, cMinus(4), 0, cMinus(5), 0, cMinus(6), 0, fprow)
                    End Select

                    ' These three heading rows are written for every design, in this fixed order,
                    ' after the optional cMinus row.
                    ArgumentBridge.InvokeLateCall(sMinus(0), 0, sMinus(1), 0, sMinus(2), 0, sMinus(3), 0, sMinus(4), 0, sMinus(5), 0, sMinus(6), 0, fprow)
                    ArgumentBridge.InvokeLateCall(pMinus(0), 0, pMinus(1), 0, pMinus(2), 0, pMinus(3), 0, pMinus(4), 0, pMinus(5), 0, pMinus(6), 0, fprow)
                    ArgumentBridge.InvokeLateCall(rMinus(0), 0, rMinus(1), 0, rMinus(2), 0, rMinus(3), 0, rMinus(4), 0, rMinus(5), 0, rMinus(6), 0, fprow)
                End If
                ' A fresh 11-slot array is made for each row, so no value from the previous sample
                ' carries over. Any column that no branch below assigns stays Nothing when the row
                ' is appended.
                ReDim RecordArray(10)
                RecordArray(0) = SampNum.ToString
                ' Rows past index Lka get an extra text suffix on their number. Example: with Lka
                ' = 3 and MaxTotSampCal = 5, rows 1 to 3 show plain numbers and rows 4 and 5 carry
                ' the suffix.
                If SampNum > Lka Then
                    RecordArray(0) &= StringTable.GetResourceString(1942701)
                End If

                ' The design code from element 0 picks which series of element Lka fill the row.
                ' Every filled row has the same shape: the value in pColS, the increment and
                ' cumulative amount in CU, the nominal level in cSpent, then the increment and
                ' cumulative percentage in nLevel.
                Select Case TstRstArray(0).GSDesign
                    ' Design 1 always uses the BE Lo series, whatever ActField or the test
                    ' direction are.
                    Case 1
                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentInc(SampNum), CU)
                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentCum(SampNum), CU)
                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctInc(SampNum), nLevel)
                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctCum(SampNum), nLevel)
                    ' Design 2 always uses the BE Tot series.
                    Case 2
                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentInc(SampNum), CU)
                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentCum(SampNum), CU)
                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctInc(SampNum), nLevel)
                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctCum(SampNum), nLevel)
                    ' For design 3 the series depend on both the BE test direction and ActField 1
                    ' to 3. ActField 0, or a direction other than 0 or 1, leaves columns 1 to 6
                    ' unassigned.
                    Case 3
                        Select Case TstRstArray(Lka).BE.TestDirection
                            ' With direction 1, ActField 1 takes the BE Hi series and ActField 2
                            ' takes the BH Lo series, which is the opposite side from BE.
                            Case 1
                                Select Case ActField
                                    Case 1
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentPctCum(SampNum), nLevel)
                                    Case 2
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentPctCum(SampNum), nLevel)
                                    ' ActField 3 takes the BE Tot totals in every direction and
                                    ' has no nominal-level value per row.
                                    Case 3
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentCum(SampNum), CU)
                                        ' Only the first row gets the fixed text in column 4;
                                        ' every later row leaves that column blank.
                                        Select Case SampNum
                                            Case 1
                                                RecordArray(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RecordArray(4) = ""
                                            Case Else
                                                RecordArray(4) = ""
                                        End Select
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctCum(SampNum), nLevel)
                                End Select
                            ' Direction 0 mirrors direction 1: BE takes the Lo side and BH takes
                            ' the Hi side, while ActField 3 still uses the BE Tot series.
                            Case 0
                                Select Case ActField
                                    Case 1
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctCum(SampNum), nLevel)
                                    Case 2
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentPctCum(SampNum), nLevel)
                                    Case 3
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentCum(SampNum), CU)
                                        Select Case SampNum
                                            Case 1
                                                RecordArray(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RecordArray(4) = ""
                                            Case Else
                                                RecordArray(4) = ""
                                        End Select

                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctCum(SampNum), nLevel)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill rows only for ActField 0, taking the BE Hi series for
                    ' direction 1 and the BE Lo series for direction 0. Any other ActField leaves
                    ' columns 1 to 6 unassigned.
                    Case 4, 7
                        Select Case TstRstArray(Lka).BE.TestDirection
                            Case 1
                                Select Case ActField
                                    Case 0
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentPctCum(SampNum), nLevel)
                                End Select
                            Case 0
                                Select Case ActField
                                    Case 0
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctCum(SampNum), nLevel)
                                End Select
                        End Select

                    ' Designs 5 and 8 use the BE Tot series with the nominal level, whatever
                    ' ActField or the direction are.
                    Case 5, 8
                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentInc(SampNum), CU)
                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentCum(SampNum), CU)
                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctInc(SampNum), nLevel)
                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctCum(SampNum), nLevel)
                    ' Designs 6 and 9 follow exactly the same direction and ActField mapping as
                    ' design 3. Design codes not listed in this Select fill only the row number.
                    Case 6, 9
                        Select Case TstRstArray(Lka).BE.TestDirection
                            Case 1
                                Select Case ActField
                                    Case 1
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.HiSpentPctCum(SampNum), nLevel)
                                    Case 2
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.LoSpentPctCum(SampNum), nLevel)
                                    Case 3
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentCum(SampNum), CU)
                                        Select Case SampNum
                                            Case 1
                                                RecordArray(4) = StringTable.GetResourceString(834185)
                                            Case 2

                                                RecordArray(4) = ""  'blank
                                            Case Else
                                                RecordArray(4) = ""
                                        End Select

                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctCum(SampNum), nLevel)
                                End Select
                            Case 0
                                Select Case ActField

                                    Case 1
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.LoSpentPctCum(SampNum), nLevel)

                                    Case 2
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentCum(SampNum), CU)
                                        RecordArray(4) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.NominalLevel(SampNum), cSpent)
                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BH.HiSpentPctCum(SampNum), nLevel)
                                    Case 3
                                        RecordArray(1) = ValueFormatter.FormatValue(TstRstArray(Lka).InfoPropsAct(SampNum), pColS)
                                        RecordArray(2) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentInc(SampNum), CU)
                                        RecordArray(3) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentCum(SampNum), CU)
                                        Select Case SampNum
                                            Case 1
                                                RecordArray(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RecordArray(4) = ""
                                            Case Else
                                                RecordArray(4) = ""
                                        End Select

                                        RecordArray(5) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctInc(SampNum), nLevel)
                                        RecordArray(6) = ValueFormatter.FormatValue(TstRstArray(Lka).BE.TotSpentPctCum(SampNum), nLevel)
                                End Select
                        End Select
                End Select
                ' The row is counted before it is appended. Because MaxCol is ByRef, the caller
                ' receives the number of rows written, equal to MaxTotSampCal when that is at
                ' least 1.
                MaxCol = MaxCol + 1
                ' The seven columns go out in order, each followed by 0. After the loop,
                ' RecordArray still holds the last row, which the caller sees through the ByRef
                ' argument.
                ArgumentBridge.AppendNumberedValues(RecordArray(0), 0, RecordArray(1), 0, RecordArray(2), 0, RecordArray(3), 0, RecordArray(4), 0, RecordArray(5), 0, RecordArray(6), 0, fprow, "", 0)
            Next


            ' The footer is written only when some rows carry the suffix. In the Lka = 3,
            ' MaxTotSampCal = 5 example it appears; with Lka = 5 it does not.
            If Lka < MaxTotSampCal Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, fprow, 0)
            End If
        Else
            ' For a nonzero IRow the report is just the first title, a blank subheading and one
            ' fixed message, with no heading rows or data rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, fprow)
            ArgumentBridge.AddFirstSubheading("", 0, fprow, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, fprow, 3)

        End If
        ' The layout settings are applied after the content in both branches, so they cover either
        ' the full table or the short message report.
        ArgumentBridge.ApplyReportSettings(fprow, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
