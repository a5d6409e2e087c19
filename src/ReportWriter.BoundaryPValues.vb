Imports Pass2023.Enums

Partial Module ReportWriter

    Private Sub WriteBoundaryReport(ByRef icluster As Integer, ByRef ILatestLook As Integer, ByRef LoopIncluster As Integer, ByRef LookType() As LookType, ByRef Analysis() As RulerType, ByRef ThisDAL As Double, ByRef sLo As String, ByRef sHi As String, ByRef sFmtFp As String, ByRef sbPowerFormat As String, ByRef sbPropFormat As String, ByRef sbPropFormatCompare As String, ByRef FormatArray As Object(), ByRef HeObj As HeType)
        Dim LookNo As Integer
        Dim ILoopRowCount As Integer
        Dim sIndex As String
        Dim BoundZ As Double
        ' ILatestLook is ByRef. On return it holds the number of rows written: LoopIncluster when
        ' that is at least 1, else 0.
        ILatestLook = 0
        ILoopRowCount = 0
        ' Entry 0 of LoSpentCum is set to zero as the baseline before look 1. The looks themselves
        ' use indices 1 to LoopIncluster.
        LookType(icluster).BE.LoSpentCum(0) = 0.0# 'for analysis output
        For LookNo = 1 To LoopIncluster  'Info Rates output and Num of Looks output
            'Write this heading first time through Arrays only
            If ILatestLook = 0 Or ILoopRowCount = 0 Then
                ILoopRowCount = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, HeObj)
                ' InfoMaxVal is indexed by icluster inside the entry for icluster and is formatted
                ' with sLo.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(LookType(icluster).InfoMaxVal(icluster), sLo), 0, HeObj, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, LookType(0).AltHypoStr, 0, HeObj, 3)
                DesignModel.PrepareLook(LookType(0), HeObj)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, HeObj, 3)
                ' Each case writes two heading lines. The entries on the second line must match in
                ' number the values its row case passes to AppendNumberedValues: 3 for ErrorSpend,
                ' 4 for OBrienFleming, Pocock, Triangular and Wang_Tsiatis_Delta, and 6 for the
                ' Fixed/Haybittle_Peto and Lan_DeMets pairs. A new column has to be added in both
                ' places.
                Select Case LookType(0).GSDesign
                    Case GroupSeq.ErrorSpend
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, HeObj)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, HeObj)
                    Case GroupSeq.OBrienFleming, GroupSeq.Pocock
                        ' OBrienFleming forces greaterHi into LookType(0), so every row of this
                        ' design takes the upper-bound branch. The change is written into the
                        ' caller's array and is still there after this sub returns.
                        If LookType(0).GSDesign = GroupSeq.OBrienFleming Then LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, HeObj)
                    Case GroupSeq.Triangular
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HeObj)
                    Case GroupSeq.Fixed, GroupSeq.Haybittle_Peto
                        ' This must come before the test just below, so Fixed gets the greaterHi
                        ' headings. Haybittle_Peto keeps the caller's choice and gets the headings
                        ' for either side.
                        If LookType(0).GSDesign = GroupSeq.Fixed Then LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeObj)
                        If LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HeObj)
                    Case GroupSeq.Wang_Tsiatis_Delta
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HeObj)
                    Case GroupSeq.Lan_DeMets_O_Brien_Fleming, GroupSeq.Lan_DeMets_Pocock
                        ' Same forcing as for Fixed. It must precede the test below so
                        ' Lan_DeMets_O_Brien_Fleming always gets the greaterHi headings.
                        If LookType(0).GSDesign = GroupSeq.Lan_DeMets_O_Brien_Fleming Then LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeObj)
                        If LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HeObj)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HeObj)
                End Select
            End If
            ILatestLook = ILatestLook + 1
            ' Reallocating gives a fresh array of 21 Nothing entries for each look, so no cell
            ' from the previous look can appear in this row. Through ByRef it also replaces the
            ' caller's array.
            ReDim FormatArray(20)
            ' The row layout is chosen from the same GSDesign as the headings, so both Select Case
            ' blocks must list the same designs. A design listed in neither still gets the title
            ' and subheadings, but no column headings and no rows.
            Select Case LookType(0).GSDesign
                Case GroupSeq.ErrorSpend
                    ' Bounds and information proportions come from LookType(icluster). The design
                    ' and the alternative hypothesis always come from LookType(0).
                    With LookType(icluster)
                        FormatArray(0) = LookNo.ToString()
                        If (LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            ' Under greaterHi the cell shows 1 - NormalCdf2 of the upper bound; on
                            ' the other side it shows NormalCdf2 of the lower bound directly. With
                            ' a standard normal CDF, z = 1.96 gives 1 - 0.975 = 0.025, and z =
                            ' -1.96 on the lower side gives the same 0.025.
                            BoundZ = .BE.HiBndZ(LookNo)
                            ' A bound equal to +ThisDAL or -ThisDAL is never turned into a
                            ' probability. The cell instead gets -1.7E+308 formatted with
                            ' sbPropFormatCompare, so that format alone decides how such a look
                            ' reads. The test is exact equality, so a bound that differs from
                            ' ThisDAL only by rounding is converted like any other. The same rule
                            ' repeats for every bound below.
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        End If
                        ' The stage's actual information proportion comes from InfoPropsAct. It is
                        ' formatted with sbPowerFormat, not the probability format used for the
                        ' bound columns.
                        FormatArray(3) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), sbPowerFormat)   'Stage Prop
                    End With
                    ' Only the listed entries are sent, in this order, so a FormatArray index is
                    ' not the column position. Index 1 is never sent.
                    ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(2), 0, FormatArray(3), 0, HeObj, "", 0)
                Case GroupSeq.OBrienFleming, GroupSeq.Pocock
                    With LookType(icluster)
                        FormatArray(0) = LookNo.ToString()
                        ' Same forcing as in the heading, so a row can never take the lower branch
                        ' for OBrienFleming.
                        If LookType(0).GSDesign = GroupSeq.OBrienFleming Then LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        If (LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            ' The second column comes from BH, on the side opposite to the BE
                            ' bound above.
                            BoundZ = .BH.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BH.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        End If
                        FormatArray(4) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), sbPowerFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(2), 0, FormatArray(3), 0, FormatArray(4), 0, HeObj, "", 0)
                Case GroupSeq.Triangular
                    With LookType(icluster)
                        FormatArray(0) = LookNo.ToString()
                        If (LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            ' The second column comes from BFE, on the side opposite to the BE
                            ' bound above.
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        End If
                        FormatArray(4) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), sbPowerFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(2), 0, FormatArray(3), 0, FormatArray(4), 0, HeObj, "", 0)
                Case GroupSeq.Fixed, GroupSeq.Haybittle_Peto
                    With LookType(icluster)
                        FormatArray(0) = LookNo.ToString()
                        ' Same forcing as in the heading for Fixed, so its rows and headings agree
                        ' on the upper-bound branch.
                        If LookType(0).GSDesign = GroupSeq.Fixed Then LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        If (LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            ' Each look has four bounds, read from BE, BFE, BH and BFH in that
                            ' order, filling entries 2, 3, 5 and 6. The else branch reads the
                            ' opposite side of each.
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BH.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(5) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFH.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(6) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BH.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(5) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFH.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(6) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        End If
                        FormatArray(7) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), sbPowerFormat)   'Stage Prop
                    End With
                    ' Index 4 is skipped here, so the fourth value sent is FormatArray(5) and the
                    ' information proportion sits in entry 7.
                    ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(2), 0, FormatArray(3), 0, FormatArray(5), 0, FormatArray(6), 0, FormatArray(7), 0, HeObj, "", 0)
                Case GroupSeq.Wang_Tsiatis_Delta
                    With LookType(icluster)
                        FormatArray(0) = LookNo.ToString()
                        If (LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        End If
                        FormatArray(4) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), sbPowerFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(2), 0, FormatArray(3), 0, FormatArray(4), 0, HeObj, "", 0)
                Case GroupSeq.Lan_DeMets_O_Brien_Fleming, GroupSeq.Lan_DeMets_Pocock
                    With LookType(icluster)
                        FormatArray(0) = LookNo.ToString()
                        ' Same forcing as in the heading for Lan_DeMets_O_Brien_Fleming, so rows
                        ' match the greaterHi headings.
                        If LookType(0).GSDesign = GroupSeq.Lan_DeMets_O_Brien_Fleming Then LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi
                        If (LookType(0).AlternativeHypo = AlternativeHypoEnum.greaterHi) Then
                            BoundZ = .BE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BH.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(5) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFH.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(6) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        Else
                            BoundZ = .BE.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(2) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFE.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(3) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BH.HiBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(5) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(5) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                            BoundZ = .BFH.LoBndZ(LookNo)
                            If BoundZ = ThisDAL Or BoundZ = -ThisDAL Then
                                FormatArray(6) = NumberFormatter.FormatValue(-1.7E+308, sbPropFormatCompare)
                            Else
                                FormatArray(6) = NumberFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(BoundZ), sbPropFormat)
                            End If
                        End If
                        FormatArray(7) = sIndex & NumberFormatter.FormatValue(.InfoPropsAct(LookNo), sbPowerFormat)   'Stage Prop
                    End With
                    ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(2), 0, FormatArray(3), 0, FormatArray(5), 0, FormatArray(6), 0, FormatArray(7), 0, HeObj, "", 0)
            End Select
        Next LookNo
        ' Applied once after the loop, so these layout settings cover the whole table, headings
        ' included.
        ArgumentBridge.ApplyReportSettings(HeObj, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
