Partial Module SpendingTableWriter
    Private Sub WriteSpendingRows(ByRef M As Integer, ByVal I As Integer, ByRef J As Integer, ByRef Lk() As DesignModel.LookType, ByRef KountK As Integer, ByRef GSSYES As Integer, ByRef SS As Double, ByRef dOutEqn As String, ByRef dOutInc As String, ByRef dOutObs As String, ByRef dOutCum As String, ByRef dOutAI As String, ByRef dOutData() As Object, ByRef rType() As PanelObjects.RulerType, ByRef hEM As PanelObjects.HeType)
        Dim LIM8091 As Integer
        Dim nn As Integer
        Dim r1VarName() As String
        Dim r2VarName() As String
        Dim r3VarName() As String
        Dim r4VarName() As String
        ' A zero GSSYES writes the full spending table. Any other value writes only a title and a
        ' note and leaves KountK and Lk unchanged.
        If GSSYES = 0 Then
            LIM8091 = 0
            KountK = 0
            ' Element 0 is a zero baseline ahead of the first look at index 1. Lk is passed ByRef,
            ' so this write changes the caller's Lk(I), although the rest of the routine only
            ' reads it.
            Lk(I).BE.LoSpentCum(0) = 0
            For nn = 1 To J
                ' Headings are written only once. LIM8091 becomes 1 at once and KountK grows after
                ' every row, so only the pass with nn = 1 gets here. When J is below 1 the loop
                ' body never runs, and neither headings nor rows appear.
                If KountK = 0 Or LIM8091 = 0 Then
                    LIM8091 = 1
                    ' M picks the title here and, below, which boundary names are listed. M = 3
                    ' lists both the BE and BH names.
                    Select Case M
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, hEM)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, hEM)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, hEM)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, hEM)
                    End Select
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(SS, dOutEqn), 0, hEM, 3)
                    Select Case M
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, Lk(0).BE.Name, 0, hEM, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, Lk(0).BE.Name, 0, hEM, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, Lk(0).BH.Name, 0, hEM, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, Lk(0).BE.Name, 0, hEM, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, Lk(0).BH.Name, 0, hEM, 3)
                    End Select
                    ' Each heading row has 13 entries, but only indexes 0 to 6 are passed, one for
                    ' each data column dOutData(0) to dOutData(6).
                    r1VarName = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    r2VarName = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    r3VarName = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    r4VarName = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}

                    ' The extra top heading row is printed only for these GSDesign values; the
                    ' other three heading rows are always printed.
                    Select Case Lk(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            Call ArgumentBridge.InvokeLateCall(r1VarName(0), 0, r1VarName(1), 0, r1VarName(2), 0, r1VarName(3), 0, r1VarName(4), 0, r1VarName(5), 0, r1VarName(6), 0, hEM)
                    End Select
                    Call ArgumentBridge.InvokeLateCall(r2VarName(0), 0, r2VarName(1), 0, r2VarName(2), 0, r2VarName(3), 0, r2VarName(4), 0, r2VarName(5), 0, r2VarName(6), 0, hEM)
                    Call ArgumentBridge.InvokeLateCall(r3VarName(0), 0, r3VarName(1), 0, r3VarName(2), 0, r3VarName(3), 0, r3VarName(4), 0, r3VarName(5), 0, r3VarName(6), 0, hEM)
                    Call ArgumentBridge.InvokeLateCall(r4VarName(0), 0, r4VarName(1), 0, r4VarName(2), 0, r4VarName(3), 0, r4VarName(4), 0, r4VarName(5), 0, r4VarName(6), 0, hEM)
                End If
                ' A fresh 11-element array is made for every row so no value carries over from the
                ' previous look. Only slots 0 to 6 are filled and sent. For a GSDesign,
                ' TestDirection and M combination not listed below, slots 1 to 6 stay Nothing and
                ' the row shows only the look number.
                ReDim dOutData(10)
                dOutData(0) = nn.ToString()
                If nn > I Then
                    dOutData(0) = dOutData(0) & StringTable.GetResourceString(1942701)
                End If
                ' Format arguments per column are dOutObs for the information fraction, dOutEqn
                ' for the incremental and cumulative spent amounts, dOutCum for the nominal level,
                ' and dOutAI for both percent columns.
                Select Case Lk(0).GSDesign
                    Case 1
                        ' InfoPropsAct and the spent and level arrays are indexed by look number 1
                        ' to J, so each must hold at least J + 1 elements. A shorter array makes
                        ' this throw IndexOutOfRangeException.
                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentInc(nn), dOutEqn)
                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentCum(nn), dOutEqn)
                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctInc(nn), dOutAI)
                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctCum(nn), dOutAI)
                    Case 2
                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentInc(nn), dOutEqn)
                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentCum(nn), dOutEqn)
                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctInc(nn), dOutAI)
                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctCum(nn), dOutAI)
                    Case 3
                        ' The bound reported depends on both TestDirection and M. With direction
                        ' 1, M = 1 takes the BE upper (Hi) values and M = 2 the BH lower (Lo)
                        ' values; with direction 0 the two sides swap. M = 3 takes the BE totals
                        ' in either direction.
                        Select Case Lk(I).BE.TestDirection
                            Case 1
                                Select Case M
                                    Case 1
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentPctCum(nn), dOutAI)
                                    Case 2
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BH.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentPctCum(nn), dOutAI)
                                    Case 3
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentCum(nn), dOutEqn)
                                        ' For M = 3 the nominal-level column holds a fixed
                                        ' resource text on the first look and is blank on every
                                        ' later look, so no nominal level is formatted for this
                                        ' case.
                                        Select Case nn
                                            Case 1
                                                dOutData(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                dOutData(4) = ""
                                            Case Else
                                                dOutData(4) = ""
                                        End Select
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctCum(nn), dOutAI)
                                End Select
                            Case 0
                                Select Case M
                                    Case 1
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctCum(nn), dOutAI)
                                    Case 2
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BH.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentPctCum(nn), dOutAI)
                                    Case 3
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentCum(nn), dOutEqn)
                                        Select Case nn
                                            Case 1
                                                dOutData(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                dOutData(4) = ""
                                            Case Else
                                                dOutData(4) = ""
                                        End Select
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctCum(nn), dOutAI)
                                End Select
                        End Select
                    ' For GSDesign 4 and 7 only M = 0 fills the data columns; any other M leaves
                    ' them Nothing.
                    Case 4, 7
                        Select Case Lk(I).BE.TestDirection
                            Case 1
                                Select Case M
                                    Case 0
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentPctCum(nn), dOutAI)
                                End Select
                            Case 0
                                Select Case M
                                    Case 0
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctCum(nn), dOutAI)
                                End Select
                        End Select
                    Case 5, 8
                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentInc(nn), dOutEqn)
                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentCum(nn), dOutEqn)
                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctInc(nn), dOutAI)
                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctCum(nn), dOutAI)
                    Case 6, 9
                        Select Case Lk(I).BE.TestDirection
                            Case 1
                                Select Case M
                                    Case 1
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.HiSpentPctCum(nn), dOutAI)
                                    Case 2
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BH.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BH.LoSpentPctCum(nn), dOutAI)
                                    Case 3
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentCum(nn), dOutEqn)
                                        Select Case nn
                                            Case 1
                                                dOutData(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                dOutData(4) = ""
                                            Case Else
                                                dOutData(4) = ""
                                        End Select
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctCum(nn), dOutAI)
                                End Select
                            Case 0
                                Select Case M
                                    Case 1
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BE.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.LoSpentPctCum(nn), dOutAI)
                                    Case 2
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentCum(nn), dOutEqn)
                                        dOutData(4) = ValueFormatter.FormatValue(Lk(I).BH.NominalLevel(nn), dOutCum)
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BH.HiSpentPctCum(nn), dOutAI)
                                    Case 3
                                        dOutData(1) = ValueFormatter.FormatValue(Lk(I).InfoPropsAct(nn), dOutObs)
                                        dOutData(2) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentInc(nn), dOutEqn)
                                        dOutData(3) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentCum(nn), dOutEqn)
                                        Select Case nn
                                            Case 1
                                                dOutData(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                dOutData(4) = ""
                                            Case Else
                                                dOutData(4) = ""
                                        End Select
                                        dOutData(5) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctInc(nn), dOutAI)
                                        dOutData(6) = ValueFormatter.FormatValue(Lk(I).BE.TotSpentPctCum(nn), dOutAI)
                                End Select
                        End Select
                End Select
                ' KountK is ByRef and was reset to 0 above. After the loop the caller sees the
                ' number of rows written, which is J when J is positive and 0 otherwise.
                KountK += 1
                Call ArgumentBridge.AppendNumberedValues(dOutData(0), 0, dOutData(1), 0, dOutData(2), 0, dOutData(3), 0, dOutData(4), 0, dOutData(5), 0, dOutData(6), 0, hEM, "", 0)
            Next
            ' I < J holds exactly when at least one row got the suffix above, so this footer
            ' appears only when such rows were written.
            If I < J Then
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, hEM, 0)
            End If
        Else
            ' This branch uses the same title resource as M = 0, whatever M is.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, hEM)
            ' An empty subheading goes in before the note.
            Call ArgumentBridge.AddFirstSubheading("", 0, hEM, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, hEM, 3)
        End If
        ' Layout settings are applied on both branches, after all content has been added to hEM.
        Call ArgumentBridge.ApplyReportSettings(hEM, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
