''' <summary>
''' Type II error of the comparison of two correlated accuracy indices (two ROC curves read on the
''' same subjects), the paired counterpart of BoundsCalculator.ComputeBoundaryValue.
''' </summary>
Module CorrelatedRocPower

    ''' <summary>
    ''' u1 and u2 are mapped into [pLower, pUpper] to give the two indices p1 and p2. The SD of their
    ''' difference per unit comes from DistributionMath.ComputeStandardDeviation at baseSize, under
    ''' the null with p2 = p1 and sigma2 = sigma1, and under the alternative with the values given;
    ''' corr1 and corr2 are the correlations between the two readings. beta = 1 - Φ((|p1 - p2|·√n
    ''' - z·sd0)/sd1) with z the one- or two-sided critical value; it is 1 when the indices are
    ''' equal or an SD cannot be formed.
    ''' </summary>
    Public Sub EvaluatePowerTerm(ByRef u1 As Double, ByRef u2 As Double, ByRef sampleSize As Double, ByRef reserved As Double, ByRef baseSize As Double, ByRef alpha As Double, ByRef beta As Double, ByVal sides As Integer,
                                 ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef corr1 As Double, ByRef corr2 As Double, ByRef pLower As Double, ByRef pUpper As Double, ByVal method As Integer, ByRef flag As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim zAlpha As Double = BoundsCalculator.CriticalValue(alpha, sides)
        Dim p1 As Double = DistributionMath.MapUniformToInterval(u1, pLower, pUpper)
        Dim p2 As Double = DistributionMath.MapUniformToInterval(u2, pLower, pUpper)
        Dim sd0 As Double = DistributionMath.ComputeStandardDeviation(method, p1, p1, baseSize, sigma1, sigma1, corr1, corr2, pLower, pUpper, flag, panel)
        Dim sd1 As Double = DistributionMath.ComputeStandardDeviation(method, p1, p2, baseSize, sigma1, sigma2, corr1, corr2, pLower, pUpper, flag, panel)
        If p1 = p2 Or Not (sd0 > 0) Or Not (sd1 > 0) Then
            beta = 1.0#
        Else
            beta = 1.0# - DistributionFunctions.NormalCdf2((Math.Abs(p1 - p2) * Math.Sqrt(sampleSize) - zAlpha * sd0) / sd1)
        End If
    End Sub

End Module
