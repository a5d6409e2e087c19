''' <summary>
''' Power of the comparison of two means in a cluster-randomized design: K1 and KK2 clusters of
''' mean size M1 and MM2, cluster sizes varying with coefficient of variation COV, intracluster
''' correlation Rho and SD Sigma. The design effect of group i is 1 + ((COV² + 1)·M_i - 1)·Rho and
''' the difference of the means has SD Sigma·√(DE1/N1 + DE2/N2). TestType 0 is the t test with
''' K1 + KK2 - 2 df, any other value the z test. AltHypo 1 is upper-tailed, 2 lower-tailed and any
''' other value two-sided.
''' </summary>
Module CrMeanPowerModule

    ''' <summary>Fills N1, N2, DE1, DE2, DF and SigmaXbar; returns False when the SD cannot be formed.</summary>
    Friend Function SetupClusterMeans(ByRef c As WinRatioTypes.CRMeanType) As Boolean
        If c.N1 <= 0 Then c.N1 = c.K1 * c.M1
        If c.N2 <= 0 Then c.N2 = c.KK2 * c.MM2
        c.DE1 = 1.0# + ((c.COV * c.COV + 1.0#) * c.M1 - 1.0#) * c.Rho
        c.DE2 = 1.0# + ((c.COV * c.COV + 1.0#) * c.MM2 - 1.0#) * c.Rho
        c.DF = c.K1 + c.KK2 - 2.0#
        c.PowerTrial = -1.7E+308 : c.BetaTrial = -1.7E+308
        If c.N1 <= 0 Or c.N2 <= 0 Or c.Sigma <= 0 Or (c.TestType = 0 And c.DF < 1) Then Return False
        c.SigmaXbar = c.Sigma * Math.Sqrt(Math.Abs(c.DE1 / c.N1 + c.DE2 / c.N2))
        Return c.SigmaXbar > 0
    End Function

    ''' <summary>Upper quantile of the test's reference distribution at level alpha.</summary>
    Friend Function Critical(ByRef c As WinRatioTypes.CRMeanType, ByVal alpha As Double) As Double
        Dim p As Double = 1.0# - alpha
        If c.TestType = 0 Then Return DistributionFunctions.InverseStudentTCdf(p, c.DF)
        Return DistributionFunctions.InverseNormalNewtonRefined(p)
    End Function

    ''' <summary>P(statistic &lt;= x) when the statistic is centred at ncp.</summary>
    Friend Function StatCdf(ByRef c As WinRatioTypes.CRMeanType, ByVal x As Double, ByVal ncp As Double) As Double
        If c.TestType = 0 Then Return DistributionFunctions.NoncentralTCdf(x, c.DF, ncp)
        Return DistributionFunctions.NormalCdf2(x - ncp)
    End Function

    ''' <summary>Power of the test of the mean difference against shift, in the direction of sides.</summary>
    Friend Sub ShiftPower(ByRef c As WinRatioTypes.CRMeanType, ByVal shift As Double, ByVal sides As Integer)
        Dim ncp As Double = (c.Delta - shift) / c.SigmaXbar, power As Double
        Select Case sides
            Case 1
                c.TCrit = Critical(c, c.Alpha) : power = 1.0# - StatCdf(c, c.TCrit, ncp)
            Case 2
                c.TCrit = Critical(c, c.Alpha) : power = StatCdf(c, -c.TCrit, ncp)
            Case Else
                c.TCrit = Critical(c, c.Alpha / 2.0#) : power = 1.0# - StatCdf(c, c.TCrit, ncp) + StatCdf(c, -c.TCrit, ncp)
        End Select
        c.Xa = c.TCrit
        c.PowerTrial = Math.Min(1.0#, Math.Max(0.0#, power))
        c.BetaTrial = 1.0# - c.PowerTrial
    End Sub

    Public Sub CalculateCrMeanPower(ByRef c As WinRatioTypes.CRMeanType)
        If SetupClusterMeans(c) Then ShiftPower(c, 0.0#, c.AltHypo)
    End Sub

End Module
