Partial Module GroupPowerCalculator

    ''' <summary>
    ''' Copies one scenario, that column of matrix, into detail. Rows 1-4 hold power, alpha, N and NBase, and
    ''' rows 5 to MaxSets hold one proportion per set, so matrix needs at least MaxSets rows.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef lastColumn As Integer, ByRef firstColumn As Integer, ByRef column As Integer, ByRef e As Double, ByRef f As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef matrix As Double(,))
        ' Copy data to Main Prop data type for data passed in array.

        lastColumn = 0 ' array column index for last readin data
        firstColumn = 0 ' array column for first readin data
        ' -1.7E+308 sits near the bottom of the Double range, so it marks the value as not yet
        ' set.
        e = -1.7E+308 '  garbage  MinH ' initialization
        f = -1.7E+308 '  garbage  MinH ' initialization

        detail.Power = matrix(1, column)
        detail.Alpha = matrix(2, column)
        detail.N = matrix(3, column)
        detail.NBase = matrix(4, column)

        ' ReDim drops earlier contents, so PSet(0) to PSet(4) are left at 0 and only 5 to MaxSets
        ' are filled.
        ReDim detail.PSet(detail.MaxSets)
        For i = 5 To detail.MaxSets
            detail.PSet(i) = matrix(i, column)
        Next i
    End Sub

    ''' <summary>
    ''' Adjusts alpha for the k-1 comparisons with group 1, the control, then stores power for each
    ''' treatment group g in b.PowerCalc(g). a.T keeps only the last comparison's figures.
    ''' </summary>
    Private Sub CalcGroupPower(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        ' Set up the detail data type variables for calling
        ' the actual test power/sample size underlying routines
        ' and returns the power in A.T(a.WhichTest).PowerTrial

        ' a is the MCCntl (main control parameters, includes array where "answer" goes)
        ' b is the Detail control parameters (only used by called routines to calculate an entry)
        Dim a1 As Double
        Dim a2 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim d1 As Double, d2 As Double, d3 As Double, d4 As Double, d5 As Double
        Dim zCrit As Double
        Dim nFactor As Double
        Dim clv As WinRatioTypes.PassP2CType
        Dim groupNumber As Integer
        Dim names() As String, nm As Integer
        Dim tempd As Double
        Dim x As Integer, y As Integer

        LayoutBuilder5.ComputeGroupSizes(5, b)
        ' N is rebuilt as the sum of Ni(1) to Ni(NumGroups), so any earlier value is dropped.
        b.N = 0.0
        For i = 1 To b.NumGroups
            b.N += b.Ni(i)
        Next i

        '   Copy information from PSet to P array
        names = {"", v(151), v(140), v(120), v(100), v(40), vbNullString, v(43), v(128), v(92), v(49), v(94)}
        groupNumber = 0
        ' The loop below spreads the sets over groups: with NGroups(5)=1 and NGroups(6)=2,
        ' P(1)=PSet(5) and P(2)=P(3)=PSet(6). The NGroups total must not exceed NumGroups.
        ReDim b.P(b.NumGroups), b.Gcnt(b.NumGroups), b.SetLab(b.NumGroups)
        nm = -1
        For x = 5 To b.MaxSets
            nm = nm + 1
            If b.NGroups(x) > 1 Then
                ' This is only incremented here and never reset, so it counts across every call.
                b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            End If
            For y = 1 To b.NGroups(x)
                groupNumber = groupNumber + 1
                b.P(groupNumber) = b.PSet(x)
                ' Set x takes names(x-4), so MaxSets above 15 runs past the end of names. A set
                ' with several groups gets suffixes 1, 2 and so on.
                b.SetLab(groupNumber) = names(nm + 1)
                If b.NGroups(x) > 1 Then
                    b.SetLab(groupNumber) = b.SetLab(groupNumber) & y.ToString
                End If
                b.Gcnt(groupNumber) = b.NGroups(x)
            Next y
        Next x

        ReDim b.PowerCalc(b.NumGroups)

        Select Case a.BonferroniOption
            Case 0 : a.AdjAlpha = b.Alpha ' None
            ' Option 1 divides by the number of comparisons with the control: alpha 0.05 with 5
            ' groups gives 0.0125. This needs at least two groups. Any option other than 0 to 2
            ' leaves AdjAlpha unchanged.
            Case 1 : a.AdjAlpha = b.Alpha / (b.NumGroups - 1) ' k-1
            Case 2 : a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select

        b.AdjAlpha = a.AdjAlpha 'changed 01/03/2013
        tempd = a.AdjAlpha / b.Sides
        b2 = DistributionFunctions.InverseNormalNewtonRefined(tempd) ' This is the approx. For large sample 2-sample
        Select Case a.AltHypo
            Case 1 : a1 = b.AdjAlpha 'Additional Added 5/3/11 .AdjAlpha changed 01/03/2013
            Case 2 : a1 = 1 - b.AdjAlpha 'Added 5/3/11 .AdjAlpha changed 01/03/2013
            Case 3 : a1 = b.AdjAlpha / b.Sides 'Added 5/3/11
        End Select
        zCrit = DistributionFunctions.InverseNormalNewtonRefined(a1)
        ' The absolute value makes zCrit a positive magnitude whichever tail the quantile came
        ' from. For example, AdjAlpha 0.05 with Sides 2 takes the quantile at 0.025 and gives
        ' 1.96.
        zCrit = Math.Abs(zCrit)

        For g = 2 To b.NumGroups '(g vs 1) comparisons To control
            b1 = b.P(1)
            b2 = b.P(g)
            ' a2 and b1 belong to the control group, and a1 and b2 belong to treatment group g.
            a2 = b.Ni(1)
            a1 = b.Ni(g)
            ' This is half the sum of the reciprocal sizes: sizes 50 and 100 give (0.02+0.01)/2 =
            ' 0.015. It is subtracted from the difference only when d5 is 1.
            nFactor = (1.0 / a1 + 1.0 / a2) * 0.5
            ' The approximation is used when either group is larger than MaxNExactPower, or when
            ' ForceApprox or CalcApproxPower is set.
            If (a.MaxNExactPower < a1 Or a.MaxNExactPower < a2) Or a.ForceApprox Or a.CalcApproxPower Then ' Give approximation directly
                ' This flag is set only when exact power was requested but a group size ruled it
                ' out. It is never cleared here.
                If a.CalcApproxPower = 0 And (a.MaxNExactPower < a1 Or a.MaxNExactPower < a2) Then a.ApproxUsedForExact = 1
                Select Case a.WhichTest
                    Case 1, 6, 7  ' Wald type test
                        ' d1 is the pooled proportion. A control of 100 at 0.3 and a treatment of
                        ' 50 at 0.5 give (30+25)/150 = 0.367.
                        d1 = (a2 * b1 + a1 * b2) / (a1 + a2)
                        ' Every standard error call gets -1 in its last argument, so tempd is
                        ' reset before each one.
                        tempd = -1
                        ' d2 is the standard error under the null and sets the critical distance.
                        ' d3 is the standard error under the alternative and scales it.
                        d2 = PowerCalculator24.ComputeStandardError2(d1, d1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 0
                    Case 2
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 0
                    Case 0, 3 ' These were changed around 10/09/2012
                        d1 = (a2 * b1 + a1 * b2) / (a1 + a2)
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(d1, d1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 1
                    Case 4
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 1
                    Case 5
                        d1 = (a2 * b1 + a1 * b2) / (a1 + a2)
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(d1, d1, a1, a2, tempd)
                        ' This multiplies by sqrt(N/(N-1)): a total of 150 gives about 1.0034.
                        d2 = d2 * Math.Sqrt((a1 + a2) / (a1 + a2 - 1))
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d3 = d3 * Math.Sqrt((a1 + a2) / (a1 + a2 - 1))
                        d4 = b2 - b1
                        d5 = 0
                    Case Else
                        d5 = 0
                End Select
                Select Case a.AltHypo 'Power
                    Case 1
                        ' For AltHypo 1 (treatment higher), power is the chance the difference d4
                        ' clears the critical value zCrit*d2 plus any correction.
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((d4 - d5 * nFactor - zCrit * d2) / d3)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                    Case 2
                        ' For AltHypo 2, beta is taken first, and power is its complement, the
                        ' lower tail.
                        a.T(a.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((d4 + d5 * nFactor + zCrit * d2) / d3)
                        a.T(a.WhichTest).PowerTrial = 1 - a.T(a.WhichTest).BetaTrial
                    Case Else
                        ' In the two-sided case, power adds both rejection tails.
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((d4 - d5 * nFactor - zCrit * d2) / d3) + 1 - DistributionFunctions.NormalCdf2((d4 + d5 * nFactor + zCrit * d2) / d3)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                End Select
                ' ActAlpha is left at -1.7E+308 on the approximation path, so readers must not
                ' treat it as a real alpha.
                a.T(a.WhichTest).ActAlpha = -1.7E+308  ' garbage  MinH ' this is not used here
                b.PowerCalc(g) = a.T(a.WhichTest).PowerTrial
            Else
                If a.T(0).Active Then
                    Select Case a.AltHypo
                        Case 1
                            ' The exact result is read back from a.T(0).PowerTrial on the next
                            ' line. CInt rounds any fractional group size.
                            ExactTestMath.ComputeExactPValue(CInt(a1), CInt(a2), b2, b1, b.AdjAlpha, a.T(0).PowerTrial)
                            a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
                            a.T(0).ActAlpha = -1.7E+308 '  garbage  MinH ' not used with this method
                        Case 2
                            ' Sizes and proportions are swapped, so the lower alternative is
                            ' computed as the upper one with the roles reversed.
                            ExactTestMath.ComputeExactPValue(CInt(a2), CInt(a1), b1, b2, b.AdjAlpha, a.T(0).PowerTrial)
                            a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
                            a.T(0).ActAlpha = -1.7E+308 '  garbage  MinH ' not used with this method
                        Case Else

                            ' In the two-sided case, the joint routine is used, and it also
                            ' returns the attained alpha.
                            clv.N1 = a1
                            clv.N2 = a2
                            clv.P1 = b2
                            clv.P2 = b1
                            clv.TargetAlpha = b.AdjAlpha
                            clv.ID = 1
                            PowerCalculator24.ComputeOverallPower(clv)

                            a.T(0).BetaTrial = 1 - clv.Power
                            a.T(0).PowerTrial = clv.Power
                            a.T(0).ActAlpha = clv.ActAlpha
                            a.T(0).ZCrit = -1.7E+308 '  garbage  MinH ' not used with this method
                    End Select
                Else
                    ' An inactive exact test leaves sentinels rather than 0, so it cannot be
                    ' mistaken for zero power.
                    a.T(0).PowerTrial = -1.7E+308 '  garbage  MinH ' not active now
                    a.T(0).BetaTrial = -1.7E+308 '  garbage  MinH ' not active now
                    a.T(0).ActAlpha = -1.7E+308 '  garbage  MinH ' not active now
                End If
                ' Exact results go into T(0), so PowerCalc(g) shows them only when WhichTest is 0.
                b.PowerCalc(g) = a.T(a.WhichTest).PowerTrial
            End If
        Next g
    End Sub

    ''' <summary>
    ''' Fills b.PowerCalc and a.T by the same group layout, alpha adjustment and per-comparison
    ''' rules as CalcGroupPower.
    ''' </summary>
    Private Sub CalcGroupPowerAlt(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        ' Set up the detail data type variables for calling
        ' the actual test power/sample size underlying routines
        ' and returns the power in A.T(a.WhichTest).PowerTrial

        ' a is the MCCntl (main control parameters, includes array where "answer" goes)
        ' b is the Detail control parameters (only used by called routines to calculate an entry)
        Dim a1 As Double
        Dim a2 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim d1 As Double, d2 As Double, d3 As Double, d4 As Double, d5 As Double
        Dim zCrit As Double
        Dim nFactor As Double
        Dim clv As WinRatioTypes.PassP2CType
        Dim groupNumber As Integer
        Dim names() As String, nm As Integer
        Dim tempd As Double
        Dim x As Integer, y As Integer

        LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0.0
        For i = 1 To b.NumGroups
            b.N += b.Ni(i)
        Next i

        '   Copy information from PSet to P array
        names = {"", v(151), v(140), v(120), v(100), v(40), vbNullString, v(43), v(128), v(92), v(49), v(94)}
        groupNumber = 0
        ReDim b.P(b.NumGroups), b.Gcnt(b.NumGroups), b.SetLab(b.NumGroups)
        nm = -1
        For x = 5 To b.MaxSets
            nm = nm + 1
            If b.NGroups(x) > 1 Then
                b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            End If
            For y = 1 To b.NGroups(x)
                groupNumber = groupNumber + 1
                b.P(groupNumber) = b.PSet(x)
                b.SetLab(groupNumber) = names(nm + 1)
                If b.NGroups(x) > 1 Then
                    b.SetLab(groupNumber) = b.SetLab(groupNumber) & y.ToString
                End If
                b.Gcnt(groupNumber) = b.NGroups(x)
            Next y
        Next x

        ReDim b.PowerCalc(b.NumGroups)

        Select Case a.BonferroniOption
            Case 0 : a.AdjAlpha = b.Alpha ' None
            ' Alpha is divided by the k-1 comparisons with the control, so NumGroups must be at
            ' least 2.
            Case 1 : a.AdjAlpha = b.Alpha / (b.NumGroups - 1) ' k-1
            Case 2 : a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select

        b.AdjAlpha = a.AdjAlpha 'changed 01/03/2013
        tempd = a.AdjAlpha / b.Sides
        b2 = DistributionFunctions.InverseNormalNewtonRefined(tempd) ' This is the approx. For large sample 2-sample
        Select Case a.AltHypo
            Case 1 : a1 = b.AdjAlpha 'Additional Added 5/3/11 .AdjAlpha changed 01/03/2013
            Case 2 : a1 = 1 - b.AdjAlpha 'Added 5/3/11 .AdjAlpha changed 01/03/2013
            Case 3 : a1 = b.AdjAlpha / b.Sides 'Added 5/3/11
        End Select
        zCrit = DistributionFunctions.InverseNormalNewtonRefined(a1)
        zCrit = Math.Abs(zCrit)

        For g = 2 To b.NumGroups '(g vs 1) comparisons To control
            b1 = b.P(1)
            b2 = b.P(g)
            a2 = b.Ni(1)
            a1 = b.Ni(g)
            nFactor = (1.0 / a1 + 1.0 / a2) * 0.5
            ' Either group above MaxNExactPower, ForceApprox or CalcApproxPower selects the normal
            ' approximation.
            If (a.MaxNExactPower < a1 Or a.MaxNExactPower < a2) Or a.ForceApprox Or a.CalcApproxPower Then ' Give approximation directly
                If a.CalcApproxPower = 0 And (a.MaxNExactPower < a1 Or a.MaxNExactPower < a2) Then a.ApproxUsedForExact = 1
                Select Case a.WhichTest
                    Case 1, 6, 7  ' Wald type test
                        d1 = (a2 * b1 + a1 * b2) / (a1 + a2)
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(d1, d1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 0
                    Case 2
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 0
                    Case 0, 3 ' These were changed around 10/09/2012
                        d1 = (a2 * b1 + a1 * b2) / (a1 + a2)
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(d1, d1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 1
                    Case 4
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d4 = b2 - b1
                        d5 = 1
                    Case 5
                        d1 = (a2 * b1 + a1 * b2) / (a1 + a2)
                        tempd = -1
                        d2 = PowerCalculator24.ComputeStandardError2(d1, d1, a1, a2, tempd)
                        d2 = d2 * Math.Sqrt((a1 + a2) / (a1 + a2 - 1))
                        tempd = -1
                        d3 = PowerCalculator24.ComputeStandardError2(b2, b1, a1, a2, tempd)
                        d3 = d3 * Math.Sqrt((a1 + a2) / (a1 + a2 - 1))
                        d4 = b2 - b1
                        d5 = 0
                    Case Else
                        d5 = 0
                End Select
                Select Case a.AltHypo 'Power
                    Case 1
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((d4 - d5 * nFactor - zCrit * d2) / d3)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                    Case 2
                        a.T(a.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((d4 + d5 * nFactor + zCrit * d2) / d3)
                        a.T(a.WhichTest).PowerTrial = 1 - a.T(a.WhichTest).BetaTrial
                    Case Else
                        a.T(a.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((d4 - d5 * nFactor - zCrit * d2) / d3) + 1 - DistributionFunctions.NormalCdf2((d4 + d5 * nFactor + zCrit * d2) / d3)
                        a.T(a.WhichTest).BetaTrial = 1 - a.T(a.WhichTest).PowerTrial
                End Select
                a.T(a.WhichTest).ActAlpha = -1.7E+308  ' garbage  MinH ' this is not used here
                b.PowerCalc(g) = a.T(a.WhichTest).PowerTrial
            Else
                If a.T(0).Active Then
                    Select Case a.AltHypo
                        Case 1
                            ExactTestMath.ComputeExactPValue(CInt(a1), CInt(a2), b2, b1, b.AdjAlpha, a.T(0).PowerTrial)
                            a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
                            a.T(0).ActAlpha = -1.7E+308 '  garbage  MinH ' not used with this method
                        Case 2
                            ' Reversed roles turn the lower alternative into an upper-tail exact
                            ' calculation.
                            ExactTestMath.ComputeExactPValue(CInt(a2), CInt(a1), b1, b2, b.AdjAlpha, a.T(0).PowerTrial)
                            a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
                            a.T(0).ActAlpha = -1.7E+308 '  garbage  MinH ' not used with this method
                        Case Else

                            clv.N1 = a1
                            clv.N2 = a2
                            clv.P1 = b2
                            clv.P2 = b1
                            clv.TargetAlpha = b.AdjAlpha
                            clv.ID = 1
                            PowerCalculator24.ComputeOverallPower(clv)

                            a.T(0).BetaTrial = 1 - clv.Power
                            a.T(0).PowerTrial = clv.Power
                            a.T(0).ActAlpha = clv.ActAlpha
                            a.T(0).ZCrit = -1.7E+308 '  garbage  MinH ' not used with this method
                    End Select
                Else
                    a.T(0).PowerTrial = -1.7E+308 '  garbage  MinH ' not active now
                    a.T(0).BetaTrial = -1.7E+308 '  garbage  MinH ' not active now
                    a.T(0).ActAlpha = -1.7E+308 '  garbage  MinH ' not active now
                End If
                b.PowerCalc(g) = a.T(a.WhichTest).PowerTrial
            End If
        Next g
    End Sub

    ''' <summary>Set label held in the hidden string table under key.</summary>
    Private Function v(ByVal key As Integer) As String
        Return StringTable.GetResourceString(key)
    End Function

End Module
