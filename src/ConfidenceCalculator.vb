' Works out critical values, standard errors and interval half-widths for two-group comparisons,
' plus a helper that picks the two largest table entries. Each LoadGroupStatistics variant reads
' one column of a Stats matrix into ByRef outputs and derives two group sizes. Two of the three
' variants then build a standard error Sp and call ComputeEffectBounds or ComputeEffectBoundsAlt
' to turn it into a critical half-width. The other Compute routines are standalone: each reads
' mode switches from an AnalysisOptions or CalcOptions2 record and writes its result through ByRef
' arguments. Nothing is shared between calls; all state travels through the ByRef parameters.
Partial Module ConfidenceCalculator

''' <summary>
''' Fills whichever of Rez1 and Rez2 is still 0 with the indices of the largest and second-largest
''' Tabl values in 3..M, skipping NN and any index already held in Rez1 or Rez2. Tabl must be
''' indexable up to M. An index of 0 means no candidate was found.
''' </summary>
Public Sub FindTopTwoIndicesFrom3(ByRef M As Integer, ByRef Tabl As Integer(), ByRef NN As Integer, ByRef Rez1 As Integer, ByRef Rez2 As Integer)

    ' Both slots are already chosen, so the scan is skipped and neither is changed.
    If Rez1 > 0 And Rez2 > 0 Then Exit Sub
    Dim MaxT1 As Integer = 0, MaxT2 As Integer = 0
    Dim ind1 As Integer = 0, ind2 As Integer = 0, i As Integer
    ' Skipping Rez1 and Rez2 here means an index already chosen cannot be picked a second time.
    For i = 3 To M
        If i = NN Or i = Rez1 Or i = Rez2 Then
            Continue For
        End If
        ' Comparisons are strict and the maxima start at 0, so values of 0 or below are never
        ' chosen and ties keep the earlier index. Example: Tabl(3..6) = 5, 9, 7, 2 gives ind1 = 4
        ' and ind2 = 5. The first step, at i = 3, does not move the old maximum into second place,
        ' because the test 0 < 0 fails.
        If MaxT1 < Tabl(i) Then
            If MaxT2 < MaxT1 Then
                MaxT2 = MaxT1
                ind2 = ind1
            End If
            MaxT1 = Tabl(i)
            ind1 = i
        Else
            If MaxT2 < Tabl(i) Then
                MaxT2 = Tabl(i)
                ind2 = i
            End If
        End If
    Next
    ' With Rez1 empty, the best index goes to Rez1 and the runner-up fills Rez2 only if Rez2 is
    ' empty. With Rez1 already set, the best of the remaining indices fills Rez2.
    If Rez1 = 0 Then
        Rez1 = ind1
        If Rez2 = 0 Then Rez2 = ind2
    Else
        If Rez2 = 0 Then Rez2 = ind1
    End If
End Sub


''' <summary>
''' Same selection as FindTopTwoIndicesFrom3, but the scan starts at index 5, so indices 3 and 4 are
''' never returned.
''' </summary>
Public Sub FindTopTwoIndicesFrom5(ByRef M As Integer, ByRef Tabl As Integer(), ByRef NN As Integer, ByRef Rez1 As Integer, ByRef Rez2 As Integer)

    If Rez1 > 0 And Rez2 > 0 Then Exit Sub
    Dim MaxT1 As Integer = 0, MaxT2 As Integer = 0
    Dim ind1 As Integer = 0, ind2 As Integer = 0, i As Integer
    For i = 5 To M
        If i = NN Or i = Rez1 Or i = Rez2 Then
            Continue For
        End If
        If MaxT1 < Tabl(i) Then
            If MaxT2 < MaxT1 Then
                MaxT2 = MaxT1
                ind2 = ind1
            End If
            MaxT1 = Tabl(i)
            ind1 = i
        Else
            If MaxT2 < Tabl(i) Then
                MaxT2 = Tabl(i)
                ind2 = i
            End If
        End If
    Next
    If Rez1 = 0 Then
        Rez1 = ind1
        If Rez2 = 0 Then Rez2 = ind2
    Else
        If Rez2 = 0 Then Rez2 = ind1
    End If
End Sub

''' <summary>
''' Same arithmetic and scan range as FindTopTwoIndicesFrom3, so it returns the same indices for the
''' same inputs.
''' </summary>
Public Sub FindTopTwoIndicesFrom3Copy(ByRef M As Integer, ByRef Tabl As Integer(), ByRef NN As Integer, ByRef Rez1 As Integer, ByRef Rez2 As Integer)

    If Rez1 > 0 And Rez2 > 0 Then Exit Sub
    Dim MaxT1 As Integer = 0, MaxT2 As Integer = 0
    Dim ind1 As Integer = 0, ind2 As Integer = 0, i As Integer
    For i = 3 To M
        If i = NN Or i = Rez1 Or i = Rez2 Then
            Continue For
        End If
        If MaxT1 < Tabl(i) Then
            If MaxT2 < MaxT1 Then
                MaxT2 = MaxT1
                ind2 = ind1
            End If
            MaxT1 = Tabl(i)
            ind1 = i
        Else
            If MaxT2 < Tabl(i) Then
                MaxT2 = Tabl(i)
                ind2 = i
            End If
        End If
    Next
    If Rez1 = 0 Then
        Rez1 = ind1
        If Rez2 = 0 Then Rez2 = ind2
    Else
        If Rez2 = 0 Then Rez2 = ind1
    End If
End Sub

''' <summary>
''' Loads column Col of Stats into the two means, two spreads, the level and the effect, derives the
''' group sizes NV1 and NV2, and builds the standard error Sp. It then calls ComputeEffectBounds,
''' which fills DF and the half-width Tn.
''' </summary>
Public Sub LoadGroupStatistics(ByRef Maxi As Integer, ByRef MaxiAll As Integer, ByRef Col As Integer, ByRef LowLimit As Double, ByRef UpLimit As Double,
                               ByRef X1 As Double, ByRef X2 As Double, ByRef SV1 As Double, ByRef SV2 As Double, ByRef PAlfa As Double, ByRef Effect As Double,
                               ByRef NV1 As Double, ByRef NV2 As Double, ByRef Stats As Double(,), ByRef Item As Double, ByRef Sp As Double, ByRef DifSr As Double,
                               ByRef DF As Double, ByRef Tn As Double, ByRef DifEmp As Double, ByRef DifPar As Double, ByRef ItemsRec As AnalysisOptions)

    Maxi = 0
    MaxiAll = 0
    ' Rows 1 to 6 hold, in order: X1, X2, SV1, SV2, PAlfa and Effect. Rows 7 and 8 feed the size
    ' calculation below.
    X1 = Stats(1, Col)
    X2 = Stats(2, Col)
    SV1 = Stats(3, Col)
    SV2 = Stats(4, Col)
    PAlfa = Stats(5, Col)
    Effect = Stats(6, Col)
    Dim PDshi As Double = 0
    Dim SPooled, Tmp As Double
    ' For a Rank outside 0 to 2, NV1 and NV2 keep their incoming values, and only NV2 is clamped
    ' below.
    Select Case ItemsRec.Rank
        Case 0
            Tmp = Stats(7, Col) * Item
            NV1 = MathHelper.AbsValue(Tmp)
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            Tmp = Stats(8, Col) * Item
            NV2 = MathHelper.AbsValue(Tmp)
        ' Row 8 acts as a multiplier on the first group's size. Example: NV1 = 40 and row 8 = 0.5
        ' give 20 before AbsValue.
        Case 1
            Tmp = Stats(7, Col) * Item
            NV1 = MathHelper.AbsValue(Tmp)
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            Tmp = NV1 * Stats(8, Col)
            NV2 = System.Math.Abs(MathHelper.AbsValue(Tmp))
        ' Row 7 is split by a percentage in row 8. Example: row 7 = 200 and row 8 = 30 give
        ' 200*30/100 = 60 for NV1, and then NV2 = |200 - 60| = 140.
        Case 2
            Tmp = MathHelper.AbsValue(Stats(7, Col)) * Stats(8, Col) / 100.0#
            NV1 = System.Math.Abs(MathHelper.AbsValue(Tmp))
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            NV2 = System.Math.Abs(Stats(7, Col) - NV1)
    End Select
    ' Sizes below 1 are raised to 1 so that 1/NV1 and 1/NV2 stay finite. If both are 1, the pooled
    ' denominator NV1+NV2-2 is 0 and Double division gives NaN instead of throwing.
    If NV2 < 1.0# Then
        NV2 = 1.0#
    End If
    ' EqualVariance = 1 uses the pooled standard deviation; otherwise each group's variance is
    ' divided by its own size. Example: SV1 = 2, SV2 = 3 and NV1 = NV2 = 10 give
    ' sqrt(117/18)*sqrt(0.2) ≈ 1.140 in the pooled branch and sqrt(0.4+0.9) ≈ 1.140 in the other.
    ' The two branches agree whenever the sizes are equal.
    If ItemsRec.EqualVariance = 1 Then
        SPooled = System.Math.Sqrt(((NV1 - 1.0#) * SV1 * SV1 + (NV2 - 1.0#) * SV2 * SV2) / (NV1 + NV2 - 2.0#))
        Sp = SPooled * System.Math.Sqrt(1.0# / NV1 + 1.0# / NV2)
    Else
        Sp = System.Math.Sqrt(SV1 * SV1 / NV1 + SV2 * SV2 / NV2)
    End If
    DifSr = Effect
    ' PDshi is a local here, so the adjusted probability chosen inside ComputeEffectBounds goes no
    ' further than this call.
    Call ComputeEffectBounds(PAlfa, PDshi, NV1, NV2, DF, Tn, DifEmp, DifPar, SV1, SV2, Sp, ItemsRec)
    ' Both limits are set to the same value of about -1.7E+308, close to the most negative Double.
    LowLimit = -1.7E+308
    UpLimit = -1.7E+308

End Sub

''' <summary>
''' Loads the same rows and sizes as LoadGroupStatistics, but stores Effect as 1 minus row 6. It
''' computes no Sp and calls no bounds routine, so Sp, DF, Tn, DifEmp and DifPar come back
''' unchanged.
''' </summary>
Public Sub LoadGroupStatisticsRounded(ByRef Maxi As Integer, ByRef MaxiAll As Integer, ByRef Col As Integer, ByRef LowLimit As Double, ByRef UpLimit As Double,
                                      ByRef X1 As Double, ByRef X2 As Double, ByRef SV1 As Double, ByRef SV2 As Double, ByRef PAlfa As Double, ByRef Effect As Double,
                                      ByRef NV1 As Double, ByRef NV2 As Double, ByRef Stats As Double(,), ByRef Item As Double, ByRef Sp As Double, ByRef DifSr As Double,
                                      ByRef DF As Double, ByRef Tn As Double, ByRef DifEmp As Double, ByRef DifPar As Double, ByRef ItemsRec As AnalysisOptions)

    Maxi = 0
    MaxiAll = 0
    X1 = Stats(1, Col)
    X2 = Stats(2, Col)
    SV1 = Stats(3, Col)
    SV2 = Stats(4, Col)
    PAlfa = Stats(5, Col)
    Effect = 1.0# - Stats(6, Col)
    ' For a Rank outside 0 to 2, this truncated product is the NV1 that is kept. Fix drops the
    ' fraction toward zero, so -2.7 becomes -2.
    NV1 = Fix(Stats(7, Col) * Item)
    Dim Tmp As Double
    Select Case ItemsRec.Rank
        Case 0
            Tmp = Stats(7, Col) * Item
            NV1 = MathHelper.AbsValue(Tmp)
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            Tmp = Stats(8, Col) * Item
            NV2 = MathHelper.AbsValue(Tmp)
        Case 1
            Tmp = Stats(7, Col) * Item
            NV1 = MathHelper.AbsValue(Tmp)
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            Tmp = NV1 * Stats(8, Col)
            NV2 = System.Math.Abs(MathHelper.AbsValue(Tmp))
        Case 2
            Tmp = MathHelper.AbsValue(Stats(7, Col)) * Stats(8, Col) / 100.0#
            NV1 = System.Math.Abs(MathHelper.AbsValue(Tmp))
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            NV2 = System.Math.Abs(Stats(7, Col) - NV1)
    End Select
    If NV2 < 1.0# Then
        NV2 = 1.0#
    End If
    DifSr = Effect
    LowLimit = -1.7E+308
    UpLimit = -1.7E+308

End Sub

''' <summary>
''' Returns tail probabilities of DistributionFunctions.FDistributionCdf at 1 ± PAlfa, with V1-1 and
''' V2-1 degrees of freedom, in both TRes and DifPar. All other arguments are left unchanged.
''' </summary>
Public Sub ComputeSplitInterval(ByRef SubTests As Integer, ByRef PAlfa As Double, ByRef PDshi As Double, ByRef LowLimit As Double, ByRef UpLimit As Double,
                                ByRef DF As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef DifSr As Double, ByRef S1 As Double, ByRef S2 As Double,
                                ByRef DifEmp As Double, ByRef Tn As Double, ByRef Tt As Double, ByRef Item As Double, ByRef Sp As Double, ByRef TRes As Double,
                                ByRef DifPar As Double, ByRef Tvp As Double, ByRef VD As Double, ByRef ItemsRec As AnalysisOptions)

    Dim DF1 As Double = V1 - 1.0#
    Dim DF2 As Double = V2 - 1.0#
    Dim TailUp, TailLow, Dop As Double

    ' Top 0 adds the upper tail above 1+PAlfa to the lower tail below 1-PAlfa. Top 1 keeps only
    ' the upper tail, and any other value keeps only the lower tail. Example: PAlfa = 0.2
    ' evaluates the CDF at 1.2 and 0.8.
    Select Case ItemsRec.Top
        Case 0
            Dop = 1.0# + PAlfa
            TailUp = 1.0# - DistributionFunctions.FDistributionCdf(Dop, DF1, DF2)
            Dop = 1.0# - PAlfa
            TailLow = DistributionFunctions.FDistributionCdf(Dop, DF1, DF2)
            TRes = TailUp + TailLow
            DifPar = TailUp + TailLow
        Case 1
            Dop = 1.0# + PAlfa
            TRes = 1.0# - DistributionFunctions.FDistributionCdf(Dop, DF1, DF2)
            Dop = 1.0# + PAlfa
            DifPar = 1.0# - DistributionFunctions.FDistributionCdf(Dop, DF1, DF2)
        Case Else
            Dop = 1.0# - PAlfa
            TRes = DistributionFunctions.FDistributionCdf(Dop, DF1, DF2)
            Dop = 1.0# - PAlfa
            DifPar = DistributionFunctions.FDistributionCdf(Dop, DF1, DF2)
    End Select

End Sub

''' <summary>
''' Turns the level PAlfa into a critical value and multiplies it by Sp, storing the half-width in
''' Tn, TRes and DifPar. The arithmetic is the same as ComputeEffectBounds.
''' </summary>
Public Sub ComputeWeightedTwoSampleInterval(ByRef SubTests As Integer, ByRef PAlfa As Double, ByRef PDshi As Double, ByRef LowLimit As Double, ByRef UpLimit As Double,
                                            ByRef DF As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef DifSr As Double, ByRef S1 As Double, ByRef S2 As Double,
                                            ByRef DifEmp As Double, ByRef Tn As Double, ByRef Tt As Double, ByRef Item As Double, ByRef Sp As Double, ByRef TRes As Double,
                                            ByRef DifPar As Double, ByRef Tvp As Double, ByRef VD As Double, ByRef DisCI As Double, ByRef ItemsRec As AnalysisOptions)

    Dim SKO2, SKO1, SumSKO, Tcr As Double
    ' Top 1 uses PAlfa as a one-sided probability. Any other value splits the remainder between
    ' two tails: PAlfa = 0.95 gives PDshi = 1 - 0.05/2 = 0.975.
    Dim testType As Integer = ItemsRec.Top
    If testType = 1 Then
        PDshi = PAlfa
    Else
        PDshi = 1.0# - (1.0# - PAlfa) / 2.0#
    End If

    ' A nonzero Width takes the critical value from the normal quantile and leaves DF untouched.
    ' Otherwise a Student t quantile is used, with DF computed just below.
    If ItemsRec.Width <> 0 Then
        Tcr = DistributionFunctions.InverseNormalNewtonRefined(PDshi)
    Else
        If ItemsRec.EqualVariance = 1 Then
            DF = V1 + V2 - 2.0#
        Else
            SKO1 = S1 * S1 / V1
            SKO2 = S2 * S2 / V2
            SumSKO = SKO1 + SKO2
            ' This is the Welch–Satterthwaite degrees of freedom, written as
            ' SumSKO/denominator*SumSKO. Example: S1 = 2, S2 = 3, V1 = V2 = 10 give SKO1 = 0.4,
            ' SKO2 = 0.9 and DF = 1.69/(0.97/9) ≈ 15.68.
            DF = SumSKO / (SKO1 * SKO1 / (V1 - 1.0#) + SKO2 * SKO2 / (V2 - 1.0#)) * SumSKO
        End If
        Tcr = DistributionFunctions.InverseStudentTCdf(PDshi, DF)
    End If

    ' Example: PAlfa = 0.95, Width = 0, EqualVariance = 1 and sizes of 10 each give DF = 18, whose
    ' t quantile is about 2.101. Tn is then 2.101*Sp.
    Tn = Tcr * Sp
    TRes = Tn
    DifPar = Tn

End Sub

''' <summary>
''' Computes the same critical half-width as ComputeWeightedTwoSampleInterval, with identical steps
''' and outputs.
''' </summary>
Public Sub ComputeTwoSampleInterval(ByRef SubTests As Integer, ByRef PAlfa As Double, ByRef PDshi As Double, ByRef LowLimit As Double, ByRef UpLimit As Double,
                                    ByRef DF As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef DifSr As Double, ByRef S1 As Double, ByRef S2 As Double,
                                    ByRef DifEmp As Double, ByRef Tn As Double, ByRef Tt As Double, ByRef Item As Double, ByRef Sp As Double, ByRef TRes As Double,
                                    ByRef DifPar As Double, ByRef Tvp As Double, ByRef VD As Double, ByRef ItemsRec As AnalysisOptions)

    Dim SKO2, SKO1, SumSKO, Tcr As Double
    Dim testType As Integer = ItemsRec.Top
    If testType = 1 Then
        PDshi = PAlfa
    Else
        PDshi = 1.0# - (1.0# - PAlfa) / 2.0#
    End If

    If ItemsRec.Width <> 0 Then
        Tcr = DistributionFunctions.InverseNormalNewtonRefined(PDshi)
    Else
        If ItemsRec.EqualVariance = 1 Then
            DF = V1 + V2 - 2.0#
        Else
            SKO1 = S1 * S1 / V1
            SKO2 = S2 * S2 / V2
            SumSKO = SKO1 + SKO2
            DF = SumSKO / (SKO1 * SKO1 / (V1 - 1.0#) + SKO2 * SKO2 / (V2 - 1.0#)) * SumSKO
        End If
        Tcr = DistributionFunctions.InverseStudentTCdf(PDshi, DF)
    End If

    Tn = Tcr * Sp
    TRes = Tn
    DifPar = Tn

End Sub

''' <summary>
''' Builds limits around the ratio S1/S2 from DistributionFunctions.InverseBetaToF values with V1-1
''' and V2-1 degrees of freedom. The lower limit passes the degrees of freedom in swapped order. Tn,
''' TRes and DifPar all receive the gap between a limit and its reference value.
''' </summary>
Public Sub ComputeDifferenceInterval(ByRef SubTests As Integer, ByRef PAlfa As Double, ByRef PDshi As Double, ByRef LowLimit As Double, ByRef UpLimit As Double,
                                     ByRef DF As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef DifSr As Double, ByRef S1 As Double, ByRef S2 As Double,
                                     ByRef DifEmp As Double, ByRef Tn As Double, ByRef Tt As Double, ByRef Item As Double, ByRef Sp As Double, ByRef TRes As Double,
                                     ByRef DifPar As Double, ByRef Tvp As Double, ByRef VD As Double, ByRef ItemsRec As AnalysisOptions)

    Dim DF1 As Double = V1 - 1.0#
    Dim DF2 As Double = V2 - 1.0#
    Dim FUpper, FLower As Double

    Select Case ItemsRec.Top
        Case 0
            ' Two-sided: both limits use PDshi = 1-(1-PAlfa)/2. The lower limit multiplies the
            ' ratio and the upper limit divides it, and Tn is their difference.
            PDshi = 1.0# - (1.0# - PAlfa) / 2.0#
            FLower = DistributionFunctions.InverseBetaToF(PDshi, DF2, DF1)
            FUpper = DistributionFunctions.InverseBetaToF(PDshi, DF1, DF2)
            LowLimit = S1 / S2 * FLower
            UpLimit = S1 / S2 * 1.0# / FUpper
            Tn = LowLimit - UpLimit
        ' Top 1 sets only LowLimit, so UpLimit keeps its incoming value. Tn is measured from the
        ' plain ratio S1/S2.
        Case 1
            PDshi = PAlfa
            FLower = DistributionFunctions.InverseBetaToF(PDshi, DF2, DF1)
            LowLimit = S1 / S2 * FLower
            Tn = LowLimit - S1 / S2
        ' Any other Top sets only UpLimit, so LowLimit keeps its incoming value.
        Case Else
            PDshi = PAlfa
            FUpper = DistributionFunctions.InverseBetaToF(PDshi, DF1, DF2)
            UpLimit = S1 / S2 * 1.0# / FUpper
            Tn = S1 / S2 - UpLimit
    End Select

    TRes = Tn
    DifPar = Tn

End Sub

''' <summary>
''' Like LoadGroupStatistics, but it also reads PVal from row 9. Sp is scaled by a spread factor
''' taken from PVal, and the half-width comes from ComputeEffectBoundsAlt.
''' </summary>
Public Sub LoadGroupStatisticsWithVariance(ByRef Maxi As Integer, ByRef MaxiAll As Integer, ByRef Col As Integer, ByRef LowLimit As Double, ByRef UpLimit As Double,
                                           ByRef X1 As Double, ByRef X2 As Double, ByRef SV1 As Double, ByRef SV2 As Double, ByRef PAlfa As Double, ByRef Effect As Double,
                                           ByRef NV1 As Double, ByRef NV2 As Double, ByRef Stats As Double(,), ByRef Item As Double, ByRef Sp As Double, ByRef DifSr As Double,
                                           ByRef DF As Double, ByRef Tn As Double, ByRef DifEmp As Double, ByRef DifPar As Double, ByRef PVal As Double, ByRef ItemsRec As AnalysisOptions)

    Maxi = 0
    MaxiAll = 0
    X1 = Stats(1, Col)
    X2 = Stats(2, Col)
    SV1 = Stats(3, Col)
    SV2 = Stats(4, Col)
    PAlfa = Stats(5, Col)
    Effect = Stats(6, Col)
    PVal = Stats(9, Col)
    Dim PDshi As Double = 0
    Dim ChiFactor, DFTotal, FFactor, Tmp As Double
    Select Case ItemsRec.Rank
        Case 0
            Tmp = Stats(7, Col) * Item
            NV1 = MathHelper.AbsValue(Tmp)
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            Tmp = Stats(8, Col) * Item
            NV2 = MathHelper.AbsValue(Tmp)
        Case 1
            Tmp = Stats(7, Col) * Item
            NV1 = MathHelper.AbsValue(Tmp)
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            Tmp = NV1 * Stats(8, Col)
            NV2 = System.Math.Abs(MathHelper.AbsValue(Tmp))
        Case 2
            Tmp = MathHelper.AbsValue(Stats(7, Col)) * Stats(8, Col) / 100.0#
            NV1 = System.Math.Abs(MathHelper.AbsValue(Tmp))
            If NV1 < 1.0# Then
                NV1 = 1.0#
            End If
            NV2 = System.Math.Abs(Stats(7, Col) - NV1)
    End Select
    If NV2 < 1.0# Then
        NV2 = 1.0#
    End If

    ' These degrees of freedom depend only on the derived sizes. Example: NV1 = NV2 = 10 give 18.
    DFTotal = NV1 + NV2 - 2.0#
    ' Tally 0 takes the factor from InverseBetaToF, with ItemsRec.Ratio-2 as its second
    ' degrees-of-freedom argument. Any other value uses the square root of a chi-square quantile
    ' divided by its degrees of freedom.
    If ItemsRec.Tally = 0 Then
        Tmp = ItemsRec.Ratio - 2.0#
        FFactor = System.Math.Sqrt(DistributionFunctions.InverseBetaToF(PVal, DFTotal, Tmp))
        ' Only SV1 enters Sp here, and EqualVariance has no effect on Sp. It still chooses the DF
        ' formula inside ComputeEffectBoundsAlt.
        Sp = SV1 * System.Math.Sqrt(1.0# / NV1 + 1.0# / NV2) * FFactor
    Else
        ChiFactor = System.Math.Sqrt(DistributionFunctions.ChiSquareQuantile(PVal, DFTotal) / DFTotal)
        Sp = SV1 * System.Math.Sqrt(1.0# / NV1 + 1.0# / NV2) * ChiFactor
    End If
    DifSr = Effect

    Call ComputeEffectBoundsAlt(PAlfa, PDshi, NV1, NV2, DF, Tn, DifEmp, DifPar, SV1, SV2, Sp, ItemsRec)
    LowLimit = -1.7E+308
    UpLimit = -1.7E+308

End Sub

''' <summary>
''' Converts the level p into a critical value, either normal or Student t, and multiplies it by Sp
''' to give Te. PDshi and, on the t path, DF are written back through ByRef. DifSr and DifPar are
''' not touched.
''' </summary>
Public Sub ComputeEffectBounds(ByRef p As Double, ByRef PDshi As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef DF As Double, ByRef Te As Double, ByRef DifSr As Double, ByRef DifPar As Double, ByRef S1 As Double, ByRef S2 As Double, ByRef Sp As Double, ByRef ItemsRec As AnalysisOptions)

    Dim SKO2, SKO1, SumSKO, Treb1 As Double
    Dim testType As Integer = ItemsRec.Top
    ' Example: p = 0.9 gives PDshi = 0.9 when Top = 1, and 1 - 0.1/2 = 0.95 otherwise.
    If testType = 1 Then
        PDshi = p
    Else
        PDshi = 1.0# - (1.0# - p) / 2.0#
    End If

    ' On the normal path, DF keeps whatever value the caller passed in.
    If ItemsRec.Width <> 0 Then
        Treb1 = DistributionFunctions.InverseNormalNewtonRefined(PDshi)
    Else
        If ItemsRec.EqualVariance = 1 Then
            DF = V1 + V2 - 2.0#
        Else
            SKO1 = S1 * S1 / V1
            SKO2 = S2 * S2 / V2
            SumSKO = SKO1 + SKO2
            ' Welch–Satterthwaite form; it can return a fractional DF, such as about 15.68 for
            ' spreads of 2 and 3 with sizes of 10 each.
            DF = SumSKO / (SKO1 * SKO1 / (V1 - 1.0#) + SKO2 * SKO2 / (V2 - 1.0#)) * SumSKO
        End If
        Treb1 = DistributionFunctions.InverseStudentTCdf(PDshi, DF)
    End If

    Te = Treb1 * Sp

End Sub

''' <summary>
''' Same arithmetic as ComputeEffectBounds; LoadGroupStatisticsWithVariance reaches it with an Sp
''' that already carries its PVal factor.
''' </summary>
Public Sub ComputeEffectBoundsAlt(ByRef p As Double, ByRef PDshi As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef DF As Double, ByRef Te As Double, ByRef DifSr As Double, ByRef DifPar As Double, ByRef S1 As Double, ByRef S2 As Double, ByRef Sp As Double, ByRef ItemsRec As AnalysisOptions)

    Dim SKO2, SKO1, SumSKO, Treb1 As Double
    Dim testType As Integer = ItemsRec.Top
    If testType = 1 Then
        PDshi = p
    Else
        PDshi = 1.0# - (1.0# - p) / 2.0#
    End If

    If ItemsRec.Width <> 0 Then
        Treb1 = DistributionFunctions.InverseNormalNewtonRefined(PDshi)
    Else
        If ItemsRec.EqualVariance = 1 Then
            DF = V1 + V2 - 2.0#
        Else
            SKO1 = S1 * S1 / V1
            SKO2 = S2 * S2 / V2
            SumSKO = SKO1 + SKO2
            DF = SumSKO / (SKO1 * SKO1 / (V1 - 1.0#) + SKO2 * SKO2 / (V2 - 1.0#)) * SumSKO
        End If
        Treb1 = DistributionFunctions.InverseStudentTCdf(PDshi, DF)
    End If

    Te = Treb1 * Sp

End Sub

''' <summary>
''' Computes a t-based bound Tcr*SOSr/sqrt(VEf) with VEf-1 degrees of freedom, then scales it by a
''' spread factor at probability PVal. SOSr comes from ProbabilityMath.ScaledSqrtTerm, using
''' ItemsRec.Scale.
''' </summary>
Public Sub ComputeDfAdjustedBound(ByRef SE As Double, ByRef PAlfa As Double, ByRef VEf As Double, ByRef Sr As Double, ByRef PVal As Double, ByRef ItemsRec As CalcOptions2)

    Dim V As Double = VEf - 1.0#
    Dim SOSr As Double = ProbabilityMath.ScaledSqrtTerm(Sr, VEf, ItemsRec.Scale)
    Dim Tcr, PDshi As Double
    ' Offset is compared exactly with 0.0. At zero the level is split two-sided; any other value
    ' passes PAlfa to the t quantile unchanged.
    If ItemsRec.Offset = 0.0# Then
        PDshi = 1.0# - (1.0# - PAlfa) / 2.0#
        Tcr = DistributionFunctions.InverseStudentTCdf(PDshi, V)
    Else
        Tcr = DistributionFunctions.InverseStudentTCdf(PAlfa, V)
    End If
    Dim tallyMode As Integer = ItemsRec.Tally
    If tallyMode = 0 Then
        Dim Bound As Double = Tcr * SOSr / System.Math.Sqrt(VEf)
        ' PDshi is reused to hold Ratio-1, which is safe only because the t quantile has already
        ' been taken.
        PDshi = ItemsRec.Ratio - 1.0#
        SE = Bound * System.Math.Sqrt(DistributionFunctions.InverseBetaToF(PVal, V, PDshi))
    Else
        ' The chi-square factor sqrt(quantile/V) is the alternative to the InverseBetaToF factor
        ' used when Tally is 0.
        SE = Tcr * SOSr / System.Math.Sqrt(VEf) * System.Math.Sqrt(DistributionFunctions.ChiSquareQuantile(PVal, V) / V)
    End If

End Sub

''' <summary>
''' Bound = critical value * ScaledSqrtTerm(V2, V1, Scale) / sqrt(V1), with V2 passed as the term's
''' first argument.
''' </summary>
Public Sub ComputeStandardErrorBound(ByRef SESr As Double, ByRef PAlfa As Double, ByRef V1 As Double, ByRef V2 As Double, ByRef ItemsRec As CalcOptions2)

    Dim DF, SOSr, Tcr As Double
    Dim widthMode As Integer = ItemsRec.Width
    Dim PDshi As Double

    ' Width 0 uses a t quantile with V1-1 degrees of freedom; any other Width uses the normal
    ' quantile and ignores degrees of freedom.
    If widthMode = 0 Then
        DF = V1 - 1.0#
        SOSr = ProbabilityMath.ScaledSqrtTerm(V2, V1, ItemsRec.Scale)
        If ItemsRec.Offset = 0.0# Then
            PDshi = 1.0# - (1.0# - PAlfa) / 2.0#
            Tcr = DistributionFunctions.InverseStudentTCdf(PDshi, DF)
        Else
            Tcr = DistributionFunctions.InverseStudentTCdf(PAlfa, DF)
        End If
    Else
        SOSr = ProbabilityMath.ScaledSqrtTerm(V2, V1, ItemsRec.Scale)
        If ItemsRec.Offset = 0.0# Then
            PDshi = 1.0# - (1.0# - PAlfa) / 2.0#
            Tcr = DistributionFunctions.InverseNormalNewtonRefined(PDshi)
        Else
            Tcr = DistributionFunctions.InverseNormalNewtonRefined(PAlfa)
        End If
    End If
    SESr = Tcr * SOSr / System.Math.Sqrt(V1)

End Sub

''' <summary>
''' Uses chi-square quantiles with VEf-1 degrees of freedom to bound a standard deviation Sr. The
''' bounds are Sr*sqrt(V/quantile), and SE gets either the interval width or the gap between one
''' bound and Sr.
''' </summary>
Public Sub ComputeLogRatioLimit(ByRef SE As Double, ByRef PAlfa As Double, ByRef VEf As Double, ByRef Sr As Double, ByRef ItemsRec As CalcOptions2)

    Dim V As Double
    Dim T As Double
    Dim Tcr As Double
    Dim Tcr1 As Double
    Dim Tcr2 As Double

    V = VEf - 1
    T = Sr
    Dim mode As Double = ItemsRec.Offset
    ' Two-sided: for PAlfa = 0.95 the quantiles are taken at 0.975 and 0.025. The smaller quantile
    ' gives the larger bound, so SE is upper minus lower.
    If mode = 0 Then
        Tcr1 = DistributionFunctions.ChiSquareQuantile(1 - (1.0# - PAlfa) / 2, V)
        Tcr2 = DistributionFunctions.ChiSquareQuantile((1.0# - PAlfa) / 2, V)
        SE = T * System.Math.Sqrt(V) * ((1 / System.Math.Sqrt(Tcr2)) - (1 / System.Math.Sqrt(Tcr1)))
    Else
        ' Offset 1 uses the quantile at 1-PAlfa and reports the upper bound minus Sr. Any other
        ' nonzero Offset uses the quantile at PAlfa and reports Sr minus the lower bound.
        If mode = 1 Then
            Tcr = DistributionFunctions.ChiSquareQuantile(1 - PAlfa, V)
            SE = T * System.Math.Sqrt(V) * (1 / System.Math.Sqrt(Tcr)) - T
        Else
            Tcr = DistributionFunctions.ChiSquareQuantile(PAlfa, V)
            SE = T - T * System.Math.Sqrt(V) * (1 / System.Math.Sqrt(Tcr))
        End If
    End If

End Sub

''' <summary>
''' Same cases as ComputeLogRatioLimit, but without square roots. The bounds are Sr*V/quantile,
''' which treats Sr as a variance.
''' </summary>
Public Sub ComputeLogRatioLimitFast(ByRef SE As Double, ByRef PAlfa As Double, ByRef VEf As Double, ByRef Sr As Double, ByRef ItemsRec As CalcOptions2)

    Dim V As Double
    Dim T As Double
    Dim Tcr As Double
    Dim Tcr1 As Double
    Dim Tcr2 As Double
    V = VEf - 1
    T = Sr

    Dim mode As Double = ItemsRec.Offset
    If mode = 0 Then
        Tcr1 = DistributionFunctions.ChiSquareQuantile(1 - (1.0# - PAlfa) / 2, V)
        Tcr2 = DistributionFunctions.ChiSquareQuantile((1.0# - PAlfa) / 2, V)
        ' Example: with Sr = 1, V = 9 and quantiles a < b, SE = 9*(1/a - 1/b).
        SE = T * V * ((1 / Tcr2) - (1 / Tcr1))
    Else
        If mode = 1 Then
            Tcr = DistributionFunctions.ChiSquareQuantile(1 - PAlfa, V)
            SE = (T * V) * ((1 / Tcr)) - T
        Else
            Tcr = DistributionFunctions.ChiSquareQuantile(PAlfa, V)
            SE = T - (T * V) * ((1 / Tcr))
        End If
    End If

End Sub

''' <summary>
''' Computes the same chi-square bound for a standard deviation as ComputeLogRatioLimit, then
''' multiplies it by a spread factor at probability SOS.
''' </summary>
Public Sub ComputeRatioLimit(ByRef SE As Double, ByRef PAlfa As Double, ByRef VEf As Double, ByRef Sr As Double, ByRef SOS As Double, ByRef ItemsRec As CalcOptions2)

    Dim V As Double
    Dim T As Double
    Dim Tcr As Double
    Dim Tcr1 As Double
    Dim Tcr2 As Double
    V = VEf - 1
    T = Sr

    Dim mode As Double = ItemsRec.Offset
    If mode = 0 Then
        Tcr1 = DistributionFunctions.ChiSquareQuantile(1 - (1.0# - PAlfa) / 2, V)
        Tcr2 = DistributionFunctions.ChiSquareQuantile((1 - PAlfa) / 2, V)
        SE = T * System.Math.Sqrt(V) * ((1 / System.Math.Sqrt(Tcr2)) - (1 / System.Math.Sqrt(Tcr1)))
    Else
        If mode = 1 Then
            Tcr = DistributionFunctions.ChiSquareQuantile(1 - PAlfa, V)
            SE = T * System.Math.Sqrt(V) * (1 / System.Math.Sqrt(Tcr)) - T
        Else
            Tcr = DistributionFunctions.ChiSquareQuantile(PAlfa, V)
            SE = T - T * System.Math.Sqrt(V) * (1 / System.Math.Sqrt(Tcr))
        End If
    End If
    ' Tally 0 uses the square root of InverseBetaToF with ItemsRec.Ratio-1; any other value uses
    ' sqrt(chi-square quantile/V), with V = VEf-1 in both.
    If ItemsRec.Tally = 0 Then
        SE = SE * System.Math.Sqrt(DistributionFunctions.InverseBetaToF(SOS, V, ItemsRec.Ratio - 1))
    Else
        SE = SE * System.Math.Sqrt(DistributionFunctions.ChiSquareQuantile(SOS, V) / V)
    End If

End Sub

''' <summary>
''' Variance version of ComputeRatioLimit: no square roots in the bound or in the final factor, so
''' the result stays on a squared scale.
''' </summary>
Public Sub ComputeRatioLimitFast(ByRef SE As Double, ByRef PAlfa As Double, ByRef VEf As Double, ByRef Sr As Double, ByRef SOS As Double, ByRef ItemsRec As CalcOptions2)

    Dim V As Double
    Dim T As Double
    Dim Tcr As Double
    Dim Tcr1 As Double
    Dim Tcr2 As Double
    V = VEf - 1
    T = Sr

    Dim mode As Double = ItemsRec.Offset
    If mode = 0 Then
        Tcr1 = DistributionFunctions.ChiSquareQuantile(1 - (1.0# - PAlfa) / 2, V)
        Tcr2 = DistributionFunctions.ChiSquareQuantile((1 - PAlfa) / 2, V)
        SE = T * V * ((1 / Tcr2) - (1 / Tcr1))
    Else
        If mode = 1 Then
            Tcr = DistributionFunctions.ChiSquareQuantile(1 - PAlfa, V)
            SE = (T * V) * (1 / Tcr) - T
        Else
            Tcr = DistributionFunctions.ChiSquareQuantile(PAlfa, V)
            SE = T - (T * V) * (1 / Tcr)
        End If
    End If
    ' These factors are the squares of the ones in ComputeRatioLimit, which keeps both scales
    ' consistent.
    If ItemsRec.Tally = 0 Then
        SE = SE * DistributionFunctions.InverseBetaToF(SOS, V, ItemsRec.Ratio - 1)
    Else
        SE = SE * DistributionFunctions.ChiSquareQuantile(SOS, V) / V
    End If

End Sub

''' <summary>
''' Here PAlfa is a relative deviation, not a level. Since V*s²/σ² follows a chi-square law with V =
''' VEf-1 degrees of freedom, the CDF at V*(1±PAlfa)² gives the probability that the spread ratio
''' falls outside 1±PAlfa.
''' </summary>
Public Sub ComputeProportionBounds(ByRef SE As Double, ByRef PAlfa As Double, ByRef VEf As Double, ByRef Sr As Double, ByRef ItemsRec As CalcOptions2)

    Dim V As Double
    Dim T2 As Double
    Dim Tcr1 As Double
    Dim Tcr2 As Double
    V = VEf - 1
    Dim mode As Double = ItemsRec.Offset
    ' Offset 0 adds both tails. Example: PAlfa = 0.1 and V = 20 evaluate the CDF at 24.2 for the
    ' upper tail and 16.2 for the lower one. Offset 1 keeps only the upper tail; any other value
    ' keeps only the lower.
    If mode = 0 Then
        Dim C As Double = 1
        T2 = V * (1 + PAlfa) * (1 + PAlfa)
        Tcr1 = C - DistributionFunctions.ChiSquareCdf(T2, V)
        T2 = V * (1 - PAlfa) * (1 - PAlfa)
        Tcr2 = DistributionFunctions.ChiSquareCdf(T2, V)
        SE = Tcr1 + Tcr2
    Else
        If mode = 1 Then
            T2 = V * (1 + PAlfa) * (1 + PAlfa)
            SE = 1 - DistributionFunctions.ChiSquareCdf(T2, V)
        Else
            T2 = V * (1 - PAlfa) * (1 - PAlfa)
            SE = DistributionFunctions.ChiSquareCdf(T2, V)
        End If
    End If

End Sub

End Module
