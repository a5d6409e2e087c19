Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Imports TXTextControl

Partial Module BoundaryProbabilities

    ''' <summary>
    ''' Writes the spending table when sw is 0, otherwise a notice in its place. Rows always
    ''' read from lktab(snb), whatever look s is printed, and spst and rowvals are left holding
    ''' the row count and the last row for the caller.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef ftype As Integer, ByVal snb As Integer, ByRef nob As Integer, ByRef lktab() As LookType, ByRef spst As Integer, ByRef sw As Integer, ByRef ftol As Double, ByRef txtfxns As String, ByRef txtfxnh As String, ByRef txtnegcum As String, ByRef txtnegpctcum As String, ByRef txt100 As String, ByRef rowvals() As Object, ByRef RBtab() As RulerType, ByRef dfile As HeType)
        If sw = 0 Then
            Dim i5 As Integer = 0
            spst = 0
            ' Sets the cumulative lower spending before any look to zero in the caller's
            ' table. Index 0 is the entry before any look, since the rows start at look 1.
            lktab(snb).BE.LoSpentCum(0) = 0.0
            ' If nob is below 1, the loop does not run, so no title, header or rows are
            ' written. The layout call at the end still runs.
            For s = 1 To nob
                ' The header block runs only on the first pass. i5 is set to 1 here and spst
                ' is incremented after every row, so both tests are false from the second look
                ' on. Because Or evaluates both operands, either counter alone would keep the
                ' header to one pass.
                If spst = 0 Or i5 = 0 Then
                    i5 = 1
                    Select Case ftype
                        Case 0 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, dfile)
                        Case 1 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, dfile)
                        Case 2 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, dfile)
                        Case 3 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, dfile)
                    End Select
                    ' The tolerance subheading appears only for designs above 3.
                    If lktab(0).GSDesign > 3 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(ftol, txtfxns), 0, dfile, 3)
                    Select Case ftype
                        Case 0 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, lktab(0).BFE.Name, 0, dfile, 3)
                        Case 1 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, lktab(0).BFE.Name, 0, dfile, 3)
                        Case 2 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, lktab(0).BFH.Name, 0, dfile, 3)
                        ' Combined spending names both the efficacy and the harm function. It
                        ' reuses the efficacy label from ftype 1.
                        Case 3 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, lktab(0).BFE.Name, 0, dfile, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, lktab(0).BFH.Name, 0, dfile, 3)
                    End Select
                    ' Four header lines fill seven columns, matching the seven row values.
                    ' Slots 7 to 12 stay empty.
                    Dim tsp(12), dlinl(), dlinsp(), dlinsh(), dblkl() As String
                    tsp(0) = StringTable.GetResourceString(281104) : tsp(1) = StringTable.GetResourceString(1478227) : tsp(2) = StringTable.GetResourceString(1478074)
                    tsp(3) = StringTable.GetResourceString(1478074) : tsp(4) = StringTable.GetResourceString(1942525) : tsp(5) = StringTable.GetResourceString(1478074)
                    tsp(6) = StringTable.GetResourceString(1478074) : tsp(7) = "" : tsp(8) = "" : tsp(9) = "" : tsp(10) = "" : tsp(11) = "" : tsp(12) = ""
                    dlinl = tsp
                    ' The array has to be reallocated before it is refilled. dlinl = tsp
                    ' copies the reference, so writing into the same array would overwrite the
                    ' header line just stored.
                    ReDim tsp(12)
                    tsp(0) = StringTable.GetResourceString(281104) : tsp(1) = StringTable.GetResourceString(1478227) : tsp(2) = StringTable.GetResourceString(1478074)
                    tsp(3) = StringTable.GetResourceString(1478074) : tsp(4) = StringTable.GetResourceString(1942546) : tsp(5) = StringTable.GetResourceString(124994)
                    tsp(6) = StringTable.GetResourceString(1894965) : tsp(7) = "" : tsp(8) = "" : tsp(9) = "" : tsp(10) = "" : tsp(11) = "" : tsp(12) = ""
                    dlinsp = tsp
                    ReDim tsp(12)
                    tsp(0) = StringTable.GetResourceString(281104) : tsp(1) = StringTable.GetResourceString(74411) : tsp(2) = StringTable.GetResourceString(1943587)
                    tsp(3) = StringTable.GetResourceString(1894965) : tsp(4) = StringTable.GetResourceString(1942613) : tsp(5) = StringTable.GetResourceString(1943587)
                    tsp(6) = StringTable.GetResourceString(124994) : tsp(7) = "" : tsp(8) = "" : tsp(9) = "" : tsp(10) = "" : tsp(11) = "" : tsp(12) = ""
                    dlinsh = tsp
                    ReDim tsp(12)
                    tsp(0) = StringTable.GetResourceString(74400) : tsp(1) = StringTable.GetResourceString(1942634) : tsp(2) = StringTable.GetResourceString(1943608)
                    tsp(3) = StringTable.GetResourceString(1943587) : tsp(4) = StringTable.GetResourceString(1943629) : tsp(5) = StringTable.GetResourceString(1943608)
                    tsp(6) = StringTable.GetResourceString(1943587) : tsp(7) = "" : tsp(8) = "" : tsp(9) = "" : tsp(10) = "" : tsp(11) = "" : tsp(12) = ""
                    dblkl = tsp
                    Select Case lktab(0).GSDesign
                        ' The extra top header line is written only for these designs. The
                        ' other three lines are written for every design.
                        Case 2, 3, 5, 6, 8, 9
                            Call ArgumentBridge.InvokeLateCall(dlinl(0), 0, dlinl(1), 0, dlinl(2), 0, dlinl(3), 0, dlinl(4), 0, dlinl(5), 0, dlinl(6), 0, dfile)
                    End Select
                    Call ArgumentBridge.InvokeLateCall(dlinsp(0), 0, dlinsp(1), 0, dlinsp(2), 0, dlinsp(3), 0, dlinsp(4), 0, dlinsp(5), 0, dlinsp(6), 0, dfile)
                    Call ArgumentBridge.InvokeLateCall(dlinsh(0), 0, dlinsh(1), 0, dlinsh(2), 0, dlinsh(3), 0, dlinsh(4), 0, dlinsh(5), 0, dlinsh(6), 0, dfile)
                    Call ArgumentBridge.InvokeLateCall(dblkl(0), 0, dblkl(1), 0, dblkl(2), 0, dblkl(3), 0, dblkl(4), 0, dblkl(5), 0, dblkl(6), 0, dfile)
                End If
                ' A fresh array for each row means any column not set below stays Nothing.
                ' This happens for designs 1 to 3, for unlisted designs, and for
                ' design/ftype/direction combinations with no case. Those rows carry only the
                ' look number.
                ReDim rowvals(10)
                rowvals(0) = s.ToString
                ' Looks after snb get a marker suffix. The footer after the loop is written in
                ' the same case, snb < nob, so the marker and its note appear together.
                If s > snb Then rowvals(0) &= StringTable.GetResourceString(1942701)
                Select Case lktab(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case lktab(snb).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' Designs 4 and 7 fill values only for ftype 0. Direction 1 reads the
                    ' lower (Lo) spending arrays and direction 0 the upper (Hi) ones.
                    Case 4, 7
                        Select Case lktab(snb).BE.TestDirection
                            Case 1
                                Select Case ftype
                                    Case 0
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentInc(s), txtfxns)
                                        rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentCum(s), txtfxns)
                                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFE.NominalLevel(s), txtnegpctcum)
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentPctCum(s), txt100)
                                End Select
                            Case 0
                                Select Case ftype
                                    Case 0
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentInc(s), txtfxns)
                                        rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentCum(s), txtfxns)
                                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFE.NominalLevel(s), txtnegpctcum)
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentPctCum(s), txt100)
                                End Select
                        End Select
                    Case 5, 8
                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                        ' With FuncID 7, the stored total is halved before it is shown. For
                        ' example, a stored 0.05 prints as 0.025. The percentage columns below
                        ' are printed as stored.
                        If lktab(snb).BFE.FuncID = 7 Then
                            rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentInc(s) / 2, txtfxns)
                            rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentCum(s) / 2, txtfxns)
                        Else
                            rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentInc(s), txtfxns)
                            rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentCum(s), txtfxns)
                        End If
                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFE.NominalLevel(s), txtnegpctcum)
                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentPctInc(s), txt100)
                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentPctCum(s), txt100)
                    Case 6, 9
                        ' For designs 6 and 9, ftype 1 reads the efficacy function and ftype 2
                        ' the harm function. The direction decides between Lo and Hi for each:
                        ' direction 1 shows Lo for efficacy and Hi for harm, and direction 0
                        ' the reverse.
                        Select Case lktab(snb).BE.TestDirection
                            Case 1
                                Select Case ftype
                                    Case 1
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        ' The factor runs the other way from the
                                        ' total-spending case. FuncID 7 prints the stored
                                        ' one-sided value unchanged, and any other function
                                        ' doubles it, so 0.0125 prints as 0.025. Only the
                                        ' incremental and cumulative columns change; the
                                        ' percentages do not.
                                        If lktab(snb).BFE.FuncID = 7 Then
                                            rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentCum(s), txtfxns)
                                        Else
                                            rowvals(2) = ValueFormatter.FormatValue(2 * lktab(snb).BFE.LoSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(2 * lktab(snb).BFE.LoSpentCum(s), txtfxns)
                                        End If
                                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFE.NominalLevel(s), txtnegpctcum)
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.LoSpentPctCum(s), txt100)
                                    Case 2
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        If lktab(snb).BFH.FuncID = 7 Then
                                            rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFH.HiSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFH.HiSpentCum(s), txtfxns)
                                        Else
                                            rowvals(2) = ValueFormatter.FormatValue(2 * lktab(snb).BFH.HiSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(2 * lktab(snb).BFH.HiSpentCum(s), txtfxns)
                                        End If
                                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFH.NominalLevel(s), txtnegpctcum)
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFH.HiSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFH.HiSpentPctCum(s), txt100)
                                    Case 3
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentInc(s), txtfxns)
                                        rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentCum(s), txtfxns)
                                        ' For combined spending (ftype 3), only the first look
                                        ' shows text in the nominal level column. Looks 2 and
                                        ' later print an empty cell.
                                        Select Case s
                                            Case 1 : rowvals(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowvals(4) = ""
                                            Case Else : rowvals(4) = ""
                                        End Select
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentPctCum(s), txt100)
                                End Select
                            Case 0
                                Select Case ftype
                                    Case 1
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        If lktab(snb).BFE.FuncID = 7 Then
                                            rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentCum(s), txtfxns)
                                        Else
                                            rowvals(2) = ValueFormatter.FormatValue(2 * lktab(snb).BFE.HiSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(2 * lktab(snb).BFE.HiSpentCum(s), txtfxns)
                                        End If
                                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFE.NominalLevel(s), txtnegpctcum)
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.HiSpentPctCum(s), txt100)
                                    Case 2
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        If lktab(snb).BFH.FuncID = 7 Then
                                            rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFH.LoSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFH.LoSpentCum(s), txtfxns)
                                        Else
                                            rowvals(2) = ValueFormatter.FormatValue(2 * lktab(snb).BFH.LoSpentInc(s), txtfxns)
                                            rowvals(3) = ValueFormatter.FormatValue(2 * lktab(snb).BFH.LoSpentCum(s), txtfxns)
                                        End If
                                        rowvals(4) = ValueFormatter.FormatValue(lktab(snb).BFH.NominalLevel(s), txtnegpctcum)
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFH.LoSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFH.LoSpentPctCum(s), txt100)
                                    Case 3
                                        rowvals(1) = ValueFormatter.FormatValue(lktab(snb).InfoPropsAct(s), txtnegcum)
                                        rowvals(2) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentInc(s), txtfxns)
                                        rowvals(3) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentCum(s), txtfxns)
                                        Select Case s
                                            Case 1 : rowvals(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowvals(4) = ""
                                            Case Else : rowvals(4) = ""
                                        End Select
                                        rowvals(5) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentPctInc(s), txt100)
                                        rowvals(6) = ValueFormatter.FormatValue(lktab(snb).BFE.TotSpentPctCum(s), txt100)
                                End Select
                        End Select
                    Case Else
                End Select
                ' The count is taken before the row is appended, so after the loop spst equals
                ' nob.
                spst += 1
                Call ArgumentBridge.AppendNumberedValues(rowvals(0), 0, rowvals(1), 0, rowvals(2), 0, rowvals(3), 0, rowvals(4), 0, rowvals(5), 0, rowvals(6), 0, dfile, "", 0)
            Next s
            If snb < nob Then Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, dfile, 0)
        Else
            ' When the boundaries could not be computed, this notice replaces the whole table.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, dfile)
            Call ArgumentBridge.AddFirstSubheading("", 0, dfile, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, dfile, 3)
        End If
        ' Layout settings are applied in both branches, and also when no rows were written.
        Call ArgumentBridge.ApplyReportSettings(dfile, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
