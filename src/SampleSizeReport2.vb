Module SampleSizeReport2

    ''' <summary>
    ''' True when two yes/no responses with probabilities p1 and p2 can have correlation rho: the
    ''' joint probability p1*p2 + rho*Sqrt(p1*q1*p2*q2) must lie between Max(0, p1 + p2 - 1) and
    ''' Min(p1, p2), give or take Globals.Tolerance2.
    ''' </summary>
    Public Function IsFeasiblePair(ByVal p1 As Double, ByVal p2 As Double, ByVal rho As Double) As Boolean
        Dim both As Double = p1 * p2 + rho * Math.Sqrt(p1 * (1 - p1) * p2 * (1 - p2))
        Return both >= Math.Max(0.0, p1 + p2 - 1) - Globals.Tolerance2 AndAlso both <= Math.Min(p1, p2) + Globals.Tolerance2
    End Function

End Module
