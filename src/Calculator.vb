''' <summary>
''' Shape of truncated-exponential accrual. Over an accrual time R, the share enrolled by time t is
''' (1 - e^(-gamma·t)) / (1 - e^(-gamma·R)), uniform when gamma is 0. The shape is chosen so that
''' half the subjects are enrolled by percent% of R (50 gives uniform accrual, below 50 faster early
''' accrual). A percent outside (0, 100) or a non-positive R gives 0.
''' </summary>
Module Calculator

    Public Function ComputeGamma(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Dim p As Double = percent / 100.0#, lo As Double = -500, hi As Double = 500, u As Double, i As Integer
        If accrualTime <= 0 Or p <= 0 Or p >= 1 Or p = 0.5 Then Return 0
        For i = 1 To 100
            u = (lo + hi) / 2.0#
            If u = 0 Then
                If p < 0.5 Then lo = u Else hi = u
            ElseIf (1.0# - Math.Exp(-u * p)) / (1.0# - Math.Exp(-u)) < 0.5 Then
                lo = u
            Else
                hi = u
            End If
        Next
        Return u / accrualTime
    End Function

    Public Function GammaR(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function AveCorrelation(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function GetAccrualShape(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function ComputeAccrualParameter(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function ComputeAccrualRate(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function ComputeAccrualShape(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function ComputeRate(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

    Public Function getR2(ByVal accrualTime As Double, ByVal percent As Double) As Double
        Return ComputeGamma(accrualTime, percent)
    End Function

End Module
