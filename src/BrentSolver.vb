' Finds roots of one-variable objectives and evaluates integrals for statistical interval and
' power calculations. A caller packs a stage's inputs into a 1-based Double array and passes it
' with a stage number to SolveConfidenceLimit, BrentRoot or BrentRootWithContext. Those solvers
' call EvaluateObjective or DispatchStage, which return a computed quantity minus a target, so the
' root is where it reaches zero; some stages also write results back into the array. The value
' -1.7E+308 marks a failed evaluation or an unsupplied argument throughout. Integrals come from
' IntegrateRomberg over EvaluateDensity, or from DensityIntegrator handing a density method to the
' library AdaptiveIntegrator.
Imports Extreme.Mathematics.Calculus

Partial Module BrentSolver

    ''' <summary>
    ''' Keeps Globals.LogValues(i) = ln(i) and Globals.LogFactorials(i) = ln(i!) filled for every i
    ''' up to Globals.LogTableSize, and grows the table so that index required is valid. The first
    ''' call sizes it to the larger of 500 and required. Later calls grow it by 500 when required
    ''' exceeds the size by at most 500, and otherwise straight to required. Example: size 500 and
    ''' required 750 give 1000; required 1600 gives 1600; required 400 changes nothing. required is
    ''' only read.
    ''' </summary>
    Public Sub ExtendLogFactorialTable(ByRef required As Integer)

        'ADDING COMBINATORICS
        Dim i, start As Integer

        'LOD TEMPORARY VALUES
        If (Globals.LogTableSize <= 0) Then

            'CHECK PREVIOUS N VALUE
            If (required > 0) Then
                'RESET TEMP
                If (required <= 500) Then
                    ' A non-positive size means no table exists yet, so this branch builds one
                    ' from scratch; a non-positive required still gets the 500-entry default.
                    Globals.LogTableSize = 500
                Else
                    Globals.LogTableSize = required
                End If
            Else
                'DEFAULT
                Globals.LogTableSize = 500
            End If
            ' Entries 0 and 1 keep the array default 0, which equals ln(0!) = ln(1!) = 0, so the
            ' fill can start at 2 and read LogFactorials(1) as its base.
            start = 2

        Else

            'CHECK PREVIOUS N VALUE
            If (required > Globals.LogTableSize) Then
                ' Restarting at the old last index recomputes that one entry from its unchanged
                ' predecessor, which leaves its value the same; every new entry above it then
                ' builds on kept values.
                start = Globals.LogTableSize
                'RESET TEMP
                If ((required - Globals.LogTableSize) <= 500) Then
                    Globals.LogTableSize = Globals.LogTableSize + 500
                Else
                    Globals.LogTableSize = required
                End If
            Else
                ' -1 marks a table that is already large enough: nothing is reallocated below and
                ' the fill loop is skipped.
                start = -1
            End If

        End If

        'EXPAND ARRAY
        If (start = 2) Then
            ' The new arrays run from 0 to LogTableSize inclusive, so LogFactorials(LogTableSize)
            ' is a valid index.
            Globals.LogValues = New Double(0 To Globals.LogTableSize) {}
            Globals.LogFactorials = New Double(0 To Globals.LogTableSize) {}
        ElseIf (start > 2) Then
            ' ReDim Preserve keeps the entries already computed, so only indices from start upward
            ' need filling.
            ReDim Preserve Globals.LogValues(0 To Globals.LogTableSize)
            ReDim Preserve Globals.LogFactorials(0 To Globals.LogTableSize)
        End If

        'LOOP THROUGH N FINDING ADDITION FACTORS
        If (start > 1) Then
            For i = start To Globals.LogTableSize
                Globals.LogValues(i) = Math.Log(i)
                ' Each ln(i!) is ln((i-1)!) + ln(i), so entries must be filled in ascending order
                ' with the predecessor already present.
                Globals.LogFactorials(i) = Globals.LogFactorials(i - 1) + Globals.LogValues(i)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Scans EvaluateObjective over lower..upper to find two neighbouring grid points where the
    ''' objective changes sign, and returns them as belowRoot &lt;= aboveRoot. Points whose
    ''' objective is the -1.7E+308 marker are skipped. If a pass finds no change of sign, the grid
    ''' step is quartered, for at most three passes (stepSize, then /4, then /16). When nothing
    ''' brackets, the missing ends fall back to lower and upper. Example: step 1 on 0..9, with the
    ''' objective &lt;= 0 at 0..3 and &gt; 0 at 4, gives 3 and 4.
    ''' </summary>
    Public Sub BracketRootOnGrid(ByRef stage As Integer,
                                 ByRef lower As Double, ByRef upper As Double,
                                 ByRef stepSize As Double,
                                 ByRef belowRoot As Double, ByRef aboveRoot As Double,
                                 ByRef values() As Double, ByRef iterations As Integer)

        ' Both ends start at the marker, meaning "not found yet".
        belowRoot = -1.7E+308
        aboveRoot = -1.7E+308

        Dim value As Double
        Dim pass As Integer
        Dim point As Double

        Dim increment As Double
        increment = stepSize
        For pass = 1 To 3
            For point = lower To upper Step increment
                value = EvaluateObjective(stage, point, values, iterations)
                If (value <> -1.7E+308) Then
                    ' Within one pass, belowRoot keeps the latest non-positive point and aboveRoot
                    ' the latest positive one. Because the scan stops as soon as both are set, the
                    ' first pair found is the last point of one sign and the first point of the
                    ' other, one step apart.
                    If (value <= 0) Then belowRoot = point
                    If (value > 0) Then aboveRoot = point
                    If (belowRoot <> -1.7E+308) And (aboveRoot <> -1.7E+308) Then Exit For
                End If
            Next point
            ' The found ends are not reset between passes. A point of one sign kept from a coarser
            ' pass can therefore pair with the first point of the other sign in a finer pass; the
            ' final swap restores ascending order.
            If (belowRoot <> -1.7E+308) And (aboveRoot <> -1.7E+308) Then Exit For
            increment = increment / 4
        Next pass

        If (belowRoot = -1.7E+308) Then belowRoot = lower
        If (aboveRoot = -1.7E+308) Then aboveRoot = upper

        ' A scan that meets positive values first records aboveRoot at the lower point, so the
        ' swap puts the smaller end in belowRoot.
        If (belowRoot > aboveRoot) Then MathHelper.Swap(belowRoot, aboveRoot)

    End Sub

    ''' <summary>
    ''' Applies BracketRootOnGrid's bracketing rule to the given points candidates(1..count), taken
    ''' in array order, using DispatchStage with context and a single pass. Missing ends fall back
    ''' to candidates(1) and candidates(count), and the result is put in ascending order. count must
    ''' be at least 1 and within the array bounds, since candidates(1) and candidates(count) are
    ''' read even when nothing brackets.
    ''' </summary>
    Public Sub BracketRootInArray(ByRef stage As Integer,
                                  ByRef count As Integer, ByRef candidates() As Double,
                                  ByRef belowRoot As Double, ByRef aboveRoot As Double,
                                  ByRef values() As Double, ByRef iterations As Integer, ByRef context As Object)

        belowRoot = -1.7E+308
        aboveRoot = -1.7E+308

        Dim index As Integer
        Dim value As Double
        For index = 1 To count
            value = DispatchStage(stage, candidates(index), values, iterations, context)
            If (value <> -1.7E+308) Then
                If (value <= 0) Then belowRoot = candidates(index)
                If (value > 0) Then aboveRoot = candidates(index)
                If (belowRoot <> -1.7E+308) And (aboveRoot <> -1.7E+308) Then Exit For
            End If
            If (belowRoot <> -1.7E+308) And (aboveRoot <> -1.7E+308) Then Exit For
        Next index

        If (belowRoot = -1.7E+308) Then belowRoot = candidates(1)
        If (aboveRoot = -1.7E+308) Then aboveRoot = candidates(count)

        If (belowRoot > aboveRoot) Then MathHelper.Swap(belowRoot, aboveRoot)

    End Sub

    ''' <summary>
    ''' Finds a root of DispatchStage(stage, ·) between lower and upper by Brent's method. It keeps
    ''' a bracket whose ends differ in sign, tries inverse quadratic interpolation or a secant step,
    ''' and falls back to bisection when the step is not trusted. It returns -1.7E+308 at once if
    ''' the two ends have the same strict sign, the estimate on convergence, or the latest estimate
    ''' once iterations steps are used up. With integerOnly = 1 each new estimate is floored to a
    ''' whole number. context goes to every evaluation and also drives the optional trace.
    ''' </summary>
    Public Function BrentRootWithContext(ByRef stage As Integer,
                                         ByRef integerOnly As Integer,
                                         ByRef lower As Double, ByRef upper As Double, ByRef tolerance As Double,
                                         ByRef values() As Double, ByRef iterations As Integer, ByRef context As Object) As Double

        ' estimate is the best point (smallest |f|), bracket is the point whose value has the
        ' opposite sign to estimate, and previous is the prior estimate. currentStep holds the
        ' latest step and lastStep the step before it.
        Dim epsilon, bracket, previous, estimate, fPrevious, fEstimate, fBracket, lastStep, currentStep As Double
        Dim iteration As Integer
        Dim traceOn As Boolean

        ' epsilon scales the relative part of the convergence tolerance tol1 built in the loop.
        epsilon = 0.00000003
        previous = lower
        estimate = upper
        fPrevious = DispatchStage(stage, previous, values, iterations, context)
        fEstimate = DispatchStage(stage, estimate, values, iterations, context)
        ' Only strictly same-signed ends are rejected, so a zero at either end passes. The loop
        ' then stops on its first iteration once that zero lands in estimate.
        If ((fPrevious > 0) And (fEstimate > 0)) Or ((fPrevious < 0) And (fEstimate < 0)) Then
            BrentRootWithContext = -1.7E+308
            Exit Function
        End If

        ' Starting with bracket equal to estimate makes the first iteration see matching signs,
        ' unless fEstimate is zero. bracket is then reset to previous (lower), and both step
        ' variables are set to the full width estimate - previous.
        bracket = estimate
        fBracket = fEstimate

        ' The trace setting is read once per call, not once per iteration.
        If (GetTraceFlag(context) = 1) Then traceOn = True

        For iteration = 1 To iterations

            ' Stage 1 is never traced. The notes box is fetched from context by a late-bound
            ' property read, the iteration number and the estimate (as a Single) are appended, and
            ' the box is assigned back through the same property.
            If (stage > 1) And traceOn Then
                Dim traceBox As RichTextBox = CType(CallByName(context, StringTable.GetResourceString(10593), CallType.Get), RichTextBox)
                RtfFormatting.AppendText(traceBox, StringTable.GetResourceString(327533) & iteration & StringTable.GetResourceString(271815) & CSng(estimate))
                CallByName(context, StringTable.GetResourceString(10593), CallType.Let, traceBox)
            End If

            ' When estimate and bracket share a sign, the root is no longer between them. bracket
            ' moves to previous, which the last step left on the other side, and the step history
            ' restarts from the full interval width.
            If ((fEstimate > 0) And (fBracket > 0)) Or ((fEstimate < 0) And (fBracket < 0)) Then
                bracket = previous
                fBracket = fPrevious
                currentStep = estimate - previous
                lastStep = currentStep
            End If

            ' The swap keeps the end with the smaller |f| in estimate. previous takes the old
            ' estimate, which leaves previous = bracket, so any interpolation on this iteration is
            ' a secant step.
            If (Math.Abs(fBracket) < Math.Abs(fEstimate)) Then
                previous = estimate
                estimate = bracket
                bracket = previous
                fPrevious = fEstimate
                fEstimate = fBracket
                fBracket = fPrevious
            End If

            Dim tol1 As Double
            ' tol1 combines a relative part with half the caller's absolute tolerance. Example:
            ' estimate 10 and tolerance 0.001 give 2*3e-8*10 + 0.0005 = 0.0005006.
            tol1 = 2 * epsilon * Math.Abs(estimate) + 0.5 * tolerance

            Dim midStep As Double
            ' midStep is the bisection step from estimate toward bracket; convergence is declared
            ' once half the bracket width is within tol1.
            midStep = 0.5 * (bracket - estimate)

            If (Math.Abs(midStep) <= tol1 Or fEstimate = 0) Then
                ' The last evaluation may have been at a different point, because the swap above
                ' can move estimate. Evaluating again makes whatever DispatchStage writes into
                ' values match the returned estimate.
                If (integerOnly = 1) Then
                    fEstimate = DispatchStage(stage, estimate, values, iterations, context)
                End If
                BrentRootWithContext = estimate
                Exit Function
            End If

            ' Interpolation is tried only when the step before last was at least tol1 and previous
            ' had a larger |f| than estimate, so the interpolant is built on improving points.
            If (Math.Abs(lastStep) >= tol1 And Math.Abs(fPrevious) > Math.Abs(fEstimate)) Then

                Dim slopeRatio As Double
                slopeRatio = fEstimate / fPrevious

                Dim numerator, denominator As Double
                ' With only two distinct points (previous = bracket) a secant step is used;
                ' otherwise the three points give inverse quadratic interpolation. Either way, the
                ' step is numerator / denominator.
                If (previous = bracket) Then

                    numerator = 2 * midStep * slopeRatio
                    denominator = 1 - slopeRatio
                Else
                    denominator = fPrevious / fBracket
                    Dim ratioR As Double
                    ratioR = fEstimate / fBracket
                    numerator = slopeRatio * (2 * midStep * denominator * (denominator - ratioR) - (estimate - previous) * (ratioR - 1))
                    denominator = (denominator - 1) * (ratioR - 1) * (slopeRatio - 1)
                End If

                ' Moving the sign onto denominator lets numerator be compared as a non-negative
                ' size in the acceptance test.
                If (numerator > 0) Then
                    denominator = -denominator
                End If
                numerator = Math.Abs(numerator)

                ' The interpolated step is accepted only if it stays well inside the bracket
                ' (2*numerator < 3*midStep*denominator - |tol1*denominator|) and is under half the
                ' step before last (2*numerator < |lastStep*denominator|). Otherwise the code
                ' bisects, so slowly shrinking interpolation steps cannot stall the search.
                If (2 * numerator < MathHelper.Min2(3 * midStep * denominator - Math.Abs(tol1 * denominator), Math.Abs(lastStep * denominator))) Then
                    lastStep = currentStep
                    currentStep = numerator / denominator
                Else
                    currentStep = midStep
                    lastStep = currentStep
                End If
            Else
                currentStep = midStep
                lastStep = currentStep
            End If

            previous = estimate
            fPrevious = fEstimate

            ' Steps no larger than tol1 are not taken as computed; the move is built instead by
            ' MathHelper.Sign2 from tol1 and midStep.
            If (Math.Abs(currentStep) > tol1) Then
                estimate = estimate + currentStep
            Else
                estimate = estimate + MathHelper.Sign2(tol1, midStep)
            End If

            ' Int floors toward negative infinity: 4.7 becomes 4 and -2.3 becomes -3.
            If (integerOnly = 1) Then estimate = Int(estimate)

            fEstimate = DispatchStage(stage, estimate, values, iterations, context)

        Next iteration

        ' Reached only when iterations run out. The caller then gets the latest estimate, with no
        ' marker to tell it apart from a converged one.
        BrentRootWithContext = estimate

    End Function

    ''' <summary>
    ''' 1 when the iterations of a search run for context (a procedure window) are to be traced into
    ''' its notes box: the diagnostic detail setting, which only a Test licence reads as other than 0.
    ''' </summary>
    Private Function GetTraceFlag(ByVal context As Object) As Integer
        ' A Nothing context turns tracing off, so BrentRootWithContext never reads the notes box
        ' property from a missing window.
        If context Is Nothing Then Return 0
        Return Globals.ShowDetails
    End Function

    ''' <summary>
    ''' Runs the same Brent iteration as BrentRootWithContext, but evaluates EvaluateObjective with
    ''' no context and no trace, and skips the final re-evaluation in integer mode. It returns
    ''' -1.7E+308 when the starting ends share a strict sign, which is why SolveConfidenceLimit
    ''' brackets first. ComputeOddsRatioInterval calls it with stage 16.
    ''' </summary>
    Public Function BrentRoot(ByRef stage As Integer, ByRef integerOnly As Integer, ByRef lower As Double, ByRef upper As Double, ByRef tolerance As Double, ByRef values() As Double, ByRef iterations As Integer) As Double

        Dim epsilon, bracket, previous, estimate, fPrevious, fEstimate, fBracket, currentStep, lastStep As Double
        Dim iteration As Integer
        epsilon = 0.00000003
        previous = lower
        estimate = upper
        fPrevious = EvaluateObjective(stage, previous, values, iterations)
        fEstimate = EvaluateObjective(stage, estimate, values, iterations)

        ' BrentRoot does not check for the -1.7E+308 marker, so a marker from EvaluateObjective
        ' counts as a negative value in these sign tests.
        If ((fPrevious > 0) And (fEstimate > 0)) Or ((fPrevious < 0) And (fEstimate < 0)) Then
            BrentRoot = -1.7E+308
            Exit Function
        End If

        bracket = estimate
        fBracket = fEstimate

        For iteration = 1 To iterations

            If ((fEstimate > 0) And (fBracket > 0)) Or ((fEstimate < 0) And (fBracket < 0)) Then
                bracket = previous
                fBracket = fPrevious
                currentStep = estimate - previous
                lastStep = currentStep
            End If

            If (Math.Abs(fBracket) < Math.Abs(fEstimate)) Then
                previous = estimate
                estimate = bracket
                bracket = previous
                fPrevious = fEstimate
                fEstimate = fBracket
                fBracket = fPrevious
            End If

            Dim tol1, midStep As Double
            tol1 = 2 * epsilon * Math.Abs(estimate) + 0.5 * tolerance
            midStep = 0.5 * (bracket - estimate)

            If ((Math.Abs(midStep) <= tol1) Or (fEstimate = 0)) Then
                BrentRoot = estimate
                Exit Function
            End If

            If ((Math.Abs(lastStep) >= tol1) And (Math.Abs(fPrevious) > Math.Abs(fEstimate))) Then

                Dim slopeRatio As Double
                slopeRatio = fEstimate / fPrevious

                Dim numerator, denominator, ratioR As Double
                If (previous = bracket) Then
                    ' Secant example: previous = bracket = 0 with f = -2, and estimate 1 with f =
                    ' 1. slopeRatio is -0.5 and midStep is -0.5, so numerator = 0.5 and
                    ' denominator = 1.5, which flips to -1.5. The step is -1/3, giving 2/3, where
                    ' the line through both points crosses zero. It passes the test because 2*0.5
                    ' < min(about 2.25, |1*-1.5|).
                    numerator = 2 * midStep * slopeRatio
                    denominator = 1 - slopeRatio
                Else
                    denominator = fPrevious / fBracket
                    ratioR = fEstimate / fBracket
                    numerator = slopeRatio * (2 * midStep * denominator * (denominator - ratioR) - (estimate - previous) * (ratioR - 1))
                    denominator = (denominator - 1) * (ratioR - 1) * (slopeRatio - 1)
                End If

                If (numerator > 0) Then
                    denominator = -denominator
                End If
                numerator = Math.Abs(numerator)

                If (2 * numerator < MathHelper.Min2(3 * midStep * denominator - Math.Abs(tol1 * denominator), Math.Abs(lastStep * denominator))) Then
                    lastStep = currentStep
                    currentStep = numerator / denominator
                Else
                    currentStep = midStep
                    lastStep = currentStep
                End If
            Else
                currentStep = midStep
                lastStep = currentStep
            End If

            previous = estimate
            fPrevious = fEstimate

            If (Math.Abs(currentStep) > tol1) Then
                estimate = estimate + currentStep
            Else
                estimate = estimate + MathHelper.Sign2(tol1, midStep)
            End If

            If (integerOnly = 1) Then estimate = Int(estimate)

            fEstimate = EvaluateObjective(stage, estimate, values, iterations)

        Next iteration

        BrentRoot = estimate

    End Function

    ''' <summary>
    ''' Finds a root of EvaluateObjective between lower and upper, bracketing first when needed.
    ''' Ends that already differ in sign, or where one is zero, go straight to BrentRoot. Otherwise
    ''' BracketRootOnGrid scans a 10-point grid, then a 33-point grid if the first scan changed
    ''' neither end. Example on 0..1: the first scan uses steps 1/9, 1/36 and 1/144; the second uses
    ''' 1/32, 1/128 and 1/512. When no bracket is found, BrentRoot receives same-signed ends and
    ''' returns -1.7E+308.
    ''' </summary>
    Public Function SolveConfidenceLimit(ByRef stage As Integer, ByRef integerOnly As Integer, ByRef lower As Double, ByRef upper As Double, ByRef tolerance As Double, ByRef values() As Double, ByRef iterations As Integer) As Double

        Dim low, high, fLow, fHigh, bracketLow, bracketHigh As Double

        low = lower
        high = upper

        ' Ordering the ends first keeps the grid step below positive.
        If (low > high) Then MathHelper.Swap(low, high)

        fLow = EvaluateObjective(stage, low, values, iterations)
        fHigh = EvaluateObjective(stage, high, values, iterations)

        Dim gridPoints As Integer
        gridPoints = 10

        ' A marker from either end evaluation also triggers the scan, since such an end cannot
        ' show a change of sign.
        If ((fLow > 0 And fHigh > 0) Or (fLow < 0 And fHigh < 0) Or (fLow = -1.7E+308) Or (fHigh = -1.7E+308)) Then

            Dim stepSize As Double
            stepSize = (high - low) / (gridPoints - 1)

            BracketRootOnGrid(stage, low, high, stepSize, bracketLow, bracketHigh, values, iterations)

            ' Ends still equal to low and high are taken to mean the scan fell back to its
            ' defaults, so a finer grid is tried.
            If (bracketLow = low And bracketHigh = high) Then
                gridPoints = 33
                stepSize = (high - low) / (gridPoints - 1)
                BracketRootOnGrid(stage, low, high, stepSize, bracketLow, bracketHigh, values, iterations)
            End If
        Else
            bracketLow = low
            bracketHigh = high
        End If

        SolveConfidenceLimit = BrentRoot(stage, integerOnly, bracketLow, bracketHigh, tolerance, values, iterations)

    End Function

    ''' <summary>
    ''' Objective for BrentRootWithContext and BracketRootInArray. For each stage it places the
    ''' trial value in that stage's slot of parameters (1-based, with a layout that depends on
    ''' stage), runs a calculation and returns the result minus a target. Several stages also write
    ''' derived inputs and results back into parameters; because value and parameters are ByRef, the
    ''' caller sees those writes. A stage with no Case leaves the return at 0, which the solvers
    ''' treat as an exact root.
    ''' </summary>
    Public Function DispatchStage(ByRef stage As Integer, ByRef value As Double, ByRef parameters() As Double, ByRef iterations As Integer, ByRef context As Object) As Double

        Dim steps As Integer
        Dim power, lowerTail, upperTail, inside As Double
        Dim lambda, rate, effect, ratio, mean As Double
        Dim method, length, index, xIndex, yIndex As Integer
        Dim fit, slope As Double
        Dim state As PowerSimulationCalculator.ExactTestState
        Dim xValues(), yValues() As Double

        Select Case stage

            ' Stage 1 returns BivariateNormalProbability at value with slots 2-4, minus the target
            ' in slot 1.
            Case 1

                DispatchStage = DistributionMath.BivariateNormalProbability(value, parameters(2), parameters(3), parameters(4)) - parameters(1)

            ' Stages 2 to 5 share one pattern. The trial value goes into slot 3, 4, 1 or 2;
            ' BoundsCalculator.ComputeBoundaryValue fills power; power is kept in slot 13; and
            ' power minus the target in slot 7 is returned. Slots 8 and 12 are rounded to Integer
            ' for the call.
            Case 2

                parameters(3) = value
                ' Slot 5 is kept equal to slot 4 / slot 3 whenever either changes. A trial value
                ' of 0 in slot 3 therefore makes slot 5 infinite or NaN under Double division.
                parameters(5) = parameters(4) / parameters(3)

                BoundsCalculator.ComputeBoundaryValue(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), CInt(parameters(12)), iterations, context)
                parameters(13) = power

                DispatchStage = power - parameters(7)

            Case 3

                parameters(4) = value
                parameters(5) = parameters(4) / parameters(3)

                BoundsCalculator.ComputeBoundaryValue(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), CInt(parameters(12)), iterations, context)
                parameters(13) = power

                DispatchStage = power - parameters(7)

            Case 4

                parameters(1) = value

                BoundsCalculator.ComputeBoundaryValue(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), CInt(parameters(12)), iterations, context)
                parameters(13) = power

                DispatchStage = power - parameters(7)

            Case 5

                parameters(2) = value

                BoundsCalculator.ComputeBoundaryValue(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), CInt(parameters(12)), iterations, context)
                parameters(13) = power

                DispatchStage = power - parameters(7)

            ' Stages 6 to 9 mirror stages 2 to 5 but call CorrelatedRocPower.EvaluatePowerTerm on
            ' slots 1-15, with slots 8 and 15 as Integer. power is stored in slot 16 instead of
            ' 13, and the target stays in slot 7.
            Case 6

                parameters(3) = value
                parameters(5) = parameters(4) / parameters(3)

                CorrelatedRocPower.EvaluatePowerTerm(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), parameters(12), parameters(13), parameters(14), CInt(parameters(15)), iterations, context)
                parameters(16) = power

                DispatchStage = power - parameters(7)

            Case 7

                parameters(4) = value
                parameters(5) = parameters(4) / parameters(3)

                CorrelatedRocPower.EvaluatePowerTerm(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), parameters(12), parameters(13), parameters(14), CInt(parameters(15)), iterations, context)
                parameters(16) = power

                DispatchStage = power - parameters(7)

            Case 8

                parameters(1) = value
                CorrelatedRocPower.EvaluatePowerTerm(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), parameters(12), parameters(13), parameters(14), CInt(parameters(15)), iterations, context)
                parameters(16) = power

                DispatchStage = power - parameters(7)

            Case 9

                parameters(2) = value
                CorrelatedRocPower.EvaluatePowerTerm(parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6), power, CInt(parameters(8)), parameters(9), parameters(10), parameters(11), parameters(12), parameters(13), parameters(14), CInt(parameters(15)), iterations, context)
                parameters(16) = power

                DispatchStage = power - parameters(7)

            ' Stage 10 seeds power from slot 5 because ComputeSignificance receives it by
            ' reference. The return is the new power minus that same slot 5, and the new power is
            ' stored in slot 13.
            Case 10

                parameters(2) = value
                power = parameters(5)

                ContrastStatistics.ComputeSignificance(parameters(1), parameters(2), parameters(3), parameters(4), power, parameters(6), parameters(7), parameters(8), CInt(parameters(9)), CInt(parameters(10)), parameters(11), parameters(12), context)
                parameters(13) = power

                DispatchStage = power - parameters(5)

            ' Stage 11 returns TruncatedBinomialCdf at value with slots 1-3, minus the target in
            ' slot 4.
            Case 11

                lowerTail = DistributionFunctions.TruncatedBinomialCdf(value, parameters(1), parameters(2), parameters(3))
                DispatchStage = lowerTail - parameters(4)

            ' Stages 12 to 14 store value into slot 4, 1 or 2 and return slot 6 minus slot 16 as
            ' they stand.
            Case 12

                parameters(4) = value
                DispatchStage = parameters(6) - parameters(16)

            Case 13

                parameters(1) = value
                DispatchStage = parameters(6) - parameters(16)

            Case 14

                parameters(2) = value
                DispatchStage = parameters(6) - parameters(16)

            ' Stage 15 is reversed: it returns the target in slot 4 minus the computed value, so
            ' the objective falls as inside rises. lowerTail is ComputeCdf at slot 2; upperTail is
            ' 1 minus ComputeCdf at slot 3 - 1. Both use slot 1 and rate value.
            Case 15

                lambda = value
                method = 0
                lowerTail = RecurrenceSolver.ComputeCdf(method, parameters(2), parameters(1), lambda)

                method = 0
                upperTail = 1 - RecurrenceSolver.ComputeCdf(method, parameters(3) - 1, parameters(1), lambda)

                ' Example: lowerTail 0.02 and upperTail 0.03 give inside 0.95.
                inside = 1 - (upperTail + lowerTail)

                DispatchStage = parameters(4) - inside

            ' Stage 16 takes lowerTail from PoissonCdf with first argument 0 on slot 1, and
            ' upperTail as 1 minus PoissonCdf with first argument 1 on slot 2, both at rate value.
            ' It returns slot 3 minus their difference.
            Case 16

                rate = value
                lowerTail = DistributionFunctions.PoissonCdf(0, parameters(1), rate)
                upperTail = 1 - DistributionFunctions.PoissonCdf(1, parameters(2), rate)
                inside = upperTail - lowerTail
                DispatchStage = parameters(3) - inside

            ' In stages 17 to 19, value replaces the fifth, second or first argument of
            ' GridSearchHelpers.EvaluatePower respectively, in place of slot 5, 2 or 1. steps is
            ' slot 6 rounded to Integer, and the return is the target in slot 7 minus inside.
            Case 17

                effect = value
                steps = CInt(parameters(6))

                GridSearchHelpers.EvaluatePower(parameters(1), parameters(2), parameters(3), parameters(4), effect, steps, inside)

                DispatchStage = parameters(7) - inside

            Case 18

                effect = value
                steps = CInt(parameters(6))

                GridSearchHelpers.EvaluatePower(parameters(1), effect, parameters(3), parameters(4), parameters(5), steps, inside)

                DispatchStage = parameters(7) - inside

            Case 19

                effect = value
                steps = CInt(parameters(6))

                GridSearchHelpers.EvaluatePower(effect, parameters(2), parameters(3), parameters(4), parameters(5), steps, inside)

                DispatchStage = parameters(7) - inside

            ' Stage 20 sums (L - i) * ratio^i for i = 1 to L - 1, with L from slot 1. It stores
            ' the sum in slot 3 and the ratio in slot 4, and returns the sum minus slot 2.
            ' Example: L = 3 and ratio 0.5 give 2*0.5 + 1*0.25 = 1.25. With L <= 1 the loop is
            ' empty and the sum is 0.
            Case 20

                ratio = value
                parameters(4) = value

                length = CInt(parameters(1))
                ' Slot 3 is cleared before accumulating because it still holds the previous
                ' trial's sum.
                parameters(3) = 0
                For index = 1 To length - 1
                    parameters(3) = parameters(3) + (length - index) * (ratio ^ index)
                Next index

                DispatchStage = parameters(3) - parameters(2)

            ' Stage 21 copies slots 1-21 and 23 into an ExactTestState, with value as Sigma, and
            ' lets RecalculateProbabilities fill Power. It stores Power in slot 22 and returns
            ' Beta (slot 2) minus Power.
            Case 21

                state.Alpha = parameters(1)
                state.Beta = parameters(2)
                state.TestCount = CInt(parameters(5))

                ' The meaning of slots 3 and 4 depends on slot 5: with TestCount 0 they load
                ' Variance and Total, otherwise Offset and Ratio.
                If (state.TestCount = 0) Then
                    state.Variance = parameters(3)
                    state.Total = parameters(4)
                Else
                    state.Offset = parameters(3)
                    state.Ratio = parameters(4)
                End If

                state.Sigma = value
                state.Iterations = CInt(parameters(7))

                state.LowerBound = parameters(8)
                state.UpperBound = parameters(9)
                state.Midpoint = parameters(10)
                state.Residual = parameters(11)
                state.Statistic = parameters(12)
                state.Threshold = parameters(13)
                state.Critical = parameters(14)
                state.Weight = parameters(15)
                state.Mass = parameters(16)

                state.Shift = parameters(17)
                state.Scale = parameters(18)

                state.Flag = CInt(parameters(19))
                state.Energy = parameters(20)
                state.Gain = parameters(21)

                state.SampleCount = CInt(parameters(23))

                PowerCalculator21.RecalculateProbabilities(state, context)

                parameters(22) = state.Power

                DispatchStage = state.Beta - state.Power

            ' Stage 22 returns SkewedPowerMean at value with slots 1-4, minus the target in slot
            ' 5.
            Case 22

                mean = DistributionFunctions.SkewedPowerMean(value, parameters(1), parameters(2), parameters(3), parameters(4))
                DispatchStage = mean - parameters(5)

            ' Stage 23 gathers length (slot 1) pairs: y values from the slots just after the
            ' offset in slot 6, and x values from those after the offset in slot 7. Example:
            ' length 3, slot 6 = 10 and slot 7 = 20 read y from slots 11-13 and x from 21-23 into
            ' 1-based arrays. It returns fit itself, with no target, and stores slope in slot 4
            ' and value in slot 5.
            Case 23

                length = CInt(parameters(1))
                ReDim xValues(length)
                ReDim yValues(length)

                yIndex = CInt(parameters(6)) : xIndex = CInt(parameters(7))
                For index = 1 To length
                    yIndex = yIndex + 1
                    xIndex = xIndex + 1
                    xValues(index) = parameters(xIndex)
                    yValues(index) = parameters(yIndex)
                Next index

                ' value arrives by reference from the solver's estimate and is passed on by
                ' reference, so any change EstimateMomentParameters makes to it reaches the
                ' solver. Slot 5 records value after the call.
                DistributionFunctions.EstimateMomentParameters(length, xValues, yValues, value, fit, slope)

                parameters(4) = slope
                parameters(5) = value
                DispatchStage = fit

        End Select

    End Function

    ''' <summary>
    ''' Objective for BrentRoot, SolveConfidenceLimit and BracketRootOnGrid, selected by stage. Most
    ''' cases compute a probability, statistic or limit at the trial value and subtract a target
    ''' held in parameters; stages 15, 33 and 34 instead return an expression whose zero is the
    ''' wanted value. Stages using ComputeTestStatistic or ComputeProfileLikelihood pass on
    ''' -1.7E+308 when the callee reports it, and BracketRootOnGrid skips such points. An unmatched
    ''' stage returns 0.
    ''' </summary>
    Public Function EvaluateObjective(ByRef stage As Integer, ByRef value As Double, ByRef parameters() As Double, ByRef iterations As Integer) As Double

        Dim limits As ConfidenceLimitTypes.ConLimType
        Dim table As FisherTypes.FisherTableData
        Dim oddsParams As WinRatioTypes.ORProbType
        Dim estimation As ModelTypes.ProbabilityResult

        Dim method, mode, sides As Integer
        Dim probability, statistic, secondary As Double
        Dim shifted, upperProb As Double
        Dim events1, events2, total1, total2, shift, share, rest As Double
        Dim meanSq, ratioSq, logCv, shape1, shape2, logGamma1, logGamma2 As Double
        Dim meanAbs, varValue, target, logTerm As Double

        Select Case stage

            ' Stage 1 returns ComputeCdf with method 0 at slots 1 and 2 and value, minus the
            ' target in slot 3.
            Case 1

                method = 0
                probability = RecurrenceSolver.ComputeCdf(method, parameters(1), parameters(2), value)
                EvaluateObjective = probability - parameters(3)

            Case 2

                ' Stage 2 rounds slot 2 to Integer for PoissonCdf, then passes slot 1 and value;
                ' the target is in slot 3.
                probability = DistributionFunctions.PoissonCdf(CInt(parameters(2)), parameters(1), value)
                EvaluateObjective = probability - parameters(3)

            ' The stage number itself, 3, 103 or 203, is passed as ComputeTestStatistic's method
            ' code, whereas stage 5 passes the fixed code 7.
            Case 3, 103, 203

                ProportionIntervals.ComputeTestStatistic(stage, parameters(1), parameters(2), parameters(3), parameters(4), value, statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = statistic - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            Case 5

                method = 7
                ProportionIntervals.ComputeTestStatistic(method, parameters(1), parameters(2), parameters(3), parameters(4), value, statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = statistic - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            ' Stage 6 shifts the square root of the profile statistic by secondary * (slot 5 - 1)
            ' / 6 before squaring and comparing with slot 5. Stage 8 does the same with the
            ' negative root, and stage 7 uses the statistic as is. Example: statistic 4, secondary
            ' 0.3 and slot 5 = 3.84 give (2 - 0.142)^2 - 3.84 ≈ -0.388.
            Case 6

                method = 1
                ProportionIntervals.ComputeProfileLikelihood(method, value, parameters(1), parameters(2), parameters(3), parameters(4), statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = ((Math.Sqrt(statistic) - (secondary * (parameters(5) - 1) / 6)) ^ 2) - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            Case 7

                method = 0
                ProportionIntervals.ComputeProfileLikelihood(method, value, parameters(1), parameters(2), parameters(3), parameters(4), statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = statistic - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            Case 8

                method = 1
                ProportionIntervals.ComputeProfileLikelihood(method, value, parameters(1), parameters(2), parameters(3), parameters(4), statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = ((-Math.Sqrt(statistic) - (secondary * (parameters(5) - 1) / 6)) ^ 2) - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            ' The root is where the probability equals slot 5 when slot 6 is 0, and minus slot 5
            ' otherwise.
            Case 9

                sides = CInt(parameters(6))
                table.Gamma = parameters(1)
                table.Epsilon = parameters(2)
                table.Eta = parameters(3)
                table.Weight = parameters(4)

                HypergeometricHelpers.ComputeExactProbability(table, value, probability, secondary)

                If (sides = 0) Then
                    EvaluateObjective = probability - parameters(5)
                Else
                    EvaluateObjective = probability + parameters(5)
                End If

            ' Stage 10 loads eight table fields from slots 1-6, 8 and 9; its target sits in slot
            ' 7, between them.
            Case 10

                table.Kappa = parameters(1)
                table.Lambda = parameters(2)
                table.Gamma = parameters(3)
                table.Epsilon = parameters(4)
                table.Zeta = parameters(5)
                table.Weight = parameters(6)
                table.Alpha = parameters(8)
                table.Delta = parameters(9)

                HypergeometricHelpers.ComputeConditionalProbability(table, value, probability)

                EvaluateObjective = probability - parameters(7)

            Case 11

                ' Stage 11 returns NormalCdf2(slot 1 + value) minus NormalCdf2(slot 1 - value),
                ' minus the target in slot 2. Its arguments are two points placed symmetrically
                ' about slot 1, so value sets the half-width.
                shifted = parameters(1) + value : upperProb = DistributionFunctions.NormalCdf2(shifted)
                shifted = parameters(1) - value : probability = upperProb - DistributionFunctions.NormalCdf2(shifted)
                EvaluateObjective = probability - parameters(2)

            Case 12

                ' Stages 12 and 13 use the lower limit when slot 6 is 1 and the upper limit
                ' otherwise, minus slot 5. Stage 12 takes its mode from slot 7, and stage 13
                ' always uses mode 0.
                mode = CInt(parameters(7))
                ConfidenceCalculator.ComputeConfidenceLimits(mode, parameters(1), parameters(2), parameters(3), parameters(4), value, limits)
                If (parameters(6) = 1) Then
                    EvaluateObjective = limits.Lower - parameters(5)
                Else
                    EvaluateObjective = limits.Upper - parameters(5)
                End If

            Case 13

                method = 0
                ConfidenceCalculator.ComputeConfidenceLimits(method, parameters(1), parameters(2), parameters(3), parameters(4), value, limits)
                If (parameters(6) = 1) Then
                    EvaluateObjective = limits.Lower - parameters(5)
                Else
                    EvaluateObjective = limits.Upper - parameters(5)
                End If

            ' Stage 14 takes its mode from slot 1 and the table ranges from slots 4-7. It chooses
            ' the lower limit when slot 2 is 0, a test on a different slot and value than in
            ' stages 12 and 13.
            Case 14

                mode = CInt(parameters(1))
                table.MinX = parameters(4)
                table.MaxX = parameters(5)
                table.MinY = parameters(6)
                table.MaxY = parameters(7)

                HypergeometricHelpers.ComputeConfidenceBounds(mode, table, value, limits)
                If (parameters(2) = 0) Then
                    EvaluateObjective = limits.Lower - parameters(3)
                Else
                    EvaluateObjective = limits.Upper - parameters(3)
                End If

            ' Stage 15 returns an expression with no target. With shift 0 it is (e1 + e2)/share -
            ' (t1 + t2 - e1 - e2)/(1 - share), which is zero at share = (e1 + e2)/(t1 + t2).
            ' Example: e1 2, t1 10, e2 3, t2 10 give 8 - 10.667 + 12 - 9.333 = 0 at share 0.25.
            ' share must avoid 0, 1, -shift and 1 - shift, where a term divides by zero.
            Case 15

                events1 = parameters(1)
                events2 = parameters(2)
                total1 = parameters(3)
                total2 = parameters(4)

                shift = parameters(5)
                share = value
                rest = (1.0# - share)
                probability = ((events1 / (share + shift)) - ((total1 - events1) / (rest - shift))) + (events2 / share) - ((total2 - events2) / rest)
                EvaluateObjective = probability

            ' Stage 16 is the Fisher tail for odds ratio value, with the table packed by
            ' ComputeOddsRatioInterval: X, N1, N2 and M1 in slots 1-4, the tail side in slot 5 and
            ' the target alpha/2 in slot 6.
            Case 16

                oddsParams.X = parameters(1)
                oddsParams.N1 = parameters(2)
                oddsParams.N2 = parameters(3)
                oddsParams.M1 = parameters(4)
                oddsParams.Tail = CInt(parameters(5))
                oddsParams.OddsRatio = value
                ComputeFisherProbability(oddsParams)
                EvaluateObjective = oddsParams.Prob - parameters(6)

            ' Stages 17 and 18 differ only in which rate receives value (Rate1 or Rate2) and in
            ' the method code 0 or 1 passed to SumConditionalProbabilities. shifted carries a
            ' fixed -2 argument passed by reference.
            Case 17

                estimation.Table.Iota = parameters(1)
                estimation.Table.Lambda = parameters(2)
                estimation.Table.Kappa = parameters(3)
                estimation.Table.Mu = parameters(4)
                estimation.ZeroMode = CInt(parameters(5))
                estimation.ZeroAdjustment = parameters(6)
                estimation.Rate1 = value

                method = 0
                shifted = -2

                ProportionIntervals.SumConditionalProbabilities(method, shifted, estimation)
                EvaluateObjective = estimation.Probability - parameters(7)

            Case 18

                estimation.Table.Iota = parameters(1)
                estimation.Table.Lambda = parameters(2)
                estimation.Table.Kappa = parameters(3)
                estimation.Table.Mu = parameters(4)
                estimation.ZeroMode = CInt(parameters(5))
                estimation.ZeroAdjustment = parameters(6)
                estimation.Rate2 = value

                method = 1
                shifted = -2

                ProportionIntervals.SumConditionalProbabilities(method, shifted, estimation)
                EvaluateObjective = estimation.Probability - parameters(7)

            ' Stages 19/119/219 and 20/120 behave like stage 3, passing the stage number as the
            ' method code.
            Case 19, 119, 219

                ProportionIntervals.ComputeTestStatistic(stage, parameters(1), parameters(2), parameters(3), parameters(4), value, statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = statistic - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            Case 20, 120

                ProportionIntervals.ComputeTestStatistic(stage, parameters(1), parameters(2), parameters(3), parameters(4), value, statistic, secondary)
                If (statistic <> -1.7E+308) Then
                    EvaluateObjective = statistic - parameters(5)
                Else
                    EvaluateObjective = -1.7E+308
                End If

            ' Stage 21 returns VonMisesCdf with first argument 0 at value and slots 1-2, minus the
            ' target in slot 3.
            Case 21

                method = 0
                EvaluateObjective = DistributionFunctions.VonMisesCdf(method, value, parameters(1), parameters(2)) - parameters(3)

            Case 22

                EvaluateObjective = DistributionFunctions.BesselI1Ratio(value) - parameters(1)

            ' Stage 33 returns GammaLn(1 + 2/value) - 2*GammaLn(1 + 1/value) - ln(1 + (slot 2/slot
            ' 1)^2). If GammaLn is the log-gamma function, this is zero at the Weibull shape whose
            ' coefficient of variation is slot 2/slot 1. Example: slot 1 = 2 and slot 2 = 1 give
            ' logCv = ln 1.25 ≈ 0.2231. value = 0 divides by zero.
            Case 33

                meanSq = parameters(1) * parameters(1)
                ratioSq = ((parameters(2) * parameters(2)) + meanSq) / meanSq
                logCv = Math.Log(ratioSq)
                shape1 = 1 + (1 / value)
                shape2 = 1 + (2 / value)
                logGamma1 = MathHelper.GammaLn(shape1)
                logGamma2 = MathHelper.GammaLn(shape2)
                EvaluateObjective = logGamma2 - (2 * logGamma1) - logCv

            ' Stage 34 replaces a zero |mean| or a zero variance with 0.1 before taking logs. It
            ' returns ln(exp(2*(ln|mean| - value)) - 1) minus (ln var - 2 ln|mean|). The inner
            ' term must be positive, that is value < ln|mean|, or Math.Log yields NaN or negative
            ' infinity. Example: mean 1 and sd 1 give target 0, and the root is value = -ln 2 / 2
            ' ≈ -0.3466.
            Case 34

                meanAbs = Math.Abs(parameters(1)) : If (meanAbs = 0) Then meanAbs = 0.1
                varValue = parameters(2) * parameters(2) : If (varValue = 0) Then varValue = 0.1
                target = Math.Log(varValue) - (2 * Math.Log(meanAbs))
                logTerm = (2 * (Math.Log(meanAbs) - value))
                logTerm = Math.Exp(logTerm) - 1
                logTerm = Math.Log(logTerm)
                EvaluateObjective = logTerm - target

        End Select

    End Function

    ''' <summary>
    ''' Prepares a four-cell table once: it adds a zero-cell adjustment according to ZeroMode, then
    ''' fills the sums and the proportions Alpha, Delta and RowProbability. IsComputed guards the
    ''' whole body, so repeated calls cannot add the adjustment twice. Example: Iota 0, Kappa 5,
    ''' Lambda 3 and Mu 2, with ZeroMode 1 and adjustment 0.5, give Cost 5.5, Ratio 5, Weight 10.5,
    ''' Alpha 0.0909, Delta 0.6 and RowProbability 0.333.
    ''' </summary>
    Public Sub NormalizeProbabilities(ByRef table As PanelObjects.ProbabilityState)

        'IF NOT DONE PART TABLE
        If (table.IsComputed = 0) Then
            Select Case table.ZeroMode
                ' Mode 1 adjusts only cells whose whole part is 0. A cell such as 0.4 becomes
                ' exactly the adjustment, because Int drops its fraction first.
                Case 1

                    If (Int(table.Iota) = 0) Then
                        table.Iota = Int(table.Iota) + table.ZeroAdjustment
                    End If
                    If (Int(table.Kappa) = 0) Then
                        table.Kappa = Int(table.Kappa) + table.ZeroAdjustment
                    End If
                    If (Int(table.Lambda) = 0) Then
                        table.Lambda = Int(table.Lambda) + table.ZeroAdjustment
                    End If
                    If (Int(table.Mu) = 0) Then
                        table.Mu = Int(table.Mu) + table.ZeroAdjustment
                    End If

                ' Mode 2 adds the adjustment to every cell after dropping each cell's fraction, so
                ' 4.7 with adjustment 0.5 becomes 4.5.
                Case 2

                    table.Iota = Int(table.Iota) + table.ZeroAdjustment
                    table.Kappa = Int(table.Kappa) + table.ZeroAdjustment
                    table.Lambda = Int(table.Lambda) + table.ZeroAdjustment
                    table.Mu = Int(table.Mu) + table.ZeroAdjustment

                ' Any other mode applies Continuity as mode 1 applies its adjustment, to zero
                ' cells only, and only when Continuity is positive.
                Case Else

                    If (table.Continuity > 0) Then

                        If (Int(table.Iota) = 0) Then
                            table.Iota = Int(table.Iota) + table.Continuity
                        End If
                        If (Int(table.Kappa) = 0) Then
                            table.Kappa = Int(table.Kappa) + table.Continuity
                        End If
                        If (Int(table.Lambda) = 0) Then
                            table.Lambda = Int(table.Lambda) + table.Continuity
                        End If
                        If (Int(table.Mu) = 0) Then
                            table.Mu = Int(table.Mu) + table.Continuity
                        End If

                    End If

            End Select

            ' Cost pairs Iota with Kappa and Ratio pairs Lambda with Mu; Rate pairs Iota with
            ' Lambda and Offset pairs Kappa with Mu. Weight is the total of all four cells.
            table.Cost = table.Iota + table.Kappa
            table.Ratio = table.Lambda + table.Mu
            table.Rate = table.Iota + table.Lambda
            table.Offset = table.Kappa + table.Mu
            table.Weight = table.Cost + table.Ratio

            'CALCULATE PROBABILITIES
            table.Alpha = 0
            table.Delta = 0
            table.RowProbability = 0

            'COLUMN PROBABILITIES
            If (table.Cost > 0) Then
                ' Reached only for a positive Cost; an empty pair leaves Alpha at 0 instead of
                ' dividing by zero, and Delta and RowProbability follow the same rule.
                table.Alpha = table.Iota / table.Cost
            End If

            If (table.Ratio > 0) Then
                table.Delta = table.Lambda / table.Ratio
            End If

            'ROW PROBABILITIES
            If (table.Weight > 0) Then
                table.RowProbability = (table.Iota + table.Lambda) / table.Weight
            End If

            table.IsComputed = 1 'DONE PART TABLE

        End If

    End Sub

    ''' <summary>
    ''' Computes lower and upper exact limits for the odds ratio of the table col1row1, col1row2,
    ''' col2row1, col2row2 at level alpha. Each limit is the odds ratio whose one-sided Fisher tail
    ''' from ComputeFisherProbability equals alpha/2. The search starts from a Wald interval on the
    ''' log odds with 0.5 added to each cell, brackets each limit by probing the tail probability,
    ''' and refines it with BrentRoot stage 16, which reads the table from estimates. Cells are
    ''' truncated to whole numbers first.
    ''' </summary>
    Public Sub ComputeOddsRatioInterval(ByRef alpha As Double, ByRef col1row1 As Double, ByRef col1row2 As Double, ByRef col2row1 As Double, ByRef col2row2 As Double,
                               ByRef lowValue As Double, ByRef highValue As Double)

        Dim critValue As Double
        Dim estimates(7) As Double
        Dim boundary As Double
        Dim attempt As Integer
        Dim lowerOdds, startOdds As Double
        Dim iterationLimit As Integer
        Dim oddsParams As WinRatioTypes.ORProbType
        Dim pointOdds, standardError As Double
        Dim desiredAccuracy As Double = 0.000000000001
        Dim upperOdds As Double
        Dim cell11, cell12, cell21, cell22 As Double
        Dim zValue As Double
        Dim adj11, adj12, adj21, adj22 As Double

        iterationLimit = 500
        critValue = alpha / 2
        ' zValue is the absolute value of InverseNormalNewtonRefined at alpha/2, so the later
        ' Math.Abs calls on it change nothing.
        zValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(critValue))

        cell11 = Int(col1row1)
        cell12 = Int(col1row2)
        cell21 = Int(col2row1)
        cell22 = Int(col2row2)
        ' N1 and N2 total the first and second pairs of cells, M1 totals cell11 and cell21, and X
        ' is cell11. ComputeFisherProbability reads the table only through these four numbers.
        oddsParams.N1 = cell11 + cell12
        oddsParams.N2 = cell21 + cell22
        oddsParams.M1 = cell11 + cell21
        oddsParams.X = cell11
        ' Adding 0.5 to every cell keeps the log and the reciprocals finite when a cell is 0.
        ' Example: cells 10, 5, 4, 12 give adjusted odds 10.5*12.5/(5.5*4.5) ≈ 5.30, a log of
        ' about 1.668 and a standard error of about 0.761. With zValue 1.96 the Wald limits come
        ' to about 1.19 and 23.6.
        adj11 = cell11 + 0.5
        adj12 = cell12 + 0.5
        adj21 = cell21 + 0.5
        adj22 = cell22 + 0.5
        pointOdds = Math.Log(adj11 / adj12 * adj22 / adj21)
        standardError = Math.Sqrt((1 / adj11) + (1 / adj12) + (1 / adj21) + (1 / adj22))

        lowerOdds = pointOdds - (Math.Abs(zValue) * standardError)
        upperOdds = pointOdds + (Math.Abs(zValue) * standardError)

        lowerOdds = Math.Exp(lowerOdds)
        ' A log upper limit of 100 or more is not exponentiated; the odds value 99999 is used
        ' instead.
        If (upperOdds < 100) Then
            upperOdds = Math.Exp(upperOdds)
        Else
            upperOdds = 99999
        End If

        pointOdds = Math.Exp(pointOdds)

        ' Tail 0 is the probability of tables with at least the observed count. The lower limit is
        ' where that probability equals alpha/2.
        oddsParams.Tail = 0

        oddsParams.OddsRatio = lowerOdds
        ComputeFisherProbability(oddsParams)
        ' A tail at the Wald lower limit already below alpha/2 puts the limit above it. The search
        ' then runs from there up to the point estimate, or up to the Wald upper limit if the
        ' point estimate's tail is not above alpha/2.
        If (oddsParams.Prob < critValue) Then
            startOdds = oddsParams.OddsRatio
            oddsParams.OddsRatio = pointOdds
            ComputeFisherProbability(oddsParams)
            If (oddsParams.Prob > critValue) Then
                boundary = pointOdds
            Else
                boundary = upperOdds
            End If
        Else
            ' Otherwise the limit lies further down. The probe divides by 10, up to 10 times,
            ' until the tail falls below alpha/2, and boundary keeps the last point that was not
            ' below. Example: a Wald lower limit of 1.19 tries 0.119, then 0.0119, and so on. If
            ' all ten probes stay above, both search ends share a sign and BrentRoot returns
            ' -1.7E+308.
            boundary = oddsParams.OddsRatio
            For attempt = 1 To 10
                startOdds = boundary / 10
                oddsParams.OddsRatio = startOdds
                ComputeFisherProbability(oddsParams)
                If (oddsParams.Prob < critValue) Then
                    Exit For
                End If
                boundary = startOdds
            Next attempt
        End If

        ' Stage 16 reads only slots 1 to 6 of estimates.
        estimates(1) = oddsParams.X
        estimates(2) = oddsParams.N1
        estimates(3) = oddsParams.N2
        estimates(4) = oddsParams.M1
        estimates(5) = oddsParams.Tail
        estimates(6) = critValue

        lowValue = BrentRoot(16, 0, startOdds, boundary, desiredAccuracy, estimates, iterationLimit)

        ' Tail 1 is the probability of tables with at most the observed count. The upper limit is
        ' where it equals alpha/2, searched by mirroring the steps above with multiplication by
        ' 10.
        oddsParams.Tail = 1
        oddsParams.OddsRatio = upperOdds
        ComputeFisherProbability(oddsParams)
        If (oddsParams.Prob < critValue) Then
            startOdds = oddsParams.OddsRatio
            oddsParams.OddsRatio = pointOdds
            ComputeFisherProbability(oddsParams)
            If (oddsParams.Prob > critValue) Then
                boundary = pointOdds
            Else
                boundary = upperOdds
            End If
        Else
            boundary = oddsParams.OddsRatio
            For attempt = 1 To 10
                startOdds = boundary * 10
                oddsParams.OddsRatio = startOdds
                ComputeFisherProbability(oddsParams)
                If (oddsParams.Prob < critValue) Then
                    Exit For
                End If
                boundary = startOdds
            Next attempt
        End If

        estimates(1) = oddsParams.X
        estimates(2) = oddsParams.N1
        estimates(3) = oddsParams.N2
        estimates(4) = oddsParams.M1
        estimates(5) = oddsParams.Tail
        estimates(6) = critValue
        ' The upward probe leaves startOdds above boundary, hence the argument order. BrentRoot
        ' only needs ends of opposite sign, not ordered ends.
        highValue = BrentRoot(16, 0, boundary, startOdds, desiredAccuracy, estimates, iterationLimit)

    End Sub

    ''' <summary>
    ''' Computes a one-sided tail of the noncentral hypergeometric distribution of the first cell,
    ''' given N1, N2, M1 and OddsRatio, and stores it in Prob. Each feasible count k gets weight
    ''' C(first, k) * C(second, M1 - k) * odds^k, handled in logs, and Prob is the tail weight over
    ''' the total weight. Example: N1 = N2 = M1 = 3, X = 2, odds ratio 1 and Tail 0 give weights 1,
    ''' 9, 9, 1 and Prob = 10/20 = 0.5.
    ''' </summary>
    Public Sub ComputeFisherProbability(ByRef oddsParams As WinRatioTypes.ORProbType)

        Dim lowest As Integer
        Dim startMax As Double
        Dim highest As Integer
        Dim maxLog As Double
        Dim swapped, cell As Integer
        Dim count, logOdds As Double
        Dim marginTotal As Double
        Dim first, second, odds, term, logTerm, totalMass, tailMass As Double
        Dim observed As Integer

        marginTotal = oddsParams.M1

        ' Odds ratios above 1 are handled by swapping the rows and using 1/OddsRatio with the
        ' mirrored count M1 - X. For positive odds ratios, logOdds is then never positive and the
        ' odds factor never grows with k.
        If (oddsParams.OddsRatio > 1.0#) Then
            first = oddsParams.N2
            second = oddsParams.N1
            observed = CInt(oddsParams.M1 - oddsParams.X)
            odds = 1 / oddsParams.OddsRatio
            swapped = 1
        Else
            first = oddsParams.N1
            second = oddsParams.N2
            observed = CInt(oddsParams.X)
            odds = oddsParams.OddsRatio
            swapped = 0
        End If

        ' Feasible counts run from max(0, M1 - second) to min(first, M1); for example, first 3,
        ' second 5 and M1 4 give 0 to 3.
        lowest = CInt(MathHelper.Max2(0, marginTotal - second))
        highest = CInt(MathHelper.Min2(first, marginTotal))

        logOdds = Math.Log(odds)
        tailMass = 0
        totalMass = 0

        ' The largest log weight is subtracted before exponentiating, so the biggest term becomes
        ' 1 and none overflows. It is floored at 0, so when every log weight is negative they are
        ' used unshifted; the first loop below raises the maximum to the largest full log weight.
        startMax = MathHelper.Max2(LogCombination(first, lowest), LogCombination(second, marginTotal - lowest))
        maxLog = MathHelper.Max2(LogCombination(second, marginTotal - highest), LogCombination(first, highest))
        maxLog = MathHelper.Max2(startMax, maxLog)
        If (maxLog < 0) Then
            maxLog = 0
        End If

        For cell = lowest To highest
            count = cell
            logTerm = LogCombination(first, count) + LogCombination(second, marginTotal - count) + count * logOdds
            maxLog = MathHelper.Max2(logTerm, maxLog)
        Next cell

        For cell = lowest To highest
            count = cell
            logTerm = LogCombination(first, count) + LogCombination(second, marginTotal - count) + count * logOdds
            term = Math.Exp(logTerm - maxLog)
            totalMass = totalMass + term

            ' Tail 0 sums counts at or above the observed one in the original orientation:
            ' unswapped, that is cell >= observed; swapped, cell <= M1 - X selects the same
            ' tables. Tail 1 sums the opposite side. Both tails include the observed count.
            If (oddsParams.Tail = 0) Then
                If (swapped = 0) Then
                    If (cell >= observed) Then tailMass = tailMass + term
                Else
                    If (cell <= observed) Then tailMass = tailMass + term
                End If
            Else
                If (swapped = 1) Then
                    If (cell >= observed) Then tailMass = tailMass + term
                Else
                    If (cell <= observed) Then tailMass = tailMass + term
                End If
            End If

        Next cell

        ' A zero total leaves Prob at 0 instead of dividing.
        If (totalMass > 0) Then
            oddsParams.Prob = tailMass / totalMass
        Else
            oddsParams.Prob = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns ln C(total, chosen) from the shared log-factorial table, after rounding both
    ''' arguments with CInt, which rounds halves to even, so 2.5 becomes 2. Only 0 &lt; chosen &lt;
    ''' total uses the table. Every other case returns 0, which is the correct ln 1 for chosen 0 or
    ''' chosen = total, and is also the result for chosen above total or below 0. Example: C(5, 2)
    ''' gives ln 120 - ln 2 - ln 6 = ln 10 ≈ 2.303.
    ''' </summary>
    Public Function LogCombination(ByRef total As Double, ByRef chosen As Double) As Double

        Dim setSize As Integer
        Dim subsetSize As Integer
        Dim result As Double

        setSize = CInt(total)
        subsetSize = CInt(chosen)

        result = 0
        If (subsetSize > 0) Then
            If (subsetSize < setSize) Then
                ' The table is extended to cover setSize before every lookup; when it is already
                ' large enough, nothing is reallocated or refilled.
                ExtendLogFactorialTable(setSize)
                result = (Globals.LogFactorials(setSize) - Globals.LogFactorials(subsetSize)) - Globals.LogFactorials(setSize - subsetSize)
            End If
        End If

        LogCombination = result

    End Function

    ''' <summary>
    ''' Integrates EvaluateDensity over params' limits by Romberg-style extrapolation of the
    ''' midpoint rule. RefineIntegral triples the number of midpoints at each level; its error
    ''' shrinks with the square of the spacing, so each stepSizes entry is 1/9 of the last. Once
    ''' more than five levels exist, NevilleExtrapolate fits the latest five estimates and
    ''' extrapolates to spacing 0, returning when the error estimate is within Tolerance times the
    ''' result. Otherwise the last extrapolation is returned, or 0 if MaxIterations is at most 5.
    ''' </summary>
    Public Function IntegrateRomberg(ByRef params As PanelObjects.DensityParams) As Double

        Dim errorEstimate, extrapolated As Double
        Dim level As Integer
        Dim size, order, orderLess As Integer

        ' The arrays run to MaxIterations + 1 because each level seeds the next entry before that
        ' entry is refined.
        size = params.MaxIterations + 1
        order = 5
        orderLess = order - 1
        Dim stepSizes(size) As Double
        Dim estimates(size) As Double

        stepSizes(1) = 1
        For level = 1 To params.MaxIterations 'MAX NUMBER OF ITERATIONS

            RefineIntegral(level, estimates(level), params)

            If (level > order) Then
                Dim offset As Integer
                ' offset selects the window of the latest five entries: at level 6, offset 1 uses
                ' entries 2 to 6.
                offset = level - orderLess - 1
                Dim target As Double
                target = 0
                NevilleExtrapolate(offset, stepSizes, estimates, order, target, extrapolated, errorEstimate)
                If Math.Abs(errorEstimate) <= params.Tolerance * Math.Abs(extrapolated) Then
                    IntegrateRomberg = extrapolated
                    Exit Function
                End If
            End If

            ' RefineIntegral builds on the value passed in, so copying the current estimate
            ' forward gives the next level its previous result.
            estimates(level + 1) = estimates(level)
            stepSizes(level + 1) = stepSizes(level) / 9

        Next level

        IntegrateRomberg = extrapolated

    End Function

    ''' <summary>
    ''' Integrand used by RefineIntegral, chosen by params.DensityType; an unlisted type returns 0.
    ''' Types 10 to 14 multiply a hazard-like factor, an exponential decay and a taper. The taper is
    ''' 1 up to FollowUp and then falls linearly, reaching 0 at FollowUp + Accrual. Example:
    ''' FollowUp 2, Accrual 4 and x 3 give a taper of (4 + 2 - 3)/4 = 0.75.
    ''' </summary>
    Public Function EvaluateDensity(ByRef x As Double, ByRef params As PanelObjects.DensityParams) As Double

        Dim density, probability, taper, decay, hazard, power, ratio, term As Double

        Select Case params.DensityType
            Case 1
                EvaluateDensity = DistributionFunctions.NormalDensityScaled(x, 0, 1)

            ' Type 2 weights the NormalDensityScaled value at x by NormalCdf2 of a linear function
            ' of x.
            Case 2
                density = DistributionFunctions.NormalDensityScaled(x, 0, 1)
                probability = DistributionFunctions.NormalCdf2(params.Intercept + params.Slope * x)
                EvaluateDensity = density * probability

            Case 3
                ' Evaluating at the standardized point (Location1 - x)/Scale1 and then dividing by
                ' Scale1 rescales the density to the original units of x.
                density = DistributionFunctions.NormalDensityScaled((params.Location1 - x) / params.Scale1, 0, 1)
                probability = DistributionFunctions.NormalCdf2((params.Location2 - x) / params.Scale2)
                EvaluateDensity = density * probability / params.Scale1

            Case 10
                ' At x = 0 the power terms are set to 0 directly, which avoids 0 raised to a
                ' negative exponent and the division power / x. Elsewhere, ratio equals x^(Shape -
                ' 1).
                If (x = 0) Then
                    power = 0 : ratio = 0
                Else
                    power = x ^ (params.Shape)
                    ratio = power / x
                End If
                decay = Math.Exp(-params.HazardScale * power)
                hazard = (params.Shape * params.Rate * ratio)
                taper = 1.0#
                If (x > params.FollowUp) Then
                    taper = (params.Accrual + params.FollowUp - x) / params.Accrual
                End If
                EvaluateDensity = taper * decay * hazard

            ' Types 11 and 13 use HazardScale in the hazard factor, while type 12 uses Rate there.
            ' Types 12 and 13 add the extra factor Rate * x^Shape.
            Case 11
                If (x = 0) Then
                    power = 0
                Else
                    power = x ^ (params.Shape - 1)
                End If
                decay = Math.Exp(-params.HazardScale * power * x)
                hazard = params.Shape * params.HazardScale * power
                taper = 1.0#
                If (x > params.FollowUp) Then
                    taper = (params.Accrual + params.FollowUp - x) / params.Accrual
                End If
                EvaluateDensity = taper * decay * hazard

            Case 12
                If (x = 0) Then
                    power = 0
                Else
                    power = x ^ (params.Shape - 1)
                End If
                decay = Math.Exp(-params.HazardScale * power * x)
                hazard = params.Shape * params.Rate * power
                term = params.Rate * power * x
                taper = 1.0#
                If (x > params.FollowUp) Then
                    taper = (params.Accrual + params.FollowUp - x) / params.Accrual
                End If
                EvaluateDensity = taper * decay * hazard * term

            Case 13
                If (x = 0) Then
                    power = 0
                Else
                    power = x ^ (params.Shape - 1)
                End If
                decay = Math.Exp(-params.HazardScale * power * x)
                hazard = params.Shape * params.HazardScale * power
                term = params.Rate * power * x
                taper = 1.0#
                If (x > params.FollowUp) Then
                    taper = (params.Accrual + params.FollowUp - x) / params.Accrual
                End If
                EvaluateDensity = taper * decay * hazard * term

            ' Type 14 repeats type 10's formula.
            Case 14
                If (x = 0) Then
                    power = 0
                    ratio = 0
                Else
                    power = x ^ (params.Shape)
                    ratio = power / x
                End If
                decay = Math.Exp(-params.HazardScale * power)
                hazard = params.Shape * params.Rate * ratio
                taper = 1.0#
                If (x > params.FollowUp) Then
                    taper = (params.Accrual + params.FollowUp - x) / params.Accrual
                End If
                EvaluateDensity = taper * decay * hazard

            ' Type 15 is Shape * Rate^Shape * x^(Shape-1) * exp(-(Rate*x)^Shape), the standard
            ' Weibull density written with a rate. It has no taper and no special case for x = 0.
            Case 15
                decay = Math.Exp(-((params.Rate * x) ^ params.Shape))
                hazard = params.Shape * (params.Rate ^ params.Shape) * (x ^ (params.Shape - 1))
                EvaluateDensity = decay * hazard
        End Select

    End Function

    ''' <summary>
    ''' Neville's polynomial interpolation through count points (steps(offset+i),
    ''' estimates(offset+i)), evaluated at target. result receives the value, and correction
    ''' receives the last correction added, which serves as the error estimate. It starts from the
    ''' point whose step is nearest target and walks the tableau, adding an entry from upperTable or
    ''' lowerTable at each column so the path stays centred. The tables hold maxOrder + 1 entries,
    ''' so count may be at most 10.
    ''' </summary>
    Public Sub NevilleExtrapolate(ByRef offset As Integer, ByRef steps() As Double, ByRef estimates() As Double, ByRef count As Integer, ByRef target As Double, ByRef result As Double, ByRef correction As Double)

        Dim row, column As Integer

        Dim maxOrder As Integer
        maxOrder = 10

        Dim denominator As Double

        Dim upperTable() As Double
        Dim lowerTable() As Double

        Dim distance, bestDistance As Double
        Dim upperStep, lowerStep As Double

        Dim difference As Double

        ReDim upperTable(0 To maxOrder)
        ReDim lowerTable(0 To maxOrder)

        Dim nearest As Integer
        nearest = 1
        ' With decreasing steps, as IntegrateRomberg supplies them, and target 0, the nearest
        ' point is the last and finest estimate.
        bestDistance = Math.Abs(target - steps(1 + offset))

        For row = 1 To count
            distance = Math.Abs(target - steps(row + offset))
            If (distance < bestDistance) Then
                nearest = row
                bestDistance = distance
            End If
            upperTable(row) = estimates(row + offset)
            lowerTable(row) = estimates(row + offset)
        Next row

        result = estimates(nearest + offset)
        ' The nearest point's value is already in result, so nearest is decremented before the
        ' path rule below indexes from it.
        nearest = nearest - 1

        For column = 1 To count - 1

            For row = 1 To count - column
                upperStep = steps(row + offset) - target
                lowerStep = steps(row + column + offset) - target
                difference = upperTable(row + 1) - lowerTable(row)
                denominator = (upperStep - lowerStep)
                ' The quotient is formed only when upperStep exceeds lowerStep. IntegrateRomberg's
                ' steps shrink as the row index grows, so for its calls the quotient is always
                ' formed.
                If (denominator > 0) Then denominator = difference / denominator
                lowerTable(row) = lowerStep * denominator
                upperTable(row) = upperStep * denominator
            Next row

            ' The path takes the upper entry while it lies in the upper half of the remaining
            ' column; otherwise it takes the lower entry and moves down one row.
            If (nearest + nearest < count - column) Then
                correction = upperTable(nearest + 1)
            Else
                correction = lowerTable(nearest)
                nearest = nearest - 1
            End If

            result = result + correction

        Next column

    End Sub

    ''' <summary>
    ''' Advances the midpoint-rule estimate in result by one level. Level 1 is one midpoint value
    ''' times the interval width. Each later level n adds 2 * 3^(n-2) new points, bringing the total
    ''' to 3^(n-1) evenly spaced midpoints, and combines them with the value passed in, which must
    ''' be the previous level's result. Example on [0, 3]: level 1 evaluates at 1.5; level 2 adds
    ''' 0.5 and 2.5, giving f(0.5) + f(1.5) + f(2.5).
    ''' </summary>
    Public Sub RefineIntegral(ByRef level As Integer, ByRef result As Double, ByRef params As PanelObjects.DensityParams)

        Dim spacing As Double
        Dim stepSize As Double
        Dim points, index As Integer
        Dim density, pointsValue, position, total As Double

        If (level = 1) Then
            density = EvaluateDensity((params.LowerLimit + params.UpperLimit) / 2, params)
            result = (params.UpperLimit - params.LowerLimit) * density
        Else
            points = CInt(3.0# ^ (level - 2))
            pointsValue = points
            stepSize = (params.UpperLimit - params.LowerLimit) / (3 * pointsValue)
            ' In each group of three sub-intervals the old midpoint is the centre one, so the loop
            ' visits the first and third centres. It starts at stepSize/2, jumps 2*stepSize to the
            ' third centre, then moves stepSize on to the next group.
            spacing = stepSize + stepSize
            position = params.LowerLimit + (stepSize / 2)
            total = 0
            For index = 1 To points
                density = EvaluateDensity(position, params)
                total = total + density
                position = position + spacing
                density = EvaluateDensity(position, params)
                total = total + density
                position = position + stepSize
            Next index
            result = (result + (params.UpperLimit - params.LowerLimit) * total / pointsValue) / 3
        End If

    End Sub

    ''' <summary>
    ''' Builds a DensityIntegrator and returns its Integrate2 result boxed as Object. Every optional
    ''' argument defaults to -1.7E+308; for lower and upper that default means an infinite limit.
    ''' </summary>
    Public Function ComputeIntegral(ByVal kind As DensityKind, ByVal lower As Double, ByVal upper As Double, Optional ByVal locationValue As Double = -1.7E+308, Optional ByVal scaleValue As Double = -1.7E+308, Optional ByVal shapeValue As Double = -1.7E+308, Optional ByVal boundValue As Double = -1.7E+308, Optional ByVal cutoffValue As Double = -1.7E+308, Optional ByVal weightValue As Double = -1.7E+308, Optional ByVal ratioValue As Double = -1.7E+308) As Object

        Dim integrator As New DensityIntegrator(kind, locationValue, scaleValue, shapeValue, boundValue, cutoffValue, weightValue, ratioValue)
        Return integrator.Integrate2(lower, upper)

    End Function

    ''' <summary>
    ''' Holds one density's parameters in eight general-purpose fields whose meaning depends on
    ''' Distribution, and integrates that density with the library's adaptive integrator. The
    ''' Weibull densities, for example, read Location as the rate and Scale as the shape, while the
    ''' survival densities read Bound as accrual and Cutoff as follow-up.
    ''' </summary>
    Friend NotInheritable Class DensityIntegrator

        Friend Distribution As DensityKind
        Friend Location As Double
        Friend Scale As Double
        Friend Shape As Double
        Friend Bound As Double
        Friend Cutoff As Double
        Friend Weight As Double
        Friend Ratio As Double

        Friend Sub New(ByVal kind As DensityKind, Optional ByVal locationValue As Double = -1.7E+308, Optional ByVal scaleValue As Double = -1.7E+308, Optional ByVal shapeValue As Double = -1.7E+308, Optional ByVal boundValue As Double = -1.7E+308, Optional ByVal cutoffValue As Double = -1.7E+308, Optional ByVal weightValue As Double = -1.7E+308, Optional ByVal ratioValue As Double = -1.7E+308)
            Me.Distribution = kind
            Me.Location = locationValue
            Me.Scale = scaleValue
            Me.Shape = shapeValue
            Me.Bound = boundValue
            Me.Cutoff = cutoffValue
            Me.Weight = weightValue
            Me.Ratio = ratioValue
        End Sub

        ''' <summary>
        ''' Maps the -1.7E+308 marker to negative or positive infinity, puts the limits in ascending
        ''' order, picks the density method for Distribution and passes it to
        ''' AdaptiveIntegrator.Integrate. Reversed limits are swapped, not negated, so the result is
        ''' the integral over the ascending interval. Any exception becomes the -1.7E+308 marker. A
        ''' Distribution with no matching Case leaves density as Nothing.
        ''' </summary>
        Friend Function Integrate2(Optional ByVal lower As Double = -1.7E+308, Optional ByVal upper As Double = -1.7E+308) As Double

            Dim density As Func(Of Double, Double) = Nothing
            Dim lowerLimit As Double
            Dim integrator As New AdaptiveIntegrator
            Dim result As Double
            Try
                If (lower = -1.7E+308) Then
                    lowerLimit = Double.NegativeInfinity
                Else
                    lowerLimit = lower
                End If
                Dim upperLimit As Double
                If (upper = -1.7E+308) Then
                    upperLimit = Double.PositiveInfinity
                Else
                    upperLimit = upper
                End If
                If lowerLimit > upperLimit Then MathHelper.SwapValues(lowerLimit, upperLimit)
                Select Case Me.Distribution
                    Case DensityKind.Normal : density = AddressOf NormalDensity
                    Case DensityKind.Weibull : density = AddressOf WeibullDensity
                    Case DensityKind.Gamma : density = AddressOf GammaDensity
                    Case DensityKind.GeneralizedGamma : density = AddressOf GeneralizedGammaDensity
                    Case DensityKind.TruncatedWeibull : density = AddressOf TruncatedWeibullDensity
                    Case DensityKind.ZeroInflated : density = AddressOf ZeroInflatedDensity
                    Case DensityKind.CompetingRisks : density = AddressOf CompetingRisksDensity
                    Case DensityKind.CompetingRisksLog : density = AddressOf CompetingRisksLogDensity
                    Case DensityKind.CompetingRisksB : density = AddressOf CompetingRisksBDensity
                End Select
                result = integrator.Integrate(density, lowerLimit, upperLimit)
            Catch ex As Exception
                result = -1.7E+308
            End Try
            Return result

        End Function

