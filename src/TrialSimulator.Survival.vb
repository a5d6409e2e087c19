Partial Module TrialSimulator

    ''' <summary>
    ''' Draws n subjects (times(1..n)) of one survival arm. Entry is uniform over dist.AccrualTime, or
    ''' spread over equal parts of it by the weights AccrualPatternColVals(1..) when AccrualPattern is
    ''' not 0. Hazards are piecewise constant over unit periods after entry (the column values, the
    ''' last one holding on) or the single value. A subject may turn non-compliant at the NC rate and
    ''' then has the NC hazard, counted from entry when NChStart is 0, else from the switch. Loss
    ''' censors; SurvTime is the time from entry to the event or loss.
    ''' </summary>
    Public Sub RandNonExponential(ByVal n As Integer, ByRef dist As WinRatioTypes.RandSurvivalType, ByRef times() As WinRatioTypes.SurvivalType)
        ReDim times(n)
        Dim e, switchTime, eventTime, lossTime As Double
        For i As Integer = 1 To n
            times(i).StartTime = EntryTime(dist)
            e = DesignModel.RandomExponential(1.0)
            switchTime = HazardTime(e, 0, Double.MaxValue, dist.IsNCCols, dist.NCVal, dist.NCColVals, 0)
            e = DesignModel.RandomExponential(1.0)
            eventTime = HazardTime(e, 0, switchTime, dist.IsHazardCols, dist.HazardVal, dist.HazardColVals, 0)
            If eventTime = Double.MaxValue AndAlso switchTime < Double.MaxValue Then
                eventTime = HazardTime(e, switchTime, Double.MaxValue, dist.IsNCHazardCols, dist.NCHazardVal, dist.NCHazardColVals, If(dist.NChStart = 0, 0, switchTime))
            End If
            e = DesignModel.RandomExponential(1.0)
            lossTime = HazardTime(e, 0, Double.MaxValue, dist.IsLossCols, dist.LossVal, dist.LossColVals, 0)
            times(i).SurvTime = Math.Min(eventTime, lossTime)
            times(i).Event1Censor0 = If(eventTime < Double.MaxValue AndAlso eventTime <= lossTime, 1, 0)
        Next
    End Sub

    Private Function EntryTime(ByRef dist As WinRatioTypes.RandSurvivalType) As Double
        Dim w() As Double = dist.AccrualPatternColVals
        If dist.AccrualPattern = 0 OrElse w Is Nothing OrElse w.GetUpperBound(0) < 1 Then Return RandomSource.NextUniform() * dist.AccrualTime
        Dim k As Integer = w.GetUpperBound(0), total As Double = 0, u As Double
        For j As Integer = 1 To k : total += Math.Max(w(j), 0) : Next
        If total <= 0 Then Return RandomSource.NextUniform() * dist.AccrualTime
        u = RandomSource.NextUniform() * total
        For j As Integer = 1 To k
            If u < Math.Max(w(j), 0) OrElse j = k Then Return dist.AccrualTime * (j - 1 + If(w(j) > 0, Math.Min(u / w(j), 1), 1)) / k
            u -= Math.Max(w(j), 0)
        Next
        Return dist.AccrualTime
    End Function

    ''' <summary>
    ''' Time at which the unit-exponential amount e is used up by the hazard between from and
    ''' limit (Double.MaxValue when it is not); e keeps what is left. Period k of the columns covers
    ''' origin + k - 1 to origin + k.
    ''' </summary>
    Private Function HazardTime(ByRef e As Double, ByVal from As Double, ByVal limit As Double, ByVal isCols As Integer, ByVal value As Double, ByVal cols() As Double, ByVal origin As Double) As Double
        Dim t As Double = from, h, periodEnd As Double, k, last As Integer
        last = If(isCols <> 0 AndAlso cols IsNot Nothing, cols.GetUpperBound(0), 0)
        Do While t < limit
            If last >= 1 Then
                k = Math.Max(1, CInt(Math.Floor(t - origin)) + 1)
                h = cols(Math.Min(k, last))
                periodEnd = If(k >= last, limit, Math.Min(origin + k, limit))
            Else
                h = value : periodEnd = limit
            End If
            If h > 0 Then
                If periodEnd = Double.MaxValue OrElse e <= h * (periodEnd - t) Then Return t + e / h
                e -= h * (periodEnd - t)
            ElseIf periodEnd = Double.MaxValue Then
                Return Double.MaxValue
            End If
            t = periodEnd
        Loop
        Return Double.MaxValue
    End Function

    ''' <summary>
    ''' One look of a simulated two-arm survival trial at calendar time lookTime: subjects entered by
    ''' then are counted with their events and follow-up in summary, and statValue is the
    ''' Fleming-Harrington (pExponent, qExponent) weighted log-rank z (plain log-rank for 0, 0), or
    ''' -1.7E+308 when it cannot be formed. trialValue returns the events seen.
    ''' </summary>
    Public Sub SurvivalSimForOneTrial(ByVal accrualTime As Double, ByVal totalTime As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByVal testType As Integer, ByVal lookTime As Double,
                                      ByRef trialValue As Double, ByRef group1() As WinRatioTypes.SurvivalType, ByRef group2() As WinRatioTypes.SurvivalType, ByVal altHypo As Integer,
                                      ByRef statValue As Double, ByRef summary As WinRatioTypes.forSurvivalSimSummary, ByRef randomDraw As Double, ByVal pExponent As Double, ByVal qExponent As Double)
        Dim h1(n1), h2(n2) As WinRatioTypes.SurvivalHazardType
        Dim exposure As Double
        summary = Nothing
        For i As Integer = 1 To n1
            CountSubject(group1(i), lookTime, summary.N1used, summary.Events1, summary.CumTime1)
            h1(i).StartTime = group1(i).StartTime : h1(i).SurvTime = group1(i).SurvTime : h1(i).Event1Censor0 = group1(i).Event1Censor0
        Next
        For i As Integer = 1 To n2
            CountSubject(group2(i), lookTime, summary.N2used, summary.Events2, summary.CumTime2)
            h2(i).StartTime = group2(i).StartTime : h2(i).SurvTime = group2(i).SurvTime : h2(i).Event1Censor0 = group2(i).Event1Censor0
        Next
        statValue = DesignModel.WeightedLogRankStatistic(n1, n2, h1, h2, 1, New Double() {0, lookTime}, testType, pExponent, qExponent, trialValue, exposure)
    End Sub

    Private Sub CountSubject(ByRef s As WinRatioTypes.SurvivalType, ByVal lookTime As Double, ByRef used As Integer, ByRef events As Integer, ByRef cumTime As Double)
        Dim f As Double = lookTime - s.StartTime
        If f <= 0 Then Exit Sub
        used += 1
        If s.Event1Censor0 = 1 AndAlso s.SurvTime <= f Then events += 1
        cumTime += Math.Min(s.SurvTime, f)
    End Sub

End Module
