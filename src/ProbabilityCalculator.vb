''' <summary>
''' Statistics of the simulated one-way and one-sample tests (Kruskal-Wallis, normal scores, F,
''' Welch, signed-rank and sign tests) and the Poisson mean that gives a tail probability.
''' Data arrays are 1-based: data(group, item) for items 1..n(group).
''' </summary>
Module ProbabilityCalculator

    ''' <summary>
    ''' The mean at which PoissonCdf(tail, count, mean) equals prob (stage 2 of BrentSolver);
    ''' -1.7E+308 when no mean attains it.
    ''' </summary>
    Public Function SolvePoissonMean(ByVal tail As Integer, ByVal count As Double, ByVal prob As Double) As Double
        Dim parameters() As Double = {0, count, tail, prob}
        Dim upper As Double = 2.0# * (Math.Abs(count) + 1.0#) + 10.0# * Math.Sqrt(Math.Abs(count) + 1.0#) + 30.0#
        Return BrentSolver.BrentRoot(2, 0, 0.0000000001, upper, 0.0000000001, parameters, 500)
    End Function

    Public Sub ResetWilcoxon(ByRef W As WinRatioTypes.WilcoxonType)
        W = New WinRatioTypes.WilcoxonType
    End Sub

    ''' <summary>
    ''' One-sample tests of data(1..n) against the centre hypoValue. kind 0: Wilcoxon signed-rank
    ''' z statistics (plain in Z/ZProb, continuity-corrected in zcc/ZccProb, with tie correction).
    ''' Other kinds: the sign test, whose count is the number of values below hypoValue, binomial
    ''' with W.HypoProb; BinomProb.Lower is P(X &lt;= count) and Upper P(X &gt;= count). Zeros are
    ''' dropped in both.
    ''' </summary>
    Public Sub WilcoxonProbabilities(ByVal kind As Integer, ByVal n As Integer, ByRef data() As Double, ByVal hypoValue As Double, ByRef W As WinRatioTypes.WilcoxonType)
        Dim i, m, lowers, uppers As Integer, d As Double
        Dim absD(n - 1), sgn(n - 1) As Double
        For i = 1 To n
            d = data(i) - hypoValue
            If d = 0 Then
                W.NumZeros = CInt(W.NumZeros) + 1
            Else
                absD(m) = Math.Abs(d) : sgn(m) = Math.Sign(d) : m += 1
                If d < 0 Then lowers += 1 Else uppers += 1
            End If
        Next
        W.Numlowers = lowers
        W.Numuppers = uppers
        If kind <> 0 Then
            Dim p As Double = CDbl(W.HypoProb)
            W.BinomProb.Lower = RecurrenceSolver.BinomialCdf(0, lowers, m, p)
            W.BinomProb.Upper = RecurrenceSolver.BinomialCdf(1, lowers, m, p)
            W.BinomProb.Both = Math.Min(1.0#, 2.0# * Math.Min(W.BinomProb.Lower, W.BinomProb.Upper))
            Exit Sub
        End If
        ReDim Preserve absD(Math.Max(m - 1, 0)), sgn(Math.Max(m - 1, 0))
        Dim ranks() As Double = Nothing, tieSets As Integer, mult As Double
        RankValues(m, absD, ranks, tieSets, mult)
        Dim sumRanks As Double
        For i = 0 To m - 1
            If sgn(i) > 0 Then sumRanks += ranks(i)
        Next
        Dim mean As Double = m * (m + 1.0#) / 4.0#
        Dim sd As Double = Math.Sqrt(Math.Abs(m * (m + 1.0#) * (2.0# * m + 1.0#) / 24.0# - mult / 48.0#))
        W.SumRanks = sumRanks
        W.NumTieSets = tieSets
        W.Multiplicity = mult
        W.MeanRanks = mean
        W.StddevRanks = sd
        If sd <= 0 Then
            W.ZProb.Lower = 1 : W.ZProb.Upper = 1 : W.ZProb.Both = 1 : W.ZccProb = W.ZProb
            Exit Sub
        End If
        Dim z As Double = (sumRanks - mean) / sd
        W.Z.Lower = z : W.Z.Upper = z : W.Z.Both = Math.Abs(z)
        W.zcc.Upper = (sumRanks - mean - 0.5) / sd
        W.zcc.Lower = (sumRanks - mean + 0.5) / sd
        W.zcc.Both = Math.Abs((Math.Abs(sumRanks - mean) - 0.5) / sd)
        W.ZProb.Lower = DistributionFunctions.NormalCdf2(z)
        W.ZProb.Upper = 1.0# - W.ZProb.Lower
        W.ZProb.Both = Math.Min(1.0#, 2.0# * Math.Min(W.ZProb.Lower, W.ZProb.Upper))
        W.ZccProb.Lower = DistributionFunctions.NormalCdf2(W.zcc.Lower)
        W.ZccProb.Upper = 1.0# - DistributionFunctions.NormalCdf2(W.zcc.Upper)
        W.ZccProb.Both = Math.Min(1.0#, 2.0# * (1.0# - DistributionFunctions.NormalCdf2(W.zcc.Both)))
    End Sub

    ''' <summary>
    ''' Average ranks (1-based values) of values(0..count-1); tieSets counts runs of equal values and
    ''' multiplicity adds t(t² - 1) for each run of t.
    ''' </summary>
    Private Sub RankValues(ByVal count As Integer, ByRef values() As Double, ByRef ranks() As Double, ByRef tieSets As Integer, ByRef multiplicity As Double)
        Dim keys(Math.Max(count - 1, 0)) As Double, order(Math.Max(count - 1, 0)) As Integer
        Dim i, j, k As Integer, t As Double
        ReDim ranks(Math.Max(count - 1, 0))
        For i = 0 To count - 1
            keys(i) = values(i) : order(i) = i
        Next
        If count > 0 Then Array.Sort(keys, order, 0, count)
        i = 0
        Do While i < count
            j = i
            Do While j + 1 < count AndAlso keys(j + 1) = keys(i)
                j += 1
            Loop
            t = j - i + 1
            For k = i To j
                ranks(order(k)) = (i + j) / 2.0# + 1.0#
            Next
            If t > 1 Then tieSets += 1 : multiplicity += t * (t * t - 1.0#)
            i = j + 1
        Loop
    End Sub

    ''' <summary>Pools the groups and ranks them; also returns the group means of the ranks.</summary>
    Private Sub PooledRanks(ByVal groups As Integer, ByRef data(,) As Double, ByRef n() As Double, ByRef rankSums() As Double, ByRef total As Integer, ByRef ranks() As Double, ByRef owner() As Integer, ByRef multiplicity As Double)
        Dim g, i, k, tieSets As Integer
        total = 0
        For g = 1 To groups
            total += CInt(n(g))
        Next
        Dim values(Math.Max(total - 1, 0)) As Double
        ReDim owner(Math.Max(total - 1, 0)), rankSums(groups)
        For g = 1 To groups
            For i = 1 To CInt(n(g))
                values(k) = data(g, i) : owner(k) = g : k += 1
            Next
        Next
        multiplicity = 0
        RankValues(total, values, ranks, tieSets, multiplicity)
        For k = 0 To total - 1
            rankSums(owner(k)) += ranks(k)
        Next
    End Sub

    ''' <summary>Kruskal-Wallis H with the tie correction; -1.7E+308 when it cannot be formed.</summary>
    Public Sub ComputeCS0Statistic(ByVal groups As Integer, ByRef data(,) As Double, ByRef n() As Double, ByRef statistic As Double)
        Dim sums() As Double = Nothing, ranks() As Double = Nothing, owner() As Integer = Nothing
        Dim total, g As Integer, mult, h, correction As Double
        statistic = -1.7E+308
        PooledRanks(groups, data, n, sums, total, ranks, owner, mult)
        If total < 2 Then Exit Sub
        For g = 1 To groups
            If n(g) > 0 Then h += sums(g) * sums(g) / n(g)
        Next
        h = 12.0# / (total * (total + 1.0#)) * h - 3.0# * (total + 1.0#)
        correction = 1.0# - mult / (CDbl(total) * total * total - total)
        If correction > 0 Then statistic = h / correction
    End Sub

    ''' <summary>
    ''' Van der Waerden normal-scores statistic: scores Φ⁻¹(rank/(N+1)) from the pooled ranks,
    ''' (N-1)·Σ n_g·mean_g² / Σ score²; chi-square with groups-1 df under the null.
    ''' </summary>
    Public Sub ComputeCS0StatisticAlt(ByVal groups As Integer, ByRef data(,) As Double, ByRef n() As Double, ByRef statistic As Double)
        Dim sums() As Double = Nothing, ranks() As Double = Nothing, owner() As Integer = Nothing
        Dim total, g, k As Integer, mult, a, ss, between As Double
        statistic = -1.7E+308
        PooledRanks(groups, data, n, sums, total, ranks, owner, mult)
        If total < 2 Then Exit Sub
        ReDim sums(groups)
        For k = 0 To total - 1
            a = DistributionFunctions.InverseNormalNewtonRefined(ranks(k) / (total + 1.0#))
            sums(owner(k)) += a
            ss += a * a
        Next
        For g = 1 To groups
            If n(g) > 0 Then between += sums(g) * sums(g) / n(g)
        Next
        If ss > 0 Then statistic = (total - 1.0#) * between / ss
    End Sub

    Private Sub GroupMoments(ByVal g As Integer, ByRef data(,) As Double, ByRef n() As Double, ByRef mean As Double, ByRef ss As Double)
        Dim i As Integer
        mean = 0 : ss = 0
        For i = 1 To CInt(n(g))
            mean += data(g, i)
        Next
        If n(g) > 0 Then mean /= n(g)
        For i = 1 To CInt(n(g))
            ss += (data(g, i) - mean) ^ 2
        Next
    End Sub

    ''' <summary>One-way ANOVA F ratio; -1.7E+308 without error df or error variance.</summary>
    Public Sub ComputeFRatioStatistic(ByVal groups As Integer, ByRef data(,) As Double, ByRef n() As Double, ByRef statistic As Double)
        Dim g As Integer, total, grand, mean, ss, within, between As Double
        Dim means(groups) As Double
        statistic = -1.7E+308
        For g = 1 To groups
            GroupMoments(g, data, n, mean, ss)
            means(g) = mean : within += ss
            total += n(g) : grand += n(g) * mean
        Next
        If groups < 2 Or total <= groups Then Exit Sub
        grand /= total
        For g = 1 To groups
            between += n(g) * (means(g) - grand) ^ 2
        Next
        within /= (total - groups)
        If within > 0 Then statistic = between / (groups - 1) / within
    End Sub

    ''' <summary>Welch's heteroscedastic one-way F statistic; -1.7E+308 when a group has n &lt; 2 or no spread.</summary>
    Public Sub ComputeWelchStatistic(ByVal groups As Integer, ByRef data(,) As Double, ByRef n() As Double, ByRef statistic As Double)
        Dim g As Integer, mean, ss, sumW, sumWM, numer, lambda As Double
        Dim w(groups), means(groups) As Double
        statistic = -1.7E+308
        If groups < 2 Then Exit Sub
        For g = 1 To groups
            If n(g) < 2 Then Exit Sub
            GroupMoments(g, data, n, mean, ss)
            If ss <= 0 Then Exit Sub
            w(g) = n(g) / (ss / (n(g) - 1.0#))
            means(g) = mean
            sumW += w(g) : sumWM += w(g) * mean
        Next
        For g = 1 To groups
            numer += w(g) * (means(g) - sumWM / sumW) ^ 2
            lambda += (1.0# - w(g) / sumW) ^ 2 / (n(g) - 1.0#)
        Next
        statistic = numer / (groups - 1) / (1.0# + 2.0# * (groups - 2) * lambda / (CDbl(groups) * groups - 1.0#))
    End Sub

End Module
