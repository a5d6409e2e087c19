' Computes statistical power for comparing each treatment group against group 1, working on the
' detail record NDet and the control record PCntl. LoadDetailParameters fills NDet from one column
' of a saved matrix. The group routines then expand the parameter sets into per-group means and
' labels, set an adjusted alpha from PCntl.BonferroniOption, and pass each group's relative mean,
' relative standard deviation and sizes to ComputeTrialPower. Each result lands in
' PCntl.T(0).PowerTrial before it is copied to NDet.PowerCalc(K), so that field is shared scratch
' state. ComputeProportionPower is a separate normal-approximation power for two proportions, and
' -1.7E+308 marks a power that was not computed.
Partial Module PowerCalculator13

    ''' <summary>
    ''' Reads column TCount of SaveDetail. Rows 1 to 4 hold power, alpha, N and base N, rows 5 to
    ''' MaxSets hold the per-set values, row 16 holds the standard deviation, and row 17 supplies
    ''' both NIM and R0. NDet.MaxSets must already be set, and SaveDetail must have at least 17
    ''' rows.
    ''' </summary>
    Private Sub LoadDetailParameters(ByRef GCount As Integer,
                                     ByRef PowType As Integer,
                                     ByRef TCount As Integer,
                                     ByRef Power As Double,
                                     ByRef BetaVal As Double,
                                     ByRef NDet As WinRatioTypes.MCcntlPropDetailType,
                                     ByRef SaveDetail(,) As Double)
        '  Routine to load a saved power detail record

        Dim I As Integer

        GCount = 0
        PowType = 0

        ' Power and BetaVal are reset to the -1.7E+308 not-computed sentinel; the saved power goes
        ' only into NDet.Power.
        Power = -1.7E+308
        BetaVal = -1.7E+308
        NDet.Power = SaveDetail(1, TCount)
        NDet.Alpha = SaveDetail(2, TCount)
        NDet.N = SaveDetail(3, TCount)
        NDet.NBase = SaveDetail(4, TCount)

        ' PSet is sized to MaxSets so it is indexed by the same row numbers as SaveDetail; slots 0
        ' to 4 stay zero and only slot 5 onward carries set values.
        ReDim NDet.PSet(NDet.MaxSets)
        For I = 5 To NDet.MaxSets
            NDet.PSet(I) = SaveDetail(I, TCount)
        Next I

        NDet.SD = SaveDetail(16, TCount)
        NDet.NIM = SaveDetail(17, TCount)
        NDet.R0 = SaveDetail(17, TCount)

    End Sub

    ''' <summary>
    ''' Fills NDet.PowerCalc(2..NumGroups) with the power of each group against group 1 at a
    ''' multiplicity-adjusted alpha. NDet.PSet, NGroups, MaxSets, Alpha, SD and R0 must be set
    ''' first, for example by LoadDetailParameters. PowerCalc(1) is left at zero by the ReDim.
    ''' </summary>
    Private Sub ComputeBonferroniGroupPower(ByRef PCntl As WinRatioTypes.MCcntlPropType,
                                            ByRef NDet As WinRatioTypes.MCcntlPropDetailType)
        '  Compute power of each group versus group 1

        Dim I As Integer
        Dim J As Integer

        Dim NTmp As Double
        Dim DF As Double
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim T4 As Double

        Dim K As Integer
        Dim SetCount As Integer

        ' Must run before the sum below, which reads NDet.NumGroups and NDet.Ni afterwards.
        LayoutBuilder5.ComputeGroupSizes(5, NDet)

        '  Compute overall N -------------------------------------------------------
        With NDet
            ' N is rebuilt as the sum of all group sizes, replacing any value loaded from the
            ' saved record.
            .N = 0

            For I = 1 To .NumGroups
                .N = .N + .Ni(I)
            Next I
        End With

        ' Index 0 is an empty placeholder, so set I (counting from 5) maps to entry I - 4; the
        ' eleven labels cover sets 5 to 15, and a larger MaxSets would index past the table.
        Dim LabelTable() As String = {"",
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

        '  Get total # of groups/cells
        '-  Create new data for array
        Dim EnterNumberOfGroupsNum As Integer = 0

        '  Set labels for groups and count cases where multiple treatments
        '  assigned to each group.
        'X Assumes sets are one-group, two-group or three-group sets
        With NDet

            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)


            ' SetCount runs 0, 1, 2, ... alongside I = 5, 6, 7, ..., giving the label index
            ' SetCount + 1.
            SetCount = -1
            For I = 5 To .MaxSets
                SetCount = SetCount + 1

                ' MultipleTreatmentSets is only incremented here, so the count adds to whatever
                ' value NDet already holds.
                If .NGroups(I) > 1 Then .MultipleTreatmentSets = .MultipleTreatmentSets + 1

                ' Sets are flattened into consecutive group slots, and the total of
                ' NGroups(5..MaxSets) must not exceed NumGroups. Example: NGroups(5)=1 and
                ' NGroups(6)=2 make group 1 = PSet(5) with the first label, and groups 2 and 3 =
                ' PSet(6), labelled with the second label plus "1" and "2", each with Gcnt 2.
                For J = 1 To .NGroups(I)
                    EnterNumberOfGroupsNum = EnterNumberOfGroupsNum + 1
                    .P(EnterNumberOfGroupsNum) = .PSet(I)
                    .SetLab(EnterNumberOfGroupsNum) = LabelTable(SetCount + 1)
                    If .NGroups(I) > 1 Then .SetLab(EnterNumberOfGroupsNum) = .SetLab(EnterNumberOfGroupsNum) & J.ToString
                    .Gcnt(EnterNumberOfGroupsNum) = .NGroups(I)
                Next J
            Next I
        End With


        '  Update alpha
        ReDim NDet.PowerCalc(NDet.NumGroups)

        ' Option 1 divides by the number of comparisons against group 1, so alpha 0.05 with 4
        ' groups gives 0.05 / 3 ≈ 0.0167. Option 2 divides by a user-given count, and any other
        ' option leaves PCntl.AdjAlpha as it was.
        Select Case PCntl.BonferroniOption
            Case 0
                PCntl.AdjAlpha = NDet.Alpha
            Case 1
                PCntl.AdjAlpha = NDet.Alpha / (NDet.NumGroups - 1)
            Case 2
                PCntl.AdjAlpha = NDet.Alpha / PCntl.BonferroniValue
        End Select


        ' Mirrored into NDet, because ComputeTrialPower is passed NDet.AdjAlpha rather than the
        ' PCntl copy.
        NDet.AdjAlpha = PCntl.AdjAlpha

        ' Group 1 is the reference, so the loop starts at 2 and scales every group by group 1's
        ' mean, giving relative mean P(K)/P(1) and relative standard deviation SD/P(1). For
        ' P(1)=10, P(K)=12 and SD=5 it passes 1.2 and 0.5; a P(1) of zero gives non-finite ratios.
        For K = 2 To NDet.NumGroups
            '  Compute beta, power ------------------------------------------------
            T1 = NDet.P(1)
            T2 = NDet.P(K)
            T3 = NDet.Ni(1)
            T4 = NDet.Ni(K)
            DF = T3 + T4 - 2
            NTmp = NDet.R0
            T2 = T2 / T1 'Relative mean
            T1 = NDet.SD / T1 'Relative standard deviation

            ' Argument order matters: R0 goes in as the reference value, group K's size as N2 and
            ' group 1's size as N1.
            ComputeTrialPower(PCntl.AltHypo,
                              NDet.AdjAlpha,
                              NTmp,
                              T2,
                              T1,
                              T4,
                              T3,
                              PCntl.T(0).PowerTrial)

            ' PCntl.T(0).PowerTrial is overwritten on every pass, so it is copied into
            ' PowerCalc(K) before the next group.
            PCntl.T(0).ActAlpha = -1.7E+308
            NDet.PowerCalc(K) = PCntl.T(0).PowerTrial
        Next K

    End Sub

    ''' <summary>
    ''' Follows the same steps as ComputeBonferroniGroupPower: group sizes, label expansion, alpha
    ''' adjustment by PCntl.BonferroniOption, and one ComputeTrialPower call for each group from 2
    ''' to NumGroups.
    ''' </summary>
    Private Sub ComputeAdjustedAlphaGroupPower(ByRef PCntl As WinRatioTypes.MCcntlPropType,
                                               ByRef NDet As WinRatioTypes.MCcntlPropDetailType)
        '  Compute power of each group versus group 1

        Dim I As Integer
        Dim J As Integer

        Dim NTmp As Double
        Dim DF As Double
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim T4 As Double

        Dim K As Integer
        Dim SetCount As Integer

        LayoutBuilder5.ComputeGroupSizes(5, NDet)

        '  Compute overall N -------------------------------------------------------
        With NDet
            .N = 0

            For I = 1 To .NumGroups
                .N = .N + .Ni(I)
            Next I
        End With

        Dim LabelTable() As String = {"",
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

        '  Get total # of groups/cells
        '-  Create new data for array
        Dim EnterNumberOfGroupsNum As Integer = 0

        '  Set labels for groups and count cases where multiple treatments
        '  assigned to each group.
        'X Assumes sets are one-group, two-group or three-group sets
        With NDet

            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)


            SetCount = -1
            For I = 5 To .MaxSets
                SetCount = SetCount + 1

                If .NGroups(I) > 1 Then .MultipleTreatmentSets = .MultipleTreatmentSets + 1

                For J = 1 To .NGroups(I)
                    EnterNumberOfGroupsNum = EnterNumberOfGroupsNum + 1
                    .P(EnterNumberOfGroupsNum) = .PSet(I)
                    .SetLab(EnterNumberOfGroupsNum) = LabelTable(SetCount + 1)
                    If .NGroups(I) > 1 Then .SetLab(EnterNumberOfGroupsNum) = .SetLab(EnterNumberOfGroupsNum) & J.ToString
                    .Gcnt(EnterNumberOfGroupsNum) = .NGroups(I)
                Next J
            Next I
        End With


        '  Update alpha
        ReDim NDet.PowerCalc(NDet.NumGroups)

        Select Case PCntl.BonferroniOption
            Case 0
                PCntl.AdjAlpha = NDet.Alpha
            Case 1
                PCntl.AdjAlpha = NDet.Alpha / (NDet.NumGroups - 1)
            Case 2
                PCntl.AdjAlpha = NDet.Alpha / PCntl.BonferroniValue
        End Select


        NDet.AdjAlpha = PCntl.AdjAlpha

        For K = 2 To NDet.NumGroups
            '  Compute beta, power ------------------------------------------------
            T1 = NDet.P(1)
            T2 = NDet.P(K)
            T3 = NDet.Ni(1)
            T4 = NDet.Ni(K)
            DF = T3 + T4 - 2
            NTmp = NDet.R0
            T2 = T2 / T1 'Relative mean
            T1 = NDet.SD / T1 'Relative standard deviation

            ComputeTrialPower(PCntl.AltHypo,
                              NDet.AdjAlpha,
                              NTmp,
                              T2,
                              T1,
                              T4,
                              T3,
                              PCntl.T(0).PowerTrial)

            PCntl.T(0).ActAlpha = -1.7E+308
            NDet.PowerCalc(K) = PCntl.T(0).PowerTrial
        Next K

    End Sub

    ''' <summary>
    ''' Computes the power of a t test on the log scale, treating values as log-normal with
    ''' coefficient of variation RelVar and comparing the logs of RelFreq0 and RelFreq1. AltHypo 1
    ''' and 2 select one-sided tests and any other value a two-sided test. The result is returned
    ''' through Power.
    ''' </summary>
    Private Sub ComputeTrialPower(ByRef AltHypo As Integer,
                                  ByRef Alpha As Double,
                                  ByRef RelFreq0 As Double,
                                  ByRef RelFreq1 As Double,
                                  ByRef RelVar As Double,
                                  ByRef N2 As Double,
                                  ByRef N1 As Double,
                                  ByRef Power As Double)

        Dim RelN As Double
        Dim Mu1 As Double
        Dim Mu2 As Double
        Dim LnRelVar As Double
        Dim S As Double

        Dim DF As Double
        Dim NCP As Double
        Dim T1 As Double

        Dim Beta As Double


        ' Both groups need at least one member and the total must exceed 2, so that DF = N1 + N2 -
        ' 2 is positive; otherwise Power gets the sentinel.
        If N2 > 0 And N1 > 0 And N2 + N1 > 2 Then
            '  Compute Alpha for one- or two-sided test
            Select Case AltHypo
                ' Beta is the probability passed to the inverse t CDF: 1 - Alpha for the upper
                ' critical value, Alpha for the lower one, and Alpha / 2 per tail in the two-sided
                ' case.
                Case 1
                    Beta = 1 - Alpha
                Case 2
                    Beta = Alpha
                Case Else
                    Beta = Alpha / 2
            End Select


            '  Compute power
            LnRelVar = Math.Sqrt(Math.Log(RelVar * RelVar + 1))

            ' LnRelVar is the log-scale standard deviation sqrt(ln(CV² + 1)). With CV 0.5 it is
            ' sqrt(ln 1.25) ≈ 0.472, and with N1 = N2 = 20 this S is 0.472 × sqrt(0.1) ≈ 0.149.
            S = LnRelVar * Math.Sqrt(1 / N2 + 1 / N1)

            ' Non-positive values would make Math.Log return -Infinity or NaN, so they are floored
            ' at a log value of -9.
            If RelFreq0 > 0 _
              Then Mu1 = Math.Log(RelFreq0) _
              Else Mu1 = -9

            If RelFreq1 > 0 _
              Then Mu2 = Math.Log(RelFreq1) _
              Else Mu2 = -9


            ' Equal log means would make RelN exactly zero, so Mu2 is nudged by a tiny multiple of
            ' the log SD. When RelVar is zero, both the nudge and S are zero.
            If Mu1 - Mu2 = 0 Then Mu2 = Mu1 + 1.0E-10 * (LnRelVar + LnRelVar)

            DF = N2 + N1 - 2

            T1 = DistributionFunctions.InverseStudentTCdf(Beta, DF)
            ' The standardized log difference serves as the noncentrality parameter for every
            ' branch below.
            RelN = (Mu1 - Mu2) / S

            Select Case AltHypo
                Case 1
                    ' The steps below reduce algebraically to the critical value itself, since
                    ' (T1·S − d)/S + d/S = T1. Upper-tail power is one minus the noncentral t CDF
                    ' at that point.
                    NCP = T1 * S
                    T1 = ((NCP - (Mu1 - Mu2)) / S) + RelN 'Effect size + RelN
                    Power = 1 - DistributionFunctions.NoncentralTCdf2(T1, DF, RelN)
                Case 2
                    ' In the lower-tail case, power is the noncentral t CDF up to the critical
                    ' value.
                    NCP = T1 * S
                    T1 = ((NCP - (Mu1 - Mu2)) / S) + RelN 'Effect size + RelN
                    Power = DistributionFunctions.NoncentralTCdf2(T1, DF, RelN)
                Case Else
                    ' With Beta = Alpha / 2, ±T1·S may come out in either order, so the swaps make
                    ' Tl the lower bound and Tu the upper one. For example, DF 38 and alpha 0.05
                    ' give bounds of about −2.02 and 2.02.
                    Dim UpperNCP As Double = T1 * S
                    Dim LowerNCP As Double = -T1 * S

                    If LowerNCP > UpperNCP Then Call MathHelper.Swap(LowerNCP, UpperNCP)

                    Dim Tu As Double = ((UpperNCP - (Mu1 - Mu2)) / S) + RelN 'Effect size + RelN
                    Dim Tl As Double = ((LowerNCP - (Mu1 - Mu2)) / S) + RelN 'Effect size + RelN
                    If Tu < Tl Then Call MathHelper.Swap(Tu, Tl)

                    Dim LP As Double = DistributionFunctions.NoncentralTCdf2(Tl, DF, RelN)
                    Dim UP As Double = DistributionFunctions.NoncentralTCdf2(Tu, DF, RelN)
                    ' Two-sided power is the noncentral mass outside [Tl, Tu].
                    Power = 1 - (UP - LP)
            End Select
        Else
            Power = -1.7E+308
        End If

    End Sub

    ''' <summary>
    ''' Recomputes power for a single group K against group 1 and sets N to Ni(1) + Ni(K), the pair
    ''' only. It neither calls ComputeGroupSizes nor resizes PowerCalc, so Ni, NumGroups and a
    ''' PowerCalc array with a slot K must already exist, for example from
    ''' ComputeBonferroniGroupPower.
    ''' </summary>
    Private Sub ComputeGroupPowerForIndex(ByRef K As Integer,
                                          ByRef PCntl As WinRatioTypes.MCcntlPropType,
                                          ByRef NDet As WinRatioTypes.MCcntlPropDetailType)
        '  Compute power of group K versus group 1

        Dim I As Integer
        Dim J As Integer

        Dim NTmp As Double
        Dim DF As Double
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim T4 As Double
        Dim TailAlpha As Double
        Dim ZAlpha As Double

        Dim SetCount As Integer

        NDet.N = NDet.Ni(1) + NDet.Ni(K)

        Dim LabelTable() As String = {"",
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

        Dim EnterNumberOfGroupsNum As Integer = 0

        '  Set labels for groups and count cases where multiple treatments
        '  assigned to each group.
        With NDet

            ' P, Gcnt and SetLab are rebuilt from the sets on every call, although only P(1) and
            ' P(K) are read below.
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)


            SetCount = -1
            For I = 5 To .MaxSets
                SetCount = SetCount + 1

                If .NGroups(I) > 1 Then .MultipleTreatmentSets = .MultipleTreatmentSets + 1

                For J = 1 To .NGroups(I)
                    EnterNumberOfGroupsNum = EnterNumberOfGroupsNum + 1
                    .P(EnterNumberOfGroupsNum) = .PSet(I)
                    .SetLab(EnterNumberOfGroupsNum) = LabelTable(SetCount + 1)
                    If .NGroups(I) > 1 Then .SetLab(EnterNumberOfGroupsNum) = .SetLab(EnterNumberOfGroupsNum) & J.ToString
                    .Gcnt(EnterNumberOfGroupsNum) = .NGroups(I)
                Next J
            Next I
        End With


        '  Update alpha
        Select Case PCntl.BonferroniOption
            Case 0
                PCntl.AdjAlpha = NDet.Alpha
            Case 1
                PCntl.AdjAlpha = NDet.Alpha / (NDet.NumGroups - 1)
            Case 2
                PCntl.AdjAlpha = NDet.Alpha / PCntl.BonferroniValue
        End Select

        NDet.AdjAlpha = PCntl.AdjAlpha

        ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(PCntl.AdjAlpha / NDet.Sides)

        Select Case PCntl.AltHypo
            Case 1
                TailAlpha = NDet.AdjAlpha
            Case 2
                TailAlpha = 1 - NDet.AdjAlpha
            Case 3
                TailAlpha = NDet.AdjAlpha / NDet.Sides
        End Select

        '  Compute beta, power ------------------------------------------------
        T1 = NDet.P(1)
        T2 = NDet.P(K)
        T3 = NDet.Ni(1)
        T4 = NDet.Ni(K)
        DF = T3 + T4 - 2
        NTmp = NDet.R0
        T2 = T2 / T1 'Relative mean
        T1 = NDet.SD / T1 'Relative standard deviation

        ' Uses the same scaling and argument order as the all-groups loop: R0 as the reference,
        ' the relative mean and SD from P(1), N2 = Ni(K) and N1 = Ni(1).
        ComputeTrialPower(PCntl.AltHypo,
                          NDet.AdjAlpha,
                          NTmp,
                          T2,
                          T1,
                          T4,
                          T3,
                          PCntl.T(0).PowerTrial)

        PCntl.T(0).ActAlpha = -1.7E+308
        NDet.PowerCalc(K) = PCntl.T(0).PowerTrial

    End Sub

    ''' <summary>
    ''' Computes normal-approximation power for P1 versus P2, with alpha split over Sides and over
    ''' NumGroups - 1 comparisons. Power stays at the -1.7E+308 sentinel unless both sizes are at
    ''' least 1 and both proportions lie strictly between 0 and 1.
    ''' </summary>
    Private Sub ComputeProportionPower(ByVal P1 As Double,
                                       ByVal P2 As Double,
                                       ByVal Alpha As Double,
                                       ByVal N1 As Double,
                                       ByVal N2 As Double,
                                       ByVal Sides As Double,
                                       ByVal NumGroups As Integer,
                                       ByRef Power As Double)
        '  Power of the comparison of two proportions (normal approximation)

        Dim ZAlpha As Double
        Dim SE As Double
        Dim Z As Double

        ' Example: Alpha 0.05, Sides 2 and NumGroups 3 give a tail area of 0.05 / 4 = 0.0125.
        ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(Alpha / (Sides * (NumGroups - 1)))
        Power = -1.7E+308

        If N1 >= 1 And N2 >= 1 Then
            If 0 < P1 AndAlso P1 < 1 AndAlso 0 < P2 AndAlso P2 < 1 Then
                ' Unpooled variance of the difference. For P1 = 0.3, P2 = 0.5 and N1 = N2 = 50 it
                ' is 0.0042 + 0.005 = 0.0092, so SE ≈ 0.0959 and |P1 − P2| / SE ≈ 2.085.
                SE = P1 * (1 - P1) / N1 + P2 * (1 - P2) / N2
                SE = Math.Sqrt(Math.Abs(SE))
                If SE > 0 Then
                    ' ZAlpha is added to the standardized difference, so in the example the power
                    ' is NormalCdf2 at 2.085 + ZAlpha.
                    Z = Math.Abs(P1 - P2) / SE + ZAlpha
                    Power = DistributionFunctions.NormalCdf2(Z)
                End If
            End If
        End If

    End Sub

End Module
