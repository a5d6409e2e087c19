Option Strict Off
Option Explicit On

Imports GroupSequential.WinRatioTypes
Partial Module PowerRoutines

  ''' <summary>
  ''' Loads one design column into W and resets the search state for it.
  ''' </summary>
  Private Sub LoadDesignColumn(ByRef Status As Integer, ByRef Iter As Integer, ByRef Col As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef W As MCcntlPropDetailType, ByRef Design(,) As Double)
    Dim L As Integer
    'Initialize variables
    Status = 0
    ' With Iter at 0 the next NextSampleSizeStep call starts over at the trial value 1000; both
    ' bounds start at the same very negative value.
    Iter = 0
    Lower = -1.7E+308
    Upper = -1.7E+308
    W.Power = Design(1, Col)
    W.Alpha = Design(2, Col)
    W.N = Design(3, Col)
    W.NBase = Design(4, Col) 'Primarily for sample size scenarios
    'Set up array of proportions
    ReDim W.PSet(W.MaxSets)
    For L = 5 To W.MaxSets
      W.PSet(L) = Design(L, Col)
      ' Only negative event proportions are replaced, by row 16 of the column. Rows 1 to 4 hold
      ' power, alpha, N and NBase and rows 5 to MaxSets the set values, so Design needs at least
      ' MaxSets and 16 rows.
      If W.PevSet(L) < 0 Then W.PevSet(L) = Design(16, Col)
    Next
  End Sub
  ''' <summary>
  ''' Flattens the sets into per-group arrays and computes every treatment group's power against
  ''' group 1.
  ''' </summary>
  Private Sub PrepareGroupData(ByRef Cntl As MCcntlPropType, ByRef W As MCcntlPropDetailType)
    Dim Trial As CoxRegType
    Dim i As Integer
    Dim G As Integer
    Dim A As Integer
    Dim L As Integer
    Dim j As Integer
    Dim K As Integer
    Dim M As Integer
    Dim SetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

    'Compute power for each phase 3 scenario
    A = 0

    ' N is recomputed from the Ni filled here, whatever total the caller stored.
    Call LayoutBuilder5.ComputeGroupSizes(5, W)
    W.N = 0
    For G = 1 To W.NumGroups
      W.N = W.N + W.Ni(G) 'Compute total sample size
    Next G

    'Compute the total number of "treatment" groups in all phase 3 scenarios for this event group
    M = -1
    'Compute and store all event proportions, the number of groups at that event proportion, and the set label
    ReDim W.P(W.NumGroups)
    ReDim W.Pevi(W.NumGroups)
    ReDim W.Gcnt(W.NumGroups)
    ReDim W.SetLab(W.NumGroups)
    ' Groups are numbered set by set from 5 to MaxSets, so the NGroups of those sets must not sum
    ' past NumGroups. Set j gets SetNames(j-4), which covers sets up to 15; a suffix is added only
    ' when a set holds more than one group.
    For j = 5 To W.MaxSets
      M = M + 1
      If W.NGroups(j) > 1 Then W.MultipleTreatmentSets = W.MultipleTreatmentSets + 1
      For K = 1 To W.NGroups(j)
        A = A + 1
        W.P(A) = W.PSet(j)
        W.Pevi(A) = W.PevSet(j)
        W.SetLab(A) = SetNames(M + 1)
        If W.NGroups(j) > 1 Then W.SetLab(A) = W.SetLab(A) & K.ToString
        W.Gcnt(A) = W.NGroups(j) '# alternative proportions at a specified event
      Next K
    Next j
    ReDim W.PowerCalc(W.NumGroups)

    'Compute adjusted alpha for Bonferroni adjustment
    Select Case Cntl.BonferroniOption
      Case 0 'No adjustment
        Cntl.AdjAlpha = W.Alpha
      Case 1 'Adjust for # of pairwise comparisons
        ' Example: alpha 0.05 with 4 groups gives 0.05/3 ≈ 0.0167, one share per
        ' treatment-versus-control comparison. NumGroups must be at least 2; an option outside 0
        ' to 2 leaves AdjAlpha at its previous value.
        Cntl.AdjAlpha = W.Alpha / (W.NumGroups - 1)
      Case 2 'Adjust for user specified numb of comparisons
        Cntl.AdjAlpha = W.Alpha / Cntl.BonferroniValue
    End Select
    W.AdjAlpha = Cntl.AdjAlpha

    ' Group 1 is the first group of the first non-empty set and serves as control; PowerCalc(1)
    ' stays 0, which is why FindMinPower starts at index 2. The treatment group's set value is
    ' passed as the hazard ratio.
    For L = 2 To W.NumGroups
      'Power for group 1 vs group L
      Trial.AltHypo = W.AltHypo
      Trial.Alpha = W.AdjAlpha
      Trial.HR = W.P(L)
      Trial.N1 = W.Ni(1)
      Trial.N2 = W.Ni(L)
      Trial.d1 = W.Pevi(1)
      Trial.d2 = W.Pevi(L)
      Call ComputeCoxPower(Trial)
      ' Cntl.T(0) is overwritten on each pass and ends with the last comparison's power only.
      Cntl.T(0).PowerTrial = Trial.PowerTrial
      W.PowerCalc(L) = Trial.PowerTrial
    Next L

  End Sub
  ''' <summary>
  ''' Same layout as PrepareGroupData, but computes power for group N against group 1 only.
  ''' </summary>
  Private Sub PrepareSingleGroup(ByRef N As Integer, ByRef Cntl As MCcntlPropType, ByRef W As MCcntlPropDetailType)
    Dim Trial As CoxRegType
    Dim A As Integer
    Dim L As Integer
    Dim j As Integer
    Dim K As Integer
    Dim M As Integer
    Dim SetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

    'Compute power for each phase 3 scenario
    W.N = W.Ni(1) + W.Ni(N)
    A = 0
    'Compute the total number of "treatment" groups in all phase 3 scenarios for this event group
    M = -1
    'Compute and store all event proportions, the number of groups at that event proportion, and the set label
    ReDim W.P(W.NumGroups)
    ReDim W.Gcnt(W.NumGroups)
    ReDim W.SetLab(W.NumGroups)
    ReDim W.SDi(W.NumGroups)
    ReDim W.Pevi(W.NumGroups)
    For j = 5 To W.MaxSets
      M = M + 1
      If W.NGroups(j) > 1 Then W.MultipleTreatmentSets = W.MultipleTreatmentSets + 1
      For K = 1 To W.NGroups(j)
        A = A + 1
        W.P(A) = W.PSet(j)
        W.Pevi(A) = W.PevSet(j)
        W.SetLab(A) = SetNames(M + 1)
        If W.NGroups(j) > 1 Then W.SetLab(A) = W.SetLab(A) & N.ToString
        W.Gcnt(A) = W.NGroups(j) '# alternative proportions at a specified event
      Next K
    Next j

    'Compute adjusted alpha for Bonferroni adjustment
    Select Case Cntl.BonferroniOption
      Case 0 'No adjustment
        Cntl.AdjAlpha = W.Alpha
      Case 1 'Adjust for # of pairwise comparisons
        Cntl.AdjAlpha = W.Alpha / (W.NumGroups - 1)
      Case 2 'Adjust for user specified numb of comparisons
        Cntl.AdjAlpha = W.Alpha / Cntl.BonferroniValue
    End Select
    W.AdjAlpha = Cntl.AdjAlpha

    'Power for group 1 vs group N
    Trial.AltHypo = W.AltHypo
    Trial.Alpha = W.AdjAlpha
    Trial.HR = W.P(N)
    Trial.N1 = W.Ni(1)
    Trial.N2 = W.Ni(N)
    Trial.d1 = W.Pevi(1)
    Trial.d2 = W.Pevi(N)
    ' PowerCalc is not resized here; the caller sizes it once, so powers of earlier groups in a
    ' sequential search stay in place. W.N now holds only this pair's total.
    Call ComputeCoxPower(Trial)

    'Store results for current group
    W.PowerCalc(N) = Trial.PowerTrial

  End Sub
  Private Sub ComputeCoxPower(ByRef W As CoxRegType)
    'Purpose: This subroutine calculates approximate power for comparing two groups
    'with a test on the log hazard ratio
    'INPUT VARIABLES
    '   W.HR         - Anticipated Hazard Ratio (Treatment/Control)
    '   W.Alpha      - Type I Error
    '   W.N1         - Sample size in group 1 (control)
    '   W.N2         - Sample size in group 2 (treatment)
    '   W.d1         - Proportion of events in group 1 (control)
    '   W.d2         - Proportion of events in group 2 (treatment)
    '   W.AltHypo    - Two-sided or one-sided test
    '
    'OTHER VARIABLES
    '   W.B      = log(W.HR)
    '   W.P1
    '   W.P2
    '   W.d      = Average probability observed during trial
    '   W.N


    W.N = W.N1 + W.N2
    'Compute accrual fractions
    W.P1 = W.N1 / W.N
    W.P2 = 1 - W.P1
    'Compute average expected proportion of events
    W.d = W.P1 * W.d1 + W.P2 * W.d2
    'Compute total number of events expected
    W.Events1 = W.d1 * W.N1
    W.Events2 = W.d2 * W.N2
    W.Events = W.Events1 + W.Events2

    'Compute B=log(HR)
    If W.HR > 0 Then
      W.B = System.Math.Log(W.HR)
    Else
      ' A hazard ratio of zero or below is treated as log HR = 1 instead of passing a nonpositive
      ' value to Log.
      W.B = 1
    End If
    ' ET is |log HR| times sqrt(P1*P2*expected events), so the sign of log HR never matters.
    ' Example: HR 0.7, N1=N2=100, d1=d2=0.5 give ET = sqrt(0.1272*0.25*0.5*200) ≈ 1.78, and
    ' two-sided alpha 0.05 then gives power Φ(1.78-1.96) ≈ 0.43.
    Dim ET As Double = System.Math.Sqrt(Math.Abs(W.B * W.B * W.P1 * W.P2 * W.d * W.N))
    ' Abs keeps ET from being negative, so this branch fails only when ET is NaN, as when N1+N2 is
    ' 0 and the accrual fractions become 0/0; that case reports zero power.
    If ET >= 0 Then

      'Compute power
      Select Case W.AltHypo
        Case 1 'One-sided testing with Z/HR < conclusion
          W.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - (W.Alpha))
          W.PowerTrial = DistributionFunctions.NormalCdf2(ET - W.ZAlpha)
        Case 2 'One-sided testing with Z/HR > conclusion
          ' The inverse normal is a lower-tail quantile (see case 1), so ZAlpha is negative here
          ' and ET + ZAlpha equals ET - z(1-alpha) for a symmetric quantile.
          W.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(W.Alpha)
          W.PowerTrial = DistributionFunctions.NormalCdf2(ET + W.ZAlpha)
        Case Else
          W.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - (W.Alpha / 2))
          W.PowerTrial = DistributionFunctions.NormalCdf2(ET - W.ZAlpha)
      End Select
      ' Keeps power within 0 to 1 whatever the CDF approximation returns.
      If W.PowerTrial < 0 Then W.PowerTrial = 0
      If W.PowerTrial > 1 Then W.PowerTrial = 1
      W.BetaTrial = 1 - W.PowerTrial
    Else
      W.BetaTrial = 1
      W.PowerTrial = 0
    End If

  End Sub
  Private Sub ComputeProportionPower(ByVal P1 As Double, ByVal P2 As Double, ByVal W As Double, ByVal E1 As Double, ByVal E2 As Double, ByVal K As Double, ByVal r As Integer, ByRef Power As Double)
    'Purpose: This subroutine calculates power for comparing two proportions

    'Compute power
    Dim b As Double = W / (K * (r - 1))
    Dim PopA As Double = DistributionFunctions.InverseNormalNewtonRefined(b)
    Power = -1.7E+308
    ' Power keeps the -1.7E+308 value unless both sizes are at least 1, both proportions lie
    ' strictly between 0 and 1, and the standard error is positive.
    If E1 >= 1 And E2 >= 1 Then
      If 0 < P1 AndAlso P1 < 1 AndAlso 0 < P2 AndAlso P2 < 1 Then
        Dim sai As Double = P1 * (1 - P1) / E1 + P2 * (1 - P2) / E2
        sai = Math.Sqrt(Math.Abs(sai))
        If sai > 0 Then
          Dim y As Double = Math.Abs(P1 - P2) / sai
          ' Example: P1=0.3, P2=0.5, E1=E2=100, W=0.05, K=1, r=2 give PopA ≈ -1.645, standard
          ' error ≈ 0.0678, y ≈ 2.95 and power Φ(1.30) ≈ 0.90.
          Power = DistributionFunctions.NormalCdf2(y + PopA)
        End If
      End If
    End If
  End Sub

  Private Sub ComputePowerByStrategy(ByRef ZPower As Double, ByRef Cntl As MCcntlPropType, ByRef W As MCcntlPropDetailType, ByRef Panel As Pass2023.PanelFrm)
    'Purpose: This routine searches for the group sample sizes of the selected sizing strategy
    '         and computes the power of each group
    Dim nParms As MALoopParmsType
    Dim NcParms As MALoopParmsType
    Dim TrendParms As MALoopParmsType
    Dim RatParms As MALoopParmsType
    Dim L As Integer
    Dim G As Integer
    'Compute total number of groups
    W.NumGroups = 0
    For L = 5 To W.MaxSets
      If W.NGroups(L) >= 1 Then W.NumGroups = W.NumGroups + W.NGroups(L)
    Next
    G = 0

    ReDim W.P(W.NumGroups)
    ReDim W.ARatio(W.NumGroups)
    ReDim W.Gcnt(W.NumGroups)
    ReDim W.SetLab(W.NumGroups)
    ReDim W.Pevi(W.NumGroups)
    Dim j As Integer
    Dim K As Integer
    Dim M As Integer
    M = -1
    For j = 5 To W.MaxSets 'Loop on NgroupsSet
      M = M + 1
      If W.NGroups(j) > 1 Then W.MultipleTreatmentSets = W.MultipleTreatmentSets + 1
      For K = 1 To W.NGroups(j)
        G = G + 1
        W.P(G) = W.PSet(j)
        W.Pevi(G) = W.PevSet(j)
        W.ARatio(G) = W.MultSet(j)
        W.SetLab(G) = M.ToString
        If K = 1 Then W.Gcnt(G) = W.NGroups(j) '# alternative proportions at a specified event
      Next K
    Next j
    ' Ni and Nc start at zero, so in strategy 0 the sizes come only from ComputeGroupSizes inside
    ' PrepareGroupData.
    ReDim W.Ni(W.NumGroups)
    ReDim W.Nc(W.NumGroups)

    ' Every search works on this copy; W is replaced by a copy of it only at the end, after labels
    ' and event proportions are rebuilt.
    Dim Wa As MCcntlPropDetailType = CType(W.Clone, MCcntlPropDetailType)
    'Analyze the various sample size scenarios

    '****************************************************************************************************************
    'Compute SS for the various types of groups (NSearch=0,1,2,3,4)
    Dim Target As Double
    Select Case Wa.Nsearch

      Case 0 'All groups have a fixed multiplier (ARatio() array) of a common sample size (NBase)

        Call FormLauncher.ClampSampleSize(ZPower)
        'Group multipliers must be one when NSearch=0
        For L = 1 To Wa.NumGroups
          ' MultSet multipliers are ignored in this strategy; every group uses NBase.
          Wa.ARatio(L) = 1
        Next L

        ReDim Wa.PowerCalc(Wa.NumGroups)
        Wa.InputPower = 0 'Do NOT solve for power
        Call nParms.InitDefaults()

        Do 'Loop on n to solve for power (InputPower=0)
          'conduct bisection search on sample size using common sample weights
          Call NextSampleSizeStep(nParms.iter, nParms.Lower, nParms.Upper, Wa.NBase)

          'Compute power for the "nParms.P(i)" for "nParms.Lower"
          '  Actually this routine computes the powers for all I = 1 to k
          '  but we will only use one (if at all)
          Call PrepareGroupData(Cntl, Wa)

          'Get the mimimum
          Call FindMinPower(Wa.PowerCalc, Wa.NumGroups, nParms.MinPower)

          nParms.ParmDbl = Wa.NBase

          Call PowerSearchStep.UpdateBoundsFromParms(Wa.Power, nParms, ZPower, Panel)

        Loop Until nParms.Lower = nParms.Upper Or nParms.Finish

        '-------------------------------------------------------------------------
      Case 1 'All groups are the same as closely as possible (NSearch=1)
        Call FormLauncher.ClampSampleSize(ZPower)

        ReDim Wa.PowerCalc(Wa.NumGroups)
        Wa.InputPower = -1 'Solve for sample size given a specific power
        Call NcParms.InitDefaults()

        Target = 0 'Initialize to the control group
        Do   'Loop on n (InputPower=-1)
          'conduct bisection search on sample size using common sample weights

          'Solve for all n(1), n(2), ... n(k)
          Call NextSampleSizeStep(NcParms.iter, NcParms.Lower, NcParms.Upper, Target)
          For G = 1 To Wa.NumGroups
            If G = 1 Then
              'Compute sample size in the control group
              Wa.Nc(1) = Wa.NBase
              Wa.Ni(1) = Wa.NBase
              Wa.N = Wa.NBase
            Else
              'Compute sample size in the the alternative groups
              Wa.Nc(G) = Wa.NBase
              ' The control keeps NBase on every trial; only the common treatment-group size
              ' Target is searched.
              Wa.Ni(G) = Target
              Wa.N = Wa.N + Wa.Ni(G)
            End If
          Next G

          'Compute the power for BOTH the "Target" for "NcParms.Lower"
          Call PrepareGroupData(Cntl, Wa)

          'Get the mimimum
          Call FindMinPower(Wa.PowerCalc, Wa.NumGroups, NcParms.MinPower)

          'Update the SAC
          NcParms.ParmDbl = Target
          Call PowerSearchStep.UpdateBoundsFromParms(Wa.Power, NcParms, ZPower, Panel)

        Loop Until NcParms.Lower = NcParms.Upper Or NcParms.Finish
        '-------------------------------------------------------------------------
      Case 2 'All groups are as close as possible (NSearch=2)
        Call FormLauncher.ClampSampleSize(ZPower)
        ReDim Wa.PowerCalc(Wa.NumGroups)
        Wa.InputPower = 1 'Solve for sample size given a specific power
        Call TrendParms.InitDefaults()

        Do 'Loop on n (InputPower=1)
          'conduct bisection search on sample sizes

          'Solve for n(1)=n(2)=...=n(k)
          Call NextSampleSizeStep(TrendParms.iter, TrendParms.Lower, TrendParms.Upper, Wa.NBase)

          Wa.N = 0
          For G = 1 To Wa.NumGroups
            Wa.Nc(G) = Wa.Nc(1)
            ' Abs keeps group sizes non-negative even for a negative multiplier. Example: NBase
            ' 120 and ratio 1.5 give 180.
            Wa.Ni(G) = MathHelper.AbsValue(Wa.NBase * Wa.ARatio(G))
            Wa.N = Wa.N + Wa.Ni(G)
          Next G

          'Compute power for the "TrendParms.Pi(i)" for "TrendParms.Lower"
          Call PrepareGroupData(Cntl, Wa)

          'Get the mimimum
          Call FindMinPower(Wa.PowerCalc, Wa.NumGroups, TrendParms.MinPower)

          'Update the CAC
          TrendParms.ParmDbl = Wa.NBase
          Call PowerSearchStep.UpdateBoundsFromParms(Wa.Power, TrendParms, ZPower, Panel)

        Loop Until TrendParms.Lower = TrendParms.Upper Or TrendParms.Finish
        '-------------------------------------------------------------------------
      Case 3 'All groups are "serially at control group sizes" (NSearch=3)
        Call FormLauncher.ClampSampleSize(ZPower)
        ReDim Wa.PowerCalc(Wa.NumGroups)
        Wa.InputPower = -1 'Solve for sample size given a specific power
        Dim NcParmsA(Wa.NumGroups) As MALoopParmsType
        'Initialize the array
        For L = 1 To Wa.NumGroups
          Call NcParmsA(L).InitDefaults()
        Next L

        ReDim Wa.PowerCalc(Wa.NumGroups)

        'Loop sequentially to solve for n2, n3, ..., nk
        For G = 2 To Wa.NumGroups
          Do

            'Compute sample size in the control group
            If G = 2 Then
              Wa.Nc(1) = Wa.NBase
              Wa.Ni(1) = Wa.NBase
              Wa.N = Wa.NBase
            End If

            'Solve for ni
            Call NextSampleSizeStep(NcParmsA(G).iter, NcParmsA(G).Lower, NcParmsA(G).Upper, NcParmsA(G).TrialNt)

            'Store the group size
            Wa.Nc(G) = Wa.NBase
            Wa.Ni(G) = NcParmsA(G).TrialNt
            Wa.N = Wa.N + Wa.Ni(G)
            'Compute the power for ALL groups using
            '  the NcParmsA(G).TrialNCG value
            Call PrepareSingleGroup(G, Cntl, Wa)

            'Get the mimimum power
            NcParmsA(G).MinPower = Wa.PowerCalc(G)

            'Update the AllocN1 variable
            NcParmsA(G).ParmDbl = NcParmsA(G).TrialNt
            Call PowerSearchStep.UpdateBoundsFromParms(Wa.Power, NcParmsA(G), ZPower, Panel)

          Loop Until NcParmsA(G).Lower = NcParmsA(G).Upper Or NcParmsA(G).Finish
        Next G
        'Now, find the minimum power (first eligible choice)
        Dim MinPower As Double
        MinPower = 1
        For G = 2 To Wa.NumGroups
          If Wa.PowerCalc(G) < MinPower Then MinPower = Wa.PowerCalc(G)
        Next G
        '-----------------------------------------------------------------------
        '-----------------------------------------------------------------------
        '------------------------------------------------------------------------
      Case 4 'All groups constructed proportional at common multiples of consecutive control group sizes (NSearch=4)
        Call FormLauncher.ClampSampleSize(ZPower)

        'Initialize the Power array needed for the minimum power value
        ReDim Wa.PowerCalc(Wa.NumGroups)
        Wa.InputPower = 1 'Solve for sample size given a specific power
        Call RatParms.InitDefaults()

        Do 'Loop on n (InputPower=1)
          'conduct bisection search on sample sizes

          'Solve for control group sample size
          Call NextSampleSizeStep(RatParms.iter, RatParms.Lower, RatParms.Upper, Wa.NBase)

          'Search for n1, n2, ..., nk
          Wa.N = 0
          For G = 1 To Wa.NumGroups

            'Each group is a common multiple of the control group
            Wa.Nc(G) = Wa.Nc(1)
            Wa.Ni(G) = MathHelper.AbsValue(Wa.NBase * Wa.ARatio(G))
            Wa.N = Wa.N + Wa.Ni(G)
          Next G

          'Compute power for the "RatParms.Pi(i)" for "RatParms.Lower"
          Call PrepareGroupData(Cntl, Wa)

          'Get the mimimum
          Call FindMinPower(Wa.PowerCalc, Wa.NumGroups, RatParms.MinPower)

          'Update the AllocN1 variable
          RatParms.ParmDbl = Wa.NBase
          Call PowerSearchStep.UpdateBoundsFromParms(Wa.Power, RatParms, ZPower, Panel)

        Loop Until RatParms.Lower = RatParms.Upper Or RatParms.Finish


        'Now, construct a sequential group size for the power curve
        Dim Target2 As Double

        Target2 = Wa.NBase

        'Loop sequentially to solve for n2, n3, ..., nk
        Call FormLauncher.ClampSampleSize(ZPower)

        'Initialize the Power array needed for the minimum power value
        ReDim Wa.PowerCalc(Wa.NumGroups)
        Wa.InputPower = -1 'Solve for sample size given a specific power
        Dim NcParmsC(Wa.NumGroups) As MALoopParmsType
        'Initialize the array
        For L = 1 To Wa.NumGroups
          Call NcParmsC(L).InitDefaults()
        Next L
        ReDim Wa.PowerCalc(Wa.NumGroups)

        ' This pass fixes the control at NBase times ARatio(1) from the common search above and
        ' then searches each treatment group alone.
        For G = 2 To Wa.NumGroups
          Do

            'Compute sample size in the control group (i.e. G=1)
            Wa.Nc(1) = Wa.NBase * Wa.ARatio(1)
            Wa.Ni(1) = Wa.Nc(1)
            Wa.N = Wa.Nc(1)

            'Solve for ni
            Call NextSampleSizeStep(NcParmsC(G).iter, NcParmsC(G).Lower, NcParmsC(G).Upper, NcParmsC(G).TrialNt)

            'Store the group size
            Wa.Nc(G) = Wa.Nc(1)
            Wa.Ni(G) = NcParmsC(G).TrialNt
            Wa.N = Wa.N + Wa.Ni(G)
            'Compute the power for ALL groups using
            '  the NcParmsC(G).TrialNCG value
            Call PrepareSingleGroup(G, Cntl, Wa)

            'Get the mimimum power
            NcParmsC(G).MinPower = Wa.PowerCalc(G)

            'Update the AllocN1 variable
            NcParmsC(G).ParmDbl = NcParmsC(G).TrialNt
            Call PowerSearchStep.UpdateBoundsFromParms(Wa.Power, NcParmsC(G), ZPower, Panel)

          Loop Until NcParmsC(G).Lower = NcParmsC(G).Upper Or NcParmsC(G).Finish
        Next G
        'Now, find the minimum power (first eligible choice)
        '---------------------------------------------------------
        Dim MinPower As Double
        MinPower = 1
        For G = 2 To Wa.NumGroups
          If Wa.PowerCalc(G) < MinPower Then MinPower = Wa.PowerCalc(G)
        Next G

    End Select

    Dim F As Integer
    Dim SetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
    F = 0

    ReDim Wa.P(Wa.NumGroups)
    ReDim Wa.Gcnt(Wa.NumGroups)
    ReDim Wa.SetLab(Wa.NumGroups)
    ReDim Wa.Pevi(Wa.NumGroups)
    M = -1
    For j = 5 To Wa.MaxSets 'Loop on NgroupsSet
      M = M + 1
      If Wa.NGroups(j) > 1 Then Wa.MultipleTreatmentSets = Wa.MultipleTreatmentSets + 1
      For K = 1 To Wa.NGroups(j)
        F = F + 1
        Wa.P(F) = Wa.PSet(j)
        ' Pevi was just cleared, so a set with a zero or negative event proportion leaves 0 for
        ' its groups.
        If Wa.PevSet(j) > 0 Then Wa.Pevi(F) = Wa.PevSet(j)
        Wa.SetLab(F) = SetNames(M + 1)
        If Wa.NGroups(j) > 1 Then Wa.SetLab(F) = Wa.SetLab(F) & K.ToString
        Wa.Gcnt(F) = Wa.NGroups(j) '# alternative proportions at a specified event
      Next K
    Next j
    'Assign Wa variable back to W.
    W = CType(Wa.Clone, MCcntlPropDetailType)


  End Sub

  Private Sub FindMinPower(ByRef b As Double(), ByRef Count As Integer, ByRef MinPower As Double)
    Dim L As Integer
    'Purpose: Compute minimum power from b(2), b(3), ..., b(Count)
    'Inputs:   b(I)
    '             I = 2, ..., Count
    'Outputs: MinPower  gets the minimum
    'Get the mimimum
    MinPower = 1
    ' Starting at 1 means a Count below 2 returns 1 and no power above 1 is reported; the control
    ' at index 1 is never examined.
    For L = 2 To Count
      If b(L) < MinPower Then MinPower = b(L)
    Next L
  End Sub
  Private Sub NextSampleSizeStep(ByRef Iter As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef Trial As Double)
    'Purpose: Choose appropriate values for the next iteration of the root search algorithm
    Dim Range As Double

    Iter = Iter + 1
    Select Case Iter
      Case 1
        ' The first trial is always 1000 whatever the bounds, so every fresh search (Iter=0)
        ' starts there.
        Trial = 1000 'Initial trial value
      Case Else
        Range = Upper - Lower
        'Round off error protection
        If Range <= 1.0# Then
          Lower = Upper
          Range = 0
        End If
        'Increment away from lowest bound
        If Range > 9000 Then
          Trial = Fix(Lower + Range * 0.0005)
        ElseIf Range > 1010 Then
          Trial = Fix(Lower + Range * 0.01)
        ElseIf Range > 110 Then
          Trial = Fix(Lower + Range * 0.1)
        Else
          Trial = Fix((Lower + Upper) / 2)
        End If
    End Select

  End Sub

End Module
