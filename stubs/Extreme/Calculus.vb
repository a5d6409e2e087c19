' Stand-in for the Extreme Optimization numerical integration (outside library not served here); MathNet.Numerics integrates.
Namespace Extreme.Mathematics.Calculus

    ''' <summary>Adaptive Gauss-Kronrod quadrature; infinite limits are allowed.</summary>
    Public Class AdaptiveIntegrator
        Public Property RelativeTolerance As Double = 0.00000001
        Public Property MaxDepth As Integer = 20

        Public Function Integrate(f As Func(Of Double, Double), lowerBound As Double, upperBound As Double) As Double
            If lowerBound = upperBound Then Return 0
            Return MathNet.Numerics.Integrate.GaussKronrod(f, lowerBound, upperBound, RelativeTolerance, MaxDepth, 21)
        End Function
    End Class

End Namespace
