' Returns -1.7E+308, -limit, limit, or any value when distributionType is 1, unchanged; otherwise
' it passes the value through NormalCdf2 and then InverseStudentTCdfLargeDf with degreesOfFreedom.
Partial Module BoundaryReport8
    Public Function ComputeBoundedValue(
 ByVal value As Double,
 ByVal degreesOfFreedom As Double,
 ByVal limit As Double,
 ByVal distributionType As Integer) As Double
        ' Exact equality tests, so only these exact values skip the conversion.
        If value = -1.7E+308 Then
            Return -1.7E+308
        ElseIf value = -limit Then
            Return -limit
        ElseIf value = limit Then
            Return limit
        ElseIf distributionType = 1 Then
            Return value
        Else
            Dim probability As Double = DistributionFunctions.NormalCdf2(value)
            Return DistributionFunctions.InverseStudentTCdfLargeDf(probability, degreesOfFreedom)
        End If
    End Function
End Module
