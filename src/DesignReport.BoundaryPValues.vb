Partial Friend Module DesignReport

    ''' <summary>
    ''' Writes the boundary report header once, then one row per look from 1 to mmax, and
    ''' finally applies the report layout. Every per-look array read here (DRTable,
    ''' InfoPropsActTime, InfoPropsAct and the HiBndZ/LoBndZ arrays of BE, BH, BFE and BFH) is
    ''' indexed 1 to mmax, so each needs at least mmax + 1 elements. The caller's data is also
    ''' changed: LS(pal).BE.LoSpentCum(0) is reset, j ends equal to the number of rows written,
    ''' and LS(0).AlternativeHypo is overwritten for designs 2, 5 and 8.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef pal As Integer, ByRef j As Integer, ByRef mmax As Integer,
                                    ByRef DRTable() As Double, ByRef LS() As DesignModel.LookType, ByRef RulTyp() As PanelObjects.RulerType, _
                                    ByRef ZCrit As Double, _
                                    ByRef dis1 As String, ByRef dis2 As String, ByRef dis3 As String, _
                                    ByRef dis4 As String, ByRef dis5 As String, ByRef dis6 As String, _
                                    ByRef dis15 As String, ByRef itit() As Object, ByRef TableID As PanelObjects.HeType)
        Dim ss As Double
        Dim todsply As Integer
        Dim symbl As String

        ' j counts written rows and is passed back to the caller. With mmax below 1 the loop
        ' never runs, so no header or rows are written, j stays 0, and only the spending reset
        ' and the layout call take effect.
        j = 0
        todsply = 0
        ' The cumulative lower spending at look 0 is set to zero before any look is reported,
        ' even if the loop below does not run.
        LS(pal).BE.LoSpentCum(0) = 0
        For i As Integer = 1 To mmax
            ' True only on the first pass, because todsply becomes 1 and j becomes at least 1
            ' after it. The title and column headings are therefore written once, above the
            ' first row.
            If j = 0 Or todsply = 0 Then
                todsply = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, TableID)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(LS(pal).InfoMaxVal(pal), dis1), 0, TableID, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, LS(0).AltHypoStr, 0, TableID, 3)
                Call DesignModel.PrepareLook(LS(0), TableID)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, TableID, 3)
                ' The second heading row for each design must have as many cells as the data
                ' rows appended for that design below: 5 for design 1, 6 for designs 2, 3, 4
                ' and 7, and 8 for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 gets
                ' titles but no column headings and no rows, while j still counts every look.
                Select Case LS(0).GSDesign
                    Case 1
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, TableID)
                    Case 2, 3
                        ' Design 2 always reports against AlternativeHypo 2. This must be set
                        ' before the rows below are built, because they branch on it.
                        If LS(0).GSDesign = 2 Then LS(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, TableID)
                    Case 4
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, TableID)
                    Case 5, 6
                        ' For designs 5 and 8, the heading text chosen just below depends on
                        ' AlternativeHypo, so the value is forced here, before that choice is
                        ' made.
                        If LS(0).GSDesign = 5 Then LS(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, TableID)
                        If LS(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, TableID)
                    Case 7
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, TableID)
                    Case 8, 9
                        If LS(0).GSDesign = 8 Then LS(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, TableID)
                        If LS(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, TableID)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, TableID)
                End Select
            End If
            j = j + 1
            ' ReDim without Preserve gives a fresh 21-slot array on every look, so no cell
            ' from the previous row can leak into this one. Slot 1 is never filled, and for
            ' designs 5, 6, 8 and 9 slot 4 is skipped as well.
            ReDim itit(20)
            ' Each p-value is a one-sided tail of the boundary z. An upper tail is 1 -
            ' NormalCdf2(z), and a lower tail is NormalCdf2(z). If NormalCdf2 is the standard
            ' normal CDF, an upper bound of z = 1.96 gives 1 - 0.975 = 0.025, and a lower
            ' bound of z = -1.96 gives 0.025.
            Select Case LS(0).GSDesign
                Case 1
                    itit(0) = i.ToString
                    If LS(0).AlternativeHypo = 2 Then
                        ss = LS(pal).BE.HiBndZ(i)
                        ' The comparison is exact, so only a boundary equal to ZCrit or to
                        ' -ZCrit takes this path. Such a boundary is written as -1.7E+308
                        ' under format dis15 instead of a p-value under dis6.
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    Else
                        ss = LS(pal).BE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    End If
                    ' The last three cells of every design are the same: information time, the
                    ' DRTable value for the look, and actual information proportion. dis4
                    ' formats the two proportions and dis5 formats DRTable.
                    itit(3) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsActTime(i), dis4)
                    itit(4) = symbl + NumberFormatter.FormatValue(DRTable(i), dis5)
                    itit(5) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsAct(i), dis4)
                    Call ArgumentBridge.AppendNumberedValues(itit(0), 0, itit(2), 0, itit(3), 0, itit(4), 0, itit(5), 0, TableID, "", 0)
                Case 2, 3
                    itit(0) = i.ToString
                    ' This repeats the override made for the header, so the row branch matches
                    ' the headings even when the header was written under a different
                    ' AlternativeHypo.
                    If LS(0).GSDesign = 2 Then LS(0).AlternativeHypo = 2
                    If LS(0).AlternativeHypo = 2 Then
                        ss = LS(pal).BE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ' For the BH boundary the tail is reversed relative to BE. With
                        ' AlternativeHypo 2, the BE upper bound uses the upper tail and the BH
                        ' lower bound uses the lower tail, and the pairing swaps in the other
                        ' branch.
                        ss = LS(pal).BH.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    Else
                        ss = LS(pal).BE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BH.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    End If
                    itit(4) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsActTime(i), dis4)
                    itit(5) = symbl + NumberFormatter.FormatValue(DRTable(i), dis5)
                    itit(6) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsAct(i), dis4)
                    Call ArgumentBridge.AppendNumberedValues(itit(0), 0, itit(2), 0, itit(3), 0, itit(4), 0, itit(5), 0, itit(6), 0, TableID, "", 0)
                Case 4
                    itit(0) = i.ToString
                    ' Designs 4 and 7 pair the efficacy bound with the BFE bound. Both
                    ' p-values take the tail in the direction of AlternativeHypo, which is why
                    ' the BFE lower bound here also uses 1 - NormalCdf2.
                    If LS(0).AlternativeHypo = 2 Then
                        ss = LS(pal).BE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    Else
                        ss = LS(pal).BE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    End If
                    itit(4) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsActTime(i), dis4)
                    itit(5) = symbl + NumberFormatter.FormatValue(DRTable(i), dis5)
                    itit(6) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsAct(i), dis4)
                    Call ArgumentBridge.AppendNumberedValues(itit(0), 0, itit(2), 0, itit(3), 0, itit(4), 0, itit(5), 0, itit(6), 0, TableID, "", 0)
                Case 5, 6
                    itit(0) = i.ToString
                    If LS(0).GSDesign = 5 Then LS(0).AlternativeHypo = 2
                    ' Designs 5, 6, 8 and 9 report four p-values per look. BE and BFE take the
                    ' tail in the direction of AlternativeHypo, while BH and BFH take the
                    ' opposite tail. Each boundary reads the opposite side (upper or lower)
                    ' from its partner.
                    If LS(0).AlternativeHypo = 2 Then
                        ss = LS(pal).BE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BH.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(5) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFH.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(6) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    Else
                        ss = LS(pal).BE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BH.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(5) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFH.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(6) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    End If
                    itit(7) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsActTime(i), dis4)
                    itit(8) = symbl + NumberFormatter.FormatValue(DRTable(i), dis5)
                    itit(9) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsAct(i), dis4)
                    ' Slot 4 is left out so that the eight cells line up with the eight
                    ' headings of these designs. Passing itit(4) here would add an empty cell.
                    Call ArgumentBridge.AppendNumberedValues(itit(0), 0, itit(2), 0, itit(3), 0, itit(5), 0, itit(6), 0, itit(7), 0, itit(8), 0, itit(9), 0, TableID, "", 0)
                Case 7
                    itit(0) = i.ToString
                    If LS(0).AlternativeHypo = 2 Then
                        ss = LS(pal).BE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    Else
                        ss = LS(pal).BE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    End If
                    itit(4) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsActTime(i), dis4)
                    itit(5) = symbl + NumberFormatter.FormatValue(DRTable(i), dis5)
                    itit(6) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsAct(i), dis4)
                    Call ArgumentBridge.AppendNumberedValues(itit(0), 0, itit(2), 0, itit(3), 0, itit(4), 0, itit(5), 0, itit(6), 0, TableID, "", 0)
                Case 8, 9
                    itit(0) = i.ToString
                    If LS(0).GSDesign = 8 Then LS(0).AlternativeHypo = 2
                    If LS(0).AlternativeHypo = 2 Then
                        ss = LS(pal).BE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BH.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(5) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFH.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(6) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    Else
                        ss = LS(pal).BE.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(2) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFE.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(3) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BH.HiBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(5) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                        ss = LS(pal).BFH.LoBndZ(i)
                        If ss = ZCrit Or ss = -ZCrit Then
                            itit(6) = NumberFormatter.FormatValue(-1.7E+308, dis15)
                        Else
                            itit(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), dis6)
                        End If
                    End If
                    itit(7) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsActTime(i), dis4)
                    itit(8) = symbl + NumberFormatter.FormatValue(DRTable(i), dis5)
                    itit(9) = symbl + NumberFormatter.FormatValue(LS(pal).InfoPropsAct(i), dis4)
                    Call ArgumentBridge.AppendNumberedValues(itit(0), 0, itit(2), 0, itit(3), 0, itit(5), 0, itit(6), 0, itit(7), 0, itit(8), 0, itit(9), 0, TableID, "", 0)
            End Select
        Next
        ' Layout and precision are applied only after every row has been appended, so the
        ' settings cover the whole table.
        Call ArgumentBridge.ApplyReportSettings(TableID, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                    ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double,
                                    1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
