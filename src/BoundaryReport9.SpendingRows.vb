Partial Module BoundaryReport9
    ''' <summary>
    ''' Writes one row per look from 1 to th using the arrays of sh(mg), with the column headings
    ''' written once before the first row. When eg is nonzero, only a title and a notice are
    ''' written. Every array read here must hold at least th + 1 entries, since looks are indexed
    ''' from 1 to th. ei is passed back as the number of rows written.
    ''' </summary>
    Private Sub BuildSpendingRows(ByRef ff As Integer, ByVal mg As Integer, ByRef th As Integer, ByRef sh As DesignModel.LookType(), ByRef ei As Integer, ByRef eg As Integer, ByRef ag As Double, ByRef c As String, ByRef ca As String, ByRef hg As String, ByRef bk As String, ByRef bl As String, ByRef w As Object(), ByRef x1 As PanelObjects.RulerType(), ByRef si As PanelObjects.HeType)
        'Output Delta Spent Information Criterion
        If eg = 0 Then

            ' cx and ei together gate the heading block below. Both are reset here, so the
            ' headings are written again on every call.
            Dim cx As Integer = 0
            ei = 0
            ' Look 0 of the lower cumulative spending is set to zero. The loop starts at 1, so
            ' this entry is never printed here, but it stays set in sh(mg) for the caller.
            sh(mg).BE.LoSpentCum(0) = 0

            ' If th is below 1, the loop body never runs. Then no headings and no rows are
            ' written, only the final settings.
            For jm As Integer = 1 To th
                ' This is true only on the first pass, because cx becomes 1 here and ei is
                ' incremented after each row.
                If ei = 0 Or cx = 0 Then
                    cx = 1
                    ' An ff outside 0 to 3 writes no title and no boundary-name subheading.
                    Select Case ff
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, si)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, si)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, si)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, si)
                    End Select

                    ' The first subheading shows ag in format c, the same format used for the
                    ' spent columns.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(ag, c), 0, si, 3)
                    Select Case ff
                        Case 0
                            ' Boundary names come from sh(0), while the row values below come from
                            ' sh(mg).
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, sh(0).BE.Name, 0, si, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, sh(0).BE.Name, 0, si, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, sh(0).BH.Name, 0, si, 3)
                        Case 3
                            ' ff 3 names both the BE and the BH boundaries.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, sh(0).BE.Name, 0, si, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, sh(0).BH.Name, 0, si, 3)
                    End Select

                    ' Only elements 0 to 6 of each heading array are passed on, matching the seven
                    ' columns w(0) to w(6) of each row.
                    Dim s3(12) As String
                    s3(0) = StringTable.GetResourceString(281104)
                    s3(1) = StringTable.GetResourceString(74411)
                    s3(2) = StringTable.GetResourceString(74434)
                    s3(3) = StringTable.GetResourceString(1942590)
                    s3(4) = StringTable.GetResourceString(1942613)
                    s3(5) = StringTable.GetResourceString(74434)
                    s3(6) = StringTable.GetResourceString(1942567)
                    s3(7) = ""
                    s3(8) = ""
                    s3(9) = ""
                    s3(10) = ""
                    s3(11) = ""
                    s3(12) = ""

                    Dim s4(12) As String
                    s4(0) = StringTable.GetResourceString(281104)
                    s4(1) = StringTable.GetResourceString(1478227)
                    s4(2) = StringTable.GetResourceString(1478227)
                    s4(3) = StringTable.GetResourceString(1478227)
                    s4(4) = StringTable.GetResourceString(1942525)
                    s4(5) = StringTable.GetResourceString(1478227)
                    s4(6) = StringTable.GetResourceString(1478074)
                    s4(7) = ""
                    s4(8) = ""
                    s4(9) = ""
                    s4(10) = ""
                    s4(11) = ""
                    s4(12) = ""

                    Dim s5(12) As String
                    s5(0) = StringTable.GetResourceString(281104)
                    s5(1) = StringTable.GetResourceString(1478227)
                    s5(2) = StringTable.GetResourceString(1478227)
                    s5(3) = StringTable.GetResourceString(1478227)
                    s5(4) = StringTable.GetResourceString(1942546)
                    s5(5) = StringTable.GetResourceString(1942567)
                    s5(6) = StringTable.GetResourceString(1942590)
                    s5(7) = ""
                    s5(8) = ""
                    s5(9) = ""
                    s5(10) = ""
                    s5(11) = ""
                    s5(12) = ""

                    Dim s6(12) As String
                    s6(0) = StringTable.GetResourceString(74400)
                    s6(1) = StringTable.GetResourceString(1942634)
                    s6(2) = StringTable.GetResourceString(1942657)
                    s6(3) = StringTable.GetResourceString(74434)
                    s6(4) = StringTable.GetResourceString(1942680)
                    s6(5) = StringTable.GetResourceString(1942657)
                    s6(6) = StringTable.GetResourceString(74434)
                    s6(7) = ""
                    s6(8) = ""
                    s6(9) = ""
                    s6(10) = ""
                    s6(11) = ""
                    s6(12) = ""

                    ' The extra heading line s4 is written only for these design codes. The other
                    ' three heading lines follow in the fixed order s5, s3, s6 for every design.
                    Select Case sh(0).GSDesign

                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(s4(0), 0, s4(1), 0, s4(2), 0, s4(3), 0, s4(4), 0, s4(5), 0, s4(6), 0, si)

                    End Select
                    ArgumentBridge.InvokeLateCall(s5(0), 0, s5(1), 0, s5(2), 0, s5(3), 0, s5(4), 0, s5(5), 0, s5(6), 0, si)
                    ArgumentBridge.InvokeLateCall(s3(0), 0, s3(1), 0, s3(2), 0, s3(3), 0, s3(4), 0, s3(5), 0, s3(6), 0, si)
                    ArgumentBridge.InvokeLateCall(s6(0), 0, s6(1), 0, s6(2), 0, s6(3), 0, s6(4), 0, s6(5), 0, s6(6), 0, si)
                End If

                ' A fresh array per row keeps values from the previous look from carrying over. A
                ' branch below that matches nothing leaves columns 1 to 6 as Nothing, so the row
                ' still prints with its look number.
                w = New Object(10) {}
                w(0) = jm.ToString
                ' Looks after mg get a marker suffix. The footer written after the loop depends on
                ' the same mg < th condition.
                If jm > mg Then
                    w(0) &= StringTable.GetResourceString(1942701)
                End If
                ' Design 1 shows lower-side spending, and designs 2, 5 and 8 show total spending.
                ' Designs 3, 6 and 9 pick a side from TestDirection and ff, and designs 4 and 7
                ' fill a row only for ff 0.
                Select Case sh(0).GSDesign
                    Case 1
                        w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                        w(2) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentInc(jm), c)
                        w(3) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentCum(jm), c)
                        w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                        w(5) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctInc(jm), bl)
                        w(6) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctCum(jm), bl)
                    Case 2

                        w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                        w(2) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentInc(jm), c)
                        w(3) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentCum(jm), c)
                        w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                        w(5) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctInc(jm), bl)
                        w(6) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctCum(jm), bl)
                    Case 3
                        ' With TestDirection 1, the BE boundary uses its Hi arrays and the BH
                        ' boundary its Lo arrays; with 0 the sides swap. Any other TestDirection
                        ' leaves the row blank apart from the look number.
                        If sh(mg).BE.TestDirection = 1 Then
                            Select Case ff
                                Case 1
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentPctCum(jm), bl)
                                Case 2
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BH.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentPctCum(jm), bl)
                                Case 3

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentCum(jm), c)
                                    ' For ff 3, no NominalLevel is read. The nominal column holds
                                    ' a fixed text at look 1 and stays blank at later looks.
                                    Select Case jm
                                        Case 1
                                            w(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            w(4) = ""
                                        Case Else
                                            w(4) = ""
                                    End Select
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctCum(jm), bl)

                            End Select
                        ElseIf sh(mg).BE.TestDirection = 0 Then
                            Select Case ff
                                Case 1

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctCum(jm), bl)
                                Case 2

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BH.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentPctCum(jm), bl)
                                Case 3
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentCum(jm), c)
                                    Select Case jm
                                        Case 1
                                            w(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            w(4) = ""
                                        Case Else
                                            w(4) = ""
                                    End Select
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctCum(jm), bl)

                            End Select
                        End If

                    ' Only ff 0 fills these designs. ff 1 to 3 give rows that carry only the look
                    ' number.
                    Case 4, 7
                        If sh(mg).BE.TestDirection = 1 Then
                            Select Case ff
                                Case 0

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentPctCum(jm), bl)
                            End Select
                        ElseIf sh(mg).BE.TestDirection = 0 Then
                            Select Case ff
                                Case 0
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctCum(jm), bl)
                            End Select
                        End If
                    Case 5, 8

                        w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                        w(2) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentInc(jm), c)
                        w(3) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentCum(jm), c)
                        w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                        w(5) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctInc(jm), bl)
                        w(6) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctCum(jm), bl)
                    ' This uses the same layout as design 3, including the look-1 text in the
                    ' nominal column for ff 3.
                    Case 6, 9

                        If sh(mg).BE.TestDirection = 1 Then
                            Select Case ff
                                Case 1
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.HiSpentPctCum(jm), bl)
                                Case 2
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BH.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BH.LoSpentPctCum(jm), bl)
                                Case 3

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentCum(jm), c)
                                    Select Case jm
                                        Case 1
                                            w(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            w(4) = ""
                                        Case Else
                                            w(4) = ""
                                    End Select
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctCum(jm), bl)
                            End Select
                        ElseIf sh(mg).BE.TestDirection = 0 Then
                            Select Case ff
                                Case 1

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BE.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.LoSpentPctCum(jm), bl)
                                Case 2
                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentCum(jm), c)
                                    w(4) = ValueFormatter.FormatValue(sh(mg).BH.NominalLevel(jm), bk)
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BH.HiSpentPctCum(jm), bl)
                                Case 3

                                    w(1) = ValueFormatter.FormatValue(sh(mg).InfoPropsAct(jm), hg)
                                    w(2) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentInc(jm), c)
                                    w(3) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentCum(jm), c)
                                    Select Case jm
                                        Case 1
                                            w(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            w(4) = ""
                                        Case Else
                                            w(4) = ""
                                    End Select
                                    w(5) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctInc(jm), bl)
                                    w(6) = ValueFormatter.FormatValue(sh(mg).BE.TotSpentPctCum(jm), bl)

                            End Select
                        End If
                End Select

                ' ei is counted before the append, so after the first row the heading gate stays
                ' closed.
                ei = ei + 1
                ArgumentBridge.AppendNumberedValues(w(0), 0, w(1), 0, w(2), 0, w(3), 0, w(4), 0, w(5), 0, w(6), 0, si, "", 0)
            Next jm

            ' The footer is written only when looks beyond mg were listed, which are the rows
            ' carrying the marker.
            If mg < th Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, si, 0)
        Else
            ' Without results, only a title, a blank subheading and a notice are written, with no
            ' table headings or rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, si)
            ArgumentBridge.AddFirstSubheading("", 0, si, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, si, 3)
        End If

        ' These layout settings are applied in both branches, so the notice and the table get the
        ' same settings.
        ArgumentBridge.ApplyReportSettings(si, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
