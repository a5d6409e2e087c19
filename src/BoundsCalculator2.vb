' Derives two group sizes and power figures for comparing two proportions from one row of input.
' ComputeBounds and ComputeBoundsInline turn a base size N1 and a ratio or percentage CRate2 into
' two sizes, returned through LowerBound/UpperBound and c/d. ComputeHypothesisProbabilities turns
' a test statistic into Power0 and TruePower. ComputeConfidenceLimits turns Alpha into a tail
' probability and critical value, and for TestType 1 into a difference with limits.
' LoadProportionRow reads a row, calls ComputeBounds to fill N1 and N2, then passes those sizes on
' to ComputeConfidenceLimits.
Imports System.Math

Module BoundsCalculator2

    Public Sub ComputeBounds(ByRef ChiSquareType1or2 As Integer, ByRef OneSide1TwoSide2 As Integer,
                ByRef CorrConRate As Integer,
                       ByRef N1 As Double, ByRef N2 As Double,
                       ByRef CRate1 As Double, ByRef CRate2 As Double,
                       ByRef LowerBound As Double, ByRef UpperBound As Double,
                       ByRef c As Double, ByRef d As Double)

        Dim sExp1, rr As Double

        If ChiSquareType1or2 = 0 Then
            Select Case CorrConRate
                Case 0
                    LowerBound = MathHelper.AbsValue(N1)
                    If LowerBound < 1 Then LowerBound = 1
                    UpperBound = MathHelper.AbsValue(CRate2)
                Case 1
                    LowerBound = MathHelper.AbsValue(N1)
                    If LowerBound < 1 Then LowerBound = 1
                    UpperBound = Abs(MathHelper.AbsValue(LowerBound * CRate2))
                Case 2
                    LowerBound = Abs(MathHelper.AbsValue(MathHelper.AbsValue(N1 * CRate2 / 100)))
                    If LowerBound < 1 Then LowerBound = 1
                    UpperBound = Abs(MathHelper.AbsValue(N1 - LowerBound))
            End Select
            ' A CorrConRate outside 0 to 2 matches no Case, so LowerBound and UpperBound keep the
            ' values the caller passed in before this floor of 1 is applied.
            If UpperBound < 1 Then UpperBound = 1
            c = LowerBound
            d = UpperBound
        Else
            If CorrConRate = 0 Then
                c = MathHelper.AbsValue(N1)
                UpperBound = MathHelper.AbsValue(CRate2)
                If UpperBound <= 0 Then UpperBound = 1
                rr = UpperBound / N1
                d = MathHelper.AbsValue(UpperBound)
            ElseIf CorrConRate = 1 Then
                c = MathHelper.AbsValue(N1)
                rr = CRate2
                d = Abs(MathHelper.AbsValue(c * rr))
                If d < 1 Then d = 1
            Else
                c = MathHelper.AbsValue(N1 * CRate2 / 100)
                rr = (100 - CRate2) / CRate2
                d = Abs(MathHelper.AbsValue(c * rr))
                If d < 1 Then d = 1
            End If

            sExp1 = System.Math.Abs(CRate1 - N2)
            ' sExp1 scales the correction term. When CRate1 equals N2 it is zero, and the Else
            ' branch leaves it out of the denominator instead of dividing by it.
            If sExp1 > 0 Then
                LowerBound = N1 - (rr + 1) / (2 * rr * sExp1)
            Else
                LowerBound = N1 - (rr + 1) / (2 * rr)
            End If
            LowerBound = Abs(MathHelper.AbsValue(LowerBound * LowerBound / N1))
            If LowerBound < 1 Then LowerBound = 1
            UpperBound = Abs(MathHelper.AbsValue(LowerBound * rr))
            If UpperBound < 1 Then UpperBound = 1
        End If
    End Sub

    ''' <summary>
    ''' Computes the same sizes as ComputeBounds but rounds each derived size up with Abs(Int(-x)).
    ''' Int rounds toward negative infinity, so x = 2.3 gives Int(-2.3) = -3 and a result of 3,
    ''' while a whole x comes back unchanged.
    ''' </summary>
    Public Sub ComputeBoundsInline(ByRef ChiSquareType1or2 As Integer, ByRef OneSide1TwoSide2 As Integer,
                ByRef CorrConRate As Integer,
                       ByRef N1 As Double, ByRef N2 As Double,
                       ByRef CRate1 As Double, ByRef CRate2 As Double,
                       ByRef LowerBound As Double, ByRef UpperBound As Double,
                       ByRef c As Double, ByRef d As Double)

        Dim sExp1, rr As Double

        If ChiSquareType1or2 = 0 Then
            Select Case CorrConRate
                Case 0
                    LowerBound = N1
                    If LowerBound < 1 Then LowerBound = 1
                    UpperBound = CRate2
                Case 1
                    LowerBound = N1
                    If LowerBound < 1 Then LowerBound = 1
                    UpperBound = Abs(Int(-LowerBound * CRate2))
                Case 2
                    ' CorrConRate 2 reads CRate2 as the first group's percentage of N1: N1 = 50
                    ' and CRate2 = 30 give LowerBound = 15 and UpperBound = 35.
                    LowerBound = Abs(Int(-N1 * CRate2 / 100))
                    If LowerBound < 1 Then LowerBound = 1
                    UpperBound = Abs(N1 - LowerBound)
            End Select
            If UpperBound < 1 Then UpperBound = 1
            c = LowerBound
            d = UpperBound
        Else
            If CorrConRate = 0 Then
                c = N1
                UpperBound = CRate2
                If UpperBound <= 0 Then UpperBound = 1
                rr = UpperBound / N1
                d = UpperBound
            ElseIf CorrConRate = 1 Then
                c = N1
                rr = CRate2
                d = Abs(Int(-c * rr))
                If d < 1 Then d = 1
            Else
                c = N1 * CRate2 / 100
                ' Turns the percentage into a ratio of second to first size: CRate2 = 25 gives rr
                ' = 3, so N1 = 100 yields c = 25 and d = 75.
                rr = (100 - CRate2) / CRate2
                d = Abs(Int(-c * rr))
                If d < 1 Then d = 1
            End If

            sExp1 = System.Math.Abs(CRate1 - N2)
            If sExp1 > 0 Then
                LowerBound = N1 - (rr + 1) / (2 * rr * sExp1)
            Else
                LowerBound = N1 - (rr + 1) / (2 * rr)
            End If
            ' Worked case: N1 = 100, rr = 3 and sExp1 = 0.5 give 100 - 4/3 = 98.667 above.
            ' Squaring and dividing by N1 gives 97.35, which rounds up to 98, and UpperBound
            ' becomes 294.
            LowerBound = Abs(Int(-(LowerBound * LowerBound) / N1))
            If LowerBound < 1 Then LowerBound = 1
            UpperBound = Abs(Int(-(LowerBound * rr)))
            If UpperBound < 1 Then UpperBound = 1
        End If
    End Sub

    ''' <summary>
    ''' Power0 and TruePower always sum to 1 in every branch. AltHypo 1 and 2 take one tail of the
    ''' value from DistributionFunctions.NormalCdf2, and any other AltHypo uses both sides.
    ''' </summary>
    Public Sub ComputeHypothesisProbabilities(ByRef Rp1p As Double, ByRef Rp2p As Double,
            ByRef N1 As Double, ByRef N2 As Double,
            ByRef ts1Hat As Double, ByRef SIGmaHat As Double,
            ByRef Valhi1 As Double, ByRef Valhi2 As Double,
            ByRef Power0 As Double, ByRef TruePower As Double,
            ByRef PassProp As PassProp2Type)

        Dim s, Rp1pGP, ProbLow, ProbHigh, VarOfItsHat, Sigma0, sigmahatstar, zlo1, zhi1 As Double

        If PassProp.TestType = 1 Then
            Sigma0 = Sqrt(1 / N1 + 1 / N2)
            Select Case PassProp.AltHypo
                Case 1
                    sigmahatstar = SIGmaHat / Sigma0
                    Power0 = DistributionFunctions.NormalCdf2(sigmahatstar)
                    TruePower = 1 - Power0
                Case 2
                    sigmahatstar = SIGmaHat / Sigma0
                    TruePower = DistributionFunctions.NormalCdf2(sigmahatstar)
                    Power0 = 1 - TruePower
                Case Else
                    zhi1 = Valhi2 / Sigma0
                    zlo1 = Valhi1 / Sigma0
                    If zhi1 < zlo1 Then
                        MathHelper.SwapIfLessThan(zhi1, zlo1)
                    End If
                    ProbLow = DistributionFunctions.NormalCdf2(zlo1)
                    ProbHigh = DistributionFunctions.NormalCdf2(zhi1)
                    Power0 = ProbHigh - ProbLow
                    TruePower = 1 - Power0
            End Select
        Else
            ts1Hat = Abs(ts1Hat)
            ' Rp1pGP is the size-weighted pooled proportion. With N1 = N2 = 100, 0.3 and 0.5 give
            ' 0.4, so VarOfItsHat = Sqrt(0.4 * 0.6 * 0.02) ≈ 0.0693, while s from the separate
            ' proportions is Sqrt(0.0046) ≈ 0.0678.
            Rp1pGP = (N1 * Rp1p + N2 * Rp2p) / (N1 + N2)
            VarOfItsHat = Sqrt(Rp1pGP * (1 - Rp1pGP) * (1 / N1 + 1 / N2))
            s = Sqrt(Rp1p * (1 - Rp1p) / N1 + Rp2p * (1 - Rp2p) / N2)

            ' Each case puts the cutoff ts1Hat * VarOfItsHat on one side of zero, shifts it by
            ' Rp1p - Rp2p and rescales by s. ts1Hat was made non-negative above, so each side
            ' comes only from the explicit sign.
            Select Case PassProp.AltHypo
                Case 1
                    TruePower = DistributionFunctions.NormalCdf2((-ts1Hat * VarOfItsHat - (Rp1p - Rp2p)) / s)
                    Power0 = 1 - TruePower
                Case 2
                    Power0 = DistributionFunctions.NormalCdf2((ts1Hat * VarOfItsHat - (Rp1p - Rp2p)) / s)
                    TruePower = 1 - Power0
                Case Else
                    TruePower = DistributionFunctions.NormalCdf2((-ts1Hat * VarOfItsHat - (Rp1p - Rp2p)) / s) + 1 _
                        - DistributionFunctions.NormalCdf2((ts1Hat * VarOfItsHat - (Rp1p - Rp2p)) / s)
                    Power0 = 1 - TruePower
            End Select
        End If
    End Sub

    Public Sub ComputeConfidenceLimits(ByRef Alpha As Double, ByRef z As Double,
            ByRef FdcCrr As Double, ByRef Cdc As Double,
            ByRef N1 As Double, ByRef N2 As Double, ByRef c As Double, ByRef Diff As Double,
            ByRef LL As Double, ByRef UL As Double,
            ByRef PassProp As PassProp2Type)

        ' z holds a tail probability, not a quantile. Alpha = 0.05 gives 0.95, 0.05 or 0.025 for
        ' AltHypo 1, 2 or any other value, and the value InverseNormalNewtonRefined returns for it
        ' goes into c.
        Select Case PassProp.AltHypo
            Case 1
                z = 1 - Alpha
            Case 2
                z = Alpha
            Case Else
                z = Alpha / 2
        End Select
        c = DistributionFunctions.InverseNormalNewtonRefined(z)

        If PassProp.TestType = 1 Then
            Dim d As Double = Sqrt(1 / N1 + 1 / N2)
            Select Case PassProp.AltHypo
                Case 1, 2
                    Diff = MathHelper.ConvertValue(FdcCrr) - MathHelper.ConvertValue(Cdc) + c * d
                Case Else
                    Diff = MathHelper.ConvertValue(FdcCrr) - MathHelper.ConvertValue(Cdc)
                    ' If c comes back negative, as a normal lower-tail quantile for z = 0.025
                    ' would, Diff + c * d lies below Diff - c * d. That is why the two limits are
                    ' compared afterwards.
                    UL = Diff + c * d
                    LL = Diff - c * d
                    If LL > UL Then MathHelper.SwapIfLessThan(UL, LL)
            End Select
        End If
    End Sub

    Public Sub ResetPanelObjects(ByRef NumbOfComp As Integer,
                                 ByRef componentObject() As PanelObjType, ByRef PanelFrm As Pass2023.PanelFrm)
    End Sub

    ''' <summary>
    ''' Reads row RowIndex of ListData, whose first index picks field 1 to 6. ComputeBounds must run
    ''' first because it writes N1 and N2, which ComputeConfidenceLimits then reads.
    ''' </summary>
    Public Sub LoadProportionRow(ByRef UseStzdGP As Integer, ByRef CorrConRate As Integer,
       ByRef RowIndex As Integer,
       ByRef PointEst2Prop1a As Double, ByRef StdErr1a As Double,
       ByRef Rp1p As Double, ByRef Rp2p As Double,
       ByRef Alpha As Double, ByRef Beta As Double,
       ByRef N1 As Double, ByRef N2 As Double, ByRef BaseN As Double,
       ByRef ListData(,) As Double,
       ByRef Power As Double, ByRef ZValue As Double, ByRef Diff As Double,
       ByRef LL As Double, ByRef UL As Double,
       ByRef PassProp As PassProp2Type)

        UseStzdGP = 0
        CorrConRate = 0
        Rp1p = ListData(1, RowIndex)
        Rp2p = ListData(2, RowIndex)
        Alpha = ListData(3, RowIndex)
        Beta = ListData(4, RowIndex)
        BaseN = ListData(5, RowIndex)
        If BaseN < 1 Then BaseN = 1

        Dim AlphaUsed, LowerC, UpperD As Double
        ' Argument mapping: PassProp.CC, CC1 and UseR fill the mode slots and BaseN the base size.
        ' Rp1p and Rp2p take the N2 and CRate1 slots, field 6 is the ratio or percentage, and the
        ' two bounds land in N1 and N2.
        ComputeBounds(PassProp.CC, PassProp.CC1, PassProp.UseR, BaseN, Rp1p, Rp2p, ListData(6, RowIndex), N1, N2, LowerC, UpperD)
        Power = 1 - Beta
        ComputeConfidenceLimits(Alpha, AlphaUsed, Rp1p, Rp2p, N1, N2, ZValue, Diff, LL, UL, PassProp)
        PointEst2Prop1a = -1.7E+308
        StdErr1a = -1.7E+308
    End Sub

End Module
