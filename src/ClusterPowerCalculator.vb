' Turns one column of a results matrix into a cluster-trial detail record, spreads the per-set
' settings into one entry per treatment group, and computes each treatment's power against group 1
' through CrMeanPowerModule, optionally with a Bonferroni-adjusted alpha. SearchSampleSize drives
' the iterative searches: NextSearchStep proposes a trial size, ComputeGroupPowers or
' ComputeSingleGroupPower recompute the powers, FindMinimum reduces them to the weakest
' comparison, and PowerSearchStep.UpdateBoundsFromParms narrows the bounds until they meet or a
' finish flag is raised. All of these share one MCcntlPropDetailType passed by reference. In that
' record, sets sit at indices 5 to MaxSets and groups are numbered from 1, with group 1 as the
' reference.
Partial Module ClusterPowerCalculator
    ''' <summary>
    ''' Each member carries an explicit value, so placing 32 and 33 between 19 and 20 does not shift
    ''' the values of the members after them.
    ''' </summary>
    Private Enum LabelKeys
        ResultCode0 = 0
        ResultCode1 = 1
        ResultCode2 = 2
        ResultCode3 = 3
        ResultCode4 = 4
        ResultCode5 = 5
        ResultCode6 = 6
        ResultCode7 = 7
        ResultCode8 = 8
        ResultCode9 = 9
        ResultCode10 = 10
        ResultCode11 = 11
        ResultCode12 = 12
        ResultCode13 = 13
        ResultCode14 = 14
        ResultCode15 = 15
        ResultCode16 = 16
        ResultCode17 = 17
        ResultCode18 = 18
        ResultCode19 = 19
        ResultCode32 = 32
        ResultCode33 = 33
        ResultCode20 = 20
        ResultCode21 = 21
        ResultCode22 = 22
        ResultCode23 = 23
        ResultCode24 = 24
        ResultCode25 = 25
        ResultCode26 = 26
        ResultCode27 = 27
        ResultCode28 = 28
        ResultCode29 = 29
        ResultCode30 = 30
        ResultCode31 = 31
    End Enum
    ''' <summary>
    ''' Resets the loop counters, marks both rates with the -1.7E+308 sentinel and copies one column
    ''' of results into detail by fixed row: 1 power, 2 alpha, 3 total and N, 4 base size, 5 to
    ''' MaxSets set values, then 16 to 19 for M, ICC, SD and COV.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef trialIndex As Integer,
                                     ByRef loopCount As Integer,
                                     ByRef column As Integer,
                                     ByRef falseRate As Double,
                                     ByRef falseNegRate As Double,
                                     ByRef detail As WinRatioTypes.MCcntlPropDetailType,
                                     ByRef results As Double(,))
        Dim setIndex As Integer

        trialIndex = 0
        loopCount = 0
        ' -1.7E+308 is the unset marker; the power code below checks for the same number before
        ' deriving Beta.
        falseRate = -1.7E+308
        falseNegRate = -1.7E+308

        ' Store results and parameters needed to print results in a structure.
        detail.Power = results(1, column)
        detail.Alpha = results(2, column)
        detail.KTot = results(3, column)
        ' Row 3 feeds both KTot and N, and NBase mirrors KBase, so each pair starts out equal.
        detail.N = results(3, column)
        detail.KBase = results(4, column)
        detail.NBase = detail.KBase
        ' ReDim gives PSet indices 0 to MaxSets, but only 5 upward are filled, so entries 0 to 4
        ' keep the default zero.
        ReDim detail.PSet(detail.MaxSets)
        For setIndex = 5 To detail.MaxSets
            detail.PSet(setIndex) = results(setIndex, column)
        Next
        detail.M = results(16, column)
        detail.ICC = results(17, column)
        ' Row 19 goes to COV and row 18 to SD, so the row order here is not the field order.
        detail.COV = results(19, column)
        detail.SD = results(18, column)
    End Sub
    ''' <summary>
    ''' Builds the per-group arrays from the per-set fields and fills PowerCalc(2) to
    ''' PowerCalc(NumGroups) with each treatment's power against group 1; PowerCalc(1) stays zero
    ''' after the ReDim, which is why FindMinimum scans from index 2.
    ''' </summary>
    Private Sub ComputeGroupPowers(ByRef props As WinRatioTypes.MCcntlPropType,
                                   ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        detail.NBase = detail.KBase
        Dim groupIndex As Integer
        Dim labels As String()
        Dim setCounter, setIndex, memberIndex, groupNum As Integer
        Dim crMean As WinRatioTypes.CRMeanType
        ' Ki and KTot below are copied from detail.Ni after this call, so whatever
        ' ComputeGroupSizes leaves in Ni is what the power calculation uses.
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.KTot = 0
        ReDim detail.Ki(detail.NumGroups)
        For memberIndex = 1 To detail.NumGroups
            detail.Ki(memberIndex) = detail.Ni(memberIndex)
            detail.KTot = detail.KTot + detail.Ki(memberIndex)
        Next

        ' Index 0 is an empty placeholder, so set number k counted from 1 maps to labels(k); with
        ' twelve entries, at most eleven sets (MaxSets up to 15) can be labelled without going out
        ' of range.
        labels = New String() {"",
                    StringTable.GetResourceString(1453580),
        StringTable.GetResourceString(3505),
        StringTable.GetResourceString(3485),
        StringTable.GetResourceString(3465),
        StringTable.GetResourceString(3428),
        StringTable.GetResourceString(264510),
        StringTable.GetResourceString(124839),
        StringTable.GetResourceString(124833),
        StringTable.GetResourceString(276827),
        StringTable.GetResourceString(271094),
        StringTable.GetResourceString(276830)}
        groupIndex = 0
        ' Every per-group array gets indices 0 to NumGroups, so the NGroups values of sets 5 to
        ' MaxSets must add up to no more than NumGroups for groupIndex to stay in range.
        ReDim detail.P(detail.NumGroups), detail.Mi(detail.NumGroups), detail.NSi(detail.NumGroups), detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        setCounter = -1
        detail.MultipleTreatmentSets = 0
        detail.NSi(0) = 0 'First Number_Subjects total is zero.   Will be accumulated
        For setIndex = 5 To detail.MaxSets
            setCounter = setCounter + 1
            ' A set counts as a multiple-treatment set only when it holds more than one group.
            If detail.NGroups(setIndex) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            ' Each set contributes NGroups(setIndex) consecutive groups that share its proportion
            ' and cluster size. For example, sets 5 and 6 with 1 and 2 groups give groups 1, 2 and
            ' 3, labelled labels(1), labels(2)+"1" and labels(2)+"2".
            For memberIndex = 1 To detail.NGroups(setIndex)
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.Mi(groupIndex) = detail.MSet(setIndex)
                ' An MSet of -1 means the set has no cluster size of its own, so the common M is
                ' used instead.
                If detail.Mi(groupIndex) = -1 Then
                    detail.Mi(groupIndex) = detail.M
                End If
                ' Subjects per group are clusters times cluster size, so 20 clusters of 15 give
                ' 300, and NSi(0) accumulates the total over all groups.
                detail.NSi(groupIndex) = detail.Mi(groupIndex) * detail.Ki(groupIndex)
                detail.NSi(0) = detail.NSi(0) + detail.NSi(groupIndex)
                detail.SetLab(groupIndex) = labels(setCounter + 1)
                If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupIndex) = detail.SetLab(groupIndex) + memberIndex.ToString
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)
            Next
        Next
        ReDim detail.PowerCalc(detail.NumGroups)
        ' Option 0 keeps alpha as it is. Option 1 divides it by the NumGroups - 1 comparisons
        ' against group 1, so 0.05 with 5 groups gives 0.0125. Option 2 divides by a user value.
        ' Any other option leaves props.AdjAlpha unchanged from before.
        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = detail.Alpha
            Case 1
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select
        detail.AdjAlpha = props.AdjAlpha
        ' Power of each treatment compared with treatment 1.
        For groupNum = 2 To detail.NumGroups
            crMean.TestType = props.WhichTest
            crMean.AltHypo = props.AltHypo
            crMean.Alpha = detail.AdjAlpha
            crMean.Power = detail.Power
            ' Beta is derived only when Power holds a real value; otherwise the sentinel is
            ' carried into Beta, rather than computing 1 minus a huge negative number.
            If crMean.Power <> -1.7E+308 Then
                crMean.Beta = 1.0# - crMean.Power
            Else
                crMean.Beta = -1.7E+308
            End If
            ' Delta is measured from group 1's proportion, so group 1 is always the baseline; K1
            ' and M1 describe the treatment, and K2 and M2 describe group 1.
            crMean.Delta = detail.P(groupNum) - detail.P(1)
            crMean.Sigma = detail.SD
            crMean.Rho = detail.ICC
            crMean.K1 = detail.Ki(groupNum)
            crMean.K2 = detail.Ki(1)
            crMean.M1 = detail.Mi(groupNum)
            crMean.M2 = detail.Mi(1)
            ConversionMath.SubSet(crMean.K1, crMean.K2, crMean.KK2, crMean.K, crMean.M1, crMean.M2, crMean.MM2, crMean.N1, crMean.N2, crMean.N)
            crMean.COV = detail.COV
            CrMeanPowerModule.CalculateCrMeanPower(crMean)
            ' Only PowerTrial is kept from each call; crMean is overwritten field by field on the
            ' next pass.
            detail.PowerCalc(groupNum) = crMean.PowerTrial
        Next
    End Sub
    ' subroutine will use structures already filled in and will only fill one
    ' index in PowerCalc
    Private Sub ComputeSingleGroupPower(ByRef groupNum As Integer,
                                        ByRef props As WinRatioTypes.MCcntlPropType,
                                        ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        ' Repeats the flattening and alpha adjustment of ComputeGroupPowers but skips
        ' ComputeGroupSizes and the PowerCalc ReDim. The caller must therefore have sized
        ' PowerCalc to hold index groupNum and placed the trial sizes in Ni beforehand.
        Dim groupIndex, setCounter As Integer
        Dim labels As String()
        Dim setIndex, memberIndex As Integer
        Dim crMean As WinRatioTypes.CRMeanType

        ' KTot is rebuilt here from Ni, replacing any running total the caller left in it.
        detail.KTot = 0
        ReDim detail.Ki(detail.NumGroups)
        For setIndex = 1 To detail.NumGroups
            detail.Ki(setIndex) = detail.Ni(setIndex)
            detail.KTot = detail.KTot + detail.Ki(setIndex)
        Next

        labels = New String() {"",
                    StringTable.GetResourceString(1453580),
        StringTable.GetResourceString(3505),
        StringTable.GetResourceString(3485),
        StringTable.GetResourceString(3465),
        StringTable.GetResourceString(3428),
        StringTable.GetResourceString(264510),
        StringTable.GetResourceString(124839),
        StringTable.GetResourceString(124833),
        StringTable.GetResourceString(276827),
        StringTable.GetResourceString(271094),
        StringTable.GetResourceString(276830)}
        groupIndex = 0
        ReDim detail.P(detail.NumGroups), detail.Mi(detail.NumGroups), detail.NSi(detail.NumGroups), detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        setCounter = -1
        detail.NSi(0) = 0 'First Number_Subjects total is zero.   Will be accumulated
        For setIndex = 5 To detail.MaxSets
            setCounter = setCounter + 1
            If detail.NGroups(setIndex) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For memberIndex = 1 To detail.NGroups(setIndex)
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.Mi(groupIndex) = detail.MSet(setIndex)
                If detail.Mi(groupIndex) = -1 Then
                    detail.Mi(groupIndex) = detail.M
                End If
                detail.NSi(groupIndex) = detail.Mi(groupIndex) * detail.Ki(groupIndex)
                detail.NSi(0) = detail.NSi(0) + detail.NSi(groupIndex)
                detail.SetLab(groupIndex) = labels(setCounter + 1)
                If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupIndex) = detail.SetLab(groupIndex) + groupNum.ToString
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)
            Next
        Next
        ' Uses the same Bonferroni rule as ComputeGroupPowers, so a single-group power is judged
        ' at the same adjusted alpha as a full pass.
        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = detail.Alpha
            Case 1
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select
        detail.AdjAlpha = props.AdjAlpha

        ' Power of the given treatment compared with treatment 1.
        crMean.TestType = props.WhichTest
        crMean.AltHypo = props.AltHypo
        crMean.Alpha = detail.AdjAlpha
        crMean.Power = detail.Power
        If crMean.Power <> -1.7E+308 Then
            crMean.Beta = 1.0# - crMean.Power
        Else
            crMean.Beta = -1.7E+308
        End If

        ' Only the comparison of groupNum with group 1 is computed; the other PowerCalc entries
        ' keep whatever earlier calls stored.
        crMean.Delta = detail.P(groupNum) - detail.P(1)
        crMean.Sigma = detail.SD
        crMean.Rho = detail.ICC
        crMean.K1 = detail.Ki(groupNum)
        crMean.K2 = detail.Ki(1)
        crMean.M1 = detail.Mi(groupNum)
        crMean.M2 = detail.Mi(1)
        ConversionMath.SubSet(crMean.K1, crMean.K2, crMean.KK2, crMean.K, crMean.M1, crMean.M2, crMean.MM2, crMean.N1, crMean.N2, crMean.N)
        crMean.COV = detail.COV
        CrMeanPowerModule.CalculateCrMeanPower(crMean)
        detail.PowerCalc(groupNum) = crMean.PowerTrial
    End Sub
    ''' <summary>
    ''' Chooses the search mode from Nsearch and runs it on a clone, so detail takes the searched
    ''' sizes only through the final copy. Nsearch values other than 0 to 4 run no search and only
    ''' rebuild the labels.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef alpha As Double,
                                 ByRef props As WinRatioTypes.MCcntlPropType,
                                 ByRef detail As WinRatioTypes.MCcntlPropDetailType,
                                 ByRef panel As Pass2023.PanelFrm)
        Dim groupIndex, setCounter, setIndex, memberIndex As Integer
        Dim labels As String()
        Dim trialSize As Double
        'declare the structures for the searches
        Dim sizeSearch, trialSearch, ratioSearch, optimalSearch As WinRatioTypes.MALoopParmsType
        Dim groupSearch() As WinRatioTypes.MALoopParmsType
        Dim tMin1 As Integer
        Dim work As WinRatioTypes.MCcntlPropDetailType

        ' NumGroups is the sum of NGroups over sets 5 to MaxSets; counts below 1 add nothing, so
        ' counts of 1, 2 and 0 give 3 groups.
        detail.NumGroups = 0
        For setIndex = 5 To detail.MaxSets
            If detail.NGroups(setIndex) >= 1 Then
                detail.NumGroups = detail.NumGroups + detail.NGroups(setIndex)
            End If
        Next
        groupIndex = 0
        ReDim detail.P(detail.NumGroups), detail.ARatio(detail.NumGroups), detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        setCounter = -1
        For setIndex = 5 To detail.MaxSets
            setCounter = setCounter + 1
            If detail.NGroups(setIndex) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For memberIndex = 1 To detail.NGroups(setIndex)
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                ' ARatio takes the set's MultSet value; modes 2 and 4 scale KBase by it, while
                ' mode 0 overwrites it with 1.
                detail.ARatio(groupIndex) = detail.MultSet(setIndex)
                ' SetLab and Gcnt written here are replaced on work by the label pass after the
                ' search.
                detail.SetLab(groupIndex) = setCounter.ToString
                If memberIndex = 1 Then
                    detail.Gcnt(groupIndex) = detail.NGroups(setIndex)
                End If
            Next
        Next
        ' Ni and Nc start at zero for every group, so in the per-group modes a group not yet
        ' searched contributes zero.
        ReDim detail.Ni(detail.NumGroups), detail.Nc(detail.NumGroups)

        work = CType(detail.Clone(), WinRatioTypes.MCcntlPropDetailType)

        Select Case work.Nsearch

            Case 0
                FormLauncher.ClampSampleSize(alpha)
                ' Find Sample Size.
                For groupIndex = 1 To work.NumGroups
                    ' Mode 0 forces equal ratios, so the search moves one common size, KBase.
                    work.ARatio(groupIndex) = 1
                Next
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                sizeSearch.InitDefaults()

                ' Main iteration.  Changes N to find Root.
                Do
                    ' Each pass proposes a new KBase, recomputes every comparison and hands the
                    ' weakest power to UpdateBoundsFromParms, which may move Lower or Upper; the
                    ' loop ends once they meet or Finish is set.
                    NextSearchStep(sizeSearch.iter, sizeSearch.Lower, sizeSearch.Upper, work.KBase)
                    ComputeGroupPowers(props, work)
                    FindMinimum(work.PowerCalc, work.NumGroups, sizeSearch.MinPower)
                    sizeSearch.ParmDbl = work.KBase         ' This allows print of each loop.
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, sizeSearch, alpha, panel)
                Loop Until sizeSearch.Lower = sizeSearch.Upper Or sizeSearch.Finish

            Case 1
                FormLauncher.ClampSampleSize(alpha)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                trialSearch.InitDefaults()

                ' Mode 1 keeps group 1 at KBase and moves one shared size, trialSize, for all
                ' other groups.
                trialSize = 0
                Do

                    NextSearchStep(trialSearch.iter, trialSearch.Lower, trialSearch.Upper, trialSize)
                    ' With KBase 40 and trialSize 60 over 3 groups, Ni becomes 40, 60, 60 and KTot
                    ' becomes 160.
                    For groupIndex = 1 To work.NumGroups
                        If groupIndex = 1 Then
                            work.Nc(groupIndex) = work.KBase
                            work.Ni(groupIndex) = work.KBase
                            work.KTot = work.KBase
                        Else
                            work.Nc(groupIndex) = work.KBase
                            work.Ni(groupIndex) = trialSize
                            work.KTot = work.KTot + work.Ni(groupIndex)
                        End If

                    Next
                    ComputeGroupPowers(props, work)
                    FindMinimum(work.PowerCalc, work.NumGroups, trialSearch.MinPower)
                    trialSearch.ParmDbl = trialSize   ' This allows print of each loop.
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, trialSearch, alpha, panel)

                Loop Until trialSearch.Lower = trialSearch.Upper Or trialSearch.Finish

            Case 3

                FormLauncher.ClampSampleSize(alpha)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ' Mode 3 gives each treatment its own bounds and iteration count and searches them
                ' one after another from group 2, with the control held at KBase.
                ReDim groupSearch(work.NumGroups)

                For groupIndex = 1 To work.NumGroups
                    groupSearch(groupIndex).InitDefaults()
                Next

                ReDim work.PowerCalc(work.NumGroups)

                ' Search each treatment's sample size separately.
                For tMin1 = 2 To work.NumGroups
                    Do
                        ' The control sizes are set only while group 2 is searched; later groups
                        ' rely on the values left from that search.
                        If tMin1 = 2 Then
                            work.Nc(1) = work.KBase
                            work.Ni(1) = work.KBase
                            work.KTot = work.KBase
                        End If

                        NextSearchStep(groupSearch(tMin1).iter, groupSearch(tMin1).Lower, groupSearch(tMin1).Upper, groupSearch(tMin1).TrialNt)

                        work.Nc(tMin1) = work.KBase
                        work.Ni(tMin1) = groupSearch(tMin1).TrialNt
                        ' ComputeSingleGroupPower sums KTot again from Ni, so this running total
                        ' is overwritten.
                        work.KTot = work.KTot + work.Ni(tMin1)
                        ComputeSingleGroupPower(tMin1, props, work)

                        ' MinPower here is the power of this single comparison, not a minimum over
                        ' groups.
                        groupSearch(tMin1).MinPower = work.PowerCalc(tMin1)
                        groupSearch(tMin1).ParmDbl = groupSearch(tMin1).TrialNt   ' This allows print of each loop.
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupSearch(tMin1), alpha, panel)

                    Loop Until groupSearch(tMin1).Lower = groupSearch(tMin1).Upper Or groupSearch(tMin1).Finish

                Next

            Case 2
                FormLauncher.ClampSampleSize(alpha)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                ratioSearch.InitDefaults()

                ' Sample Size Search with fixed Sample Size Ratios.
                Do
                    ' Mode 2 moves KBase and scales every group by its ratio, so KBase 200 with
                    ' ARatio 1.5 gives Ni 300; AbsValue keeps the size non-negative when a ratio
                    ' is negative.
                    NextSearchStep(ratioSearch.iter, ratioSearch.Lower, ratioSearch.Upper, work.KBase)
                    work.KTot = 0
                    For groupIndex = 1 To work.NumGroups
                        work.Nc(groupIndex) = work.Nc(1)
                        work.Ni(groupIndex) = MathHelper.AbsValue(work.KBase * work.ARatio(groupIndex))
                        work.KTot = work.KTot + work.Ni(groupIndex)

                    Next
                    ComputeGroupPowers(props, work)
                    FindMinimum(work.PowerCalc, work.NumGroups, ratioSearch.MinPower)
                    ratioSearch.ParmDbl = work.KBase         ' This allows print of each loop.
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioSearch, alpha, panel)

                Loop Until ratioSearch.Lower = ratioSearch.Upper Or ratioSearch.Finish

            Case 4
                FormLauncher.ClampSampleSize(alpha)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                optimalSearch.InitDefaults()

                ' Sample Size Search with fixed Sample Size Ratios.
                Do
                    ' Mode 4 first runs the same ratio-scaled KBase search as mode 2, then refines
                    ' each treatment separately against the control size that search found.
                    NextSearchStep(optimalSearch.iter, optimalSearch.Lower, optimalSearch.Upper, work.KBase)
                    work.KTot = 0
                    For groupIndex = 1 To work.NumGroups
                        work.Nc(groupIndex) = work.Nc(1)
                        work.Ni(groupIndex) = MathHelper.AbsValue(work.KBase * work.ARatio(groupIndex))
                        work.KTot = work.KTot + work.Ni(groupIndex)
                    Next
                    ComputeGroupPowers(props, work)
                    FindMinimum(work.PowerCalc, work.NumGroups, optimalSearch.MinPower)
                    optimalSearch.ParmDbl = work.KBase         ' This allows print of each loop.
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, optimalSearch, alpha, panel)

                Loop Until optimalSearch.Lower = optimalSearch.Upper Or optimalSearch.Finish

                ' Then search each treatment's sample size separately.
                FormLauncher.ClampSampleSize(alpha)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1

                ' Each treatment starts its own search from freshly initialised bounds.
                ReDim groupSearch(work.NumGroups)
                For groupIndex = 1 To work.NumGroups
                    groupSearch(groupIndex).InitDefaults()
                Next
                ReDim work.PowerCalc(work.NumGroups)
                For groupIndex = 2 To work.NumGroups
                    Do
                        ' The control is recomputed on every pass from the KBase found in the
                        ' first phase, so KBase 120 with ARatio(1) of 1 gives 120.
                        work.Nc(1) = work.KBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.KTot = work.Nc(1)
                        NextSearchStep(groupSearch(groupIndex).iter, groupSearch(groupIndex).Lower, groupSearch(groupIndex).Upper, groupSearch(groupIndex).TrialNt)
                        work.Nc(groupIndex) = work.Nc(1)
                        work.Ni(groupIndex) = groupSearch(groupIndex).TrialNt
                        work.KTot = work.KTot + work.Ni(groupIndex)
                        ComputeSingleGroupPower(groupIndex, props, work)

                        groupSearch(groupIndex).MinPower = work.PowerCalc(groupIndex)
                        groupSearch(groupIndex).ParmDbl = groupSearch(groupIndex).TrialNt      ' This allows print of each loop.
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupSearch(groupIndex), alpha, panel)

                    Loop Until groupSearch(groupIndex).Lower = groupSearch(groupIndex).Upper Or groupSearch(groupIndex).Finish
                Next
        End Select

        ' Labels are rebuilt on work after the search, so each group gets its set's label, with
        ' its member number appended in multi-group sets; this replaces the set numbers written
        ' earlier.
        labels = New String() {"",
                    StringTable.GetResourceString(1453580),
        StringTable.GetResourceString(3505),
        StringTable.GetResourceString(3485),
        StringTable.GetResourceString(3465),
        StringTable.GetResourceString(3428),
        StringTable.GetResourceString(264510),
        StringTable.GetResourceString(124839),
        StringTable.GetResourceString(124833),
        StringTable.GetResourceString(276827),
        StringTable.GetResourceString(271094),
        StringTable.GetResourceString(276830)}
        groupIndex = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups), work.SetLab(work.NumGroups)
        setCounter = -1
        For setIndex = 5 To work.MaxSets
            setCounter = setCounter + 1
            If work.NGroups(setIndex) > 1 Then
                work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            End If
            For memberIndex = 1 To work.NGroups(setIndex)
                groupIndex = groupIndex + 1
                work.P(groupIndex) = work.PSet(setIndex)
                work.SetLab(groupIndex) = labels(setCounter + 1)
                If work.NGroups(setIndex) > 1 Then
                    work.SetLab(groupIndex) = work.SetLab(groupIndex) + memberIndex.ToString
                End If
                work.Gcnt(groupIndex) = work.NGroups(setIndex)
            Next
        Next

        ' Copying the clone back is the only place where detail receives the search results.
        detail = CType(work.Clone(), WinRatioTypes.MCcntlPropDetailType)

    End Sub
    ''' <summary>
    ''' Returns the smallest power among groups 2 to count, starting from 1 as the highest possible
    ''' power; group 1 is skipped because it has no comparison. Powers 0.82, 0.75 and 0.9 in groups
    ''' 2 to 4 give 0.75, and a count below 2 returns 1.
    ''' </summary>
    Private Sub FindMinimum(ByRef values As Double(),
                            ByRef count As Integer,
                            ByRef minValue As Double)
        Dim index As Integer

        'To find minimum power calc value.
        minValue = 1
        For index = 2 To count
            If values(index) < minValue Then minValue = values(index)
        Next

    End Sub
    ''' <summary>
    ''' Proposes the next whole-number trial size. The first call returns 1000; later calls step a
    ''' fraction of the range above lower, smaller for wider ranges, and switch to bisection once
    ''' the range is 110 or less.
    ''' </summary>
    Private Sub NextSearchStep(ByRef iter As Integer,
                               ByRef lower As Double,
                               ByRef upper As Double,
                               ByRef trial As Double)
        Dim stepSize As Double
        iter = iter + 1
        Select Case iter
            Case 1   'The first step starts at 1000.
                trial = 1000
            Case Else
                stepSize = upper - lower 'step size based on (Upper - Lower)
                ' A range of 1 or less is collapsed by setting lower to upper, which lets the
                ' callers' Lower = Upper test end the loop unless the bounds move again; the zero
                ' step then falls to the midpoint branch and returns Fix(upper).
                If stepSize <= 1.0# Then
                    lower = upper
                    stepSize = 0.0#
                End If
                ' Examples: lower 0 and upper 100000 give 0 + 50 = 50; lower 100 and upper 2100
                ' give 100 + 20 = 120; lower 100 and upper 600 give 150; lower 100 and upper 150
                ' give 125. Fix truncates toward zero.
                If stepSize > 9000.0# Then
                    trial = Fix(lower + stepSize * 0.0005)
                ElseIf stepSize > 1010.0# Then
                    trial = Fix(lower + stepSize * 0.01)
                ElseIf stepSize > 110.0# Then
                    trial = Fix(lower + stepSize * 0.1)
                Else
                    trial = Fix((lower + upper) / 2)
                End If
        End Select
    End Sub
End Module
