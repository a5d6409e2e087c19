''' <summary>
''' Normal critical value of a one- or two-sided test.
''' </summary>
Module ParameterFinder

    Public Sub FindCriticalValue(ByVal alpha As Double, ByVal sides As Integer, ByRef criticalValue As Double)
        criticalValue = BoundsCalculator.CriticalValue(alpha, sides)
    End Sub

End Module
