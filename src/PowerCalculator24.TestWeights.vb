' Turns user-entered look sequences and weight lists into 1-based numeric arrays, and loads one
' column of a parameter table into a P2Type calculation record. Each weight routine first fills
' the looks array: a single fixed look when minCount equals maxCount, otherwise
' FormLauncher.ParseSequence with a default spec from StringTable. If that parse reports an error,
' the routine stops before touching the weights. Weight items are then split by
' SeriesSpecParser.SplitItems and encoded so that items carrying the marker stand apart from plain
' numbers, either by a negative sign or by a 1000 offset. The two Init routines read
' probabilities, error rates, ICC and sample-size inputs from a table column, write cleaned and
' derived values back into the same column, set the active test's flags, and finish with
' ComputeZCritical.
Imports System.Math
Partial Module PowerCalculator24

#Region "PASS2 B2."


    ''' <summary>
    ''' Chooses look handling and weight encoding by testType: types 0 and 1 store marked items as
    ''' negative weights, while type 2 and any other value store them as 1000 plus the size. The
    ''' caller's sequenceSpec and weightSpec come back changed, because a blank sequence is replaced
    ''' by the default and the weight spec is trimmed and uppercased. looks and weights are
    ''' redimensioned with element 0 left unused and data starting at index 1.
    ''' </summary>
    Sub ParseTestSpecAlt(ByRef testType As Integer, ByRef marker As String, ByRef sequenceSpec As String, ByRef weightSpec As String, ByRef minCount As Integer, ByRef maxCount As Integer, ByRef lookCount As Integer, ByRef weightCount As Integer, ByRef looks() As Double, ByRef weights() As Double, ByRef errorMessage As String)
        Dim items() As String
        Select Case testType
            Case 0
                ' With a fixed count there is nothing to sequence, so one look of 2 is used and
                ' sequenceSpec is neither read nor changed.
                If minCount = maxCount Then
                    lookCount = 1
                    ReDim looks(lookCount)
                    looks(1) = 2.0#
                Else
                    ' A blank sequence takes the default text from resource 9731, and that text is
                    ' also written back to the caller through the ByRef parameter.
                    If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(9731)
                    lookCount = FormLauncher.ParseSequence(sequenceSpec, 1.0E+200, 1.0#, looks, maxCount, minCount, errorMessage, "", True, 0)
                    ' Any non-empty error text ends the call here, so weights and weightCount stay
                    ' as the caller passed them.
                    If errorMessage > "" Then Exit Sub
                End If

                weightSpec = Trim(UCase(weightSpec))
                weightCount = SeriesSpecParser.SplitItems(weightSpec, items)

                ' An empty spec still yields one item; that item is blank, so the loop turns it
                ' into the marker and it encodes as -1.
                If weightCount = 0 Then weightCount = 1 : ReDim items(weightCount) : items(1) = ""
                ReDim weights(weightCount)
                For index = 1 To weightCount
                    Dim item As String = Trim(items(index))
                    ' A blank item counts as a bare marker.
                    If Len(item) = 0 Then item = marker
                    Dim markerPos As Integer = InStr(item, marker)
                    ' Position 0 means a plain number, position 1 means the item starts with the
                    ' marker, and any later position means a size comes before the marker.
                    Select Case markerPos
                        Case 0
                            If IsNumeric(item) Then
                                ' Plain weights are stored as absolute values, so -3 becomes 3;
                                ' text that is not numeric becomes weight 1.
                                weights(index) = Abs(MathHelper.ToNumber(item))
                                If weights(index) < 0 Then weights(index) = 1.0#
                            Else
                                weights(index) = 1
                            End If
                            Continue For
                        Case 1
                            weights(index) = -1
                            Continue For
                    End Select
                    ' Keeps only the text before the marker. For example, with marker * the item
                    ' 2.5* gives 2.5, which is stored as -2.5. A zero prefix is stored as -1, so a
                    ' marked item never encodes as 0 and stays distinguishable from plain weights.
                    item = Left(item, markerPos - 1)
                    If IsNumeric(item) Then
                        Dim parsed As Double = MathHelper.ToNumber(item)
                        Dim size As Double = Abs(parsed)
                        If size = 0 Then size = 1
                        weights(index) = -size
                    Else
                        weights(index) = -1
                    End If
                Next

            ' Type 1 differs from type 0 only in the extra pass over parsed looks below.
            Case 1
                If minCount = maxCount Then
                    lookCount = 1
                    ReDim looks(lookCount)
                    looks(1) = 2.0#
                Else
                    If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(9731)
                    lookCount = FormLauncher.ParseSequence(sequenceSpec, 1.0E+200, 1.0#, looks, maxCount, minCount, errorMessage, "", True, 0)
                    If errorMessage > "" Then Exit Sub
                    For index = 1 To lookCount
                        ' Type 1 keeps only whole looks: Fix(-2.7) is -2 and Abs gives 2, so each
                        ' look is truncated toward zero and made non-negative.
                        looks(index) = Abs(Fix(-looks(index)))
                    Next
                End If

                weightSpec = Trim(UCase(weightSpec))
                weightCount = SeriesSpecParser.SplitItems(weightSpec, items)

                If weightCount = 0 Then weightCount = 1 : ReDim items(weightCount) : items(1) = ""
                ReDim weights(weightCount)
                For index = 1 To weightCount
                    Dim item As String = Trim(items(index))
                    If Len(item) = 0 Then item = marker
                    Dim markerPos As Integer = InStr(item, marker)
                    Select Case markerPos
                        Case 0
                            If IsNumeric(item) Then
                                weights(index) = Abs(MathHelper.ToNumber(item))
                                If weights(index) < 0.0# Then weights(index) = 1.0#
                            Else
                                weights(index) = 1
                            End If
                            Continue For
                        Case 1
                            weights(index) = -1
                            Continue For
                    End Select
                    item = Left(item, markerPos - 1)
                    If IsNumeric(item) Then
                        Dim parsed As Double = MathHelper.ToNumber(item)
                        Dim size As Double = Abs(parsed)
                        If size = 0 Then size = 1
                        weights(index) = -size
                    Else
                        weights(index) = -1
                    End If
                Next

            ' Types 2 and above keep plain weights signed and shift marked items by 1000, so a
            ' marked item with a positive size ends up above 1000.
            Case 2
                If minCount = maxCount Then
                    lookCount = 1
                    ReDim looks(lookCount)
                    ' The fixed-count look is 0 here rather than the 2 used by types 0 and 1.
                    looks(1) = 0
                Else
                    ' The default sequence comes from resource 2675, and ParseSequence receives 1
                    ' and -1 in place of the 1.0E+200 and 1 used by types 0 and 1.
                    If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(2675)
                    lookCount = FormLauncher.ParseSequence(sequenceSpec, 1.0#, -1.0#, looks, maxCount, minCount, errorMessage, "", True, 0)
                    If errorMessage > "" Then Exit Sub
                End If

                weightSpec = Trim(UCase(weightSpec))
                weightCount = SeriesSpecParser.SplitItems(weightSpec, items)

                If weightCount = 0 Then weightCount = 1 : ReDim items(weightCount) : items(1) = ""
                ReDim weights(weightCount)
                For index = 1 To weightCount
                    Dim item As String = Trim(items(index))
                    If Len(item) = 0 Then item = marker
                    Dim markerPos As Integer = InStr(item, marker)
                    Select Case markerPos
                        Case 0
                            If IsNumeric(item) Then
                                ' No Abs is applied here, so a plain -3 stays -3 and a plain 0
                                ' stays 0.
                                weights(index) = MathHelper.ToNumber(item)
                            Else
                                weights(index) = 1
                            End If
                            Continue For
                        Case 1
                            ' A bare marker encodes as 1001, the same result as a size of 1.
                            weights(index) = 1001
                            Continue For
                    End Select
                    ' The sign of the size is kept and only zero is replaced by 1. For example,
                    ' 0.5* gives 1000.5, -2* gives 998, and 0* gives 1001.
                    item = Left(item, markerPos - 1)
                    If IsNumeric(item) Then
                        Dim parsed As Double = MathHelper.ToNumber(item)
                        Dim size As Double = parsed
                        If size = 0 Then size = 1
                        weights(index) = size + 1000
                    Else
                        weights(index) = 1001
                    End If
                Next

            ' Any other testType, including negative values, is parsed exactly as type 2.
            Case Else
                If minCount = maxCount Then
                    lookCount = 1
                    ReDim looks(lookCount)
                    looks(1) = 0
                Else
                    If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(2675)
                    lookCount = FormLauncher.ParseSequence(sequenceSpec, 1.0#, -1.0#, looks, maxCount, minCount, errorMessage, "", True, 0)
                    If errorMessage > "" Then Exit Sub
                End If

                weightSpec = Trim(UCase(weightSpec))
                weightCount = SeriesSpecParser.SplitItems(weightSpec, items)

                If weightCount = 0 Then weightCount = 1 : ReDim items(weightCount) : items(1) = ""
                ReDim weights(weightCount)
                For index = 1 To weightCount
                    Dim item As String = Trim(items(index))
                    If Len(item) = 0 Then item = marker
                    Dim markerPos As Integer = InStr(item, marker)
                    Select Case markerPos
                        Case 0
                            If IsNumeric(item) Then
                                weights(index) = MathHelper.ToNumber(item)
                            Else
                                weights(index) = 1
                            End If
                            Continue For
                        Case 1
                            weights(index) = 1001
                            Continue For
                    End Select
                    item = Left(item, markerPos - 1)
                    If IsNumeric(item) Then
                        Dim parsed As Double = MathHelper.ToNumber(item)
                        Dim size As Double = parsed
                        If size = 0 Then size = 1
                        weights(index) = size + 1000
                    Else
                        weights(index) = 1001
                    End If
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Fills one looks array the same way testType 0 does, then decodes three separate weight specs
    ''' with the sign encoding through ParseWeightSpec. An error from the sequence parse returns
    ''' before any of the three weight arrays is built. The three specs are passed by value, so
    ''' unlike ParseTestSpecAlt the caller's strings are not trimmed or uppercased.
    ''' </summary>
    Sub ExpandTestWeights(ByRef marker As String, ByRef sequenceSpec As String, ByRef spec1 As String, ByRef spec2 As String, ByRef spec3 As String, ByRef minCount As Integer, ByRef maxCount As Integer, ByRef lookCount As Integer, ByRef count1 As Integer, ByRef count2 As Integer, ByRef count3 As Integer, ByRef looks() As Double, ByRef weights1() As Double, ByRef weights2() As Double, ByRef weights3() As Double, ByRef errorMessage As String)
        If minCount = maxCount Then
            lookCount = 1
            ReDim looks(lookCount)
            looks(1) = 2.0#
        Else
            If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(9731)
            lookCount = FormLauncher.ParseSequence(sequenceSpec, 1.0E+200, 1.0#, looks, maxCount, minCount, errorMessage, "", True, 0)
            ' On error, count1 to count3 and the three weight arrays keep the values the caller
            ' passed.
            If errorMessage > "" Then Exit Sub
        End If

        ParseWeightSpec(marker, spec1, count1, weights1)
        ParseWeightSpec(marker, spec2, count2, weights2)
        ParseWeightSpec(marker, spec3, count3, weights3)

    End Sub

    ''' <summary>
    ''' Shared decoder for the sign encoding: plain numbers become their absolute value, non-numeric
    ''' text becomes 1, a leading marker becomes -1, and a number followed by the marker becomes
    ''' minus its magnitude (a zero magnitude counts as 1). count returns the number of items, which
    ''' is at least 1, and weights is rebuilt with data from index 1.
    ''' </summary>
    Private Sub ParseWeightSpec(ByRef marker As String, ByVal spec As String, ByRef count As Integer, ByRef weights() As Double)
        Dim items() As String
        Dim upperSpec As String = Trim(UCase(spec))
        count = SeriesSpecParser.SplitItems(upperSpec, items)

        ' An empty spec becomes one blank item, which then encodes as -1.
        If count = 0 Then count = 1 : ReDim items(count) : items(1) = ""
        ReDim weights(count)
        For index = 1 To count
            Dim item As String = Trim(items(index))
            If Len(item) = 0 Then item = marker
            Dim markerPos As Integer = InStr(item, marker)
            Select Case markerPos
                Case 0
                    If IsNumeric(item) Then
                        weights(index) = Abs(MathHelper.ToNumber(item))
                        If weights(index) < 0 Then weights(index) = 1.0#
                    Else
                        weights(index) = 1
                    End If
                    Continue For
                Case 1
                    weights(index) = -1
                    Continue For
            End Select
            item = Left(item, markerPos - 1)
            If IsNumeric(item) Then
                Dim parsed As Double = MathHelper.ToNumber(item)
                Dim size As Double = Abs(parsed)
                If size = 0 Then size = 1
                weights(index) = -size
            Else
                weights(index) = -1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same look limits and weight encoding as testType 0 of ParseTestSpecAlt, with no
    ''' branch on testType; looks parsed from a sequence are also made non-negative.
    ''' </summary>
    Sub SetLinearTestWeights(ByRef testType As Integer, ByRef marker As String, ByRef sequenceSpec As String, ByRef weightSpec As String, ByRef minCount As Integer, ByRef maxCount As Integer, ByRef lookCount As Integer, ByRef weightCount As Integer, ByRef looks() As Double, ByRef weights() As Double, ByRef errorMessage As String)
        Dim items() As String
        If minCount = maxCount Then
            lookCount = 1
            ReDim looks(lookCount)
            looks(1) = 2.0#
        Else
            If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(9731)
            lookCount = FormLauncher.ParseSequence(sequenceSpec, 1.0E+200, 1.0#, looks, maxCount, minCount, errorMessage, "", True, 0)
            If errorMessage > "" Then Exit Sub
            For index = 1 To lookCount
                ' Abs(-x) equals Abs(x), so 2.7 stays 2.7 and -3 becomes 3; there is no truncation
                ' as in type 1.
                looks(index) = Abs(-looks(index))
            Next
        End If

        weightSpec = Trim(UCase(weightSpec))
        weightCount = SeriesSpecParser.SplitItems(weightSpec, items)

        If weightCount = 0 Then weightCount = 1 : ReDim items(weightCount) : items(1) = ""
        ReDim weights(weightCount)
        For index = 1 To weightCount
            Dim item As String = Trim(items(index))
            If Len(item) = 0 Then item = marker
            Dim markerPos As Integer = InStr(item, marker)
            Select Case markerPos
                Case 0
                    If IsNumeric(item) Then
                        weights(index) = Abs(MathHelper.ToNumber(item))
                        If weights(index) < 0 Then weights(index) = 1
                    Else
                        weights(index) = 1
                    End If
                    Continue For
                Case 1
                    weights(index) = -1
                    Continue For
            End Select
            item = Left(item, markerPos - 1)
            If IsNumeric(item) Then
                Dim parsed As Double = MathHelper.ToNumber(item)
                Dim size As Double = Abs(parsed)
                If size = 0 Then size = 1
                weights(index) = -size
            Else
                weights(index) = -1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works like SetLinearTestWeights but passes the narrower limits 100 and 1e-13 to
    ''' ParseSequence and uses different fallbacks for plain weights.
    ''' </summary>
    Sub SetBoundedTestWeights(ByRef testType As Integer, ByRef marker As String, ByRef sequenceSpec As String, ByRef weightSpec As String, ByRef minCount As Integer, ByRef maxCount As Integer, ByRef lookCount As Integer, ByRef weightCount As Integer, ByRef looks() As Double, ByRef weights() As Double, ByRef errorMessage As String)
        Dim items() As String
        If minCount = maxCount Then
            lookCount = 1
            ReDim looks(lookCount)
            looks(1) = 2.0#
        Else
            If sequenceSpec = "" Then sequenceSpec = StringTable.GetResourceString(9731)
            ' Compared with the other routines, 100 replaces 1.0E+200 and 1e-13 replaces 1 as the
            ' limits given to the parser.
            lookCount = FormLauncher.ParseSequence(sequenceSpec, 100.0#, 0.0000000000001, looks, maxCount, minCount, errorMessage, "", True, 0)
            If errorMessage > "" Then Exit Sub
            For index = 1 To lookCount
                looks(index) = Abs(-looks(index))
            Next
        End If

        weightSpec = Trim(UCase(weightSpec))
        weightCount = SeriesSpecParser.SplitItems(weightSpec, items)

        If weightCount = 0 Then weightCount = 1 : ReDim items(weightCount) : items(1) = ""
        ReDim weights(weightCount)
        For index = 1 To weightCount
            Dim item As String = Trim(items(index))
            If Len(item) = 0 Then item = marker
            Dim markerPos As Integer = InStr(item, marker)
            Select Case markerPos
                Case 0
                    If IsNumeric(item) Then
                        weights(index) = Abs(MathHelper.ToNumber(item))
                        ' Plain weights are absolute values, but zero becomes 0.1 and non-numeric
                        ' text becomes 0.25, so a plain weight here is always positive while
                        ' marked items still encode as negatives.
                        If weights(index) <= 0.0# Then weights(index) = 0.1
                    Else
                        weights(index) = 0.25
                    End If
                    Continue For
                Case 1
                    weights(index) = -1
                    Continue For
            End Select
            item = Left(item, markerPos - 1)
            If IsNumeric(item) Then
                Dim parsed As Double = MathHelper.ToNumber(item)
                Dim size As Double = Abs(parsed)
                If size = 0 Then size = 1
                weights(index) = -size
            Else
                weights(index) = -1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads column col of table into calc and writes cleaned and derived values back into that
    ''' column. Row 1 feeds P1H1.Value, row 7 feeds P1H0.Value, row 2 is P2, rows 3 and 4 are alpha
    ''' and beta, and row 16 is the ICC. Rows 5, 6, 17, 18, 21 and 22 feed the two sample-size
    ''' computations, and rows 8–10 and 12–14 receive value, difference and ratio for H1 and H0.
    ''' errorCode and warnCode are always cleared, and resultA and resultB end at -1.7E+308.
    ''' </summary>
    Sub InitFromTableSwitched(ByRef errorCode As Integer, ByRef warnCode As Integer, ByRef col As Integer, ByRef resultA As Double, ByRef resultB As Double, ByRef calc As WinRatioTypes.P2Type, ByRef table(,) As Double, ByRef settings As WinRatioTypes.PassP2Type)

        errorCode = 0
        warnCode = 0
        calc.AltHypo = settings.AltHypo
        Dim factorA, factorB As Double
        Dim calcFlag As Integer
        Dim testIndex As Integer

        Select Case settings.SolveFor
            Case 2
                calc.P2 = table(2, col)
                ' -1.7E+308 marks an unset H0 cell; it defaults to P2 and is stored back, so later
                ' reads of row 7 see a real number.
                If table(7, col) = -1.7E+308 Then table(7, col) = calc.P2

                ' The H1 value is seeded at a midpoint: below P2 when Search is 0 and above it
                ' otherwise. For example, P2 = 0.4 gives 0.2 or 0.7.
                If settings.Search = 0 Then
                    calc.P1H1.Value = calc.P2 / 2.0#
                Else
                    calc.P1H1.Value = (1.0# + calc.P2) / 2.0#
                End If

                ' The seed is written to row 1 so the table and calc agree.
                table(1, col) = calc.P1H1.Value
                ' In this variant the H0 value comes from AdjustProbabilityBounds in mode 0, fed
                ' by row 7 and P2.
                AdjustProbabilityBounds(0, settings.ParmType, table(7, col), calc.P2, calc.P1H0.Value, calcFlag)
            Case Else
                calc.P2 = table(2, col)
                If table(7, col) = -1.7E+308 Then table(7, col) = calc.P2
                ' Otherwise both the H1 and H0 values are derived from rows 1 and 7 by
                ' TransformProportionPair in mode 0 with the parameter type.
                ProportionMath.TransformProportionPair(0, settings.ParmType, table(1, col), calc.P2, calc.P1H1.Value, calcFlag)
                ProportionMath.TransformProportionPair(0, settings.ParmType, table(7, col), calc.P2, calc.P1H0.Value, calcFlag)
        End Select

        ' The mode 2 calls with kinds 1 and 2 fill Difference and Ratio from the final Value and
        ' P2. They must come after the Select so they use the seeded or transformed value; rows 8
        ' to 10 then keep all three.
        ProportionMath.TransformProportionPair(2, 1, calc.P1H1.Difference, calc.P2, calc.P1H1.Value, calcFlag)
        ProportionMath.TransformProportionPair(2, 2, calc.P1H1.Ratio, calc.P2, calc.P1H1.Value, calcFlag)
        table(8, col) = calc.P1H1.Value
        table(9, col) = calc.P1H1.Difference
        table(10, col) = calc.P1H1.Ratio

        ProportionMath.TransformProportionPair(2, 1, calc.P1H0.Difference, calc.P2, calc.P1H0.Value, calcFlag)
        ProportionMath.TransformProportionPair(2, 2, calc.P1H0.Ratio, calc.P2, calc.P1H0.Value, calcFlag)
        table(12, col) = calc.P1H0.Value
        table(13, col) = calc.P1H0.Difference
        table(14, col) = calc.P1H0.Ratio

        calc.Alpha = table(3, col)
        calc.Beta = table(4, col)
        ' The ICC is taken as an absolute value and capped at 0.9999999 so it stays below 1. For
        ' example, -0.3 becomes 0.3 and 1.2 becomes 0.9999999. The cleaned value is written back
        ' to row 16.
        calc.ICC = Abs(table(16, col))
        If calc.ICC >= 1.0# Then calc.ICC = 0.9999999
        table(16, col) = calc.ICC

        ' Group 1 passes -1 for both factors, while group 2 takes its factors from rows 21 and 22.
        ' Each call fills the K, MM, N and M fields of its own group using the ICC cleaned above.
        factorA = -1.0#
        factorB = -1.0#
        ComputeSampleSizeFactors(table(5, col), factorA, table(6, col), factorB, calc.ICC, calc.K1, calc.MM1, calc.N1, calc.M1)
        factorA = table(21, col)
        factorB = table(22, col)
        ComputeSampleSizeFactors(table(17, col), factorA, table(18, col), factorB, calc.ICC, calc.K2, calc.MM2, calc.N2, calc.M2)
        ' For example, a beta of 0.2 gives a power of 0.8.
        calc.Power = 1.0# - calc.Beta

        testIndex = settings.WhichTest

        ' For parameter type 2, only test 2 is marked active; any other test gets Active 0 and the
        ' -1.7E+308 sentinel for ActAlpha and PowerTrial. Types 0 and 1 always activate the
        ' selected test, and any other type leaves its flags unchanged.
        Select Case settings.ParmType

            Case 2

                Select Case settings.WhichTest
                    Case 2
                        settings.T(testIndex).Active = 1
                        settings.T(testIndex).ActAlpha = 0.0#
                        settings.T(testIndex).PowerTrial = 0.0#
                    Case Else
                        settings.T(testIndex).Active = 0
                        settings.T(testIndex).ActAlpha = -1.7E+308
                        settings.T(testIndex).PowerTrial = -1.7E+308
                End Select

            Case 0, 1
                settings.T(testIndex).Active = 1
                settings.T(testIndex).ActAlpha = 0.0#
                settings.T(testIndex).PowerTrial = 0.0#
        End Select

        ' Runs last, once every calc field from this column has been set.
        PowerCalculator6.ComputeZCritical(calc)

        ' Both results are reset to the same sentinel this code uses for unset table cells.
        resultA = -1.7E+308
        resultB = -1.7E+308

    End Sub

    ''' <summary>
    ''' Performs the same column load as InitFromTableSwitched, except that with SolveFor 2 the H0
    ''' value goes through TransformProportionPair, and the selected test is always marked active
    ''' regardless of ParmType.
    ''' </summary>
    Sub InitFromTableBasic(ByRef errorCode As Integer, ByRef warnCode As Integer, ByRef col As Integer, ByRef resultA As Double, ByRef resultB As Double, ByRef calc As WinRatioTypes.P2Type, ByRef table(,) As Double, ByRef settings As WinRatioTypes.PassP2Type)

        errorCode = 0
        warnCode = 0
        calc.AltHypo = settings.AltHypo
        Dim factorA, factorB As Double
        Dim calcFlag As Integer

        Select Case settings.SolveFor
            Case 2
                calc.P2 = table(2, col)
                If table(7, col) = -1.7E+308 Then table(7, col) = calc.P2

                ' The same midpoint seed is used: for example, P2 = 0.6 gives 0.3 when Search is 0
                ' and 0.8 otherwise.
                If settings.Search = 0 Then
                    calc.P1H1.Value = calc.P2 / 2.0#
                Else
                    calc.P1H1.Value = (1.0# + calc.P2) / 2.0#
                End If

                table(1, col) = calc.P1H1.Value
                ' Unlike the switched variant, H0 here uses the same transform as the SolveFor
                ' branches below.
                ProportionMath.TransformProportionPair(0, settings.ParmType, table(7, col), calc.P2, calc.P1H0.Value, calcFlag)
            Case Else
                calc.P2 = table(2, col)
                If table(7, col) = -1.7E+308 Then table(7, col) = calc.P2
                ProportionMath.TransformProportionPair(0, settings.ParmType, table(1, col), calc.P2, calc.P1H1.Value, calcFlag)
                ProportionMath.TransformProportionPair(0, settings.ParmType, table(7, col), calc.P2, calc.P1H0.Value, calcFlag)
        End Select

        ProportionMath.TransformProportionPair(2, 1, calc.P1H1.Difference, calc.P2, calc.P1H1.Value, calcFlag)
        ProportionMath.TransformProportionPair(2, 2, calc.P1H1.Ratio, calc.P2, calc.P1H1.Value, calcFlag)
        table(8, col) = calc.P1H1.Value
        table(9, col) = calc.P1H1.Difference
        table(10, col) = calc.P1H1.Ratio

        ProportionMath.TransformProportionPair(2, 1, calc.P1H0.Difference, calc.P2, calc.P1H0.Value, calcFlag)
        ProportionMath.TransformProportionPair(2, 2, calc.P1H0.Ratio, calc.P2, calc.P1H0.Value, calcFlag)
        table(12, col) = calc.P1H0.Value
        table(13, col) = calc.P1H0.Difference
        table(14, col) = calc.P1H0.Ratio

        calc.Alpha = table(3, col)
        calc.Beta = table(4, col)
        calc.ICC = Abs(table(16, col))
        ' The same cap keeps the ICC below 1 before the sample-size calls use it.
        If calc.ICC >= 1.0# Then calc.ICC = 0.9999999
        table(16, col) = calc.ICC

        factorA = -1.0#
        factorB = -1.0#
        ComputeSampleSizeFactors(table(5, col), factorA, table(6, col), factorB, calc.ICC, calc.K1, calc.MM1, calc.N1, calc.M1)
        factorA = table(21, col)
        factorB = table(22, col)
        ComputeSampleSizeFactors(table(17, col), factorA, table(18, col), factorB, calc.ICC, calc.K2, calc.MM2, calc.N2, calc.M2)
        calc.Power = 1.0# - calc.Beta

        ' Activation ignores ParmType, and ActAlpha and PowerTrial always start at 0 for the
        ' selected test.
        settings.T(settings.WhichTest).Active = 1
        settings.T(settings.WhichTest).ActAlpha = 0.0#
        settings.T(settings.WhichTest).PowerTrial = 0.0#

        PowerCalculator6.ComputeZCritical(calc)

        ' Both results leave with the unset sentinel for callers to fill later.
        resultA = -1.7E+308
        resultB = -1.7E+308

    End Sub

#End Region


End Module
