' Computes the power of comparing each treatment group with group 1 (the control) for proportions,
' and searches for sample sizes that reach a target power. SearchPower flattens the treatment sets
' held in rows 5 to MaxSets into a per-group list and works on a clone of the detail record. It
' picks a search mode from Nsearch and copies the clone back at the end. Each search loop takes a
' candidate size from NextTrialSize and gets power from ComputeGroupPower or UpdateGroupSetup,
' both of which end in ComputeTestPower. The result goes to PowerSearchStep.UpdateBoundsFromParms
' until Lower meets Upper or Finish is set.
Option Strict Off
Option Explicit On

Imports System.Math
Imports GroupSequential.WinRatioTypes

Partial Module PowerCalculations6
	''' <summary>
	''' Private to the module; its 31 members take the default values 0 through 30 in declaration
	''' order.
	''' </summary>
	Private Enum PowerSearchCode
		Code0
		Code1
		Code2
		Code3
		Code4
		Code5
		Code6
		Code7
		Code8
		Code9
		Code10
		Code11
		Code12
		Code13
		Code14
		Code15
		Code16
		Code17
		Code18
		Code19
		Code20
		Code21
		Code22
		Code23
		Code24
		Code25
		Code26
		Code27
		Code28
		Code29
		Code30
	End Enum
    ''' <summary>
    ''' Unpacks one column of a value table into a detail record. Rows 1 to 4 go to Power, Alpha, N
    ''' and NBase, row 16 goes to P0, and rows 5 to MaxSets go to the per-set proportions in PSet.
    ''' It also resets the iteration and step counters passed by reference.
    ''' </summary>
    Private Sub LoadDetail(ByRef iterCount As Integer, ByRef stepCount As Integer, ByRef column As Integer, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef detail As MCcntlPropDetailType, ByRef values As Double(,))
        iterCount = 0
        stepCount = 0
        ' Both bounds start at -1.7E+308, close to the most negative Double, so either one still
        ' holds this starting value until a search step assigns it.
        lowerBound = -1.7E+308
        upperBound = -1.7E+308
        detail.Power = values(1, column)
        detail.Alpha = values(2, column)
        detail.N = values(3, column)
        detail.NBase = values(4, column)
        detail.P0 = values(16, column)


        ' PSet is sized 0..MaxSets, and only indexes 5 and up are filled, so PSet(0) through
        ' PSet(4) stay 0. MaxSets must not exceed the row count of values.
        ReDim detail.PSet(detail.MaxSets)

        Dim firstSet As Integer = 5

        For i As Integer = firstSet To detail.MaxSets
            detail.PSet(i) = values(i, column)
        Next i

        Return

    End Sub


    ''' <summary>
    ''' Evaluates power for every treatment group against group 1 at the current group sizes. It
    ''' refreshes the flattened per-group proportions and labels, derives the Bonferroni-adjusted
    ''' alpha, and stores each group's power in PowerCalc(2..NumGroups).
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef MCcntlProp As MCcntlPropType, ByRef MCcntlPropDetail As MCcntlPropDetailType)
        Dim i As Integer


        Dim k As Integer

        k = 5
        ' The group sizes in Ni are summed right after this call, so ComputeGroupSizes is expected
        ' to leave Ni(1..NumGroups) filled for the current NBase.
        LayoutBuilder5.ComputeGroupSizes(k, MCcntlPropDetail)
        MCcntlPropDetail.N = 0#
        For i = 1 To MCcntlPropDetail.NumGroups
            MCcntlPropDetail.N = MCcntlPropDetail.N + MCcntlPropDetail.Ni(i)
        Next i
        Dim j As Integer
        ' Label table: index 0 is empty and sets use indexes 1 to 11, so set i (starting at 5)
        ' maps to index i - 4.
        Dim setLabels As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim groupIndex As Integer = 0
        ReDim MCcntlPropDetail.P(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Gcnt(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SetLab(MCcntlPropDetail.NumGroups)
        Dim setIndex As Integer = -1
        Dim firstSet As Integer = 5
        ' Flattens the sets into groups in order. Example: with NGroups(5)=1 and NGroups(6)=2,
        ' group 1 gets PSet(5) and label setLabels(1), and groups 2 and 3 get PSet(6) and labels
        ' setLabels(2) with "1" and "2" appended. The sum of NGroups(5..MaxSets) must not exceed
        ' NumGroups, or P(groupIndex) runs past its bounds.
        For i = firstSet To MCcntlPropDetail.MaxSets
            setIndex = setIndex + 1
            ' Adds one to MultipleTreatmentSets for each set holding more than one group, on top
            ' of whatever value it already had.
            If MCcntlPropDetail.NGroups(i) > 1 Then
                MCcntlPropDetail.MultipleTreatmentSets =
                    MCcntlPropDetail.MultipleTreatmentSets + 1
            End If
            For j = 1 To MCcntlPropDetail.NGroups(i)
                groupIndex = groupIndex + 1
                MCcntlPropDetail.P(groupIndex) = MCcntlPropDetail.PSet(i)
                MCcntlPropDetail.SetLab(groupIndex) = setLabels(setIndex + 1)
                If MCcntlPropDetail.NGroups(i) > 1 Then
                    MCcntlPropDetail.SetLab(groupIndex) = MCcntlPropDetail.SetLab(groupIndex) + j.ToString()
                End If
                MCcntlPropDetail.Gcnt(groupIndex) = MCcntlPropDetail.NGroups(i)
            Next j
        Next i

        ' Reallocating PowerCalc clears the results of any earlier call before the per-group loop
        ' fills indexes 2 and up; index 1, the control, is never filled.
        ReDim MCcntlPropDetail.PowerCalc(MCcntlPropDetail.NumGroups)
        ' Option 1 splits alpha over the NumGroups - 1 comparisons with the control, so alpha 0.05
        ' with 4 groups gives 0.05 / 3 ≈ 0.0167. Option 2 divides by a user value. Any other
        ' option keeps the previous AdjAlpha.
        Select Case MCcntlProp.BonferroniOption
            Case 0
                MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha
            Case 1
                MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha / (MCcntlPropDetail.NumGroups - 1)
            Case 2
                MCcntlProp.AdjAlpha = MCcntlPropDetail.Alpha _
                                           / MCcntlProp.BonferroniValue
        End Select

        MCcntlPropDetail.AdjAlpha = MCcntlProp.AdjAlpha
        Dim zAlpha As Double

        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(MCcntlPropDetail.AdjAlpha)
        ' The magnitude is taken so zAlpha is a positive critical value whatever tail the inverse
        ' returns; for AdjAlpha 0.05, about 1.645.
        zAlpha = Abs(zAlpha)
        For i = 2 To MCcntlPropDetail.NumGroups
            ComputeTestPower(MCcntlProp.WhichTest, zAlpha, _
                                               MCcntlPropDetail.P(1), MCcntlPropDetail.P(i),
                                               MCcntlPropDetail.P0,
                                               MCcntlPropDetail.Ni(1), MCcntlPropDetail.Ni(i),
                                               MCcntlPropDetail.PowerCalc(i))
            ' PowerTrial is overwritten on each pass, so after the loop it holds the power of the
            ' last group, not the minimum.
            MCcntlProp.T(MCcntlProp.WhichTest).PowerTrial =
                MCcntlPropDetail.PowerCalc(i)
        Next i
    End Sub

    ''' <summary>
    ''' Returns 1 - numerator/denominator, so 3 and 4 give 0.25. A zero or negative denominator
    ''' gives the -1.7E+308 sentinel instead of dividing.
    ''' </summary>
    Private Function SafeRatioComplement(ByVal numerator As Double, ByVal denominator As Double) _
                              As Double
        If denominator > 0 Then
            SafeRatioComplement = 1.0# - (numerator / denominator)
        Else
            SafeRatioComplement = -1.7E+308
        End If
    End Function
    ''' <summary>
    ''' Normal-approximation power for one treatment-versus-control comparison of proportions. The
    ''' standard error under the null is taken at the boundLow/boundHigh pair from
    ''' SolveOddsRatioBounds, and the one under the alternative at the observed proportions. The
    ''' result is 1 - Φ((diff + zAlpha·seNull)/seAlt), written to power.
    ''' </summary>
    Private Sub ComputeTestPower(ByVal testType As Integer, ByVal zAlpha As Double, _
                                                     ByVal pControl As Double, ByVal pTreatment As Double, _
                                                     ByVal p0 As Double, ByVal nControl As Double, _
                                                     ByVal nTreatment As Double, ByRef power As Double)
        Dim varFactor As Double
        Dim shift As Double
        Dim boundLow As Double
        Dim boundHigh As Double
        Dim ratio As Double

        ' With pControl > 0, pControl * ratio equals p0, so diff below reduces to pTreatment - p0.
        ' A zero or negative control proportion sets ratio to 0 and diff becomes pTreatment
        ' itself.
        If pControl > 0 Then
            ratio = p0 / pControl
        Else
            ratio = 0.0#
        End If

        PowerCalculator24.SolveOddsRatioBounds(1, nTreatment, nControl, pTreatment, pControl, ratio, boundLow, boundHigh)
        varFactor = (1.0# / nTreatment +
                1.0# / nControl) * 0.5#
        Dim seNull As Double

        Dim seAlt As Double

        Dim diff As Double

        seNull = PowerCalculator24.ComputeStandardError2(boundLow, boundHigh, nTreatment, nControl, ratio)
        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, ratio)
        diff = pTreatment - pControl * ratio
        ' shift is fixed at 0, so the shift * varFactor term adds nothing to the z value.
        shift = 0

        ' Test type 6 inflates the null standard error by sqrt(N/(N-1)). For 50 and 50 subjects
        ' that is sqrt(100/99) ≈ 1.005.
        If testType = 6 Then
            seNull = seNull * Sqrt(Abs((nTreatment + nControl) / (nTreatment + nControl - 1.0#)))
        End If
        power = 1.0# - DistributionFunctions.NormalCdf2((diff +
                shift * varFactor + zAlpha * seNull) / seAlt)
    End Sub


    ''' <summary>
    ''' Single-group version of ComputeGroupPower for the per-group searches. It sets N to Ni(1) +
    ''' Ni(group), rebuilds P, Gcnt and SetLab, recomputes AdjAlpha, and evaluates power only for
    ''' the given group against group 1. PowerCalc is not reallocated here, so the caller must have
    ''' sized it to at least group.
    ''' </summary>
    Private Sub UpdateGroupSetup(ByRef group As Integer, ByRef prop As MCcntlPropType, ByRef detail As MCcntlPropDetailType)
        Dim groupIndex As Integer
        Dim zAlpha As Double
        Dim i As Integer


        detail.N = detail.Ni(1) + detail.Ni(group)
        Dim j As Integer
        Dim setLabels As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        groupIndex = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        Dim setIndex As Integer = -1
        Dim firstSet As Integer = 5
        For i = firstSet To detail.MaxSets
            setIndex = setIndex + 1
            If detail.NGroups(i) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For j = 1 To detail.NGroups(i)
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(i)
                detail.SetLab(groupIndex) = setLabels(setIndex + 1)
                If detail.NGroups(i) > 1 Then
                    detail.SetLab(groupIndex) = detail.SetLab(groupIndex) + group.ToString()
                End If
                detail.Gcnt(groupIndex) = detail.NGroups(i)
            Next j
        Next i

        ' Same alpha adjustment as in ComputeGroupPower; options other than 0 to 2 leave
        ' prop.AdjAlpha as it was.
        Select Case prop.BonferroniOption
            Case 0
                prop.AdjAlpha = detail.Alpha
            Case 1
                prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                prop.AdjAlpha = detail.Alpha _
                                           / prop.BonferroniValue
        End Select

        detail.AdjAlpha = prop.AdjAlpha
        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(detail.AdjAlpha)
        zAlpha = Abs(zAlpha)
        ComputeTestPower(prop.WhichTest, zAlpha, detail.P(1), detail.P(group),
                                           detail.P0, detail.Ni(1), detail.Ni(group), _
                  detail.PowerCalc(group))

    End Sub
    ''' <summary>
    ''' Searches for the sample sizes that meet btarget. Nsearch selects the mode: 0 searches NBase
    ''' with all ratios set to 1; 1 fixes the control at NBase and searches one common treatment
    ''' size; 2 searches NBase with each group scaled by its MultSet ratio. Mode 3 searches each
    ''' treatment group's size separately against a control of NBase. Mode 4 runs mode 2, then
    ''' per-group searches against a control of NBase·ARatio(1).
    ''' </summary>
    Private Sub SearchPower(ByRef btarget As Double, ByRef MCcntlProp As MCcntlPropType, ByRef MCcntlPropDetail As MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim i As Integer
        Dim Mult As Double

        Dim searchParms(1) As MALoopParmsType
        Dim k As Integer
        Dim n As Integer
        Dim l As Integer
        Dim Low As MCcntlPropDetailType
        Dim mc As Integer
        Dim m As Integer
        Dim o As Integer
        Dim groupParms(1) As MALoopParmsType
        Dim h As Integer
        Dim MinPowLi As Double

        ' NumGroups is the total group count over all sets, which every per-group array below is
        ' sized from.
        MCcntlPropDetail.NumGroups = 0
        For i = 5 To MCcntlPropDetail.MaxSets
            If MCcntlPropDetail.NGroups(i) >= 1 Then
                MCcntlPropDetail.NumGroups =
                    MCcntlPropDetail.NumGroups + MCcntlPropDetail.NGroups(i)
            End If
        Next i

        k = 0
        ReDim MCcntlPropDetail.P(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.ARatio(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Gcnt(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.SetLab(MCcntlPropDetail.NumGroups)
        n = -1

        For i = 5 To MCcntlPropDetail.MaxSets
            n = n + 1
            If MCcntlPropDetail.NGroups(i) > 1 Then
                MCcntlPropDetail.MultipleTreatmentSets =
                    MCcntlPropDetail.MultipleTreatmentSets + 1
            End If
            For l = 1 To MCcntlPropDetail.NGroups(i)
                k = k + 1
                MCcntlPropDetail.P(k) = MCcntlPropDetail.PSet(i)
                MCcntlPropDetail.ARatio(k) = MCcntlPropDetail.MultSet(i)
                ' This first pass labels each group with its 0-based set index as text; the
                ' localized labels are put in place after the search.
                MCcntlPropDetail.SetLab(k) = n.ToString()
                ' Gcnt is set only on the first group of each set here, unlike the later rebuild,
                ' which sets it on every group.
                If l = 1 Then
                    MCcntlPropDetail.Gcnt(k) = MCcntlPropDetail.NGroups(i)
                End If
            Next l
        Next i

        ReDim MCcntlPropDetail.Ni(MCcntlPropDetail.NumGroups)
        ReDim MCcntlPropDetail.Nc(MCcntlPropDetail.NumGroups)
        ' The search mutates a clone, and MCcntlPropDetail receives the result only through the
        ' clone at the end.
        Low = DirectCast(MCcntlPropDetail.Clone(), MCcntlPropDetailType)

        Select Case Low.Nsearch
            Case 0
                FormLauncher.ClampSampleSize(btarget)

                For mc = 1 To Low.NumGroups
                    Low.ARatio(mc) = 1.0#
                Next mc
                ReDim Low.PowerCalc(Low.NumGroups)
                Low.InputPower = 0
                Call groupParms(0).InitDefaults()

                ' Each pass draws a new NBase from the bracket, evaluates all groups, and records
                ' the weakest treatment group's power in MinPower for the bound update.
                Do
                    NextTrialSize(groupParms(0).iter, _
                                       groupParms(0).Lower, groupParms(0).Upper, Low.NBase)
                    ComputeGroupPower(MCcntlProp, Low)
                    FindMinPower(Low.PowerCalc, Low.NumGroups, groupParms(0).MinPower)
                    groupParms(0).ParmDbl = Low.NBase
                    PowerSearchStep.UpdateBoundsFromParms(Low.Power, groupParms(0), btarget, panel)

                Loop Until (groupParms(0).Lower = groupParms(0).Upper) Or groupParms(0).Finish

            Case 1
                FormLauncher.ClampSampleSize(btarget)
                ReDim Low.PowerCalc(Low.NumGroups)
                Low.InputPower = -1
                Call searchParms(0).InitDefaults()
                Mult = 0.0#

                Do
                    NextTrialSize(searchParms(0).iter, _
                                       searchParms(0).Lower, _
                                       searchParms(0).Upper, Mult)

                    ' Group 1 is the control at NBase, and every treatment group takes the
                    ' searched size Mult; N sums them all. Example: NBase 200, Mult 150 and 3
                    ' groups give N = 500.
                    For mc = 1 To Low.NumGroups
                        If mc = 1 Then
                            Low.Nc(1) = Low.NBase
                            Low.Ni(1) = Low.NBase
                            Low.N = Low.NBase
                        Else
                            Low.Nc(mc) = Low.NBase
                            Low.Ni(mc) = Mult
                            Low.N = Low.N + Low.Ni(mc)
                        End If
                    Next mc
                    ComputeGroupPower(MCcntlProp, Low)
                    FindMinPower(
                                      Low.PowerCalc, Low.NumGroups, _
                                      searchParms(0).MinPower)
                    searchParms(0).ParmDbl = Mult
                    PowerSearchStep.UpdateBoundsFromParms(Low.Power, _
                                       searchParms(0), btarget, panel)

                Loop Until (searchParms(0).Lower = searchParms(0).Upper) _
                    Or searchParms(0).Finish

            Case 2
                FormLauncher.ClampSampleSize(btarget)
                ReDim Low.PowerCalc(Low.NumGroups)
                Low.InputPower = 1
                Call searchParms(0).InitDefaults()

                Do
                    NextTrialSize(searchParms(0).iter, _
                                       searchParms(0).Lower, _
                                       searchParms(0).Upper, Low.NBase)
                    Low.N = 0.0#

                    ' Each group size is NBase scaled by its set ratio, so NBase 200 with ratios 1
                    ' and 1.5 gives 200 and 300 and N = 500. Every Nc copies Nc(1) as it stands in
                    ' the clone.
                    For mc = 1 To Low.NumGroups
                        Low.Nc(mc) = Low.Nc(1)
                        Low.Ni(mc) = MathHelper.AbsValue _
                            (Low.NBase * Low.ARatio(mc))
                        Low.N = Low.N + Low.Ni(mc)
                    Next mc
                    ComputeGroupPower(MCcntlProp, Low)
                    FindMinPower(
                                      Low.PowerCalc, Low.NumGroups, _
                                      searchParms(0).MinPower)
                    searchParms(0).ParmDbl = Low.NBase
                    PowerSearchStep.UpdateBoundsFromParms(Low.Power, _
                                       searchParms(0), btarget, panel)

                Loop Until (searchParms(0).Lower = searchParms(0).Upper) _
                    Or searchParms(0).Finish
            Case 3
                FormLauncher.ClampSampleSize(btarget)
                ReDim Low.PowerCalc(Low.NumGroups)
                Low.InputPower = -1
                ' One set of search parameters per group, index m for group m; index 1 is
                ' initialized but only 2 and up are searched.
                ReDim groupParms(Low.NumGroups)

                For h = 1 To Low.NumGroups
                    Call groupParms(h).InitDefaults()
                Next h
                ReDim Low.PowerCalc(Low.NumGroups)

                ' Each treatment group gets its own search, run to completion before the next
                ' group starts. The power of that group alone serves as MinPower for its bound
                ' update.
                For m = 2 To Low.NumGroups
                    Do
                        If m = 2 Then
                            Low.Nc(1) = Low.NBase
                            Low.Ni(1) = Low.NBase
                            Low.N = Low.NBase
                        End If
                        NextTrialSize(groupParms(m).iter,
                                        groupParms(m).Lower, _
                                           groupParms(m).Upper, groupParms(m).TrialNt)
                        Low.Nc(m) = Low.NBase
                        Low.Ni(m) = groupParms(m).TrialNt
                        Low.N = Low.N + Low.Ni(m)
                        UpdateGroupSetup(m, MCcntlProp, Low)
                        groupParms(m).MinPower = Low.PowerCalc(m)
                        groupParms(m).ParmDbl = groupParms(m).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(Low.Power, _
                                           groupParms(m), btarget, panel)

                    Loop Until (groupParms(m).Lower = groupParms(m).Upper) Or groupParms(m).Finish
                Next m

                ' Lowest power among the treatment groups after their separate searches.
                MinPowLi = 1.0#

                For o = 2 To Low.NumGroups
                    If Low.PowerCalc(o) < MinPowLi Then
                        MinPowLi = Low.PowerCalc(o)
                    End If
                Next o
            Case 4
                FormLauncher.ClampSampleSize(btarget)
                ReDim Low.PowerCalc(Low.NumGroups)
                Low.InputPower = 1
                Call searchParms(0).InitDefaults()

                Do
                    NextTrialSize(searchParms(0).iter, _
                                       searchParms(0).Lower, _
                                       searchParms(0).Upper, Low.NBase)
                    Low.N = 0.0#

                    For mc = 1 To Low.NumGroups
                        Low.Nc(mc) = Low.Nc(1)
                        Low.Ni(mc) = MathHelper.AbsValue _
                            (Low.NBase * Low.ARatio(mc))
                        Low.N = Low.N + Low.Ni(mc)
                    Next mc
                    ComputeGroupPower(MCcntlProp, Low)
                    FindMinPower(
                                      Low.PowerCalc, Low.NumGroups, _
                                      searchParms(0).MinPower)
                    searchParms(0).ParmDbl = Low.NBase
                    PowerSearchStep.UpdateBoundsFromParms(Low.Power, _
                                       searchParms(0), btarget, panel)

                Loop Until (searchParms(0).Lower = searchParms(0).Upper) _
                    Or searchParms(0).Finish
                ' Mult keeps the common NBase found by the first stage before the per-group stage
                ' starts.
                Mult = Low.NBase
                FormLauncher.ClampSampleSize(btarget)
                ReDim Low.PowerCalc(Low.NumGroups)
                Low.InputPower = -1
                ReDim groupParms(Low.NumGroups)

                For l = 1 To Low.NumGroups
                    Call groupParms(l).InitDefaults()
                Next l
                ReDim Low.PowerCalc(Low.NumGroups)

                For o = 2 To Low.NumGroups
                    Do
                        ' In the second stage the control is fixed at NBase times group 1's ratio,
                        ' and the group being searched varies on its own.
                        Low.Nc(1) = Low.NBase * Low.ARatio(1)
                        Low.Ni(1) = Low.Nc(1)
                        Low.N = Low.Nc(1)
                        NextTrialSize(groupParms(o).iter, _
                                           groupParms(o).Lower, _
                                           groupParms(o).Upper, groupParms(o).TrialNt)
                        Low.Nc(o) = Low.Nc(1)
                        Low.Ni(o) = groupParms(o).TrialNt
                        Low.N = Low.N + Low.Ni(o)
                        UpdateGroupSetup(o, MCcntlProp, Low)
                        groupParms(o).MinPower = Low.PowerCalc(o)
                        groupParms(o).ParmDbl = groupParms(o).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(Low.Power, _
                                           groupParms(o), btarget, panel)

                    Loop Until (groupParms(o).Lower = groupParms(o).Upper) Or groupParms(o).Finish
                Next o

                MinPowLi = 1.0#

                For m = 2 To Low.NumGroups
                    If Low.PowerCalc(m) < MinPowLi Then
                        MinPowLi = Low.PowerCalc(m)
                    End If
                Next m
        End Select

        ' Rebuilds P, Gcnt and SetLab for the final record with the localized set labels, adding a
        ' member number when a set has several groups, the same way as ComputeGroupPower.
        Dim setLabels As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        k = 0
        ReDim Low.P(Low.NumGroups)
        ReDim Low.Gcnt(Low.NumGroups)
        ReDim Low.SetLab(Low.NumGroups)
        n = -1
        h = 5
        For i = h To Low.MaxSets
            n = n + 1
            If Low.NGroups(i) > 1 Then
                Low.MultipleTreatmentSets =
                    Low.MultipleTreatmentSets + 1
            End If
            For l = 1 To Low.NGroups(i)
                k = k + 1
                Low.P(k) = Low.PSet(i)
                Low.SetLab(k) = setLabels(n + 1)
                If Low.NGroups(i) > 1 Then
                    Low.SetLab(k) = Low.SetLab(k) + l.ToString()
                End If
                Low.Gcnt(k) = Low.NGroups(i)
            Next l
        Next i

        ' Hands the searched record back to the caller, replacing the input record.
        MCcntlPropDetail = DirectCast(Low.Clone(), MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Minimum power over treatment groups 2..NumGrps; group 1, the control, is skipped. With fewer
    ''' than two groups the result stays 1.0.
    ''' </summary>
    Private Sub FindMinPower(ByRef PowCal() As Double, ByRef NumGrps As Integer, ByRef MinPower As Double)
        Dim i As Integer
        MinPower = 1.0#
        For i = 2 To NumGrps
            If PowCal(i) < MinPower Then
                MinPower = PowCal(i)
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Turns user input into a sample size limited to the range 100 to 1E+12, so "50" becomes 100.
    ''' Text that MathHelper.IsValidNumber rejects returns Globals.MaxIterations2 instead.
    ''' </summary>
    Private Function ParseSampleSize(ByVal value As Object) As Double
        Dim a As String
        a = UCase(Trim(CStr(value)))


        ParseSampleSize = Globals.MaxIterations2
        If MathHelper.IsValidNumber(a) = 0 Then
            Return Globals.MaxIterations2
        End If
        ParseSampleSize = CDbl(a)
        If ParseSampleSize < 100.0# Then ParseSampleSize = 100.0#
        If ParseSampleSize > 1000000000000.0# Then ParseSampleSize = 1000000000000.0#
    End Function


    ''' <summary>
    ''' Gives the next candidate size for a bracketed search. The first call always returns 1000.
    ''' Later calls step up from Lower by a fraction of the gap Upper - Lower, and bisect once the
    ''' gap is 110 or less.
    ''' </summary>
    Private Sub NextTrialSize(ByRef iter As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef TrialNt As Double)
        Dim Diff As Double

        iter = iter + 1
        Select Case iter
            Case 1
                TrialNt = 1000.0#
            Case Else
                Diff = Upper - Lower
                ' Once the gap is 1 or less, Lower is pulled to Upper so the caller's Lower =
                ' Upper exit test holds. The trial then becomes Fix(Upper), because Diff is 0.
                If Diff <= 1.0# Then
                    Lower = Upper
                    Diff = 0.0#
                End If
                ' Wide gaps use small steps just above Lower. Lower 1000 and Upper 21000 give
                ' Fix(1000 + 20000·0.0005) = 1010, while Lower 100 and Upper 600 give Fix(100 +
                ' 50) = 150.
                If Diff > 9000.0# Then
                    TrialNt = Fix(Lower + Diff * 0.0005)
                ElseIf Diff > 1010.0# Then
                    TrialNt = Fix(Lower + Diff * 0.01)
                ElseIf Diff > 110.0# Then
                    TrialNt = Fix(Lower + Diff * 0.1)
                Else
                    ' Bisection for small gaps, truncated by Fix: Lower 100 and Upper 151 give
                    ' 125.
                    TrialNt = Fix((Lower + Upper) / 2.0#)
                End If
        End Select
    End Sub


End Module
