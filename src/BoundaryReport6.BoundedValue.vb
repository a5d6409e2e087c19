' Converts a through DistributionFunctions.NormalCdf2 and then InverseStudentTCdfLargeDf with b,
' except for the exact inputs or flag that return a value directly.
Partial Module BoundaryReport6
    Public Function ResolveBoundedValue(ByVal a As Double,
                                        ByVal b As Double,
                                        ByVal d As Double,
                                        ByVal e As Integer) As Double
        ' Exact matches on -1.7E+308, -d or d are returned unchanged, so they never reach the
        ' conversion.
        If a = -1.7E+308 Then
            Return -1.7E+308
        ElseIf a = -d Then
            Return -d
        ElseIf a = d Then
            Return d
        ElseIf e = 1 Then
            Return a
        End If
        Dim c As Double = DistributionFunctions.NormalCdf2(a)
        Return DistributionFunctions.InverseStudentTCdfLargeDf(c, b)
    End Function

End Module
