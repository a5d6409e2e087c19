' Writes one group-sequential simulation summary into the report object theHE, as a header block
' followed by one table row per simulated look. Every part goes through ArgumentBridge calls:
' titles, subheadings, column headings, rows, a footer and the final layout settings. The header
' text comes from Delta(0), and Delta(J) only supplies the title, while row values come from the
' vRpt grid. Delta(0).GSDesign selects both the column headings and the vRpt columns for each row,
' so those two Select blocks must stay in step.
Partial Module SpendingTableBuilder

    ''' <summary>
    ''' Rows are read from vRpt(1 To NumRows) and look counts from L(1 To NumRows), so row 0 of
    ''' either is never used. Delta(0) and Delta(J) must each have a Del(1) entry. vRpt needs
    ''' columns up to 5 for design 1, up to 7 for designs 2, 3, 4 and 7, and up to 11 for designs 5,
    ''' 6, 8 and 9. On return, Counter equals the number of rows written, which is NumRows when
    ''' NumRows is at least 1.
    ''' </summary>
    Private Sub WriteReport(ByRef Count1 As Integer, ByRef J As Integer, ByRef NumRows As Integer, ByRef Delta() As DesignModel.LookType, ByRef Counter As Integer, ByRef N1ss As Double, ByRef N2ss As Double, ByRef Alpha As Double, ByRef NIM As Double, ByRef GSLooks As Integer, ByRef AH As Double, ByRef AddBoundary As Boolean, ByRef GroupPlot As Pass2023.PanelFrm, ByRef ComputeType As DesignModel.GSMeanType, ByRef col As Integer, ByRef EDQ As Double, ByRef Y As Integer, ByRef iBoundary As Double, ByRef CC As Double, ByRef StudyDesc As String, ByRef Xlabel As String, ByRef Ylabel As String, ByRef GraphTitle As String, ByRef vRpt As Object(,), ByRef L() As Integer, ByRef x() As PanelObjects.RulerType, ByRef theHE As PanelObjects.HeType)
        Dim DeltaStr As String
        Dim TheSum As Integer
        ' Always 1, so every Del lookup in the header reads the first delta entry.
        Dim deltaIndex As Integer = 1
        ' Together with Counter, this keeps the header block to the first row only: after Ct = 1,
        ' NewTable is 1 and Counter is at least 1.
        Dim NewTable As Integer = 0
        Dim TextStr As String
        Dim i As Integer
        Dim Lk As Integer
        Dim Ct As Integer
        ' With NumRows = 0 the loop body never runs, so the report gets only the footer and
        ' settings, and Counter stays 0.
        Counter = 0
        Ct = 1
        For Ct = 1 To NumRows
            If Counter = 0 Or NewTable = 0 Then
                NewTable = 1
                ' Count1 = 0 selects the margin-style title and mean lines based on M2 and NIM.
                ' Any other value titles the table with Delta(J)'s first delta and lists M1, M2
                ' and Delta directly.
                If Count1 = 0 Then
                    Select Case Delta(0).AlternativeHypo
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1946421), 0, theHE)
                        Case Else
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1946510), 0, theHE)
                    End Select
                Else
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & CStr(Delta(J).Del(deltaIndex).Delta), 0, theHE)
                End If
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(GSLooks, 0), 0, theHE, 3)
                ' RandomSource.FormatLevel builds the level line from AH and AddBoundary rather
                ' than from the Alpha argument.
                ArgumentBridge.AddFirstSubheading(RandomSource.FormatLevel(AH, AddBoundary, StringTable.GetResourceString(102516)), 2, theHE, 3)
                ' TheSum starts at the Integer default of 0 and is only totalled here, so it gates
                ' the per-look list below.
                For i = 1 To NumRows
                    TheSum = TheSum + L(i)
                Next i
                ' The per-look list is skipped when every L entry is zero (or when the entries sum
                ' to zero or less).
                If TheSum > 0 Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, theHE, 3)
                    For Lk = 1 To NumRows
                        ' DeltaStr starts as Nothing, which & treats as empty. For L(1..3) = 3, 0,
                        ' 2 this builds prefix-1-sep-3, join, prefix-2-sep-0, join,
                        ' prefix-3-sep-2, with no join after the last look.
                        DeltaStr = DeltaStr & StringTable.GetResourceString(1890380) & Lk.ToString() & StringTable.GetResourceString(260274) & CStr(L(Lk))
                        If Lk < NumRows Then
                            DeltaStr &= StringTable.GetResourceString(74466)
                        End If
                    Next Lk
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0, DeltaStr, 0, theHE, 3)
                End If
                ' PrepareLook runs before WriteLookInfo, and both get Delta(0) and the same
                ' report, so the look details follow the level and per-look lines.
                DesignModel.PrepareLook(Delta(0), theHE)
                DesignModel.WriteLookInfo(col, Delta(0), theHE)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Delta(0).AltHypoStr, 0, theHE, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1946601), 0, Delta(0).NIM, 0, theHE, 3)
                TextStr = StringTable.GetResourceString(1944362)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0, TextStr, 0, theHE, 3)
                If Count1 = 0 Then
                    Select Case Delta(0).AlternativeHypo
                        Case 1
                            ' For AlternativeHypo = 1 the last value is M2 + NIM, so M2 = 10 and
                            ' NIM = 2 print 12 as the shifted mean.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, CStr(Delta(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1946660) & CStr(Delta(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1946683) & CStr(Delta(0).NIM) & StringTable.GetResourceString(248742) & CStr(Delta(0).Del(deltaIndex).M2 + Delta(0).NIM), 0, theHE, 3)
                        Case Else
                            ' Any other AlternativeHypo subtracts instead, so M2 = 10 and NIM = 2
                            ' print 8.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, CStr(Delta(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1946690) & CStr(Delta(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1767) & CStr(Delta(0).NIM) & StringTable.GetResourceString(248742) & CStr(Delta(0).Del(deltaIndex).M2 - Delta(0).NIM), 0, theHE, 3)
                    End Select
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, Delta(0).Del(deltaIndex).M2, 0, theHE, 3)
                    Select Case Delta(0).AlternativeHypo
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1946713) & CStr(Delta(0).NIM), 0, theHE, 3)
                        Case Else
                            ' Negates NIM so the displayed margin carries the sign of the
                            ' subtraction above; NIM = 2 shows -2.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1946730) & CStr(-Delta(0).NIM), 0, theHE, 3)
                    End Select
                Else
                    ' Outside the Count1 = 0 case, the three lines are just the stored M1, M2 and
                    ' Delta of the first delta entry, with no NIM arithmetic.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, Delta(0).Del(deltaIndex).M1, 0, theHE, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, Delta(0).Del(deltaIndex).M2, 0, theHE, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, Delta(0).Del(deltaIndex).Delta, 0, theHE, 3)
                End If

                ' Headings come in pairs of calls per design group: a label row, then a
                ' column-name row. Designs 5, 6, 8 and 9 add a third row with direction-specific
                ' labels. A GSDesign outside 1 to 9 writes no headings.
                Select Case Delta(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, theHE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, theHE)
                    Case 2, 3
                        ' Designs 2, 5 and 8 set AlternativeHypo to 2 in the caller's Delta array
                        ' after the title and mean lines were already written from the incoming
                        ' value. The new value persists after return.
                        If Delta(0).GSDesign = 2 Then
                            Delta(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, StringTable.GetResourceString(1944410), 0, theHE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, theHE)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, theHE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, theHE)
                    Case 5, 6
                        If Delta(0).GSDesign = 5 Then
                            Delta(0).AlternativeHypo = 2
                        End If
                        ' For designs 5, 6, 8 and 9 the first heading row depends on
                        ' AlternativeHypo, which designs 5 and 8 have just forced to 2. So only
                        ' designs 6 and 9 can reach the Else branch.
                        If Delta(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, theHE)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, theHE)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, theHE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, theHE)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, theHE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, theHE)
                    Case 8, 9
                        If Delta(0).GSDesign = 8 Then
                            Delta(0).AlternativeHypo = 2
                        End If
                        If Delta(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, theHE)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, theHE)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, theHE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, theHE)
                End Select
            End If

            ' Counter is incremented on every row, even when GSDesign matches no case and nothing
            ' is appended, so it counts loop passes rather than written rows.
            Counter = Counter + 1
            ' Columns 2 and 3 of vRpt are never written. Designs 5, 6, 8 and 9 pass ten values
            ' through InvokeLateBound, while the other designs pass four or six through
            ' AppendNumberedValues.
            Select Case Delta(0).GSDesign
                Case 1
                    ' Design 1 uses only the four base columns 0, 1, 4 and 5, matching its
                    ' two-column heading rows above.
                    ArgumentBridge.AppendNumberedValues(vRpt(Ct, 0), 0, vRpt(Ct, 1), 0, vRpt(Ct, 4), 0, vRpt(Ct, 5), 0, theHE, "", 0)
                Case 2, 3
                    ArgumentBridge.AppendNumberedValues(vRpt(Ct, 0), 0, vRpt(Ct, 1), 0, vRpt(Ct, 4), 0, vRpt(Ct, 5), 0, vRpt(Ct, 6), 0, vRpt(Ct, 7), 0, theHE, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(vRpt(Ct, 0), 0, vRpt(Ct, 1), 0, vRpt(Ct, 4), 0, vRpt(Ct, 5), 0, vRpt(Ct, 6), 0, vRpt(Ct, 7), 0, theHE, "", 0)
                Case 5, 6
                    ' Columns 6 to 11 here line up with the four repeated column-name pairs in the
                    ' design 5 and 6 headings.
                    ArgumentBridge.InvokeLateBound(vRpt(Ct, 0), 0, vRpt(Ct, 1), 0, vRpt(Ct, 4), 0, vRpt(Ct, 5), 0, vRpt(Ct, 6), 0, vRpt(Ct, 7), 0, vRpt(Ct, 8), 0, vRpt(Ct, 9), 0, vRpt(Ct, 10), 0, vRpt(Ct, 11), 0, theHE, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(vRpt(Ct, 0), 0, vRpt(Ct, 1), 0, vRpt(Ct, 4), 0, vRpt(Ct, 5), 0, vRpt(Ct, 6), 0, vRpt(Ct, 7), 0, theHE, "", 0)
                Case 8, 9
                    ArgumentBridge.InvokeLateBound(vRpt(Ct, 0), 0, vRpt(Ct, 1), 0, vRpt(Ct, 4), 0, vRpt(Ct, 5), 0, vRpt(Ct, 6), 0, vRpt(Ct, 7), 0, vRpt(Ct, 8), 0, vRpt(Ct, 9), 0, vRpt(Ct, 10), 0, vRpt(Ct, 11), 0, theHE, "", 0)
            End Select
        Next Ct

        ' The footer and layout settings run once after all rows, even when no row or header was
        ' written.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, theHE, 0)
        ' The layout arguments are fixed literals, so every report built here gets the same
        ' centring, precision and margin values regardless of the inputs.
        ArgumentBridge.ApplyReportSettings(theHE, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
