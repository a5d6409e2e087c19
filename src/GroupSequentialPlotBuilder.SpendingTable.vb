Imports Pass2023.Enums

Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Writes the spending table for one column choice (col 0 to 3), one row per look from 1 to
    ''' look, with headings set by GSDesign and TestDirection. When can1Month is nonzero it writes a
    ''' notice instead. curVals and cont_Row are ByRef and keep the last row's array and the row
    ''' count.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef col As Integer, ByVal row As Integer, ByRef look As Integer, ByRef pass_Context As DesignModel.LookType(), ByRef cont_Row As Integer, ByRef can1Month As Integer, ByRef can1DzMonth As Double, ByRef ssEvalLimits As String, ByRef ssEvalLimitsPct As String, ByRef backcolor1 As String, ByRef backcolor2 As String, ByRef textcolor As String, ByRef curVals As Object(), ByRef QCL_ As PanelObjects.RulerType(), ByRef x_ As PanelObjects.HeType)
        ' A nonzero can1Month skips the table and writes only a title, an empty subheading and a
        ' notice.
        If can1Month = 0 Then
            Dim flagON As Integer = 0
            cont_Row = 0
            ' Slot 0 of BE.LoSpentCum is zeroed before any row is written. The loop itself reads
            ' only slots 1 to look.
            pass_Context(row).BE.LoSpentCum(0) = 0
            ' When look is below 1 the loop makes no pass, so neither headings nor rows are
            ' written.
            For lk1 As Integer = 1 To look
                ' cont_Row and flagON both start at 0 and both become nonzero during the first
                ' pass. So the title, subheadings and header rows are written once, before look 1
                ' only.
                If cont_Row = 0 Or flagON = 0 Then
                    flagON = 1
                    ' аналисис
                    Select Case col
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, x_)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, x_)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, x_)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, x_)
                    End Select
                    ' Designs above 3 show an extra subheading with can1DzMonth, formatted with
                    ' ssEvalLimits like the spent amounts.
                    If pass_Context(0).GSDesign > 3 Then
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, FormatValue(can1DzMonth, ssEvalLimits), 0, x_, 3)
                    End If
                    Select Case col
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, pass_Context(0).BFE.Name, 0, x_, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, pass_Context(0).BFE.Name, 0, x_, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, pass_Context(0).BFH.Name, 0, x_, 3)
                        ' col 3 covers both BFE and BFH, so it gets both subheadings, BFE first.
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, pass_Context(0).BFE.Name, 0, x_, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, pass_Context(0).BFH.Name, 0, x_, 3)
                    End Select
                    ' Each header array has 13 entries, but only the first 7 are written, one per
                    ' table column, matching the seven cells of each data row.
                    Dim vSS11 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim vSS1Z = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim vSS2Z = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim vSS21 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    '
                    Select Case pass_Context(0).GSDesign
                        ' This header row appears only for designs 2, 3, 5, 6, 8 and 9, which get
                        ' four header rows; all other designs get three.
                        Case 2, 3, 5, 6, 8, 9
                            ' ======
                            ArgumentBridge.InvokeLateCall(vSS11(0), 0, vSS11(1), 0, vSS11(2), 0, vSS11(3), 0, vSS11(4), 0, vSS11(5), 0, vSS11(6), 0, x_)
                            '
                    End Select
                    '
                    ArgumentBridge.InvokeLateCall(vSS1Z(0), 0, vSS1Z(1), 0, vSS1Z(2), 0, vSS1Z(3), 0, vSS1Z(4), 0, vSS1Z(5), 0, vSS1Z(6), 0, x_)
                    '
                    ArgumentBridge.InvokeLateCall(vSS2Z(0), 0, vSS2Z(1), 0, vSS2Z(2), 0, vSS2Z(3), 0, vSS2Z(4), 0, vSS2Z(5), 0, vSS2Z(6), 0, x_)
                    '
                    ArgumentBridge.InvokeLateCall(vSS21(0), 0, vSS21(1), 0, vSS21(2), 0, vSS21(3), 0, vSS21(4), 0, vSS21(5), 0, vSS21(6), 0, x_)
                End If
                ' A new 11-slot array is made for every look, so no value carries over from the
                ' previous row. Only slots 0 to 6 are written out, and a slot no branch fills
                ' stays Nothing.
                curVals = New Object(10) {}
                curVals(0) = lk1.ToString()
                ' Looks numbered above row get the extra suffix text. With row = 2 and look = 4,
                ' looks 3 and 4 are marked, and the footer below is written because 2 < 4.
                If (lk1 > row) Then
                    curVals(0) &= StringTable.GetResourceString(1942701)
                End If
                ' Only designs 4 to 9 fill value cells; for any other GSDesign each row carries
                ' just the look number. Designs 4 and 7 fill cells only when col is 0. Designs 6
                ' and 9 fill them only when col is 1 to 3. Designs 5 and 8 fill them whatever col
                ' and direction are.
                Select Case pass_Context(0).GSDesign
                    Case 4, 7
                        ' TestDirection 1 reads the Lo arrays and 0 reads the Hi arrays. Any other
                        ' value leaves cells 1 to 6 unset.
                        Select Case pass_Context(row).BE.TestDirection
                            Case 1
                                Select Case col
                                    Case 0
                                        ' The information fraction uses backcolor1, the nominal
                                        ' level backcolor2 and the percentages textcolor as their
                                        ' formats. Spent amounts use ssEvalLimits in every branch.
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        curVals(2) = FormatValue(pass_Context(row).BFE.LoSpentInc(lk1), ssEvalLimits)
                                        curVals(3) = FormatValue(pass_Context(row).BFE.LoSpentCum(lk1), ssEvalLimits)
                                        curVals(4) = FormatValue(pass_Context(row).BFE.NominalLevel(lk1), backcolor2)
                                        curVals(5) = FormatValue(pass_Context(row).BFE.LoSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFE.LoSpentPctCum(lk1), textcolor)
                                End Select
                            Case 0
                                Select Case col
                                    Case 0
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        curVals(2) = FormatValue(pass_Context(row).BFE.HiSpentInc(lk1), ssEvalLimits)
                                        curVals(3) = FormatValue(pass_Context(row).BFE.HiSpentCum(lk1), ssEvalLimits)
                                        curVals(4) = FormatValue(pass_Context(row).BFE.NominalLevel(lk1), backcolor2)
                                        curVals(5) = FormatValue(pass_Context(row).BFE.HiSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFE.HiSpentPctCum(lk1), textcolor)
                                End Select
                        End Select
                    Case 5, 8
                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                        If (pass_Context(row).BFE.FuncID = 7) Then
                            ' When FuncID is 7 the total spent is shown halved, so a TotSpentInc
                            ' of 0.02 prints as 0.01. Any other FuncID shows it as stored.
                            curVals(2) = FormatValue(pass_Context(row).BFE.TotSpentInc(lk1) / 2, ssEvalLimits)
                            curVals(3) = FormatValue(pass_Context(row).BFE.TotSpentCum(lk1) / 2, ssEvalLimits)
                        Else
                            curVals(2) = FormatValue(pass_Context(row).BFE.TotSpentInc(lk1), ssEvalLimits)
                            curVals(3) = FormatValue(pass_Context(row).BFE.TotSpentCum(lk1), ssEvalLimits)
                        End If
                        curVals(4) = FormatValue(pass_Context(row).BFE.NominalLevel(lk1), backcolor2)
                        curVals(5) = FormatValue(pass_Context(row).BFE.TotSpentPctInc(lk1), textcolor)
                        curVals(6) = FormatValue(pass_Context(row).BFE.TotSpentPctCum(lk1), textcolor)
                    Case 6, 9
                        ' For designs 6 and 9 the direction also picks the side for each object.
                        ' Direction 1 shows BFE Lo and BFH Hi; direction 0 shows BFE Hi and BFH
                        ' Lo.
                        Select Case pass_Context(row).BE.TestDirection
                            Case 1
                                Select Case col
                                    Case 1
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        If pass_Context(row).BFE.FuncID = 7 Then
                                            curVals(2) = FormatValue(pass_Context(row).BFE.LoSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(pass_Context(row).BFE.LoSpentCum(lk1), ssEvalLimits)
                                        Else
                                            ' Here the rule runs the other way. When FuncID is not
                                            ' 7, the one-sided amount is doubled, so a LoSpentInc
                                            ' of 0.0125 prints as 0.025. When FuncID is 7 it
                                            ' prints as stored. The same rule holds for the BFH
                                            ' columns and for direction 0 below.
                                            curVals(2) = FormatValue(2 * pass_Context(row).BFE.LoSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(2 * pass_Context(row).BFE.LoSpentCum(lk1), ssEvalLimits)
                                        End If
                                        curVals(4) = FormatValue(pass_Context(row).BFE.NominalLevel(lk1), backcolor2)
                                        curVals(5) = FormatValue(pass_Context(row).BFE.LoSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFE.LoSpentPctCum(lk1), textcolor)
                                    Case 2
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        If pass_Context(row).BFH.FuncID = 7 Then
                                            curVals(2) = FormatValue(pass_Context(row).BFH.HiSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(pass_Context(row).BFH.HiSpentCum(lk1), ssEvalLimits)
                                        Else
                                            curVals(2) = FormatValue(2 * pass_Context(row).BFH.HiSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(2 * pass_Context(row).BFH.HiSpentCum(lk1), ssEvalLimits)
                                        End If
                                        curVals(4) = FormatValue(pass_Context(row).BFH.NominalLevel(lk1), backcolor2)
                                        curVals(5) = FormatValue(pass_Context(row).BFH.HiSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFH.HiSpentPctCum(lk1), textcolor)
                                    Case 3
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        curVals(2) = FormatValue(pass_Context(row).BFE.TotSpentInc(lk1), ssEvalLimits)
                                        curVals(3) = FormatValue(pass_Context(row).BFE.TotSpentCum(lk1), ssEvalLimits)
                                        ' The nominal-level cell of col 3 holds a fixed text on
                                        ' look 1 and is blank on every later look.
                                        Select Case lk1
                                            Case 1 : curVals(4) = StringTable.GetResourceString(834185)
                                            Case 2 : curVals(4) = ""
                                            Case Else : curVals(4) = ""
                                        End Select
                                        curVals(5) = FormatValue(pass_Context(row).BFE.TotSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFE.TotSpentPctCum(lk1), textcolor)
                                End Select
                            Case 0
                                Select Case col
                                    Case 1
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        If pass_Context(row).BFE.FuncID = 7 Then
                                            curVals(2) = FormatValue(pass_Context(row).BFE.HiSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(pass_Context(row).BFE.HiSpentCum(lk1), ssEvalLimits)
                                        Else
                                            curVals(2) = FormatValue(2 * pass_Context(row).BFE.HiSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(2 * pass_Context(row).BFE.HiSpentCum(lk1), ssEvalLimits)
                                        End If
                                        curVals(4) = FormatValue(pass_Context(row).BFE.NominalLevel(lk1), backcolor2)
                                        curVals(5) = FormatValue(pass_Context(row).BFE.HiSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFE.HiSpentPctCum(lk1), textcolor)
                                    Case 2
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        If pass_Context(row).BFH.FuncID = 7 Then
                                            curVals(2) = FormatValue(pass_Context(row).BFH.LoSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(pass_Context(row).BFH.LoSpentCum(lk1), ssEvalLimits)
                                        Else
                                            curVals(2) = FormatValue(2 * pass_Context(row).BFH.LoSpentInc(lk1), ssEvalLimits)
                                            curVals(3) = FormatValue(2 * pass_Context(row).BFH.LoSpentCum(lk1), ssEvalLimits)
                                        End If
                                        curVals(4) = FormatValue(pass_Context(row).BFH.NominalLevel(lk1), backcolor2)
                                        curVals(5) = FormatValue(pass_Context(row).BFH.LoSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFH.LoSpentPctCum(lk1), textcolor)
                                    Case 3
                                        curVals(1) = FormatValue(pass_Context(row).InfoPropsAct(lk1), backcolor1)
                                        curVals(2) = FormatValue(pass_Context(row).BFE.TotSpentInc(lk1), ssEvalLimits)
                                        curVals(3) = FormatValue(pass_Context(row).BFE.TotSpentCum(lk1), ssEvalLimits)
                                        Select Case lk1
                                            Case 1 : curVals(4) = StringTable.GetResourceString(834185)
                                            Case 2 : curVals(4) = ""
                                            Case Else : curVals(4) = ""
                                        End Select
                                        curVals(5) = FormatValue(pass_Context(row).BFE.TotSpentPctInc(lk1), textcolor)
                                        curVals(6) = FormatValue(pass_Context(row).BFE.TotSpentPctCum(lk1), textcolor)
                                End Select
                        End Select
                End Select
                ' cont_Row is passed ByRef, so the caller gets the number of rows written, which
                ' equals look when look is at least 1.
                cont_Row += 1
                ArgumentBridge.AppendNumberedValues(curVals(0), 0, curVals(1), 0, curVals(2), 0, curVals(3), 0, curVals(4), 0, curVals(5), 0, curVals(6), 0, x_, "", 0)
            Next lk1
            ' The footer appears only when some looks were marked above, which is exactly when row
            ' < look.
            If row < look Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, x_, 0)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, x_)
            ArgumentBridge.AddFirstSubheading("", 0, x_, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, x_, 3)
        End If
        ' Layout settings are applied in both branches, after the table or the notice has been
        ' written.
        ArgumentBridge.ApplyReportSettings(x_, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
