' Searches for group sample sizes that reach a target power when every treatment group is compared
' with group 1 through CrMeanNoninferiorityModule. SolveSampleSize first flattens the per-set
' inputs (sets 5 to MaxSets) into per-group arrays indexed 1 to NumGroups. It then works on a
' clone of Detail and picks a search by Nsearch. In each search loop, NextTrialSize proposes a
' size, ComputeGroupPower or ComputeSingleGroupPower fills PowerCalc, FindMinPower reduces it
' where needed, and PowerSearchStep.UpdateBoundsFromParms narrows Lower/Upper or sets Finish.
' LoadDetailFromMatrix separately fills a Detail from one column of an input matrix.
Imports GroupSequential.WinRatioTypes

Partial Module SampleSizeSolver
    ''' <summary>
    ''' Every member carries an explicit value, so listing 32 to 34 before 21 does not change any
    ''' member's number.
    ''' </summary>
    Private Enum SearchResultCode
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
        Code32 = 32
        Code33 = 33
        Code34 = 34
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
    End Enum

    ''' <summary>
    ''' Reads column Col of Matrix into Detail: row 1 power, 2 alpha, 3 total size, 4 base size, 5
    ''' to MaxSets per-set parameters, 16 M, 17 ICC, 18 SD, 19 COV, 20 NIM. It also resets the
    ''' caller's counters and values.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef Arow As Integer, ByRef SetCnt As Integer, ByRef Col As Integer, ByRef Value1 As Double, ByRef Value2 As Double, ByRef Detail As MCcntlPropDetailType, ByRef Matrix(,) As Double)
        Arow = 0 : SetCnt = 0
        ' -1.7E+308 is the same missing-value marker that the power code tests before deriving
        ' Beta.
        Value1 = -1.7E+308 : Value2 = -1.7E+308
        Detail.Power = Matrix(1, Col) : Detail.Alpha = Matrix(2, Col)
        ' Row 3 feeds both KTot and N, so both start equal.
        Detail.KTot = Matrix(3, Col) : Detail.N = Matrix(3, Col)
        ' These are the base case groups.
        Detail.KBase = Matrix(4, Col) : Detail.NBase = Detail.KBase
        ' The parameters for each defined set of treatment groups.
        ReDim Detail.PSet(Detail.MaxSets)
        ' PSet is sized to MaxSets but filled only from index 5, matching the set numbering used
        ' everywhere in this module; lower slots stay zero.
        For cnt As Integer = 5 To Detail.MaxSets : Detail.PSet(cnt) = Matrix(cnt, Col) : Next cnt
        ' Rows 18 and 19 go to SD and COV in that order, even though the statement lists COV
        ' first.
        Detail.M = Matrix(16, Col) : Detail.ICC = Matrix(17, Col) : Detail.COV = Matrix(19, Col) : Detail.SD = Matrix(18, Col)
        Detail.NIM = Matrix(20, Col)
    End Sub

    ''' <summary>
    ''' Fills PowerCalc(2..NumGroups) with the power of each group against group 1, using group
    ''' sizes from Ni and a family-wise adjusted alpha. Callers set Ni (or KBase) before each call.
    ''' PowerCalc(0) and PowerCalc(1) stay zero.
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef Cntl As MCcntlPropType, ByRef Detail As MCcntlPropDetailType)
        Detail.NBase = Detail.KBase
        ' Calculate details needed to continue - most importantly, an alpha value
        '   adjusted for the experimentwise error rate.
        Dim TempCnt As Integer = 5
        ' After this call, Ki is taken from Ni, so the group sizes produced here feed every later
        ' step.
        LayoutBuilder5.ComputeGroupSizes(TempCnt, Detail)
        Detail.KTot = 0.0
        ReDim Detail.Ki(Detail.NumGroups)
        For Grow As Integer = 1 To Detail.NumGroups
            Detail.Ki(Grow) = Detail.Ni(Grow)
            Detail.KTot += Detail.Ki(Grow)
        Next Grow
        ' Index 0 is empty because SetCnt starts at -1 and labels are read at SetCnt + 1, so set 5
        ' gets entry 1.
        Dim TempA() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim Arow As Integer
        Arow = 0
        ReDim Detail.P(Detail.NumGroups)
        ReDim Detail.Mi(Detail.NumGroups)
        ReDim Detail.NSi(Detail.NumGroups)
        ReDim Detail.Gcnt(Detail.NumGroups)
        ReDim Detail.SetLab(Detail.NumGroups)
        ' Arow runs across all sets, so set 5 fills groups 1 to NGroups(5), the next set continues
        ' from there, and so on.
        Dim SetCnt As Integer = -1
        Detail.NSi(0) = 0.0
        For [Set] As Integer = 5 To Detail.MaxSets
            SetCnt += 1
            ' MultipleTreatmentSets is only incremented here, never reset, so repeated calls keep
            ' adding to it.
            If Detail.NGroups([Set]) > 1 Then Detail.MultipleTreatmentSets += 1
            For Grow As Integer = 1 To Detail.NGroups([Set])
                Arow += 1
                Detail.P(Arow) = Detail.PSet([Set])
                Detail.Mi(Arow) = Detail.MSet([Set])
                ' An MSet of -1 means no per-set value, so the group falls back to the common M.
                If Detail.Mi(Arow) = -1.0 Then Detail.Mi(Arow) = Detail.M
                ' For example, Mi 20 and Ki 5 give NSi 100. NSi(0) accumulates the total over all
                ' groups.
                Detail.NSi(Arow) = Detail.Mi(Arow) * Detail.Ki(Arow)
                Detail.NSi(0) += Detail.NSi(Arow)
                Detail.SetLab(Arow) = TempA(SetCnt + 1)
                ' Only sets with several groups get a numeric suffix, e.g. the label of a
                ' three-group set plus 1, 2, 3.
                If Detail.NGroups([Set]) > 1 Then Detail.SetLab(Arow) &= Grow.ToString
                Detail.Gcnt(Arow) = Detail.NGroups([Set])
            Next
        Next [Set]
        ReDim Detail.PowerCalc(Detail.NumGroups)
        ' Any BonferroniOption other than 0, 1 or 2 leaves Cntl.AdjAlpha at its previous value.
        Select Case Cntl.BonferroniOption
            Case 0
                Cntl.AdjAlpha = Detail.Alpha
            Case 1
                ' Divides by the number of comparisons with group 1, e.g. alpha 0.05 with 3 groups
                ' gives 0.025. With a single group this divides by zero.
                Cntl.AdjAlpha = Detail.Alpha / (Detail.NumGroups - 1)
            Case 2
                Cntl.AdjAlpha = Detail.Alpha / Cntl.BonferroniValue
        End Select
        Detail.AdjAlpha = Cntl.AdjAlpha

        ' Tct is declared once outside the loop, so any field not reassigned in an iteration keeps
        ' its value from the previous group.
        Dim Tct As CRMeanType
        For Gcnt As Integer = 2 To Detail.NumGroups
            Tct.TestType = Cntl.WhichTest : Tct.AltHypo = Cntl.AltHypo : Tct.Alpha = Detail.AdjAlpha
            ' Beta is derived only when a power was supplied; otherwise the missing marker is
            ' passed on.
            Tct.Power = Detail.Power : If Tct.Power <> -1.7E+308 Then Tct.Beta = 1 - Tct.Power Else Tct.Beta = -1.7E+308
            ' Group 1 is the reference: the effect is this group's parameter minus group 1's.
            Tct.Delta = Detail.P(Gcnt) - Detail.P(1) : Tct.Sigma = Detail.SD : Tct.Rho = Detail.ICC
            Tct.K1 = Detail.Ki(Gcnt) : Tct.K2 = Detail.Ki(1)
            Tct.M1 = Detail.Mi(Gcnt) : Tct.M2 = Detail.Mi(1)
            ' Derives the combined quantities KK2, K, MM2, N1, N2 and N from the two group sizes
            ' and multipliers before the power call.
            ConversionMath.Calculate_Kk2M1M2mm2N1N2NFromKsMsMults(Tct.K1, Tct.K2, Tct.KK2, Tct.K, Tct.M1, Tct.M2, Tct.MM2, Tct.N1, Tct.N2, Tct.N)
            Tct.COV = Detail.COV : Tct.NIM = Detail.NIM
            CrMeanNoninferiorityModule.CalculateCrMeanNoninferiorityPower(Tct)
            Detail.PowerCalc(Gcnt) = Tct.PowerTrial
        Next
    End Sub

    ''' <summary>
    ''' Same setup as ComputeGroupPower, but it neither calls ComputeGroupSizes nor resizes
    ''' PowerCalc. The caller must size PowerCalc and set Ni first. Only the power of GroupIdx
    ''' against group 1 is computed.
    ''' </summary>
    Private Sub ComputeSingleGroupPower(ByRef GroupIdx As Integer, ByRef Cntl As MCcntlPropType, ByRef Detail As MCcntlPropDetailType)
        ' Used to calculate power on sample size search options (options 3 and 4)
        Detail.KTot = 0.0
        ReDim Detail.Ki(Detail.NumGroups)
        For Grow As Integer = 1 To Detail.NumGroups
            Detail.Ki(Grow) = Detail.Ni(Grow)
            Detail.KTot += Detail.Ki(Grow)
        Next Grow
        Dim TempA() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim Arow As Integer
        Arow = 0
        ReDim Detail.P(Detail.NumGroups)
        ReDim Detail.Mi(Detail.NumGroups)
        ReDim Detail.NSi(Detail.NumGroups)
        ReDim Detail.Gcnt(Detail.NumGroups)
        ReDim Detail.SetLab(Detail.NumGroups)
        Dim SetCnt As Integer = -1
        Detail.NSi(0) = 0.0
        For [Set] As Integer = 5 To Detail.MaxSets
            SetCnt += 1
            If Detail.NGroups([Set]) > 1 Then Detail.MultipleTreatmentSets += 1
            For Grow As Integer = 1 To Detail.NGroups([Set])
                Arow += 1
                Detail.P(Arow) = Detail.PSet([Set])
                Detail.Mi(Arow) = Detail.MSet([Set])
                If Detail.Mi(Arow) = -1.0 Then Detail.Mi(Arow) = Detail.M
                Detail.NSi(Arow) = Detail.Mi(Arow) * Detail.Ki(Arow)
                Detail.NSi(0) += Detail.NSi(Arow)
                Detail.SetLab(Arow) = TempA(SetCnt + 1)
                ' The label suffix is GroupIdx for every group of a multi-group set, not each
                ' group's own position.
                If Detail.NGroups([Set]) > 1 Then Detail.SetLab(Arow) &= GroupIdx.ToString
                Detail.Gcnt(Arow) = Detail.NGroups([Set])
            Next
        Next [Set]
        Select Case Cntl.BonferroniOption
            Case 0
                Cntl.AdjAlpha = Detail.Alpha
            Case 1
                Cntl.AdjAlpha = Detail.Alpha / (Detail.NumGroups - 1)
            Case 2
                Cntl.AdjAlpha = Detail.Alpha / Cntl.BonferroniValue
        End Select
        Detail.AdjAlpha = Cntl.AdjAlpha

        Dim Tct As CRMeanType
        Tct.TestType = Cntl.WhichTest : Tct.AltHypo = Cntl.AltHypo : Tct.Alpha = Detail.AdjAlpha
        Tct.Power = Detail.Power : If Tct.Power <> -1.7E+308 Then Tct.Beta = 1 - Tct.Power Else Tct.Beta = -1.7E+308
        Tct.Delta = Detail.P(GroupIdx) - Detail.P(1) : Tct.Sigma = Detail.SD : Tct.Rho = Detail.ICC
        Tct.K1 = Detail.Ki(GroupIdx) : Tct.K2 = Detail.Ki(1)
        Tct.M1 = Detail.Mi(GroupIdx) : Tct.M2 = Detail.Mi(1)
        ConversionMath.Calculate_Kk2M1M2mm2N1N2NFromKsMsMults(Tct.K1, Tct.K2, Tct.KK2, Tct.K, Tct.M1, Tct.M2, Tct.MM2, Tct.N1, Tct.N2, Tct.N)
        Tct.COV = Detail.COV : Tct.NIM = Detail.NIM
        CrMeanNoninferiorityModule.CalculateCrMeanNoninferiorityPower(Tct)
        Detail.PowerCalc(GroupIdx) = Tct.PowerTrial
    End Sub

    ''' <summary>
    ''' Builds the per-group layout, runs the search chosen by Nsearch on a clone d2, then rebuilds
    ''' labels and copies d2 back into Detail. Until that final copy, Detail keeps only the arrays
    ''' resized here.
    ''' </summary>
    Private Sub SolveSampleSize(ByRef Limit As Double, ByRef Cntl As MCcntlPropType, ByRef Detail As MCcntlPropDetailType, ByRef Panel As Pass2023.PanelFrm)
        ' Do the calculation for a fixed series of subjects. 
        ' Summary information used later to finish the case/control group allocation.
        ' Fixed series:
        ' - Option 0: All group K's with sample size allocation ratio 1. 
        '       Power for groups 2 and up.
        ' - Option 1: Case K is specified; control group K varies by Sample Size Allocation Ratio.
        '       Calculate power for each group.
        ' - Option 3: Case and all control group K's specified.
        '       Calculate power for each group.
        ' Non-fixed series:
        ' - Option 2:   Find Case K and all control group K's by applying Sample Size Allocation.
        '       Every control group has the same size.
        ' - Option 4:   Same as option 2 - two searches are performed.

        ' Fixed Series
        Dim Tloop As MALoopParmsType
        ' NumGroups is the sum of NGroups over sets 5 to MaxSets; sets with zero or negative
        ' counts add nothing.
        Detail.NumGroups = 0
        For [Set] As Integer = 5 To Detail.MaxSets
            If Detail.NGroups([Set]) >= 1 Then Detail.NumGroups += Detail.NGroups([Set])
        Next [Set]

        Dim Arow As Integer
        Arow = 0
        ReDim Detail.P(Detail.NumGroups)
        ReDim Detail.ARatio(Detail.NumGroups)
        ReDim Detail.Gcnt(Detail.NumGroups)
        ReDim Detail.SetLab(Detail.NumGroups)
        Dim SetCnt As Integer = -1
        For [Set] As Integer = 5 To Detail.MaxSets
            SetCnt += 1
            If Detail.NGroups([Set]) > 1 Then Detail.MultipleTreatmentSets += 1
            For Grow As Integer = 1 To Detail.NGroups([Set])
                Arow += 1
                Detail.P(Arow) = Detail.PSet([Set])
                ' ARatio comes from the set's multiplier and scales KBase in options 2 and 4.
                Detail.ARatio(Arow) = Detail.MultSet([Set])
                ' This numeric label is temporary; the block after the search overwrites SetLab
                ' with resource labels.
                Detail.SetLab(Arow) = SetCnt.ToString
                ' Only the first group of each set receives the set's group count here; the final
                ' relabelling fills every group.
                If Grow = 1 Then Detail.Gcnt(Arow) = Detail.NGroups([Set])
            Next
        Next [Set]

        ReDim Detail.Ni(Detail.NumGroups)
        ReDim Detail.Nc(Detail.NumGroups)

        ' All search steps mutate d2, so Detail is untouched if the search is interrupted before
        ' the final copy back.
        Dim d2 As MCcntlPropDetailType = CType(Detail.Clone, MCcntlPropDetailType)
        Select Case d2.Nsearch

            Case 0  ' Taken as 1
                FormLauncher.ClampSampleSize(Limit)
                For Grow As Integer = 1 To d2.NumGroups
                    ' Option 0 ignores the entered ratios and treats every group as allocation 1.
                    d2.ARatio(Grow) = 1.0
                Next Grow
                ReDim d2.PowerCalc(d2.NumGroups)
                d2.InputPower = 0
                Tloop.InitDefaults()

                ' Searches KBase. Each trial recomputes all group powers, and the weakest
                ' comparison decides whether the bounds move up or down.
                Do
                    NextTrialSize(Tloop.iter, Tloop.Lower, Tloop.Upper, d2.KBase)
                    ComputeGroupPower(Cntl, d2)
                    FindMinPower(d2.PowerCalc, d2.NumGroups, Tloop.MinPower)
                    Tloop.ParmDbl = d2.KBase
                    PowerSearchStep.UpdateBoundsFromParms(d2.Power, Tloop, Limit, Panel)
                Loop Until (Tloop.Lower = Tloop.Upper) Or Tloop.Finish

            Case 1
                ' Finish by calculating the power for each group
                FormLauncher.ClampSampleSize(Limit)
                ReDim d2.PowerCalc(d2.NumGroups)
                d2.InputPower = -1
                Tloop.InitDefaults()
                Dim Nct As Double = 0.0
                Do
                    ' Here the trial value is the size shared by groups 2 and up, while group 1
                    ' stays fixed at KBase.
                    NextTrialSize(Tloop.iter, Tloop.Lower, Tloop.Upper, Nct)
                    For Grow As Integer = 1 To d2.NumGroups
                        If Grow = 1 Then
                            d2.Nc(1) = d2.KBase
                            d2.Ni(1) = d2.KBase
                            d2.KTot = d2.KBase
                        Else
                            d2.Nc(Grow) = d2.KBase
                            d2.Ni(Grow) = Nct
                            d2.KTot += d2.Ni(Grow)
                        End If
                    Next
                    ComputeGroupPower(Cntl, d2)
                    FindMinPower(d2.PowerCalc, d2.NumGroups, Tloop.MinPower)
                    Tloop.ParmDbl = Nct
                    PowerSearchStep.UpdateBoundsFromParms(d2.Power, Tloop, Limit, Panel)
                Loop Until (Tloop.Lower = Tloop.Upper) Or Tloop.Finish

            Case 3
                FormLauncher.ClampSampleSize(Limit)
                ReDim d2.PowerCalc(d2.NumGroups)
                d2.InputPower = -1
                ' Each group from 2 up gets its own loop state, so each treatment group is sized
                ' by an independent search against a group 1 fixed at KBase.
                Dim Tloop1(d2.NumGroups) As MALoopParmsType
                For Grow As Integer = 1 To d2.NumGroups : Tloop1(Grow).InitDefaults() : Next Grow
                ReDim d2.PowerCalc(d2.NumGroups)
                For Grow As Integer = 2 To d2.NumGroups
                    Do
                        If Grow = 2 Then
                            ' KTot is reset only while sizing group 2, so for later groups it
                            ' keeps adding each trial's size.
                            d2.Nc(1) = d2.KBase : d2.Ni(1) = d2.KBase : d2.KTot = d2.KBase
                        End If
                        ' TrialNt holds this group's current candidate size between iterations.
                        NextTrialSize(Tloop1(Grow).iter, Tloop1(Grow).Lower, Tloop1(Grow).Upper, Tloop1(Grow).TrialNt)
                        d2.Nc(Grow) = d2.KBase : d2.Ni(Grow) = Tloop1(Grow).TrialNt : d2.KTot += d2.Ni(Grow)
                        ComputeSingleGroupPower(Grow, Cntl, d2)
                        Tloop1(Grow).MinPower = d2.PowerCalc(Grow)
                        Tloop1(Grow).ParmDbl = Tloop1(Grow).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(d2.Power, Tloop1(Grow), Limit, Panel)
                    Loop Until (Tloop1(Grow).Lower = Tloop1(Grow).Upper) Or Tloop1(Grow).Finish
                Next
                Dim MinPowerAll As Double = 1.0
                For Grow As Integer = 2 To d2.NumGroups
                    If d2.PowerCalc(Grow) < MinPowerAll Then MinPowerAll = d2.PowerCalc(Grow)
                Next

            Case 2  ' Find K (for case), then Nc (controls) = K * ratio
                FormLauncher.ClampSampleSize(Limit)
                ReDim d2.PowerCalc(d2.NumGroups)
                d2.InputPower = 1
                Dim SearchLoop As MALoopParmsType
                SearchLoop.InitDefaults()
                Do
                    NextTrialSize(SearchLoop.iter, SearchLoop.Lower, SearchLoop.Upper, d2.KBase)
                    d2.KTot = 0.0
                    For Grow As Integer = 1 To d2.NumGroups
                        d2.Nc(Grow) = d2.Nc(1)
                        ' AbsValue keeps sizes non-negative. For example, KBase 1000 with ratio
                        ' 1.5 gives 1500, and group 1 is scaled by its own ratio too.
                        d2.Ni(Grow) = MathHelper.AbsValue(d2.KBase * d2.ARatio(Grow))
                        d2.KTot += d2.Ni(Grow)
                    Next
                    ComputeGroupPower(Cntl, d2)
                    FindMinPower(d2.PowerCalc, d2.NumGroups, SearchLoop.MinPower)
                    SearchLoop.ParmDbl = d2.KBase
                    PowerSearchStep.UpdateBoundsFromParms(d2.Power, SearchLoop, Limit, Panel)
                Loop Until (SearchLoop.Lower = SearchLoop.Upper) Or SearchLoop.Finish

            ' Runs the option 2 search first, then sizes each treatment group separately as in
            ' option 3.
            Case 4
                FormLauncher.ClampSampleSize(Limit)
                ReDim d2.PowerCalc(d2.NumGroups)
                d2.InputPower = 1
                Dim SearchLoop As MALoopParmsType
                SearchLoop.InitDefaults()
                Do
                    NextTrialSize(SearchLoop.iter, SearchLoop.Lower, SearchLoop.Upper, d2.KBase)
                    d2.KTot = 0.0
                    For Grow As Integer = 1 To d2.NumGroups
                        d2.Nc(Grow) = d2.Nc(1)
                        d2.Ni(Grow) = MathHelper.AbsValue(d2.KBase * d2.ARatio(Grow))
                        d2.KTot += d2.Ni(Grow)
                    Next

                    ComputeGroupPower(Cntl, d2)
                    FindMinPower(d2.PowerCalc, d2.NumGroups, SearchLoop.MinPower)
                    SearchLoop.ParmDbl = d2.KBase
                    PowerSearchStep.UpdateBoundsFromParms(d2.Power, SearchLoop, Limit, Panel)
                Loop Until (SearchLoop.Lower = SearchLoop.Upper) Or SearchLoop.Finish
                Dim TK As Double = d2.KBase

                ' Good so far. Now have an identical problem of Option 3
                ' Now do Option 3 with these K's for the alternate groups.
                FormLauncher.ClampSampleSize(Limit)
                ReDim d2.PowerCalc(d2.NumGroups)
                d2.InputPower = -1
                Dim Tloop1(d2.NumGroups) As MALoopParmsType
                For Grow As Integer = 1 To d2.NumGroups : Tloop1(Grow).InitDefaults() : Next Grow
                ReDim d2.PowerCalc(d2.NumGroups)
                For Grow As Integer = 2 To d2.NumGroups
                    Do
                        ' Group 1 is fixed at the KBase left by the first search times its ratio,
                        ' e.g. 800 × 1.0 gives 800.
                        d2.Nc(1) = d2.KBase * d2.ARatio(1) : d2.Ni(1) = d2.Nc(1) : d2.KTot = d2.Nc(1)
                        NextTrialSize(Tloop1(Grow).iter, Tloop1(Grow).Lower, Tloop1(Grow).Upper, Tloop1(Grow).TrialNt)
                        d2.Nc(Grow) = d2.Nc(1) : d2.Ni(Grow) = Tloop1(Grow).TrialNt : d2.KTot += d2.Ni(Grow)
                        ComputeSingleGroupPower(Grow, Cntl, d2)
                        Tloop1(Grow).MinPower = d2.PowerCalc(Grow)
                        Tloop1(Grow).ParmDbl = Tloop1(Grow).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(d2.Power, Tloop1(Grow), Limit, Panel)
                    Loop Until (Tloop1(Grow).Lower = Tloop1(Grow).Upper) Or Tloop1(Grow).Finish
                Next
                Dim MinPowerAll As Double = 1.0
                For Grow As Integer = 2 To d2.NumGroups
                    If d2.PowerCalc(Grow) < MinPowerAll Then MinPowerAll = d2.PowerCalc(Grow)
                Next

        End Select

        ' Rebuilds P, Gcnt and SetLab on d2 with the same resource-label scheme as the power
        ' routines, replacing the numeric labels set before the search.
        Dim TempA() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim Arow2 As Integer
        Arow2 = 0
        ReDim d2.P(d2.NumGroups)
        ReDim d2.Gcnt(d2.NumGroups)
        ReDim d2.SetLab(d2.NumGroups)
        Dim SetCnt2 As Integer = -1
        For Cset As Integer = 5 To d2.MaxSets
            SetCnt2 += 1
            If d2.NGroups(Cset) > 1 Then d2.MultipleTreatmentSets += 1
            For Grow As Integer = 1 To d2.NGroups(Cset)
                Arow2 += 1
                d2.P(Arow2) = d2.PSet(Cset)
                d2.SetLab(Arow2) = TempA(SetCnt2 + 1)
                If d2.NGroups(Cset) > 1 Then d2.SetLab(Arow2) &= Grow.ToString
                d2.Gcnt(Arow2) = d2.NGroups(Cset)
            Next
        Next Cset
        ' d2 is cloned back, so Detail receives a separate copy holding the final sizes, powers
        ' and labels.
        Detail = CType(d2.Clone, MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Returns the lowest power over groups 2 to NumGroups, starting from 1.0. With fewer than two
    ''' groups the result is 1.0, and values above 1.0 are never chosen.
    ''' </summary>
    Private Sub FindMinPower(ByRef Powers() As Double, ByRef NumGroups As Integer, ByRef MinPower As Double)
        MinPower = 1.0
        For Grow As Integer = 2 To NumGroups
            If Powers(Grow) < MinPower Then MinPower = Powers(Grow)
        Next Grow
    End Sub

    ''' <summary>
    ''' The first call proposes 1000. Later calls step from Lower by a fraction of the remaining
    ''' range, so wide ranges are probed close to the lower bound and only narrow ranges are
    ''' bisected. Fix truncates toward zero.
    ''' </summary>
    Private Sub NextTrialSize(ByRef Iter As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef Trial As Double)
        Iter += 1
        If Iter = 1 Then
            Trial = 1000.0
        Else
            Dim Diff As Double = Upper - Lower
            ' Once the range is 1 or less, Lower is raised to Upper so the callers' Lower = Upper
            ' test ends the loop; the midpoint branch then returns Fix(Upper).
            If Diff <= 1.0 Then
                Lower = Upper
                Diff = 0.0
            End If
            ' For example, Lower 1000 and Upper 101000 give Diff 100000 and Trial Fix(1000 + 50) =
            ' 1050. Lower 1000 and Upper 3000 give Diff 2000, which falls to the next branch and
            ' gives 1020.
            If Diff > 9000.0 Then
                Trial = Fix(Lower + Diff * 0.0005)
            ElseIf Diff > 1010.0 Then
                Trial = Fix(Lower + Diff * 0.01)
            ElseIf Diff > 110.0 Then
                ' For example, Lower 100 and Upper 300 give Diff 200 and Trial 120.
                Trial = Fix(Lower + Diff * 0.1)
            Else
                ' For example, Lower 10 and Upper 20 give Trial 15.
                Trial = Fix((Lower + Upper) / 2.0)
            End If
        End If

    End Sub

End Module
