' Computes power for comparing each treatment group against group 1, from group proportions, group
' sizes, a pooled SD and the NIM shift, plus a normal-approximation power for two proportions.
' LoadDetail fills a detail record from one column of a result matrix. ComputeGroupPower and
' ComputeGroupPowerAlt run the same steps: size the groups, expand each parameter set into
' per-group proportions and labels, adjust alpha, then fill PowerCalc for groups 2 onward.
' ComputePowerForGroupIndex repeats the calculation for one group and relies on Ni, NGroups and
' PowerCalc already being set by an earlier call. Each comparison writes its result into
' TempDes.T(0), overwriting the previous one.
Imports System.Math

Partial Module PowerSearchModule

    ''' <summary>
    ''' Resets the caller's row counters and loads Type1 from column Nbr of mcData. All arguments
    ''' are ByRef, so the caller's variables change.
    ''' </summary>
    Private Sub LoadDetail(ByRef mcResultRow As Integer,
                           ByRef iDispRow As Integer,
                           ByRef Nbr As Integer,
                           ByRef minN As Double,
                           ByRef LastCalculatedPower As Double,
                           ByRef Type1 As MCcntlPropDetailType,
                           ByRef mcData As Double(,))
        'Initialize these variables to their first values
        mcResultRow = 0
        iDispRow = 0
        ' -1.7E+308 is the same value the power routines below store when no power is computed.
        minN = -1.7E+308
        LastCalculatedPower = -1.7E+308


        ' Rows 1 to 4 of the column hold power, alpha, N and NBase in that order.
        Type1.Power = mcData(1, Nbr)
        Type1.Alpha = mcData(2, Nbr)
        Type1.N = mcData(3, Nbr)
        Type1.NBase = mcData(4, Nbr)
        ' The ReDim discards any earlier PSet contents. Slots 0 to 4 stay 0 because only rows 5 to
        ' MaxSets are copied. SD and NIM are then read from fixed rows 16 and 17.
        ReDim Type1.PSet(Type1.MaxSets)
        For i = 5 To Type1.MaxSets
            Type1.PSet(i) = mcData(i, Nbr)
        Next i
        Type1.SD = mcData(16, Nbr)
        Type1.NIM = mcData(17, Nbr)
    End Sub

    ''' <summary>
    ''' Fills Type1.PowerCalc(i) for each group i from 2 to NumGroups by comparing it with group 1.
    ''' It also leaves the adjusted alpha in both TempDes and Type1.
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef TempDes As MCcntlPropType,
                                  ByRef Type1 As MCcntlPropDetailType)
        Dim Nint As Integer
        Dim CalpahI As Double
        Dim PValue As String()
        Dim PosValue As Integer
        Dim I As Integer
        Dim j As Integer
        Dim J1 As Integer
        Dim M As Double

        Dim t, df, delX, SD, d1, d2, SEdif, T1, T2 As Double

        ' NumGroups, Ni and NGroups are all read right after this call.
        Call LayoutBuilder5.ComputeGroupSizes(5, Type1) 'Fill Data Parameters
        ' N is reset before summing, so a repeat call does not double it.
        Type1.N = 0
        For I = 1 To Type1.NumGroups
            Type1.N = Type1.N + Type1.Ni(I)
        Next I
        ' Index 0 is an empty entry. The label for set j is taken from index j - 4 through Nint.
        PValue = {"", StringTable.GetResourceString(1453580), _
        StringTable.GetResourceString(3505), _
        StringTable.GetResourceString(3485), _
        StringTable.GetResourceString(3465), _
        StringTable.GetResourceString(3428), _
        StringTable.GetResourceString(264510), _
        StringTable.GetResourceString(124839), _
        StringTable.GetResourceString(124833), _
        StringTable.GetResourceString(276827), _
        StringTable.GetResourceString(271094), _
        StringTable.GetResourceString(276830)}
        PosValue = 0
        ReDim Type1.P(Type1.NumGroups)
        ReDim Type1.Gcnt(Type1.NumGroups)
        ReDim Type1.SetLab(Type1.NumGroups)
        Nint = -1
        ' Each set expands into NGroups(j) consecutive positions. For example, NGroups(5)=1 and
        ' NGroups(6)=2 give position 1 labelled PValue(1), and positions 2 and 3 labelled
        ' PValue(2) with suffixes "1" and "2", all carrying PSet(6). The NGroups total must not
        ' exceed NumGroups, the size the arrays were given.
        For j = 5 To Type1.MaxSets
            Nint = Nint + 1
            ' This counter is only added to and never reset here, so it carries over from earlier
            ' calls on the same Type1.
            If Type1.NGroups(j) > 1 Then Type1.MultipleTreatmentSets = Type1.MultipleTreatmentSets + 1
            For J1 = 1 To Type1.NGroups(j)
                PosValue = PosValue + 1
                Type1.P(PosValue) = Type1.PSet(j)
                Type1.SetLab(PosValue) = PValue(Nint + 1)
                If Type1.NGroups(j) > 1 Then Type1.SetLab(PosValue) += J1.ToString()

                Type1.Gcnt(PosValue) = Type1.NGroups(j)
            Next J1
        Next j

        ' ReDim zero-fills PowerCalc, and the loop starts at 2, so PowerCalc(1) for the reference
        ' group stays 0.
        ReDim Type1.PowerCalc(Type1.NumGroups)
        'Calculate the Adjusted Alpha
        Select Case TempDes.BonferroniOption 'Bonferroni Adjustment
            ' For option 1 there is one comparison per non-reference group. Alpha 0.05 with 5
            ' groups gives 0.05 / 4 = 0.0125.
            Case 0
                TempDes.AdjAlpha = Type1.Alpha
            Case 1
                TempDes.AdjAlpha = Type1.Alpha / (Type1.NumGroups - 1)
            Case 2
                TempDes.AdjAlpha = Type1.Alpha / TempDes.BonferroniValue

            ' Any other option leaves TempDes.AdjAlpha at whatever it held before the call.
            Case Else

        End Select
        Type1.AdjAlpha = TempDes.AdjAlpha
        ' With AltHypo outside 1 to 3, CalpahI keeps its default of 0 before being passed to
        ' InverseStudentTCdf.
        Select Case TempDes.AltHypo
            Case 1
                CalpahI = Type1.AdjAlpha
            Case 2
                CalpahI = 1 - Type1.AdjAlpha
            Case 3
                CalpahI = Type1.AdjAlpha / Type1.Sides
            Case Else

        End Select
        ' Group 1 is the reference. The degrees of freedom pool only the two groups being
        ' compared.
        For i = 2 To Type1.NumGroups
            d2 = Type1.P(1)
            d1 = Type1.P(i)
            df = Type1.Ni(1) + Type1.Ni(i) - 2

            delX = Type1.NIM

            SD = Type1.SD

            t = DistributionFunctions.InverseStudentTCdf(CalpahI, df)
            ' For SD = 1 and ten subjects in each group, SEdif = sqrt(0.1 + 0.1) ≈ 0.447.
            SEdif = SD * Sqrt((1.0# / Type1.Ni(i)) + (1.0# / Type1.Ni(1)))

            ' The difference is shifted by NIM before scaling. With d1 = 0.5, d2 = 0 and NIM = 0,
            ' T1 = 0.5 / 0.447 ≈ 1.118.
            T1 = (d1 - (d2 + delX)) / SEdif

            ' Power is only computed when either flag is set. Otherwise every trial field becomes
            ' -1.7E+308.
            If (TempDes.ForceApprox Or TempDes.CalcApproxPower) <> False Then
                TempDes.ApproxUsedForExact = 1


                Select Case TempDes.AltHypo
                    Case 2
                        M = t * SEdif
                        ' Since M / SEdif equals t, the two T1 terms cancel and T2 always equals
                        ' t. NoncentralTCdf2 is thus evaluated at the critical t, with T1 as its
                        ' third argument.
                        T2 = ((M - (d1 - (d2 + delX))) / SEdif) + T1
                        'Beta of the first sample size Sample Size
                        TempDes.T(0).BetaTrial = DistributionFunctions.NoncentralTCdf2(T2, df, T1)
                        ' For AltHypo 2, the NoncentralTCdf2 result is taken as beta. For AltHypo
                        ' 1 it is taken as power directly.
                        TempDes.T(0).PowerTrial = 1.0# - TempDes.T(0).BetaTrial

                    Case 1
                        M = t * SEdif
                        T2 = ((M - (d1 - (d2 + delX))) / SEdif) + T1
                        TempDes.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(T2, df, T1)
                        TempDes.T(0).BetaTrial = 1.0# - TempDes.T(0).PowerTrial
                    ' AltHypo 3 writes nothing here, so PowerCalc(i) receives whatever PowerTrial
                    ' already held.
                    Case Else

                End Select
                TempDes.T(0).ActAlpha = -1.7E+308

                Type1.PowerCalc(i) = TempDes.T(0).PowerTrial
            Else
                ' T(0) keeps only the last group's values. PowerCalc is the only per-group record.
                TempDes.T(0).PowerTrial = -1.7E+308
                TempDes.T(0).BetaTrial = -1.7E+308
                TempDes.T(0).ActAlpha = -1.7E+308

                Type1.PowerCalc(i) = TempDes.T(0).PowerTrial
            End If

        Next i
    End Sub

    '[====================================================================================================]
    Private Sub ComputeGroupPowerAlt(ByRef TempDes As MCcntlPropType,
                                     ByRef Type1 As MCcntlPropDetailType)


        Dim Nint As Integer
        Dim CalpahI As Double
        Dim PValue As String()
        Dim PosValue As Integer
        Dim I As Integer
        Dim j As Integer
        Dim J1 As Integer
        Dim M As Double

        Dim t, df, delX, SD, d1, d2, SEdif, T1, T2 As Double

        ' Group sizes, N, proportions, labels and Gcnt are built exactly as in ComputeGroupPower,
        ' so a change to one method's layout must be mirrored in the other.
        Call LayoutBuilder5.ComputeGroupSizes(5, Type1) 'Fill Data Parameters
        Type1.N = 0
        For I = 1 To Type1.NumGroups
            Type1.N = Type1.N + Type1.Ni(I)
        Next I
        PValue = {"", StringTable.GetResourceString(1453580), _
        StringTable.GetResourceString(3505), _
        StringTable.GetResourceString(3485), _
        StringTable.GetResourceString(3465), _
        StringTable.GetResourceString(3428), _
        StringTable.GetResourceString(264510), _
        StringTable.GetResourceString(124839), _
        StringTable.GetResourceString(124833), _
        StringTable.GetResourceString(276827), _
        StringTable.GetResourceString(271094), _
        StringTable.GetResourceString(276830)}
        PosValue = 0
        ReDim Type1.P(Type1.NumGroups)
        ReDim Type1.Gcnt(Type1.NumGroups)
        ReDim Type1.SetLab(Type1.NumGroups)
        Nint = -1
        For j = 5 To Type1.MaxSets
            Nint = Nint + 1
            ' MultipleTreatmentSets keeps accumulating across calls here too.
            If Type1.NGroups(j) > 1 Then Type1.MultipleTreatmentSets = Type1.MultipleTreatmentSets + 1
            For J1 = 1 To Type1.NGroups(j)
                PosValue = PosValue + 1
                Type1.P(PosValue) = Type1.PSet(j)
                Type1.SetLab(PosValue) = PValue(Nint + 1)
                If Type1.NGroups(j) > 1 Then Type1.SetLab(PosValue) += J1.ToString()

                Type1.Gcnt(PosValue) = Type1.NGroups(j)
            Next J1
        Next j

        ReDim Type1.PowerCalc(Type1.NumGroups)
        'Calculate the Adjusted Alpha
        Select Case TempDes.BonferroniOption 'Bonferroni Adjustment
            Case 0
                TempDes.AdjAlpha = Type1.Alpha
            Case 1
                ' NumGroups = 2 gives a divisor of 1, so alpha is unchanged under option 1.
                TempDes.AdjAlpha = Type1.Alpha / (Type1.NumGroups - 1)
            Case 2
                TempDes.AdjAlpha = Type1.Alpha / TempDes.BonferroniValue

            Case Else

        End Select
        Type1.AdjAlpha = TempDes.AdjAlpha
        Select Case TempDes.AltHypo
            Case 1
                CalpahI = Type1.AdjAlpha
            Case 2
                CalpahI = 1 - Type1.AdjAlpha
            Case 3
                CalpahI = Type1.AdjAlpha / Type1.Sides
            Case Else

        End Select
        ' The results are the same as ComputeGroupPower: one PowerCalc entry per non-reference
        ' group, with TempDes.T(0) left holding the last comparison.
        For i = 2 To Type1.NumGroups
            d2 = Type1.P(1)
            d1 = Type1.P(i)
            df = Type1.Ni(1) + Type1.Ni(i) - 2

            delX = Type1.NIM

            SD = Type1.SD

            t = DistributionFunctions.InverseStudentTCdf(CalpahI, df)
            SEdif = SD * Sqrt((1.0# / Type1.Ni(i)) + (1.0# / Type1.Ni(1)))

            T1 = (d1 - (d2 + delX)) / SEdif

            If (TempDes.ForceApprox Or TempDes.CalcApproxPower) <> False Then
                TempDes.ApproxUsedForExact = 1


                Select Case TempDes.AltHypo
                    Case 2
                        M = t * SEdif
                        ' This reduces to t, as the M / SEdif and T1 terms cancel.
                        T2 = ((M - (d1 - (d2 + delX))) / SEdif) + T1
                        'Beta of the first sample size Sample Size
                        TempDes.T(0).BetaTrial = DistributionFunctions.NoncentralTCdf2(T2, df, T1)
                        TempDes.T(0).PowerTrial = 1.0# - TempDes.T(0).BetaTrial

                    Case 1
                        M = t * SEdif
                        T2 = ((M - (d1 - (d2 + delX))) / SEdif) + T1
                        TempDes.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(T2, df, T1)
                        TempDes.T(0).BetaTrial = 1.0# - TempDes.T(0).PowerTrial
                    Case Else

                End Select
                TempDes.T(0).ActAlpha = -1.7E+308

                Type1.PowerCalc(i) = TempDes.T(0).PowerTrial
            Else
                ' With neither approximation flag set, every non-reference group's PowerCalc entry
                ' becomes -1.7E+308.
                TempDes.T(0).PowerTrial = -1.7E+308
                TempDes.T(0).BetaTrial = -1.7E+308
                TempDes.T(0).ActAlpha = -1.7E+308

                Type1.PowerCalc(i) = TempDes.T(0).PowerTrial
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Recomputes PowerCalc(Group) for one group against group 1. It does not call
    ''' ComputeGroupSizes or ReDim PowerCalc, so Ni, NGroups and a PowerCalc of at least Group + 1
    ''' slots must already exist.
    ''' </summary>
    Private Sub ComputePowerForGroupIndex(ByRef Group As Integer,
                                          ByRef TempDes As MCcntlPropType,
                                          ByRef Type1 As MCcntlPropDetailType)

        Dim CalpahI As Double
        Dim PValue As String()
        Dim PosValue As Integer
        Dim Nint As Integer
        Dim j As Integer
        Dim J1 As Integer
        Dim M As Double
        Dim ZAlpha As Double

        Dim t, df, delX, d1, d2, SEdif, T1, T2, n1, n2, TBeta, t2Beta As Double

        ' N here counts only the two groups being compared, not every group.
        Type1.N = Type1.Ni(1) + Type1.Ni(Group)
        PValue = {"", StringTable.GetResourceString(1453580), _
        StringTable.GetResourceString(3505), _
        StringTable.GetResourceString(3485), _
        StringTable.GetResourceString(3465), _
        StringTable.GetResourceString(3428), _
        StringTable.GetResourceString(264510), _
        StringTable.GetResourceString(124839), _
        StringTable.GetResourceString(124833), _
        StringTable.GetResourceString(276827), _
        StringTable.GetResourceString(271094), _
        StringTable.GetResourceString(276830)}
        PosValue = 0
        ' P, Gcnt and SetLab are rebuilt from scratch on every call. The ReDim clears their
        ' earlier contents.
        ReDim Type1.P(Type1.NumGroups)
        ReDim Type1.Gcnt(Type1.NumGroups)
        ReDim Type1.SetLab(Type1.NumGroups)
        Nint = -1
        For j = 5 To Type1.MaxSets
            Nint = Nint + 1
            If Type1.NGroups(j) > 1 Then Type1.MultipleTreatmentSets = Type1.MultipleTreatmentSets + 1
            For J1 = 1 To Type1.NGroups(j)
                PosValue = PosValue + 1
                Type1.P(PosValue) = Type1.PSet(j)
                Type1.SetLab(PosValue) = PValue(Nint + 1)
                If Type1.NGroups(j) > 1 Then Type1.SetLab(PosValue) += J1.ToString()

                Type1.Gcnt(PosValue) = Type1.NGroups(j)
            Next J1
        Next j

        'Calculate the Adjusted Alpha
        Select Case TempDes.BonferroniOption 'Bonferroni Adjustment
            Case 0
                TempDes.AdjAlpha = Type1.Alpha
            Case 1
                TempDes.AdjAlpha = Type1.Alpha / (Type1.NumGroups - 1)
            Case 2
                TempDes.AdjAlpha = Type1.Alpha / TempDes.BonferroniValue

            Case Else

        End Select
        Type1.AdjAlpha = TempDes.AdjAlpha
        ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(TempDes.AdjAlpha / Type1.Sides)
        Select Case TempDes.AltHypo
            Case 1
                CalpahI = Type1.AdjAlpha
            Case 2
                CalpahI = 1 - Type1.AdjAlpha
            Case 3
                CalpahI = Type1.AdjAlpha / Type1.Sides
            Case Else

        End Select

        ' For Group = 1, the group is compared with itself: d1 = d2, and T1 is -NIM / SEdif.
        d2 = Type1.P(1)
        d1 = Type1.P(Group)
        n1 = Type1.Ni(1)
        n2 = Type1.Ni(Group)
        df = n1 + n2 - 2

        delX = Type1.NIM

        t = DistributionFunctions.InverseStudentTCdf(CalpahI, df)
        SEdif = Type1.SD * Sqrt((1.0# / n2) + (1.0# / n1))

        T1 = (d1 - (d2 + delX)) / SEdif
        TBeta = -1.7E+308
        t2Beta = -1.7E+308

        ' The same flag gate as the all-groups routines applies. Without a flag, only this one
        ' PowerCalc slot is set to -1.7E+308.
        If (TempDes.ForceApprox Or TempDes.CalcApproxPower) <> False Then
            TempDes.ApproxUsedForExact = 1


            Select Case TempDes.AltHypo
                Case 2
                    M = t * SEdif
                    T2 = ((M - (d1 - (d2 + delX))) / SEdif) + T1
                    TempDes.T(0).BetaTrial = DistributionFunctions.NoncentralTCdf2(T2, df, T1)
                    TempDes.T(0).PowerTrial = 1.0# - TempDes.T(0).BetaTrial

                Case 1
                    M = t * SEdif
                    T2 = ((M - (d1 - (d2 + delX))) / SEdif) + T1
                    TempDes.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(T2, df, T1)
                    TempDes.T(0).BetaTrial = 1.0# - TempDes.T(0).PowerTrial
                Case Else

            End Select
            TempDes.T(0).ActAlpha = -1.7E+308

            ' Only the Group slot is written, so other groups' entries from an earlier call stay
            ' as they were.
            Type1.PowerCalc(Group) = TempDes.T(0).PowerTrial
        Else
            TempDes.T(0).PowerTrial = -1.7E+308
            TempDes.T(0).BetaTrial = -1.7E+308
            TempDes.T(0).ActAlpha = -1.7E+308

            Type1.PowerCalc(Group) = TempDes.T(0).PowerTrial
        End If

    End Sub

    '[====================================================================================================]
    Private Sub ComputeProportionPower(ByVal P1 As Double, ByVal P2 As Double,
                                       ByVal Alpha As Double, ByVal N1 As Double,
                                       ByVal N2 As Double, ByVal Sides As Double,
                                       ByVal NumGroups As Integer, ByRef Power As Double)
        Dim Za, SE, Z As Double
        ' Alpha is split across both sides and every comparison with group 1. Alpha 0.05, two
        ' sides and 3 groups give 0.05 / 4 = 0.0125. With NumGroups = 1 the divisor is 0, and
        ' Double division gives an infinite AdjAlpha.
        Dim AdjAlpha As Double = Alpha / (Sides * (NumGroups - 1))

        Za = DistributionFunctions.InverseNormalNewtonRefined(AdjAlpha)
        ' Power stays -1.7E+308 unless every check below passes.
        Power = -1.7E+308
        ' Both sizes must be at least 1, and both proportions must lie strictly between 0 and 1.
        ' Otherwise the variance terms could be zero or undefined.
        If N1 >= 1 And N2 >= 1 Then
            If 0 < P1 AndAlso P1 < 1 AndAlso 0 < P2 AndAlso P2 < 1 Then
                ' The unpooled variance sums each group's p(1 - p) / n. For P1 = 0.5, P2 = 0.3 and
                ' 100 per group, this gives 0.0025 + 0.0021 = 0.0046, so SE ≈ 0.0678.
                SE = P1 * (1 - P1) / N1 + P2 * (1 - P2) / N2
                SE = Sqrt(Abs(SE))
                If SE > 0 Then
                    ' The absolute difference makes the result the same whichever proportion is
                    ' larger. Continuing the example, Z = 0.2 / 0.0678 + Za ≈ 2.95 + Za.
                    Z = Abs(P1 - P2) / SE + Za
                    Power = DistributionFunctions.NormalCdf2(Z)
                End If
            End If
        End If
    End Sub

End Module
