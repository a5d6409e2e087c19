''' <summary>
''' Computes confidence limits for comparing two groups given as success and failure counts,
''' covering the difference of proportions, their ratio and their odds ratio, and defines three
''' option and result structures. The value -1.7E+308 marks a limit that was not produced: every
''' output starts at it, and later steps skip fields that still hold it. Some methods use closed
''' formulas. Others bracket the answer and hand it to BrentSolver.SolveConfidenceLimit, and the
''' method 3 family first calls this routine with method 2 to build its bracket. After any method,
''' inverted limits are swapped, and difference-type methods are clamped to the range -1 to 1.
''' </summary>
Module ConfidenceCalculator

    ''' <summary>
    ''' Counts are Doubles and need not be whole, except in method 6, which truncates them. Only
    ''' limits is written; the other ByRef arguments are only read. method picks the formula, and
    ''' zValue may have either sign because each branch either takes its absolute value, uses only
    ''' its square, or is put back in order by the swap near the end.
    ''' </summary>
    Public Sub ComputeConfidenceLimits(ByRef method As Integer, ByRef success1 As Double, ByRef failure1 As Double, ByRef success2 As Double, ByRef failure2 As Double, ByRef zValue As Double, ByRef limits As ConfidenceLimitTypes.ConLimType)
        Dim basicLimits As ConfidenceLimitTypes.ConLimType
        Dim highStart As Double
        ' Starting every field at the sentinel means that an early exit, an unknown method code or
        ' a branch that skips a field leaves that field marked as missing rather than zero.
        limits.Value = -1.7E+308
        limits.Lower = -1.7E+308
        limits.Upper = -1.7E+308
        limits.SE = -1.7E+308
        Dim quadA, quadB, quadC, lowerWidth As Double
        Dim lowStart, midPoint, upperWidth As Double
        Dim parms() As Double
        Dim lowerP1, lowerP2 As Double
        Dim maxIterations As Integer
        ' Group totals. Both divisions just below need them to be positive.
        Dim n1 As Double = success1 + failure1
        Dim n2 As Double = success2 + failure2
        ' With an empty group the routine returns with all four fields still at the sentinel,
        ' before p1 or p2 can divide by zero. Or evaluates both sides, which is harmless here.
        If n1 <= 0 Or n2 <= 0 Then
            Exit Sub
        End If
        Dim p1 As Double = success1 / n1
        Dim p2 As Double = success2 / n2
        Dim adjP1, adjP2, q1, q2, root, logWidth, ratio, tolerance, upperP1, upperP2, wholeSuccess1, wholeFailure1, wholeSuccess2, wholeFailure2, zSquared As Double

        ' A method code not listed below leaves limits at the sentinels, and the swap and clamp
        ' steps below then change nothing.
        Select Case method
            ' Difference p1 - p2 with a normal-approximation interval of plus or minus z times the
            ' unpooled standard error.
            Case 0
                limits.Value = p1 - p2
                ' If either success count is zero, only Value is set, and SE, Lower and Upper stay
                ' at the sentinel.
                If success1 > 0 And success2 > 0 Then
                    limits.SE = Math.Sqrt(p1 * (1 - p1) / n1 + p2 * (1 - p2) / n2)
                    ' Both arms give Lower = Value - |z|*SE, so a negative z still yields Lower
                    ' below Upper.
                    If zValue > 0 Then
                        limits.Lower = limits.Value - zValue * limits.SE
                        limits.Upper = limits.Value + zValue * limits.SE
                    Else
                        limits.Lower = limits.Value + zValue * limits.SE
                        limits.Upper = limits.Value - zValue * limits.SE
                    End If
                    ' A difference of proportions cannot leave the range -1 to 1, so the ends are
                    ' cut there.
                    If limits.Upper > 1 Then
                        limits.Upper = 1
                    End If
                    If limits.Lower < -1 Then
                        limits.Lower = -1
                    End If
                End If
            ' Same as method 0, but each end is pushed out by 0.5*(1/n1+1/n2). With n1 = n2 = 20
            ' that adds 0.05 to each side.
            Case 1
                limits.Value = p1 - p2
                If success1 > 0 And success2 > 0 Then
                    limits.SE = Math.Sqrt(p1 * (1 - p1) / n1 + p2 * (1 - p2) / n2)
                    If zValue > 0 Then
                        limits.Lower = limits.Value - zValue * limits.SE - 0.5 * (1 / n1 + 1 / n2)
                        limits.Upper = limits.Value + zValue * limits.SE + 0.5 * (1 / n1 + 1 / n2)
                    Else
                        limits.Lower = limits.Value + zValue * limits.SE - 0.5 * (1 / n1 + 1 / n2)
                        limits.Upper = limits.Value - zValue * limits.SE + 0.5 * (1 / n1 + 1 / n2)
                    End If
                    If limits.Upper > 1 Then
                        limits.Upper = 1
                    End If
                    If limits.Lower < -1 Then
                        limits.Lower = -1
                    End If
                End If
            ' Finds each group's score-interval end points as the two roots of (n+z²)p² - (2x+z²)p
            ' + x²/n = 0. Example: x=10, n=20, z=1.96 gives A=23.8416, B=-23.8416, C=5,
            ' root≈9.570, so the ends are ≈0.2993 and ≈0.7007.
            Case 2
                limits.Value = p1 - p2
                zSquared = zValue * zValue
                quadA = n1 + zSquared
                quadB = -success1 - success1 - zSquared
                quadC = success1 * success1 / n1
                ' Abs keeps Sqrt from failing when rounding pushes the discriminant slightly below
                ' zero.
                root = Math.Sqrt(Math.Abs(quadB * quadB - 4 * quadA * quadC))
                lowerP1 = (-quadB - root) / (quadA + quadA)
                upperP1 = (-quadB + root) / (quadA + quadA)
                quadA = n2 + zSquared
                quadB = -success2 - success2 - zSquared
                quadC = success2 * success2 / n2
                root = Math.Sqrt(Math.Abs(quadB * quadB - 4 * quadA * quadC))
                lowerP2 = (-quadB - root) / (quadA + quadA)
                upperP2 = (-quadB + root) / (quadA + quadA)
                ' The lower width uses group 1's lower root with group 2's upper root, because
                ' those two together move the difference down. The upper width pairs the opposite
                ' roots. z is not made absolute here, so a negative z flips both widths and relies
                ' on the swap after the Select.
                lowerWidth = zValue * Math.Sqrt(Math.Abs(lowerP1 * (1 - lowerP1) / n1 + upperP2 * (1 - upperP2) / n2))
                upperWidth = zValue * Math.Sqrt(Math.Abs(upperP1 * (1 - upperP1) / n1 + lowerP2 * (1 - lowerP2) / n2))
                limits.Lower = limits.Value - lowerWidth
                limits.Upper = limits.Value + upperWidth
            ' Codes 3, 103 and 203 share this path. Four degenerate tables get closed forms first,
            ' and every other table is solved iteratively.
            Case 3, 103, 203
                ' No successes in either group. The interval is built around a difference of 0.
                ' Example: n1 = n2 = 20 and z = 1.96 give z²/(20+z²) ≈ 0.161, so the limits are
                ' about -0.161 and 0.161.
                If success1 = 0 And success2 = 0 Then
                    zSquared = zValue * zValue
                    limits.Value = 0
                    limits.Lower = -zSquared / (n2 + zSquared)
                    limits.Upper = zSquared / (n1 + zSquared)
                ElseIf failure1 = 0 And failure2 = 0 Then
                    zSquared = zValue * zValue
                    limits.Value = 0
                    limits.Lower = -zSquared / (n1 + zSquared)
                    limits.Upper = zSquared / (n2 + zSquared)
                ElseIf success1 = 0 And failure2 = 0 Then
                    zSquared = zValue * zValue
                    limits.Value = -1
                    limits.Lower = -1
                    limits.Upper = -(n1 + n2 - zSquared) / (n1 + n2 + zSquared)
                ElseIf failure1 = 0 And success2 = 0 Then
                    zSquared = zValue * zValue
                    limits.Value = 1
                    limits.Lower = (n1 + n2 - zSquared) / (n1 + n2 + zSquared)
                    limits.Upper = 1
                Else
                    ' General case: start from method 2's interval, widen it into a bracket on
                    ' each side of the point estimate, then let the solver find each limit inside
                    ' its bracket.
                    limits.Value = p1 - p2
                    ' Recursive call with method 2. That method always fills Lower and Upper once
                    ' both totals are positive, which is already checked above, so the sentinel
                    ' tests below serve only as a fallback.
                    ComputeConfidenceLimits(2, success1, failure1, success2, failure2, zValue, basicLimits)
                    midPoint = limits.Value
                    If basicLimits.Lower <> -1.7E+308 Then
                        ' Moves the start as far again below the method 2 limit as that limit lies
                        ' below the estimate. Example: estimate 0.1 and method 2 lower -0.1 give
                        ' lowStart = -0.3. Starts are kept just inside -1 and 1.
                        lowStart = basicLimits.Lower - Math.Abs(limits.Value - basicLimits.Lower)
                    Else
                        lowStart = -0.9999999999
                    End If
                    If lowStart < -0.9999999999 Then
                        lowStart = -0.9999999999
                    End If
                    If basicLimits.Upper <> -1.7E+308 Then
                        highStart = basicLimits.Upper + Math.Abs(limits.Value - basicLimits.Upper)
                        If highStart > 0.9999999999 Then
                            highStart = 0.9999999999
                        End If
                    Else
                        highStart = 0.9999999999
                    End If
                    If highStart > 0.9999999999 Then
                        highStart = 0.9999999999
                    End If
                    ' ReDim parms(6) allocates slots 0 to 6. Only slots 1 to 5 are filled, holding
                    ' the four counts and a signed z, and the solver gets the same method code for
                    ' both searches.
                    ReDim parms(6)
                    parms(1) = success1
                    parms(2) = failure1
                    parms(3) = success2
                    parms(4) = failure2
                    parms(5) = Math.Abs(zValue)
                    maxIterations = 500
                    tolerance = 0.0000000001
                    ' When the estimate already sits at -1 or +1, that end is set directly instead
                    ' of searched, because the bracket beside it would have no width.
                    If limits.Value = -1 Then
                        limits.Lower = -1
                    Else
                        limits.Lower = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, midPoint, tolerance, parms, maxIterations)
                    End If
                    ' The upper search differs from the lower one only in the sign of parms(5) and
                    ' in using the bracket above the estimate.
                    parms(5) = -Math.Abs(zValue)
                    If limits.Value = 1 Then
                        limits.Upper = 1
                    Else
                        limits.Upper = BrentSolver.SolveConfidenceLimit(method, 0, midPoint, highStart, tolerance, parms, maxIterations)
                    End If
                    ' If the upper search returns the sentinel while the estimate is within 0.0001
                    ' of 1, the upper limit is set to 1.
                    If limits.Upper = -1.7E+308 AndAlso limits.Value > 0.9999 Then
                        limits.Upper = 1
                    End If
                End If
            ' Ratio p1/p2 with limits ratio*exp(±|z|*sqrt(1/x1-1/n1+1/x2-1/n2)), computed on the
            ' log scale. Zero or full counts change the formula in the branches below.
            Case 5
                ' With no successes in either group the ratio is undefined. Value and Upper stay
                ' at the sentinel, and only Lower is set to 0.
                If success1 = 0 Then
                    If success2 = 0 Then
                        limits.Value = -1.7E+308
                        limits.Lower = 0
                        limits.Upper = -1.7E+308
                    Else
                        ' A zero success count in group 1 is replaced by 0.5. This gives ratio =
                        ' 0.5/n1/p2, and the 1/x1 term becomes 2. Lower is fixed at 0.
                        ratio = 0.5 / n1 / p2
                        limits.Value = ratio
                        logWidth = 2 - 1 / n1 + 1 / success2 - 1 / n2
                        logWidth = Math.Sqrt(Math.Abs(logWidth)) * Math.Abs(zValue)
                        limits.Lower = 0
                        ' When the log half-width reaches 50, no upper limit is reported and it
                        ' stays at the sentinel.
                        If logWidth < 50 Then
                            limits.Upper = ratio * Math.Exp(logWidth)
                        Else
                            limits.Upper = -1.7E+308
                        End If
                    End If
                ElseIf success2 = 0 Then
                    ' With group 2 at zero successes, its count is treated as 0.5. Upper is left
                    ' at the sentinel, so only a lower limit is given.
                    ratio = p1 / (0.5 / n2)
                    limits.Value = ratio
                    logWidth = 1 / success1 - 1 / n1 + 2 - 1 / n2
                    logWidth = Math.Sqrt(Math.Abs(logWidth)) * Math.Abs(zValue)
                    limits.Lower = ratio * Math.Exp(-logWidth)
                    limits.Upper = -1.7E+308
                ElseIf failure1 > 0 Or failure2 > 0 Then
                    ' Reached when neither success count is zero and at least one group has a
                    ' failure. Example: 10/20 against 5/20 gives ratio 2, variance term 0.2,
                    ' half-width 1.96*0.4472 ≈ 0.8765, and limits ≈ 0.8325 and 4.805.
                    ratio = p1 / p2
                    limits.Value = ratio
                    logWidth = 1 / success1 - 1 / n1 + 1 / success2 - 1 / n2
                    logWidth = Math.Sqrt(Math.Abs(logWidth)) * Math.Abs(zValue)
                    limits.Lower = ratio * Math.Exp(-logWidth)
                    If logWidth < 50 Then
                        limits.Upper = ratio * Math.Exp(logWidth)
                    Else
                        limits.Upper = -1.7E+308
                    End If
                Else
                    ' Both groups have only successes. Each success count is lowered by 0.5 before
                    ' forming the ratio and the variance terms, which keeps the variance term from
                    ' being zero.
                    adjP1 = (n1 - 0.5) / n1
                    adjP2 = (n2 - 0.5) / n2
                    ratio = adjP1 / adjP2
                    limits.Value = ratio
                    logWidth = 1 / (success1 - 0.5) - 1 / n1 + 1 / (success2 - 0.5) - 1 / n2
                    logWidth = Math.Sqrt(Math.Abs(logWidth)) * Math.Abs(zValue)
                    limits.Lower = ratio * Math.Exp(-logWidth)
                    If logWidth < 50 Then
                        limits.Upper = ratio * Math.Exp(logWidth)
                    Else
                        limits.Upper = -1.7E+308
                    End If
                End If
            Case 6
                ' Int rounds the counts down, so fractional inputs are truncated. The totals are
                ' then rebuilt from the whole counts and checked again, because truncation can
                ' drop a group to zero.
                wholeSuccess1 = Int(success1)
                wholeFailure1 = Int(failure1)
                wholeSuccess2 = Int(success2)
                wholeFailure2 = Int(failure2)
                n1 = wholeSuccess1 + wholeFailure1
                n2 = wholeSuccess2 + wholeFailure2
                If n1 <= 0 Or n2 <= 0 Then
                    Exit Sub
                End If
                ' Adds 0.5 to each success count and to each total. Example: 10/20 becomes
                ' 10.5/20.5 ≈ 0.5122, 5/20 becomes 5.5/20.5 ≈ 0.2683, and the ratio is ≈ 1.909.
                ' The earlier p1 and p2 are not used here.
                n1 += 0.5
                n2 += 0.5
                adjP1 = (wholeSuccess1 + 0.5) / n1
                adjP2 = (wholeSuccess2 + 0.5) / n2
                ratio = adjP1 / adjP2
                limits.Value = ratio
                logWidth = 1 / (wholeSuccess1 + 0.5) - 1 / n1 + 1 / (wholeSuccess2 + 0.5) - 1 / n2
                logWidth = Math.Sqrt(Math.Abs(logWidth)) * Math.Abs(zValue)
                limits.Lower = ratio * Math.Exp(-logWidth)
                If logWidth < 50 Then
                    limits.Upper = ratio * Math.Exp(logWidth)
                Else
                    limits.Upper = -1.7E+308
                End If
            Case 8
                ' Ratio estimate when p2 is positive. The limits are searched only when all four
                ' counts are positive, and otherwise stay at the sentinel.
                If p2 > 0 Then
                    limits.Value = p1 / p2
                End If
                If success1 > 0 And failure1 > 0 And success2 > 0 And failure2 > 0 Then
                    ReDim parms(6)
                    parms(1) = success1
                    parms(2) = failure1
                    parms(3) = success2
                    parms(4) = failure2
                    ' Here parms(5) holds z squared, not a signed z.
                    parms(5) = zValue * zValue
                    maxIterations = 500
                    tolerance = 0.0000000001
                    lowStart = 0.000000001
                    highStart = p1 / p2
                    ' The lower limit is searched below the estimate with solver code 6, and the
                    ' upper limit above it, up to 1e9, with code 8.
                    limits.Lower = BrentSolver.SolveConfidenceLimit(6, 0, lowStart, highStart, tolerance, parms, maxIterations)
                    lowStart = p1 / p2
                    highStart = 1000000000.0
                    limits.Upper = BrentSolver.SolveConfidenceLimit(8, 0, lowStart, highStart, tolerance, parms, maxIterations)
                End If
            Case 9
                limits.Value = p1 - p2
                zSquared = zValue * zValue
                quadA = n1 + zSquared
                quadB = -success1 - success1 - zSquared + 1
                quadC = success1 * success1 / n1 + 1 / (4 * n1) - success1 / n1
                root = Math.Sqrt(Math.Abs(quadB * quadB - 4 * quadA * quadC))
                lowerP1 = (-quadB - root) / (quadA + quadA)
                quadB = -success1 - success1 - zSquared - 1
                quadC = success1 * success1 / n1 + 1 / (4 * n1) + success1 / n1
                root = Math.Sqrt(Math.Abs(quadB * quadB - 4 * quadA * quadC))
                upperP1 = (-quadB + root) / (quadA + quadA)
                quadA = n2 + zSquared
                quadB = -success2 - success2 - zSquared + 1
                quadC = success2 * success2 / n2 + 1 / (4 * n2) - success2 / n2
                root = Math.Sqrt(Math.Abs(quadB * quadB - 4 * quadA * quadC))
                lowerP2 = (-quadB - root) / (quadA + quadA)
                quadB = -success2 - success2 - zSquared - 1
                quadC = success2 * success2 / n2 + 1 / (4 * n2) + success2 / n2
                root = Math.Sqrt(Math.Abs(quadB * quadB - 4 * quadA * quadC))
                upperP2 = (-quadB + root) / (quadA + quadA)
                lowerWidth = Math.Sqrt(Math.Abs((success1 / n1 - lowerP1) ^ 2 + (upperP2 - success2 / n2) ^ 2))
                upperWidth = Math.Sqrt(Math.Abs((success1 / n1 - upperP1) ^ 2 + (lowerP2 - success2 / n2) ^ 2))
                limits.Lower = limits.Value - lowerWidth
                limits.Upper = limits.Value + upperWidth
            ' Ratio limits by root search, with +|z| for the lower search and -|z| for the upper
            ' one. Zero success counts fix one or both ends to set values.
            Case 19, 119, 219
                If p2 > 0 Then
                    limits.Value = p1 / p2
                End If
                ReDim parms(6)
                parms(1) = success1
                parms(2) = failure1
                parms(3) = success2
                parms(4) = failure2
                parms(5) = Math.Abs(zValue)
                maxIterations = 500
                tolerance = 0.0000000001
                ' When group 1 has no successes, Value and Lower are 0. The upper limit is
                ' searched from 0 up to 1e9, or given the fixed value 9.876E+300 when group 2 also
                ' has none.
                If success1 = 0 Then
                    If success2 = 0 Then
                        limits.Value = 0
                        limits.Lower = 0
                        limits.Upper = 9.876E+300
                    Else
                        limits.Value = 0
                        limits.Lower = 0
                        parms(5) = -Math.Abs(zValue)
                        lowStart = p1 / p2
                        highStart = 1000000000.0
                        limits.Upper = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, highStart, tolerance, parms, maxIterations)
                    End If
                ElseIf success2 = 0 Then
                    ' When group 2 has no successes, p2 is 0 and no estimate exists. Lower is
                    ' searched between 1e-9 and 1000, and Value and Upper get the fixed value
                    ' 9.876E+300.
                    lowStart = 0.000000001
                    highStart = 1000
                    limits.Lower = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, highStart, tolerance, parms, maxIterations)
                    limits.Upper = 9.876E+300
                    limits.Value = 9.876E+300
                Else
                    lowStart = 0.000000001
                    highStart = p1 / p2
                    limits.Lower = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, highStart, tolerance, parms, maxIterations)
                    parms(5) = -Math.Abs(zValue)
                    lowStart = p1 / p2
                    highStart = 1000000000.0
                    limits.Upper = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, highStart, tolerance, parms, maxIterations)
                End If
            ' Odds ratio p1·q2/(p2·q1). Example: 10/20 against 5/20 gives 0.5·0.75/0.25/0.5 = 3.
            ' The guard stops division by zero when p2 or q1 is 0.
            Case 20, 120
                q1 = 1 - p1
                q2 = 1 - p2
                If p2 > 0 And q1 > 0 Then
                    limits.Value = p1 * q2 / p2 / q1
                End If
                ReDim parms(6)
                parms(1) = success1
                parms(2) = failure1
                parms(3) = success2
                parms(4) = failure2
                parms(5) = Math.Abs(zValue)
                maxIterations = 500
                tolerance = 0.0000000001
                ' Group 1 has no successes while group 2 is neither empty nor full. The estimate
                ' and lower limit are 0, and the upper limit stays unset.
                If success1 = 0 And success2 > 0 And success2 < n2 Then
                    limits.Lower = 0
                    limits.Upper = -1.7E+308
                    limits.Value = 0
                ElseIf success1 = 0 Or success1 = n1 Or success2 = 0 Or success2 = n2 Then
                    limits.Lower = -1.7E+308
                    limits.Upper = -1.7E+308
                    limits.Value = -1.7E+308
                Else
                    ' The estimate splits the two brackets: 1e-9 up to the odds ratio for the
                    ' lower limit, and the odds ratio up to 1e9 for the upper.
                    lowStart = 0.000000001
                    If p2 > 0 And q1 > 0 Then
                        highStart = p1 * q2 / p2 / q1
                    End If
                    limits.Lower = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, highStart, tolerance, parms, maxIterations)
                    parms(5) = -Math.Abs(zValue)
                    lowStart = p1 * q2 / p2 / q1
                    highStart = 1000000000.0
                    limits.Upper = BrentSolver.SolveConfidenceLimit(method, 0, lowStart, highStart, tolerance, parms, maxIterations)
                End If
        End Select

        ' Swaps the limits only when both were produced and they are out of order. This case
        ' arises mainly from a negative zValue in methods 2 and 9.
        If limits.Lower <> -1.7E+308 And limits.Upper <> -1.7E+308 AndAlso limits.Lower > limits.Upper Then
            MathHelper.Swap(limits.Lower, limits.Upper)
        End If
        ' Difference methods are clamped to the range -1 to 1 here. Codes 103 and 203 are not in
        ' this list, so their limits are not clamped in this step.
        Select Case method
            Case 1, 2, 3, 4, 9
                If limits.Lower <> -1.7E+308 AndAlso limits.Lower < -1 Then
                    limits.Lower = -1
                End If
                If limits.Upper <> -1.7E+308 AndAlso limits.Upper > 1 Then
                    limits.Upper = 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A structure of analysis settings, grouped under the Level comments. Because it is a value
    ''' type, assigning it or passing it ByVal copies every field, including the nested Frame and
    ''' Dropout values. Its String fields start as Nothing, not as empty text.
    ''' </summary>
    Structure AnalysisOptions
        Dim Frame As PanelObjects.PairEntry
        Dim FirstRow As Integer
        'Level 1= Simulation Parms
        Dim HeaderText As String 'Not output to Quanto file
        Dim FooterText As String 'Not output to Quanto file
        Dim TitleText As String 'Not output to Quanto file
        Dim NoteText As String 'Not output to Quanto file
        Dim Rank As Integer
        Dim Order As Integer
        Dim Level As Integer
        Dim Prefix As String 'Plot Title
        Dim Suffix As String 'Plot SubTitle
        Dim Caption As String 'Plot Footer
        Dim Columns As Integer
        Dim Rows As Integer
        Dim Margin As Integer
        Dim Gap As Integer
        'Level 2= Effect Size Parms
        Dim Description As String
        Dim Summary As String
        Dim Tally As Integer
        Dim Ratio As Double
        Dim Source As String
        Dim Target As String
        Dim Keyword As String
        Dim Scale As Double
        Dim Tolerance As Double
        'Level 2= Primary Groups
        Dim Owner As String
        Dim Group As String
        Dim Tag As String
        Dim Priority As Integer
        Dim Reference As String
        Dim [Alias] As String
        Dim Locale As String
        Dim Unit As String
        Dim Width As Integer
        Dim Height As Integer
        Dim Left As Integer
        Dim Top As Integer
        'Level 2= Covariates
        Dim Right As Integer
        Dim Bottom As Integer
        Dim PaddingLeft As Integer
        Dim PaddingTop As Integer
        Dim PaddingRight As Integer
        'Level 2= Drop Outs
        Dim PaddingBottom As Integer
        Dim Dropout As DropoutTables.DropoutType
        'Level 3
        Dim SpacingX As Integer
        Dim SpacingY As Integer
        Dim MinWidth As Integer 'Not output to Quanto file
        'Level 3 = Graphic/ Output options
        Dim MinHeight As Integer 'Not output to Quanto file
        Dim MaxWidth As Integer 'Not output to Quanto file
        Dim ShowLegend As Integer 'Not output to Quanto file
        Dim ShowTitle As Integer 'Not output to Quanto file
        Dim ShowAxes As Integer 'Not output to Quanto file
        Dim MaxHeight As Integer 'Not output to Quanto file
        Dim GridLines As Integer 'Not output to Quanto file
        Dim GridStep As Integer 'Not output to Quanto file
        Dim Spread As Integer 'Not output to Quanto file
        Dim LineStyle As Integer 'Not output to Quanto file
        Dim LineWidth As Integer 'Not output to Quanto file
        Dim MarkerStyle As Integer 'Not output to Quanto file
        Dim MarkerSize As Integer 'Not output to Quanto file
        Dim Depth As Integer 'Not output to Quanto file
        Dim Weight As Integer 'Not output to Quanto file
        Dim Stride As Integer 'Not output to Quanto file
        Dim ColorScheme As Integer 'Not output to Quanto file
        Dim FontSize As Integer 'Not output to Quanto file
        Dim FontStyle As Integer 'Not output to Quanto file
        Dim Rotation As Integer 'Not output to Quanto file
        Dim Elevation As Integer 'Not output to Quanto file
        Dim Perspective As Integer 'Not output to Quanto file
        Dim Decimals As Integer 'Not output to Quanto file
        Dim ShowReport As Integer 'Not output to Quanto file
        '  Level 0 Response
        Dim ChartType As PanelObjects.PassChartType 'Not output to Quanto file
        Dim PlotType As PanelObjects.PassPlotType 'Not output to Quanto file
        Dim EqualVariance As Integer
    End Structure


    ''' <summary>
    ''' Holds eight Double fields that start at 0. Nothing in this routine reads or writes them, so
    ''' any meaning the names suggest comes from the code that fills them.
    ''' </summary>
    Public Structure ProportionBounds
        Dim LowerBound As Double
        Dim Estimate As Double
        Dim Midpoint As Double
        Dim UpperBound As Double
        Dim StandardError As Double
        Dim Value As Double
        Dim LowerLimit As Double
        Dim UpperLimit As Double
    End Structure

    ''' <summary>
    ''' Extends the same layout as AnalysisOptions with selectors, format codes and title strings.
    ''' ParmType and ParameterType are separate fields of the same enum type, so setting one does
    ''' not change the other.
    ''' </summary>
    Public Structure CalcOptions
        Dim Frame As PanelObjects.PairEntry
        Dim Offset As Integer
        Dim ParmType As Pass2023.Enums._ParmType
        Dim FirstRow As Integer
        'Level 1= Simulation Parms
        Dim HeaderText As String 'Not output to Quanto file
        Dim FooterText As String 'Not output to Quanto file
        Dim TitleText As String 'Not output to Quanto file
        Dim NoteText As String 'Not output to Quanto file
        Dim Rank As Integer
        Dim Level As Integer
        Dim Prefix As String 'Plot Title
        Dim Suffix As String 'Plot SubTitle
        Dim Caption As String 'Plot Footer
        Dim Columns As Integer
        Dim Rows As Integer
        Dim Margin As Integer
        Dim Gap As Integer
        'Level 2= Effect Size Parms
        Dim Description As String
        Dim Summary As String
        Dim Tally As Integer
        Dim Ratio As Double
        Dim Source As String
        Dim Target As String
        Dim Keyword As String
        Dim Scale As Double
        Dim Tolerance As Double
        'Level 2= Primary Groups
        Dim Owner As String
        Dim Group As String
        Dim Tag As String
        Dim Priority As Integer
        Dim Reference As String
        Dim [Alias] As String
        Dim Locale As String
        Dim Unit As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Width As Integer
        Dim Height As Integer
        Dim Left As Integer
        Dim Top As Integer
        'Level 2= Covariates
        Dim Right As Integer
        Dim Bottom As Integer
        Dim PaddingLeft As Integer
        Dim PaddingTop As Integer
        Dim PaddingRight As Integer
        'Level 2= Drop Outs
        Dim PaddingBottom As Integer
        'Level 3
        Dim SpacingX As Integer
        Dim SpacingY As Integer
        Dim MinWidth As Integer 'Not output to Quanto file
        'Level 3 = Graphic/ Output options
        Dim MinHeight As Integer 'Not output to Quanto file
        Dim MaxWidth As Integer 'Not output to Quanto file
        Dim MaxHeight As Integer 'Not output to Quanto file
        Dim GridStep As Integer 'Not output to Quanto file
        Dim Spread As Integer 'Not output to Quanto file
        Dim Depth As Integer 'Not output to Quanto file
        Dim Weight As Integer 'Not output to Quanto file
        Dim Stride As Integer 'Not output to Quanto file
        Dim ShowLegend As Integer 'Not output to Quanto file
        Dim ShowSummary As Integer
        Dim LineWidth As Integer 'Not output to Quanto file
        Dim MarkerStyle As Integer 'Not output to Quanto file
        Dim MarkerSize As Integer 'Not output to Quanto file
        Dim ColorScheme As Integer 'Not output to Quanto file
        Dim Rotation As Integer 'Not output to Quanto file
        Dim ShowDetails As Integer
        Dim Perspective As Integer 'Not output to Quanto file
        Dim Decimals As Integer 'Not output to Quanto file
        Dim Order As Integer
        '  Level 0 Response
        Dim ChartType As PanelObjects.PassChartType 'Not output to Quanto file
        Dim PlotType As PanelObjects.PassPlotType 'Not output to Quanto file
        Dim PlotData As PanelObjects.PassPlotType
        Dim ChartData As PanelObjects.PassChartType
        Dim It As Integer
        Dim TestID As Integer
        Dim SetupType As Integer
        Dim ParameterType As Pass2023.Enums._ParmType
        Dim IntervalType As Integer
        Dim CIMethod As Integer
        Dim EqualVariances As Integer
        Dim MinimumRegressionOrder As Integer
        Dim MaximumRegressionOrder As Integer
        Dim BetaTypeIndex As Integer
        Dim SampleSizeType As Integer
        Dim NumVars As Integer
        Dim NumBetas As Integer
        Dim NRange As Integer
        Dim jStartAxes As Integer
        Dim iCalcNLimits As Integer
        Dim IncludeTypeOfLine As Integer
        Dim iXAxisParm As Integer
        Dim iLegendParm As Integer
        Dim SigFmt As Integer
        Dim SigEpsFmt As Integer
        Dim RhoFmt As Integer
        Dim NFmt As Integer
        Dim NStopFmt As Integer
        Dim NRegFmt As Integer
        Dim RatioFmt As Integer
        Dim NsType As Integer
        Dim BetaiType As Integer
        Dim Beta_BetaiType As Integer
        Dim N_NiType As Integer
        Dim RType As Integer
        Dim AlternativeHypothesis As String
        Dim SigmaType As String
        Dim BetaType As String
        Dim NStopTitle As String
        Dim SubNStopTitle As String
        Dim HypothesisTestingTitle As String
        Dim BetaTestingTitle As String
        Dim RTestingTitle As String
    End Structure

End Module
