Option Strict Off

Partial Module PowerCalculations4

    ''' <summary>
    ''' Takes the same layout, search and labelling steps as RunPowerSearch, case by case.
    ''' </summary>
    Private Sub RunPowerSearchAlt(ByRef W As Double, ByRef PropVar As WinRatioTypes.MCcntlPropType, ByRef FullProp As WinRatioTypes.MCcntlPropDetailType, ByRef caller As Pass2023.PanelFrm)

        'separated from *y arrangement
        Dim ncnt As Integer
        Dim k As Integer
        Dim j As Integer


        'number of patients per set and maxsets
        'sets may not be continguous, and may be less than maxsqts or more

        FullProp.NumGroups = 0
        ' Only sets from index 5 count. Zero or negative counts add nothing: NGroups(5) = 1 and
        ' NGroups(6) = 3 give 4.
        For k = 5 To FullProp.MaxSets
            If FullProp.NGroups(k) >= 1 Then FullProp.NumGroups = FullProp.NumGroups + FullProp.NGroups(k)
        Next

        'total number of groups
        ncnt = 0


        ' Groups fill from index 1, and slot 0 is left empty.
        ReDim FullProp.P(FullProp.NumGroups)
        ReDim FullProp.ARatio(FullProp.NumGroups)
        ReDim FullProp.Gcnt(FullProp.NumGroups)
        ReDim FullProp.SetLab(FullProp.NumGroups)

        'get number of groups
        Dim i As Integer
        i = -1
        For j = 5 To FullProp.MaxSets
            i = i + 1
            If (FullProp.NGroups(j) > 1) Then
                FullProp.MultipleTreatmentSets = FullProp.MultipleTreatmentSets + 1
            End If
            For k = 1 To FullProp.NGroups(j)

                ncnt = ncnt + 1

                FullProp.P(ncnt) = FullProp.PSet(j)
                FullProp.ARatio(ncnt) = FullProp.MultSet(j)
                FullProp.SetLab(ncnt) = i.ToString
                ' The other groups of the set keep 0 from the ReDim.
                If (k = 1) Then
                    FullProp.Gcnt(ncnt) = FullProp.NGroups(j)
                End If
            Next k
        Next j
        ReDim FullProp.Ni(FullProp.NumGroups)
        ReDim FullProp.Nc(FullProp.NumGroups)

        ' Searching works on this copy, whose Ni and Nc start at zero for every group.
        Dim PartProp As WinRatioTypes.MCcntlPropDetailType = FullProp.Clone()

        Dim MAParms As New WinRatioTypes.MALoopParmsType

        'if Nsearch=1 then power is found using cell sizes
        'if Nsearch=2 then power is found using total sample size
        'if Nsearch=3 then power is found using proprotionality constants as N is varied
        'if Nsearch=4 then prop constant of treatments (2 and none) is varied with control held constant

        Dim TV As Double
        Dim n() As String     'name of set

        Select Case PartProp.Nsearch

            Case 0              'arbitrary cell sizes ARATIO cell sizes determine group proportional constant
                'a=level of significance
                'a2 is set to zero; used only for 3 or 4 group comparisons
                Call FormLauncher.ClampSampleSize(W)

                ' This overrides the set multipliers with 1 for every group.
                For ncnt = 1 To PartProp.NumGroups
                    PartProp.ARatio(ncnt) = 1.0#
                Next
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = 0

                MAParms.InitDefaults()

                ' Runs at least once and stops when the bounds meet or Finish is set.
                Do
                    Call NextTrialValue(MAParms.iter, MAParms.Lower, MAParms.Upper, PartProp.NBase)
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MAParms.MinPower)
                    MAParms.ParmDbl = PartProp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParms, W, caller)
                Loop Until MAParms.Lower = MAParms.Upper Or MAParms.Finish


            Case 1              'equal cell sizes
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = -1


                MAParms.InitDefaults()
                TV = 0.0#         'size of each treatment group
                'a=level of significance
                'a2 is set to zero; used only for 3 or more group comparisons

                Do
                    Call NextTrialValue(MAParms.iter, MAParms.Lower, MAParms.Upper, TV)
                    ' N = NBase + (NumGroups - 1) * TV. NBase 40, TV 25 and three groups give 90.
                    For j = 1 To PartProp.NumGroups
                        If (j = 1) Then ' control gets as many as experimental groups
                            PartProp.Nc(1) = PartProp.NBase
                            PartProp.Ni(1) = PartProp.NBase
                            PartProp.N = PartProp.NBase
                        Else
                            PartProp.Nc(j) = PartProp.NBase
                            PartProp.Ni(j) = TV
                            PartProp.N = PartProp.N + PartProp.Ni(j)
                        End If
                    Next

                    '   PSet() is proportionality constant for a set of treatments
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MAParms.MinPower)
                    MAParms.ParmDbl = TV
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParms, W, caller)
                Loop Until MAParms.Lower = MAParms.Upper Or MAParms.Finish

            Case 2
                Dim m As Integer
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = 1


                Dim MaParms2 As New WinRatioTypes.MALoopParmsType
                MaParms2.InitDefaults()

                Do
                    Call NextTrialValue(MaParms2.iter, MaParms2.Lower, MaParms2.Upper, PartProp.NBase)
                    PartProp.N = 0.0#
                    ' Control sizes copy Nc(1), and treatment sizes scale NBase by ARatio. NBase
                    ' 50 with ratios 1 and 0.5 gives 50 and 25.
                    For m = 1 To PartProp.NumGroups
                        PartProp.Nc(m) = PartProp.Nc(1)
                        PartProp.Ni(m) = MathHelper.AbsValue(PartProp.NBase * PartProp.ARatio(m))
                        PartProp.N = PartProp.N + PartProp.Ni(m)
                    Next
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MaParms2.MinPower)
                    MaParms2.ParmDbl = PartProp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MaParms2, W, caller)
                Loop Until MaParms2.Lower = MaParms2.Upper Or MaParms2.Finish

            Case 3
                Dim m As Integer
                ' a2 is set to zero; used only for 3 or more group comparisons
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = -1

                'Power found as each treatment is added individually and the ratio of the all treatment to control n is adjusted"
                Dim MAParmArray(PartProp.NumGroups) As WinRatioTypes.MALoopParmsType
                For j = 1 To PartProp.NumGroups
                    MAParmArray(j).InitDefaults()
                Next j
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records the minimum power for each of the multiple groups


                ' Each group from 2 upward gets its own search and its own bounds. Group 1 is not
                ' searched.
                For m = 2 To PartProp.NumGroups
                    Do
                        If m = 2 Then
                            PartProp.Nc(1) = PartProp.NBase
                            PartProp.Ni(1) = PartProp.NBase
                            PartProp.N = PartProp.NBase
                        End If
                        Call NextTrialValue(MAParmArray(m).iter, MAParmArray(m).Lower, MAParmArray(m).Upper, MAParmArray(m).TrialNt)   'Finds best treatment-to-control ratio
                        PartProp.Nc(m) = PartProp.NBase

                        PartProp.Ni(m) = MAParmArray(m).TrialNt
                        PartProp.N = PartProp.N + PartProp.Ni(m)
                        Call ComputePowerForGroup(m, PropVar, PartProp)
                        ' This is the power of group m alone.
                        MAParmArray(m).MinPower = PartProp.PowerCalc(m)
                        MAParmArray(m).ParmDbl = MAParmArray(m).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParmArray(m), W, caller)
                    Loop Until MAParmArray(m).Lower = MAParmArray(m).Upper Or MAParmArray(m).Finish
                Next m
                Dim TPX As Double
                TPX = 1.0#
                'find minimum of the power of a group that was just added with a NBase cell size for control
                For m = 2 To PartProp.NumGroups
                    If PartProp.PowerCalc(m) < TPX Then TPX = PartProp.PowerCalc(m)
                Next m


            Case 4
                Dim m As Integer
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = 1

                Dim MaParms2 As New WinRatioTypes.MALoopParmsType
                MaParms2.InitDefaults()

                ' This phase settles NBase, which sets the control size for the per-group phase.
                Do
                    Call NextTrialValue(MaParms2.iter, MaParms2.Lower, MaParms2.Upper, PartProp.NBase)
                    PartProp.N = 0.0#
                    For m = 1 To PartProp.NumGroups
                        PartProp.Nc(m) = PartProp.Nc(1)
                        PartProp.Ni(m) = MathHelper.AbsValue(PartProp.NBase * PartProp.ARatio(m))
                        PartProp.N = PartProp.N + PartProp.Ni(m)
                    Next m
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MaParms2.MinPower)
                    MaParms2.ParmDbl = PartProp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MaParms2, W, caller)
                Loop Until MaParms2.Lower = MaParms2.Upper Or MaParms2.Finish

                'Holds best Ni (sample size) ratio to be used in finding Nc%), Ni(Nc%)
                Dim BestNintersect As Double
                BestNintersect = PartProp.NBase

                Call FormLauncher.ClampSampleSize(W)
                'a2 is set to zero; Do not need a 3rd opportunity to make an error
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                ' InputPower changes from 1 to -1 for the per-group phase.
                PartProp.InputPower = -1

                'Power found as each treatment is added individually and the ratio of the all treatment to control n is adjusted"
                Dim MAParmArray(PartProp.NumGroups) As WinRatioTypes.MALoopParmsType

                For j = 1 To PartProp.NumGroups
                    MAParmArray(j).InitDefaults()
                Next j
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records the minimum power for each of the multiple groups


                For m = 2 To PartProp.NumGroups  'NOTE start m at group 2 so cell sizes don't get overwritten
                    'returns best treatment to control ratio
                    Do
                        ' Nc(1) is NBase times ARatio(1), so 60 and 0.5 give 30. N counts only the
                        ' control and group m.
                        PartProp.Nc(1) = PartProp.NBase * PartProp.ARatio(1)
                        PartProp.Ni(1) = PartProp.Nc(1)
                        PartProp.N = PartProp.Nc(1)
                        Call NextTrialValue(MAParmArray(m).iter, MAParmArray(m).Lower, MAParmArray(m).Upper, MAParmArray(m).TrialNt)
                        PartProp.Nc(m) = PartProp.Nc(1)
                        PartProp.Ni(m) = MAParmArray(m).TrialNt
                        PartProp.N = PartProp.N + PartProp.Ni(m)
                        Call ComputePowerForGroup(m, PropVar, PartProp)
                        MAParmArray(m).MinPower = PartProp.PowerCalc(m)
                        MAParmArray(m).ParmDbl = MAParmArray(m).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParmArray(m), W, caller)
                    Loop Until MAParmArray(m).Lower = MAParmArray(m).Upper Or MAParmArray(m).Finish
                Next m
                Dim TPX As Double
                TPX = 1.0#
                'find minimum of the power of a group that was just added with a NBase cell size for control
                For m = 2 To PartProp.NumGroups
                    If PartProp.PowerCalc(m) < TPX Then TPX = PartProp.PowerCalc(m)
                Next m

        End Select

        '*** The whole purpose of this routine now is to fill p with an array of identifying numbers
        '*** for each set, and to fill SetLab with the letter of the each set
        '*** The n array is used to assist in building the SetLab, based on sequential use it's order only
        '     It has nothing to do with the number identifying the specific set 
        Dim ss1(11) As String
        ss1(0) = ""
        ss1(1) = StringTable.GetResourceString(1453580)
        ss1(2) = StringTable.GetResourceString(3505)
        ss1(3) = StringTable.GetResourceString(3485)
        ss1(4) = StringTable.GetResourceString(3465)
        ss1(5) = StringTable.GetResourceString(3428)
        ss1(6) = StringTable.GetResourceString(264510)
        ss1(7) = StringTable.GetResourceString(124839)
        ss1(8) = StringTable.GetResourceString(124833)
        ss1(9) = StringTable.GetResourceString(276827)
        ss1(10) = StringTable.GetResourceString(271094)
        ss1(11) = StringTable.GetResourceString(276830)
        n = ss1

        Dim x As Integer

        x = 0
        ' These arrays are cleared and rebuilt in set order from PSet and NGroups.
        ReDim PartProp.P(PartProp.NumGroups)
        ReDim PartProp.Gcnt(PartProp.NumGroups)
        ReDim PartProp.SetLab(PartProp.NumGroups)
        '** change to make p correspond to number that uniquely identifies the set
        ''get number of groups
        Dim ncnt2 As Integer
        ncnt2 = -1
        For j = 5 To PartProp.MaxSets
            ncnt2 = ncnt2 + 1
            If (PartProp.NGroups(j) > 1) Then
                PartProp.MultipleTreatmentSets = PartProp.MultipleTreatmentSets + 1
            End If
            For i = 1 To PartProp.NGroups(j)
                x = x + 1
                PartProp.P(x) = PartProp.PSet(j)
                ' Set j takes label n(j - 4). A set above 15 that holds groups would index past
                ' ss1(11) and raise IndexOutOfRangeException.
                PartProp.SetLab(x) = n(ncnt2 + 1)
                ' A suffix is added only when the set has more than one group, numbered from 1
                ' within the set.
                If PartProp.NGroups(j) > 1 Then PartProp.SetLab(x) = PartProp.SetLab(x) & i.ToString
                ' Every group records its set's group count here, not only the first one.
                PartProp.Gcnt(x) = PartProp.NGroups(j)
            Next i
        Next j

        ' The caller sees the search results and named labels only after this copy.
        FullProp = PartProp.Clone()

    End Sub

    ''' <summary>
    ''' Lays out groups set by set, then searches sizes in the way chosen by Nsearch until the
    ''' bounds meet or the search finishes, and finally labels each group. An Nsearch outside 0 to 4
    ''' runs no search, leaves all sizes at zero and only relabels.
    ''' </summary>
    Private Sub RunPowerSearch(ByRef W As Double, ByRef PropVar As WinRatioTypes.MCcntlPropType, ByRef FullProp As WinRatioTypes.MCcntlPropDetailType, ByRef caller As Pass2023.PanelFrm)

        FullProp.NumGroups = 0
        ' Sets are read from index 5 up to MaxSets. A set with zero or negative NGroups adds
        ' nothing, and the loops below skip it. NGroups(5) = 1 and NGroups(6) = 3 give NumGroups
        ' 4.
        For k As Integer = 5 To FullProp.MaxSets
            If FullProp.NGroups(k) >= 1 Then FullProp.NumGroups = FullProp.NumGroups + FullProp.NGroups(k)
        Next
        'total number of groups
        Dim ncnt As Integer
        ncnt = 0

        ' Arrays run from 0 to NumGroups, but groups are stored from index 1, so slot 0 stays
        ' empty. With no groups each array holds only that slot.
        ReDim FullProp.P(FullProp.NumGroups)
        ReDim FullProp.ARatio(FullProp.NumGroups)
        ReDim FullProp.Gcnt(FullProp.NumGroups)
        ReDim FullProp.SetLab(FullProp.NumGroups)

        'get number of groups
        Dim i As Integer
        Dim j As Integer
        i = -1 'this forces count to begin at Zero used for setlab
        For j = 5 To FullProp.MaxSets ' FullProp.MaxSets keeps this fixed
            i = i + 1 'keeps unique set numbers
            If (FullProp.NGroups(j) > 1) Then
                FullProp.MultipleTreatmentSets = FullProp.MultipleTreatmentSets + 1
            End If
            For k As Integer = 1 To FullProp.NGroups(j)
                'loop through all the groups in a set
                ncnt = ncnt + 1
                FullProp.P(ncnt) = FullProp.PSet(j)
                FullProp.ARatio(ncnt) = FullProp.MultSet(j)
                ' Here set j is labelled (j - 5), so the first set shows "0" and all groups in a
                ' set share it. The named labels later replace these.
                FullProp.SetLab(ncnt) = i.ToString
                ' Only the first group of a set records the group count. The others keep the 0
                ' left by the ReDim.
                If (k = 1) Then
                    FullProp.Gcnt(ncnt) = FullProp.NGroups(j)
                End If
            Next k

        Next j
        ReDim FullProp.Ni(FullProp.NumGroups)
        ReDim FullProp.Nc(FullProp.NumGroups)

        ' All searching works on this copy. Ni and Nc are re-dimensioned just before it, so every
        ' group starts with zero sizes.
        Dim PartProp As WinRatioTypes.MCcntlPropDetailType = FullProp.Clone()
        Dim MAParms As WinRatioTypes.MALoopParmsType

        'if Nsearch=1 then power is found using cell sizes
        'if Nsearch=2 then power is found using total sample size
        'if Nsearch=3 then power is found using proprotionality constants as N is varied
        'if Nsearch=4 then prop constant of treatments (2 and none) is varied with control held constant

        Select Case PartProp.Nsearch

            Case 0              'arbitrary cell sizes ARATIO cell sizes determine group proportional constant
                'a=level of significance: call globally but set here
                'a2 is set to zero; used only for 3 or more group comparisons
                Call FormLauncher.ClampSampleSize(W)

                ' Case 0 overrides the set multipliers copied into ARatio with 1.
                For ncnt = 1 To PartProp.NumGroups
                    PartProp.ARatio(ncnt) = 1.0#
                Next
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = 0

                MAParms.InitDefaults()

                ' The body runs at least once. It ends when the bounds meet exactly or
                ' UpdateBoundsFromParms sets Finish. ParmDbl must hold the value just tried,
                ' paired with the MinPower from that same trial.
                Do
                    Call NextTrialValue(MAParms.iter, MAParms.Lower, MAParms.Upper, PartProp.NBase)
                    Call ComputePowerForPair(PropVar, PartProp) 'Calculate Power 
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MAParms.MinPower)
                    MAParms.ParmDbl = PartProp.NBase
                    '3rd place UpdateBoundsFromParms called and fills power
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParms, W, caller)
                Loop Until MAParms.Lower = MAParms.Upper Or MAParms.Finish


            Case 1              'equal cell sizes
                'used whene ach cell size is set to the same size as the control
                'This is different to case 2 where treatment cell sizes/group Are determined by the input proportionality constants
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = -1  'sets pointer to answer locations

                MAParms.InitDefaults()
                Dim TV As Double      'size of each treatment group
                TV = 0.0#

                Do
                    Call NextTrialValue(MAParms.iter, MAParms.Lower, MAParms.Upper, TV)
                    ' Group 1 is the control with Nc = Ni = NBase. Every other group gets control
                    ' size NBase and treatment size TV, so N = NBase + (NumGroups - 1) * TV. With
                    ' NBase 40, TV 25 and three groups, N is 90.
                    For j = 1 To PartProp.NumGroups
                        If (j = 1) Then ' control gets as many as experimental groups
                            PartProp.Nc(1) = PartProp.NBase ' reserved, Nc(1)=NBase
                            PartProp.Ni(1) = PartProp.NBase ' reserved , Ni()=NBase
                            PartProp.N = PartProp.NBase ' total N
                        Else
                            PartProp.Nc(j) = PartProp.NBase ' only control named Nc(1)
                            PartProp.Ni(j) = TV ' iterated size
                            PartProp.N = PartProp.N + PartProp.Ni(j)
                        End If
                    Next

                    'NOTE returns a single value at a time as move tries 
                    ' the single num groups is added to as each input value number is tried
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MAParms.MinPower)
                    '2nd name of iterated variable
                    MAParms.ParmDbl = TV
                    'HERE POWER CALLED AND FITTED
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParms, W, caller)

                Loop Until MAParms.Lower = MAParms.Upper Or MAParms.Finish

            Case 2
                'optimum allocations are base on variance within groups/sets
                'unknown alpha=f 0 gives least favorable (data from the sample)
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = 1 'sets pointer to answer location

                MAParms.InitDefaults()

                Do

                    Call NextTrialValue(MAParms.iter, MAParms.Lower, MAParms.Upper, PartProp.NBase)
                    'loops with a single shared number as iteration changes
                    PartProp.N = 0.0#
                    ' N is cleared before this loop, so it holds only the current trial. Every
                    ' group copies its control size from Nc(1), which this loop does not change
                    ' itself. Treatment size is NBase times the group's ratio: NBase 50 with
                    ' ratios 1 and 0.5 gives products 50 and 25, and N is 75.
                    For i = 1 To PartProp.NumGroups
                        ' Nc() is group one in each set
                        PartProp.Nc(i) = PartProp.Nc(1)
                        'Ratio of group sizes in set times the base, adjusted
                        PartProp.Ni(i) = MathHelper.AbsValue(PartProp.NBase * PartProp.ARatio(i))
                        'used only to print the value for a single group
                        PartProp.N = PartProp.N + PartProp.Ni(i)
                    Next

                    'used the ratio to calculate cell sizes 
                    'used when the control cell size is the same as the cell size
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MAParms.MinPower)
                    '2nd name of iterated variable
                    MAParms.ParmDbl = PartProp.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParms, W, caller)
                Loop Until MAParms.Lower = MAParms.Upper Or MAParms.Finish

            Case 3
                'Power found as each treatment is added individually and
                'the ratio of the treatment to control
                'n is adjusted treatment group by group
                Dim m As Integer
                ' a2 is set to zero; used only for 3 or more group comparisons
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = -1

                'Each m gets its own loop parameters
                Dim MAParmArray(PartProp.NumGroups) As WinRatioTypes.MALoopParmsType

                For j = 1 To PartProp.NumGroups
                    MAParmArray(j).InitDefaults()
                Next j

                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records the minimum power for each of the multiple groups

                '1st increase beyond control con size to the number of treatments

                For m = 2 To PartProp.NumGroups
                    ' Each treatment group from 2 upward is searched on its own with its own
                    ' MAParmArray entry, so bounds never carry from one group to the next. Groups
                    ' searched earlier keep their sizes while later ones are tried, and group 1 is
                    ' never searched.
                    Do
                        If m = 2 Then ' NOTE allows for NBase which is subsequently applied to every group. made more sense
                            PartProp.Nc(1) = PartProp.NBase ' reserved, Nc()=control cell size, Ni()=treatment cell size
                            PartProp.Ni(1) = PartProp.NBase ' reserved , Ni()=NBase
                            PartProp.N = PartProp.NBase ' total N
                        End If

                        Call NextTrialValue(MAParmArray(m).iter, MAParmArray(m).Lower, MAParmArray(m).Upper, MAParmArray(m).TrialNt)
                        PartProp.Nc(m) = PartProp.NBase
                        PartProp.Ni(m) = MAParmArray(m).TrialNt
                        PartProp.N = PartProp.N + PartProp.Ni(m)
                        Call ComputePowerForGroup(m, PropVar, PartProp) 'testing, Newly added group m can have many sample sizes 
                        ' MinPower here is the power of group m alone, not a minimum across
                        ' groups.
                        MAParmArray(m).MinPower = PartProp.PowerCalc(m)
                        MAParmArray(m).ParmDbl = MAParmArray(m).TrialNt
                        ' stores powers
                        Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParmArray(m), W, caller)
                    Loop Until MAParmArray(m).Lower = MAParmArray(m).Upper Or MAParmArray(m).Finish

                Next m

                Dim TPX As Double

                'find minimum of the power of a group that was just added with a NBase cell size for control
                TPX = 1.0#
                ' TPX starts at 1.0 and drops to the lowest power among groups 2 onward. With
                ' fewer than two groups it stays 1.0.
                For m = 2 To PartProp.NumGroups
                    If PartProp.PowerCalc(m) < TPX Then TPX = PartProp.PowerCalc(m)
                Next m

            Case 4
                'this case maximizes power by varying Ni() for i=2 to medically important and no edge i.e, t1,tn, ; t1m, tnm ; t1n, tnm
                'holding ni()=nc() for t1 to tm, and varying Ni() for t1m to tnm, and t1n to tnm
                Dim MAParmArray(PartProp.NumGroups) As WinRatioTypes.MALoopParmsType
                Dim MAParms2 As WinRatioTypes.MALoopParmsType
                Dim m As Integer
                ' a2 is set to zero; used only for 3 or more group comparisons
                Call FormLauncher.ClampSampleSize(W)
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                PartProp.InputPower = 1

                MAParms2.InitDefaults()
                ' First phase: one shared NBase is searched, as in Case 2. The final NBase then
                ' fixes the control size used in the per-group phase below.
                Do
                    'varies meaningful Ni(2:num groups) among themselves
                    'assigns Nc and Ni()
                    'Nc()=PartProp.NBase and Ni() is varied to keep control to experimental group relationship constant
                    Call NextTrialValue(MAParms2.iter, MAParms2.Lower, MAParms2.Upper, PartProp.NBase)
                    PartProp.N = 0.0#
                    For m = 1 To PartProp.NumGroups
                        PartProp.Nc(m) = PartProp.Nc(1)
                        PartProp.Ni(m) = MathHelper.AbsValue(PartProp.NBase * PartProp.ARatio(m))
                        PartProp.N = PartProp.N + PartProp.Ni(m)

                    Next m
                    Call ComputePowerForPair(PropVar, PartProp)
                    Call FindMinPower(PartProp.PowerCalc, PartProp.NumGroups, MAParms2.MinPower)
                    '2nd name of iterated variable
                    MAParms2.ParmDbl = PartProp.NBase
                    '4th call to UpdateBoundsFromParms fill power
                    Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParms2, W, caller)
                Loop Until MAParms2.Lower = MAParms2.Upper Or MAParms2.Finish

                'Holds best Ni (sample size) ratio to be used in finding Nc%), Ni(Nc%)
                Dim BestNintersect As Double
                BestNintersect = PartProp.NBase

                Call FormLauncher.ClampSampleSize(W)
                'a2 is set to zero; Do not need a 3rd opportunity to make an error
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records power for each of the multiple groups
                ' InputPower switches from 1 to -1 between the phases. PowerCalc is cleared so
                ' powers from the first phase do not mix with the per-group ones.
                PartProp.InputPower = -1


                For j = 1 To PartProp.NumGroups
                    MAParmArray(j).InitDefaults()

                Next j
                ReDim PartProp.PowerCalc(PartProp.NumGroups)  'this records the power for each of the multiple groups


                For m = 2 To PartProp.NumGroups  'NOTE start m at group 2 so cell sizes don't get overwritten
                    'returns best treatment to control ratio
                    Do
                        ' The control size is recomputed on each pass from the NBase left by the
                        ' first phase, since this search does not change NBase. NBase 60 with
                        ' ARatio(1) 0.5 gives Nc(1) = 30. N restarts at the control size, so it
                        ' counts only the control and group m.
                        PartProp.Nc(1) = PartProp.NBase * PartProp.ARatio(1)
                        PartProp.Ni(1) = PartProp.Nc(1)
                        PartProp.N = PartProp.Nc(1)
                        'assures every Min power of every group to maximum 
                        Call NextTrialValue(MAParmArray(m).iter, MAParmArray(m).Lower, MAParmArray(m).Upper, MAParmArray(m).TrialNt)
                        PartProp.Nc(m) = PartProp.Nc(1)
                        PartProp.Ni(m) = MAParmArray(m).TrialNt
                        PartProp.N = PartProp.N + PartProp.Ni(m)
                        ' finds min power for each group at its best
                        Call ComputePowerForGroup(m, PropVar, PartProp)
                        MAParmArray(m).MinPower = PartProp.PowerCalc(m)
                        MAParmArray(m).ParmDbl = MAParmArray(m).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(PartProp.Power, MAParmArray(m), W, caller)
                    Loop Until MAParmArray(m).Lower = MAParmArray(m).Upper Or MAParmArray(m).Finish

                Next m
                Dim TPX As Double
                TPX = 1.0#
                'find minimum of the power of a group that was just added with a NBase cell size for control
                For m = 2 To PartProp.NumGroups
                    If PartProp.PowerCalc(m) < TPX Then TPX = PartProp.PowerCalc(m)
                Next m

        End Select

        'Here, the n array is used to hold the letters that will be more useful to the user when getting output
        Dim n() As String     'name of set

        '*** The whole purpose of this routine now is to fill p with an array of identifying numbers
        '*** for each set, and to fill SetLab with the letter of the each set
        '*** The n array is used to assist in building the SetLab, based on sequential use it's order only
        '     It has nothing to do with the number identifying the specific set 
        Dim ss1(11) As String
        ss1(0) = ""
        ss1(1) = StringTable.GetResourceString(1453580)
        ss1(2) = StringTable.GetResourceString(3505)
        ss1(3) = StringTable.GetResourceString(3485)
        ss1(4) = StringTable.GetResourceString(3465)
        ss1(5) = StringTable.GetResourceString(3428)
        ss1(6) = StringTable.GetResourceString(264510)
        ss1(7) = StringTable.GetResourceString(124839)
        ss1(8) = StringTable.GetResourceString(124833)
        ss1(9) = StringTable.GetResourceString(276827)
        ss1(10) = StringTable.GetResourceString(271094)
        ss1(11) = StringTable.GetResourceString(276830)
        n = ss1


        '*** This reformulation of the original code would stuff the groups into the proper order based on number set with
        '*** a new array of groups
        '*** It would also create the proportionality,sample size arrays, a new group count variable and the
        '*** string array that identifies each of the groups by set name plus a number

        Dim x As Integer

        x = 0
        ' ReDim without Preserve discards the P, Gcnt and SetLab built before the search, so they
        ' are rebuilt in set order from PSet and NGroups.
        ReDim PartProp.P(PartProp.NumGroups)
        ReDim PartProp.Gcnt(PartProp.NumGroups)
        ReDim PartProp.SetLab(PartProp.NumGroups)
        '** change to make p correspond to number that uniquely identifies the set
        ''get number of groups
        Dim ncnt2 As Integer
        ncnt2 = -1
        For j = 5 To PartProp.MaxSets
            ncnt2 = ncnt2 + 1
            If (PartProp.NGroups(j) > 1) Then
                PartProp.MultipleTreatmentSets = PartProp.MultipleTreatmentSets + 1
            End If
            For i = 1 To PartProp.NGroups(j)
                x = x + 1
                PartProp.P(x) = PartProp.PSet(j)
                ' Set j takes label n(j - 4), so the first set (j = 5) gets n(1) and n(0) is never
                ' read here. A set above 15 that holds any groups would index past ss1(11) and
                ' raise IndexOutOfRangeException.
                PartProp.SetLab(x) = n(ncnt2 + 1)
                ' Only a set with more than one group gets a running suffix. A set of three groups
                ' gives its name & "1", & "2" and & "3", while a one-group set keeps the bare
                ' name.
                If PartProp.NGroups(j) > 1 Then PartProp.SetLab(x) = PartProp.SetLab(x) & i.ToString
                ' Unlike the first pass, every group now records its set's group count, not just
                ' the first group of each set.
                PartProp.Gcnt(x) = PartProp.NGroups(j)
            Next i
        Next j

        ' FullProp receives PartProp only here, so nothing the search writes reaches the caller
        ' until the end. The numeric set labels from the first pass are replaced by the named
        ' ones.
        FullProp = PartProp.Clone ' now restore the original packet with the updated information
    End Sub
    ''' <summary>
    ''' Returns the lowest power among groups 2 to count. Group 1 is the control and is never
    ''' compared with itself. The scan starts from 1.0, so when count is below 2 the result is 1.0.
    ''' </summary>
    Private Sub FindMinPower(ByRef values() As Double, ByRef count As Integer, ByRef minPower As Double)
        minPower = 1.0#
        For i As Integer = 2 To count
            If values(i) < minPower Then minPower = values(i)
        Next i
    End Sub

End Module
