' Computes statistical power for comparing each treatment group against group 1 under a Cox
' proportional-hazards model, and searches for the sample sizes that reach a target power.
' RunSampleSizeSearch expands per-set inputs (indices 5 to MaxSets) into per-group arrays, then
' works on a clone of the detail record. Each search step gets a trial size from
' AdvanceSearchStep, computes powers through PrepareGroupPower or ComputeSingleGroupPower (both
' feed ComputeCoxPower), and passes the result to PowerSearchStep.UpdateBoundsFromParms until the
' bounds meet. After the search the clone is relabelled and copied back over the caller's record.
Imports System.Math
Imports Pass2023.Libraries
Imports System.Drawing.Printing

Partial Module PowerAnalysis


    ''' <summary>
    ''' Loads one parameter column (CurrentCnt) of ParmSet into Detail. Rows 1 to 4 and 17 hold
    ''' scalars, rows 5 to MaxSets hold per-set values, and row 16 supplies the fallback event
    ''' proportion. Detail.MaxSets must already be set, and ParmSet must have at least max(17,
    ''' MaxSets) rows.
    ''' </summary>
    Private Sub SetGroupParameters(ByRef h1 As Integer, ByRef Hcnt As Integer, ByRef CurrentCnt As Integer, ByRef EstN As Double, ByRef MaxN As Double, ByRef Detail As WinRatioTypes.MCcntlPropDetailType, ByRef ParmSet As Double(,))

        h1 = 0
        Hcnt = 0
        ' Both start at -1.7E+308, near the lowest Double, so any real estimate compares larger.
        EstN = -1.7E+308
        MaxN = -1.7E+308
        Detail.Power = ParmSet(1, CurrentCnt)
        Detail.Alpha = ParmSet(2, CurrentCnt)
        Detail.N = ParmSet(3, CurrentCnt)
        Detail.NBase = ParmSet(4, CurrentCnt)
        Detail.NIM = ParmSet(17, CurrentCnt)

        ' ReDim without Preserve clears PSet before refilling. Indices below 5 stay zero because
        ' per-set data starts at index 5.
        ReDim Detail.PSet(CInt(Detail.MaxSets))
        For i = 5 To CInt(Detail.MaxSets)
            Detail.PSet(i) = ParmSet(i, CurrentCnt)
            ' Only negative PevSet entries are replaced with the shared row-16 value; entries
            ' already zero or positive are kept.
            If Detail.PevSet(i) < 0 Then Detail.PevSet(i) = ParmSet(16, CurrentCnt) 'Pevi set from input Pevi
        Next i


    End Sub
    ''' <summary>
    ''' Fills the per-group arrays from the per-set arrays, applies the Bonferroni option to alpha,
    ''' and computes Cox power for every group 2..NumGroups against group 1. Results go into
    ''' PowerCalc(i). Group sizes come from LayoutBuilder5.ComputeGroupSizes, so NBase and the
    ''' ratios must be set before the call.
    ''' </summary>
    Private Sub PrepareGroupPower(ByRef MCcntlProp As WinRatioTypes.MCcntlPropType, ByRef MCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType)



        ' Ni must be filled here, because the loop below sums it into N and the power loop reads
        ' Ni(1) and Ni(i).
        LayoutBuilder5.ComputeGroupSizes(5, MCcntlPropDetail)

        ' N is rebuilt from scratch as the total over all groups, for example Ni = 100, 80, 80
        ' gives N = 260.
        MCcntlPropDetail.N = 0
        For i = 1 To MCcntlPropDetail.NumGroups
            MCcntlPropDetail.N = MCcntlPropDetail.N + MCcntlPropDetail.Ni(i)
        Next i

        Dim RegC As WinRatioTypes.CoxRegType
        Dim BonName(11) As String
        ' One display label per set; k = i - 5 selects BonName(k + 1), so sets 5 through 15 map to
        ' entries 1 through 11 and entry 0 is never picked.
        BonName(0) = "" : BonName(1) = StringTable.GetResourceString(1453580) : BonName(2) = StringTable.GetResourceString(3505) : BonName(3) = StringTable.GetResourceString(3485) : BonName(4) = StringTable.GetResourceString(3465) : BonName(5) = StringTable.GetResourceString(3428) : BonName(6) = StringTable.GetResourceString(264510) : BonName(7) = StringTable.GetResourceString(124839) : BonName(8) = StringTable.GetResourceString(124833) : BonName(9) = StringTable.GetResourceString(276827) : BonName(10) = StringTable.GetResourceString(271094) : BonName(11) = StringTable.GetResourceString(276830)

        Dim j As Integer = 0
        Dim k As Integer
        ReDim MCcntlPropDetail.P(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Pevi(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Gcnt(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SetLab(MCcntlPropDetail.NumGroups)
        ' j runs over groups in set order; k tracks the set's offset from index 5.
        k = -1
        For i = 5 To MCcntlPropDetail.MaxSets
            k = k + 1
            ' MultipleTreatmentSets is not reset in this method, so each call adds to its current
            ' value.
            If (MCcntlPropDetail.NGroups(i) > 1) Then MCcntlPropDetail.MultipleTreatmentSets = MCcntlPropDetail.MultipleTreatmentSets + 1
            For h = 1 To MCcntlPropDetail.NGroups(i)
                j = j + 1
                MCcntlPropDetail.P(j) = MCcntlPropDetail.PSet(i) : MCcntlPropDetail.Pevi(j) = MCcntlPropDetail.PevSet(i)
                MCcntlPropDetail.SetLab(j) = BonName(k + 1)
                ' Sets with several groups get the group's position appended, for example the
                ' second group of a two-group set gets its label followed by "2".
                If (MCcntlPropDetail.NGroups(i) > 1) Then MCcntlPropDetail.SetLab(j) = MCcntlPropDetail.SetLab(j) + h.ToString
                MCcntlPropDetail.Gcnt(j) = MCcntlPropDetail.NGroups(i)
            Next h
        Next i

        ReDim MCcntlPropDetail.PowerCalc(MCcntlPropDetail.NumGroups)
        ' Any option other than 0, 1 or 2 leaves AdjAlpha at its previous value.
        Select Case (MCcntlProp.BonferroniOption)
            Case 0 : MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha
            ' Divides by the number of comparisons against group 1, for example alpha 0.05 with 4
            ' groups gives 0.05 / 3 ≈ 0.0167; NumGroups must exceed 1.
            Case 1 : MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha / (MCcntlPropDetail.NumGroups - 1)
            Case 2 : MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha / MCcntlProp.BonferroniValue
        End Select
        MCcntlPropDetail.AdjAlpha = MCcntlProp.AdjAlpha

        ' Group 1 is the reference, so PowerCalc(1) is never set and stays 0 after the ReDim
        ' above.
        For i = 2 To MCcntlPropDetail.NumGroups
            With RegC
                .AltHypo = MCcntlPropDetail.AltHypo : .Alpha = MCcntlPropDetail.AdjAlpha
                .HR = MCcntlPropDetail.P(i) : .HR0 = MCcntlPropDetail.NIM
                .N1 = MCcntlPropDetail.Ni(1) : .N2 = MCcntlPropDetail.Ni(i)
                .d1 = MCcntlPropDetail.Pevi(1) : .d2 = MCcntlPropDetail.Pevi(i)
            End With
            ComputeCoxPower(RegC)
            ' T(0).PowerTrial is overwritten on each pass, so it ends holding the power of the
            ' last group.
            MCcntlProp.T(0).PowerTrial = RegC.PowerTrial
            MCcntlPropDetail.PowerCalc(i) = RegC.PowerTrial
        Next i

    End Sub
    ''' <summary>
    ''' Computes Cox power for the single comparison of group i against group 1 and stores it in
    ''' PowerCalc(i). PowerCalc is not resized here, so the caller must have sized it to at least i.
    ''' The per-group arrays are rebuilt from the per-set arrays as in PrepareGroupPower.
    ''' </summary>
    Private Sub ComputeSingleGroupPower(ByRef i As Integer, ByRef MCcntlProp As WinRatioTypes.MCcntlPropType, ByRef MCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType)

        ' N covers only the two groups being compared, not the whole design.
        MCcntlPropDetail.N = MCcntlPropDetail.Ni(1) + MCcntlPropDetail.Ni(i)

        Dim RegC As WinRatioTypes.CoxRegType
        Dim BonName(11) As String
        BonName(0) = "" : BonName(1) = StringTable.GetResourceString(1453580) : BonName(2) = StringTable.GetResourceString(3505) : BonName(3) = StringTable.GetResourceString(3485) : BonName(4) = StringTable.GetResourceString(3465) : BonName(5) = StringTable.GetResourceString(3428) : BonName(6) = StringTable.GetResourceString(264510) : BonName(7) = StringTable.GetResourceString(124839) : BonName(8) = StringTable.GetResourceString(124833) : BonName(9) = StringTable.GetResourceString(276827) : BonName(10) = StringTable.GetResourceString(271094) : BonName(11) = StringTable.GetResourceString(276830)


        Dim j As Integer = 0
        Dim k As Integer
        ' These ReDims discard earlier contents, including SDi, which is left all zero.
        ReDim MCcntlPropDetail.P(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Gcnt(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SetLab(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SDi(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Pevi(MCcntlPropDetail.NumGroups)

        k = -1
        For i2 = 5 To MCcntlPropDetail.MaxSets
            k = k + 1
            If (MCcntlPropDetail.NGroups(i2) > 1) Then MCcntlPropDetail.MultipleTreatmentSets = MCcntlPropDetail.MultipleTreatmentSets + 1
            For h = 1 To MCcntlPropDetail.NGroups(i2)
                j = j + 1
                MCcntlPropDetail.P(j) = MCcntlPropDetail.PSet(i2) : MCcntlPropDetail.Pevi(j) = MCcntlPropDetail.PevSet(i2)
                MCcntlPropDetail.SetLab(j) = BonName(k + 1)
                If (MCcntlPropDetail.NGroups(i2) > 1) Then MCcntlPropDetail.SetLab(j) = MCcntlPropDetail.SetLab(j) + i.ToString
                MCcntlPropDetail.Gcnt(j) = MCcntlPropDetail.NGroups(i2)

            Next h
        Next i2


        ' Uses the same Bonferroni rules as PrepareGroupPower, so the single-group and all-group
        ' paths test at the same adjusted alpha.
        Select Case (MCcntlProp.BonferroniOption)
            Case 0 : MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha
            Case 1 : MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha / (MCcntlPropDetail.NumGroups - 1)
            Case 2 : MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha / MCcntlProp.BonferroniValue
        End Select
        MCcntlPropDetail.AdjAlpha = MCcntlProp.AdjAlpha

        With RegC
            .AltHypo = MCcntlPropDetail.AltHypo : .Alpha = MCcntlPropDetail.AdjAlpha
            ' HR is the group's set value; HR0 is the NIM margin from parameter row 17.
            .HR = MCcntlPropDetail.P(i) : .HR0 = MCcntlPropDetail.NIM
            .N1 = MCcntlPropDetail.Ni(1) : .N2 = MCcntlPropDetail.Ni(i)
            .d1 = MCcntlPropDetail.Pevi(1) : .d2 = MCcntlPropDetail.Pevi(i)
        End With
        ' RegC is passed ByRef, so PowerTrial and the derived fields come back in it.
        ComputeCoxPower(RegC)
        MCcntlPropDetail.PowerCalc(i) = RegC.PowerTrial

    End Sub

    ''' <summary>
    ''' Normal-approximation power for a Cox log hazard ratio. Information is P1·P2·d·N, that is,
    ''' allocation proportions times the expected event count. AltHypo 1 uses the upper alpha
    ''' quantile and AltHypo 2 the lower one. The caller must set N1, N2, d1, d2, HR, HR0, Alpha and
    ''' AltHypo; everything else is filled in here.
    ''' </summary>
    Private Sub ComputeCoxPower(ByRef RegC As WinRatioTypes.CoxRegType)

        With RegC
            ' d is the size-weighted event proportion, for example N1 = N2 = 100 and d1 = 0.4, d2
            ' = 0.6 give P1 = 0.5 and d = 0.5. N1 + N2 = 0 would divide by zero.
            .N = .N1 + .N2 : .P1 = .N1 / .N : .P2 = 1 - .P1 : .d = .P1 * .d1 + .P2 * .d2
            .Events1 = .d1 * .N1 : .Events2 = .d2 * .N2 : .Events = .Events1 + .Events2
            ' A non-positive HR has no logarithm, so B falls back to 1 instead of raising an
            ' error.
            If .HR > 0 Then .B = Log(.HR) Else .B = 1
            Dim V0 As Double
            Select Case (.AltHypo)
                ' HR0 equal to 1 or non-positive uses log(0.8), any HR0 above 1 uses log(1.2), and
                ' only HR0 strictly between 0 and 1 uses its own logarithm. AltHypo 2 flips the
                ' sign of that last branch.
                Case 1 : If ((.HR0 = 1) Or (.HR0 <= 0)) Then V0 = Log(0.8) Else If (.HR0 > 1) Then V0 = Log(1.2) Else V0 = Log(.HR0)
                Case 2 : If ((.HR0 = 1) Or (.HR0 <= 0)) Then V0 = Log(0.8) Else If (.HR0 > 1) Then V0 = Log(1.2) Else V0 = -Log(.HR0)

            End Select


            ' Example: N = 200, P1 = P2 = 0.5 and d = 0.5 give V1 = 0.25·0.5·200 = 25, so Z1 = 5.
            Dim V1 As Double = System.Math.Abs(.P1 * .P2 * .d * .N)
            If V1 >= 0 Then
                Dim Z1 As Double = Sqrt(V1)
                Select Case (.AltHypo)
                    ' Power is Φ((V0 − B)·√V1 − z), with z taken at 1 − alpha; a larger gap
                    ' between V0 and log HR, or more events, raises power.
                    Case 1 : Dim QF As Double = 1 - .Alpha : .ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(QF) : Dim W1 As Double = (V0 - .B) * Z1 - .ZAlpha : .PowerTrial = DistributionFunctions.NormalCdf2(W1)
                    ' This is the mirror form for the opposite direction; the quantile at alpha
                    ' itself is negative for alpha below 0.5.
                    Case 2 : .ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(.Alpha) : Dim W1 As Double = -(V0 - .B) * Z1 + .ZAlpha : .PowerTrial = DistributionFunctions.NormalCdf2(W1)
                End Select
                ' Clamping keeps PowerTrial within 0 to 1 whatever the distribution routine
                ' returns, so BetaTrial also stays within 0 to 1.
                If (.PowerTrial < 0) Then .PowerTrial = 0
                If (.PowerTrial > 1) Then .PowerTrial = 1
                .BetaTrial = 1 - .PowerTrial
            Else
                .BetaTrial = 1
                .PowerTrial = 0
            End If
        End With
    End Sub
    ''' <summary>
    ''' Two-sample proportion power with unpooled variance. The significance level LL is split over
    ''' Adj·(K − 1) comparisons. Power is returned ByRef.
    ''' </summary>
    Private Sub ComputeTwoProportionPower(ByVal P1 As Double, ByVal P2 As Double, ByVal LL As Double, ByVal Nt As Double, ByVal Nc As Double, ByVal Adj As Double, ByVal K As Integer, ByRef Power As Double)

        Dim QF As Double, Za As Double, Sd As Double, Theta As Double

        ' Example: LL = 0.05, Adj = 1 and K = 3 give QF = 0.025. K = 1 or Adj = 0 divides by zero.
        QF = LL / (Adj * (K - 1))
        Za = DistributionFunctions.InverseNormalNewtonRefined(QF)
        ' Power keeps -1.7E+308 if any guard below fails (a group size under 1, a proportion
        ' outside the open range 0 to 1, or zero spread).
        Power = -1.7E+308

        If (Nt >= 1 And Nc >= 1) Then
            If 0 < P1 AndAlso P1 < 1 AndAlso 0 < P2 AndAlso P2 < 1 Then
                ' Sum of the two binomial variances, for example P1 = 0.3, Nt = 50, P2 = 0.5, Nc =
                ' 50 gives 0.0042 + 0.005 = 0.0092.
                Sd = P1 * (1 - P1) / Nt + P2 * (1 - P2) / Nc
                Sd = Sqrt(Abs(Sd))
                If (Sd > 0) Then
                    ' Za at a small QF is negative, so it lowers the standardized difference
                    ' before Φ is applied.
                    Theta = Abs(P1 - P2) / Sd + Za : Power = DistributionFunctions.NormalCdf2(Theta)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Finds group sizes that meet the target Power, using the strategy chosen by Nsearch (0 to 4).
    ''' Work is done on a clone, tMCcntlPropDetail, and copied back into MCcntlPropDetail only at
    ''' the end, so a loop exception leaves the caller's record as it was after the expansion step.
    ''' SearchLimit and Form1 are passed to the bound-update routine.
    ''' </summary>
    Private Sub RunSampleSizeSearch(ByRef SearchLimit As Double, ByRef MCcntlProp As WinRatioTypes.MCcntlPropType, ByRef MCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef Form1 As Pass2023.PanelFrm)

        Dim tMCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType, i As Integer, j As Integer, k As Integer, h As Integer


        ' NumGroups is the total number of groups over all sets; sets with zero or negative
        ' NGroups add nothing.
        MCcntlPropDetail.NumGroups = 0
        For i = 5 To MCcntlPropDetail.MaxSets
            If (MCcntlPropDetail.NGroups(i) >= 1) Then MCcntlPropDetail.NumGroups = MCcntlPropDetail.NumGroups + MCcntlPropDetail.NGroups(i)
        Next i

        j = 0
        ReDim MCcntlPropDetail.P(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.ARatio(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Gcnt(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SetLab(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Pevi(MCcntlPropDetail.NumGroups)

        k = -1
        For i = 5 To MCcntlPropDetail.MaxSets
            k = k + 1
            If (MCcntlPropDetail.NGroups(i) > 1) Then MCcntlPropDetail.MultipleTreatmentSets = MCcntlPropDetail.MultipleTreatmentSets + 1
            For h = 1 To MCcntlPropDetail.NGroups(i)
                j = j + 1
                ' ARatio carries each set's allocation multiplier to every group in that set.
                MCcntlPropDetail.P(j) = MCcntlPropDetail.PSet(i) : MCcntlPropDetail.Pevi(j) = MCcntlPropDetail.PevSet(i) : MCcntlPropDetail.ARatio(j) = MCcntlPropDetail.MultSet(i)
                ' These numeric labels are temporary; the relabelling pass after the search
                ' replaces them.
                MCcntlPropDetail.SetLab(j) = k.ToString
                ' Gcnt is set only on the first group of each set, and later groups keep 0.
                If (h = 1) Then MCcntlPropDetail.Gcnt(j) = MCcntlPropDetail.NGroups(i)
            Next h
        Next i

        ' Resizing clears Ni and Nc, so every search branch must fill them, directly or through
        ' PrepareGroupPower.
        ReDim MCcntlPropDetail.Ni(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Nc(MCcntlPropDetail.NumGroups)
        tMCcntlPropDetail = MCcntlPropDetail.Clone

        ' 0 searches a common base size with equal ratios. 1 fixes the control at NBase and
        ' searches one shared treatment size. 2 searches the base size with set ratios. 3 searches
        ' each treatment group separately. 4 runs 2 and then 3.
        Select Case tMCcntlPropDetail.Nsearch

            Case 0
                FormLauncher.ClampSampleSize(SearchLimit)
                For i = 1 To tMCcntlPropDetail.NumGroups
                    tMCcntlPropDetail.ARatio(i) = 1
                Next i
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                tMCcntlPropDetail.InputPower = 0
                ' MA holds the bisection state (iter, Lower, Upper, MinPower, ParmDbl, Finish) for
                ' one search loop.
                Dim MA As WinRatioTypes.MALoopParmsType : MA.InitDefaults()
                Do
                    AdvanceSearchStep(MA.iter, MA.Lower, MA.Upper, tMCcntlPropDetail.NBase)
                    ' Writing NBase alone is enough here because PrepareGroupPower derives Ni from
                    ' it through ComputeGroupSizes.
                    PrepareGroupPower(MCcntlProp, tMCcntlPropDetail)
                    FindMinimumPower(tMCcntlPropDetail.PowerCalc, tMCcntlPropDetail.NumGroups, MA.MinPower)
                    MA.ParmDbl = tMCcntlPropDetail.NBase
                    ' Bounds are updated from the weakest comparison's power (MA.MinPower), so the
                    ' chosen size gives every comparison at least that power.
                    PowerSearchStep.UpdateBoundsFromParms(tMCcntlPropDetail.Power, MA, SearchLimit, Form1)
                Loop Until (MA.Lower = MA.Upper Or MA.Finish)

            ' The control size stays at NBase; only Nt, shared by all treatment groups, is
            ' searched.
            Case 1
                FormLauncher.ClampSampleSize(SearchLimit)
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                tMCcntlPropDetail.InputPower = -1
                Dim MA As WinRatioTypes.MALoopParmsType : MA.InitDefaults()
                Dim Nt As Double = 0
                Do
                    AdvanceSearchStep(MA.iter, MA.Lower, MA.Upper, Nt)
                    For i = 1 To tMCcntlPropDetail.NumGroups
                        If (i = 1) Then
                            ' Group 1 is rebuilt on each trial, which resets N so the treatment
                            ' sizes add onto it without carrying over earlier trials.
                            tMCcntlPropDetail.Nc(1) = tMCcntlPropDetail.NBase : tMCcntlPropDetail.Ni(1) = tMCcntlPropDetail.NBase
                            tMCcntlPropDetail.N = tMCcntlPropDetail.NBase
                        Else
                            tMCcntlPropDetail.Nc(i) = tMCcntlPropDetail.NBase : tMCcntlPropDetail.Ni(i) = Nt : tMCcntlPropDetail.N = tMCcntlPropDetail.N + tMCcntlPropDetail.Ni(i)
                        End If
                    Next i
                    PrepareGroupPower(MCcntlProp, tMCcntlPropDetail)
                    FindMinimumPower(tMCcntlPropDetail.PowerCalc, tMCcntlPropDetail.NumGroups, MA.MinPower)
                    MA.ParmDbl = Nt
                    PowerSearchStep.UpdateBoundsFromParms(tMCcntlPropDetail.Power, MA, SearchLimit, Form1)
                Loop Until (MA.Lower = MA.Upper Or MA.Finish)

            ' Each group's size scales with the trial base, for example NBase = 120 with ARatio =
            ' 1.5 gives Ni = 180.
            Case 2
                FormLauncher.ClampSampleSize(SearchLimit)
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                tMCcntlPropDetail.InputPower = 1
                Dim MA As WinRatioTypes.MALoopParmsType : MA.InitDefaults()
                Do
                    AdvanceSearchStep(MA.iter, MA.Lower, MA.Upper, tMCcntlPropDetail.NBase)
                    tMCcntlPropDetail.N = 0
                    For i = 1 To tMCcntlPropDetail.NumGroups
                        ' AbsValue keeps sizes non-negative when a ratio is negative.
                        tMCcntlPropDetail.Nc(i) = tMCcntlPropDetail.Nc(1) : tMCcntlPropDetail.Ni(i) = MathHelper.AbsValue(tMCcntlPropDetail.NBase * tMCcntlPropDetail.ARatio(i))
                        tMCcntlPropDetail.N = tMCcntlPropDetail.N + tMCcntlPropDetail.Ni(i)
                    Next i
                    PrepareGroupPower(MCcntlProp, tMCcntlPropDetail)
                    FindMinimumPower(tMCcntlPropDetail.PowerCalc, tMCcntlPropDetail.NumGroups, MA.MinPower)
                    MA.ParmDbl = tMCcntlPropDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(tMCcntlPropDetail.Power, MA, SearchLimit, Form1)
                Loop Until (MA.Lower = MA.Upper Or MA.Finish)

            ' Each treatment group gets its own Lmt(i) search state, so one group's bounds never
            ' constrain another.
            Case 3
                FormLauncher.ClampSampleSize(SearchLimit)
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                tMCcntlPropDetail.InputPower = -1
                Dim Lmt(tMCcntlPropDetail.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To tMCcntlPropDetail.NumGroups : Lmt(i).InitDefaults() : Next i
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                ' Groups are searched one after another, and a group's loop finishes before the
                ' next group starts.
                For i = 2 To tMCcntlPropDetail.NumGroups
                    Do
                        ' The control group is set up only before the first treatment group's
                        ' search.
                        If (i = 2) Then
                            tMCcntlPropDetail.Nc(1) = tMCcntlPropDetail.NBase : tMCcntlPropDetail.Ni(1) = tMCcntlPropDetail.NBase : tMCcntlPropDetail.N = tMCcntlPropDetail.NBase
                        End If
                        AdvanceSearchStep(Lmt(i).iter, Lmt(i).Lower, Lmt(i).Upper, Lmt(i).TrialNt)
                        tMCcntlPropDetail.Nc(i) = tMCcntlPropDetail.NBase : tMCcntlPropDetail.Ni(i) = Lmt(i).TrialNt : tMCcntlPropDetail.N = tMCcntlPropDetail.N + tMCcntlPropDetail.Ni(i)
                        ' Only comparison i is recomputed, so the other groups' PowerCalc entries
                        ' from earlier searches are kept.
                        ComputeSingleGroupPower(i, MCcntlProp, tMCcntlPropDetail)
                        Lmt(i).MinPower = tMCcntlPropDetail.PowerCalc(i) : Lmt(i).ParmDbl = Lmt(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(tMCcntlPropDetail.Power, Lmt(i), SearchLimit, Form1)
                    Loop Until (Lmt(i).Lower = Lmt(i).Upper Or Lmt(i).Finish)
                Next i
                ' This is the smallest power across the individually searched comparisons,
                ' starting from 1.
                Dim MinPower As Double
                MinPower = 1
                For i = 2 To tMCcntlPropDetail.NumGroups
                    If (tMCcntlPropDetail.PowerCalc(i) < MinPower) Then MinPower = tMCcntlPropDetail.PowerCalc(i)
                Next i

            ' First finds a common base size under the allocation ratios, then searches each
            ' treatment group separately against a control sized NBase·ARatio(1).
            Case 4
                FormLauncher.ClampSampleSize(SearchLimit)
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                tMCcntlPropDetail.InputPower = 1
                Dim MA As WinRatioTypes.MALoopParmsType : MA.InitDefaults()
                Do
                    AdvanceSearchStep(MA.iter, MA.Lower, MA.Upper, tMCcntlPropDetail.NBase)
                    tMCcntlPropDetail.N = 0
                    For i = 1 To tMCcntlPropDetail.NumGroups
                        tMCcntlPropDetail.Nc(i) = tMCcntlPropDetail.Nc(1) : tMCcntlPropDetail.Ni(i) = MathHelper.AbsValue(tMCcntlPropDetail.NBase * tMCcntlPropDetail.ARatio(i))
                        tMCcntlPropDetail.N = tMCcntlPropDetail.N + tMCcntlPropDetail.Ni(i)
                    Next i
                    PrepareGroupPower(MCcntlProp, tMCcntlPropDetail)
                    FindMinimumPower(tMCcntlPropDetail.PowerCalc, tMCcntlPropDetail.NumGroups, MA.MinPower)
                    MA.ParmDbl = tMCcntlPropDetail.NBase
                    PowerSearchStep.UpdateBoundsFromParms(tMCcntlPropDetail.Power, MA, SearchLimit, Form1)
                Loop Until (MA.Lower = MA.Upper Or MA.Finish)
                ' NBase now holds the base size where the first stage stopped, and the second
                ' stage builds on it.
                Dim Nt As Double = tMCcntlPropDetail.NBase
                FormLauncher.ClampSampleSize(SearchLimit)
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                tMCcntlPropDetail.InputPower = -1
                Dim Lmt(tMCcntlPropDetail.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To tMCcntlPropDetail.NumGroups : Lmt(i).InitDefaults() : Next i
                ReDim tMCcntlPropDetail.PowerCalc(tMCcntlPropDetail.NumGroups)
                For i = 2 To tMCcntlPropDetail.NumGroups
                    Do
                        ' The control is reset on each trial, so N restarts at the control size
                        ' before the trial size is added.
                        tMCcntlPropDetail.Nc(1) = tMCcntlPropDetail.NBase * tMCcntlPropDetail.ARatio(1) : tMCcntlPropDetail.Ni(1) = tMCcntlPropDetail.Nc(1) : tMCcntlPropDetail.N = tMCcntlPropDetail.Nc(1)
                        AdvanceSearchStep(Lmt(i).iter, Lmt(i).Lower, Lmt(i).Upper, Lmt(i).TrialNt)
                        tMCcntlPropDetail.Nc(i) = tMCcntlPropDetail.Nc(1) : tMCcntlPropDetail.Ni(i) = Lmt(i).TrialNt : tMCcntlPropDetail.N = tMCcntlPropDetail.N + tMCcntlPropDetail.Ni(i)
                        ComputeSingleGroupPower(i, MCcntlProp, tMCcntlPropDetail)
                        Lmt(i).MinPower = tMCcntlPropDetail.PowerCalc(i) : Lmt(i).ParmDbl = Lmt(i).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(tMCcntlPropDetail.Power, Lmt(i), SearchLimit, Form1)
                    Loop Until (Lmt(i).Lower = Lmt(i).Upper Or Lmt(i).Finish)
                Next i
                Dim MinPower As Double
                MinPower = 1
                For i = 2 To tMCcntlPropDetail.NumGroups
                    If (tMCcntlPropDetail.PowerCalc(i) < MinPower) Then MinPower = tMCcntlPropDetail.PowerCalc(i)
                Next i
        End Select

        ' Final labels come from the same resource table as in PrepareGroupPower, so output names
        ' match the set order.
        Dim BonName2(11) As String
        BonName2(0) = "" : BonName2(1) = StringTable.GetResourceString(1453580) : BonName2(2) = StringTable.GetResourceString(3505) : BonName2(3) = StringTable.GetResourceString(3485) : BonName2(4) = StringTable.GetResourceString(3465) : BonName2(5) = StringTable.GetResourceString(3428) : BonName2(6) = StringTable.GetResourceString(264510) : BonName2(7) = StringTable.GetResourceString(124839) : BonName2(8) = StringTable.GetResourceString(124833) : BonName2(9) = StringTable.GetResourceString(276827) : BonName2(10) = StringTable.GetResourceString(271094) : BonName2(11) = StringTable.GetResourceString(276830)

        j = 0
        ReDim tMCcntlPropDetail.P(tMCcntlPropDetail.NumGroups)
        ReDim tMCcntlPropDetail.Gcnt(tMCcntlPropDetail.NumGroups)
        ReDim tMCcntlPropDetail.SetLab(tMCcntlPropDetail.NumGroups)
        ReDim tMCcntlPropDetail.Pevi(tMCcntlPropDetail.NumGroups)

        k = -1
        For i = 5 To tMCcntlPropDetail.MaxSets
            k = k + 1
            If (tMCcntlPropDetail.NGroups(i) > 1) Then tMCcntlPropDetail.MultipleTreatmentSets = tMCcntlPropDetail.MultipleTreatmentSets + 1
            For h = 1 To tMCcntlPropDetail.NGroups(i)
                j = j + 1
                tMCcntlPropDetail.P(j) = tMCcntlPropDetail.PSet(i)
                ' Pevi was just cleared by ReDim, so groups from sets with non-positive PevSet end
                ' with 0 rather than the set value.
                If (tMCcntlPropDetail.PevSet(i) > 0) Then tMCcntlPropDetail.Pevi(j) = tMCcntlPropDetail.PevSet(i)


                tMCcntlPropDetail.SetLab(j) = BonName2(k + 1)
                If (tMCcntlPropDetail.NGroups(i) > 1) Then tMCcntlPropDetail.SetLab(j) = tMCcntlPropDetail.SetLab(j) + h.ToString
                tMCcntlPropDetail.Gcnt(j) = tMCcntlPropDetail.NGroups(i)
            Next h
        Next i
        ' Cloning back replaces the caller's whole record with the search result.
        MCcntlPropDetail = tMCcntlPropDetail.Clone

    End Sub

    ''' <summary>
    ''' Smallest power over comparisons 2..NumGroups; group 1 is the reference and is skipped. With
    ''' fewer than two groups the result is 1.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef PowerCalc As Double(), ByRef NumGroups As Integer, ByRef MinPower As Double)

        MinPower = 1
        For i = 2 To NumGroups
            If (PowerCalc(i) < MinPower) Then MinPower = PowerCalc(i)
        Next i

    End Sub

    ''' <summary>
    ''' Gives the next trial size for the bound search. Near Lower it takes small steps while the
    ''' bracket is wide and bisects once it is narrow. The caller's bound update moves Lower and
    ''' Upper between calls.
    ''' </summary>
    Private Sub AdvanceSearchStep(ByRef iter As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef Trial As Double)

        iter = iter + 1
        Dim Range As Double
        Select Case iter
            Case 1
                ' The first trial is always 1000, whatever the bounds.
                Trial = 1000
            Case Else
                Range = Upper - Lower
                ' A bracket of 1 or less collapses to Upper, which makes the caller's Lower =
                ' Upper exit test true after this trial.
                If (Range <= 1) Then
                    Lower = Upper
                    Range = 0
                End If
                ' Example: Lower = 0 and Upper = 20000 give Trial = Fix(10) = 10; Lower = 100 and
                ' Upper = 1200 (range 1100) give 100 + 11 = 111.
                If (Range > 9000) Then
                    Trial = Fix(Lower + Range * 0.0005)
                ElseIf (Range > 1010) Then
                    Trial = Fix(Lower + Range * 0.01)
                ElseIf (Range > 110) Then
                    Trial = Fix(Lower + Range * 0.1)
                Else
                    ' Bisection for ranges up to 110, for example Lower = 50 and Upper = 150 give
                    ' 100. Fix truncates toward zero.
                    Trial = Fix((Lower + Upper) / 2)
                End If
        End Select

    End Sub


End Module
