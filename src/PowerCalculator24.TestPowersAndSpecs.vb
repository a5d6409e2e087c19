' Sets up and evaluates normal-approximation power for comparing two proportions drawn from
' clustered samples. InitFromTableAlt loads one table column into the P2Type parameters. It fills
' in the value, difference and ratio forms through ProportionMath, writes them back to fixed rows,
' sizes both groups by design effect and computes critical values. ComputeTestPowers and
' ComputeWhichTestPower then use the effective sizes M1 and M2 to store power and beta per test in
' the PassP2Type test array. ParseTestSpec turns list and spec text into 1-based arrays. The value
' -1.7E+308 is used as the missing marker throughout.
Partial Module PowerCalculator24

    ''' <summary>
    ''' Loads one table column into params and passParams ahead of a power calculation, writing
    ''' derived values back into the same column so the table mirrors what params hold. Both flags
    ''' start cleared, and the two result values leave as -1.7E+308, the missing marker.
    ''' </summary>
    Public Sub InitFromTableAlt(ByRef errorFlag As Integer, ByRef warningFlag As Integer, ByRef column As Integer, ByRef resultValue1 As Double, ByRef resultValue2 As Double, ByRef params As WinRatioTypes.P2Type, ByRef table As Double(,), ByRef passParams As WinRatioTypes.PassP2Type)
        Dim clustersSpec, sizeSpec As Double
        Dim adjustFlag As Integer
        errorFlag = 0 : warningFlag = 0
        params.AltHypo = passParams.AltHypo
        params.P2 = table(2, column)

        ' When SolveFor is 2, P1H1 is not read from the table but seeded at a midpoint: with
        ' Search 0 it lies halfway between 0 and P2, otherwise halfway between P2 and 1. For P2 =
        ' 0.4 this gives 0.2 or 0.7, and the seed is stored back into row 1.
        Select Case passParams.SolveFor
            Case 2
                ' A missing upper null entry in row 7 defaults to P2 itself, so the upper bound
                ' starts at no difference.
                If (table(7, column) = -1.7E+308) Then table(7, column) = params.P2
                If (passParams.Search = 0) Then
                    params.P1H1.Value = params.P2 / 2.0#
                Else
                    params.P1H1.Value = (1.0# + params.P2) / 2.0#
                End If
                table(1, column) = params.P1H1.Value
                ' Rows 7 and 23 hold the upper and lower null entries in the form chosen by
                ' ParmType; mode 0 converts each into a proportion paired with P2.
                Call ProportionMath.TransformProportionPair(0, passParams.ParmType, table(7, column), params.P2, params.P1H0U.Value, adjustFlag)
                Call ProportionMath.TransformProportionPair(0, passParams.ParmType, table(23, column), params.P2, params.P1H0L.Value, adjustFlag)

            Case Else
                If (table(7, column) = -1.7E+308) Then table(7, column) = params.P2
                ' Any other SolveFor also reads the alternative from row 1, so all three
                ' proportions pass through the same ParmType conversion.
                Call ProportionMath.TransformProportionPair(0, passParams.ParmType, table(1, column), params.P2, params.P1H1.Value, adjustFlag)
                Call ProportionMath.TransformProportionPair(0, passParams.ParmType, table(7, column), params.P2, params.P1H0U.Value, adjustFlag)
                Call ProportionMath.TransformProportionPair(0, passParams.ParmType, table(23, column), params.P2, params.P1H0L.Value, adjustFlag)
        End Select

        ' Mode 2 runs the conversion from each proportion, deriving its difference (type 1) and
        ' ratio (type 2), so all three forms are filled whichever form was entered.
        Call ProportionMath.TransformProportionPair(2, 1, params.P1H1.Difference, params.P2, params.P1H1.Value, adjustFlag)
        Call ProportionMath.TransformProportionPair(2, 2, params.P1H1.Ratio, params.P2, params.P1H1.Value, adjustFlag)

        ' H1 results go to rows 8, 9 and 10 as value, difference and ratio.
        table(8, column) = params.P1H1.Value
        table(9, column) = params.P1H1.Difference
        table(10, column) = params.P1H1.Ratio

        Call ProportionMath.TransformProportionPair(2, 1, params.P1H0U.Difference, params.P2, params.P1H0U.Value, adjustFlag)
        Call ProportionMath.TransformProportionPair(2, 2, params.P1H0U.Ratio, params.P2, params.P1H0U.Value, adjustFlag)

        table(12, column) = params.P1H0U.Value
        table(13, column) = params.P1H0U.Difference
        table(14, column) = params.P1H0U.Ratio

        Call ProportionMath.TransformProportionPair(2, 1, params.P1H0L.Difference, params.P2, params.P1H0L.Value, adjustFlag)
        Call ProportionMath.TransformProportionPair(2, 2, params.P1H0L.Ratio, params.P2, params.P1H0L.Value, adjustFlag)

        ' The lower null bound uses rows 11, 19 and 15 rather than a contiguous block; keep these
        ' row numbers matched when editing.
        table(11, column) = params.P1H0L.Value
        table(19, column) = params.P1H0L.Difference
        table(15, column) = params.P1H0L.Ratio

        params.Alpha = table(3, column)
        params.Beta = table(4, column)
        ' ICC is taken as an absolute value and held just below 1, and the clipped value is
        ' written back to row 16 so the table shows the figure actually used.
        params.ICC = Math.Abs(table(16, column))
        If (params.ICC >= 1.0#) Then params.ICC = 0.9999999
        table(16, column) = params.ICC
        ' Spec -1 makes the sizing routine keep the group 1 counts from rows 5 and 6 unscaled,
        ' since a negative spec multiplies by its magnitude.
        clustersSpec = -1.0#
        sizeSpec = -1.0#
        Call ComputeSampleSizeFactorsWithDenominator(table(5, column), clustersSpec, table(6, column), sizeSpec, params.ICC, params.K1, params.MM1, params.N1, params.M1)
        ' Group 2 uses its own counts in rows 17 and 18 with specs from rows 21 and 22, so it can
        ' be scaled from, or set apart from, its raw counts.
        clustersSpec = table(21, column)
        sizeSpec = table(22, column)
        Call ComputeSampleSizeFactorsWithDenominator(table(17, column), clustersSpec, table(18, column), sizeSpec, params.ICC, params.K2, params.MM2, params.N2, params.M2)
        params.Power = 1.0# - params.Beta
        ' Only the selected test is flagged active here, and its trial power and actual alpha are
        ' zeroed before critical values are computed from params.
        passParams.T(passParams.WhichTest).Active = 1
        passParams.T(passParams.WhichTest).ActAlpha = 0.0#
        passParams.T(passParams.WhichTest).PowerTrial = 0.0#
        Call PowerCalculator6.ComputeZCritical(params)
        resultValue1 = -1.7E+308
        resultValue2 = -1.7E+308

    End Sub

    ''' <summary>
    ''' Moves a value between a proportion form and a scaled form, clamping into the open unit
    ''' interval. Apart from the missing-value handling, only solveFor 2 does any work; otherwise
    ''' the outputs stay as passed in, while adjustFlag is always reset.
    ''' </summary>
    Private Sub AdjustProbabilityBounds(ByRef valueType As Integer, ByRef solveFor As Integer, ByRef inputValue As Double, ByRef scale As Double, ByRef outputValue As Double, ByRef adjustFlag As Integer)
        Dim complement As Double
        Dim selected As Integer
        Dim solveCase As Integer

        'Make certain all required input values are present
        adjustFlag = 0
        selected = valueType
        ' valueType picks the conversion: 0 maps input to (1 - input) times scale, 1 copies input,
        ' and 2 divides output by scale back into input.
        Select Case selected
            Case 0 'P1L1
                If (inputValue = -1.7E+308) Then
                    outputValue = -1.7E+308
                Else
                    solveCase = solveFor
                    Select Case solveCase
                        Case 2   'Solve for beta, given P1L1
                            ' The product is clamped to 0.00000001 or 0.99999999 and inputValue is
                            ' back-solved so both stay consistent; adjustFlag 1 or 2 reports which
                            ' clamp fired. For input 0.3 and scale 2, 0.7 x 2 = 1.4 clamps to
                            ' 0.99999999, input becomes about 0.5, and the flag is 2.
                            complement = 1.0# - inputValue
                            outputValue = complement * scale
                            If (outputValue <= 0.0#) Then
                                outputValue = 0.00000001
                                inputValue = 1.0# - (outputValue / scale)
                                adjustFlag = 1
                            End If

                            If (outputValue >= 1.0#) Then
                                outputValue = 0.99999999
                                inputValue = 1.0# - (outputValue / scale)
                                adjustFlag = 2
                            End If
                    End Select
                End If

            Case 1 'Alpha
                If (inputValue = -1.7E+308) Then
                    outputValue = -1.7E+308 'Use No Solution as 'Missing'
                Else
                    solveCase = solveFor
                    Select Case solveCase
                        Case 2   'Solve for beta, given alpha
                            outputValue = inputValue
                    End Select
                End If

            Case 2 'Sigma
                ' Here the direction reverses: outputValue and scale are the inputs, and a missing
                ' value in either or a zero scale gives a missing result instead of a division.
                If (scale = -1.7E+308 Or outputValue = -1.7E+308) Then
                    inputValue = -1.7E+308 'Use No Solution as 'Missing'
                Else
                    solveCase = solveFor
                    Select Case solveCase
                        Case 2   'Solve for power, given beta and sigma
                            If (scale = 0.0#) Then
                                inputValue = -1.7E+308
                            Else
                                inputValue = (outputValue / scale)
                            End If
                    End Select
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Computes power and beta for each active test from 0 to NumTests inclusive using the normal
    ''' approximation, then copies the selected test's results into params. M1 and M2, the effective
    ''' sizes from the design-effect sizing, serve as the group sizes.
    ''' </summary>
    Public Sub ComputeTestPowers(ByRef params As WinRatioTypes.P2Type, ByRef passParams As WinRatioTypes.PassP2Type, ByRef panel As Pass2023.PanelFrm)
        Dim alphaLevel, beta, n1, n2, pooled, power, zAlpha, zValue As Double
        Dim bound1, bound2, nullSE, altSE, effect As Double
        Dim testIndex As Integer

        n1 = params.M1
        n2 = params.M2

        'Set Alpha Mult
        Select Case passParams.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                alphaLevel = params.Alpha
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                alphaLevel = 1.0# - params.Alpha
            Case Else
                alphaLevel = params.Alpha / 2.0#
        End Select

        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(alphaLevel)
        zAlpha = Math.Abs(zAlpha)

        For testIndex = 0 To passParams.NumTests
            If (passParams.T(testIndex).Active <> 0) Then
                Select Case testIndex
                    ' Test 0 uses a proportion pooled by group size for the null standard error;
                    ' with n1 = 30, P1 = 0.5, n2 = 10 and P2 = 0.3 the pool is (3 + 15) / 40 =
                    ' 0.45.
                    Case 0 'Unique
                        pooled = (((n2 * params.P2) + (n1 * params.P1H1.Value)) / (n1 + n2))
                        nullSE = ComputeStandardError2(pooled, pooled, n1, n2, -1.0#)
                        altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                        effect = params.P1H1.Value - params.P2 - params.P1H0.Difference

                    Case 1 'Exact Same
                        ' Test 1 uses the unpooled alternative proportions for both the null and
                        ' the alternative standard error.
                        nullSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                        altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                        effect = params.P1H1.Value - params.P2 - params.P1H0.Difference

                    ' Later tests take the null standard error from the proportion pair that
                    ' SolveOddsRatioBounds returns in bound1 and bound2, under the null difference
                    ' (mode 0) or ratio (mode 1).
                    Case Else
                        Select Case passParams.ParmType
                            Case 0, 1   'Difference Specified
                                SolveOddsRatioBounds(0, n1, n2, params.P1H1.Value, params.P2, params.P1H0.Difference, bound1, bound2)
                                nullSE = ComputeStandardError2(bound1, bound2, n1, n2, -1.0#)
                                altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                                effect = params.P1H1.Value - params.P2 - params.P1H0.Difference

                            Case 2   'Ratio Specified
                                SolveOddsRatioBounds(1, n1, n2, params.P1H1.Value, params.P2, params.P1H0.Ratio, bound1, bound2)
                                nullSE = ComputeStandardError2(bound1, bound2, n1, n2, params.P1H0.Ratio)
                                altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, params.P1H0.Ratio)
                                ' Under a ratio null the effect is P1 minus R times P2, which is
                                ' zero when the true ratio equals the null ratio R.
                                effect = params.P1H1.Value - params.P2 * params.P1H0.Ratio
                        End Select
                End Select

                ' Power follows from the gap between effect and the critical boundary, in
                ' alternative-SE units. Two-sided power sums both tails as 1 + Phi(a) - Phi(b),
                ' with beta briefly holding 1 + Phi(a). Example: effect 0.1, both SEs 0.05 and
                ' zAlpha 1.96 give a = 0.04 and b = 3.96, so power is about 0.516.
                Select Case passParams.AltHypo
                    Case Pass2023.Enums._AltHypo.OneSidedRight
                        zValue = ((effect - (zAlpha * nullSE)) / altSE)
                        power = DistributionFunctions.NormalCdf2(zValue)
                        beta = 1.0# - power
                    Case Pass2023.Enums._AltHypo.OneSidedLeft
                        zValue = ((effect + (zAlpha * nullSE)) / altSE)
                        beta = DistributionFunctions.NormalCdf2(zValue)
                        power = 1.0# - beta
                    Case Else
                        zValue = ((effect - (zAlpha * nullSE)) / altSE)
                        beta = 1.0# + DistributionFunctions.NormalCdf2(zValue)
                        zValue = ((effect + (zAlpha * nullSE)) / altSE)
                        power = beta - DistributionFunctions.NormalCdf2(zValue)
                        beta = 1.0# - power
                End Select

                'Return Values
                passParams.T(testIndex).BetaTrial = beta
                passParams.T(testIndex).PowerTrial = power
                ' Actual alpha is recorded as missing for each test computed here.
                passParams.T(testIndex).ActAlpha = -1.7E+308

                'Make the results missing for the first two tests when a ratio is specified
                If (passParams.ParmType >= 2 And testIndex <= 1) Then
                    passParams.T(testIndex).BetaTrial = -1.7E+308
                    passParams.T(testIndex).PowerTrial = -1.7E+308
                    passParams.T(testIndex).ActAlpha = -1.7E+308
                End If
            End If
        Next testIndex

        ' The selected test's entries are read after the loop, so WhichTest must lie within 0 to
        ' NumTests, and it holds fresh values only if it was active.
        params.PowerTrial = passParams.T(passParams.WhichTest).PowerTrial
        params.BetaTrial = passParams.T(passParams.WhichTest).BetaTrial

    End Sub

    ''' <summary>
    ''' Runs the same calculation as ComputeTestPowers for the single test WhichTest only, without
    ''' the Active check and without blanking tests 0 and 1 under a ratio specification.
    ''' </summary>
    Public Sub ComputeWhichTestPower(ByRef params As WinRatioTypes.P2Type, ByRef passParams As WinRatioTypes.PassP2Type)
        Dim alphaLevel, beta, n1, n2, pooled, power, zAlpha, zValue As Double
        Dim bound1, bound2, nullSE, altSE, effect As Double

        n1 = params.M1
        n2 = params.M2

        'Set Alpha Mult
        Select Case passParams.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                alphaLevel = params.Alpha
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                alphaLevel = 1.0# - params.Alpha
            Case Else
                alphaLevel = params.Alpha / 2.0#
        End Select

        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(alphaLevel)
        zAlpha = Math.Abs(zAlpha)

        ' The test branches match those in ComputeTestPowers case for case, so a change to one
        ' should be mirrored in the other.
        Select Case passParams.WhichTest
            Case 0 'Unique
                pooled = ((n2 * params.P2) + (n1 * params.P1H1.Value)) / (n1 + n2)
                nullSE = ComputeStandardError2(pooled, pooled, n1, n2, -1.0#)
                altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                effect = params.P1H1.Value - params.P2 - params.P1H0.Difference

            Case 1 'Exact Same
                nullSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                effect = params.P1H1.Value - params.P2 - params.P1H0.Difference

            Case Else
                Select Case passParams.ParmType
                    Case 0, 1
                        SolveOddsRatioBounds(0, n1, n2, params.P1H1.Value, params.P2, params.P1H0.Difference, bound1, bound2)
                        nullSE = ComputeStandardError2(bound1, bound2, n1, n2, -1.0#)
                        altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, -1.0#)
                        effect = params.P1H1.Value - params.P2 - params.P1H0.Difference

                    Case 2 'Ratio Specified
                        SolveOddsRatioBounds(1, n1, n2, params.P1H1.Value, params.P2, params.P1H0.Ratio, bound1, bound2)
                        nullSE = ComputeStandardError2(bound1, bound2, n1, n2, params.P1H0.Ratio)
                        altSE = ComputeStandardError2(params.P1H1.Value, params.P2, n1, n2, params.P1H0.Ratio)
                        effect = params.P1H1.Value - params.P2 * params.P1H0.Ratio
                End Select
        End Select

        Select Case passParams.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                zValue = ((effect - (zAlpha * nullSE)) / altSE)
                power = DistributionFunctions.NormalCdf2(zValue)
                beta = 1.0# - power
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                zValue = ((effect + (zAlpha * nullSE)) / altSE)
                beta = DistributionFunctions.NormalCdf2(zValue)
                power = 1.0# - beta
            Case Else
                zValue = ((effect - (zAlpha * nullSE)) / altSE)
                beta = 1.0# + DistributionFunctions.NormalCdf2(zValue)
                zValue = ((effect + (zAlpha * nullSE)) / altSE)
                power = beta - DistributionFunctions.NormalCdf2(zValue)
                beta = 1.0# - power
        End Select

        'Return Values
        passParams.T(passParams.WhichTest).BetaTrial = beta
        passParams.T(passParams.WhichTest).PowerTrial = power
        passParams.T(passParams.WhichTest).ActAlpha = -1.7E+308

        params.PowerTrial = passParams.T(passParams.WhichTest).PowerTrial
        params.BetaTrial = passParams.T(passParams.WhichTest).BetaTrial

    End Sub

    ''' <summary>
    ''' Converts a raw cluster count and cluster size into design-corrected group sizes. Both raw
    ''' inputs are rounded up to whole numbers, since Abs(Int(-x)) is a ceiling for positive x (4.2
    ''' becomes 5), and both are held at least 1 before the specs are applied.
    ''' </summary>
    Public Sub ComputeSampleSizeFactors(ByRef clustersIn As Double, ByRef clustersSpec As Double, ByRef sizeIn As Double, ByRef sizeSpec As Double, ByRef icc As Double, ByRef clusters As Double, ByRef clusterSize As Double, ByRef totalN As Double, ByRef effectiveN As Double)
        Dim designEffect As Double

        clusters = Math.Abs(Int(-clustersIn))
        clusterSize = Math.Abs(Int(-sizeIn))
        If (clusters < 1.0#) Then clusters = 1.0#
        If (clusterSize < 1.0#) Then clusterSize = 1.0#

        ' A negative spec multiplies the rounded count by its magnitude, while zero or positive
        ' replaces it outright. With a rounded count of 5, spec -2 gives 10 and spec 3 gives 3;
        ' spec 0 yields 0 clusters and a total of 0.
        If (clustersSpec < 0.0#) Then
            clusters = Math.Abs(clustersSpec * clusters)
        Else
            clusters = Math.Abs(clustersSpec)
        End If
        If (sizeSpec < 0.0#) Then
            clusterSize = Math.Abs(sizeSpec * clusterSize)
        Else
            clusterSize = Math.Abs(sizeSpec)
        End If

        ' Design effect is 1 + (m - 1) x ICC; with clusters of size 10 and ICC 0.05 it is 1.45, so
        ' 10 clusters (total 100) give an effective size of about 69.
        designEffect = 1.0# + ((clusterSize - 1.0#) * icc)
        totalN = (clusters * clusterSize)
        effectiveN = (totalN / designEffect)

    End Sub

    ''' <summary>
    ''' Same sizing as ComputeSampleSizeFactors, except the cluster size is kept fractional rather
    ''' than rounded up before being held at least 1. A size of 7.3 stays 7.3 here but becomes 8
    ''' there.
    ''' </summary>
    Public Sub ComputeSampleSizeFactorsWithDenominator(ByRef clustersIn As Double, ByRef clustersSpec As Double, ByRef sizeIn As Double, ByRef sizeSpec As Double, ByRef icc As Double, ByRef clusters As Double, ByRef clusterSize As Double, ByRef totalN As Double, ByRef effectiveN As Double)
        Dim designEffect As Double

        clusters = Math.Abs(Int(-clustersIn))
        clusterSize = sizeIn
        If (clusters < 1.0#) Then clusters = 1.0#
        If (clusterSize < 1.0#) Then clusterSize = 1.0#

        If (clustersSpec < 0.0#) Then
            clusters = Math.Abs(clustersSpec * clusters)
        Else
            clusters = Math.Abs(clustersSpec)
        End If
        If (sizeSpec < 0.0#) Then
            clusterSize = Math.Abs(sizeSpec * clusterSize)
        Else
            clusterSize = Math.Abs(sizeSpec)
        End If

        designEffect = 1.0# + ((clusterSize - 1.0#) * icc)
        totalN = (clusters * clusterSize)
        effectiveN = (totalN / designEffect)

    End Sub

    ''' <summary>
    ''' Parses a numeric list and a matching spec string into 1-based arrays, with index 0 unused.
    ''' mode selects the list bounds, default text and spec encoding; modes 0 and 1 behave
    ''' identically.
    ''' </summary>
    Public Sub ParseTestSpec(ByRef mode As Integer, ByRef marker As String, ByRef listText As String, ByRef specText As String, ByRef solveFor As Integer, ByRef fieldIndex As Integer, ByRef listCount As Integer, ByRef specCount As Integer, ByRef listValues() As Double, ByRef specValues() As Double, ByRef errorMessage As String)
        Dim items() As String
        Dim item As String
        Dim idx, markerPos As Integer
        Dim value As Double

        Select Case mode
            Case 0  'Integer list parsing, present or absent
                ' When the field being parsed is the one being solved for, the list becomes a
                ' single placeholder, 2 here, instead of user input.
                If (solveFor = fieldIndex) Then
                    listCount = 1
                    ReDim listValues(listCount)
                    listValues(1) = 2.0#
                Else
                    ' An empty list falls back to the resource-string default. On a parse error
                    ' the routine leaves before touching the spec arrays, so specCount and
                    ' specValues keep their earlier contents.
                    If (listText = "") Then listText = StringTable.GetResourceString(9731)
                    listCount = FormLauncher.ParseSequence(listText, 1.0E+200, 1.0#, listValues, fieldIndex, solveFor, errorMessage, "", True, 0)
                    If (errorMessage > "") Then Exit Sub
                    For idx = 1 To listCount
                        ' Fix truncates toward zero, so negating first and then taking Abs
                        ' truncates a positive entry, e.g. 2.7 becomes 2.
                        listValues(idx) = Math.Abs(Fix(-listValues(idx)))
                    Next idx
                End If
                specText = Trim(UCase(specText)) 'get value is in uppercase without spaces 
                ' The spec is split into items; an empty spec becomes one empty item, which the
                ' loop replaces with the marker so it yields the default entry.
                specCount = SeriesSpecParser.SplitItems(specText, items)
                If (specCount = 0) Then
                    specCount = 1
                    ReDim items(specCount)
                    items(1) = ""
                End If
                ReDim specValues(specCount)
                For idx = 1 To specCount
                    item = Trim(items(idx))
                    If (Len(item) = 0) Then item = marker
                    ' In this mode a plain number is stored as its absolute value, with zero or
                    ' non-numeric text giving 1. The marker alone gives -1, and a number before
                    ' the marker gives minus that number. With marker "K": "2.5" gives 2.5, "K"
                    ' gives -1, "3K" gives -3 and "0K" gives -1, the same sign convention
                    ' ComputeSampleSizeFactors uses for multipliers.
                    markerPos = InStr(item, marker)
                    Select Case markerPos
                        Case 0 'Character not located, must be a constant
                            If (IsNumeric(item)) Then
                                specValues(idx) = (Math.Abs(MathHelper.ConvertToDouble(item)))
                                If (specValues(idx) <= 0.0#) Then specValues(idx) = 1.0#
                            Else
                                specValues(idx) = 1.0#
                            End If

                        Case 1 'Character is first
                            specValues(idx) = -1.0#

                        Case Else   'Alpha characters present, remove and save the number
                            ' Left keeps only the text before the marker, so anything after it is
                            ' dropped, e.g. "3K5" is read as 3.
                            item = Left(item, markerPos - 1)

                            If (IsNumeric(item)) Then
                                value = (Math.Abs(MathHelper.ConvertToDouble(item)))
                                If (value = 0.0#) Then value = 1.0#
                                specValues(idx) = -value
                            Else
                                specValues(idx) = -1.0#
                            End If
                    End Select
                Next idx

            ' Repeats mode 0 step for step, so any edit to one should be copied to the other.
            Case 1 'Non-zero integer list parsing, present or absent
                If (solveFor = fieldIndex) Then
                    listCount = 1
                    ReDim listValues(listCount)
                    listValues(1) = 2.0#
                Else
                    If (listText = "") Then listText = StringTable.GetResourceString(9731)
                    listCount = FormLauncher.ParseSequence(listText, 1.0E+200, 1.0#, listValues, fieldIndex, solveFor, errorMessage, "", True, 0)
                    If (errorMessage > "") Then Exit Sub
                    For idx = 1 To listCount
                        listValues(idx) = Math.Abs(Fix(-listValues(idx))) 'Truncate any non-integer values, fractions are rounded down
                    Next idx
                End If
                specText = Trim(UCase(specText)) 'get value is in uppercase without spaces 
                specCount = SeriesSpecParser.SplitItems(specText, items)
                If (specCount = 0) Then
                    specCount = 1
                    ReDim items(specCount)
                    items(1) = ""
                End If
                ReDim specValues(specCount)
                For idx = 1 To specCount
                    item = Trim(items(idx))
                    If (Len(item) = 0) Then item = marker 'String is empty, use default

                    markerPos = InStr(item, marker)
                    Select Case markerPos
                        Case 0 'Character not located, must be a constant
                            If (IsNumeric(item)) Then
                                specValues(idx) = (Math.Abs(MathHelper.ConvertToDouble(item)))
                                If (specValues(idx) <= 0.0#) Then specValues(idx) = 1.0#
                            Else
                                specValues(idx) = 1.0#
                            End If

                        Case 1 'Character is first
                            specValues(idx) = -1.0#

                        Case Else   'Alpha characters present, remove and save the number
                            item = Left(item, markerPos - 1)

                            If (IsNumeric(item)) Then
                                value = (Math.Abs(MathHelper.ConvertToDouble(item)))
                                If (value = 0.0#) Then value = 1.0#
                                specValues(idx) = -value
                            Else
                                specValues(idx) = -1.0#
                            End If
                    End Select
                Next idx

            ' Modes 2 and above take the list with different bounds and a different default
            ' resource, keep list entries unrounded, and use 0 as the solved-for placeholder.
            Case 2 'Integer list with default, present or absent
                If (solveFor = fieldIndex) Then
                    listCount = 1
                    ReDim listValues(listCount)
                    listValues(1) = 0.0#
                Else
                    If (listText = "") Then listText = StringTable.GetResourceString(2675)
                    listCount = FormLauncher.ParseSequence(listText, 1.0#, -1.0#, listValues, fieldIndex, solveFor, errorMessage, "", True, 0)
                    If (errorMessage > "") Then Exit Sub
                End If
                specText = Trim(UCase(specText)) 'get value is in uppercase without spaces 
                specCount = SeriesSpecParser.SplitItems(specText, items)
                If (specCount = 0) Then
                    specCount = 1
                    ReDim items(specCount)
                    items(1) = ""
                End If
                ReDim specValues(specCount)
                For idx = 1 To specCount
                    item = Trim(items(idx))
                    If (Len(item) = 0) Then item = marker

                    markerPos = InStr(item, marker)
                    Select Case markerPos
                        ' Here constants keep their sign and zero, while marker entries are offset
                        ' by 1000 instead of negated: "K" gives 1001, "3K" gives 1003, and "-2"
                        ' gives -2.
                        Case 0 'Character not located, must be a constant
                            If (IsNumeric(item)) Then
                                specValues(idx) = (MathHelper.ConvertToDouble(item))
                            Else
                                specValues(idx) = 1.0#
                            End If

                        Case 1 'Character is first
                            specValues(idx) = 1001.0#

                        Case Else   'Alpha characters present, remove and save the number
                            item = Left(item, markerPos - 1)

                            If (IsNumeric(item)) Then
                                value = (MathHelper.ConvertToDouble(item))
                                If (value = 0.0#) Then value = 1.0#
                                specValues(idx) = (value + 1000.0#)
                            Else
                                specValues(idx) = 1001.0#
                            End If
                    End Select
                Next idx

            ' Identical to mode 2, so any mode value other than 0, 1 or 2 is parsed as mode 2.
            Case Else 'Integer list with default, present or absent
                If (solveFor = fieldIndex) Then
                    listCount = 1
                    ReDim listValues(listCount)
                    listValues(1) = 0.0#
                Else
                    If (listText = "") Then listText = StringTable.GetResourceString(2675)
                    listCount = FormLauncher.ParseSequence(listText, 1.0#, -1.0#, listValues, fieldIndex, solveFor, errorMessage, "", True, 0)
                    If (errorMessage > "") Then Exit Sub
                End If
                specText = Trim(UCase(specText)) 'get value is in uppercase without spaces 
                specCount = SeriesSpecParser.SplitItems(specText, items)
                If (specCount = 0) Then
                    specCount = 1
                    ReDim items(specCount)
                    items(1) = ""
                End If
                ReDim specValues(specCount)
                For idx = 1 To specCount
                    item = Trim(items(idx))
                    If (Len(item) = 0) Then item = marker

                    markerPos = InStr(item, marker)
                    Select Case markerPos
                        Case 0 'Character not located, must be a constant
                            If (IsNumeric(item)) Then
                                specValues(idx) = (MathHelper.ConvertToDouble(item))
                            Else
                                specValues(idx) = 1.0#
                            End If

                        Case 1 'Character is first
                            specValues(idx) = 1001.0#

                        Case Else   'Alpha characters present, remove and save the number
                            item = Left(item, markerPos - 1)

                            If (IsNumeric(item)) Then
                                value = (MathHelper.ConvertToDouble(item))
                                If (value = 0.0#) Then value = 1.0#
                                specValues(idx) = (value + 1000.0#)
                            Else
                                specValues(idx) = 1001.0#
                            End If
                    End Select
                Next idx
        End Select

    End Sub

End Module
