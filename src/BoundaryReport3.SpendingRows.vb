Imports Pass2023.Constants
Imports Pass2023.Enums
Partial Module BoundaryReport3

    ''' <summary>
    ''' Writes the spending table for look set A. It writes a title, design subheadings, up to four
    ''' header rows, then one row per look from 1 to Pan. When oo is nonzero, no table is built;
    ''' only a title with a message is written. Row values come from Lk(A), while the title and
    ''' subheadings name the bounds of Lk(0). TT picks the bound set: 0 and 1 the BE bound, 2 the BH
    ''' bound, and 3 both bounds with total spending. rr is reset here and on return holds the
    ''' number of rows written, which is Pan on the table path. RU is reallocated for each row, so
    ''' the caller's array is replaced and afterwards holds the last row.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef TT As Integer, A As Integer, ByRef Pan As Integer, ByRef Lk() As DesignModel.LookType, ByRef rr As Integer, ByRef oo As Integer, ByRef XLate As Double, ByRef Msg0 As String, ByRef Msg1 As String, ByRef Msg2 As String, ByRef Msg3 As String, ByRef Msg4 As String, ByRef RU() As Object, ByRef Rulers() As PanelObjects.RulerType, ByRef p As PanelObjects.HeType)
        Const nn As Integer = 0
        If oo = 0 Then
            Dim y As Integer
            y = 0
            rr = 0
            ' Entry 0 of the cumulative lower BE spending is zeroed before any row is written; the
            ' rows themselves read only entries 1 to Pan.
            Lk(A).BE.LoSpentCum(0) = 0
            ' A Pan below 1 writes no heading and no rows; the report settings at the end are
            ' still applied.
            For k As Integer = 1 To Pan
                ' rr is zero only before the first row is appended, and y is set on the first
                ' pass, so the heading block runs once, at k = 1. Clearing either inside the loop
                ' would repeat the headings partway down the table.
                If (rr = 0) Or (y = 0) Then
                    y = 1
                    ' The title depends only on TT; a TT outside 0 to 3 leaves no title while the
                    ' subheadings and header rows are still written.
                    Select Case TT
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), nn, p)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), nn, p)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), nn, p)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), nn, p)
                    End Select
                    ' XLate uses Msg0, the same format as the spent-error columns, so the
                    ' subheading and those columns show the same precision.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), nn, ValueFormatter.FormatValue(XLate, Msg0), nn, p, 3)
                    ' Bound names come from Lk(0), not Lk(A); TT 3 lists both the BE and the BH
                    ' bound.
                    Select Case TT
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), nn, Lk(0).BE.Name, nn, p, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), nn, Lk(0).BE.Name, nn, p, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), nn, Lk(0).BH.Name, nn, p, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), nn, Lk(0).BE.Name, nn, p, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), nn, Lk(0).BH.Name, nn, p, 3)
                    End Select
                    ' Each array holds one header row's labels, one per row cell RU(0) to RU(6);
                    ' entries 7 to 12 are blank and are not passed to the header calls.
                    Dim HH(12), Ne(12), Lw(12), Tp(12) As String
                    HH(0) = StringTable.GetResourceString(281104)
                    HH(1) = StringTable.GetResourceString(1478227)
                    HH(2) = StringTable.GetResourceString(1478227)
                    HH(3) = StringTable.GetResourceString(1478227)
                    HH(4) = StringTable.GetResourceString(1942525)
                    HH(5) = StringTable.GetResourceString(1478227)
                    HH(6) = StringTable.GetResourceString(1478074)
                    HH(7) = ""
                    HH(8) = ""
                    HH(9) = ""
                    HH(10) = ""
                    HH(11) = ""
                    HH(12) = ""
                    Tp(0) = StringTable.GetResourceString(281104)
                    Tp(1) = StringTable.GetResourceString(1478227)
                    Tp(2) = StringTable.GetResourceString(1478227)
                    Tp(3) = StringTable.GetResourceString(1478227)
                    Tp(4) = StringTable.GetResourceString(1942546)
                    Tp(5) = StringTable.GetResourceString(1942567)
                    Tp(6) = StringTable.GetResourceString(1942590)
                    Tp(7) = ""
                    Tp(8) = ""
                    Tp(9) = ""
                    Tp(10) = ""
                    Tp(11) = ""
                    Tp(12) = ""
                    Lw(0) = StringTable.GetResourceString(281104)
                    Lw(1) = StringTable.GetResourceString(74411)
                    Lw(2) = StringTable.GetResourceString(74434)
                    Lw(3) = StringTable.GetResourceString(1942590)
                    Lw(4) = StringTable.GetResourceString(1942613)
                    Lw(5) = StringTable.GetResourceString(74434)
                    Lw(6) = StringTable.GetResourceString(1942567)
                    Lw(7) = ""
                    Lw(8) = ""
                    Lw(9) = ""
                    Lw(10) = ""
                    Lw(11) = ""
                    Lw(12) = ""
                    Ne(0) = StringTable.GetResourceString(74400)
                    Ne(1) = StringTable.GetResourceString(1942634)
                    Ne(2) = StringTable.GetResourceString(1942657)
                    Ne(3) = StringTable.GetResourceString(74434)
                    Ne(4) = StringTable.GetResourceString(1942680)
                    Ne(5) = StringTable.GetResourceString(1942657)
                    Ne(6) = StringTable.GetResourceString(74434)
                    Ne(7) = ""
                    Ne(8) = ""
                    Ne(9) = ""
                    Ne(10) = ""
                    Ne(11) = ""
                    Ne(12) = ""

                    ' The HH row is written only for these designs; for the rest the heading
                    ' starts at the Tp row.
                    Select Case Lk(0).GSDesign
                        Case PASS_Design.GS_2, PASS_Design.GS_3, PASS_Design.GS_5, PASS_Design.GS_6, PASS_Design.GS_8, PASS_Design.GS_9
                            Call ArgumentBridge.InvokeLateCall(HH(0), 0, HH(1), 0, HH(2), 0, HH(3), 0, HH(4), 0, HH(5), 0, HH(6), 0, p)
                    End Select
                    Call ArgumentBridge.InvokeLateCall(Tp(0), 0, Tp(1), 0, Tp(2), 0, Tp(3), 0, Tp(4), 0, Tp(5), 0, Tp(6), 0, p)
                    Call ArgumentBridge.InvokeLateCall(Lw(0), 0, Lw(1), 0, Lw(2), 0, Lw(3), 0, Lw(4), 0, Lw(5), 0, Lw(6), 0, p)
                    Call ArgumentBridge.InvokeLateCall(Ne(0), 0, Ne(1), 0, Ne(2), 0, Ne(3), 0, Ne(4), 0, Ne(5), 0, Ne(6), 0, p)
                End If
                ' ReDim without Preserve gives a fresh array for each row, so any cell no branch
                ' below assigns stays Nothing. For example, GS_4 or GS_7 with a TT other than 0,
                ' or any TestDirection other than 0 or 1, yields a row holding only the look
                ' number.
                ReDim RU(10)
                RU(0) = k.ToString()
                ' Looks after A get a marker appended to their number; the footer after the loop
                ' belongs with these marked rows.
                If k > A Then RU(0) = RU(0) & StringTable.GetResourceString(1942701)

                ' Every branch fills the same column order: information fraction (Msg2), error
                ' spent in this look and cumulatively (Msg0), nominal level (Msg3), then spent
                ' percentages per look and cumulatively (Msg4).
                Select Case Lk(0).GSDesign
                    ' GS_1 always reports the lower BE spending, whatever TT or TestDirection.
                    Case PASS_Design.GS_1
                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentInc(k), Msg0)
                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentCum(k), Msg0)
                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctInc(k), Msg4)
                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctCum(k), Msg4)
                    ' These designs report total BE spending, independent of TT and TestDirection.
                    Case PASS_Design.GS_2
                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentInc(k), Msg0)
                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentCum(k), Msg0)
                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctInc(k), Msg4)
                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctCum(k), Msg4)
                    Case PASS_Design.GS_3
                        ' TestDirection 1 maps the BE bound to its upper spending and the BH bound
                        ' to its lower spending; 0 swaps them. TT 0 has no case here, so its rows
                        ' carry only the look number.
                        Select Case Lk(A).BE.TestDirection
                            Case 1
                                Select Case TT
                                    Case 1
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentPctCum(k), Msg4)
                                    Case 2
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BH.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentPctCum(k), Msg4)
                                    ' With both bounds, total BE spending is shown, and the
                                    ' nominal-level column holds a text entry on the first look
                                    ' only, blank afterwards.
                                    Case 3
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentCum(k), Msg0)
                                        ' Cases 2 and Else both leave the cell blank; only look 1
                                        ' differs.
                                        Select Case k
                                            Case 1
                                                RU(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RU(4) = ""
                                            Case Else
                                                RU(4) = ""
                                        End Select
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctCum(k), Msg4)
                                End Select
                            Case 0
                                Select Case TT
                                    Case 1
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctCum(k), Msg4)
                                    Case 2
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BH.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentPctCum(k), Msg4)
                                    Case 3
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentCum(k), Msg0)
                                        Select Case k
                                            Case 1
                                                RU(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RU(4) = ""
                                            Case Else
                                                RU(4) = ""
                                        End Select
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctCum(k), Msg4)
                                End Select
                        End Select
                    ' Only TT 0 is filled for these designs; TestDirection chooses upper or lower
                    ' BE spending.
                    Case PASS_Design.GS_4, PASS_Design.GS_7
                        Select Case Lk(A).BE.TestDirection
                            Case 1
                                Select Case TT
                                    Case 0
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentPctCum(k), Msg4)
                                End Select
                            Case 0
                                Select Case TT
                                    Case 0
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctCum(k), Msg4)
                                End Select
                        End Select
                    Case PASS_Design.GS_5, PASS_Design.GS_8
                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentInc(k), Msg0)
                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentCum(k), Msg0)
                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctInc(k), Msg4)
                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctCum(k), Msg4)
                    ' Same mapping as GS_3: TestDirection decides upper or lower spending per
                    ' bound, and TT 3 shows total BE spending with the nominal level on look 1
                    ' only.
                    Case PASS_Design.GS_6, PASS_Design.GS_9
                        Select Case Lk(A).BE.TestDirection
                            Case 1
                                Select Case TT
                                    Case 1
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.HiSpentPctCum(k), Msg4)
                                    Case 2
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BH.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BH.LoSpentPctCum(k), Msg4)
                                    Case 3
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentCum(k), Msg0)
                                        Select Case k
                                            Case 1
                                                RU(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RU(4) = ""
                                            Case Else
                                                RU(4) = ""
                                        End Select
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctCum(k), Msg4)
                                End Select
                            Case 0
                                Select Case TT
                                    Case 1
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BE.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.LoSpentPctCum(k), Msg4)
                                    Case 2
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentCum(k), Msg0)
                                        RU(4) = ValueFormatter.FormatValue(Lk(A).BH.NominalLevel(k), Msg3)
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BH.HiSpentPctCum(k), Msg4)
                                    Case 3
                                        RU(1) = ValueFormatter.FormatValue(Lk(A).InfoPropsAct(k), Msg2)
                                        RU(2) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentInc(k), Msg0)
                                        RU(3) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentCum(k), Msg0)
                                        Select Case k
                                            Case 1
                                                RU(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                RU(4) = ""
                                            Case Else
                                                RU(4) = ""
                                        End Select
                                        RU(5) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctInc(k), Msg4)
                                        RU(6) = ValueFormatter.FormatValue(Lk(A).BE.TotSpentPctCum(k), Msg4)
                                End Select
                        End Select
                End Select
                ' rr counts appended rows and, being nonzero after the first row, keeps the
                ' heading block from running again.
                rr = rr + 1
                Call ArgumentBridge.AppendNumberedValues(RU(0), 0, RU(1), 0, RU(2), 0, RU(3), 0, RU(4), 0, RU(5), 0, RU(6), 0, p, "", 0)
            Next k
            ' For A of 0 or more, A < Pan holds exactly when at least one row above was marked, so
            ' the footer appears only alongside marked rows.
            If A < Pan Then
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, p, 0)
            End If
        Else
            ' On this path, a blank subheading line separates the title from the message.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), nn, p)
            Call ArgumentBridge.AddFirstSubheading("", nn, p, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), nn, p, 3)
        End If
        ' Layout settings are applied once, on both paths, after all content has been written.
        Call ArgumentBridge.ApplyReportSettings(p, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
