''' <summary>
''' Finds all complex roots of a polynomial with real input coefficients by Laguerre iteration with
''' deflation, and supplies the real and complex arithmetic that iteration uses. SolvePolynomial
''' builds a real coefficient array with zero imaginary parts. FindAllRoots then calls PolishRoot on
''' a shrinking deflated copy, divides each root out, re-polishes every root against the full
''' polynomial, and sorts the roots by real part. Coefficient arrays are 1-based, with entry k
''' holding the coefficient of x^(k-1), so entry degree+1 is the leading one. Complex values travel
''' as separate real and imaginary Doubles, results come back through ByRef outputs, and errorFlag 1
''' reports an evaluation that grew past 1e15.
''' </summary>
Module NumericHelpers
    ''' <summary>
    ''' Computes arcsine as atan(x/sqrt(1-x²)) and clamps inputs at or beyond ±1 to ±π/2, so the
    ''' square root never sees a negative; e.g. 0.5 gives atan(0.5/0.866) = atan(0.5774) ≈ 0.5236.
    ''' </summary>
    Function ArcSine(ByRef value As Double) As Double
        Dim result As Double
        If (value >= 1.0#) Then
            result = 1.57079632679489
        ElseIf (value <= -1.0#) Then
            result = -1.57079632679489
        ElseIf (value = 0.0#) Then
            result = 0.0#
        ElseIf (value > 0.0#) Then
            result = Math.Atan(value / Math.Sqrt(1.0# - value * value))
        Else
            result = -Math.Atan(Math.Abs(value) / Math.Sqrt(1.0# - value * value))
        End If
        Return result
    End Function

    Sub AddComplex(ByRef aRe As Double, ByRef aIm As Double, ByRef bRe As Double, ByRef bIm As Double, ByRef sumRe As Double, ByRef sumIm As Double)
        sumRe = aRe + bRe
        sumIm = aIm + bIm
    End Sub

    ''' <summary>
    ''' Writes num/den into quot by multiplying by the conjugate of den and dividing by |den|²; a
    ''' zero |den|² yields 0 + 0i instead of a division.
    ''' </summary>
    Sub DivideComplex(ByRef numRe As Double, ByRef numIm As Double, ByRef denRe As Double, ByRef denIm As Double, ByRef quotRe As Double, ByRef quotIm As Double)
        Dim denominator As Double
        ' When both real parts are zero the quotient is (i·numIm)/(i·denIm), which is a plain real
        ' ratio.
        If (numRe = 0.0# And denRe = 0.0#) Then
            quotRe = numIm / denIm
            quotIm = 0.0#
        Else
            If (denRe * denRe + denIm * denIm > 0.0#) Then
                denominator = denRe * denRe + denIm * denIm
                quotRe = (denRe * numRe + denIm * numIm) / denominator
                quotIm = (denRe * numIm - denIm * numRe) / denominator
            Else
                quotRe = 0.0#
                quotIm = 0.0#
            End If
        End If
    End Sub

    Sub MultiplyComplex(ByRef aRe As Double, ByRef aIm As Double, ByRef bRe As Double, ByRef bIm As Double, ByRef prodRe As Double, ByRef prodIm As Double)
        prodRe = aRe * bRe - aIm * bIm
        prodIm = aRe * bIm + aIm * bRe
    End Sub

    ''' <summary>
    ''' Takes the square root in polar form, using the square root of the modulus and half the angle
    ''' from MathHelper.Atan2; a nonnegative real input takes the direct Math.Sqrt path.
    ''' </summary>
    Sub ComplexSqrt(ByRef re As Double, ByRef im As Double, ByRef rootRe As Double, ByRef rootIm As Double)
        Dim modulusRoot As Double
        Dim angle As Double
        If (im = 0.0# And re >= 0.0#) Then
            rootIm = 0.0#
            rootRe = Math.Sqrt(re)
        ElseIf (Math.Abs(re) < 1.0E+150 And Math.Abs(im) < 1.0E+150) Then
            modulusRoot = Math.Sqrt(Math.Sqrt(re * re + im * im))
            angle = MathHelper.Atan2(im, re)
            rootRe = modulusRoot * Math.Cos(angle / 2.0#)
            rootIm = modulusRoot * Math.Sin(angle / 2.0#)
        Else
            ' For larger parts, |re|+|im| replaces the modulus so nothing is squared. It lies
            ' between 1 and √2 times the true modulus, so the root's magnitude is off by at most
            ' 2^(1/4).
            modulusRoot = Math.Sqrt(Math.Abs(re) + Math.Abs(im))
            angle = MathHelper.Atan2(im, re)
            rootRe = modulusRoot * Math.Cos(angle / 2.0#)
            rootIm = modulusRoot * Math.Sin(angle / 2.0#)
        End If
    End Sub

    ''' <summary>
    ''' Real cube root that keeps the sign, because a negative base with a fractional exponent gives
    ''' NaN; e.g. -8 gives -(8^(1/3)) = -2.
    ''' </summary>
    Function CubeRoot(ByRef value As Double) As Double
        Const third As Double = 1.0# / 3.0#
        Dim result As Double
        If (value > 0.0#) Then
            result = value ^ third
        ElseIf (value = 0.0#) Then
            result = 0.0#
        Else
            result = -(Math.Abs(value) ^ third)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Refines one root in place by Laguerre's method. Each pass uses Horner's rule to get p, p'
    ''' and p''/2, forms G = p'/p and H = G² - p''/p, and subtracts degree/(G ±
    ''' sqrt((degree-1)(degree·H - G²))). The loop stops on a converged value, an unchanged root, a
    ''' stalled step, or, with polish = 0, a small relative step. After 100 passes it returns
    ''' silently.
    ''' </summary>
    Sub PolishRoot(ByRef coefImag() As Double, ByRef coefReal() As Double, ByRef degree As Integer, ByRef rootImag As Double, ByRef rootReal As Double, ByRef eps As Double, ByRef polish As Integer, ByRef errorFlag As Integer)
        Dim rootAbs, valueImag, valueReal, stepSize, stepLimit, d1Imag, d1Real, absPlus, ratioImag, ratioReal, absMinus, tempImag, tempReal, stepImag, lastStep, stepReal As Double
        Dim tolerance As Double = 6.0E-08
        ' The initial 6e-8 is overwritten, so the rounding test always uses eps·0.0006.
        tolerance = eps * 0.0006#
        Dim errorBound, d2Imag, d2Real, gSqImag, gSqReal, gImag, minusImag, minusReal, plusImag, plusReal, gReal, hImag, hReal As Double
        Dim iteration, index As Integer
        Dim maxIterations As Integer = 100
        ' Seeds the previous step size with |root|, so the stall test has a reference on its first
        ' use.
        lastStep = Math.Sqrt(rootImag * rootImag + rootReal * rootReal)
        Dim sqrtImag, sqrtReal As Double
        Dim newImag, newReal As Double
        For iteration = 1 To maxIterations
            valueReal = coefReal(degree + 1)
            valueImag = coefImag(degree + 1)
            ' errorBound accumulates a Horner rounding estimate, |value| + |x|·errorBound,
            ' alongside the evaluation.
            errorBound = Math.Sqrt(valueImag * valueImag + valueReal * valueReal)
            d1Imag = 0.0#
            d1Real = 0.0#
            d2Imag = 0.0#
            d2Real = 0.0#
            rootAbs = Math.Sqrt(rootImag * rootImag + rootReal * rootReal)
            ' d2 and d1 are updated from the old d1 and value before value advances. This order
            ' leaves p''/2 in d2, p' in d1 and p in value.
            For index = degree To 1 Step -1
                MultiplyComplex(rootReal, rootImag, d2Real, d2Imag, tempReal, tempImag)
                AddComplex(tempReal, tempImag, d1Real, d1Imag, d2Real, d2Imag)
                MultiplyComplex(rootReal, rootImag, d1Real, d1Imag, tempReal, tempImag)
                AddComplex(tempReal, tempImag, valueReal, valueImag, d1Real, d1Imag)
                MultiplyComplex(rootReal, rootImag, valueReal, valueImag, tempReal, tempImag)
                AddComplex(tempReal, tempImag, coefReal(index), coefImag(index), valueReal, valueImag)
                errorBound = Math.Sqrt(valueImag * valueImag + valueReal * valueReal) + rootAbs * errorBound
                ' Once the bound passes 1e15, refinement stops with errorFlag = 1, and
                ' FindAllRoots abandons the whole search.
                If (errorBound > 1.0E+15) Then
                    errorFlag = 1
                    Return
                End If
            Next
            errorBound = tolerance * errorBound
            ' A |p| at or below the scaled rounding estimate cannot be told apart from zero, so
            ' the current root is accepted.
            If (Math.Sqrt(valueImag * valueImag + valueReal * valueReal) <= errorBound) Then
                stepImag = 0.0#
                stepReal = 0.0#
                Return
            End If
            DivideComplex(d1Real, d1Imag, valueReal, valueImag, gReal, gImag)
            tempReal = gReal
            tempImag = gImag
            MultiplyComplex(gReal, gImag, tempReal, tempImag, gSqReal, gSqImag)
            ' Because d2 holds half the second derivative, -2·d2/p equals -p''/p, and adding G²
            ' gives H.
            tempReal = -2.0# * d2Real
            tempImag = -2.0# * d2Imag
            DivideComplex(tempReal, tempImag, valueReal, valueImag, ratioReal, ratioImag)
            AddComplex(ratioReal, ratioImag, gSqReal, gSqImag, hReal, hImag)
            tempReal = (degree - 1) * (degree * hReal - gSqReal)
            tempImag = (degree - 1) * (degree * hImag - gSqImag)
            ComplexSqrt(tempReal, tempImag, sqrtReal, sqrtImag)
            plusReal = gReal + sqrtReal
            plusImag = gImag + sqrtImag
            minusReal = gReal - sqrtReal
            minusImag = gImag - sqrtImag
            absPlus = Math.Sqrt(plusReal * plusReal + plusImag * plusImag)
            absMinus = Math.Sqrt(minusReal * minusReal + minusImag * minusImag)
            ' Uses the denominator with the larger modulus, which gives the smaller step.
            If (absPlus < absMinus) Then
                plusReal = minusReal
                plusImag = minusImag
            End If
            tempReal = degree
            tempImag = 0.0#
            DivideComplex(tempReal, tempImag, plusReal, plusImag, stepReal, stepImag)
            newReal = rootReal - stepReal
            newImag = rootImag - stepImag
            If (rootImag = newImag And rootReal = newReal) Then
                Return
            End If
            rootReal = newReal
            rootImag = newImag
            stepSize = Math.Sqrt(stepReal * stepReal + stepImag * stepImag)
            ' After six passes, a step that is no longer shrinking marks the limit of attainable
            ' precision.
            If (iteration > 6 And stepSize >= lastStep) Then
                Return
            End If
            lastStep = stepSize
            ' Only polish = 0 ends early once the step falls below eps·|root|; with polish = 1,
            ' only the other tests stop the loop.
            If (0 = polish) Then
                absPlus = Math.Sqrt(stepReal * stepReal + stepImag * stepImag)
                absMinus = eps * Math.Sqrt(rootReal * rootReal + rootImag * rootImag)
                If (absPlus < absMinus) Then
                    Return
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills rootsReal/rootsImag at indices 1..degree by deflation: each root is found in a working
    ''' copy and divided out, and the next root is sought in the lower-degree quotient. The work
    ''' arrays span indices 0 to 101, so degree can be at most 100.
    ''' </summary>
    Sub FindAllRoots(ByRef coefImag() As Double, ByRef coefReal() As Double, ByRef degree As Integer, ByRef rootsImag() As Double, ByRef rootsReal() As Double, ByRef polish As Integer, ByRef eps As Double, ByRef errorFlag As Integer)
        Dim productImag, productReal As Double
        Dim workImag(), workReal() As Double
        Dim carryImag, carryReal, saveImag, saveReal As Double
        Dim inner, rootIndex, coefIndex As Integer
        Dim maxSize As Integer = 101
        ReDim workImag(maxSize)
        ReDim workReal(maxSize)
        Dim guessImag, guessReal As Double
        For rootIndex = 1 To degree + 1
            workReal(rootIndex) = coefReal(rootIndex)
            workImag(rootIndex) = coefImag(rootIndex)
        Next
        For rootIndex = degree To 1 Step -1
            ' Every search starts from the same point, 0 + 0.01i.
            guessImag = 0.01
            guessReal = 0.0#
            errorFlag = 0
            PolishRoot(workImag, workReal, rootIndex, guessImag, guessReal, eps, 1, errorFlag)
            If (errorFlag = 1) Then
                Return
            End If
            ' An imaginary part no larger than 2·eps²·|real| is zeroed, so the root is reported as
            ' real.
            If (Math.Abs(guessImag) <= 2.0# * eps ^ 2 * Math.Abs(guessReal)) Then
                guessImag = 0.0#
            End If
            rootsImag(rootIndex) = guessImag
            rootsReal(rootIndex) = guessReal
            ' Synthetic division by (x - root): each slot takes the carry, then carry becomes
            ' root·carry plus the old coefficient. For example, x²-3x+2 stored as (2,-3,1) with
            ' root 2 becomes (-1,1), i.e. x-1, and the final carry 0 is the dropped remainder.
            carryImag = workImag(rootIndex + 1)
            carryReal = workReal(rootIndex + 1)
            For coefIndex = rootIndex To 1 Step -1
                saveImag = workImag(coefIndex)
                saveReal = workReal(coefIndex)
                workImag(coefIndex) = carryImag
                workReal(coefIndex) = carryReal
                MultiplyComplex(guessReal, guessImag, carryReal, carryImag, productReal, productImag)
                AddComplex(productReal, productImag, saveReal, saveImag, carryReal, carryImag)
            Next
        Next
        ' Roots from deflated polynomials carry accumulated error, so each one is refined again
        ' against the original coefficients.
        If (polish = 1) Then
            For rootIndex = 1 To degree
                errorFlag = 0
                PolishRoot(coefImag, coefReal, degree, rootsImag(rootIndex), rootsReal(rootIndex), eps, polish, errorFlag)
                If (errorFlag > 0) Then
                    Return
                End If
            Next
        End If
        ' Insertion sort by ascending real part; roots with equal real parts keep their order
        ' because the scan stops at <=.
        For rootIndex = 2 To degree
            guessImag = rootsImag(rootIndex)
            guessReal = rootsReal(rootIndex)
            For inner = rootIndex - 1 To 1 Step -1
                If (rootsReal(inner) <= guessReal) Then
                    Exit For
                End If
                rootsImag(inner + 1) = rootsImag(inner)
                rootsReal(inner + 1) = rootsReal(inner)
            Next
            ' If the scan never exits, inner ends at 0 and the root goes to index 1.
            rootsImag(inner + 1) = guessImag
            rootsReal(inner + 1) = guessReal
        Next
    End Sub

    ''' <summary>
    ''' Returns the roots sorted by real part in realRoots/imagRoots at indices 1..degree, or all
    ''' zeros when FindAllRoots reports an error; re-polishing is always requested.
    ''' </summary>
    Sub SolvePolynomial(ByRef mode As Integer, ByRef degree As Integer, ByRef eps As Double, ByRef coefs() As Double, ByRef realRoots() As Double, ByRef imagRoots() As Double, ByRef errorFlag As Integer)
        Dim imagCoefs(degree + 1), realCoefs(degree + 1) As Double
        Dim index As Integer
        Dim rootsImag(degree), rootsReal(degree) As Double
        If (mode = 0) Then
            For index = 1 To degree + 1
                ' With mode 0, coefs(1), the x^0 coefficient under the 1-based convention, is
                ' replaced by 1; any other mode copies all degree+1 entries as given.
                If index > 1 Then
                    realCoefs(index) = coefs(index)
                Else
                    realCoefs(index) = 1.0#
                End If
                imagCoefs(index) = 0.0#
            Next
        Else
            For index = 1 To degree + 1
                realCoefs(index) = coefs(index)
                imagCoefs(index) = 0.0#
            Next
        End If
        errorFlag = 0
        FindAllRoots(imagCoefs, realCoefs, degree, rootsImag, rootsReal, 1, eps, errorFlag)
        For index = 1 To degree
            If (errorFlag = 0) Then
                realRoots(index) = rootsReal(index)
                imagRoots(index) = rootsImag(index)
            Else
                realRoots(index) = 0.0#
                imagRoots(index) = 0.0#
            End If
        Next
    End Sub

    Public Structure SearchState
        Public Iteration As Integer
        Public Payload As Object
        Public Label As String
        Public RealPart, ImagPart As Double
        Public Sum, Lower As Double
        Public Upper, Weight As Double
        Public Residual, Scale As Double
        Public Tolerance, Start As Double
        Public [End] As Double
    End Structure

    Public Structure StepResult
        Public Degree As Integer
        Public Alpha, Beta As Double
        Public Gamma As Double
        Public Delta, Epsilon As Double
        Public Zeta, Eta As Double
    End Structure
End Module
