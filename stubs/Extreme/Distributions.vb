' Stand-in for the Extreme Optimization noncentral distributions (outside library not served here); special functions from MathNet.Numerics.
Imports MathNet.Numerics

Namespace Extreme.Statistics.Distributions

    ''' <summary>Noncentral Student t with the given degrees of freedom and noncentrality delta.</summary>
    Public Class NonCentralStudentTDistribution
        Public ReadOnly Property DegreesOfFreedom As Double
        Public ReadOnly Property NonCentrality As Double

        Public Sub New(degreesOfFreedom As Double, nonCentrality As Double)
            Me.DegreesOfFreedom = degreesOfFreedom
            Me.NonCentrality = nonCentrality
        End Sub

        Public Function DistributionFunction(x As Double) As Double
            Return Cdf(x, DegreesOfFreedom, NonCentrality)
        End Function

        ''' <summary>Density from the CDF relation f(x) = df/x (F[df+2](x sqrt(1+2/df)) - F[df](x)).</summary>
        Public Function ProbabilityDensityFunction(x As Double) As Double
            Dim df = DegreesOfFreedom, d = NonCentrality
            If Math.Abs(x) > Math.Sqrt(df * Precision.DoublePrecision) Then
                Return Math.Max(0, df / x * (Cdf(x * Math.Sqrt((df + 2) / df), df + 2, d) - Cdf(x, df, d)))
            End If
            ' For any |x| at or below sqrt(df times double precision), this stub returns the same
            ' value, the density at x = 0, whereas the true noncentral t density still changes
            ' with x in that range.
            Return Math.Exp(SpecialFunctions.GammaLn((df + 1) / 2) - SpecialFunctions.GammaLn(df / 2) - 0.5 * (Math.Log(Math.PI * df) + d * d))
        End Function

        ''' <summary>Lenth's algorithm AS 243 (twin series in incomplete beta functions).</summary>
        Friend Shared Function Cdf(t As Double, df As Double, delta As Double) As Double
            Dim neg = t < 0
            Dim tt = Math.Abs(t), del = If(neg, -delta, delta)
            Dim tnc As Double = 0
            Dim x = tt * tt / (tt * tt + df)
            If x > 0 Then
                Dim lambda = del * del
                Dim p = 0.5 * Math.Exp(-0.5 * lambda)
                If p > 0 Then
                    Dim q = Math.Sqrt(2 / Math.PI) * p * del
                    Dim s = -0.5 * SpecialFunctions.Expm1(-0.5 * lambda)
                    Dim a = 0.5, b = 0.5 * df
                    Dim rxb = Math.Pow(1 - x, b)
                    Dim albeta = 0.5 * Math.Log(Math.PI) + SpecialFunctions.GammaLn(b) - SpecialFunctions.GammaLn(0.5 + b)
                    Dim xodd = SpecialFunctions.BetaRegularized(a, b, x)
                    Dim godd = 2 * rxb * Math.Exp(a * Math.Log(x) - albeta)
                    Dim xeven = If(b * x < Precision.DoublePrecision, b * x, 1 - rxb)
                    Dim geven = b * x * rxb
                    tnc = p * xodd + q * xeven
                    For it = 1 To 2000
                        a += 1
                        xodd -= godd
                        xeven -= geven
                        godd *= x * (a + b - 1) / a
                        geven *= x * (a + b - 0.5) / (a + 0.5)
                        p *= lambda / (2 * it)
                        q *= lambda / (2 * it + 1)
                        tnc += p * xodd + q * xeven
                        s -= p
                        If s <= 0 AndAlso it > 1 Then Exit For
                        If Math.Abs(2 * s * (xodd - godd)) < 0.000000000001 Then Exit For
                    Next
                End If
            End If
            tnc += 0.5 * SpecialFunctions.Erfc(del / Math.Sqrt(2))
            tnc = Math.Min(Math.Max(tnc, 0), 1)
            Return If(neg, 1 - tnc, tnc)
        End Function
    End Class

    ''' <summary>Noncentral F with numerator/denominator degrees of freedom and noncentrality lambda, as a Poisson(lambda/2) mixture of beta laws.</summary>
    Public Class NonCentralFDistribution
        Public ReadOnly Property NumeratorDegreesOfFreedom As Double
        Public ReadOnly Property DenominatorDegreesOfFreedom As Double
        Public ReadOnly Property NonCentrality As Double

        Public Sub New(numeratorDegreesOfFreedom As Double, denominatorDegreesOfFreedom As Double, nonCentrality As Double)
            Me.NumeratorDegreesOfFreedom = numeratorDegreesOfFreedom
            Me.DenominatorDegreesOfFreedom = denominatorDegreesOfFreedom
            Me.NonCentrality = nonCentrality
        End Sub

        Public Function DistributionFunction(f As Double) As Double
            If f <= 0 Then Return 0
            Dim d1 = NumeratorDegreesOfFreedom, d2 = DenominatorDegreesOfFreedom
            Dim y = d1 * f / (d1 * f + d2)
            Return Math.Min(1, Mixture(Function(j) SpecialFunctions.BetaRegularized(d1 / 2 + j, d2 / 2, y)))
        End Function

        Public Function ProbabilityDensityFunction(f As Double) As Double
            If f <= 0 Then Return 0
            Dim d1 = NumeratorDegreesOfFreedom, d2 = DenominatorDegreesOfFreedom
            Dim y = d1 * f / (d1 * f + d2)
            Dim lnJac = Math.Log(d1 * d2) - 2 * Math.Log(d1 * f + d2)
            Return Mixture(Function(j) Math.Exp((d1 / 2 + j - 1) * Math.Log(y) + (d2 / 2 - 1) * Math.Log(1 - y) - SpecialFunctions.BetaLn(d1 / 2 + j, d2 / 2) + lnJac))
        End Function

        ''' <summary>Sum over j of Poisson(j; lambda/2) term(j), from the Poisson mode outwards until the weights vanish.</summary>
        Private Function Mixture(term As Func(Of Integer, Double)) As Double
            Dim mu = NonCentrality / 2
            If mu <= 0 Then Return term(0)
            Dim k0 = CInt(Math.Floor(mu))
            Dim sum As Double = 0
            For stp = 1 To -1 Step -2
                Dim j = If(stp = 1, k0, k0 - 1)
                Do While j >= 0
                    Dim w = Math.Exp(-mu + j * Math.Log(mu) - SpecialFunctions.GammaLn(j + 1))
                    sum += w * term(j)
                    If w < 1.0E-16 AndAlso Math.Abs(j - mu) > Math.Sqrt(mu) Then Exit Do
                    j += stp
                Loop
            Next
            Return sum
        End Function
    End Class

End Namespace
