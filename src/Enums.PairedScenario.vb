Partial Module FisherTypes

    ''' <summary>The paired-table analysis of ConfidenceCalculator.ComputeTableEstimates (interval type 4).</summary>
    Partial Public Structure Scenario
        Public CountA As Double
        Public CountB As Double
        Public CountC As Double
        Public CountD As Double
        Public Table As HypergeometricHelpers.PairedTable
        Public Estimates As HypergeometricHelpers.PairedTable
        Public Settings As HypergeometricHelpers.TestSettings
        Public LowerTest As HypergeometricHelpers.HypothesisTest
        Public UpperTest As HypergeometricHelpers.HypothesisTest
        Public LimitType As ConfidenceLimitTypes.ConLimType
        Public ExactLower As Double
        Public ExactUpper As Double
    End Structure

End Module
