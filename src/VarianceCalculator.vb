''' <summary>
''' Probability that a subject has the event by the end of the study under exponential event
''' (hazard h) and loss (hazard w) times, with entry over accrualTime R that is uniform (gamma 0)
''' or truncated exponential with shape gamma, and follow-up to totalTime T.
''' </summary>
Module VarianceCalculator

    Public Function ExpectedEventProbability(ByVal h As Double, ByVal w As Double, ByVal gamma As Double, ByVal accrualTime As Double, ByVal totalTime As Double) As Double
        Dim hw As Double = h + w, r As Double = Math.Min(accrualTime, totalTime), diff As Double = h + w - gamma
        Dim growth, accrual As Double
        If hw <= 0 Then Return 0
        If r <= 0 Then Return h / hw * (1.0# - Math.Exp(-hw * totalTime))
        If gamma = 0 Then
            growth = (1.0# - Math.Exp(hw * r)) / hw
            accrual = r
        Else
            ' (1 - e^(diff·r)) / diff tends to -r as diff goes to 0.
            If diff = 0 Then growth = -gamma * r Else growth = gamma * (1.0# - Math.Exp(diff * r)) / diff
            accrual = 1.0# - Math.Exp(-gamma * r)
        End If
        Return h / hw + h * Math.Exp(-hw * totalTime) * growth / (accrual * hw)
    End Function

    Public Function ExpectedEventRate(ByVal h As Double, ByVal w As Double, ByVal gamma As Double, ByVal accrualTime As Double, ByVal totalTime As Double) As Double
        Return ExpectedEventProbability(h, w, gamma, accrualTime, totalTime)
    End Function

    Public Function fEd(ByVal h As Double, ByVal w As Double, ByVal gamma As Double, ByVal accrualTime As Double, ByVal totalTime As Double) As Double
        Return ExpectedEventProbability(h, w, gamma, accrualTime, totalTime)
    End Function

End Module
