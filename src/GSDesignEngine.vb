Option Strict Off
Option Explicit On

''' <summary>
''' The parts of the group-sequential design engine that the procedures' run entries share: the
''' design read from the group-sequential panel items (numbered alike in every procedure), the
''' boundaries of design types 1 to 9 and the plot paragraphs. Each run entry adds its own
''' information, simulation and report sections.
''' </summary>
Module GSDesignEngine

    ''' <summary>
    ''' Reads the design of the panel into look 0 of design (sized 0 to NumStages + 1): design type,
    ''' hypothesis and sides, the spending tables of the type, the error rates (alpha and panel
    ''' item 1071), the difference m1 - m2, sizes n1, n2 and sigmas of the whole study and the
    ''' information fractions, with the report formats (items 1152 to 1161, nudge then cleared),
    ''' the simulation count and the report options. A message in note means the design could not
    ''' be read.
    ''' </summary>
    Public Sub GSReadDesign(ByRef panel() As PanelObjects.PanelObjType, ByVal alpha As Double, ByVal m1 As Double, ByVal m2 As Double, _
                            ByVal sigma1 As Double, ByVal sigma2 As Double, ByVal n1 As Double, ByVal n2 As Double, ByRef nudge As Double, ByRef minBndZ As Double, _
                            ByRef design() As DesignModel.LookType, ByRef means As DesignModel.GSMeanType, ByRef nFormat As String, ByRef alphaFormat As String, _
                            ByRef betaFormat As String, ByRef meanFormat As String, ByRef sdFormat As String, ByRef deltaFormat As String, ByRef zFormat As String, _
                            ByRef powerFormat As String, ByRef infoFormat As String, ByRef timeFormat As String, ByRef multPower As Integer, ByRef cPow As Integer, _
                            ByRef drugRateFlag As Integer, ByRef testDirs As Integer, ByRef testThreeZn As Integer, ByRef extraBoundaries As Integer, ByRef erParms As Integer, _
                            ByRef showDenominators As Integer, ByRef extraDesign As Integer, ByRef testAlpha As Double, ByRef testBeta As Double, ByRef note As String)
        Dim n As Integer = CInt(panel(1054).Values2(0))
        Dim lc As Double = MathHelper.ReadDouble(panel(1071).Values2(0))
        Dim err As Integer
        ReDim design(n + 1)
        infoFormat = NumberFormatter.GetFormat(panel(1152).Values2(0), nudge)
        deltaFormat = NumberFormatter.GetFormat(panel(1153).Values2(0), nudge)
        betaFormat = NumberFormatter.GetFormat(panel(1154).Values2(0), nudge)
        powerFormat = NumberFormatter.GetFormat(panel(1155).Values2(0), nudge)
        alphaFormat = NumberFormatter.GetFormat(panel(1156).Values2(0), nudge)
        sdFormat = NumberFormatter.GetFormat(panel(1157).Values2(0), nudge)
        nFormat = NumberFormatter.GetFormat(panel(1158).Values2(0), nudge)
        meanFormat = NumberFormatter.GetFormat(panel(1159).Values2(0), nudge)
        timeFormat = NumberFormatter.GetFormat(panel(1160).Values2(0), nudge)
        zFormat = NumberFormatter.GetFormat(panel(1161).Values2(0), nudge)
        nudge = 0.0
        minBndZ = 10.0
        multPower = CInt(panel(1315).Values2(0))
        cPow = CInt(panel(1320).Values2(0))
        If cPow < 2 Then cPow = 1000
        drugRateFlag = CInt(panel(1321).Values2(0))
        testThreeZn = CInt(panel(1302).Values2(0))
        extraBoundaries = CInt(panel(1304).Values2(0))
        erParms = CInt(panel(1305).Values2(0))
        showDenominators = CInt(panel(1306).Values2(0))
        extraDesign = CInt(panel(1307).Values2(0))
        With design(0)
            .GSDesign = CInt(panel(1041).Values2(0) + 1)
            ' Types come in threes: 1, 4, 7 one-sided (hypothesis item 1064), 2, 5, 8 two-sided,
            ' 3, 6, 9 two one-sided tests (hypothesis item 1065).
            If .GSDesign >= 1 And .GSDesign <= 9 Then
                Select Case .GSDesign Mod 3
                    Case 1 : .AlternativeHypo = CInt(panel(1064).Values2(0) + 1) : testDirs = 1
                    Case 2 : .AlternativeHypo = 0 : testDirs = 2
                    Case 0 : .AlternativeHypo = CInt(panel(1065).Values2(0) + 1) : testDirs = 2
                End Select
            End If
            .AlternativeHypoHold = .AlternativeHypo
            Select Case .AlternativeHypo
                Case 0 : .Sides = 2 : .AltHypoStr = StringTable.GetResourceString(1951864)
                Case 1 : .Sides = 1 : .AltHypoStr = StringTable.GetResourceString(1969964)
                Case 2 : .Sides = 1 : .AltHypoStr = StringTable.GetResourceString(1970011)
            End Select
            If .GSDesign = 3 Or .GSDesign = 6 Or .GSDesign = 9 Then .AltHypoStr = StringTable.GetResourceString(1951993)
            .Mean1Design = m1
            .Mean2Design = m2
            .DeltaDesign = m1 - m2
            .DeltaData = .DeltaDesign
            .Delta = .DeltaDesign
            .iDelRptId = 1
            .NumDels = 1
            .DelDesignFlag = 1
            ReDim .Del(1)
            .Del(1).Delta = .DeltaDesign
            .Del(1).M1 = m1
            .Del(1).M2 = m2
            .NumStages = n
            ' Efficacy (BE) in every type, harm (BH) in 3, 6, 9, futility of efficacy (BFE) in 4 to 9
            ' and of harm (BFH) in 6 and 9; futility spends the panel's beta.
            Dim late As Boolean = .GSDesign >= 7
            DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), alpha, panel(1058), panel(0), panel(0), _
                                      panel(If(late, 1318, 1316)), .AlternativeHypo, n, .BE, testDirs, note)
            If .GSDesign Mod 3 = 0 Then
                DesignModel.BoundariesTab(multPower, 1, 1, panel(1055), panel(1056), panel(1057), panel(1202), alpha, panel(1059), panel(0), panel(0), _
                                          panel(If(late, 1319, 1317)), .AlternativeHypo, n, .BH, testDirs, note)
            End If
            If .GSDesign >= 4 Then
                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), .AlternativeHypo, n, .BFE, testDirs, note)
            End If
            If .GSDesign = 6 Or .GSDesign = 9 Then
                DesignModel.BoundariesTab(multPower, 2, 3, panel(1096), panel(1097), panel(1098), panel(1204), lc, panel(1061), panel(1100), panel(1101), _
                                          panel(1319), .AlternativeHypo, n, .BFH, testDirs, note)
            End If
            If note > "" Then Exit Sub
            .k0 = CInt(MathHelper.ReadDouble(panel(1119).Values2(0)))
            testAlpha = alpha
            testBeta = lc
            .TestAlpha = alpha
            .TestAlphaHold = alpha
            .TestBeta = lc
            .TestBetaHold = lc
            ReDim .Sig1K(n), .Sig2K(n), .Sig1Stg(n), .Sig2Stg(n), .Sig1KIn(n), .Sig2KIn(n), .Sig1StgIn(n), .Sig2StgIn(n)
            ReDim .N1(n), .N2(n), .N1In(n), .N2In(n), .InfoVal(n), .InfoPropsAct(n)
            .N1(0) = n1
            .N2(0) = n2
            .N1(n) = n1
            .N2(n) = n2
            .Sig1K(0) = sigma1
            .Sig2K(0) = sigma2
            means.Initialize()
            means.Sigma1(0) = sigma1
            means.Sigma2(0) = sigma2
            ' Item 1006: 0 spaces the looks equally, 1 reads the fractions from item 1005.
            If panel(1006).Values2(0) = 1 Then
                DesignModel.FRead(n, Trim(CStr(panel(1005).Values2(0))), .InfoPropsAct, err)
                Select Case err
                    Case 1 : note = StringTable.GetResourceString(1950028)
                    Case 2 : note = StringTable.GetResourceString(1950129)
                    Case 3 : note = StringTable.GetResourceString(1950210)
                End Select
            Else
                For k As Integer = 1 To n - 1
                    .InfoPropsAct(k) = k / n
                Next
                .InfoPropsAct(n) = 1.0
            End If
            ' The looks' times, as the time plot reads them: the information fractions, unless a
            ' survival entry spreads the looks over the study time.
            .TimeVal = CType(.InfoPropsAct.Clone(), Double())
        End With
    End Sub

    ''' <summary>
    ''' Gives looks 1 to NumStages the settings of look 0 and computes the boundaries of the design
    ''' type into the tables of look 0 (z bounds, nominal levels and error spent). Information must
    ''' be set first. ind returns the leading looks left without futility bound, nSt the looks.
    ''' </summary>
    Public Sub GSSolveBounds(ByRef design() As DesignModel.LookType, ByVal multPower As Integer, ByVal minBndZ As Double, ByRef ind() As Integer, ByRef form As Pass2023.PanelFrm, ByRef nSt As Integer)
        Dim n As Integer = design(0).NumStages
        Dim t As Integer = design(0).GSDesign
        Dim a(), f(), h(), g() As DesignModel.LookType
        Dim up As Boolean = design(0).BE.TestDirection = 1
        Dim sg As Double = If(multPower = 0, -1.0, 1.0)
        nSt = n
        For jc As Integer = 1 To n
            DesignModel.ZnIni(design(0), design(jc))
        Next
        With design(0)
            ReDim .BE.NominalLevel(n), .BE.LoBndZ(n), .BH.NominalLevel(n), .BH.LoBndZ(n)
            ReDim .BFE.NominalLevel(n), .BFE.LoBndZ(n), .BFH.NominalLevel(n), .BFH.LoBndZ(n)
            If .BH.HiBndZ Is Nothing Then ReDim .BH.HiBndZ(n)
            If .BFE.HiBndZ Is Nothing Then ReDim .BFE.HiBndZ(n)
            If .BFH.HiBndZ Is Nothing Then ReDim .BFH.HiBndZ(n)
        End With
        ReDim ind(n)
        Select Case t
            Case 1, 2
                a = SortCopy(design, 0, 1.0)
                DesignModel.SortBnd(a, form)
                TakeBack(design, a, -1)
                With design(0)
                    For jc As Integer = If(t = 1, 1, 0) To n
                        .BE.LoBndZ(jc) = .Del(1).EffBndLow(jc)
                        .BE.HiBndZ(jc) = .Del(1).EffBndUp(jc)
                        If t = 1 Then
                            .BE.NominalLevel(jc) = .Del(1).AlphaNom(jc)
                        Else
                            .BH.LoBndZ(jc) = .Del(1).EffBndLow(jc)
                            .BE.NominalLevel(jc) = .Del(1).AlphaNom(jc) / 2.0
                            DesignModel.ReverseBnd(jc, .BE, .BE)
                        End If
                    Next
                End With
            Case 3
                a = SortCopy(design, 1, 2.0)
                h = SortCopy(design, 2, 2.0)
                DesignModel.SortBnd(a, form)
                DesignModel.SortBnd(h, form)
                TakeBack(design, a, 1)
                With design(0)
                    For jc As Integer = 1 To n
                        If up Then
                            .BE.HiBndZ(jc) = a(0).Del(1).EffBndUp(jc)
                            .BH.LoBndZ(jc) = sg * h(0).Del(1).EffBndUp(jc)
                            DesignModel.ReverseBndUp(jc, a(0).BE, .BE)
                            DesignModel.ReverseBndLow(jc, h(0).BE, .BH)
                            DesignModel.CombineHypoTestBnds(jc, .BE, .BH, .BE)
                        Else
                            .BE.LoBndZ(jc) = sg * a(0).Del(1).EffBndUp(jc)
                            .BH.HiBndZ(jc) = h(0).Del(1).EffBndUp(jc)
                            DesignModel.ReverseBndLow(jc, a(0).BE, .BE)
                            DesignModel.ReverseBndUp(jc, h(0).BE, .BH)
                            DesignModel.CombineHypoTestBnds(jc, .BH, .BE, .BE)
                        End If
                        .BE.NominalLevel(jc) = a(0).Del(1).AlphaNom(jc)
                        .BH.NominalLevel(jc) = h(0).Del(1).AlphaNom(jc)
                    Next
                End With
            Case 4 To 9
                Dim two As Boolean = t Mod 3 <> 1
                Dim both As Boolean = t Mod 3 = 0
                Dim ld As Boolean = t >= 7
                a = SortCopy(design, 1, If(two, 2.0, 1.0))
                f = SortCopy(design, 3, If(two, 2.0, 1.0))
                If both Then
                    h = SortCopy(design, 2, 2.0)
                    g = SortCopy(design, 4, 2.0)
                End If
                SortPair(ld, a, f, h, g, ind, both, form)
                ' Unless overlapping bounds are kept, the futility bound is dropped from one more
                ' leading look as long as the efficacy and futility regions overlap there.
                If two AndAlso f(0).BFE.KeepOverlapped = 0 Then
                    For jf As Integer = 1 To n - 1
                        Dim lo As Double = a(0).Del(1).EffBndLow(jf)
                        If both Then
                            Dim lo2 As Double = h(0).Del(1).EffBndLow(jf)
                            If Not (Math.Abs(lo) <> minBndZ And Math.Abs(lo2) <> minBndZ And lo < -lo2) Then Exit For
                        ElseIf lo >= 0.0 Then
                            Exit For
                        End If
                        ind(0) = ind(0) + 1
                        SortPair(ld, a, f, h, g, ind, both, form)
                    Next
                End If
                TakeBack(design, a, If(t Mod 3 = 2, 2, 1))
                With design(0)
                    For jc As Integer = 1 To n
                        Dim eUp As Double = a(0).Del(1).EffBndUp(jc), eLo As Double = a(0).Del(1).EffBndLow(jc)
                        If t Mod 3 = 2 Then
                            .BE.HiBndZ(jc) = eUp
                            .BFE.LoBndZ(jc) = eLo
                            .BH.LoBndZ(jc) = -eUp
                            .BFH.HiBndZ(jc) = -eLo
                            DesignModel.ReverseBnd(jc, a(0).BE, .BE)
                            DesignModel.ReverseBnd(jc, f(0).BE, .BFE)
                            .BE.NominalLevel(jc) = a(0).Del(1).AlphaNom(jc)
                            .BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(If(ld, Math.Abs(eLo), eLo))
                        ElseIf up Then
                            .BE.HiBndZ(jc) = eUp
                            .BFE.LoBndZ(jc) = eLo
                            DesignModel.ReverseBndUp(jc, a(0).BE, .BE)
                            DesignModel.ReverseBndLow(jc, f(0).BE, .BFE)
                            .BE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(eUp)
                            .BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(eLo)
                            If both Then
                                .BH.LoBndZ(jc) = -h(0).Del(1).EffBndUp(jc)
                                .BFH.HiBndZ(jc) = -h(0).Del(1).EffBndLow(jc)
                                DesignModel.ReverseBndLow(jc, h(0).BE, .BH)
                                DesignModel.ReverseBndUp(jc, g(0).BE, .BFH)
                                DesignModel.CombineHypoTestBnds(jc, .BE, .BH, .BE)
                                DesignModel.CombineHypoTestBnds(jc, .BFH, .BFE, .BFE)
                                .BH.NominalLevel(jc) = DistributionFunctions.NormalCdf2(.BH.LoBndZ(jc))
                                .BFH.NominalLevel(jc) = DistributionFunctions.NormalCdf2(.BFH.HiBndZ(jc))
                            End If
                        Else
                            .BE.LoBndZ(jc) = -eUp
                            .BFE.HiBndZ(jc) = -eLo
                            DesignModel.ReverseBndLow(jc, a(0).BE, .BE)
                            DesignModel.ReverseBndUp(jc, f(0).BE, .BFE)
                            .BE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(-eUp)
                            .BFE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(-eLo)
                            If both Then
                                .BH.HiBndZ(jc) = h(0).Del(1).EffBndUp(jc)
                                .BFH.LoBndZ(jc) = h(0).Del(1).EffBndLow(jc)
                                DesignModel.ReverseBndUp(jc, h(0).BE, .BH)
                                DesignModel.ReverseBndLow(jc, g(0).BE, .BFH)
                                DesignModel.CombineHypoTestBnds(jc, .BH, .BE, .BE)
                                DesignModel.CombineHypoTestBnds(jc, .BFE, .BFH, .BFE)
                                .BH.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(.BH.HiBndZ(jc))
                                .BFH.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(.BFH.LoBndZ(jc))
                            End If
                        End If
                    Next
                End With
        End Select
    End Sub

    ''' <summary>
    ''' A copy of the design for one boundary sort. tbl 0 keeps the looks as they are; 1 to 4 make
    ''' them one-sided upper tests whose error is alpha (1, 2) or beta (3, 4) over div, with table
    ''' BE, BH, BFE or BFH standing in BE.
    ''' </summary>
    Private Function SortCopy(ByRef design() As DesignModel.LookType, ByVal tbl As Integer, ByVal div As Double) As DesignModel.LookType()
        Dim c(design.GetUpperBound(0)) As DesignModel.LookType
        For i As Integer = 0 To c.GetUpperBound(0)
            c(i) = CType(design(i).Clone(), DesignModel.LookType)
            If tbl = 0 Then Continue For
            c(i).Sides = 1
            c(i).AlternativeHypo = 2
            c(i).TestAlpha = If(tbl <= 2, c(i).TestAlpha, c(i).TestBeta) / div
            Select Case tbl
                Case 2 : c(i).BE = CType(c(i).BH.Clone(), DesignModel.SpendingFnType)
                Case 3 : c(i).BE = CType(c(i).BFE.Clone(), DesignModel.SpendingFnType)
                Case 4 : c(i).BE = CType(c(i).BFH.Clone(), DesignModel.SpendingFnType)
            End Select
        Next
        Return c
    End Function

    ''' <summary>Copies the sorted looks back; sides 1 or 2 also restores the user's hypothesis and error rates.</summary>
    Private Sub TakeBack(ByRef design() As DesignModel.LookType, ByRef src() As DesignModel.LookType, ByVal sides As Integer)
        For i As Integer = 0 To design.GetUpperBound(0)
            design(i) = CType(src(i).Clone(), DesignModel.LookType)
            If sides < 0 Then Continue For
            design(i).AlternativeHypo = design(i).AlternativeHypoHold
            design(i).TestAlpha = design(i).TestAlphaHold
            design(i).TestBeta = design(i).TestBetaHold
            design(i).Sides = sides
        Next
    End Sub

    Private Sub SortPair(ByVal ld As Boolean, ByRef a() As DesignModel.LookType, ByRef f() As DesignModel.LookType, ByRef h() As DesignModel.LookType, _
                         ByRef g() As DesignModel.LookType, ByRef ind() As Integer, ByVal both As Boolean, ByRef form As Pass2023.PanelFrm)
        If ld Then
            DesignModel.SortBnd1LDOBF(1, a, f, ind, form)
            If both Then DesignModel.SortBnd1LDOBF(2, h, g, ind, form)
        Else
            DesignModel.SortBnd1(1, a, f, ind, form)
            If both Then DesignModel.SortBnd1(2, h, g, ind, form)
        End If
    End Sub

    ''' <summary>The plot paragraphs of the design's charts, when the run drew any.</summary>
    Public Sub GSPlotParagraphs(ByRef groupSeq As DesignModel.GroupSequentialType, ByRef indexNum As Integer, ByRef rows() As String, _
                                ByRef sectionList() As PanelObjects.SectionListType, ByRef header As PanelObjects.HeType)
        If groupSeq.NumPlots1 <= 0 Then Exit Sub
        Dim layout(2) As PanelObjects.RulerType
        ArgumentBridge.SetRulerTabs(layout(1), 2, 0.5, 4.0, 0.0, 0.0, 0.0, 0.0, 0.0, 0, 0, 0, 0, 0, 0, 0)
        ArgumentBridge.SetRulerTabs(layout(2), 7, 0.75, 1.6, 2.6, 3.5, 4.4, 5.3, 6.2, 0, 0, 0, 0, 0, 0, 0)
        header.PictureSizeFlag = 2 + 7
        header.FirstSectionTitle = 1
        ReDim rows(100)
        ArgumentBridge.WriteRulerParagraphs(groupSeq.NumPlots1, StringTable.GetResourceString(1940612), 2, 79, 1, groupSeq.WmfName1, indexNum, rows, layout, sectionList, header)
    End Sub

End Module
