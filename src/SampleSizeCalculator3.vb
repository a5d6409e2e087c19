' Computes statistical power for a multi-group design where each group after group 1 is compared
' with group 1, and searches for the sample size that reaches a target power. Each study has up to
' MaxSets "sets" starting at index 5. Each set holds NGroups(set) groups sharing one proportion
' PSet(set). These are flattened into 1-based per-group arrays (P, Ni, Gcnt, SetLab).
' SearchSampleSize works on a clone of the study and repeatedly picks a trial size with
' NextTrialSize. It evaluates that size with CalcGroupPower or CalcPowerForGroup, narrows the
' bounds with PowerSearchStep, and finally copies the clone back into the caller's study.
Partial Module SampleSizeCalculator3
    ''' <summary>
    ''' Loads column i of the TrialProp table into Study: rows 1–4 give Power, Alpha, N and NBase,
    ''' rows 5..MaxSets give the set proportions, and rows 16, 17 and 29 give SD, DU and DL.
    ''' Counters are zeroed and both power accumulators start at a value near the most negative
    ''' Double, so any real power compares above it.
    ''' </summary>
    Private Sub LoadDetailValues(ByRef aSet As Integer, ByRef GroupNum As Integer, ByRef i As Integer, ByRef CumPower As Double, ByRef Power As Double, ByRef Study As WinRatioTypes.MCcntlPropDetailType, ByRef TrialProp(,) As Double)

        ' Put one set into variable space

        aSet = 0
        GroupNum = 0
        CumPower = -1.7E+308
        Power = -1.7E+308
        Study.Power = TrialProp(1, i)
        Study.Alpha = TrialProp(2, i)
        Study.N = TrialProp(3, i)
        Study.NBase = TrialProp(4, i)

        ' ReDim without Preserve discards earlier PSet contents; only indices 5..MaxSets are
        ' refilled, so PSet(0..4) stay at zero.
        ReDim Study.PSet(Study.MaxSets)
        For j = 5 To Study.MaxSets
            Study.PSet(j) = TrialProp(j, i)
        Next j
        Study.SD = TrialProp(16, i)
        Study.DU = TrialProp(17, i)
        Study.DL = TrialProp(29, i)

    End Sub

    ''' <summary>
    ''' Fills the flattened per-group arrays from the set layout, applies the chosen alpha
    ''' adjustment, and stores in PowerCalc(i) the power of each group i ≥ 2 against group 1.
    ''' Study.MaxSets, NGroups, PSet, Alpha, DU, DL and SD must already be set.
    ''' </summary>
    Private Sub CalcGroupPower(ByRef CntlProp As WinRatioTypes.MCcntlPropType, ByRef Study As WinRatioTypes.MCcntlPropDetailType)
        Dim ii As Integer
        Dim p0 As Double, p1 As Double, n0 As Double, n1 As Double
        Dim DF0 As Double, UU As Double, LL As Double
        Dim Ncp0 As Double, Std0 As Double

        ' CALCULATE CONSTANTS AND LABELS FOR ALL GROUPS BASED ON SET CONDITIONs

        Call LayoutBuilder5.ComputeGroupSizes(5, Study)

        ' Total N is rebuilt from the per-group sizes left by ComputeGroupSizes, so it always
        ' matches Ni(1..NumGroups).
        Study.N = 0.0#
        For i = 1 To Study.NumGroups
            Study.N = Study.N + Study.Ni(i)
        Next i

        ' SET LABELS
        Dim SLabel() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ' Counter walks the flattened group index 1..NumGroups across all sets; the total of
        ' NGroups over sets 5..MaxSets must not exceed NumGroups or the ReDim'd arrays overflow.
        Dim Counter As Integer = 0
        ReDim Study.P(Study.NumGroups), Study.Gcnt(Study.NumGroups), Study.SetLab(Study.NumGroups)
        ' ii starts at -1 so set 5 uses SLabel(1); in general the label index is aSet - 4, so with
        ' 12 labels MaxSets can be at most 15.
        ii = -1
        For aSet = 5 To Study.MaxSets

            ii = ii + 1
            ' Counts sets holding more than one group, starting from whatever value the field
            ' already has.
            If Study.NGroups(aSet) > 1 Then Study.MultipleTreatmentSets += 1
            ' Example: NGroups(5)=1 and NGroups(6)=2 give P(1)=PSet(5) labelled SLabel(1), and
            ' P(2), P(3)=PSet(6) labelled SLabel(2)+"1" and SLabel(2)+"2", each with Gcnt 2.
            For j = 1 To Study.NGroups(aSet)
                Counter = Counter + 1
                Study.P(Counter) = Study.PSet(aSet)
                Study.SetLab(Counter) = SLabel(ii + 1)
                If Study.NGroups(aSet) > 1 Then Study.SetLab(Counter) = Study.SetLab(Counter) + j.ToString
                Study.Gcnt(Counter) = Study.NGroups(aSet)
            Next j
        Next aSet

        ' CALCULATE SAMPLE SIZE
        ReDim Study.PowerCalc(Study.NumGroups)
        ' Option 1 divides alpha over the NumGroups-1 comparisons with group 1 (alpha 0.05, 3
        ' groups gives 0.025); option 2 divides by a user-supplied count. Any other option leaves
        ' AdjAlpha at its previous value.
        Select Case CntlProp.BonferroniOption
            Case 0 : CntlProp.AdjAlpha = Study.Alpha
            Case 1 : CntlProp.AdjAlpha = Study.Alpha / (Study.NumGroups - 1)
            Case 2 : CntlProp.AdjAlpha = Study.Alpha / CntlProp.BonferroniValue
        End Select
        Study.AdjAlpha = CntlProp.AdjAlpha
        ' Group 1 is the reference, so PowerCalc(1) stays at the zero left by ReDim and only
        ' groups 2..NumGroups get a power.
        For i = 2 To Study.NumGroups

            p0 = Study.P(1) : p1 = Study.P(i) : n0 = Study.Ni(1) : n1 = Study.Ni(i)
            ' Degrees of freedom pool both groups; for example n0=20 and n1=30 give DF0=48.
            DF0 = n0 + n1 - 2 : UU = Study.DU : LL = Study.DL
            ' Ncp0 and Std0 are produced here and fed straight into the power call, so the two
            ' calls must stay in this order.
            Call SampleSizeCalculations.CalculateCriticalValues(Study.AdjAlpha, n1, n0, DF0, Ncp0, Std0)
            ' CntlProp.T(0) acts as a scratch slot for the result; it is overwritten for every
            ' group, so its power is copied out at once.
            Call SampleSizeCalculations.ComputeEquivalenceStatistic(1, Study.AdjAlpha, Ncp0, Std0, DF0, p1, p0, LL, UU, Study.SD, n1, n0, CntlProp.T(0).BetaTrial, CntlProp.T(0).PowerTrial)
            Study.PowerCalc(i) = CntlProp.T(0).PowerTrial
        Next i

    End Sub

    ''' <summary>
    ''' Performs the same layout, alpha-adjustment and per-group power steps as CalcGroupPower on
    ''' the same inputs, writing the same fields of Study and CntlProp.
    ''' </summary>
    Private Sub CalcGroupPowerAlt(ByRef CntlProp As WinRatioTypes.MCcntlPropType, ByRef Study As WinRatioTypes.MCcntlPropDetailType)
        Dim ii As Integer
        Dim p0 As Double, p1 As Double, n0 As Double, n1 As Double
        Dim DF0 As Double, UU As Double, LL As Double
        Dim Ncp0 As Double, Std0 As Double

        ' CALCULATE CONSTANTS AND LABELS FOR ALL GROUPS BASED ON SET CONDITIONs

        Call LayoutBuilder5.ComputeGroupSizes(5, Study)

        Study.N = 0.0#
        For i = 1 To Study.NumGroups
            Study.N = Study.N + Study.Ni(i)
        Next i

        ' SET LABELS
        Dim SLabel() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim Counter As Integer = 0
        ReDim Study.P(Study.NumGroups), Study.Gcnt(Study.NumGroups), Study.SetLab(Study.NumGroups)
        ii = -1
        For aSet = 5 To Study.MaxSets

            ii = ii + 1
            If Study.NGroups(aSet) > 1 Then Study.MultipleTreatmentSets += 1
            For j = 1 To Study.NGroups(aSet)
                Counter = Counter + 1
                Study.P(Counter) = Study.PSet(aSet)
                Study.SetLab(Counter) = SLabel(ii + 1)
                If Study.NGroups(aSet) > 1 Then Study.SetLab(Counter) = Study.SetLab(Counter) + j.ToString
                Study.Gcnt(Counter) = Study.NGroups(aSet)
            Next j
        Next aSet

        ' CALCULATE SAMPLE SIZE
        ReDim Study.PowerCalc(Study.NumGroups)
        Select Case CntlProp.BonferroniOption
            Case 0 : CntlProp.AdjAlpha = Study.Alpha
            ' With NumGroups 4 and alpha 0.05 this gives 0.05/3, about 0.0167.
            Case 1 : CntlProp.AdjAlpha = Study.Alpha / (Study.NumGroups - 1)
            Case 2 : CntlProp.AdjAlpha = Study.Alpha / CntlProp.BonferroniValue
        End Select
        Study.AdjAlpha = CntlProp.AdjAlpha
        For i = 2 To Study.NumGroups

            p0 = Study.P(1) : p1 = Study.P(i) : n0 = Study.Ni(1) : n1 = Study.Ni(i)
            DF0 = n0 + n1 - 2 : UU = Study.DU : LL = Study.DL
            Call SampleSizeCalculations.CalculateCriticalValues(Study.AdjAlpha, n1, n0, DF0, Ncp0, Std0)
            Call SampleSizeCalculations.ComputeEquivalenceStatistic(1, Study.AdjAlpha, Ncp0, Std0, DF0, p1, p0, LL, UU, Study.SD, n1, n0, CntlProp.T(0).BetaTrial, CntlProp.T(0).PowerTrial)
            Study.PowerCalc(i) = CntlProp.T(0).PowerTrial
        Next i

    End Sub

    ''' <summary>
    ''' Computes the power of a single group i against group 1, for searches that size one group at
    ''' a time. Study.PowerCalc must already be dimensioned by the caller, because this routine does
    ''' not ReDim it.
    ''' </summary>
    Private Sub CalcPowerForGroup(ByRef i As Integer, ByRef CntlProp As WinRatioTypes.MCcntlPropType, ByRef Study As WinRatioTypes.MCcntlPropDetailType)
        Dim ii As Integer
        Dim p0 As Double, p1 As Double, n0 As Double, n1 As Double
        Dim DF0 As Double, UU As Double, LL As Double
        Dim Ncp0 As Double, Std0 As Double
        Dim Z As Double, Beta As Double

        ' N here covers only the pair being compared, not the whole study.
        Study.N = Study.Ni(1) + Study.Ni(i)

        ' SET LABELS
        Dim SLabel() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim Counter As Integer = 0
        ReDim Study.P(Study.NumGroups), Study.Gcnt(Study.NumGroups), Study.SetLab(Study.NumGroups)
        ii = -1
        For aSet = 5 To Study.MaxSets

            ii = ii + 1
            If Study.NGroups(aSet) > 1 Then Study.MultipleTreatmentSets += 1
            For j = 1 To Study.NGroups(aSet)
                Counter = Counter + 1
                Study.P(Counter) = Study.PSet(aSet)
                Study.SetLab(Counter) = SLabel(ii + 1)
                ' Multi-group sets get the group index i as their suffix, so every group of such a
                ' set receives the same suffix in this pass.
                If Study.NGroups(aSet) > 1 Then Study.SetLab(Counter) = Study.SetLab(Counter) + i.ToString
                Study.Gcnt(Counter) = Study.NGroups(aSet)
            Next j
        Next aSet

        Select Case CntlProp.BonferroniOption
            Case 0 : CntlProp.AdjAlpha = Study.Alpha
            Case 1 : CntlProp.AdjAlpha = Study.Alpha / (Study.NumGroups - 1)
            Case 2 : CntlProp.AdjAlpha = Study.Alpha / CntlProp.BonferroniValue
        End Select
        Study.AdjAlpha = CntlProp.AdjAlpha
        ' Alpha is split by the number of sides before being turned into a normal quantile.
        p0 = CntlProp.AdjAlpha / Study.Sides
        Z = DistributionFunctions.InverseNormalNewtonRefined(p0)
        Select Case CntlProp.AltHypo
            Case 1 : Beta = Study.AdjAlpha
            Case 2 : Beta = 1 - Study.AdjAlpha
            Case 3 : Beta = Study.AdjAlpha / Study.Sides
        End Select

        ' Same pairwise evaluation as CalcGroupPower, but for the one group i only.
        p0 = Study.P(1) : p1 = Study.P(i) : n0 = Study.Ni(1) : n1 = Study.Ni(i)
        DF0 = n0 + n1 - 2 : UU = Study.DU : LL = Study.DL
        Call SampleSizeCalculations.CalculateCriticalValues(Study.AdjAlpha, n1, n0, DF0, Ncp0, Std0)
        Call SampleSizeCalculations.ComputeEquivalenceStatistic(1, Study.AdjAlpha, Ncp0, Std0, DF0, p1, p0, LL, UU, Study.SD, n1, n0, CntlProp.T(0).BetaTrial, CntlProp.T(0).PowerTrial)
        Study.PowerCalc(i) = CntlProp.T(0).PowerTrial

    End Sub

    ''' <summary>
    ''' Returns in Power the normal-approximation power for comparing proportions p1 and p0 with DF2
    ''' and DF3 observations. The quantity N/(Std0*(NumGroup-1)) is passed as the probability to the
    ''' inverse normal.
    ''' </summary>
    Private Sub ComputeProportionStatistic(ByVal p1 As Double, ByVal p0 As Double, ByVal N As Double, ByVal DF2 As Double, ByVal DF3 As Double, ByVal Std0 As Double, ByVal NumGroup As Integer, ByRef Power As Double)

        ' Compute power associated with two correlated proportions
        Dim Z As Double, Beta As Double, SD As Double

        SD = N / (Std0 * (NumGroup - 1))
        Z = DistributionFunctions.InverseNormalNewtonRefined(SD)
        ' Power keeps this sentinel unless both counts are at least 1, both proportions lie
        ' strictly inside (0,1), and the standard error is positive.
        Power = -1.7E+308
        If DF2 >= 1 And DF3 >= 1 Then

            If (p1 > 0) And (p1 < 1) And (p0 > 0) And (p0 < 1) Then

                ' Summed binomial variances of the two proportions; for example p1=0.5 and p0=0.3
                ' with 100 each give 0.0025+0.0021=0.0046, a standard error of about 0.068.
                Beta = p1 * (1 - p1) / DF2 + p0 * (1 - p0) / DF3
                Beta = System.Math.Sqrt(System.Math.Abs(Beta))
                If Beta > 0.0# Then
                    ' Standardised difference plus the quantile Z; with the numbers above,
                    ' 0.2/0.068 is about 2.95 before Z is added.
                    SD = System.Math.Abs(p1 - p0) / Beta + Z
                    Power = DistributionFunctions.NormalCdf2(SD)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the sample-size parameter selected by Study.Nsearch that meets the target power in
    ''' Study.Power, and returns the solved study through the ByRef Study.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef Size As Double, ByRef CntlProp As WinRatioTypes.MCcntlPropType, ByRef Study As WinRatioTypes.MCcntlPropDetailType, ByRef Multstudy As Pass2023.PanelFrm)
        Dim PWR As Double, CGrp As Double

        ' Calculate Sample Size with Specified Case Scenario

        Study.NumGroups = 0
        ' NumGroups is recounted from the set layout, so any earlier value is ignored.
        For i = 5 To Study.MaxSets
            If Study.NGroups(i) >= 1 Then Study.NumGroups = Study.NumGroups + Study.NGroups(i)
        Next i


        ' Array Dimension
        Dim sCounter As Integer = 0
        ' These arrays are reallocated with 1-based use; Ni and Nc start at zero until a search
        ' case fills them.
        ReDim Study.P(Study.NumGroups) : ReDim Study.ARatio(Study.NumGroups)
        ReDim Study.Gcnt(Study.NumGroups)
        ReDim Study.SetLab(Study.NumGroups)
        Dim SetLabIndex As Integer = -1
        For aSet = 5 To Study.MaxSets

            SetLabIndex = SetLabIndex + 1
            If Study.NGroups(aSet) > 1 Then Study.MultipleTreatmentSets = Study.MultipleTreatmentSets + 1
            For k = 1 To Study.NGroups(aSet)

                sCounter = sCounter + 1
                Study.P(sCounter) = Study.PSet(aSet)
                Study.ARatio(sCounter) = Study.MultSet(aSet)
                ' Temporary labels hold the 0-based set index as text; they are replaced with
                ' resource labels after the search.
                Study.SetLab(sCounter) = SetLabIndex.ToString
                ' Gcnt is set only on the first group of each set here; the final label pass sets
                ' it on every group.
                If k = 1 Then Study.Gcnt(sCounter) = Study.NGroups(aSet)
            Next k
        Next aSet
        ReDim Study.Ni(Study.NumGroups), Study.Nc(Study.NumGroups)

        ' All searching happens on the clone, so Study is untouched until the final copy-back.
        Dim Study1 As WinRatioTypes.MCcntlPropDetailType = CType(Study.Clone, WinRatioTypes.MCcntlPropDetailType)

        ' CALCULATE SAMPLE SIZE
        Select Case Study1.Nsearch

            ' Case 0 treats all groups as equal size and searches over NBase.
            Case 0
                ' SEARCH OVER NBASE

                ' CALCULATE TOTAL SAMPLE SIZE FOR DESIRED POWER
                Call FormLauncher.ClampSampleSize(Size)
                ' CALCULATE RELATIVE ALLOCAITON SIZES
                For i = 1 To Study1.NumGroups
                    Study1.ARatio(i) = 1.0#
                Next i
                ReDim Study1.PowerCalc(Study1.NumGroups)
                ' Search over Base
                Study1.InputPower = 0
                Dim Loop1 As WinRatioTypes.MALoopParmsType : Loop1.InitDefaults()
                ' Each pass tries the NBase value placed by NextTrialSize, evaluates all groups,
                ' and passes the smallest group power to the bound update. The loop ends when the
                ' bounds meet or the loop state is marked finished.
                Do

                    ' ITERATION SEARCH LOOP
                    Call NextTrialSize(Loop1.iter, Loop1.Lower, Loop1.Upper, Study1.NBase)
                    ' COMPUTE PROPORTIONS
                    Call CalcGroupPower(CntlProp, Study1)
                    ' COMPUTE GROUP POWER
                    FindMinPower(Study1.PowerCalc, Study1.NumGroups, Loop1.MinPower)
                    ' SET POWER TO MINIMUM AND STORE PARAMETER VALUE
                    Loop1.ParmDbl = Study1.NBase
                    ' Loop1.ParmDbl carries the tried value so the bound update can record it
                    ' alongside MinPower.
                    PowerSearchStep.UpdateBoundsFromParms(Study1.Power, Loop1, Size, Multstudy)

                Loop Until ((Loop1.Lower = Loop1.Upper) Or (Loop1.Finish))

            ' Case 1 fixes group 1 at NBase and searches a common size NT shared by every other
            ' group.
            Case 1
                ' SEARCH OVER CASE GROUP

                ' CALCULATE CASE GROUP
                Call FormLauncher.ClampSampleSize(Size)
                ReDim Study1.PowerCalc(Study1.NumGroups)
                Study1.InputPower = -1
                Dim Loop1 As WinRatioTypes.MALoopParmsType : Loop1.InitDefaults()
                Dim NT As Double = 0.0#
                Do

                    ' ITERATION SEARCH LOOP
                    Call NextTrialSize(Loop1.iter, Loop1.Lower, Loop1.Upper, NT)
                    For i = 1 To Study1.NumGroups
                        If i = 1 Then
                            ' Example: NBase=50, NT=40 and 3 groups give Ni = 50, 40, 40 and N =
                            ' 130 before CalcGroupPower runs.
                            Study1.Nc(1) = Study1.NBase : Study1.Ni(1) = Study1.NBase : Study1.N = Study1.NBase
                        Else
                            Study1.Nc(i) = Study1.NBase : Study1.Ni(i) = NT : Study1.N = Study1.N + Study1.Ni(i)
                        End If
                    Next i

                    ' COMPUTE PROPORTIONS
                    Call CalcGroupPower(CntlProp, Study1)
                    ' COMPUTE POWER
                    FindMinPower(Study1.PowerCalc, Study1.NumGroups, Loop1.MinPower)
                    ' SET POWER TO MINIMUM AND STORE PARAMETER VALUE
                    Loop1.ParmDbl = NT
                    PowerSearchStep.UpdateBoundsFromParms(Study1.Power, Loop1, Size, Multstudy)

                Loop Until ((Loop1.Lower = Loop1.Upper) Or (Loop1.Finish))

            ' Case 2 searches NBase and scales each group by its allocation ratio.
            Case 2
                ' SEARCH OVER NT

                ' CALCULATE SAMPLE SIZE
                Call FormLauncher.ClampSampleSize(Size)
                ReDim Study1.PowerCalc(Study1.NumGroups)
                Study1.InputPower = 1
                Dim Loop1 As WinRatioTypes.MALoopParmsType : Loop1.InitDefaults()
                Do
                    Call NextTrialSize(Loop1.iter, Loop1.Lower, Loop1.Upper, Study1.NBase)
                    Study1.N = 0.0#
                    For i = 1 To Study1.NumGroups
                        Study1.Nc(i) = Study1.Nc(1)
                        ' Example: NBase=30 and ratios 1, 2 and 0.5 give Ni = 30, 60 and 15, so
                        ' N=105; the absolute value keeps sizes non-negative.
                        Study1.Ni(i) = MathHelper.AbsValue(Study1.NBase * Study1.ARatio(i))
                        Study1.N = Study1.N + Study1.Ni(i)
                    Next i

                    Call CalcGroupPower(CntlProp, Study1)
                    FindMinPower(Study1.PowerCalc, Study1.NumGroups, Loop1.MinPower)
                    Loop1.ParmDbl = Study1.NBase
                    PowerSearchStep.UpdateBoundsFromParms(Study1.Power, Loop1, Size, Multstudy)

                Loop Until ((Loop1.Lower = Loop1.Upper) Or (Loop1.Finish))

            ' Case 3 searches each group's size separately, with its own loop state, holding group
            ' 1 at NBase.
            Case 3
                ' SEARCH OVER EACH GROUP

                ' CALCULATE CASE GROUP SAMPLE SIZE
                Call FormLauncher.ClampSampleSize(Size)
                ReDim Study1.PowerCalc(Study1.NumGroups)
                Study1.InputPower = -1
                ' One loop state per group, indexed 1..NumGroups; index 1 is initialised but never
                ' searched.
                Dim Loop1(Study1.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To Study1.NumGroups
                    ' INITIALIZE LOOP PARM CONTROL VARIABLES
                    Call Loop1(i).InitDefaults()
                Next i

                ReDim Study1.PowerCalc(Study1.NumGroups)

                ' FOR EACH GROUP AFTER CASE GROUP
                For j = 2 To Study1.NumGroups
                    ' CALCULATE GROUP SAMPLE SIZE
                    Do
                        ' Group 1 and the running total are reset only while searching group 2;
                        ' later groups reuse those values.
                        If j = 2 Then
                            Study1.Nc(1) = Study1.NBase
                            Study1.Ni(1) = Study1.NBase
                            Study1.N = Study1.NBase
                        End If

                        ' ITERATION SEARCH LOOP
                        Call NextTrialSize(Loop1(j).iter, Loop1(j).Lower, Loop1(j).Upper, Loop1(j).TrialNt)
                        Study1.Nc(j) = Study1.NBase
                        Study1.Ni(j) = Loop1(j).TrialNt
                        Study1.N = Study1.N + Study1.Ni(j)
                        ' COMPUTE PROPORTIONS
                        Call CalcPowerForGroup(j, CntlProp, Study1)
                        ' COMPUTE POWER
                        Loop1(j).MinPower = Study1.PowerCalc(j)
                        ' SET POWER TO MINIMUM AND STORE PARAMETER VALUE
                        Loop1(j).ParmDbl = Loop1(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(Study1.Power, Loop1(j), Size, Multstudy)

                    Loop Until ((Loop1(j).Lower = Loop1(j).Upper) Or (Loop1(j).Finish))
                Next j

                ' CHECK POWER OF OTHER GROUP WITH SMALLEST POWER
                PWR = 1
                For i = 2 To Study1.NumGroups
                    If Study1.PowerCalc(i) < PWR Then
                        PWR = Study1.PowerCalc(i)
                    End If
                Next i

            ' Case 4 first searches NBase as in case 2, then refines each group's size against
            ' group 1 held at that result.
            Case 4
                ' SEARCH OVER CASE GROUP W/IN EACH GROUP

                ' CALCULATE CASE GROUP SAMPLE SIZE
                Call FormLauncher.ClampSampleSize(Size)
                ReDim Study1.PowerCalc(Study1.NumGroups)
                Study1.InputPower = 1
                Dim Loop1 As WinRatioTypes.MALoopParmsType : Loop1.InitDefaults()

                Do

                    Call NextTrialSize(Loop1.iter, Loop1.Lower, Loop1.Upper, Study1.NBase)
                    Study1.N = 0.0#
                    For i = 1 To Study1.NumGroups
                        Study1.Nc(i) = Study1.Nc(1)
                        Study1.Ni(i) = MathHelper.AbsValue(Study1.NBase * Study1.ARatio(i))
                        Study1.N = Study1.N + Study1.Ni(i)
                    Next i

                    Call CalcGroupPower(CntlProp, Study1)
                    FindMinPower(Study1.PowerCalc, Study1.NumGroups, Loop1.MinPower)
                    Loop1.ParmDbl = Study1.NBase
                    PowerSearchStep.UpdateBoundsFromParms(Study1.Power, Loop1, Size, Multstudy)

                Loop Until ((Loop1.Lower = Loop1.Upper) Or (Loop1.Finish))
                ' PARAMETER SEARCH OVER EACH GROUP AFTER CASE GROUP
                CGrp = Study1.NBase


                ' NOW CHECK EACH GROUP
                Call FormLauncher.ClampSampleSize(Size)
                ReDim Study1.PowerCalc(Study1.NumGroups)
                Study1.InputPower = -1
                ' Fresh loop states are needed because the per-group stage starts its bounds over.
                Dim GroupLoop(Study1.NumGroups) As WinRatioTypes.MALoopParmsType
                For i = 1 To Study1.NumGroups
                    Call GroupLoop(i).InitDefaults()
                Next i

                ReDim Study1.PowerCalc(Study1.NumGroups)
                For j = 2 To Study1.NumGroups
                    ' CALCULATE GROUP SAMPLE SIZE
                    Do
                        ' Group 1 is re-derived each pass from NBase and its ratio, so its size
                        ' stays fixed while group j is searched.
                        Study1.Nc(1) = Study1.NBase * Study1.ARatio(1) : Study1.Ni(1) = Study1.Nc(1)
                        Study1.N = Study1.Nc(1)
                        Call NextTrialSize(GroupLoop(j).iter, GroupLoop(j).Lower, GroupLoop(j).Upper, GroupLoop(j).TrialNt)
                        Study1.Nc(j) = Study1.Nc(1) : Study1.Ni(j) = GroupLoop(j).TrialNt
                        Study1.N = Study1.N + Study1.Ni(j)
                        ' COMPUTE PROPORTIONS
                        Call CalcPowerForGroup(j, CntlProp, Study1)
                        ' COMPUTE POWER
                        GroupLoop(j).MinPower = Study1.PowerCalc(j)
                        ' SET POWER TO MINIMUM AND STORE PARAMETER VALUE
                        GroupLoop(j).ParmDbl = GroupLoop(j).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(Study1.Power, GroupLoop(j), Size, Multstudy)

                    Loop Until ((GroupLoop(j).Lower = GroupLoop(j).Upper) Or (GroupLoop(j).Finish))
                Next j

                ' CHECK POWER OF OTHER GROUP WITH SMALLEST POWER
                PWR = 1
                ' As in case 3, this takes the weakest power over the non-reference groups.
                For i = 2 To Study1.NumGroups
                    If Study1.PowerCalc(i) < PWR Then
                        PWR = Study1.PowerCalc(i)
                    End If
                Next i

        End Select

        ' Set labels
        ReDim Study1.P(Study1.NumGroups), Study1.Gcnt(Study1.NumGroups), Study1.SetLab(Study1.NumGroups)
        Dim SLabel() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim Counter As Integer = 0, ii As Integer = -1
        For aSet = 5 To Study1.MaxSets

            ii = ii + 1
            ' Adds to the count already raised by the earlier flattening pass on the same study.
            If Study1.NGroups(aSet) > 1 Then Study1.MultipleTreatmentSets += 1
            For k = 1 To Study1.NGroups(aSet)
                Counter = Counter + 1
                Study1.P(Counter) = Study1.PSet(aSet)
                Study1.SetLab(Counter) = SLabel(ii + 1)
                If Study1.NGroups(aSet) > 1 Then Study1.SetLab(Counter) = Study1.SetLab(Counter) + k.ToString
                Study1.Gcnt(Counter) = Study1.NGroups(aSet)
            Next k
        Next aSet

        ' CLONE STUDY1 TO STUDY
        Study = CType(Study1.Clone, WinRatioTypes.MCcntlPropDetailType)
    End Sub
End Module
