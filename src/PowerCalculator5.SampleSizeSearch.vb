' Searches for the group sample sizes that reach a target power, then relabels the groups for
' output. SearchRequiredSize flattens the per-set settings of MCcntl2 (sets 5 to MaxSets) into
' per-group arrays, works on a clone, and picks a search strategy from Nsearch. Every strategy
' repeats one cycle: NextTrialValue proposes a whole-number trial, the power routines fill
' PowerCalc, the lowest power among groups 2 and up is taken, and
' PowerSearchStep.UpdateBoundsFromParms narrows Lower and Upper. The cycle stops when the bounds
' meet or Finish is set, and only then is the clone copied back into MCcntl2.
Partial Module PowerCalculator5
    ''' <summary>
    ''' Results come back through MCcntl2, which is replaced wholesale by the searched clone; Alpha
    ''' and outlist are passed on to ClampSampleSize and to the bound updater on every trial.
    ''' </summary>
    Private Sub SearchRequiredSize(
        ByRef Alpha As Double,
        ByRef MCcntl As WinRatioTypes.MCcntlPropType,
        ByRef MCcntl2 As WinRatioTypes.MCcntlPropDetailType,
        ByRef outlist As Pass2023.PanelFrm)
        '***********************************************
        MCcntl2.NumGroups = 0
        Dim i As Integer
        Dim NumGroups As Integer
        For i = 5 To MCcntl2.MaxSets
            If MCcntl2.NGroups(i) >= 1 Then MCcntl2.NumGroups = MCcntl2.NumGroups + MCcntl2.NGroups(i)
        Next
        NumGroups = 0
        ' Arrays are sized NumGroups and used from index 1, so slot 0 stays unused; e.g. sets
        ' holding 1, 2 and 0 groups give NumGroups 3 and indices 1 to 3.
        ReDim MCcntl2.P(MCcntl2.NumGroups)
        ReDim MCcntl2.ARatio(MCcntl2.NumGroups)
        ReDim MCcntl2.Gcnt(MCcntl2.NumGroups)
        ReDim MCcntl2.SetLab(MCcntl2.NumGroups)
        Dim J, k As Integer
        Dim set_num As Integer = -1
        ' set_num is the zero-based position of set J counted from 5, so set 5 is labelled "0" and
        ' set 6 is labelled "1"; every group of a set takes that set's PSet and MultSet values.
        For J = 5 To MCcntl2.MaxSets
            set_num = set_num + 1
            If MCcntl2.NGroups(J) > 1 Then MCcntl2.MultipleTreatmentSets = MCcntl2.MultipleTreatmentSets + 1
            For k = 1 To MCcntl2.NGroups(J)
                NumGroups = NumGroups + 1
                MCcntl2.P(NumGroups) = MCcntl2.PSet(J)
                MCcntl2.ARatio(NumGroups) = MCcntl2.MultSet(J)
                MCcntl2.SetLab(NumGroups) = set_num.ToString
                ' Gcnt is filled only at the first group of each set, carrying that set's group
                ' count; the other slots of the set keep their default.
                If k = 1 Then MCcntl2.Gcnt(NumGroups) = MCcntl2.NGroups(J)
            Next
        Next
        ReDim MCcntl2.Ni(MCcntl2.NumGroups)
        ReDim MCcntl2.Nc(MCcntl2.NumGroups)
        ' The search changes the clone, so MCcntl2 keeps its prepared arrays until the final
        ' copy-back.
        Dim MCdetail As WinRatioTypes.MCcntlPropDetailType = CType(MCcntl2.Clone(), WinRatioTypes.MCcntlPropDetailType)
        With MCdetail
            ' Nsearch picks what is varied: 0 varies KBase with every ratio forced to 1, 1 varies
            ' one shared size for groups 2 and up, 3 searches each group from 2 up on its own, 2
            ' scales KBase by each group's ratio, and 4 runs the ratio search and then the
            ' per-group searches.
            Select Case .Nsearch
                Case 0
                    Call FormLauncher.ClampSampleSize(Alpha)
                    For i = 1 To .NumGroups
                        .ARatio(i) = 1
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 0
                    Dim Lp As WinRatioTypes.MALoopParmsType
                    Lp.InitDefaults()
                    ' Each pass asks for a new KBase, recomputes the groups' powers, and hands the
                    ' smallest of them to the bound updater; the loop ends when the bounds
                    ' collapse or Finish is set.
                    Do
                        Call NextTrialValue(Lp.iter, Lp.Lower, Lp.Upper, .KBase)
                        Call ComputeDetailPower(MCcntl, MCdetail)
                        FindMinPower(.PowerCalc, .NumGroups, Lp.MinPower)
                        Lp.ParmDbl = .KBase
                        Call PowerSearchStep.UpdateBoundsFromParms(.Power, Lp, Alpha, outlist)
                    Loop Until (Lp.Lower = Lp.Upper) Or Lp.Finish

                Case 1
                    Call FormLauncher.ClampSampleSize(Alpha)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim Lp As WinRatioTypes.MALoopParmsType
                    Lp.InitDefaults()
                    Dim Ni As Double = 0
                    Do
                        ' The trial goes into Ni, not KBase: group 1 is held at KBase for both
                        ' counts while groups 2 and up take Ni, so KTot = KBase +
                        ' (NumGroups-1)*Ni, e.g. KBase 50, trial 40 and three groups give 130.
                        Call NextTrialValue(Lp.iter, Lp.Lower, Lp.Upper, Ni)
                        For i = 1 To .NumGroups
                            If i = 1 Then
                                .Nc(1) = .KBase
                                .Ni(1) = .KBase
                                .KTot = .KBase
                            Else
                                .Nc(i) = .KBase
                                .Ni(i) = Ni
                                .KTot = .KTot + .Ni(i)
                            End If
                        Next
                        Call ComputeDetailPower(MCcntl, MCdetail)
                        FindMinPower(.PowerCalc, .NumGroups, Lp.MinPower)
                        Lp.ParmDbl = Ni
                        Call PowerSearchStep.UpdateBoundsFromParms(.Power, Lp, Alpha, outlist)
                    Loop Until (Lp.Lower = Lp.Upper) Or Lp.Finish

                Case 3
                    Call FormLauncher.ClampSampleSize(Alpha)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    ' One loop state per group, so each group's bounds and iteration count start
                    ' fresh; index 1 is initialised but never searched.
                    Dim Lp(.NumGroups) As WinRatioTypes.MALoopParmsType
                    For i = 1 To .NumGroups
                        Lp(i).InitDefaults()
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    ' Groups are searched one after another, and only group k's own power,
                    ' PowerCalc(k), is passed as MinPower, so each group's size is settled
                    ' independently of the others.
                    For k = 2 To .NumGroups
                        Do
                            ' Group 1 is set to KBase only while group 2 is being searched.
                            If k = 2 Then
                                .Nc(1) = .KBase
                                .Ni(1) = .KBase
                                .KTot = .KBase
                            End If
                            Call NextTrialValue(Lp(k).iter, Lp(k).Lower, Lp(k).Upper, Lp(k).TrialNt)
                            .Nc(k) = .KBase
                            .Ni(k) = Lp(k).TrialNt
                            .KTot = .KTot + .Ni(k)
                            Call ComputeGroupPowerAt(k, MCcntl, MCdetail)
                            Lp(k).MinPower = .PowerCalc(k)
                            Lp(k).ParmDbl = Lp(k).TrialNt
                            Call PowerSearchStep.UpdateBoundsFromParms(.Power, Lp(k), Alpha, outlist)
                        Loop Until (Lp(k).Lower = Lp(k).Upper) Or Lp(k).Finish
                    Next
                    Dim MinPower As Double = 1
                    'get power for minimum pair
                    For i = 2 To .NumGroups
                        If .PowerCalc(i) < MinPower Then MinPower = .PowerCalc(i)
                    Next

                Case 2
                    Call FormLauncher.ClampSampleSize(Alpha)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 1
                    Dim Lp As WinRatioTypes.MALoopParmsType
                    Lp.InitDefaults()
                    Do
                        Call NextTrialValue(Lp.iter, Lp.Lower, Lp.Upper, .KBase)
                        .KTot = 0
                        For i = 1 To .NumGroups
                            .Nc(i) = .Nc(1)
                            ' Each group's size is KBase times its ratio, taken as an absolute
                            ' value so the size stays positive; e.g. KBase 100 with ratio 1.5
                            ' gives Ni 150. Every Nc copies Nc(1).
                            .Ni(i) = MathHelper.AbsValue(.KBase * .ARatio(i))
                            .KTot = .KTot + .Ni(i)
                        Next
                        Call ComputeDetailPower(MCcntl, MCdetail)
                        FindMinPower(.PowerCalc, .NumGroups, Lp.MinPower)
                        Lp.ParmDbl = .KBase
                        Call PowerSearchStep.UpdateBoundsFromParms(.Power, Lp, Alpha, outlist)
                    Loop Until (Lp.Lower = Lp.Upper) Or Lp.Finish
                ' The first loop finds KBase as in case 2; the KBase from its last trial then
                ' fixes group 1 for the per-group searches that follow.
                Case 4
                    Call FormLauncher.ClampSampleSize(Alpha)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = 1
                    Dim Lp As WinRatioTypes.MALoopParmsType
                    Lp.InitDefaults()
                    Do
                        Call NextTrialValue(Lp.iter, Lp.Lower, Lp.Upper, .KBase)
                        .KTot = 0
                        For i = 1 To .NumGroups
                            .Nc(i) = .Nc(1)
                            .Ni(i) = MathHelper.AbsValue(.KBase * .ARatio(i))
                            .KTot = .KTot + .Ni(i)
                        Next
                        Call ComputeDetailPower(MCcntl, MCdetail)
                        FindMinPower(.PowerCalc, .NumGroups, Lp.MinPower)
                        Lp.ParmDbl = .KBase
                        Call PowerSearchStep.UpdateBoundsFromParms(.Power, Lp, Alpha, outlist)
                    Loop Until (Lp.Lower = Lp.Upper) Or Lp.Finish
                    Dim EqualNKbase As Double = .KBase
                    Call FormLauncher.ClampSampleSize(Alpha)
                    ReDim .PowerCalc(.NumGroups)
                    .InputPower = -1
                    Dim LpGroup(.NumGroups) As WinRatioTypes.MALoopParmsType
                    For i = 1 To .NumGroups
                        LpGroup(i).InitDefaults()
                    Next
                    ReDim .PowerCalc(.NumGroups)
                    For k = 2 To .NumGroups
                        Do
                            ' Group 1 is rebuilt from KBase times its own ratio on every trial, so
                            ' each group k is sized against the same group 1, with Nc(k) tied to
                            ' Nc(1).
                            .Nc(1) = .KBase * .ARatio(1)
                            .Ni(1) = .Nc(1)
                            .KTot = .Nc(1)
                            Call NextTrialValue(LpGroup(k).iter, LpGroup(k).Lower, LpGroup(k).Upper, LpGroup(k).TrialNt)
                            .Nc(k) = .Nc(1)
                            .Ni(k) = LpGroup(k).TrialNt
                            .KTot = .KTot + .Ni(k)
                            Call ComputeGroupPowerAt(k, MCcntl, MCdetail)
                            LpGroup(k).MinPower = .PowerCalc(k)
                            LpGroup(k).ParmDbl = LpGroup(k).TrialNt
                            Call PowerSearchStep.UpdateBoundsFromParms(.Power, LpGroup(k), Alpha, outlist)
                        Loop Until (LpGroup(k).Lower = LpGroup(k).Upper) Or LpGroup(k).Finish
                    Next
                    Dim MinPower As Double = 1
                    'get power for minimum pair
                    For i = 2 To .NumGroups
                        If .PowerCalc(i) < MinPower Then MinPower = .PowerCalc(i)
                    Next
            End Select
        End With
        ' FactorItem index 0 is empty and index set_num+1 labels a set, so its twelve entries
        ' cover sets 5 through 15.
        Dim SetNum As Integer
        'insert factor and level dimensions
        Dim FactorItem() As String = {"",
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
        ' P, Gcnt and SetLab are rebuilt on the clone, replacing the numeric set labels of the
        ' first pass with text from FactorItem.
        Dim groupNumber As Integer = 0
        ReDim MCdetail.P(MCdetail.NumGroups)
        ReDim MCdetail.Gcnt(MCdetail.NumGroups)
        ReDim MCdetail.SetLab(MCdetail.NumGroups)
        set_num = -1
        For J = 5 To MCdetail.MaxSets
            set_num = set_num + 1
            If MCdetail.NGroups(J) > 1 Then MCdetail.MultipleTreatmentSets = MCdetail.MultipleTreatmentSets + 1
            For SetNum = 1 To MCdetail.NGroups(J)
                groupNumber = groupNumber + 1
                MCdetail.P(groupNumber) = MCdetail.PSet(J)
                ' See if the Set/Group names are needed
                MCdetail.SetLab(groupNumber) = FactorItem(set_num + 1)
                ' Sets holding more than one group get the group's position within the set
                ' appended, e.g. the second group of a three-group set gets its set label followed
                ' by "2"; single-group sets keep the bare label.
                If MCdetail.NGroups(J) > 1 Then MCdetail.SetLab(groupNumber) = MCdetail.SetLab(groupNumber) & SetNum.ToString
                MCdetail.Gcnt(groupNumber) = MCdetail.NGroups(J)
            Next
        Next
        ' Copy-back: the caller's MCcntl2 now holds the searched sizes and powers together with
        ' the text labels.
        MCcntl2 = CType(MCdetail.Clone(), WinRatioTypes.MCcntlPropDetailType)
    End Sub

    '*********************************************************************************************
    Private Sub FindMinPower(ByRef PowerCalc() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        Dim i As Integer
        ' Starting at 1 means the result stays 1 when NumGroups is below 2, and index 1 is never
        ' read; e.g. PowerCalc(2) = 0.85 and PowerCalc(3) = 0.78 give 0.78.
        MinPower = 1
        For i = 2 To NumGroups
            If PowerCalc(i) < MinPower Then MinPower = PowerCalc(i)
        Next
    End Sub

    '*********************************************************************************************
    Private Sub NextTrialValue(ByRef iteration As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef KBase As Double)
        ' Steps by 1 once the difference between Lower and Upper becomes 1

        Dim Difference As Double

        ' iteration lives in the caller's loop state, so the first call on a fresh state proposes
        ' 1000 whatever the bounds are.
        iteration = iteration + 1
        Select Case iteration
            Case 1
                KBase = 1000
            Case Else
                Difference = Upper - Lower

                ' Once the gap is 1 or less, Lower is moved up to Upper and the midpoint branch
                ' returns Fix(Upper), which makes the caller's Lower = Upper test end the loop.
                If Difference <= 1 Then
                    Lower = Upper
                    Difference = 0
                End If

                ' Wide gaps are probed close to Lower instead of halved: Lower 0, Upper 20000
                ' gives 10; Lower 100, Upper 2100 gives 120; Lower 0, Upper 500 gives 50; a gap of
                ' 110 or less is bisected, e.g. Lower 10, Upper 60 gives 35. Fix drops the
                ' fraction, so trials are whole numbers.
                If Difference > 9000 Then
                    KBase = Fix(Lower + Difference * 0.0005)
                ElseIf Difference > 1010 Then
                    KBase = Fix(Lower + Difference * 0.01)
                ElseIf Difference > 110 Then
                    KBase = Fix(Lower + Difference * 0.1)
                Else
                    KBase = Fix((Lower + Upper) / 2)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each member's value equals the number in its name, from 0 through 32.
    ''' </summary>
    Private Enum ResultCode As Integer
        Code0 = 0
        Code1 = 1
        Code2 = 2
        Code3 = 3
        Code4 = 4
        Code5 = 5
        Code6 = 6
        Code7 = 7
        Code8 = 8
        Code9 = 9
        Code10 = 10
        Code11 = 11
        Code12 = 12
        Code13 = 13
        Code14 = 14
        Code15 = 15
        Code16 = 16
        Code17 = 17
        Code18 = 18
        Code19 = 19
        Code20 = 20
        Code21 = 21
        Code22 = 22
        Code23 = 23
        Code24 = 24
        Code25 = 25
        Code26 = 26
        Code27 = 27
        Code28 = 28
        Code29 = 29
        Code30 = 30
        Code31 = 31
        Code32 = 32
    End Enum

End Module
