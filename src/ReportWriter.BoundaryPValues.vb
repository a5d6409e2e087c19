' Writes a table of boundary tail probabilities into report. On the first pass it writes a heading
' block, then it writes one row for each look from 1 to stageCount, and last it applies the layout
' settings. The design and the alternative hypothesis are read from looks(0), while the z bounds
' and the information proportions come from looks(lookIndex). Each z bound not equal to ±infiniteZ
' becomes a tail probability: upper tail for a high bound, lower tail for a low bound. Each result
' is stored in a cells slot, and AppendNumberedValues sends the used slots as one row. The heading
' Select and the row Select both branch on looks(0).GSDesign, so each design's column labels match
' the number of values sent for each of its rows.
Imports Pass2023.Enums

Partial Module ReportWriter

    ''' <summary>
    ''' Every parameter is ByRef, and the sub writes to rowCount, cells, looks and report. Every
    ''' bound array reached through looks(lookIndex), and its InfoPropsAct, must have entries up to
    ''' stageCount, or indexing by LookNo throws IndexOutOfRangeException.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef infiniteZ As Double, ByRef maxInfoFormat As String, ByRef sHi As String, ByRef sFmtFp As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infiniteFormat As String, ByRef cells As Object(), ByRef report As HeType)
        Dim LookNo As Integer
        Dim ILoopRowCount As Integer
        Dim sIndex As String
        Dim BoundZ As Double
        ' rowCount is ByRef. On return it holds the number of rows written: stageCount when
        ' that is at least 1, else 0.
        rowCount = 0
        ' ILoopRowCount is the first-pass flag for the heading block. It is set to 1 as soon as
        ' the heading starts.
        ILoopRowCount = 0
        ' Entry 0 of LoSpentCum is set to zero as the baseline before look 1. The looks themselves
        ' use indices 1 to stageCount.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0# 'for analysis output
        ' When stageCount is below 1 the body never runs: no heading and no rows are written, but
        ' ApplyReportSettings after the loop still runs.
        For LookNo = 1 To stageCount  'Info Rates output and Num of Looks output
            'Write this heading first time through Arrays only
            If rowCount = 0 Or ILoopRowCount = 0 Then
                ILoopRowCount = 1
                ' The report receives items in call order, so the title, the subheadings and the
                ' column labels always come before the first data row.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' InfoMaxVal is indexed by lookIndex inside the entry for lookIndex and is formatted
                ' with maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' This sub never assigns AltHypoStr, even where it forces AlternativeHypo below,
                ' so this subheading shows whatever text the caller stored.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs only on the first pass, after the hypothesis subheading and
                ' before the next subheading, with the same report.
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Keyed on the same value as the row Select further down. A column added to one
                ' must be added to the other, or labels and values fall out of step.
                Select Case looks(0).GSDesign
                    ' Two label rows of three entries each, matching the three values (look,
                    ' bound, proportion) sent per ErrorSpend row.
                    Case GroupSeq.ErrorSpend
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case GroupSeq.OBrienFleming, GroupSeq.Pocock
                        ' OBrienFleming forces greaterHi into looks(0), so every row of this
                        ' design takes the upper-bound branch. The change is written into the
                        ' caller's array and is still there after this sub returns.
                        If looks(0).GSDesign = GroupSeq.OBrienFleming Then looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        ' Four entries per label row, matching the four values sent per row: look,
                        ' two bounds, proportion.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case GroupSeq.Triangular
                        ' Triangular uses the same two label rows as Wang_Tsiatis_Delta below,
                        ' just as their data rows are built the same way.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case GroupSeq.Fixed, GroupSeq.Haybittle_Peto
                        ' Fixed is forced to greaterHi before the test below, so a Fixed design
                        ' always takes the first label branch. Haybittle_Peto keeps the caller's
                        ' hypothesis.
                        If looks(0).GSDesign = GroupSeq.Fixed Then looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        ' A single-entry row written above the column labels for this group of
                        ' designs.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The greaterHi and other variants differ only in the two labels placed
                        ' over the bound columns. The entry count is the same in both.
                        If looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' Six labels, matching the six values (look, four bounds, proportion) sent
                        ' per row by the Fixed and Lan-DeMets row cases.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case GroupSeq.Wang_Tsiatis_Delta
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case GroupSeq.Lan_DeMets_O_Brien_Fleming, GroupSeq.Lan_DeMets_Pocock
                        ' The Lan-DeMets cases repeat the Fixed/Haybittle_Peto heading exactly,
                        ' with Lan_DeMets_O_Brien_Fleming forced to greaterHi as Fixed is.
                        If looks(0).GSDesign = GroupSeq.Lan_DeMets_O_Brien_Fleming Then looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' The increment happens before the design Select. For a design with no matching Case
            ' the count still grows while nothing is appended.
            rowCount = rowCount + 1
            ' Each pass replaces cells with a new 21-slot array of Nothing, so no value from the
            ' previous look can leak into this row. Because cells is ByRef, the caller ends up
            ' holding the last row's array. The highest slot used is 7.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case GroupSeq.ErrorSpend
                    ' Bounds and information proportions come from looks(lookIndex). The design
                    ' and the alternative hypothesis always come from looks(0).
                    With looks(lookIndex)
                        cells(0) = LookNo.ToString()
                        ' Under greaterHi the efficacy bound is the high one, read as an upper
                        ' tail. Otherwise it is the low one, read as a lower tail.
                        If (looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            ' A bound equal to +infiniteZ or -infiniteZ is never turned into a
                            ' probability. The cell instead gets -1.7E+308 formatted with
                            ' infiniteFormat, so that format alone decides how such a look
                            ' reads. The test is exact equality, so a bound that differs from
                            ' infiniteZ only by rounding is converted like any other. The same rule
                            ' repeats for every bound below.
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                ' Upper-tail probability. For example, if NormalCdf2 returns 0.975
                                ' for the bound, the cell holds 0.025 formatted with probFormat.
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                ' Lower-tail probability, used as returned. A NormalCdf2 result of
                                ' 0.025 stays 0.025.
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        End If
                        ' The stage's actual information proportion comes from InfoPropsAct. It is
                        ' formatted with infoFormat, not the probability format used for the
                        ' bound columns.
                        cells(3) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), infoFormat)   'Stage Prop
                    End With
                    ' Only the listed entries are sent, in this order, so a cells index is
                    ' not the column position. Index 1 is never sent.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                ' Two bounds per row: one from BE and one from BH, always on opposite sides, their
                ' sides swapping with the hypothesis.
                Case GroupSeq.OBrienFleming, GroupSeq.Pocock
                    With looks(lookIndex)
                        cells(0) = LookNo.ToString()
                        ' This repeats the forcing done in the heading, so every row sees
                        ' greaterHi for OBrienFleming even when the heading branch was not taken.
                        If looks(0).GSDesign = GroupSeq.OBrienFleming Then looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        If (looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            ' Under greaterHi the BH bound is the low one and is read as a lower
                            ' tail.
                            BoundZ = .BH.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        Else
                            ' Mirror of the greaterHi branch: the BE low bound is read as a lower
                            ' tail and the BH high bound as an upper tail.
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BH.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        End If
                        cells(4) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), infoFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Triangular rows use BE and BFE bounds in slots 2 and 3. There is no forcing of
                ' the hypothesis for this design.
                Case GroupSeq.Triangular
                    With looks(lookIndex)
                        cells(0) = LookNo.ToString()
                        If (looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            ' In this branch the BFE low bound is converted with 1 minus
                            ' NormalCdf2, the same formula used for the BE high bound above.
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            ' In this branch the BFE high bound is converted with NormalCdf2
                            ' directly, the same formula used for the BE low bound above.
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        End If
                        cells(4) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), infoFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Four bounds per row, from BE, BFE, BH and BFH, stored in slots 2, 3, 5 and 6.
                ' Slot 4 stays Nothing and is not sent.
                Case GroupSeq.Fixed, GroupSeq.Haybittle_Peto
                    With looks(lookIndex)
                        cells(0) = LookNo.ToString()
                        ' Repeats the Fixed forcing from the heading, so Fixed rows always take
                        ' the greaterHi branch.
                        If looks(0).GSDesign = GroupSeq.Fixed Then looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        If (looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            ' The BH low bound is read as a lower tail and the BFH high bound with
                            ' NormalCdf2 directly, filling slots 5 and 6.
                            BoundZ = .BH.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFH.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        Else
                            ' Each source swaps side relative to the greaterHi branch (BE low, BFE
                            ' high, BH high, BFH low), and the tail formulas change with it.
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BH.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFH.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        End If
                        cells(7) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), infoFormat)   'Stage Prop
                    End With
                    ' Index 4 is skipped here, so the fourth value sent is cells(5) and the
                    ' information proportion sits in entry 7.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
                ' Wang_Tsiatis_Delta rows are built exactly like Triangular rows: BE and BFE
                ' bounds, no forced hypothesis, four values sent.
                Case GroupSeq.Wang_Tsiatis_Delta
                    With looks(lookIndex)
                        cells(0) = LookNo.ToString()
                        If (looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        End If
                        cells(4) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), infoFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Lan-DeMets rows are built exactly like Fixed/Haybittle_Peto rows, using slots 2,
                ' 3, 5, 6 and 7, and sending six values.
                Case GroupSeq.Lan_DeMets_O_Brien_Fleming, GroupSeq.Lan_DeMets_Pocock
                    With looks(lookIndex)
                        cells(0) = LookNo.ToString()
                        ' Forces greaterHi on every row for the O'Brien-Fleming variant.
                        ' Lan_DeMets_Pocock keeps the caller's hypothesis.
                        If looks(0).GSDesign = GroupSeq.Lan_DeMets_O_Brien_Fleming Then looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        If (looks(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BH.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFH.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BH.HiBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                            BoundZ = .BFH.LoBndZ(LookNo)
                            If BoundZ = infiniteZ Or BoundZ = -infiniteZ Then
                                cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                            Else
                                cells(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), probFormat)
                            End If
                        End If
                        cells(7) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), infoFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
            End Select
        Next LookNo
        ' Applied once after the last row, and also when no rows were written, so the table layout
        ' is set after all of its content is in report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
