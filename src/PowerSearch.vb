' Searches for the sample sizes at which several treatment groups, each with its own proportion,
' reach a target power when compared with group 1 as the control. RunPowerSearch expands treatment
' sets into individual groups. It then loops according to Nsearch: NextTrialSize proposes a size,
' ComputeGroupPower or BuildTreatmentSetsForGroup turns it into per-group power through
' ComputePower, FindMinimumPower reduces that to the weakest comparison, and
' PowerSearchStep.UpdateBoundsFromParms narrows Lower and Upper. All of this runs on a clone of
' the detail record, which is copied back only at the end. LoadGroupParameters fills a detail
' record from one column of a value table.
Partial Module PowerSearch
   ''' <summary>
   ''' Resets the counters and best-value trackers, then copies one column of a row-by-column table
   ''' into the detail. Rows 1 to 4 give power, alpha, N and NBase, row 16 gives P0, and rows 5
   ''' through MaxSets give each set's proportion.
   ''' </summary>
   Private Sub LoadGroupParameters(ByRef iteration As Integer, ByRef stepCount As Integer, ByRef column As Integer, ByRef bestValue As Double, ByRef bestPower As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef values As Double(,))
      iteration = 0
      stepCount = 0
      ' -1.7E+308 is near the most negative Double, so any real value compared against it will
      ' exceed it.
      bestValue = -1.7E+308
      bestPower = -1.7E+308
      detail.Power = values(1, column)
      detail.Alpha = values(2, column)
      detail.N = values(3, column)
      detail.NBase = values(4, column)
      detail.P0 = values(16, column)
      ' PSet is indexed by row number, so slots below 5 are left at zero and set proportions keep
      ' the same index as their table row.
      ReDim detail.PSet(detail.MaxSets)
      For setIndex As Integer = 5 To detail.MaxSets
         detail.PSet(setIndex) = values(setIndex, column)
      Next setIndex
   End Sub
   ''' <summary>
   ''' Rebuilds N from the per-group sizes and expands every treatment set into consecutive groups
   ''' that share its proportion. It picks the significance level, then computes power for each
   ''' group 2 through NumGroups against group 1. PowerCalc(1) is never written.
   ''' </summary>
   Private Sub ComputeGroupPower(ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
      Dim groupCount As Integer
      Dim labels() As String
      Dim setNumber As Integer
      Dim zValue As Double
      Dim groupIndex, setIndex, memberIndex, compareIndex As Integer
      LayoutBuilder5.ComputeGroupSizes(5, detail)
      ' N is recomputed as the sum of Ni after the sizing call, so whatever sizes that call leaves
      ' in Ni define the total.
      detail.N = 0
      For groupIndex = 1 To detail.NumGroups
         detail.N = detail.N + detail.Ni(groupIndex)
      Next groupIndex
      ' Labels are looked up as labels(setNumber + 1); slot 0 is an empty placeholder, so set 5
      ' takes labels(1).
      labels = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
      groupCount = 0
      ReDim detail.P(detail.NumGroups)
      ReDim detail.Gcnt(detail.NumGroups)
      ReDim detail.SetLab(detail.NumGroups)
      setNumber = -1
      For setIndex = 5 To detail.MaxSets
         setNumber = setNumber + 1
         If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
         ' Example: NGroups(5)=1 and NGroups(6)=2 give group 1 with set 5's label and no suffix,
         ' then groups 2 and 3 with set 6's label suffixed "1" and "2"; their Gcnt values are 1, 2
         ' and 2.
         For memberIndex = 1 To detail.NGroups(setIndex)
            groupCount = groupCount + 1
            detail.P(groupCount) = detail.PSet(setIndex)
            detail.SetLab(groupCount) = labels(setNumber + 1)
            If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupCount) += memberIndex.ToString
            detail.Gcnt(groupCount) = detail.NGroups(setIndex)
         Next memberIndex
      Next setIndex
      ReDim detail.PowerCalc(detail.NumGroups)
      ' Option 0 keeps alpha, option 1 divides it by the number of comparisons (0.05 with 4 groups
      ' gives 0.05/3 ≈ 0.0167), and option 2 divides it by a user value. Any other option leaves
      ' prop.AdjAlpha at its previous value.
      Select Case prop.BonferroniOption
         Case 0
            prop.AdjAlpha = detail.Alpha
         Case 1
            prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
         Case 2
            prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
      End Select
      detail.AdjAlpha = prop.AdjAlpha
      zValue = DistributionFunctions.InverseNormalNewtonRefined(detail.AdjAlpha)
      ' Taking the absolute value makes the critical value positive whichever tail the inverse
      ' returns.
      zValue = Math.Abs(zValue)
      For compareIndex = 2 To detail.NumGroups
         ComputePower(prop.WhichTest, zValue, detail.P(1), detail.P(compareIndex), detail.P0, detail.Ni(1), detail.Ni(compareIndex), detail.PowerCalc(compareIndex))
         ' PowerTrial is overwritten on each pass, so after the loop it holds the power of the
         ' last group.
         prop.T(prop.WhichTest).PowerTrial = detail.PowerCalc(compareIndex)
      Next compareIndex
   End Sub
   ''' <summary>
   ''' Returns the relative reduction 1 − numerator/denominator; for example, 3 and 4 give 0.25. A
   ''' zero or negative denominator returns the -1.7E+308 sentinel instead of dividing.
   ''' </summary>
   Private Function ComputeRatio(ByVal numerator As Double, ByVal denominator As Double) As Double
      If denominator > 0 Then ComputeRatio = 1 - numerator / denominator Else ComputeRatio = -1.7E+308
   End Function
   ''' <summary>
   ''' Normal-approximation power for one treatment-versus-control comparison. The null standard
   ''' error comes from the bounds that SolveOddsRatioBounds returns, and the alternative error from
   ''' the actual proportions. Power is then 1 − Φ((difference + zValue·nullError) / altError).
   ''' </summary>
   Private Sub ComputePower(ByVal whichTest As Integer, ByVal zValue As Double, ByVal controlP As Double, ByVal treatmentP As Double, ByVal nullP As Double, ByVal controlN As Double, ByVal treatmentN As Double, ByRef power As Double)
      Dim meanInverseN, shift, boundLow, boundHigh As Double
      Dim ratio As Double
      ' The ratio scales the control proportion to the null value; for example, controlP 0.2 and
      ' nullP 0.3 give 1.5. A zero control proportion sets the ratio to 0 instead of dividing by
      ' zero.
      If controlP > 0 Then ratio = nullP / controlP Else ratio = 0.0#
      Dim nullError As Double
      Dim altError As Double
      Dim difference As Double
      PowerCalculator24.SolveOddsRatioBounds(1, treatmentN, controlN, treatmentP, controlP, ratio, boundLow, boundHigh)
      meanInverseN = (1 / treatmentN + 1 / controlN) * 0.5
      nullError = PowerCalculator24.ComputeStandardError2(boundLow, boundHigh, treatmentN, controlN, ratio)
      altError = PowerCalculator24.ComputeStandardError2(treatmentP, controlP, treatmentN, controlN, ratio)
      ' With the example above, difference = treatmentP − 0.3, that is, the treatment's distance
      ' from the null-scaled control.
      difference = treatmentP - controlP * ratio
      ' Because shift is zero, the meanInverseN term adds nothing to the numerator below.
      shift = 0.0#
      ' For test 6, the null error is inflated by sqrt(N/(N−1)); 50 and 50 give sqrt(100/99) ≈
      ' 1.005. Abs keeps the square root defined when the combined size is below 1.
      If whichTest = 6 Then nullError = nullError * Math.Sqrt(Math.Abs((treatmentN + controlN) / (treatmentN + controlN - 1)))
      power = 1 - DistributionFunctions.NormalCdf2((difference + shift * meanInverseN + zValue * nullError) / altError)
   End Sub
   ''' <summary>
   ''' Single-comparison counterpart of ComputeGroupPower. It sets N to the control size plus one
   ''' group's size, rebuilds P, labels and Gcnt, and applies the same alpha adjustment. Only
   ''' PowerCalc(groupIndex) is written, so the caller must have sized PowerCalc and filled Ni,
   ''' because this routine does not size the groups.
   ''' </summary>
   Private Sub BuildTreatmentSetsForGroup(ByRef groupIndex As Integer, ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
      detail.N = detail.Ni(1) + detail.Ni(groupIndex)
      Dim groupCount As Integer
      Dim labels() As String
      Dim setNumber As Integer
      Dim zValue As Double
      Dim setIndex, memberIndex As Integer
      labels = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
      groupCount = 0
      ReDim detail.P(detail.NumGroups)
      ReDim detail.Gcnt(detail.NumGroups)
      ReDim detail.SetLab(detail.NumGroups)
      setNumber = -1
      For setIndex = 5 To detail.MaxSets
         setNumber = setNumber + 1
         If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
         For memberIndex = 1 To detail.NGroups(setIndex)
            groupCount = groupCount + 1
            detail.P(groupCount) = detail.PSet(setIndex)
            detail.SetLab(groupCount) = labels(setNumber + 1)
            If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupCount) += groupIndex.ToString
            detail.Gcnt(groupCount) = detail.NGroups(setIndex)
         Next memberIndex
      Next setIndex
      Select Case prop.BonferroniOption
         Case 0
            prop.AdjAlpha = detail.Alpha
         Case 1
            prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
         Case 2
            prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
      End Select
      detail.AdjAlpha = prop.AdjAlpha
      zValue = DistributionFunctions.InverseNormalNewtonRefined(detail.AdjAlpha)
      zValue = Math.Abs(zValue)
      ComputePower(prop.WhichTest, zValue, detail.P(1), detail.P(groupIndex), detail.P0, detail.Ni(1), detail.Ni(groupIndex), detail.PowerCalc(groupIndex))
   End Sub
   ''' <summary>
   ''' Expands the sets into groups, runs the search mode chosen by Nsearch on a working copy, then
   ''' rebuilds the display labels and copies the working record back into detail.
   ''' </summary>
   Private Sub RunPowerSearch(ByRef searchLimit As Double, ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
      detail.NumGroups = 0
      ' NumGroups is the sum of NGroups over sets 5 through MaxSets; sets with zero or negative
      ' counts add nothing.
      For setIndex As Integer = 5 To detail.MaxSets
         If detail.NGroups(setIndex) >= 1 Then detail.NumGroups = detail.NumGroups + detail.NGroups(setIndex)
      Next setIndex
      Dim groupCount As Integer = 0
      ReDim detail.P(detail.NumGroups)
      ReDim detail.ARatio(detail.NumGroups)
      ReDim detail.Gcnt(detail.NumGroups)
      ReDim detail.SetLab(detail.NumGroups)
      Dim setNumber As Integer
      setNumber = -1
      ' This first expansion labels each group with its set's ordinal as text and takes ARatio
      ' from MultSet. Gcnt is set only for the first member of each set; the labels and Gcnt are
      ' rebuilt after the search.
      For setIndex As Integer = 5 To detail.MaxSets
         setNumber = setNumber + 1
         If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
         For memberIndex As Integer = 1 To detail.NGroups(setIndex)
            groupCount = groupCount + 1
            detail.P(groupCount) = detail.PSet(setIndex)
            detail.ARatio(groupCount) = detail.MultSet(setIndex)
            detail.SetLab(groupCount) = setNumber.ToString
            If memberIndex = 1 Then detail.Gcnt(groupCount) = detail.NGroups(setIndex)
         Next memberIndex
      Next setIndex
      ReDim detail.Ni(detail.NumGroups)
      ReDim detail.Nc(detail.NumGroups)
      ' The search runs on this copy, and detail is replaced from it only after every mode
      ' finishes.
      Dim work As WinRatioTypes.MCcntlPropDetailType = CType(detail.Clone, WinRatioTypes.MCcntlPropDetailType)
      Dim lowestPower As Double
      Dim lowestRatioPower As Double
      Dim trialSize As Double
      Dim baseSize As Double
      Dim groupIndex, lowIndex, ratioIndex, ratioLowIndex As Integer
      ' Mode 0 searches NBase with all ratios equal to 1. Mode 1 fixes the control at NBase and
      ' searches one common treatment size. Mode 2 scales NBase by each ARatio. Mode 3 searches
      ' each treatment group separately. Mode 4 runs mode 2 and then a per-group search.
      Select Case work.Nsearch
         Case 0
            FormLauncher.ClampSampleSize(searchLimit)
            For groupIndex = 1 To work.NumGroups
               work.ARatio(groupIndex) = 1
            Next groupIndex
            ReDim work.PowerCalc(work.NumGroups)
            work.InputPower = 0
            Dim baseParms As WinRatioTypes.MALoopParmsType
            baseParms.InitDefaults()
            Do
               ' The trial size is written straight into NBase, which the power computation then
               ' reads through the group sizing.
               NextTrialSize(baseParms.iter, baseParms.Lower, baseParms.Upper, work.NBase)
               ComputeGroupPower(prop, work)
               ' Only the weakest comparison's power is passed on to the bounds update, so every
               ' group is judged by the smallest power among them.
               FindMinimumPower(work.PowerCalc, work.NumGroups, baseParms.MinPower)
               baseParms.ParmDbl = work.NBase
               PowerSearchStep.UpdateBoundsFromParms(work.Power, baseParms, searchLimit, panel)
            Loop Until ((baseParms.Lower = baseParms.Upper) Or baseParms.Finish)
         Case 1
            FormLauncher.ClampSampleSize(searchLimit)
            ReDim work.PowerCalc(work.NumGroups)
            work.InputPower = -1
            Dim trialParms As WinRatioTypes.MALoopParmsType
            trialParms.InitDefaults()
            trialSize = 0
            Do
               NextTrialSize(trialParms.iter, trialParms.Lower, trialParms.Upper, trialSize)
               For groupIndex = 1 To work.NumGroups
                  If groupIndex = 1 Then
                     work.Nc(1) = work.NBase
                     work.Ni(1) = work.NBase
                     ' N restarts at the control size on each pass, and every treatment group then
                     ' adds trialSize to it.
                     work.N = work.NBase
                  Else
                     work.Nc(groupIndex) = work.NBase
                     work.Ni(groupIndex) = trialSize
                     work.N = work.N + work.Ni(groupIndex)
                  End If
               Next groupIndex
               ComputeGroupPower(prop, work)
               FindMinimumPower(work.PowerCalc, work.NumGroups, trialParms.MinPower)
               trialParms.ParmDbl = trialSize
               PowerSearchStep.UpdateBoundsFromParms(work.Power, trialParms, searchLimit, panel)
            Loop Until ((trialParms.Lower = trialParms.Upper) Or trialParms.Finish)
         Case 2
            FormLauncher.ClampSampleSize(searchLimit)
            ReDim work.PowerCalc(work.NumGroups)
            work.InputPower = 1
            Dim ratioParms As WinRatioTypes.MALoopParmsType
            ratioParms.InitDefaults()
            Do
               NextTrialSize(ratioParms.iter, ratioParms.Lower, ratioParms.Upper, work.NBase)
               work.N = 0.0#
               For groupIndex = 1 To work.NumGroups
                  work.Nc(groupIndex) = work.Nc(1)
                  ' Example: NBase 1000 and ARatio 1.5 give Ni = 1500. The absolute value keeps
                  ' sizes non-negative if a ratio is negative.
                  work.Ni(groupIndex) = MathHelper.AbsValue(work.NBase * work.ARatio(groupIndex))
                  work.N = work.N + work.Ni(groupIndex)
               Next groupIndex
               ComputeGroupPower(prop, work)
               FindMinimumPower(work.PowerCalc, work.NumGroups, ratioParms.MinPower)
               ratioParms.ParmDbl = work.NBase
               PowerSearchStep.UpdateBoundsFromParms(work.Power, ratioParms, searchLimit, panel)
            Loop Until ((ratioParms.Lower = ratioParms.Upper) Or ratioParms.Finish)
         Case 3
            FormLauncher.ClampSampleSize(searchLimit)
            ReDim work.PowerCalc(work.NumGroups)
            work.InputPower = -1
            ' Each treatment group has its own search state, so one group's bracket does not
            ' affect another's.
            Dim groupParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
            For groupIndex = 1 To work.NumGroups
               groupParms(groupIndex).InitDefaults()
            Next groupIndex
            ReDim work.PowerCalc(work.NumGroups)
            For groupIndex = 2 To work.NumGroups
               Do
                  ' The control is set only when the first treatment group starts.
                  ' BuildTreatmentSetsForGroup overwrites N with control plus current group, so
                  ' the running sum here is not what the power uses.
                  If groupIndex = 2 Then
                     work.Nc(1) = work.NBase
                     work.Ni(1) = work.NBase
                     work.N = work.NBase
                  End If
                  NextTrialSize(groupParms(groupIndex).iter, groupParms(groupIndex).Lower, groupParms(groupIndex).Upper, groupParms(groupIndex).TrialNt)
                  work.Nc(groupIndex) = work.NBase
                  work.Ni(groupIndex) = groupParms(groupIndex).TrialNt
                  work.N = work.N + work.Ni(groupIndex)
                  BuildTreatmentSetsForGroup(groupIndex, prop, work)
                  groupParms(groupIndex).MinPower = work.PowerCalc(groupIndex)
                  groupParms(groupIndex).ParmDbl = groupParms(groupIndex).TrialNt
                  PowerSearchStep.UpdateBoundsFromParms(work.Power, groupParms(groupIndex), searchLimit, panel)
               Loop Until ((groupParms(groupIndex).Lower = groupParms(groupIndex).Upper) Or groupParms(groupIndex).Finish)
            Next groupIndex
            ' lowestPower starts at 1 and ends as the smallest PowerCalc among groups 2 and up.
            lowestPower = 1
            For lowIndex = 2 To work.NumGroups
               If work.PowerCalc(lowIndex) < lowestPower Then lowestPower = work.PowerCalc(lowIndex)
            Next lowIndex
         Case 4
            FormLauncher.ClampSampleSize(searchLimit)
            ReDim work.PowerCalc(work.NumGroups)
            work.InputPower = 1
            Dim allocParms As WinRatioTypes.MALoopParmsType
            allocParms.InitDefaults()
            Do
               NextTrialSize(allocParms.iter, allocParms.Lower, allocParms.Upper, work.NBase)
               work.N = 0.0#
               For groupIndex = 1 To work.NumGroups
                  work.Nc(groupIndex) = work.Nc(1)
                  work.Ni(groupIndex) = MathHelper.AbsValue(work.NBase * work.ARatio(groupIndex))
                  work.N = work.N + work.Ni(groupIndex)
               Next groupIndex
               ComputeGroupPower(prop, work)
               FindMinimumPower(work.PowerCalc, work.NumGroups, allocParms.MinPower)
               allocParms.ParmDbl = work.NBase
               PowerSearchStep.UpdateBoundsFromParms(work.Power, allocParms, searchLimit, panel)
            Loop Until ((allocParms.Lower = allocParms.Upper) Or allocParms.Finish)
            ' baseSize keeps the NBase found by the first, all-groups stage before the per-group
            ' stage begins.
            baseSize = work.NBase
            FormLauncher.ClampSampleSize(searchLimit)
            ReDim work.PowerCalc(work.NumGroups)
            work.InputPower = -1
            Dim groupTrialParms(work.NumGroups) As WinRatioTypes.MALoopParmsType
            For groupIndex = 1 To work.NumGroups
               groupTrialParms(groupIndex).InitDefaults()
            Next groupIndex
            ReDim work.PowerCalc(work.NumGroups)
            For ratioIndex = 2 To work.NumGroups
               Do
                  ' The control is resized on every pass as NBase·ARatio(1); for example, 800 ×
                  ' 1.25 gives 1000.
                  work.Nc(1) = work.NBase * work.ARatio(1)
                  work.Ni(1) = work.Nc(1)
                  work.N = work.Nc(1)
                  NextTrialSize(groupTrialParms(ratioIndex).iter, groupTrialParms(ratioIndex).Lower, groupTrialParms(ratioIndex).Upper, groupTrialParms(ratioIndex).TrialNt)
                  work.Nc(ratioIndex) = work.Nc(1)
                  work.Ni(ratioIndex) = groupTrialParms(ratioIndex).TrialNt
                  work.N = work.N + work.Ni(ratioIndex)
                  BuildTreatmentSetsForGroup(ratioIndex, prop, work)
                  groupTrialParms(ratioIndex).MinPower = work.PowerCalc(ratioIndex)
                  groupTrialParms(ratioIndex).ParmDbl = groupTrialParms(ratioIndex).TrialNt
                  PowerSearchStep.UpdateBoundsFromParms(work.Power, groupTrialParms(ratioIndex), searchLimit, panel)
               Loop Until ((groupTrialParms(ratioIndex).Lower = groupTrialParms(ratioIndex).Upper) Or groupTrialParms(ratioIndex).Finish)
            Next ratioIndex
            lowestRatioPower = 1
            For ratioLowIndex = 2 To work.NumGroups
               If work.PowerCalc(ratioLowIndex) < lowestRatioPower Then lowestRatioPower = work.PowerCalc(ratioLowIndex)
            Next ratioLowIndex
      End Select
      ' For every mode, this rebuilds P, Gcnt for every member, and labels using the resource
      ' names and member suffixes, replacing the ordinal labels from the first expansion.
      Dim labels() As String
      labels = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
      Dim labelCount As Integer = 0
      ReDim work.P(work.NumGroups)
      ReDim work.Gcnt(work.NumGroups)
      ReDim work.SetLab(work.NumGroups)
      Dim labelSet As Integer
      labelSet = -1
      Dim labelSetIndex, labelMemberIndex As Integer
      For labelSetIndex = 5 To work.MaxSets
         labelSet = labelSet + 1
         If work.NGroups(labelSetIndex) > 1 Then work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
         For labelMemberIndex = 1 To work.NGroups(labelSetIndex)
            labelCount = labelCount + 1
            work.P(labelCount) = work.PSet(labelSetIndex)
            work.SetLab(labelCount) = labels(labelSet + 1)
            If work.NGroups(labelSetIndex) > 1 Then work.SetLab(labelCount) += labelMemberIndex.ToString
            work.Gcnt(labelCount) = work.NGroups(labelSetIndex)
         Next labelMemberIndex
      Next labelSetIndex
      ' Copying the working record back is how the caller receives the searched sizes and powers.
      detail = CType(work.Clone, WinRatioTypes.MCcntlPropDetailType)
   End Sub
   ''' <summary>
   ''' Starts at 1 and scans indexes 2 through groupTotal, skipping the control. For example, powers
   ''' 0.85 and 0.78 give 0.78, and a groupTotal below 2 leaves 1.
   ''' </summary>
   Private Sub FindMinimumPower(ByRef powers() As Double, ByRef groupTotal As Integer, ByRef minPower As Double)
      minPower = 1
      For groupIndex As Integer = 2 To groupTotal
         If powers(groupIndex) < minPower Then minPower = powers(groupIndex)
      Next groupIndex
   End Sub
   ''' <summary>
   ''' Text that is not numeric yields Globals.MaxIterations2. Numbers are clamped to the range 100
   ''' to 1e12, so "50" becomes 100.
   ''' </summary>
   Private Function ParseSampleSize(ByVal value As Object) As Double
      Dim text As String = UCase(Trim(CStr(value)))
      ParseSampleSize = Globals.MaxIterations2
      If MathHelper.IsNumber(text) <> 0 Then
         ParseSampleSize = CDbl(text)
         If ParseSampleSize < 100 Then ParseSampleSize = 100
         If ParseSampleSize > 1000000000000.0# Then ParseSampleSize = 1000000000000.0#
      End If
   End Function
   ''' <summary>
   ''' The first call proposes 1000. After that it steps up from lower by a fraction that shrinks
   ''' with the bracket width, then bisects once the bracket is narrow. Fix truncates toward zero.
   ''' </summary>
   Private Sub NextTrialSize(ByRef iteration As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trialSize As Double)
      iteration = iteration + 1
      Dim span As Double
      Select Case iteration
         Case 1
            trialSize = 1000.0#
         Case Else
            span = upper - lower
            ' A bracket of width 1 or less collapses lower onto upper, so the trial becomes upper
            ' and the caller's Lower = Upper test ends the loop.
            If span <= 1 Then
               lower = upper
               span = 0.0#
            End If
            ' Example: lower 0 and upper 100000 give span 100000 and trial 50.
            If span > 9000.0# Then
               trialSize = Fix(lower + span * 0.0005)
               Exit Sub
            End If
            ' Example: lower 1000 and upper 3000 give span 2000 and trial 1020.
            If span > 1010 Then
               trialSize = Fix(lower + span * 0.01)
               Exit Sub
            End If
            ' Example: lower 100 and upper 300 give span 200 and trial 120.
            If span > 110 Then
               trialSize = Fix(lower + span * 0.1)
               Exit Sub
            End If
            ' Example: lower 10 and upper 50 bisect to 30.
            trialSize = Fix((lower + upper) / 2)
      End Select
   End Sub
   ''' <summary>
   ''' Names Column0 through Column30 map one to one onto the integers 0 to 30.
   ''' </summary>
   Private Enum ColumnKeys As Integer
      Column0 = 0
      Column1 = 1
      Column2 = 2
      Column3 = 3
      Column4 = 4
      Column5 = 5
      Column6 = 6
      Column7 = 7
      Column8 = 8
      Column9 = 9
      Column10 = 10
      Column11 = 11
      Column12 = 12
      Column13 = 13
      Column14 = 14
      Column15 = 15
      Column16 = 16
      Column17 = 17
      Column18 = 18
      Column19 = 19
      Column20 = 20
      Column21 = 21
      Column22 = 22
      Column23 = 23
      Column24 = 24
      Column25 = 25
      Column26 = 26
      Column27 = 27
      Column28 = 28
      Column29 = 29
      Column30 = 30
   End Enum
End Module
