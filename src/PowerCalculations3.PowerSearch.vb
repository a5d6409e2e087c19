Partial Module PowerCalculations3


    Private Sub RunPowerSearch(ByRef Alpha As Double, ByRef Cntl As WinRatioTypes.MCcntlPropType,
                         ByRef CntlProp As WinRatioTypes.MCcntlPropDetailType,
                         ByRef PanelFrm As Pass2023.PanelFrm)
        Dim I, Iset, Isub, Igrp, Nt, K As Integer
        Dim TotalN As Double
        Dim Lp As WinRatioTypes.MALoopParmsType
        Dim Lp2 As WinRatioTypes.MALoopParmsType
        Dim Lp3 As WinRatioTypes.MALoopParmsType
        Dim Lp4() As WinRatioTypes.MALoopParmsType
        Dim CPwork As WinRatioTypes.MCcntlPropDetailType

        CntlProp.NumGroups = 0
        ' Only set slots 5 and above count. A set with zero or negative NGroups adds nothing, and
        ' if every set is empty NumGroups is 0 and all group loops below are skipped.
        For I = 5 To CntlProp.MaxSets
            If CntlProp.NGroups(I) >= 1 Then CntlProp.NumGroups = CntlProp.NumGroups + CntlProp.NGroups(I)
        Next
        'Iset= Initial set which always starts with I=0
        'Nt = Cumulative total of ngroups in work variables
        Nt = 0
        ReDim CntlProp.P(CntlProp.NumGroups)
        ReDim CntlProp.ARatio(CntlProp.NumGroups)
        ReDim CntlProp.Gcnt(CntlProp.NumGroups)
        ReDim CntlProp.SetLab(CntlProp.NumGroups)
        ' Starting at -1 makes the set at Isub 5 number 0. Iset also advances for empty sets, so
        ' each set keeps its position number whatever comes before it.
        Iset = -1
        For Isub = 5 To CntlProp.MaxSets
            Iset += 1
            If CntlProp.NGroups(Isub) > 1 Then
                CntlProp.MultipleTreatmentSets += 1
            End If
            For Igrp = 1 To CntlProp.NGroups(Isub)
                Nt = Nt + 1
                CntlProp.P(Nt) = CntlProp.PSet(Isub)
                CntlProp.ARatio(Nt) = CntlProp.MultSet(Isub)
                CntlProp.SetLab(Nt) = Iset.ToString
                ' Gcnt is written only for the first group of each set. Later groups of the same
                ' set keep the 0 left by ReDim.
                If Igrp = 1 Then
                    CntlProp.Gcnt(Nt) = CntlProp.NGroups(Isub)
                End If
            Next 'Loop around each group in the set
        Next 'Loop around each set

        ReDim CntlProp.Ni(CntlProp.NumGroups)
        ReDim CntlProp.Nc(CntlProp.NumGroups)

        ' All searching is done on this copy. CntlProp only receives the results through the clone
        ' at the end of the method.
        CPwork = CType(CntlProp.Clone, WinRatioTypes.MCcntlPropDetailType)

        Select Case CPwork.Nsearch
            Case 0  'Fixed case
                FormLauncher.ClampSampleSize(Alpha)
                'Set Default Allocation Ratio to unity
                For I = 1 To CPwork.NumGroups
                    ' In the fixed case every ratio is forced to 1.0 before NBase is searched,
                    ' whatever MultSet supplied.
                    CPwork.ARatio(I) = 1.0#
                Next
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = 0
                Lp3.InitDefaults()
                Do
                    NextTrialValue(Lp3.Iter, Lp3.Lower, Lp3.Upper, CPwork.NBase)
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    ' FindMinPower ignores group 1, so the stopping test uses only the powers of
                    ' groups 2 onward.
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp3.MinPower)
                    Lp3.ParmDbl = CPwork.NBase
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp3, Alpha, PanelFrm)
                Loop Until Lp3.Lower = Lp3.Upper Or Lp3.Finish <> 0
            Case 1  'n common case
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = -1
                'Calculate minimum sample size for n common with 'Lp.TrialN' decimal format
                Lp.InitDefaults()
                TotalN = 0.0# 'Just to get rid of compiler warning
                Do
                    ' TotalN is the searched treatment size. Group 1 uses NBase for both arms, and
                    ' every other group has control NBase and treatment TotalN. With NBase 50,
                    ' three groups and TotalN 40, N = 50 + 40 + 40 = 130.
                    NextTrialValue(Lp.Iter, Lp.Lower, Lp.Upper, TotalN)
                    For I = 1 To CPwork.NumGroups
                        If I = 1 Then
                            CPwork.Nc(1) = CPwork.NBase
                            CPwork.Ni(1) = CPwork.NBase
                            CPwork.N = CPwork.NBase
                        Else
                            CPwork.Nc(I) = CPwork.NBase
                            CPwork.Ni(I) = TotalN
                            CPwork.N = CPwork.N + CPwork.Ni(I)
                        End If
                    Next
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp.MinPower)
                    Lp.ParmDbl = TotalN
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp, Alpha, PanelFrm)
                Loop Until Lp.Lower = Lp.Upper Or Lp.Finish <> 0
            Case 2  'Fixed ratio case
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = 1
                'Calculate minimum sample size for N for fixed ratio design
                Lp2.InitDefaults()
                Do
                    NextTrialValue(Lp2.Iter, Lp2.Lower, Lp2.Upper, CPwork.NBase)
                    ' N is rebuilt from zero on each trial because the loop below adds every
                    ' group's size into it.
                    CPwork.N = 0.0#
                    For I = 1 To CPwork.NumGroups
                        CPwork.Nc(I) = CPwork.Nc(1)
                        ' Each treatment size is NBase times that group's ratio, taken as an
                        ' absolute value so a negative ratio still gives a positive size. With
                        ' NBase 30 and ratios 1, 2 and 0.5, Ni is 30, 60 and 15 and N is 105.
                        CPwork.Ni(I) = MathHelper.AbsValue(CPwork.NBase * CPwork.ARatio(I))
                        CPwork.N = CPwork.N + CPwork.Ni(I)
                    Next
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp2.MinPower)
                    Lp2.ParmDbl = CPwork.NBase
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp2, Alpha, PanelFrm)
                Loop Until Lp2.Lower = Lp2.Upper Or Lp2.Finish <> 0
            Case 3  'Individually change one group at a time 
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = -1
                ReDim Lp4(CPwork.NumGroups)
                For K = 1 To CPwork.NumGroups
                    Lp4(K).InitDefaults()
                Next
                'Set power vector to zero so that power vector only contains 
                'power values for group for which sample size was calculated
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                ' Each group from 2 on runs its own search with its own Lp4 entry. Lp4(0) and
                ' Lp4(1) are initialised but never searched.
                For I = 2 To CPwork.NumGroups
                    Do
                        If I = 2 Then 'For the first searched group, set arbitrary sample size equal to N for first group
                            CPwork.Nc(1) = CPwork.NBase
                            CPwork.Ni(1) = CPwork.NBase
                            CPwork.N = CPwork.NBase
                        End If
                        NextTrialValue(Lp4(I).Iter, Lp4(I).Lower, Lp4(I).Upper, Lp4(I).TrialNt)
                        CPwork.Nc(I) = CPwork.NBase 'Set sample size for control group
                        CPwork.Ni(I) = Lp4(I).TrialNt
                        CPwork.N = CPwork.N + CPwork.Ni(I) 'Total sample size
                        ComputePairPower(I, Cntl, CPwork)
                        Lp4(I).MinPower = CPwork.PowerCalc(I)
                        Lp4(I).ParmDbl = Lp4(I).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp4(I), Alpha, PanelFrm)
                    Loop Until Lp4(I).Lower = Lp4(I).Upper Or Lp4(I).Finish <> 0
                Next  'Next group size
                Dim MinPower As Double = 1.0#
                For I = 2 To CPwork.NumGroups
                    If CPwork.PowerCalc(I) < MinPower Then MinPower = CPwork.PowerCalc(I)
                Next
            Case 4  'Individually change one group at a time along with the control sample size
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = 1
                'Calculate minimum sample size for N for fixed ratio design
                Lp2.InitDefaults()
                ' This first stage repeats the fixed-ratio search of case 2. It sets NBase from
                ' the lowest power over groups 2 onward before the per-group stage below.
                Do
                    NextTrialValue(Lp2.Iter, Lp2.Lower, Lp2.Upper, CPwork.NBase)
                    CPwork.N = 0.0#
                    For I = 1 To CPwork.NumGroups
                        CPwork.Nc(I) = CPwork.Nc(1)
                        CPwork.Ni(I) = MathHelper.AbsValue(CPwork.NBase * CPwork.ARatio(I))
                        CPwork.N = CPwork.N + CPwork.Ni(I)
                    Next
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp2.MinPower)
                    Lp2.ParmDbl = CPwork.NBase
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp2, Alpha, PanelFrm)
                Loop Until Lp2.Lower = Lp2.Upper Or Lp2.Finish <> 0

                'At this stage the minimum n for the controls is stored in CntlProp.NBase.
                'Next, we increase the control sample size until power is greater than or equal to specified power
                Dim NCont As Double = CPwork.NBase

                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = -1
                ReDim Lp4(CPwork.NumGroups)
                For K = 1 To CPwork.NumGroups
                    Lp4(K).InitDefaults()
                Next
                'Set power vector to zero so that power vector only contains
                'power values for group for which sample size was calculated
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                For I = 2 To CPwork.NumGroups
                    'Calculate minimum sample size for n common with 'Lp.TrialN' decimal format
                    Do
                        ' Group 1 is reset on every trial, so N holds only group 1 plus the
                        ' current trial size for group I.
                        CPwork.Nc(1) = CPwork.NBase * CPwork.ARatio(1)
                        CPwork.Ni(1) = CPwork.Nc(1)
                        CPwork.N = CPwork.Nc(1)
                        NextTrialValue(Lp4(I).Iter, Lp4(I).Lower, Lp4(I).Upper, Lp4(I).TrialNt)
                        CPwork.Nc(I) = CPwork.Nc(1) 'Set sample size for control group
                        CPwork.Ni(I) = Lp4(I).TrialNt
                        CPwork.N = CPwork.N + CPwork.Ni(I) 'Total sample size
                        ComputePairPower(I, Cntl, CPwork)
                        Lp4(I).MinPower = CPwork.PowerCalc(I)
                        Lp4(I).ParmDbl = Lp4(I).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp4(I), Alpha, PanelFrm)
                    Loop Until Lp4(I).Lower = Lp4(I).Upper Or Lp4(I).Finish <> 0
                Next  'Next group size
                Dim MinPowerControl As Double = 1.0#
                For I = 2 To CPwork.NumGroups
                    If CPwork.PowerCalc(I) < MinPowerControl Then MinPowerControl = CPwork.PowerCalc(I)
                Next
        End Select

        Dim Labels As String() = {"", "Treatment vs %", "Treatment vs Control",
                                  "Treatment vs Combined Placebos",
                                  "Treatment vs Subject Response", "Treatment", "Treatment vs Treatment",
                                  "Non-centrality Parameters", "Power Values", "Discounted Power Values",
                                  "Prob. of Detection", "Abundance Response"}
        Dim PrevID As Integer

        PrevID = 0
        ' This second pass rebuilds P, Gcnt and SetLab on the working copy and replaces the
        ' numeric set labels from the first pass. ARatio is not rebuilt, so in the fixed case the
        ' ratios forced to 1.0 are what reach CntlProp.
        ReDim CPwork.P(CPwork.NumGroups)
        ReDim CPwork.Gcnt(CPwork.NumGroups)
        ReDim CPwork.SetLab(CPwork.NumGroups)
        Iset = -1
        For Isub = 5 To CPwork.MaxSets
            Iset += 1
            If CPwork.NGroups(Isub) > 1 Then
                CPwork.MultipleTreatmentSets += 1
            End If
            For Igrp = 1 To CPwork.NGroups(Isub)
                PrevID = PrevID + 1
                CPwork.P(PrevID) = CPwork.PSet(Isub)
                ' Labels(0) is never used because Iset is 0 for the set at Isub 5. A set that has
                ' groups needs Iset + 1 <= 11, so a non-empty set beyond Isub 15 would index past
                ' the array.
                CPwork.SetLab(PrevID) = Labels(Iset + 1)
                ' A set with several groups gets numbered labels. For example, two groups in the
                ' set at Isub 6 become "Treatment vs Control1" and "Treatment vs Control2", while
                ' a single-group set keeps the bare label.
                If CPwork.NGroups(Isub) > 1 Then CPwork.SetLab(PrevID) &= Igrp.ToString
                ' Here every group of a set gets the set's group count. In the first pass only the
                ' first group of each set had Gcnt filled, and the rest stayed 0.
                CPwork.Gcnt(PrevID) = CPwork.NGroups(Isub)
            Next 'Loop around each group in the set
        Next 'Loop around each set

        ' Replacing the caller's CntlProp with a clone of the working copy hands back sizes,
        ' powers and labels together.
        CntlProp = CType(CPwork.Clone, WinRatioTypes.MCcntlPropDetailType)

    End Sub

    ''' <summary>
    ''' This method follows RunPowerSearch step for step, so a change to either must be made in both
    ''' to keep their results the same.
    ''' </summary>
    Private Sub RunPowerSearchVariant(ByRef Alpha As Double, ByRef Cntl As WinRatioTypes.MCcntlPropType,
                         ByRef CntlProp As WinRatioTypes.MCcntlPropDetailType,
                         ByRef PanelFrm As Pass2023.PanelFrm)
        Dim I, Iset, Isub, Igrp, Nt, K As Integer
        Dim TotalN As Double
        Dim Lp As WinRatioTypes.MALoopParmsType
        Dim Lp2 As WinRatioTypes.MALoopParmsType
        Dim Lp3 As WinRatioTypes.MALoopParmsType
        Dim Lp4() As WinRatioTypes.MALoopParmsType
        Dim CPwork As WinRatioTypes.MCcntlPropDetailType

        CntlProp.NumGroups = 0
        ' As in RunPowerSearch, only slots 5 and above count, and sets with fewer than one group
        ' add nothing to NumGroups.
        For I = 5 To CntlProp.MaxSets
            If CntlProp.NGroups(I) >= 1 Then CntlProp.NumGroups = CntlProp.NumGroups + CntlProp.NGroups(I)
        Next
        'Iset= Initial set which always starts with I=0
        'Nt = Cumulative total of ngroups in work variables
        Nt = 0
        ReDim CntlProp.P(CntlProp.NumGroups)
        ReDim CntlProp.ARatio(CntlProp.NumGroups)
        ReDim CntlProp.Gcnt(CntlProp.NumGroups)
        ReDim CntlProp.SetLab(CntlProp.NumGroups)
        Iset = -1
        For Isub = 5 To CntlProp.MaxSets
            Iset += 1
            If CntlProp.NGroups(Isub) > 1 Then
                CntlProp.MultipleTreatmentSets += 1
            End If
            For Igrp = 1 To CntlProp.NGroups(Isub)
                Nt = Nt + 1
                CntlProp.P(Nt) = CntlProp.PSet(Isub)
                CntlProp.ARatio(Nt) = CntlProp.MultSet(Isub)
                CntlProp.SetLab(Nt) = Iset.ToString
                If Igrp = 1 Then
                    CntlProp.Gcnt(Nt) = CntlProp.NGroups(Isub)
                End If
            Next 'Loop around each group in the set
        Next 'Loop around each set

        ReDim CntlProp.Ni(CntlProp.NumGroups)
        ReDim CntlProp.Nc(CntlProp.NumGroups)

        ' The search below works only on this copy, and CntlProp gets the results from the final
        ' clone.
        CPwork = CType(CntlProp.Clone, WinRatioTypes.MCcntlPropDetailType)

        Select Case CPwork.Nsearch
            Case 0  'Fixed case
                FormLauncher.ClampSampleSize(Alpha)
                'Set Default Allocation Ratio to unity
                For I = 1 To CPwork.NumGroups
                    CPwork.ARatio(I) = 1.0#
                Next
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = 0
                Lp3.InitDefaults()
                Do
                    NextTrialValue(Lp3.Iter, Lp3.Lower, Lp3.Upper, CPwork.NBase)
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    ' Group 1 is left out of the minimum, so only groups 2 onward decide when the
                    ' search stops.
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp3.MinPower)
                    Lp3.ParmDbl = CPwork.NBase
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp3, Alpha, PanelFrm)
                Loop Until Lp3.Lower = Lp3.Upper Or Lp3.Finish <> 0
            Case 1  'n common case
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = -1
                'Calculate minimum sample size for n common with 'Lp.TrialN' decimal format
                Lp.InitDefaults()
                TotalN = 0.0# 'Just to get rid of compiler warning
                Do
                    NextTrialValue(Lp.Iter, Lp.Lower, Lp.Upper, TotalN)
                    For I = 1 To CPwork.NumGroups
                        If I = 1 Then
                            CPwork.Nc(1) = CPwork.NBase
                            CPwork.Ni(1) = CPwork.NBase
                            CPwork.N = CPwork.NBase
                        Else
                            CPwork.Nc(I) = CPwork.NBase
                            CPwork.Ni(I) = TotalN
                            CPwork.N = CPwork.N + CPwork.Ni(I)
                        End If
                    Next
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp.MinPower)
                    Lp.ParmDbl = TotalN
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp, Alpha, PanelFrm)
                Loop Until Lp.Lower = Lp.Upper Or Lp.Finish <> 0
            Case 2  'Fixed ratio case
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = 1
                'Calculate minimum sample size for N for fixed ratio design
                Lp2.InitDefaults()
                Do
                    NextTrialValue(Lp2.Iter, Lp2.Lower, Lp2.Upper, CPwork.NBase)
                    CPwork.N = 0.0#
                    For I = 1 To CPwork.NumGroups
                        CPwork.Nc(I) = CPwork.Nc(1)
                        ' As in RunPowerSearch, each treatment size is the absolute value of NBase
                        ' times the ratio, so NBase 30 with ratio 2 gives 60.
                        CPwork.Ni(I) = MathHelper.AbsValue(CPwork.NBase * CPwork.ARatio(I))
                        CPwork.N = CPwork.N + CPwork.Ni(I)
                    Next
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp2.MinPower)
                    Lp2.ParmDbl = CPwork.NBase
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp2, Alpha, PanelFrm)
                Loop Until Lp2.Lower = Lp2.Upper Or Lp2.Finish <> 0
            Case 3  'Individually change one group at a time 
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = -1
                ReDim Lp4(CPwork.NumGroups)
                For K = 1 To CPwork.NumGroups
                    Lp4(K).InitDefaults()
                Next
                'Set power vector to zero so that power vector only contains 
                'power values for group for which sample size was calculated
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                For I = 2 To CPwork.NumGroups
                    Do
                        If I = 2 Then 'For the first searched group, set arbitrary sample size equal to N for first group
                            CPwork.Nc(1) = CPwork.NBase
                            CPwork.Ni(1) = CPwork.NBase
                            CPwork.N = CPwork.NBase
                        End If
                        NextTrialValue(Lp4(I).Iter, Lp4(I).Lower, Lp4(I).Upper, Lp4(I).TrialNt)
                        CPwork.Nc(I) = CPwork.NBase 'Set sample size for control group
                        CPwork.Ni(I) = Lp4(I).TrialNt
                        CPwork.N = CPwork.N + CPwork.Ni(I) 'Total sample size
                        ' Only PowerCalc(I) is filled, so each group's search stops on its own
                        ' power alone.
                        ComputePairPower(I, Cntl, CPwork)
                        Lp4(I).MinPower = CPwork.PowerCalc(I)
                        Lp4(I).ParmDbl = Lp4(I).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp4(I), Alpha, PanelFrm)
                    Loop Until Lp4(I).Lower = Lp4(I).Upper Or Lp4(I).Finish <> 0
                Next  'Next group size
                Dim MinPower As Double = 1.0#
                For I = 2 To CPwork.NumGroups
                    If CPwork.PowerCalc(I) < MinPower Then MinPower = CPwork.PowerCalc(I)
                Next
            Case 4  'Individually change one group at a time along with the control sample size
                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = 1
                'Calculate minimum sample size for N for fixed ratio design
                Lp2.InitDefaults()
                Do
                    NextTrialValue(Lp2.Iter, Lp2.Lower, Lp2.Upper, CPwork.NBase)
                    CPwork.N = 0.0#
                    For I = 1 To CPwork.NumGroups
                        CPwork.Nc(I) = CPwork.Nc(1)
                        CPwork.Ni(I) = MathHelper.AbsValue(CPwork.NBase * CPwork.ARatio(I))
                        CPwork.N = CPwork.N + CPwork.Ni(I)
                    Next
                    'Calculate power
                    ComputeGroupPowers(Cntl, CPwork)
                    FindMinPower(CPwork.PowerCalc, CPwork.NumGroups, Lp2.MinPower)
                    Lp2.ParmDbl = CPwork.NBase
                    PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp2, Alpha, PanelFrm)
                Loop Until Lp2.Lower = Lp2.Upper Or Lp2.Finish <> 0

                'At this stage the minimum n for the controls is stored in CntlProp.NBase.
                'Next, we increase the control sample size until power is greater than or equal to specified power
                Dim NCont As Double = CPwork.NBase

                FormLauncher.ClampSampleSize(Alpha)
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                CPwork.InputPower = -1
                ReDim Lp4(CPwork.NumGroups)
                For K = 1 To CPwork.NumGroups
                    Lp4(K).InitDefaults()
                Next
                'Set power vector to zero so that power vector only contains
                'power values for group for which sample size was calculated
                ReDim CPwork.PowerCalc(CPwork.NumGroups)
                For I = 2 To CPwork.NumGroups
                    'Calculate minimum sample size for n common with 'Lp.TrialN' decimal format
                    Do
                        ' Group 1 is reset on every trial, so N covers only group 1 and the
                        ' current trial for group I.
                        CPwork.Nc(1) = CPwork.NBase * CPwork.ARatio(1)
                        CPwork.Ni(1) = CPwork.Nc(1)
                        CPwork.N = CPwork.Nc(1)
                        NextTrialValue(Lp4(I).Iter, Lp4(I).Lower, Lp4(I).Upper, Lp4(I).TrialNt)
                        CPwork.Nc(I) = CPwork.Nc(1) 'Set sample size for control group
                        CPwork.Ni(I) = Lp4(I).TrialNt
                        CPwork.N = CPwork.N + CPwork.Ni(I) 'Total sample size
                        ComputePairPower(I, Cntl, CPwork)
                        Lp4(I).MinPower = CPwork.PowerCalc(I)
                        Lp4(I).ParmDbl = Lp4(I).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(CPwork.Power, Lp4(I), Alpha, PanelFrm)
                    Loop Until Lp4(I).Lower = Lp4(I).Upper Or Lp4(I).Finish <> 0
                Next  'Next group size
                Dim MinPowerControl As Double = 1.0#
                For I = 2 To CPwork.NumGroups
                    If CPwork.PowerCalc(I) < MinPowerControl Then MinPowerControl = CPwork.PowerCalc(I)
                Next
        End Select

        Dim Labels As String() = {"", "Treatment vs %", "Treatment vs Control",
                                  "Treatment vs Combined Placebos",
                                  "Treatment vs Subject Response", "Treatment", "Treatment vs Treatment",
                                  "Non-centrality Parameters", "Power Values", "Discounted Power Values",
                                  "Prob. of Detection", "Abundance Response"}
        Dim PrevID As Integer

        PrevID = 0
        ReDim CPwork.P(CPwork.NumGroups)
        ReDim CPwork.Gcnt(CPwork.NumGroups)
        ReDim CPwork.SetLab(CPwork.NumGroups)
        Iset = -1
        For Isub = 5 To CPwork.MaxSets
            Iset += 1
            If CPwork.NGroups(Isub) > 1 Then
                CPwork.MultipleTreatmentSets += 1
            End If
            For Igrp = 1 To CPwork.NGroups(Isub)
                PrevID = PrevID + 1
                CPwork.P(PrevID) = CPwork.PSet(Isub)
                ' Same labelling as RunPowerSearch: set number Iset picks Labels(Iset + 1), so a
                ' non-empty set must not go past Isub 15.
                CPwork.SetLab(PrevID) = Labels(Iset + 1)
                If CPwork.NGroups(Isub) > 1 Then CPwork.SetLab(PrevID) &= Igrp.ToString
                CPwork.Gcnt(PrevID) = CPwork.NGroups(Isub)
            Next 'Loop around each group in the set
        Next 'Loop around each set

        ' The caller's CntlProp is replaced by a clone of the working copy only here, after all
        ' searches and labelling have finished.
        CntlProp = CType(CPwork.Clone, WinRatioTypes.MCcntlPropDetailType)

    End Sub

    ''' <summary>
    ''' Returns the lowest power among groups 2 to NumGroups, and group 1 is never looked at.
    ''' MinPower starts at 1.0, so with fewer than two groups it stays 1.0, and it never exceeds
    ''' 1.0.
    ''' </summary>
    Private Sub FindMinPower(ByRef PowerVec As Double(), ByRef NumGroups As Integer, ByRef MinPower As Double)
        Dim I As Integer

        MinPower = 1.0#
        For I = 2 To NumGroups
            If PowerVec(I) < MinPower Then MinPower = PowerVec(I)
        Next

    End Sub


End Module
