''' <summary>
''' Critical values of the simulated correlation tests. altHypo 1 is upper-tailed, 2 lower-tailed,
''' 0 and 3 two-tailed; alpha1 returns the quantile level of the one-sided value or the lower
''' tail of the two-sided ones.
''' </summary>
Module PowerCalculator12

    ''' <summary>
    ''' Critical values on the scale of the sample correlation for the null correlation corr0, from
    ''' Fisher's z: tanh(atanh(corr0) + z_q / √(n - 3)).
    ''' </summary>
    Public Sub ComputeCriticalValues(ByVal alpha As Double, ByRef alpha1 As Double, ByVal n As Double, ByVal corr0 As Double, ByRef zOne As Double, ByRef zLower As Double, ByRef zUpper As Double, ByVal altHypo As Integer)
        Dim center As Double = 0.5 * Math.Log((1.0# + corr0) / (1.0# - corr0)), se As Double = 1.0# / Math.Sqrt(Math.Abs(n - 3.0#))
        ComputeCriticalValuesSimple(alpha, alpha1, n, zOne, zLower, zUpper, altHypo)
        zOne = Math.Tanh(center + zOne * se)
        zLower = Math.Tanh(center + zLower * se)
        zUpper = Math.Tanh(center + zUpper * se)
    End Sub

    ''' <summary>Standard normal critical values, as for a z statistic.</summary>
    Public Sub ComputeCriticalValuesSimple(ByVal alpha As Double, ByRef alpha1 As Double, ByVal n As Double, ByRef zOne As Double, ByRef zLower As Double, ByRef zUpper As Double, ByVal altHypo As Integer)
        Dim upperProb As Double
        Select Case altHypo
            Case 1
                alpha1 = 1.0# - alpha
                zOne = DistributionFunctions.InverseNormalNewtonRefined(alpha1)
            Case 2
                alpha1 = alpha
                zOne = DistributionFunctions.InverseNormalNewtonRefined(alpha1)
            Case 0, 3
                alpha1 = alpha / 2.0#
                upperProb = 1.0# - alpha1
                zLower = DistributionFunctions.InverseNormalNewtonRefined(alpha1)
                zUpper = DistributionFunctions.InverseNormalNewtonRefined(upperProb)
        End Select
    End Sub

End Module