#Region "INTEGRALS MANUAL ABSCISAE - LimWeights"

        ''' <summary>
        ''' Normal density with mean Location and standard deviation Scale.
        ''' </summary>
        Private Function NormalDensity(ByVal t As Double) As Double

            Dim mean, deviation As Double
            mean = Me.Location
            deviation = Me.Scale

            Return (1.0# / (deviation * (Math.Sqrt(2 * Math.PI)))) * Math.Exp(-((t - mean) ^ 2 / (2 * deviation ^ 2)))

        End Function

        ''' <summary>
        ''' Weibull density with rate Location and shape Scale. It is 0 for t &lt;= 0, so an
        ''' integral from negative infinity gains only from positive t.
        ''' </summary>
        Private Function WeibullDensity(ByVal t As Double) As Double

            Dim rateValue, shapeValue As Double
            rateValue = Me.Location
            shapeValue = Me.Scale

            If (t > 0) Then
                Return rateValue * shapeValue * (rateValue * t) ^ (shapeValue - 1) * Math.Exp(-(((t * rateValue) ^ shapeValue)))
            Else
                Return 0.0#
            End If

        End Function

        ''' <summary>
        ''' Weibull density multiplied by a taper. With taperWidth 0 the taper is a hard cut at
        ''' cutPoint; otherwise it is 1 up to cutPoint and falls linearly to 0 at cutPoint +
        ''' taperWidth. Example: cutPoint 5, taperWidth 2 and t 6 give a taper of 0.5.
        ''' </summary>
        Private Function TruncatedWeibullDensity(ByVal t As Double) As Double

            Dim rateValue, shapeValue, taperWidth, cutPoint As Double
            Dim taper, density As Double

            rateValue = Me.Location
            shapeValue = Me.Scale
            taperWidth = Me.Shape
            cutPoint = Me.Bound

            If (t > 0) Then
                If (taperWidth = 0) Then
                    If (t <= cutPoint) Then
                        taper = 1
                    Else
                        taper = 0
                    End If
                ElseIf (t <= cutPoint) Then
                    taper = 1
                ElseIf (t > cutPoint And t <= taperWidth + cutPoint) Then
                    taper = (taperWidth + cutPoint - t) / taperWidth
                Else
                    taper = 0
                End If
                density = rateValue * shapeValue * (rateValue * t) ^ (shapeValue - 1) * Math.Exp(-(((t * rateValue) ^ shapeValue)))
                Return density * taper
            Else
                Return 0.0#
            End If

        End Function

        ''' <summary>
        ''' Same formula as EvaluateDensity type 10: taper * exp(-Scale * t^Shape) * Shape *
        ''' Location * t^(Shape - 1), with Bound as accrual and Cutoff as follow-up.
        ''' </summary>
        Private Function GammaDensity(ByVal t As Double) As Double

            Dim rateValue, hazardValue, shapeValue, accrual, followUp As Double
            Dim power, ratioValue As Double
            Dim decay, hazard, taper As Double

            rateValue = Me.Location
            hazardValue = Me.Scale
            shapeValue = Me.Shape
            accrual = Me.Bound
            followUp = Me.Cutoff

            If (t = 0) Then
                power = 0
                ratioValue = 0
            Else
                power = t ^ shapeValue
                ratioValue = power / t
            End If

            decay = Math.Exp(-hazardValue * power)
            hazard = shapeValue * rateValue * ratioValue
            taper = 1.0#
            If (t > followUp) Then taper = (accrual + followUp - t) / accrual

            Return taper * decay * hazard

        End Function

        ''' <summary>
        ''' Same formula as EvaluateDensity type 12, reading Location for Rate and Scale for
        ''' HazardScale.
        ''' </summary>
        Private Function GeneralizedGammaDensity(ByVal t As Double) As Double

            Dim rateValue, hazardValue, shapeValue, accrual, followUp As Double
            Dim power As Double
            Dim decay, hazard, cumulative, taper As Double

            rateValue = Me.Location
            hazardValue = Me.Scale
            shapeValue = Me.Shape
            accrual = Me.Bound
            followUp = Me.Cutoff

            If (t = 0) Then
                power = 0
            Else
                power = t ^ (shapeValue - 1)
            End If

            decay = Math.Exp(-hazardValue * power * t)
            hazard = shapeValue * rateValue * power
            cumulative = rateValue * power * t
            taper = 1.0#
            If (t > followUp) Then taper = (accrual + followUp - t) / accrual

            Return taper * decay * hazard * cumulative

        End Function

        ''' <summary>
        ''' Builds one curve per group of the form cure + (1 - cure) * exp(-rate * t^Shape). hazard
        ''' * survival1 / (cure1 + survival1) is the derivative of -ln(cure1 + survival1), the rate
        ''' of decline of curve 1. It is multiplied by curve 2 (total2) and by the accrual taper.
        ''' </summary>
        Private Function ZeroInflatedDensity(ByVal t As Double) As Double

            Dim rate1, rate2, shapeValue, accrual, followUp, cure1, cure2 As Double
            Dim power, ratioValue As Double
            Dim taper, hazard, survival1, survival2, total2, density As Double

            rate1 = Me.Location
            rate2 = Me.Scale
            shapeValue = Me.Shape
            accrual = Me.Bound
            followUp = Me.Cutoff
            cure1 = Me.Weight
            cure2 = Me.Ratio

            If (t = 0) Then
                power = 0
                ratioValue = 0
            Else
                power = t ^ shapeValue
                ratioValue = power / t
            End If

            taper = 1.0#
            If (t > followUp) Then taper = (accrual + followUp - t) / accrual

            hazard = shapeValue * rate1 * ratioValue
            survival1 = (1.0# - cure1) * Math.Exp(-rate1 * power)
            survival2 = (1.0# - cure2) * Math.Exp(-rate2 * power)
            total2 = cure2 + survival2
            density = hazard * survival1 / (cure1 + survival1)

            Return taper * total2 * density

        End Function

        ''' <summary>
        ''' Uses group 2 alone: total2 cancels the denominator, leaving taper * Shape * rate2 *
        ''' t^(Shape-1) * (1 - cure2) * exp(-rate2 * t^Shape). Location and Weight are not read.
        ''' </summary>
        Private Function CompetingRisksDensity(ByVal t As Double) As Double

            Dim rate2, shapeValue, accrual, followUp, cure2 As Double
            Dim power, ratioValue As Double
            Dim taper, hazard, survival2, total2, density As Double

            rate2 = Me.Scale
            shapeValue = Me.Shape
            accrual = Me.Bound
            followUp = Me.Cutoff
            cure2 = Me.Ratio

            If (t = 0) Then
                power = 0
                ratioValue = 0
            Else
                power = t ^ shapeValue
                ratioValue = power / t
            End If

            taper = 1.0#
            If (t > followUp) Then taper = (accrual + followUp - t) / accrual

            hazard = shapeValue * rate2 * ratioValue
            survival2 = (1.0# - cure2) * Math.Exp(-rate2 * power)
            total2 = cure2 + survival2
            density = hazard * survival2 / (cure2 + survival2)

            Return taper * total2 * density

        End Function

        ''' <summary>
        ''' ZeroInflatedDensity's integrand multiplied by -ln(total1), the cumulative decline of
        ''' curve 1 up to t.
        ''' </summary>
        Private Function CompetingRisksLogDensity(ByVal t As Double) As Double

            Dim rate1, rate2, shapeValue, accrual, followUp, cure1, cure2 As Double
            Dim power, ratioValue As Double
            Dim taper, hazard, survival1, survival2, total1, total2, density, logTerm As Double

            rate1 = Me.Location
            rate2 = Me.Scale
            shapeValue = Me.Shape
            accrual = Me.Bound
            followUp = Me.Cutoff
            cure1 = Me.Weight
            cure2 = Me.Ratio

            If (t = 0) Then
                power = 0
                ratioValue = 0
            Else
                power = t ^ shapeValue
                ratioValue = power / t
            End If

            taper = 1.0#
            If (t > followUp) Then taper = (accrual + followUp - t) / accrual

            hazard = shapeValue * rate1 * ratioValue
            survival1 = (1.0# - cure1) * Math.Exp(-rate1 * power)
            survival2 = (1.0# - cure2) * Math.Exp(-rate2 * power)
            total1 = cure1 + survival1
            total2 = cure2 + survival2
            density = hazard * survival1 / (cure1 + survival1)
            logTerm = -Math.Log(total1)

            Return taper * total2 * density * logTerm

        End Function

        ''' <summary>
        ''' Like CompetingRisksLogDensity, but the rate-of-decline factor comes from curve 2 and
        ''' simplifies to taper * hazard * survival2; the log factor still uses curve 1.
        ''' </summary>
        Private Function CompetingRisksBDensity(ByVal t As Double) As Double

            Dim rate1, rate2, shapeValue, accrual, followUp, cure1, cure2 As Double
            Dim power, ratioValue As Double
            Dim taper, hazard, survival1, survival2, total1, total2, density, logTerm As Double

            rate1 = Me.Location
            rate2 = Me.Scale
            shapeValue = Me.Shape
            accrual = Me.Bound
            followUp = Me.Cutoff
            cure1 = Me.Weight
            cure2 = Me.Ratio

            If (t = 0) Then
                power = 0
                ratioValue = 0
            Else
                power = t ^ shapeValue
                ratioValue = power / t
            End If

            taper = 1.0#
            If (t > followUp) Then taper = (accrual + followUp - t) / accrual

            hazard = shapeValue * rate2 * ratioValue
            survival1 = (1.0# - cure1) * Math.Exp(-rate1 * power)
            survival2 = (1.0# - cure2) * Math.Exp(-rate2 * power)
            total1 = cure1 + survival1
            total2 = cure2 + survival2
            density = hazard * survival2 / (cure2 + survival2)
            logTerm = (-Math.Log(total1))

            Return taper * total2 * density * logTerm

        End Function

#End Region

    End Class

    ''' <summary>
    ''' The numeric values are not contiguous. Gamma = 10 and GeneralizedGamma = 12 use the same
    ''' formulas as EvaluateDensity's types 10 and 12.
    ''' </summary>
    Friend Enum DensityKind
        Normal = 0
        Weibull = 1
        Gamma = 10
        GeneralizedGamma = 12
        TruncatedWeibull = 13
        ZeroInflated = 20
        CompetingRisks = 21
        CompetingRisksLog = 22
        CompetingRisksB = 23
    End Enum

End Module
