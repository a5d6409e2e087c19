' Searches for the sample sizes that reach a target power when each treatment group is compared
' with group 1 by a two-group log hazard-ratio test. SearchSampleSize flattens the per-set inputs
' (sets 5 through MaxSets) into per-group arrays and clones the detail record. It then runs one or
' more search loops chosen by Nsearch: NextSampleStep proposes a trial size, ComputeGroupPowers or
' ComputeSingleGroupPower turns the sizes into pairwise powers through ComputeCoxPower, and
' PowerSearchStep.UpdateBoundsFromParms receives the result. Each loop ends when its Lower and
' Upper bounds meet or its Finish flag is set, after which labels are rebuilt and the clone
' replaces the caller's detail. Group 1 is the reference throughout: powers are stored from index
' 2 upward and FindMinPower skips index 1, while LoadDetailFromMatrix fills a detail record from
' one column of a grid.
Partial Module SampleSizeSearch2
    ''' <summary>
    ''' Rows 1 to 4 of the column give Power, Alpha, N and NBase, row 17 gives NIM, rows 5 through
    ''' MaxSets give PSet, and row 16 is the fallback for any negative PevSet entry; the ByRef
    ''' counters and bounds are only reset here.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef column As Integer,
                                     ByRef lowerValue As Double, ByRef upperValue As Double,
                                     ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef grid As Double(,))

        'This subroutine collects the relevant information
        'from the double dimensioned grid array and places it
        'into the detail record
        Dim setNum As Integer

        firstCounter = 0
        secondCounter = 0
        ' Both bounds are reset to -1.7E+308, the same value ComputeProportionPower leaves in
        ' power when it cannot compute one.
        lowerValue = -1.7E+308
        upperValue = -1.7E+308

        detail.Power = grid(1, column)
        detail.Alpha = grid(2, column)
        detail.N = grid(3, column)
        detail.NBase = grid(4, column)
        detail.NIM = grid(17, column)

        ' ReDim without Preserve discards the old PSet, so indices 0 through 4 come back as zero;
        ' grid must have at least MaxSets and 17 rows for the reads here.
        ReDim detail.PSet(detail.MaxSets)
        For setNum = 5 To detail.MaxSets
            detail.PSet(setNum) = grid(setNum, column)
            ' PevSet is not resized here, so it must already reach index MaxSets before this loop
            ' runs.
            If detail.PevSet(setNum) < 0 Then detail.PevSet(setNum) = grid(16, column)
        Next setNum
    End Sub
    ''' <summary>
    ''' Computes the power of every group from 2 to NumGroups against group 1 into detail.PowerCalc,
    ''' rebuilding P, Pevi, Gcnt and SetLab from the per-set data on each call, which lets the
    ''' search loops call it repeatedly with new sizes.
    ''' </summary>
    Private Sub ComputeGroupPowers(ByRef control As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim groupCount As Integer, labels As String()
        Dim setIndex As Integer, groupNum As Integer, setNum As Integer
        Dim member As Integer, coxData As WinRatioTypes.CoxRegType
        Dim layoutMode As Integer

        layoutMode = 5
        ' NumGroups and Ni are read only after LayoutBuilder5.ComputeGroupSizes has run with
        ' layout mode 5, so whatever that call leaves in detail is what the arrays and powers
        ' below are based on.
        LayoutBuilder5.ComputeGroupSizes(layoutMode, detail)
        groupCount = 0

        ReDim detail.P(detail.NumGroups)
        ReDim detail.Pevi(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        ' N is rebuilt as the sum of Ni(1) to Ni(NumGroups); sizes 100, 150 and 150 give N = 400.
        detail.N = 0
        For groupNum = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(groupNum)
        Next groupNum

        ' Index 0 is empty and set s (from 5 up) uses labels(s - 4), so MaxSets must not exceed 15
        ' or the label lookup goes out of range.
        ReDim labels(11)
        labels(0) = ""
        labels(1) = StringTable.GetResourceString(1453580)
        labels(2) = StringTable.GetResourceString(3505)
        labels(3) = StringTable.GetResourceString(3485)
        labels(4) = StringTable.GetResourceString(3465)
        labels(5) = StringTable.GetResourceString(3428)
        labels(6) = StringTable.GetResourceString(264510)
        labels(7) = StringTable.GetResourceString(124839)
        labels(8) = StringTable.GetResourceString(124833)
        labels(9) = StringTable.GetResourceString(276827)
        labels(10) = StringTable.GetResourceString(271094)
        labels(11) = StringTable.GetResourceString(276830)

        setIndex = -1
        ' Flattens sets into consecutive group slots: sets 5 and 6 with NGroups 1 and 2 give
        ' groups 1, 2 and 3, the last two sharing set 6's P, Pevi and Gcnt, with labels suffixed 1
        ' and 2. A set with NGroups of 0 adds no slot.
        For setNum = 5 To detail.MaxSets
            setIndex = setIndex + 1
            ' MultipleTreatmentSets is never reset here, so it grows by the number of multi-group
            ' sets on every call.
            If detail.NGroups(setNum) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For member = 1 To detail.NGroups(setNum)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setNum)
                detail.Pevi(groupCount) = detail.PevSet(setNum)
                detail.SetLab(groupCount) = labels(setIndex + 1)
                If detail.NGroups(setNum) > 1 Then detail.SetLab(groupCount) = detail.SetLab(groupCount) & member.ToString
                detail.Gcnt(groupCount) = detail.NGroups(setNum)
            Next member
        Next setNum


        ' PowerCalc is reallocated, clearing earlier values, so PowerCalc(1) stays zero.
        ReDim detail.PowerCalc(detail.NumGroups)

        ' Option 0 keeps Alpha, option 1 divides it over NumGroups - 1 comparisons with group 1,
        ' option 2 divides by the user's BonferroniValue; Alpha 0.05 with four groups under option
        ' 1 gives 0.05 / 3 ≈ 0.0167. Any other option leaves control.AdjAlpha as it was.
        Select Case control.BonferroniOption
            Case Is = 0
                control.AdjAlpha = detail.Alpha
            Case Is = 1
                control.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case Is = 2
                control.AdjAlpha = detail.Alpha / control.BonferroniValue
        End Select
        detail.AdjAlpha = control.AdjAlpha

        'Do the computations
        For groupNum = 2 To detail.NumGroups
            ' Each pass compares group groupNum with group 1 using that group's P as HR, NIM as
            ' HR0 and Pevi as event proportions; coxData is declared once, so fields not set here
            ' carry over from the previous pass.
            coxData.AltHypo = detail.AltHypo
            coxData.Alpha = detail.AdjAlpha
            coxData.HR = detail.P(groupNum)
            coxData.HR0 = detail.NIM
            coxData.N1 = detail.Ni(1)
            coxData.N2 = detail.Ni(groupNum)
            coxData.d1 = detail.Pevi(1)
            coxData.d2 = detail.Pevi(groupNum)


            ComputeCoxPower(coxData)

            ' control.T(0).PowerTrial is overwritten on each pass, so after the loop it holds the
            ' last group's power.
            control.T(0).PowerTrial = coxData.PowerTrial
            detail.PowerCalc(groupNum) = coxData.PowerTrial
        Next groupNum
    End Sub
    ''' <summary>
    ''' Computes only the comparison of group groupIndex with group 1 into PowerCalc(groupIndex);
    ''' PowerCalc is not resized here, so the caller must have sized it to at least groupIndex.
    ''' </summary>
    Private Sub ComputeSingleGroupPower(ByRef groupIndex As Integer, ByRef control As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)

        'groupIndex = current group number
        Dim groupCount As Integer, labels() As String, setIndex As Integer
        Dim coxData As WinRatioTypes.CoxRegType
        Dim setNum As Integer, member As Integer

        ' N covers only the two compared groups; ComputeCoxPower also recomputes its own N from N1
        ' and N2.
        detail.N = detail.Ni(1) + detail.Ni(groupIndex)

        ReDim labels(11)
        labels(0) = ""
        labels(1) = StringTable.GetResourceString(1453580)
        labels(2) = StringTable.GetResourceString(3505)
        labels(3) = StringTable.GetResourceString(3485)
        labels(4) = StringTable.GetResourceString(3465)
        labels(5) = StringTable.GetResourceString(3428)
        labels(6) = StringTable.GetResourceString(264510)
        labels(7) = StringTable.GetResourceString(124839)
        labels(8) = StringTable.GetResourceString(124833)
        labels(9) = StringTable.GetResourceString(276827)
        labels(10) = StringTable.GetResourceString(271094)
        labels(11) = StringTable.GetResourceString(276830)

        groupCount = 0
        ' These ReDims clear P, Gcnt, SetLab, SDi and Pevi before the set loop refills all but
        ' SDi.
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)
        ReDim detail.SDi(detail.NumGroups), detail.Pevi(detail.NumGroups)


        setIndex = -1
        For setNum = 5 To detail.MaxSets
            setIndex = setIndex + 1
            If detail.NGroups(setNum) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For member = 1 To detail.NGroups(setNum)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setNum)
                detail.Pevi(groupCount) = detail.PevSet(setNum)
                detail.SetLab(groupCount) = labels(setIndex + 1)
                If detail.NGroups(setNum) > 1 Then detail.SetLab(groupCount) = detail.SetLab(groupCount) & groupIndex.ToString
                detail.Gcnt(groupCount) = detail.NGroups(setNum)
            Next member
        Next setNum

        ' Same alpha adjustment as in ComputeGroupPowers, so both paths test at the same adjusted
        ' alpha for a given NumGroups.
        Select Case control.BonferroniOption
            Case Is = 0
                control.AdjAlpha = detail.Alpha
            Case Is = 1
                control.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case Is = 2
                control.AdjAlpha = detail.Alpha / control.BonferroniValue
        End Select
        detail.AdjAlpha = control.AdjAlpha

        coxData.AltHypo = detail.AltHypo
        coxData.Alpha = detail.AdjAlpha

        ' Only Ni(1) and Ni(groupIndex) enter the test, so changing one group's trial size leaves
        ' every other group's computed power unchanged.
        coxData.HR = detail.P(groupIndex)
        coxData.HR0 = detail.NIM
        coxData.N1 = detail.Ni(1)
        coxData.N2 = detail.Ni(groupIndex)
        coxData.d1 = detail.Pevi(1)
        coxData.d2 = detail.Pevi(groupIndex)


        ComputeCoxPower(coxData)

        detail.PowerCalc(groupIndex) = coxData.PowerTrial
    End Sub
    ''' <summary>
    ''' Derives the power of a two-group log hazard-ratio test from N1, N2, event proportions d1 and
    ''' d2, ratio HR, margin HR0, Alpha and side code AltHypo, writing N, allocation fractions,
    ''' event counts, B, ZAlpha, PowerTrial and BetaTrial back into cox.
    ''' </summary>
    Private Sub ComputeCoxPower(ByRef cox As WinRatioTypes.CoxRegType)
        cox.N = cox.N1 + cox.N2
        ' With N1 = 100 and N2 = 300, P1 = 0.25 and P2 = 0.75; when both sizes are zero, 0/0 gives
        ' NaN here, which sends the power to the else branch below.
        cox.P1 = cox.N1 / cox.N
        cox.P2 = 1 - cox.P1
        ' d is the event proportion weighted by allocation: d1 = 0.4 and d2 = 0.6 with the split
        ' above give 0.25*0.4 + 0.75*0.6 = 0.55.
        cox.d = cox.P1 * cox.d1 + cox.P2 * cox.d2
        cox.Events1 = cox.d1 * cox.N1
        cox.Events2 = cox.d2 * cox.N2
        cox.Events = cox.Events1 + cox.Events2


        ' The log of a non-positive ratio is undefined, so B falls back to 1 in that case.
        If cox.HR > 0 Then
            cox.B = Math.Log(cox.HR)
        Else
            cox.B = 1
        End If


        Dim nullLogHR As Double
        ' An HR0 of exactly 1 or not positive is replaced by 1.2 (log ≈ 0.182) in both branches;
        ' under AltHypo 2 a margin below 1 is negated, so HR0 = 0.8 gives -ln 0.8 ≈ 0.223. For any
        ' other AltHypo, nullLogHR stays at its default 0.
        Select Case cox.AltHypo
            Case Is = 1
                If cox.HR0 > 1 Then
                    nullLogHR = Math.Log(cox.HR0)
                ElseIf cox.HR0 = 1 Or cox.HR0 <= 0 Then
                    nullLogHR = Math.Log(1.2)
                Else
                    nullLogHR = Math.Log(cox.HR0)
                End If
            Case Is = 2
                If cox.HR0 > 1 Then
                    nullLogHR = Math.Log(cox.HR0)
                ElseIf cox.HR0 = 1 Or cox.HR0 <= 0 Then
                    nullLogHR = Math.Log(1.2)
                Else
                    nullLogHR = -Math.Log(cox.HR0)
                End If
        End Select
        Dim sqrtInfo As Double
        ' sqrtInfo is the root of P1*P2 times the expected event count d*N; P1 = P2 = 0.5, d = 0.5
        ' and N = 400 give sqrt(50) ≈ 7.07. Math.Abs keeps the root real if the product is
        ' negative.
        sqrtInfo = Math.Sqrt(Math.Abs(cox.P1 * cox.P2 * cox.d * cox.N))

        ' A root of an absolute value is never negative, so the else branch is taken only when
        ' sqrtInfo is NaN, for example when N is zero.
        If sqrtInfo >= 0 Then
            Dim zValue As Double
            Select Case (cox.AltHypo)
                Case Is = 1
                    ' With HR0 = 1.3, HR = 1 (B = 0) and sqrtInfo ≈ 7.07, the effect term is about
                    ' 0.262 * 7.07 ≈ 1.85, from which ZAlpha is subtracted before NormalCdf2 gives
                    ' the power.
                    cox.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - cox.Alpha)
                    zValue = (nullLogHR - cox.B) * sqrtInfo - cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(zValue)
                Case Is = 2
                    ' Here the critical value is taken at Alpha rather than 1 - Alpha and the sign
                    ' of the effect term is reversed.
                    cox.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(cox.Alpha)
                    zValue = -(nullLogHR - cox.B) * sqrtInfo + cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(zValue)
            End Select
            ' Clamping to [0, 1] also keeps BetaTrial within [0, 1].
            If cox.PowerTrial < 0 Then cox.PowerTrial = 0
            If cox.PowerTrial > 1 Then cox.PowerTrial = 1
            cox.BetaTrial = 1 - cox.PowerTrial
        Else
            cox.BetaTrial = 1
            cox.PowerTrial = 0
        End If
    End Sub
    ''' <summary>
    ''' Normal-approximation power for two proportions; alpha is divided over sides * (groupCount -
    ''' 1), so alpha 0.05, sides 2 and groupCount 3 use 0.05 / 4 = 0.0125.
    ''' </summary>
    Private Sub ComputeProportionPower(ByVal prop1 As Double, ByVal prop2 As Double,
                                       ByVal alpha As Double, ByVal n1 As Double, ByVal n2 As Double,
                                       ByVal sides As Double, ByVal groupCount As Integer, ByRef power As Double)

        Dim zAlpha As Double, stdErr As Double, zValue As Double
        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(alpha /
                ((sides * (groupCount - 1))))

        ' power keeps -1.7E+308 unless both sizes are at least 1, both proportions lie strictly
        ' between 0 and 1, and the standard error is positive.
        power = -1.7E+308
        If n1 >= 1 And n2 >= 1 Then
            If 0 < prop1 AndAlso prop1 < 1 AndAlso 0 < prop2 AndAlso prop2 < 1 Then
                ' Unpooled variance of the difference: p1 = 0.3, p2 = 0.5 and n1 = n2 = 100 give
                ' 0.0021 + 0.0025 = 0.0046, so stdErr ≈ 0.0678.
                stdErr = (prop1 * (1 - prop1)) / n1 + (prop2 * ((1 - prop2))) / n2
                stdErr = Math.Sqrt(Math.Abs(stdErr))

                If stdErr > 0 Then
                    ' zAlpha is added to the effect term; with the numbers above that term is 0.2
                    ' / 0.0678 ≈ 2.95.
                    zValue = (Math.Abs(prop1 - prop2)) / stdErr + zAlpha
                    power = DistributionFunctions.NormalCdf2(zValue)
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Runs the search chosen by detail.Nsearch on a clone, so detail keeps its old contents until
    ''' the clone is copied back at the end; sampleLimit goes to FormLauncher.ClampSampleSize and to
    ''' every bound update, and panel is only passed through.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef sampleLimit As Double, ByRef control As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)

        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupNum As Integer, setNum As Integer, member As Integer
        Dim setIndex As Integer, groupCount As Integer
        Dim baseLoop As WinRatioTypes.MALoopParmsType, directLoop As WinRatioTypes.MALoopParmsType
        Dim equalLoop As WinRatioTypes.MALoopParmsType, ratioLoop As WinRatioTypes.MALoopParmsType
        Dim trialN As Double, minPower As Double, baseN As Double
        Dim groupLoops As WinRatioTypes.MALoopParmsType()

        'Get Total Number of Groups
        detail.NumGroups = 0
        ' NumGroups is the total of NGroups over sets 5 to MaxSets; zero or negative counts add
        ' nothing.
        For setNum = 5 To detail.MaxSets
            If detail.NGroups(setNum) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(setNum)
        Next setNum

        'Define Set Arrays
        groupCount = 0
        ' ARatio takes each set's MultSet, which modes 2 and 4 use to scale NBase into group
        ' sizes; SetLab holds only the set position as text until real labels are written after
        ' the search.
        ReDim detail.P(detail.NumGroups), detail.ARatio(detail.NumGroups), detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups), detail.Pevi(detail.NumGroups)
        setIndex = -1
        For setNum = 5 To detail.MaxSets
            setIndex = setIndex + 1
            If detail.NGroups(setNum) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For member = 1 To detail.NGroups(setNum)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setNum)
                detail.Pevi(groupCount) = detail.PevSet(setNum)
                detail.ARatio(groupCount) = detail.MultSet(setNum)
                detail.SetLab(groupCount) = setIndex.ToString
                ' Gcnt is set only for each set's first member here; the labelling pass at the end
                ' fills every slot.
                If member = 1 Then detail.Gcnt(groupCount) = detail.NGroups(setNum)
            Next member
        Next setNum

        ' Ni and Nc are cleared before the clone, so each mode starts without leftover group
        ' sizes.
        ReDim detail.Ni(detail.NumGroups)
        ReDim detail.Nc(detail.NumGroups)

        ' All search steps change only work; detail is reassigned from a clone of work once the
        ' chosen mode finishes.
        work = DirectCast(detail.Clone, WinRatioTypes.MCcntlPropDetailType)
        Select Case work.Nsearch
            ' Mode 0 forces every allocation ratio to 1 and searches NBase.
            Case Is = 0

                '-----------------------------------
                'loop around nbase to find nsearch
                '-----------------------------------
                FormLauncher.ClampSampleSize(sampleLimit)

                'set all group multiples to 1
                For groupNum = 1 To work.NumGroups
                    work.ARatio(groupNum) = 1
                Next groupNum


                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0


                ' The loop runs until Lower meets Upper or UpdateBoundsFromParms sets Finish;
                ' NextSampleStep itself makes the bounds meet once they are within 1 of each
                ' other.
                baseLoop.InitDefaults()

                'follow loop
                Do
                    ' The trial is written straight into work.NBase; the first call proposes 1000.
                    NextSampleStep(baseLoop.iter, baseLoop.Lower, baseLoop.Upper,
                                   work.NBase)


                    '------------------------------------------
                    'sets variables needed for power routines
                    '------------------------------------------
                    ComputeGroupPowers(control, work)

                    ' The loop's power is the weakest comparison among groups 2 and up, so the
                    ' search is judged by the worst group.
                    FindMinPower(work.PowerCalc, work.NumGroups, baseLoop.MinPower)


                    'sets the number for minimizaiton routines
                    baseLoop.ParmDbl = work.NBase

                    'create table and check power
                    PowerSearchStep.UpdateBoundsFromParms(
                    work.Power, baseLoop, sampleLimit, panel)


                Loop Until baseLoop.Lower = baseLoop.Upper Or baseLoop.Finish

            ' Mode 1 holds group 1 at NBase and gives every other group one shared trial size;
            ' NBase 200, trialN 150 and three groups give N = 200 + 150 + 150 = 500.
            Case Is = 1

                '------------------------------
                'loop around nsearch directly
                '------------------------------
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1

                directLoop.InitDefaults()

                ' trialN is replaced by 1000 on the first step.
                trialN = 0
                Do
                    NextSampleStep(directLoop.iter, directLoop.Lower, directLoop.Upper,
                                   trialN)

                    For groupNum = 1 To work.NumGroups
                        If groupNum = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(groupNum) = work.NBase
                            work.Ni(groupNum) = trialN
                            work.N = work.N + work.Ni(groupNum)
                        End If
                    Next groupNum

                    '------------------------------------------
                    'sets variables needed for power routines
                    '------------------------------------------
                    ComputeGroupPowers(control, work)

                    FindMinPower(work.PowerCalc, work.NumGroups, directLoop.MinPower)


                    'sets the number for minimizaiton routines
                    directLoop.ParmDbl = trialN

                    'create table and check power
                    PowerSearchStep.UpdateBoundsFromParms(
                    work.Power, directLoop, sampleLimit, panel)

                Loop Until directLoop.Lower = directLoop.Upper Or directLoop.Finish
            ' Mode 2 searches NBase and gives each group its size scaled by ARatio; NBase 120 with
            ' a ratio of 1.5 gives 180.
            Case Is = 2
                '-------------------------------------------------------------------
                'loop around the first sample size to find nsearch (equal group case)
                '-------------------------------------------------------------------
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1

                equalLoop.InitDefaults()

                'follow loop
                Do
                    NextSampleStep(equalLoop.iter, equalLoop.Lower, equalLoop.Upper,
                                   work.NBase)

                    'set number of treatment to a constant
                    work.N = 0
                    ' N is reset just before this loop and rebuilt as the sum of the scaled sizes.
                    For groupNum = 1 To work.NumGroups

                        'set Nc to a constant
                        work.Nc(groupNum) = work.Nc(1)


                        work.Ni(groupNum) = MathHelper.AbsValue(
                        work.NBase * work.ARatio(groupNum))


                        work.N = work.N + work.Ni(groupNum)
                    Next groupNum

                    '------------------------------------------
                    'sets variables needed for power routines
                    '------------------------------------------
                    ComputeGroupPowers(control, work)

                    FindMinPower(work.PowerCalc, work.NumGroups, equalLoop.MinPower)


                    'sets the number for minimizaiton routines
                    equalLoop.ParmDbl = work.NBase

                    'create table and check power
                    PowerSearchStep.UpdateBoundsFromParms(
                    work.Power, equalLoop, sampleLimit, panel)

                Loop Until equalLoop.Lower = equalLoop.Upper Or equalLoop.Finish

            ' Mode 3 fixes group 1 at NBase and runs a separate search for each later group,
            ' finishing one group's loop before the next starts, each with its own bounds.
            Case Is = 3

                '-------------------------------------------------------------------
                'loop around nsearch group by group
                '-------------------------------------------------------------------
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1

                ' Entries 0 to NumGroups exist, but only entries 2 and up are searched.
                ReDim groupLoops(work.NumGroups)

                For groupNum = 1 To work.NumGroups
                    groupLoops(groupNum).InitDefaults()
                Next groupNum

                ReDim work.PowerCalc(work.NumGroups)

                For groupNum = 2 To work.NumGroups
                    Do
                        ' Group 1 is reset only while the second group is searched; N then
                        ' accumulates trials, but ComputeSingleGroupPower recomputes N from the
                        ' two compared groups.
                        If groupNum = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        ' Each group's trial lands in its own TrialNt, so a later group's search
                        ' does not change an earlier group's result.
                        NextSampleStep(groupLoops(groupNum).iter, groupLoops(groupNum).Lower, groupLoops(groupNum).Upper,
                                       groupLoops(groupNum).TrialNt)

                        'set number of treatment to a constant
                        work.Nc(groupNum) = work.NBase

                        work.Ni(groupNum) = groupLoops(groupNum).TrialNt
                        work.N = work.N + work.Ni(groupNum)

                        '------------------------------------------
                        'sets variables needed for power routines
                        '------------------------------------------
                        ComputeSingleGroupPower(groupNum, control, work)

                        ' In this mode the loop's power is that single group's power, not a
                        ' minimum across groups.
                        groupLoops(groupNum).MinPower = work.PowerCalc(groupNum)


                        'sets the number for minimizaiton routines
                        groupLoops(groupNum).ParmDbl = groupLoops(groupNum).TrialNt

                        'create table and check power
                        PowerSearchStep.UpdateBoundsFromParms(
                        work.Power, groupLoops(groupNum), sampleLimit, panel)

                    Loop Until groupLoops(groupNum).Lower = groupLoops(groupNum).Upper Or groupLoops(groupNum).Finish
                Next groupNum

                ' minPower is the lowest final power over groups 2 and up, starting from 1.
                minPower = 1


                For groupNum = 2 To work.NumGroups
                    If work.PowerCalc(groupNum) < minPower Then minPower = work.PowerCalc(groupNum)
                Next groupNum

            ' Mode 4 first runs the ratio-scaled NBase search of mode 2, then a per-group search
            ' like mode 3 using the NBase that the first phase ended on.
            Case Is = 4
                '-------------------------------------------------------------------
                'loop around the first sample size to find nsearch (equal group case)
                '-------------------------------------------------------------------
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1

                ratioLoop.InitDefaults()

                'follow loop
                Do
                    NextSampleStep(ratioLoop.iter, ratioLoop.Lower, ratioLoop.Upper,
                                   work.NBase)

                    'set number of treatment to a constant
                    work.N = 0
                    For groupNum = 1 To work.NumGroups

                        'set Nc to a constant
                        work.Nc(groupNum) = work.Nc(1)


                        work.Ni(groupNum) = MathHelper.AbsValue(
                        work.NBase * work.ARatio(groupNum))


                        work.N = work.N + work.Ni(groupNum)
                    Next groupNum

                    '------------------------------------------
                    'sets variables needed for power routines
                    '------------------------------------------
                    ComputeGroupPowers(control, work)

                    FindMinPower(work.PowerCalc, work.NumGroups, ratioLoop.MinPower)


                    'sets the number for minimizaiton routines
                    ratioLoop.ParmDbl = work.NBase

                    'create table and check power
                    PowerSearchStep.UpdateBoundsFromParms(
                    work.Power, ratioLoop, sampleLimit, panel)

                Loop Until ratioLoop.Lower = ratioLoop.Upper Or ratioLoop.Finish

                ' baseN keeps the NBase reached by the first phase.
                baseN = work.NBase

                'find fixed sample size
                '----------------------

                '-------------------------------------------------------------------
                'loop around nsearch group by group
                '-------------------------------------------------------------------
                FormLauncher.ClampSampleSize(sampleLimit)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1

                ReDim groupLoops(work.NumGroups)

                For groupNum = 1 To work.NumGroups
                    groupLoops(groupNum).InitDefaults()
                Next groupNum

                ReDim work.PowerCalc(work.NumGroups)
                For groupNum = 2 To work.NumGroups
                    Do

                        ' Group 1 is reset to NBase * ARatio(1) on every pass for every group, so
                        ' N restarts from it; NBase 100 with ARatio(1) 2 gives Nc(1) = Ni(1) = N =
                        ' 200.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)

                        NextSampleStep(groupLoops(groupNum).iter, groupLoops(groupNum).Lower, groupLoops(groupNum).Upper,
                                       groupLoops(groupNum).TrialNt)

                        'set number of treatment to a constant
                        work.Nc(groupNum) = work.Nc(1)

                        work.Ni(groupNum) = groupLoops(groupNum).TrialNt

                        work.N = work.N + work.Ni(groupNum)

                        '------------------------------------------
                        'sets variables needed for power routines
                        '------------------------------------------
                        ComputeSingleGroupPower(groupNum, control, work)

                        groupLoops(groupNum).MinPower = work.PowerCalc(groupNum)


                        'sets the number for minimizaiton routines
                        groupLoops(groupNum).ParmDbl = groupLoops(groupNum).TrialNt

                        'create table and check power
                        PowerSearchStep.UpdateBoundsFromParms(
                        work.Power, groupLoops(groupNum), sampleLimit, panel)

                    Loop Until groupLoops(groupNum).Lower = groupLoops(groupNum).Upper Or groupLoops(groupNum).Finish
                Next groupNum

                minPower = 1

                For groupNum = 2 To work.NumGroups
                    If work.PowerCalc(groupNum) < minPower Then minPower = work.PowerCalc(groupNum)
                Next groupNum
        End Select

        Dim labelIndex As Integer, labelCount As Integer, labels As String()
        Dim labelSet As Integer, setLabels As String()
        Dim labelMember As Integer
        ' The ReDims below clear P, Gcnt, SetLab and Pevi but not Ni, Nc or PowerCalc, so the
        ' sizes and powers found by the search reach detail.
        ReDim setLabels(11)
        setLabels(0) = ""
        setLabels(1) = StringTable.GetResourceString(1453580)
        setLabels(2) = StringTable.GetResourceString(3505)
        setLabels(3) = StringTable.GetResourceString(3485)
        setLabels(4) = StringTable.GetResourceString(3465)
        setLabels(5) = StringTable.GetResourceString(3428)
        setLabels(6) = StringTable.GetResourceString(264510)
        setLabels(7) = StringTable.GetResourceString(124839)
        setLabels(8) = StringTable.GetResourceString(124833)
        setLabels(9) = StringTable.GetResourceString(276827)
        setLabels(10) = StringTable.GetResourceString(271094)
        setLabels(11) = StringTable.GetResourceString(276830)

        ' labels refers to the same array as setLabels.
        labels = setLabels
        labelCount = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        ReDim work.Pevi(work.NumGroups)

        labelIndex = -1
        For labelSet = 5 To work.MaxSets
            labelIndex = labelIndex + 1
            ' This adds to the MultipleTreatmentSets increments made at the start of this method
            ' and in each power call.
            If work.NGroups(labelSet) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            For labelMember = 1 To work.NGroups(labelSet)
                labelCount = labelCount + 1
                work.P(labelCount) = work.PSet(labelSet)
                ' Only a positive PevSet is copied; otherwise Pevi stays zero from the ReDim
                ' above.
                If work.PevSet(labelSet) > 0 Then work.Pevi(labelCount) = work.PevSet(labelSet)
                work.SetLab(labelCount) = labels(labelIndex + 1)
                If work.NGroups(labelSet) > 1 Then work.SetLab(labelCount) = work.SetLab(labelCount) & labelMember.ToString
                work.Gcnt(labelCount) = work.NGroups(labelSet)
            Next labelMember
        Next labelSet

        detail = DirectCast(work.Clone, WinRatioTypes.MCcntlPropDetailType)

    End Sub
    ''' <summary>
    ''' Returns the smallest of powers(2) to powers(count), starting from 1, so index 1 is skipped
    ''' and a count below 2 yields 1; powers 0.85 and 0.78 at indices 2 and 3 give 0.78.
    ''' </summary>
    Private Sub FindMinPower(ByRef powers As Double(), ByRef count As Integer, ByRef minPower As Double)
        Dim groupNum As Integer

        minPower = 1
        For groupNum = 2 To count
            If powers(groupNum) < minPower Then minPower = powers(groupNum)
        Next groupNum


    End Sub
    ''' <summary>
    ''' Advances the iteration counter and proposes the next trial: 1000 on the first call,
    ''' afterwards a point above lower whose distance depends on the width of the interval.
    ''' </summary>
    Private Sub NextSampleStep(ByRef iteration As Integer, ByRef lower As Double,
                               ByRef upper As Double, ByRef trial As Double)
        Dim span As Double


        iteration = iteration + 1
        Select Case iteration
            Case Is = 1
                trial = 1000
            Case Else
                span = upper - lower
                ' Once the bounds are within 1 of each other, lower is moved onto upper, which
                ' meets every caller's Lower = Upper exit test, and the trial becomes Fix(upper).
                If span <= 1 Then
                    lower = upper
                    span = 0
                End If

                ' Steps shrink with the span: 0.05% above 9000, 1% above 1010, 10% above 110, then
                ' the midpoint; lower 0 and upper 20000 give 10, lower 100 and upper 600 give 150,
                ' lower 40 and upper 90 give 65. Fix truncates toward zero.
                If span > 9000 Then
                    trial = Fix(lower + (span * 0.0005))
                ElseIf span > 1010 Then
                    trial = Fix(lower + (span * 0.01))
                ElseIf span > 110 Then
                    trial = Fix(lower + (span * 0.1))
                Else
                    trial = Fix((lower + upper) / 2)
                End If
        End Select

    End Sub
End Module
