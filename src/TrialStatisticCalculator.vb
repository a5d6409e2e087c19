''' <summary>
''' The two one-sided statistics of an equivalence test of x(1..n1) against y(1..n2).
''' </summary>
Module TrialStatisticCalculator

    ''' <summary>
    ''' testType as in TrialSimulation.ComputeTestStatistic (0 pooled t, 1 Welch t, 2 trimmed
    ''' pooled, 3 trimmed Welch, 4 Mann-Whitney z). lowerStat tests the difference against
    ''' lowerMargin with the lower-tail form (ITS 1) and upperStat against upperMargin with the
    ''' upper-tail form (ITS 2); df returns the degrees of freedom of the test where it has them.
    ''' altHypo is kept for the callers' signature and does not change the pair.
    ''' </summary>
    Public Sub ComputeEquivalenceStatistics(ByVal testType As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal lowerMargin As Double, ByVal upperMargin As Double, ByRef x() As Double, ByRef y() As Double, ByVal altHypo As Integer, ByRef lowerStat As Double, ByRef upperStat As Double, ByVal trim As Double, ByRef df As Double)
        TrialSimulation.ComputeTestStatistic(testType, n1, n2, lowerMargin, x, y, 1, lowerStat, trim, df)
        TrialSimulation.ComputeTestStatistic(testType, n1, n2, upperMargin, x, y, 2, upperStat, trim, df)
    End Sub

End Module
