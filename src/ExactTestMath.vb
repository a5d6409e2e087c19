''' <summary>
''' Computes, for two binomial samples of sizes n1 and n2 with success probabilities p1 and p2, the
''' chance that a one-sided exact conditional test on the 2x2 table rejects at level alpha.
''' ComputeExactPValue builds one log-factorial table shared by all calls. For each possible total
''' of successes it calls AccumulateReciprocalSum, which gets the rejection cutoff from
''' FindTailCutoff under equal odds and then sums the tail under the odds ratio of p1 and p2. Each
''' conditional tail is weighted by the binomial probability of that total.
''' </summary>
Module ExactTestMath
    ''' <summary>
    ''' Walks down from upperLimit, adding each value's equal-odds conditional probability
    ''' C(n1,x)C(n2,t-x)/sum, and returns one past the first value that would lift the tail above
    ''' alpha; returns lowerLimit if the whole range fits. Example: n1=n2=2, total 2 gives weights
    ''' 1,4,1; with alpha 0.2, x=2 adds 1/6 and x=1 would add 4/6, so 2 is returned.
    ''' </summary>
    Public Function FindTailCutoff(ByRef n1 As Integer, ByRef n2 As Integer, ByRef totalCount As Integer, ByRef lowerLimit As Integer, ByRef upperLimit As Integer, ByRef alpha As Double, ByRef logFactorial() As Double) As Short
        ' Object: NC_LINEAR_BOUND_SPEEDUP
        ' Linear time algorithm for searching an approximation to the lower bound of indiscrete variable, with a speed up version
        ' --------------------
        Dim normSum As Double
        Dim ActualAlpha As Double
        Dim innerIndex As Integer
        Dim logProb As Double
        Dim index As Integer
        Dim innerOther As Integer
        Dim other As Integer
        Dim pivotLogProb As Double
        Dim CumulatedActualAlpha As Double
        CumulatedActualAlpha = 0.0#

        For index = upperLimit To lowerLimit Step -1
            other = totalCount - index
            ' Summing exp(logProb - pivotLogProb) gives total weight over the pivot's weight, so
            ' its reciprocal is the pivot's probability without exponentiating large factorial
            ' logs directly.
            pivotLogProb = logFactorial(n1) + logFactorial(n2) - logFactorial(index) - logFactorial(n1 - index) - logFactorial(other) - logFactorial(n2 - other)
            ' Compute normalization constant
            normSum = 0.0#
            For innerIndex = lowerLimit To upperLimit
                innerOther = totalCount - innerIndex
                logProb = logFactorial(n1) + logFactorial(n2) - logFactorial(innerIndex) - logFactorial(n1 - innerIndex) - logFactorial(innerOther) - logFactorial(n2 - innerOther)
                normSum = normSum + Math.Exp(logProb - pivotLogProb)
            Next
            ' Normalize
            If normSum <> 0.0# Then
                normSum = 1.0# / normSum
                ActualAlpha = normSum
            Else
                ActualAlpha = 0.0#
            End If
            ' Speed up
            If CumulatedActualAlpha + ActualAlpha > alpha Then
                ' When even the top value alone exceeds alpha this returns upperLimit+1, an empty
                ' rejection region.
                FindTailCutoff = CShort(index + 1)

                Exit Function
            Else
                CumulatedActualAlpha = CumulatedActualAlpha + ActualAlpha
            End If
        Next

        FindTailCutoff = CShort(lowerLimit)
    End Function

    ''' <summary>
    ''' Sets result to the probability that x is at or above the cutoff when each term is weighted
    ''' by oddsRatio^x; it starts from zero because the caller reuses one variable for every total.
    ''' </summary>
    Public Sub AccumulateReciprocalSum(ByRef n1 As Integer, ByRef n2 As Integer, ByRef totalCount As Integer, ByRef alpha As Double, ByRef oddsRatio As Double, ByRef logFactorial() As Double, ByRef result As Double)
        '
        Dim normSum As Double
        Dim innerIndex As Integer
        Dim index As Integer
        Dim LowerBound As Integer
        Dim innerOther, other As Integer
        Dim logOdds As Double
        Dim pivotLogProb As Double
        Dim logProb As Double
        Dim upperLimit As Integer
        Dim lowerLimit As Integer

        result = 0.0#
        '-------------------------------------------
        If totalCount - n2 > 0 Then
            ' The limits max(0, total-n2) and min(n1, total) keep every logFactorial argument
            ' non-negative.
            lowerLimit = totalCount - n2
        Else
            lowerLimit = 0
        End If
        If n1 < totalCount Then
            upperLimit = n1
        Else
            upperLimit = totalCount
        End If
        '
        LowerBound = FindTailCutoff(n1, n2, totalCount, lowerLimit, upperLimit, alpha, logFactorial)
        ' A cutoff above n1 means nothing can be rejected, so result stays 0.
        If LowerBound > n1 Then Exit Sub

        logOdds = Math.Log(oddsRatio)

        For index = LowerBound To upperLimit
            other = totalCount - index
            ' Adding index*logOdds makes each weight proportional to C(n1,x)C(n2,t-x)·oddsRatio^x,
            ' and the normalization below still spans the full range.
            pivotLogProb = logFactorial(n1) + logFactorial(n2) + index * logOdds - logFactorial(index) - logFactorial(n1 - index) - logFactorial(other) - logFactorial(n2 - other)
            ' Compute normalization constant
            normSum = 0.0#
            For innerIndex = lowerLimit To upperLimit
                innerOther = totalCount - innerIndex
                logProb = logFactorial(n1) + logFactorial(n2) + logOdds * innerIndex - logFactorial(innerIndex) - logFactorial(n1 - innerIndex) - logFactorial(innerOther) - logFactorial(n2 - innerOther)
                normSum = normSum + Math.Exp(logProb - pivotLogProb)
            Next
            ' Normalize
            If normSum <> 0.0# Then
                result = result + (1.0# / normSum)
            End If
        Next

    End Sub
    Public Sub ComputeExactPValue(ByRef n1 As Integer, ByRef n2 As Integer, ByRef p1 As Double, ByRef p2 As Double, ByRef alpha As Double, ByRef probability As Double)
        Dim tailSum As Double
        Dim logFactorial() As Double
        Dim index As Integer
        Dim maxIndex As Integer
        Dim total As Integer
        Dim lowerLimit As Integer
        Dim logP1 As Double
        Dim logP2 As Double
        Dim logQ1 As Double
        Dim logQ2 As Double
        Dim totalN As Integer
        Dim probSum As Double
        Dim q1 As Double
        Dim q2 As Double
        Dim oddsRatio As Double
        Dim logProb As Double
        Dim upperLimit As Integer

        totalN = n1 + n2
        maxIndex = totalN + 2
        ' ReDim leaves entry 0 at zero, and each later entry adds ln(k), so entry k holds ln k!.
        ReDim logFactorial(maxIndex)

        For total = 1 To maxIndex
            logFactorial(total) = logFactorial(total - 1) + Math.Log(CDbl(total))
        Next total

        ' Some precomputed variables
        q2 = 1.0# - p2
        q1 = 1.0# - p1
        logP1 = Math.Log(p1)
        logP2 = Math.Log(p2)
        logQ1 = Math.Log(q1)
        logQ2 = Math.Log(q2)
        ' Odds ratio p1q2/(p2q1) supplies the weighting used for the tail under the alternative.
        oddsRatio = (p1 * q2) / (p2 * q1)

        probability = 0.0#

        For total = 0 To totalN
            Call AccumulateReciprocalSum(n1, n2, total, alpha, oddsRatio, logFactorial, tailSum)
            If total - n2 > 0 Then
                lowerLimit = total - n2
            Else
                lowerLimit = 0
            End If

            If n1 < total Then
                upperLimit = n1
            Else
                upperLimit = total
            End If
            probSum = 0.0#

            For index = lowerLimit To upperLimit
                ' Together with the next line this is the log of the binomial probability of x
                ' successes in the first sample and total-x in the second; summed over x it gives
                ' P(total successes = total).
                logProb = logFactorial(n1) + logFactorial(n2) - logFactorial(index) - logFactorial(n1 - index) - logFactorial(total - index) - logFactorial(n2 - total + index)
                logProb = logProb + (index * logP1) + (logQ1 * (n1 - index)) + (logP2 * (total - index)) + (logQ2 * (n2 - total + index))
                probSum = probSum + Math.Exp(logProb)
            Next

            ' Conditional rejection probability times P(total), summed over all totals, gives the
            ' overall probability.
            probability = probability + (tailSum * probSum)

        Next

    End Sub

    Public Sub ComputeComplementPValue(ByRef p1 As Double, ByRef p2 As Double, ByRef n1Value As Double, ByRef n2Value As Double, ByRef alpha As Double, ByRef complement As Double, ByRef probability As Double, ByRef testType As WinRatioTypes.PassProp2Type)
        Dim n1 As Integer
        Dim n2 As Integer

        ' CInt rounds to the nearest integer, with halves going to the even one.
        n1 = CInt(n1Value)
        n2 = CInt(n2Value)

        Call ComputeExactPValue(n1, n2, p1, p2, alpha, probability)
        ' Complement is derived from the same exact result, so both outputs always add to one.
        complement = 1.0# - probability
    End Sub
End Module
