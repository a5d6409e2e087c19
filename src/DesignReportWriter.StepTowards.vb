' Maps value through NormalCdf2 and then InverseStudentTCdfLargeDf with degreesOfFreedom, except
' that -1.7E+308, exactly -bound or bound, and any value when mode is 1 are returned unchanged.
Partial Module DesignReportWriter

    Public Function StepTowards(value As Double, degreesOfFreedom As Double, bound As Double, mode As Integer) As Double
        If value = -1.7E+308 Then
            StepTowards = -1.7E+308
        ElseIf value = -bound Then
            StepTowards = -bound
        ElseIf value = bound Then
            StepTowards = bound
        ElseIf mode = 1 Then
            StepTowards = value
        Else
            Dim probability As Double = DistributionFunctions.NormalCdf2(value)
            StepTowards = DistributionFunctions.InverseStudentTCdfLargeDf(probability, degreesOfFreedom)
        End If
    End Function

End Module
