''' <summary>
''' Conditional (hypergeometric) inference on 2x2 tables: tail probabilities of the noncentral
''' hypergeometric distribution of cell a given the margins, for one table or summed over two
''' strata with a common odds ratio; odds-ratio intervals of a table; and the exact conditional
''' analysis of a paired table through its discordant counts b and c.
''' </summary>
Module HypergeometricHelpers

    ''' <summary>Paired 2x2 table; the summary fields are filled by SummarizeTable.</summary>
    Public Structure PairedTable
        Dim CountA As Double
        Dim CountB As Double
        Dim CountC As Double
        Dim CountD As Double
        Dim Total As Double
        Dim Discordant As Double
        Dim Proportion As Double
        Dim OddsRatio As Double
    End Structure

    ''' <summary>Sides 1 gives one-sided p-values; any other value two-sided ones.</summary>
    Public Structure TestSettings
        Dim Sides As Integer
    End Structure

    Public Structure HypothesisTest
        Dim HypoValue As Double
        Dim Statistic As Double
        Dim PValue As Double
    End Structure

    ''' <summary>
    ''' P(X = lo + k) for the count X of cell a of the table (a, b, c, d) given its margins, at
    ''' odds ratio psi (psi 1 is the central hypergeometric).
    ''' </summary>
    Private Function TablePmf(ByVal a As Double, ByVal b As Double, ByVal c As Double, ByVal d As Double, ByVal psi As Double, ByRef lo As Integer) As Double()
        Dim n1 As Double = a + b, n2 As Double = c + d, m1 As Double = a + c
        Dim hi As Integer = CInt(Math.Min(n1, m1)), k As Integer, top As Double = Double.MinValue, sum As Double
        lo = CInt(Math.Max(0, m1 - n2))
        Dim w(Math.Max(hi - lo, 0)) As Double
        For k = 0 To hi - lo
            w(k) = BrentSolver.LogCombination(n1, lo + k) + BrentSolver.LogCombination(n2, m1 - lo - k) + (lo + k) * Math.Log(Math.Max(psi, Double.Epsilon))
            top = Math.Max(top, w(k))
        Next
        For k = 0 To hi - lo
            w(k) = Math.Exp(w(k) - top) : sum += w(k)
        Next
        For k = 0 To hi - lo
            w(k) /= sum
        Next
        Return w
    End Function

    ''' <summary>
    ''' For the table (Gamma, Epsilon, Eta, Weight) at odds ratio psi: upper = P(X &gt;= Gamma),
    ''' lower = P(X &lt;= Gamma).
    ''' </summary>
    Public Sub ComputeExactProbability(ByRef table As FisherTypes.FisherTableData, ByVal psi As Double, ByRef upper As Double, ByRef lower As Double)
        Dim lo, k As Integer, pmf() As Double = TablePmf(table.Gamma, table.Epsilon, table.Eta, table.Weight, psi, lo)
        upper = 0 : lower = 0
        For k = 0 To pmf.Length - 1
            If lo + k >= table.Gamma Then upper += pmf(k)
            If lo + k <= table.Gamma Then lower += pmf(k)
        Next
    End Sub

    ''' <summary>
    ''' Strata (Kappa, Lambda, Gamma, Epsilon) and (Zeta, Weight, Alpha, Delta) with a common odds
    ''' ratio psi: probability = P(X1 + X2 &gt;= Kappa + Zeta), the exact conditional upper tail.
    ''' </summary>
    Public Sub ComputeConditionalProbability(ByRef table As FisherTypes.FisherTableData, ByVal psi As Double, ByRef probability As Double)
        Dim lo1, lo2, i, j As Integer
        Dim p1() As Double = TablePmf(table.Kappa, table.Lambda, table.Gamma, table.Epsilon, psi, lo1)
        Dim p2() As Double = TablePmf(table.Zeta, table.Weight, table.Alpha, table.Delta, psi, lo2)
        probability = 0
        For i = 0 To p1.Length - 1
            For j = 0 To p2.Length - 1
                If lo1 + i + lo2 + j >= table.Kappa + table.Zeta Then probability += p1(i) * p2(j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Odds-ratio limits at level alpha for the table (MinX, MaxX, MinY, MaxY) by the interval
    ''' method mode of ConfidenceCalculator.ComputeTableEstimates.
    ''' </summary>
    Public Sub ComputeConfidenceBounds(ByVal mode As Integer, ByRef table As FisherTypes.FisherTableData, ByVal alpha As Double, ByRef limits As ConfidenceLimitTypes.ConLimType)
        Dim p As FisherTypes.Parameters
        p.Alpha = table.MinX : p.Beta = table.MaxX : p.Gamma = table.MinY : p.Delta = table.MaxY : p.Temperature = alpha
        ConfidenceCalculator.ComputeTableEstimates(mode, p)
        Select Case mode
            Case 0 : limits = p.AlphaLimit
            Case 1 : limits = p.BetaLimit
            Case 2 : limits = p.GammaLimit
            Case 3 : limits.Lower = p.XiLimit : limits.Upper = p.NuLimit
            Case 4 : limits.Lower = p.Scenario.ExactLower : limits.Upper = p.Scenario.ExactUpper
            Case 5 : limits = p.DeltaLimit
            Case Else : limits = p.EpsilonLimit
        End Select
    End Sub

    ''' <summary>Total, discordant count b + c, proportion b/(b + c) and conditional odds ratio b/c.</summary>
    Public Sub SummarizeTable(ByRef table As PairedTable)
        With table
            .Total = .CountA + .CountB + .CountC + .CountD
            .Discordant = .CountB + .CountC
            .Proportion = If(.Discordant > 0, .CountB / .Discordant, -1.7E+308)
            .OddsRatio = If(.CountC > 0, .CountB / .CountC, -1.7E+308)
        End With
    End Sub

    ''' <summary>
    ''' Exact conditional tests of the paired odds ratio against each test's HypoValue: given b + c,
    ''' b is binomial with p = psi/(1 + psi). lowerTest has P(X &lt;= b), upperTest P(X &gt;= b),
    ''' doubled (at most 1) unless settings.Sides is 1. Statistic is the z value of b.
    ''' </summary>
    Public Sub ComputeHypothesisTests(ByRef settings As TestSettings, ByRef table As PairedTable, ByRef lowerTest As HypothesisTest, ByRef upperTest As HypothesisTest)
        OneTest(0, settings, table, lowerTest)
        OneTest(1, settings, table, upperTest)
    End Sub

    Private Sub OneTest(ByVal tail As Integer, ByRef settings As TestSettings, ByRef table As PairedTable, ByRef test As HypothesisTest)
        Dim m As Double = table.CountB + table.CountC, p As Double
        test.PValue = -1.7E+308 : test.Statistic = -1.7E+308
        If m <= 0 Or test.HypoValue <= 0 Then Exit Sub
        p = test.HypoValue / (1.0# + test.HypoValue)
        test.PValue = RecurrenceSolver.BinomialCdf(tail, table.CountB, m, p)
        If settings.Sides <> 1 Then test.PValue = Math.Min(1.0#, 2.0# * test.PValue)
        test.Statistic = (table.CountB - m * p) / Math.Sqrt(m * p * (1.0# - p))
    End Sub

    ''' <summary>
    ''' Exact (Clopper-Pearson) limit of the paired odds ratio b/c at level alpha: side 0 the lower,
    ''' any other side the upper limit, from the limit p of b/(b + c) as p/(1 - p).
    ''' </summary>
    Public Sub ComputeExactLimit(ByVal side As Integer, ByVal b As Double, ByVal c As Double, ByVal alpha As Double, ByRef limit As Double)
        Dim cl As ConfidenceLimitTypes.ConLimType, method As Integer = 0, z As Double, n As Double = b + c, p As Double
        ProportionIntervals.ComputeProportionInterval(method, b, n, alpha, z, cl)
        p = If(side = 0, cl.Lower, cl.Upper)
        If p = -1.7E+308 Then
            limit = -1.7E+308
        ElseIf p >= 1 Then
            limit = 9.876E+300
        Else
            limit = p / (1.0# - p)
        End If
    End Sub

End Module
