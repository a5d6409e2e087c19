''' <summary>
''' Binomial (and, with a population size, hypergeometric) point and tail probabilities, their
''' quantiles, and the stage probabilities of the two- and three-stage single-proportion designs.
''' Point probabilities come from the log-factorial table of BrentSolver.
''' </summary>
Module RecurrenceSolver

    ''' <summary>
    ''' P(X = x) for X ~ Binomial(n, p); 0 outside 0..n. errorFlag is set to 1 when p or n is out of
    ''' range and is left as passed otherwise.
    ''' </summary>
    Public Function ComputeProbability(ByRef errorFlag As Integer, ByVal x As Double, ByVal n As Double, ByVal p As Double) As Double
        Dim lnp, lnq As Double
        If p < 0 Or p > 1 Or n < 0 Then errorFlag = 1 : Return 0
        If x < 0 Or x > n Then Return 0
        If p > 0 Then lnp = Math.Log(p)
        If p < 1 Then lnq = Math.Log(1 - p)
        Return Math.Exp(ProportionIntervals.ComputeBinomialTerm(n, p, lnp, lnq, x))
    End Function

    ''' <summary>
    ''' P(X = x) when n units are drawn: binomial with proportion p when popN is 0 or less,
    ''' otherwise hypergeometric from a population of popN holding Round(p·popN) events.
    ''' </summary>
    Private Function PointProbability(ByVal x As Double, ByVal n As Double, ByVal p As Double, ByVal popN As Double) As Double
        Dim m As Double, flag As Integer
        If popN <= 0 Then Return ComputeProbability(flag, x, n, p)
        m = Math.Round(p * popN)
        If x < 0 Or x > n Or x > m Or n - x > popN - m Then Return 0
        Return Math.Exp(BrentSolver.LogCombination(m, x) + BrentSolver.LogCombination(popN - m, n - x) - BrentSolver.LogCombination(popN, n))
    End Function

    Private Function Cumulative(ByVal x As Double, ByVal n As Double, ByVal p As Double, ByVal popN As Double) As Double
        Dim k As Integer, sum As Double
        If x < 0 Then Return 0
        For k = 0 To CInt(Math.Floor(Math.Min(x, n)))
            sum += PointProbability(k, n, p, popN)
        Next
        Return Math.Min(sum, 1.0#)
    End Function

    ''' <summary>tail 0 gives P(X &lt;= x), any other tail P(X &gt;= x), for X ~ Binomial(n, p).</summary>
    Public Function BinomialCdf(ByVal tail As Integer, ByVal x As Double, ByVal n As Double, ByVal p As Double) As Double
        If tail = 0 Then Return Cumulative(x, n, p, 0)
        Return Math.Max(0.0#, 1.0# - Cumulative(x - 1, n, p, 0))
    End Function

    Public Function ComputeCdf(ByVal tail As Integer, ByVal x As Double, ByVal n As Double, ByVal p As Double) As Double
        Return BinomialCdf(tail, x, n, p)
    End Function

    ''' <summary>
    ''' tail 0: the smallest count whose cumulative probability exceeds prob. Other tails: one more
    ''' than the smallest count whose cumulative probability exceeds 1 - prob (as PoissonQuantile).
    ''' </summary>
    Public Function BinomialQuantile(ByVal tail As Integer, ByVal prob As Double, ByVal n As Double, ByVal p As Double) As Double
        Dim x As Integer, sum As Double
        If tail <> 0 Then Return BinomialQuantile(0, 1.0# - prob, n, p) + 1
        For x = 0 To CInt(Math.Floor(n))
            sum += PointProbability(x, n, p, 0)
            If sum > prob Then Return x
        Next
        Return Math.Floor(n)
    End Function

    ''' <summary>Binomial count for the uniform draw u (inverse-transform sampling).</summary>
    Public Function InverseCdf(ByVal tail As Integer, ByVal u As Double, ByVal n As Double, ByVal p As Double) As Double
        Return BinomialQuantile(tail, u, n, p)
    End Function

    ''' <summary>P(X &lt;= x) for a sample of n; popN above 0 makes the draw hypergeometric.</summary>
    Public Function Prop1BetaOneSided(ByVal x As Double, ByVal n As Double, ByVal p As Double, ByVal popN As Double) As Double
        Return Cumulative(x, n, p, popN)
    End Function

    Public Function CumulativeBinomial(ByVal x As Double, ByVal n As Double, ByVal p As Double, ByVal popN As Double) As Double
        Return Prop1BetaOneSided(x, n, p, popN)
    End Function

    ''' <summary>The smallest count x in 0..n with P(X &lt;= x) &gt;= prob.</summary>
    Public Function ProportionSmallestX(ByVal prob As Double, ByVal n As Double, ByVal p As Double, ByVal popN As Double) As Integer
        Dim x As Integer, sum As Double
        For x = 0 To CInt(Math.Floor(n))
            sum += PointProbability(x, n, p, popN)
            If sum >= prob Then Return x
        Next
        Return CInt(Math.Floor(n))
    End Function

    ''' <summary>
    ''' The proportion p at which P(X &lt;= x) for X ~ Binomial(n, p) equals target, found with the
    ''' stage 1 objective of BrentSolver. -1.7E+308 when no p in [0, 1] attains it.
    ''' </summary>
    Public Function SolveBinomialProbability(ByVal x As Double, ByVal n As Double, ByVal target As Double) As Double
        Dim parameters() As Double = {0, x, n, target}
        Return BrentSolver.BrentRoot(1, 0, 0.0#, 1.0#, 0.0000000001, parameters, 500)
    End Function

    ''' <summary>Makes sure the log-factorial table reaches maxN.</summary>
    Public Sub Initialize(ByVal maxN As Integer)
        BrentSolver.ExtendLogFactorialTable(maxN)
    End Sub

    Public Sub UpdateStageHeader(ByVal maxN As Integer)
        Initialize(maxN)
    End Sub

    ''' <summary>P(X &lt;= x) for X ~ Binomial(n, p), with p Globals.Specified (which 1) or Globals.Others.</summary>
    Public Function GetProbability(ByVal x As Double, ByVal n As Double, ByVal which As Integer) As Double
        If which = 1 Then Return BinomialCdf(0, x, n, Globals.Specified)
        Return BinomialCdf(0, x, n, Globals.Others)
    End Function

    Private Function PmfTable(ByVal n As Integer, ByVal p As Double) As Double()
        Dim t(Math.Max(n, 0)) As Double, k As Integer
        For k = 0 To n
            t(k) = PointProbability(k, n, p, 0)
        Next
        Return t
    End Function

    Private Function CdfTable(ByVal n As Integer, ByVal p As Double) As Double()
        Dim t() As Double = PmfTable(n, p), k As Integer
        For k = 1 To n
            t(k) += t(k - 1)
        Next
        Return t
    End Function

    Private Function CdfAt(ByRef t() As Double, ByVal x As Integer) As Double
        If x < 0 Then Return 0
        If x >= t.Length - 1 Then Return 1
        Return t(x)
    End Function

    ''' <summary>
    ''' Two-stage design with n1 in stage 1 and n in all: stop after stage 1 when X1 &lt;= r1, and
    ''' accept the null at the end when X1 + X2 &lt;= r. pet is the probability of stopping after
    ''' stage 1 and accept the overall probability of accepting the null, both at proportion p.
    ''' </summary>
    Public Sub ComputeTestProbabilities(ByVal which As Integer, ByVal p As Double, ByVal n1 As Integer, ByVal n As Integer, ByVal r1 As Integer, ByVal r As Integer, ByRef accept As Double, ByRef pet As Double)
        Dim f1() As Double = PmfTable(n1, p), c2() As Double = CdfTable(n - n1, p), x1 As Integer
        pet = 0
        For x1 = 0 To Math.Min(r1, n1)
            pet += f1(x1)
        Next
        accept = pet
        For x1 = r1 + 1 To Math.Min(n1, r)
            accept += f1(x1) * CdfAt(c2, r - x1)
        Next
    End Sub

    ''' <summary>
    ''' Three-stage design with stage sizes n1, n2, n3 and cumulative cut-offs r1, r2, r3 at
    ''' Globals.ProportionP0 (which 1) or Globals.ProportionP1. pet1 is the probability of stopping
    ''' after stage 1, pet2 (and pet) of stopping by the end of stage 2, accept of accepting the null.
    ''' </summary>
    Public Sub ComputeStageProbabilities(ByVal which As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, ByVal r1 As Integer, ByVal r2 As Integer, ByVal r3 As Integer, ByRef accept As Double, ByRef pet1 As Double, ByRef pet2 As Double, ByRef pet As Double)
        Dim p As Double = If(which = 1, Globals.ProportionP0, Globals.ProportionP1)
        Dim f1() As Double = PmfTable(n1, p), f2() As Double = PmfTable(n2, p), c3() As Double = CdfTable(n3, p)
        Dim x1, x2 As Integer
        pet1 = 0
        For x1 = 0 To Math.Min(r1, n1)
            pet1 += f1(x1)
        Next
        pet2 = pet1
        accept = 0
        For x1 = r1 + 1 To n1
            For x2 = 0 To n2
                If x1 + x2 <= r2 Then
                    pet2 += f1(x1) * f2(x2)
                Else
                    accept += f1(x1) * f2(x2) * CdfAt(c3, r3 - x1 - x2)
                End If
            Next
        Next
        accept += pet2
        pet = pet2
    End Sub

End Module
