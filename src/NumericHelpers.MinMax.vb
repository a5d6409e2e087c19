Partial Module NumericHelpers

    Public Function Min2(ByVal a As Double, ByVal b As Double) As Double
        Return MathHelper.Min2(a, b)
    End Function

    Public Function Max2(ByVal a As Double, ByVal b As Double) As Double
        Return MathHelper.Max2(a, b)
    End Function

    Public Function SafeDifference(ByVal a As Double, ByVal b As Double) As Double
        Return MathHelper.SafeDifference(a, b)
    End Function

End Module
