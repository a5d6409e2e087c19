''' <summary>
''' Power of the two one-sided tests (TOST) for equivalence of a mean, averaged over the sampling
''' distribution of the SD on a grid.
''' </summary>
Module GridSearchHelpers

    ''' <summary>
    ''' alpha: level of each one-sided t test; n: sample size; sd: true SD; margin: equivalence
    ''' limits ±margin; diff: true difference. For each of the steps midpoint quantiles u of
    ''' chi-square with n - 1 df the sample SD is sd·√(u/(n - 1)), and the probability that the mean
    ''' lands inside the rejection region ±(margin - t·s/√n) is averaged into power. n below 2 or
    ''' steps below 1 give 0.
    ''' </summary>
    Public Sub EvaluatePower(ByVal alpha As Double, ByVal n As Double, ByVal sd As Double, ByVal margin As Double, ByVal diff As Double, ByVal steps As Integer, ByRef power As Double)
        Dim df As Double = n - 1.0#, t, se, half, u, q As Double, k As Integer
        power = 0
        If n < 2 Or steps < 1 Or sd <= 0 Then Exit Sub
        q = 1.0# - alpha
        t = DistributionFunctions.InverseStudentTCdf(q, df)
        se = sd / Math.Sqrt(n)
        For k = 1 To steps
            q = (k - 0.5) / steps
            u = DistributionFunctions.ChiSquareQuantile(q, df)
            half = Math.Abs(margin) - t * se * Math.Sqrt(u / df)
            If half > 0 Then power += DistributionFunctions.NormalCdf2((half - diff) / se) - DistributionFunctions.NormalCdf2((-half - diff) / se)
        Next
        power /= steps
    End Sub

End Module
