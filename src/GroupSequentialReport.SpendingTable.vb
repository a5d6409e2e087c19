Partial Module GroupSequentialReport


    ''' <summary>
    ''' Writes the spending table for one design row, or a note instead when PropRow is not zero. rr
    ''' picks the report variant (0 to 3), which sets the title and the bound names shown. Together
    ''' with the design type and test direction, rr also decides which spending series fill the
    ''' columns. ActualDoses returns the number of rows written.
    ''' </summary>
    Private Sub FillSpendingTable(ByRef rr As Integer, ByVal TestPropRow As Integer, ByRef CRMCertMin As Integer, ByRef L As DesignModel.LookType(), ByRef ActualDoses As Integer, ByRef PropRow As Integer, ByRef Last24Ofs As Double, ByRef cIncidences As String, ByRef cPctOfTotal As String, ByRef cPctAct As String, ByRef cPctNom As String, ByRef cPctLoSpent As String, ByRef sp() As Object, ByRef CT() As PanelObjects.RulerType, ByRef He As PanelObjects.HeType)
        If PropRow = 0 Then

            Dim HeaderWritten As Integer
            HeaderWritten = 0
            ActualDoses = 0
            ' Index 0 of the cumulative Lo series is set to zero in the caller's design data. The
            ' rows read indices 1 to CRMCertMin, so every series of L(TestPropRow) used below must
            ' reach at least that index.
            L(TestPropRow).BE.LoSpentCum(0) = 0
            For TestDay As Integer = 1 To CRMCertMin
                ' Both counters start at zero and ActualDoses rises after every row, so the
                ' headings are written only before look 1. If CRMCertMin is below 1, the loop does
                ' not run and neither headings nor rows appear.
                If HeaderWritten = 0 Or ActualDoses = 0 Then
                    HeaderWritten += 1
                    Select Case rr
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, He)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, He)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, He)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, He)
                    End Select
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(Last24Ofs, cIncidences), 0, He, 3)
                    Select Case rr
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, (L(0).BE.Name), 0, He, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, (L(0).BE.Name), 0, He, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, (L(0).BH.Name), 0, He, 3)
                        ' rr 3 lists both bound names, BE first, then BH.
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, (L(0).BE.Name), 0, He, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, (L(0).BH.Name), 0, He, 3)
                    End Select
                    Dim Head1() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim Head2() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim Head3() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim Head4() As String = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' Titles, bound names and the design type come from L(0), while every number
                    ' in the rows comes from L(TestPropRow).
                    Select Case L(0).GSDesign
                        ' The top heading row is written only for designs 2, 3, 5, 6, 8 and 9;
                        ' other designs start at Head2. Only the first seven entries of each
                        ' heading array are passed, matching the seven row columns.
                        Case 2, 3, 5, 6, 8, 9 : ArgumentBridge.InvokeLateCall(Head1(0), 0, Head1(1), 0, Head1(2), 0, Head1(3), 0, Head1(4), 0, Head1(5), 0, Head1(6), 0, He)
                    End Select
                    ArgumentBridge.InvokeLateCall(Head2(0), 0, Head2(1), 0, Head2(2), 0, Head2(3), 0, Head2(4), 0, Head2(5), 0, Head2(6), 0, He)
                    ArgumentBridge.InvokeLateCall(Head3(0), 0, Head3(1), 0, Head3(2), 0, Head3(3), 0, Head3(4), 0, Head3(5), 0, Head3(6), 0, He)
                    ArgumentBridge.InvokeLateCall(Head4(0), 0, Head4(1), 0, Head4(2), 0, Head4(3), 0, Head4(4), 0, Head4(5), 0, Head4(6), 0, He)
                End If
                ' sp is rebuilt as eleven empty slots for every look, so no value from the
                ' previous row carries over. Only slots 0 to 6 are written out. Because sp is
                ' passed by reference, the caller is left holding the last row's array.
                ReDim sp(10)
                sp(0) = TestDay.ToString
                ' Looks after TestPropRow get a marker appended to their number. With CRMCertMin 5
                ' and TestPropRow 3, looks 4 and 5 are marked.
                If TestDay > TestPropRow Then sp(0) = sp(0) & StringTable.GetResourceString(1942701)
                ' Any combination of design, direction and rr that has no matching case below
                ' leaves sp(1) to sp(6) as Nothing, so that row shows only the look label. Designs
                ' 4 and 7 fill the row only when rr is 0. Designs 3, 6 and 9 fill it only for rr 1
                ' to 3.
                Select Case L(0).GSDesign
                    Case 1 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctCum(TestDay), cPctLoSpent)
                    Case 2 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctCum(TestDay), cPctLoSpent)
                    Case 3
                        ' For the BE bound, direction 1 reads the Hi spending series and direction
                        ' 0 reads the Lo series. For the BH bound (rr 2) the pairing is reversed:
                        ' direction 1 reads Lo and direction 0 reads Hi. Keep the two branches
                        ' mirrored when adding a column.
                        Select Case L(TestPropRow).BE.TestDirection
                            Case 1
                                Select Case rr
                                    Case 1 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentPctCum(TestDay), cPctLoSpent)
                                    Case 2 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BH.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentPctCum(TestDay), cPctLoSpent)
                                    ' With rr 3 the nominal column holds a fixed label, not a
                                    ' number: a resource text at look 1, "x1" at look 2 and "x2"
                                    ' from look 3 on. The spent columns come from the BE Tot
                                    ' series.
                                    Case 3 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentCum(TestDay), cIncidences) : Select Case TestDay : Case 1 : sp(4) = StringTable.GetResourceString(834185) : Case 2 : sp(4) = "x1" : Case Else : sp(4) = "x2" : End Select : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctCum(TestDay), cPctLoSpent)
                                End Select
                            Case 0
                                Select Case rr
                                    Case 1 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctCum(TestDay), cPctLoSpent)
                                    Case 2 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BH.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentPctCum(TestDay), cPctLoSpent)
                                    Case 3 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentCum(TestDay), cIncidences) : Select Case TestDay : Case 1 : sp(4) = StringTable.GetResourceString(834185) : Case 2 : sp(4) = "x1" : Case Else : sp(4) = "x2" : End Select : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctCum(TestDay), cPctLoSpent)
                                End Select
                        End Select

                    Case 4, 7
                        Select Case L(TestPropRow).BE.TestDirection
                            Case 1 : Select Case rr : Case 0 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentPctCum(TestDay), cPctLoSpent) : End Select
                            Case 0 : Select Case rr : Case 0 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctCum(TestDay), cPctLoSpent) : End Select
                        End Select

                    Case 5, 8 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctCum(TestDay), cPctLoSpent)
                    Case 6, 9
                        Select Case L(TestPropRow).BE.TestDirection
                            Case 1
                                Select Case rr
                                    Case 1 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.HiSpentPctCum(TestDay), cPctLoSpent)
                                    Case 2 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BH.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BH.LoSpentPctCum(TestDay), cPctLoSpent)
                                    Case 3 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentCum(TestDay), cIncidences) : Select Case TestDay : Case 1 : sp(4) = StringTable.GetResourceString(834185) : Case 2 : sp(4) = "x1" : Case Else : sp(4) = "x2" : End Select : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctCum(TestDay), cPctLoSpent)
                                End Select
                            Case 0
                                Select Case rr
                                    Case 1 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BE.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.LoSpentPctCum(TestDay), cPctLoSpent)
                                    Case 2 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentCum(TestDay), cIncidences) : sp(4) = ValueFormatter.FormatValue(L(TestPropRow).BH.NominalLevel(TestDay), cPctNom) : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BH.HiSpentPctCum(TestDay), cPctLoSpent)
                                    Case 3 : sp(1) = ValueFormatter.FormatValue(L(TestPropRow).InfoPropsAct(TestDay), cPctAct) : sp(2) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentInc(TestDay), cIncidences) : sp(3) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentCum(TestDay), cIncidences) : Select Case TestDay : Case 1 : sp(4) = StringTable.GetResourceString(834185) : Case 2 : sp(4) = "x1" : Case Else : sp(4) = "x2" : End Select : sp(5) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctInc(TestDay), cPctLoSpent) : sp(6) = ValueFormatter.FormatValue(L(TestPropRow).BE.TotSpentPctCum(TestDay), cPctLoSpent)
                                End Select
                        End Select
                End Select
                ' This count is raised before the row is appended, and it is also what keeps the
                ' headings from repeating on later looks.
                ActualDoses += 1
                ArgumentBridge.AppendNumberedValues(sp(0), 0, sp(1), 0, sp(2), 0, sp(3), 0, sp(4), 0, sp(5), 0, sp(6), 0, He, "", 0)
            Next
            ' When CRMCertMin is at least 1, this footer is written exactly when at least one row
            ' carried the marker above, and it appears once, after the last row.
            If TestPropRow < CRMCertMin Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, He, 0)
        Else
            ' Any nonzero PropRow gives a title, a blank subheading and the note text in place of
            ' the table, and no rows are written.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, He)
            ArgumentBridge.AddFirstSubheading("", 0, He, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, He, 3)
        End If
        ' Layout settings are applied in both branches, after the table or the note has been
        ' built.
        ArgumentBridge.ApplyReportSettings(He, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub



End Module
