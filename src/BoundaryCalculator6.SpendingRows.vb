Partial Module BoundaryCalculator6

#Region "Scaled Sample Space"
    'CYCLES......RULERS
    Private Sub WriteSpendingRows(ByRef z As Integer, ByVal iSummary As Integer, ByRef Cycl As Integer, ByRef Strm() As DesignModel.LookType, ByRef c As Integer, ByRef cLeft As Integer, ByRef dTargetPct As Double, ByRef S As String, ByRef RT As String, ByRef FS As String, ByRef SC As String, ByRef FP As String, ByRef Vl() As Object, ByRef Xx() As PanelObjects.RulerType, ByRef U As PanelObjects.HeType)
        ' Writes the error-spending table, one row per look from 1 to Cycl. Row values come
        ' from the stream at iSummary, while design code and boundary names come from Strm(0).
        ' z picks which boundary set is reported (0 to 3). When cLeft is nonzero no table is
        ' written and a title with a note takes its place. On return c holds the number of
        ' rows written.
        Dim R As Integer
        Dim j As Integer
        Dim strg() As String
        Dim strx() As String
        Dim sdSg() As String
        Dim sHdr() As String
        ' Only cLeft = 0 yields a table; any other value, positive or negative, takes the note
        ' branch.
        If cLeft = 0 Then
            ' R and c both start at zero so the heading block below runs on the first look
            ' only. R is set to 1 inside it and c grows with every row, so the test fails from
            ' the second look on.
            R = 0
            c = 0
            ' Index 0 of the cumulative lower spending is forced to zero, giving a zero start
            ' before look 1. This changes the caller's data.
            Strm(iSummary).BE.LoSpentCum(0) = 0
            For j = 1 To Cycl
                If (c = 0) Or (R = 0) Then
                    R = 1
                    ' A z outside 0 to 3 writes no title, and the subheading select below adds
                    ' nothing for it either.
                    Select Case z
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, U)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, U)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, U)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, U)
                    End Select
                    ' Only design codes above 3 get the target percentage subheading,
                    ' formatted with S.
                    If Strm(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(dTargetPct, S), 0, U, 3)
                    End If
                    ' z = 3 reports both boundary sets, so both names are listed.
                    Select Case z
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, Strm(0).BFE.Name, 0, U, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, Strm(0).BFE.Name, 0, U, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, Strm(0).BFH.Name, 0, U, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, Strm(0).BFE.Name, 0, U, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, Strm(0).BFH.Name, 0, U, 3)
                    End Select
                    ' Four heading rows are built. Each array holds 13 entries, but only the
                    ' first seven are passed on, matching the seven cells of a data row.
                    sHdr = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                                         StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                                         StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074),
                                         StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    strg = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                                         StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                                         StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994),
                                         StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    strx = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411),
                                         StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965),
                                         StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587),
                                         StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    sdSg = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634),
                                         StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587),
                                         StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608),
                                         StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The extra top heading row appears only for these design codes; designs
                    ' 1, 4 and 7 start at the second row.
                    Select Case Strm(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(sHdr(0), 0, sHdr(1), 0, sHdr(2), 0, sHdr(3), 0, sHdr(4), 0, sHdr(5), 0, sHdr(6), 0, U)
                    End Select
                    ArgumentBridge.InvokeLateCall(strg(0), 0, strg(1), 0, strg(2), 0, strg(3), 0, strg(4), 0, strg(5), 0, strg(6), 0, U)
                    ArgumentBridge.InvokeLateCall(strx(0), 0, strx(1), 0, strx(2), 0, strx(3), 0, strx(4), 0, strx(5), 0, strx(6), 0, U)
                    ArgumentBridge.InvokeLateCall(sdSg(0), 0, sdSg(1), 0, sdSg(2), 0, sdSg(3), 0, sdSg(4), 0, sdSg(5), 0, sdSg(6), 0, U)
                End If
                ' Vl is reallocated for every look, so no cell carries over from the previous
                ' row. Branches that set nothing leave cells 1 to 6 as Nothing, and the row
                ' then shows only the look number. These include designs 1 to 3, a z with no
                ' matching case, and a test direction other than 0 or 1.
                ReDim Vl(10)
                Vl(0) = j.ToString
                ' Looks past iSummary get a marker appended to their number; the footer
                ' written after the loop goes with it.
                If j > iSummary Then Vl(0) &= StringTable.GetResourceString(1942701)
                Select Case Strm(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case Strm(iSummary).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7 only z = 0 fills the row. Direction 1 reports the
                    ' lower spending and direction 0 the upper.
                    Case 4, 7
                        Select Case Strm(iSummary).BE.TestDirection
                            Case 1
                                Select Case z
                                    Case 0
                                        Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                        Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentInc(j), S)
                                        Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentCum(j), S)
                                        Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFE.NominalLevel(j), SC)
                                        Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentPctInc(j), FP)
                                        Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentPctCum(j), FP)
                                End Select
                            Case 0
                                Select Case z
                                    Case 0
                                        Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                        Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentInc(j), S)
                                        Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentCum(j), S)
                                        Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFE.NominalLevel(j), SC)
                                        Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentPctInc(j), FP)
                                        Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentPctCum(j), FP)
                                End Select
                        End Select
                    ' Designs 5 and 8 fill the row whatever z and the test direction are.
                    Case 5, 8
                        Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                        ' With FuncID 7 the total spent is halved for display, e.g. a stored
                        ' 0.05 shows as 0.025. Other function IDs show it as stored.
                        If Strm(iSummary).BFE.FuncID = 7 Then
                            Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentInc(j) / 2, S)
                            Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentCum(j) / 2, S)
                        Else
                            Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentInc(j), S)
                            Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentCum(j), S)
                        End If
                        Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFE.NominalLevel(j), SC)
                        Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentPctInc(j), FP)
                        Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentPctCum(j), FP)
                    ' Direction 1 is handled in the first select and jumps to nxtj123, so the
                    ' z select after it, which serves direction 0, is skipped. Any other
                    ' direction also jumps and leaves the row empty.
                    Case 6, 9
                        Select Case Strm(iSummary).BE.TestDirection
                            Case 1
                                Select Case z
                                    Case 1
                                        Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                        ' The rule is the reverse of designs 5 and 8: FuncID 7
                                        ' shows the one-sided value as stored, and any other
                                        ' ID doubles it, e.g. a stored 0.0125 shows as 0.025.
                                        If Strm(iSummary).BFE.FuncID = 7 Then
                                            Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentInc(j), S)
                                            Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentCum(j), S)
                                        Else
                                            Vl(2) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFE.LoSpentInc(j), S)
                                            Vl(3) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFE.LoSpentCum(j), S)
                                        End If
                                        Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFE.NominalLevel(j), SC)
                                        Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentPctInc(j), FP)
                                        Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.LoSpentPctCum(j), FP)
                                        GoTo nxtj123
                                    Case 2
                                        Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                        If Strm(iSummary).BFH.FuncID = 7 Then
                                            Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFH.HiSpentInc(j), S)
                                            Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFH.HiSpentCum(j), S)
                                        Else
                                            Vl(2) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFH.HiSpentInc(j), S)
                                            Vl(3) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFH.HiSpentCum(j), S)
                                        End If
                                        Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFH.NominalLevel(j), SC)
                                        Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFH.HiSpentPctInc(j), FP)
                                        Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFH.HiSpentPctCum(j), FP)
                                        GoTo nxtj123
                                    Case 3
                                        Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                        Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentInc(j), S)
                                        Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentCum(j), S)
                                        ' The nominal-level cell holds a fixed text on look 1
                                        ' and is blank on every later look.
                                        Select Case j
                                            Case 1
                                                Vl(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Vl(4) = ""
                                            Case Else
                                                Vl(4) = ""
                                        End Select
                                        Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentPctInc(j), FP)
                                        Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentPctCum(j), FP)
                                        GoTo nxtj123
                                    Case Else
                                        GoTo nxtj123
                                End Select
                            Case 0
                            Case Else
                                GoTo nxtj123
                        End Select
                        ' Reached only for direction 0. z = 1 shows the upper spending of BFE
                        ' and z = 2 the lower spending of BFH, the mirror of the direction 1
                        ' branch.
                        Select Case z
                            Case 1
                                Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                If Strm(iSummary).BFE.FuncID = 7 Then
                                    Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentInc(j), S)
                                    Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentCum(j), S)
                                Else
                                    Vl(2) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFE.HiSpentInc(j), S)
                                    Vl(3) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFE.HiSpentCum(j), S)
                                End If
                                Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFE.NominalLevel(j), SC)
                                Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentPctInc(j), FP)
                                Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.HiSpentPctCum(j), FP)
                            Case 2
                                Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                If Strm(iSummary).BFH.FuncID = 7 Then
                                    Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFH.LoSpentInc(j), S)
                                    Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFH.LoSpentCum(j), S)
                                Else
                                    Vl(2) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFH.LoSpentInc(j), S)
                                    Vl(3) = ValueFormatter.FormatValue(2 * Strm(iSummary).BFH.LoSpentCum(j), S)
                                End If
                                Vl(4) = ValueFormatter.FormatValue(Strm(iSummary).BFH.NominalLevel(j), SC)
                                Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFH.LoSpentPctInc(j), FP)
                                Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFH.LoSpentPctCum(j), FP)
                            Case 3
                                Vl(1) = ValueFormatter.FormatValue(Strm(iSummary).InfoPropsAct(j), FS)
                                Vl(2) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentInc(j), S)
                                Vl(3) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentCum(j), S)
                                Select Case j
                                    Case 1
                                        Vl(4) = StringTable.GetResourceString(834185)
                                    Case 2
                                        Vl(4) = ""
                                    Case Else
                                        Vl(4) = ""
                                End Select
                                Vl(5) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentPctInc(j), FP)
                                Vl(6) = ValueFormatter.FormatValue(Strm(iSummary).BFE.TotSpentPctCum(j), FP)
                        End Select
                End Select
nxtj123:
                ' c counts rows written and is tested at the top of the loop. It grows on
                ' every pass, including those that jump here with empty cells.
                c += 1
                ArgumentBridge.AppendNumberedValues(Vl(0), 0, Vl(1), 0, Vl(2), 0, Vl(3), 0, Vl(4), 0, Vl(5), 0, Vl(6), 0, U, "", 0)
            Next j
            ' The footer appears only when the table runs past iSummary, that is, when some
            ' rows carry the marker added above.
            If (iSummary < Cycl) Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, U, 0)
            End If
        Else
            ' Note branch: a title, a blank subheading line, then the note text.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, U)
            ArgumentBridge.AddFirstSubheading("", 0, U, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, U, 3)
        End If
        ' Layout settings are applied in both branches, after all content has been added.
        ArgumentBridge.ApplyReportSettings(U, MatrixPrinter.ReportLayout.Center,
                     ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0,
                     Pass2023.Enums._Precision.Double, 1, 1 / 4, 1 / 2, 1, 1 / 2, 1 / 2, 1 / 2, 1 / 2, 1 / 4, 1 / 4, 1 / 4, 1 / 2, 1 / 2)
    End Sub

#End Region 'Scaled Sample Space
End Module
