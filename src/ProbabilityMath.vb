''' <summary>
''' Finite-population scaling of a standard deviation.
''' </summary>
Module ProbabilityMath

    ''' <summary>
    ''' value·√((popSize - n)/(popSize - 1)) for a sample of n from a population of popSize; a
    ''' popSize of 0 or less (an infinite population) leaves value as it is.
    ''' </summary>
    Public Function ScaledSqrtTerm(ByVal value As Double, ByVal n As Double, ByVal popSize As Double) As Double
        If popSize <= 1 Then Return value
        Return value * Math.Sqrt(Math.Abs((popSize - n) / (popSize - 1.0#)))
    End Function

End Module
