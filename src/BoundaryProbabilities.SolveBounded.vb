' Converts a z value through a probability into a value from
' DistributionFunctions.InverseStudentTCdfLargeDf, returning the special values first.
Partial Module BoundaryProbabilities

    Public Function SolveBounded(ByVal zValue As Double, ByVal degreesOfFreedom As Double, ByVal limit As Double, ByVal scaleType As Integer) As Double
        Dim result As Double
        ' Exact matches to -1.7E+308, -limit or limit return unchanged, checked in this order.
        If (zValue = -1.7E+308) Then
            result = -1.7E+308
        ElseIf (zValue = -limit) Then
            result = -limit
        ElseIf (zValue = limit) Then
            result = limit
        ElseIf (scaleType = 1) Then
            result = zValue
        Else
            Dim probability As Double = DistributionFunctions.NormalCdf2(zValue)
            result = DistributionFunctions.InverseStudentTCdfLargeDf(probability, degreesOfFreedom)
        End If
        Return result
    End Function

End Module
