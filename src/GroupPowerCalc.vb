' Computes power for designs that compare each treatment group with group 1, and searches for the
' sample sizes that reach a target power. RunPowerSearch expands the per-set counts and
' proportions (indices 5 to MaxSets of NGroups, PSet and MultSet) into flat per-group arrays. It
' then works on a clone of the detail record, repeatedly drawing a trial value from
' NextTrialValue, computing power and passing the result to PowerSearchStep.UpdateBoundsFromParms
' until the bounds meet or Finish is set, and finally copies the clone back. PrepareGroupPower and
' ComputeGroupPowerAt rebuild the proportion, label and count arrays, set the adjusted alpha in
' both cc and MCP, and store power per group in PowerCalc, reading each result from
' cc.T(0).PowerTrial. LoadDetailFromMatrix fills a detail record from one grid column, and
' ComputeTwoProportionPower is a standalone normal-approximation power formula.
Partial Module GroupPowerCalc
    ''' <summary>
    ''' Copies one column, iOrdColVVal, of dGrid into MCP: rows 1 to 4 give Power, Alpha, N and
    ''' NBase, rows 5 to MaxSets give PSet, and rows 16, 17 and 29 give SD, DU and DL; the two
    ''' counters are reset to zero.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef iOrdColNum As Integer, ByRef iOrdColCnt As Integer, ByRef iOrdColVVal As Integer, ByRef dOrdColVNum As Double, ByRef dOLCDenomNum As Double, ByRef MCP As WinRatioTypes.MCcntlPropDetailType, ByRef dGrid As Double(,))
        iOrdColNum = 0
        iOrdColCnt = 0

        ' Both values start at -1.7E+308, the same marker this module stores in PowerCalc when
        ' power cannot be computed.
        dOrdColVNum = -1.7E+308
        dOLCDenomNum = -1.7E+308

        MCP.Power = dGrid(1, iOrdColVVal)
        MCP.Alpha = dGrid(2, iOrdColVVal)
        MCP.N = dGrid(3, iOrdColVVal)
        MCP.NBase = dGrid(4, iOrdColVVal)
        ' ReDim without Preserve discards any earlier PSet; it is sized to MaxSets so slots 5 to
        ' MaxSets are valid, and slots 0 to 4 stay zero.
        ReDim MCP.PSet(MCP.MaxSets)
        ' If MaxSets is below 5 the loop body never runs and PSet holds only zeros.
        For I = 5 To MCP.MaxSets
            MCP.PSet(I) = dGrid(I, iOrdColVVal)
        Next I
        MCP.SD = dGrid(16, iOrdColVVal)
        MCP.DU = dGrid(17, iOrdColVVal)
        MCP.DL = dGrid(29, iOrdColVVal)
    End Sub

    ''' <summary>
    ''' Sizes the groups through ComputeGroupSizes, totals N, expands per-set proportions into
    ''' per-group ones, sets the adjusted alpha, then calls CalculatePower once for each group 2 to
    ''' NumGroups against group 1; PowerCalc(1) is left at zero because the comparison loop starts
    ''' at 2.
    ''' </summary>
    Private Sub PrepareGroupPower(ByRef cc As WinRatioTypes.MCcntlPropType, ByRef MCP As WinRatioTypes.MCcntlPropDetailType)
        Call LayoutBuilder5.ComputeGroupSizes(5, MCP)
        ' N is cleared before summing so the total from a previous trial is not carried into this
        ' one.
        MCP.N = 0.0#
        For i = 1 To MCP.NumGroups
            MCP.N = MCP.N + MCP.Ni(i)
        Next

        ' Entry 0 is empty and the set loop reads index k-4, so set 5 takes entry 1 and set 15
        ' takes entry 11, the last one; a MaxSets above 15 would index past the end of this array.
        Dim GroupNumStr() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        Dim j As Integer
        j = 0

        ' The arrays run 0 to NumGroups and slot 0 is never filled, because j is incremented
        ' before its first use.
        ReDim MCP.P(MCP.NumGroups)
        ReDim MCP.Gcnt(MCP.NumGroups)
        ReDim MCP.SetLab(MCP.NumGroups)

        Dim J2 As Integer
        J2 = -1

        ' Each set k adds NGroups(k) consecutive groups that share PSet(k). With NGroups(5)=1 and
        ' NGroups(6)=2, P becomes PSet(5), PSet(6), PSet(6), the labels are entry 1, entry 2 plus
        ' "1" and entry 2 plus "2", and Gcnt is 1, 2, 2. NumGroups must be at least the sum of
        ' NGroups.
        For k = 5 To MCP.MaxSets
            J2 = J2 + 1
            ' Nothing here resets MultipleTreatmentSets, so its count grows with each call on the
            ' same record.
            If MCP.NGroups(k) > 1 Then MCP.MultipleTreatmentSets = MCP.MultipleTreatmentSets + 1
            For i2 = 1 To MCP.NGroups(k)
                j = j + 1
                MCP.P(j) = MCP.PSet(k)
                MCP.SetLab(j) = GroupNumStr(J2 + 1)
                If MCP.NGroups(k) > 1 Then MCP.SetLab(j) &= i2.ToString
                MCP.Gcnt(j) = MCP.NGroups(k)
            Next
        Next

        ReDim MCP.PowerCalc(MCP.NumGroups)

        ' Option 0 keeps alpha, option 1 divides by the number of comparisons with group 1 (alpha
        ' 0.05 with 4 groups gives 0.05/3, about 0.0167), and option 2 divides by a user value.
        ' Any other option leaves the previous cc.AdjAlpha in place, and option 1 with a single
        ' group divides by zero.
        Select Case cc.BonferroniOption
            Case 0
                cc.AdjAlpha = MCP.Alpha
            Case 1
                cc.AdjAlpha = MCP.Alpha / (MCP.NumGroups - 1)
            Case 2
                cc.AdjAlpha = MCP.Alpha / cc.BonferroniValue
        End Select
        MCP.AdjAlpha = cc.AdjAlpha
        Dim wProp1, wProp2, wN1, wN2, wEffect, wSD, wDF, wU, wL As Double
        ' Effect is the ratio of proportions and SD is scaled by group 1's proportion. For
        ' example, P(1)=0.2, P(2)=0.3 and SD=0.1 give an effect of 1.5 and a wSD of 0.5; only
        ' group 1's size is passed on, and P(1)=0 gives an infinite or NaN effect here.
        For i1 = 2 To MCP.NumGroups
            wProp1 = MCP.P(1)
            wProp2 = MCP.P(i1)
            wN1 = MCP.Ni(1)
            wN2 = MCP.Ni(i1)
            wDF = wN1 + wN2 - 2.0#
            wU = MCP.DU
            wL = MCP.DL
            wEffect = wProp2 / wProp1
            wSD = MCP.SD / wProp1
            SampleSizeCalculations.CalculatePower(MCP.AdjAlpha, wN1, wL, wU, wEffect, wSD, cc.T(0).PowerTrial)
            ' PowerTrial in cc.T(0) is shared scratch space, so its value must be copied before
            ' the next comparison reuses it.
            MCP.PowerCalc(i1) = cc.T(0).PowerTrial
        Next i1
    End Sub

    ''' <summary>
    ''' Runs the same steps as PrepareGroupPower, line for line, so any change meant for both must
    ''' be made in both.
    ''' </summary>
    Private Sub PrepareGroupPowerAlternate(ByRef cc As WinRatioTypes.MCcntlPropType, ByRef MCP As WinRatioTypes.MCcntlPropDetailType)
        Call LayoutBuilder5.ComputeGroupSizes(5, MCP)
        MCP.N = 0.0#
        For i = 1 To MCP.NumGroups
            MCP.N = MCP.N + MCP.Ni(i)
        Next

        Dim GroupNumStr() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        Dim j As Integer
        j = 0

        ReDim MCP.P(MCP.NumGroups)
        ReDim MCP.Gcnt(MCP.NumGroups)
        ReDim MCP.SetLab(MCP.NumGroups)

        Dim J2 As Integer
        J2 = -1

        For k = 5 To MCP.MaxSets
            J2 = J2 + 1
            If MCP.NGroups(k) > 1 Then MCP.MultipleTreatmentSets = MCP.MultipleTreatmentSets + 1
            For i2 = 1 To MCP.NGroups(k)
                j = j + 1
                MCP.P(j) = MCP.PSet(k)
                MCP.SetLab(j) = GroupNumStr(J2 + 1)
                If MCP.NGroups(k) > 1 Then MCP.SetLab(j) &= i2.ToString
                MCP.Gcnt(j) = MCP.NGroups(k)
            Next
        Next

        ReDim MCP.PowerCalc(MCP.NumGroups)

        Select Case cc.BonferroniOption
            Case 0
                cc.AdjAlpha = MCP.Alpha
            Case 1
                cc.AdjAlpha = MCP.Alpha / (MCP.NumGroups - 1)
            Case 2
                cc.AdjAlpha = MCP.Alpha / cc.BonferroniValue
        End Select
        MCP.AdjAlpha = cc.AdjAlpha
        Dim wProp1, wProp2, wN1, wN2, wEffect, wSD, wDF, wU, wL As Double
        For i1 = 2 To MCP.NumGroups
            wProp1 = MCP.P(1)
            wProp2 = MCP.P(i1)
            wN1 = MCP.Ni(1)
            wN2 = MCP.Ni(i1)
            wDF = wN1 + wN2 - 2.0#
            wU = MCP.DU
            wL = MCP.DL
            wEffect = wProp2 / wProp1
            wSD = MCP.SD / wProp1
            SampleSizeCalculations.CalculatePower(MCP.AdjAlpha, wN1, wL, wU, wEffect, wSD, cc.T(0).PowerTrial)
            MCP.PowerCalc(i1) = cc.T(0).PowerTrial
        Next i1
    End Sub

    ''' <summary>
    ''' Computes power for the single comparison of group JGr against group 1, for search modes that
    ''' size each group separately. PowerCalc is not resized here, so the caller must have sized it
    ''' to at least JGr.
    ''' </summary>
    Private Sub ComputeGroupPowerAt(ByRef JGr As Integer, ByRef cc As WinRatioTypes.MCcntlPropType, ByRef MCP As WinRatioTypes.MCcntlPropDetailType)
        ' N is overwritten with the two-group total, replacing any running total the caller built.
        MCP.N = MCP.Ni(1) + MCP.Ni(JGr)

        Dim GroupNumStr() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        Dim j As Integer
        j = 0

        ReDim MCP.P(MCP.NumGroups)
        ReDim MCP.Gcnt(MCP.NumGroups)
        ReDim MCP.SetLab(MCP.NumGroups)

        Dim J2 As Integer
        J2 = -1

        For k = 5 To MCP.MaxSets
            J2 = J2 + 1
            If MCP.NGroups(k) > 1 Then MCP.MultipleTreatmentSets = MCP.MultipleTreatmentSets + 1
            For i = 1 To MCP.NGroups(k)
                j = j + 1
                MCP.P(j) = MCP.PSet(k)
                MCP.SetLab(j) = GroupNumStr(J2 + 1)
                ' The suffix is JGr rather than the position within the set, so every group of a
                ' multi-group set gets the same label.
                If MCP.NGroups(k) > 1 Then MCP.SetLab(j) &= JGr.ToString
                MCP.Gcnt(j) = MCP.NGroups(k)
            Next
        Next

        Select Case cc.BonferroniOption
            Case 0
                cc.AdjAlpha = MCP.Alpha
            Case 1
                cc.AdjAlpha = MCP.Alpha / (MCP.NumGroups - 1)
            Case 2
                cc.AdjAlpha = MCP.Alpha / cc.BonferroniValue
        End Select
        MCP.AdjAlpha = cc.AdjAlpha

        Dim wZAlpha, wPowerH As Double
        ' The quantile is taken at AdjAlpha divided by Sides, so 0.05 with two sides gives 0.025;
        ' a Sides of zero would divide by zero.
        wZAlpha = DistributionFunctions.InverseNormalNewtonRefined(cc.AdjAlpha / MCP.Sides)

        ' AltHypo 1 gives AdjAlpha, 2 gives its complement and 3 gives AdjAlpha per side; any
        ' other value leaves wPowerH at zero.
        Select Case cc.AltHypo
            Case 1
                wPowerH = MCP.AdjAlpha
            Case 2
                wPowerH = 1.0# - MCP.AdjAlpha
            Case 3
                wPowerH = MCP.AdjAlpha / MCP.Sides
        End Select

        Dim wProp1, wProp2, wN1, wN2, wEffect, wSD, wDF, wU, wL As Double
        wProp1 = MCP.P(1)
        wProp2 = MCP.P(JGr)
        wN1 = MCP.Ni(1)
        wN2 = MCP.Ni(JGr)
        wDF = wN1 + wN2 - 2.0#
        wU = MCP.DU
        wL = MCP.DL
        ' A zero proportion in group 1 would make the ratio and scaled SD divide by zero, so both
        ' the trial result and PowerCalc(JGr) get the -1.7E+308 marker instead.
        If wProp1 <> 0 Then
            wEffect = wProp2 / wProp1
            wSD = MCP.SD / wProp1
            SampleSizeCalculations.CalculatePower(MCP.AdjAlpha, wN1, wL, wU, wEffect, wSD, cc.T(0).PowerTrial)
            MCP.PowerCalc(JGr) = cc.T(0).PowerTrial
        Else
            cc.T(0).PowerTrial = -1.7E+308
            MCP.PowerCalc(JGr) = -1.7E+308
        End If
    End Sub

    ''' <summary>
    ''' Normal-approximation power for the difference of two proportions: the standard error is
    ''' sqrt(p1(1-p1)/n1 + p2(1-p2)/n2), and power is NormalCdf2 of the absolute difference over
    ''' that error plus wT. For p1=0.3, p2=0.5 and n1=n2=50, the variance is 0.0042+0.005=0.0092,
    ''' the error is about 0.0959, and the difference over the error is about 2.085.
    ''' </summary>
    Private Sub ComputeTwoProportionPower(ByVal wProp1 As Double, ByVal wProp2 As Double, ByVal wNd As Double, ByVal wN1 As Double, ByVal wN2 As Double, ByVal wS2 As Double, ByVal dF As Integer, ByRef wPower As Double)
        Dim wT, wU, wE As Double

        ' wT is computed before any input check, from wNd/(wS2*(dF-1)); dF of 1 or wS2 of 0 makes
        ' that denominator zero.
        wT = DistributionFunctions.InverseNormalNewtonRefined(wNd / (wS2 * (dF - 1)))

        ' -1.7E+308 marks power as not computed. It stays when either group size is below 1, either
        ' proportion is not strictly between 0 and 1, or the standard error is zero.
        wPower = -1.7E+308

        If wN1 >= 1.0# And wN2 >= 1.0# Then
            If (0.0# < wProp1 AndAlso wProp1 < 1.0#) AndAlso (0.0# < wProp2 AndAlso wProp2 < 1.0#) Then
                wU = wProp1 * (1.0# - wProp1) / wN1 + wProp2 * (1.0# - wProp2) / wN2
                wU = Math.Sqrt(Math.Abs(wU))

                If wU > 0.0# Then
                    wE = Math.Abs(wProp1 - wProp2) / wU + wT
                    wPower = DistributionFunctions.NormalCdf2(wE)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches for sizes by mode: Nsearch 0 searches NBase with all ratios set to 1, 1 searches
    ''' one shared size for groups 2 onward with group 1 fixed at NBase, 2 searches NBase scaled by
    ''' each ARatio, 3 searches each group's size on its own, and 4 runs mode 2 and then mode 3 with
    ''' group 1 ratio-scaled. Other Nsearch values skip the search and only relabel.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef wAlpha As Double, ByRef cc As WinRatioTypes.MCcntlPropType, ByRef MCP As WinRatioTypes.MCcntlPropDetailType, ByRef pFrm As Pass2023.PanelFrm)
        Dim wIterRatio, w2Iter, wIter As WinRatioTypes.MALoopParmsType, wIterMult As WinRatioTypes.MALoopParmsType
        Dim wPowerEqv As Double
        Dim j, j2 As Integer

        ' NumGroups is recounted from NGroups, and sets with a count below 1 add no groups.
        MCP.NumGroups = 0
        ' loop through the possible alternatives and count the number of groups
        For i = 5 To MCP.MaxSets
            If MCP.NGroups(i) >= 1 Then MCP.NumGroups = MCP.NumGroups + MCP.NGroups(i)
        Next i

        ' Loop through and put the alternatives in the appropriate slot in p
        j = 0
        ReDim MCP.P(MCP.NumGroups), MCP.ARatio(MCP.NumGroups)
        ReDim MCP.Gcnt(MCP.NumGroups),
                    MCP.SetLab(MCP.NumGroups)
        j2 = -1
        For k = 5 To MCP.MaxSets
            j2 = j2 + 1
            If MCP.NGroups(k) > 1 Then MCP.MultipleTreatmentSets = MCP.MultipleTreatmentSets + 1
            For i = 1 To MCP.NGroups(k)
                j += 1
                MCP.P(j) = MCP.PSet(k)
                ' Each group takes its set's allocation ratio, which modes 2 and 4 multiply by
                ' NBase to size the group.
                MCP.ARatio(j) = MCP.MultSet(k)
                ' These numeric labels and the first-only Gcnt are provisional; after the search,
                ' P, Gcnt and SetLab are rebuilt with localized labels and a count on every group.
                MCP.SetLab(j) = j2.ToString
                If i = 1 Then MCP.Gcnt(j) = MCP.NGroups(k)
            Next
        Next k

        ' Sizes are reset to zero before the clone, so Nc entries not assigned during the search
        ' stay zero.
        ReDim MCP.Ni(MCP.NumGroups), MCP.Nc(MCP.NumGroups)

        Dim MCPI As WinRatioTypes.MCcntlPropDetailType
        Dim i2C As Integer

        ' The search changes only MCPI; MCP receives the result only at the end, through a second
        ' clone.
        MCPI = DirectCast(MCP.Clone, WinRatioTypes.MCcntlPropDetailType)

        Select Case MCPI.Nsearch

            Case 0  'N in the Range(n,n,n)
                Call FormLauncher.ClampSampleSize(wAlpha)
                For i = 1 To MCPI.NumGroups
                    ' Mode 0 forces equal allocation and leaves group sizing to ComputeGroupSizes
                    ' inside PrepareGroupPower.
                    MCPI.ARatio(i) = 1.0
                Next
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                MCPI.InputPower = 0
                Call wIter.InitDefaults()
                Do
                    ' NextTrialValue places the next trial into NBase from the loop's iteration
                    ' count and bounds.
                    Call NextTrialValue(wIter.iter, wIter.Lower, wIter.Upper, MCPI.NBase)
                    Call PrepareGroupPower(cc, MCPI) 'This is core function for calculation
                    Call FindMinPower(MCPI.PowerCalc, 'Calculated Power
                                      MCPI.NumGroups,
                                       wIter.MinPower)
                    ' FindMinPower has reduced PowerCalc to its smallest entry, so the bounds move
                    ' on the weakest comparison.
                    wIter.ParmDbl = MCPI.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(MCPI.Power,
                                    wIter,
                                    wAlpha,
                                    pFrm)
                Loop Until wIter.Lower = wIter.Upper Or wIter.Finish
            Case 1 'Ns in Range(n1,n2,n3)
                Call FormLauncher.ClampSampleSize(wAlpha)
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                MCPI.InputPower = -1

                Call w2Iter.InitDefaults()
                Dim wPower As Double

                wPower = 0.0#

                Do
                    ' The trial here goes into the local wPower, which holds a group size for
                    ' groups 2 onward, not a power.
                    Call NextTrialValue(w2Iter.iter,
                                               w2Iter.Lower,
                                               w2Iter.Upper,
                                       wPower)
                    ' summing groups to get a NTotal
                    For i2C = 1 To MCPI.NumGroups
                        ' Group 1 keeps NBase and each other group takes the trial. For example,
                        ' NBase 40, trial 25 and three groups give Ni of 40, 25, 25 and N of 90;
                        ' PrepareGroupPower then recomputes N as the sum of Ni.
                        If i2C = 1 Then
                            MCPI.Nc(1) = MCPI.NBase
                            MCPI.Ni(1) = MCPI.NBase
                            MCPI.N = MCPI.NBase
                        Else
                            MCPI.Nc(i2C) = MCPI.NBase
                            MCPI.Ni(i2C) = wPower
                            MCPI.N += MCPI.Ni(i2C)
                        End If
                    Next
                    Call PrepareGroupPower(cc, MCPI) 'This is core function for calculation
                    Call FindMinPower(MCPI.PowerCalc, 'Calculated Power
                                       MCPI.NumGroups,
                                       w2Iter.MinPower)
                    w2Iter.ParmDbl = wPower
                    Call PowerSearchStep.UpdateBoundsFromParms(MCPI.Power,
                                    w2Iter,
                                    wAlpha,
                                    pFrm)

                Loop Until w2Iter.Lower = w2Iter.Upper Or w2Iter.Finish
            Case 2  'Ratio
                Call FormLauncher.ClampSampleSize(wAlpha)
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                MCPI.InputPower = 1
                Call wIterMult.InitDefaults()

                Do
                    Call NextTrialValue(wIterMult.iter,
                                                wIterMult.Lower,
                                                wIterMult.Upper,
                                               MCPI.NBase)
                    MCPI.N = 0.0#
                    For i = 1 To MCPI.NumGroups
                        ' Every Nc copies Nc(1), which stays zero from the earlier ReDim unless a
                        ' previous trial set it.
                        MCPI.Nc(i) = MCPI.Nc(1)
                        ' Sizes scale with ratio, so NBase 30 with ratios 1 and 2 gives 30 and 60
                        ' and N of 90; the absolute value keeps a negative ratio from giving a
                        ' negative size.
                        MCPI.Ni(i) = MathHelper.AbsValue(MCPI.NBase * MCPI.ARatio(i))
                        MCPI.N += MCPI.Ni(i)
                    Next
                    Call PrepareGroupPower(cc, MCPI)
                    Call FindMinPower(MCPI.PowerCalc,
                        MCPI.NumGroups,
                        wIterMult.MinPower)
                    wIterMult.ParmDbl = MCPI.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(MCPI.Power,
                                    wIterMult,
                                    wAlpha,
                                    pFrm)

                Loop Until wIterMult.Lower = wIterMult.Upper Or wIterMult.Finish

            Case 3    'NBase as N
                Call FormLauncher.ClampSampleSize(wAlpha)
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                MCPI.InputPower = -1

                ' Mode 3 keeps one search state per group; slot 1 is initialised but never
                ' searched, because group 1 is fixed at NBase.
                Dim wIterDerived() As WinRatioTypes.MALoopParmsType
                ReDim wIterDerived(MCPI.NumGroups)
                For i = 1 To MCPI.NumGroups
                    Call wIterDerived(i).InitDefaults()
                Next

                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                ' Groups are searched one after another, each in its own loop, against group 1
                ' only.
                For i2 = 2 To MCPI.NumGroups
                    Do
                        ' Group 1 is set only while group 2 is searched; ComputeGroupPowerAt
                        ' resets N to the two-group total on each trial anyway.
                        If i2 = 2 Then
                            MCPI.Nc(1) = MCPI.NBase
                            MCPI.Ni(1) = MCPI.NBase
                            MCPI.N = MCPI.NBase
                        End If

                        Call NextTrialValue(wIterDerived(i2).iter,
                                                    wIterDerived(i2).Lower,
                                                    wIterDerived(i2).Upper,
                                                   wIterDerived(i2).TrialNt)
                        MCPI.Nc(i2) = MCPI.NBase
                        MCPI.Ni(i2) = wIterDerived(i2).TrialNt
                        MCPI.N += MCPI.Ni(i2)
                        Call ComputeGroupPowerAt(i2, cc, MCPI)
                        ' With a single comparison, that comparison's own power is the minimum fed
                        ' to the bounds update.
                        wIterDerived(i2).MinPower = MCPI.PowerCalc(i2)
                        wIterDerived(i2).ParmDbl = wIterDerived(i2).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(MCPI.Power,
                             wIterDerived(i2),
                             wAlpha,
                             pFrm)
                    Loop Until wIterDerived(i2).Lower = wIterDerived(i2).Upper Or wIterDerived(i2).Finish
                Next

                ' Takes the smallest power over groups 2 onward, starting from 1.0; powers 0.85,
                ' 0.81 and 0.90 give 0.81, and a -1.7E+308 marker would always be chosen.
                wPowerEqv = 1.0#
                For i = 2 To MCPI.NumGroups
                    ' we loop through groups and find the one with the minimum power
                    If wPowerEqv > MCPI.PowerCalc(i) Then
                        wPowerEqv = MCPI.PowerCalc(i)
                    End If
                Next i

            Case 4
                Call FormLauncher.ClampSampleSize(wAlpha)
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                MCPI.InputPower = 1

                Call wIterRatio.InitDefaults()
                Do
                    ' The first phase of mode 4 repeats mode 2 with its own search state, leaving
                    ' the chosen NBase in MCPI.
                    Call NextTrialValue(wIterRatio.iter, wIterRatio.Lower, wIterRatio.Upper, MCPI.NBase)
                    MCPI.N = 0.0#
                    For i = 1 To MCPI.NumGroups
                        MCPI.Nc(i) = MCPI.Nc(1)
                        MCPI.Ni(i) = MathHelper.AbsValue(MCPI.NBase * MCPI.ARatio(i))
                        MCPI.N += MCPI.Ni(i)
                    Next
                    Call PrepareGroupPower(cc, MCPI)
                    Call FindMinPower(MCPI.PowerCalc, 'Calculated Power
                                       MCPI.NumGroups,
                                       wIterRatio.MinPower)
                    wIterRatio.ParmDbl = MCPI.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(MCPI.Power,
                                wIterRatio,
                                wAlpha,
                                pFrm)

                Loop Until wIterRatio.Lower = wIterRatio.Upper Or wIterRatio.Finish
                ' Keeps the NBase from the ratio phase before the per-group phase begins.
                Dim Nbase2 As Double = MCPI.NBase
                Call FormLauncher.ClampSampleSize(wAlpha)
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                MCPI.InputPower = -1

                Dim w2IterDerived() As WinRatioTypes.MALoopParmsType
                ReDim w2IterDerived(MCPI.NumGroups)
                For i = 1 To MCPI.NumGroups
                    Call w2IterDerived(i).InitDefaults()
                Next
                ReDim MCPI.PowerCalc(MCPI.NumGroups)
                For i2 = 2 To MCPI.NumGroups
                    Do
                        ' Group 1 is fixed at the ratio-scaled NBase from phase one and is reset
                        ' on every trial, unlike mode 3.
                        MCPI.Nc(1) = MCPI.NBase * MCPI.ARatio(1)
                        MCPI.Ni(1) = MCPI.Nc(1)
                        MCPI.N = MCPI.Nc(1)

                        NextTrialValue(w2IterDerived(i2).iter,
                                    w2IterDerived(i2).Lower,
                                    w2IterDerived(i2).Upper,
                                    w2IterDerived(i2).TrialNt)
                        MCPI.Nc(i2) = MCPI.Nc(1)
                        MCPI.Ni(i2) = w2IterDerived(i2).TrialNt
                        MCPI.N += MCPI.Ni(i2)
                        Call ComputeGroupPowerAt(i2, cc, MCPI)

                        w2IterDerived(i2).MinPower = MCPI.PowerCalc(i2)
                        w2IterDerived(i2).ParmDbl = w2IterDerived(i2).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(MCPI.Power,
                                    w2IterDerived(i2),
                                    wAlpha,
                                    pFrm)
                    Loop Until w2IterDerived(i2).Lower = w2IterDerived(i2).Upper Or w2IterDerived(i2).Finish
                Next
                wPowerEqv = 1.0#

                For i = 2 To MCPI.NumGroups
                    ' we loop through groups and find the one with the minimum power
                    If wPowerEqv > MCPI.PowerCalc(i) Then
                        wPowerEqv = MCPI.PowerCalc(i)
                    End If
                Next i
        End Select

        ' Label the groups for reporting and plotting
        Dim GroupNumStr() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        Dim jLab As Integer
        jLab = 0

        ' Labels and proportions are rebuilt from NGroups after the search, replacing the
        ' provisional numeric labels with localized ones for reporting and plotting.
        ReDim MCPI.P(MCPI.NumGroups)
        ReDim MCPI.Gcnt(MCPI.NumGroups)
        ReDim MCPI.SetLab(MCPI.NumGroups)

        Dim j2Lab As Integer
        j2Lab = -1

        For k = 5 To MCPI.MaxSets
            j2Lab = j2Lab + 1
            If MCPI.NGroups(k) > 1 Then MCPI.MultipleTreatmentSets = MCPI.MultipleTreatmentSets + 1
            For i = 1 To MCPI.NGroups(k)
                jLab = jLab + 1
                MCPI.P(jLab) = MCPI.PSet(k)
                MCPI.SetLab(jLab) = GroupNumStr(j2Lab + 1)
                If MCPI.NGroups(k) > 1 Then MCPI.SetLab(jLab) &= i.ToString
                MCPI.Gcnt(jLab) = MCPI.NGroups(k)
            Next
        Next

        ' The caller's MCP is replaced by a clone of the searched copy, so sizes, power and labels
        ' all come from the search.
        MCP = DirectCast(MCPI.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub
End Module
