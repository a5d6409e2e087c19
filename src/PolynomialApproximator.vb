''' <summary>
''' Fits a two-parameter distribution to a sample and maps a chi-square-style approximation to a
''' probability. EstimateShape sums the positive sample values and their logarithms, forms the
''' arithmetic and geometric means, and passes them to ContrastStatistics.SolveScaleParameter to get
''' scale and shape. ComputeProbability calls ApproximatePolynomial for a rational-function value
''' and hands that value, or its complement, to DistributionFunctions.ChiSquareQuantile with the
''' same df. ApproximatePolynomial chooses one of four coefficient sets by mode and by whether
''' yValue exceeds 0.15.
''' </summary>
Module PolynomialApproximator
	''' <summary>
	''' All arguments are ByRef, so scale, shape and total are outputs. values is read from index 1
	''' through count, so index 0 is ignored.
	''' </summary>
	Public Sub EstimateShape(ByRef count As Integer, ByRef maxIterations As Integer, ByRef tolerance As Double, ByRef total As Double, ByRef values() As Double, ByRef scale As Double, ByRef shape As Double)
        ' These defaults are what the caller receives when count is not positive or no value is
        ' positive.
        scale = 1.0#
        shape = 1.0#
        If (count <= 0) Then
            Return
        End If

        Dim previousShape As Double
        Dim shapeCopy As Double
        Dim change As Double
        Dim status As Integer = 0
        Dim iteration As Integer
        Dim index As Integer
        Dim previousScale As Double
        ' This is a Double so it can divide total and logSum directly without conversion.
        Dim validCount As Double = 0.0#
        Dim totalCopy As Double
        Dim logSumCopy As Double
        Dim logSum As Double
        Dim arithmeticMean As Double
        Dim geometricMean As Double


        '    Get the scale estimates

        '    First the arithmetic mean
        logSum = 0.0#
        ' total is ByRef, so the caller also receives the sum of the positive values.
        total = 0.0#
        '    Skip the data not greater than 0 and sum the logs
        For index = 1 To count
            If (values(index) > 0.0#) Then
                total = total + values(index)
                logSum += System.Math.Log(values(index))
                validCount += 1.0#
            End If
        Next

        '    If some data remain, find the 2 scale estimates
        If (validCount <= 0.0#) Then
            Return
        End If
        ' With values 2 and 8, the arithmetic mean is 10 / 2 = 5.
        arithmeticMean = total / validCount

        '    And now the geometric mean
        geometricMean = System.Math.Exp(logSum / validCount)

        ' SolveScaleParameter writes scale, shape and status through its ByRef arguments. A
        ' positive status ends the routine with whatever values that call left behind.
        ContrastStatistics.SolveScaleParameter(arithmeticMean, geometricMean, scale, shape, status)
        If (status > 0) Then
            Return
        End If

        iteration = 0
        change = 1.0#
        DataFileUtils.HandleExpiredTrial()

        ' The loop runs until the relative change in scale, |scale - previousScale| / scale, falls
        ' to tolerance or below, or until maxIterations passes have run. For example, scale moving
        ' from 2.0 to 2.1 gives 0.1 / 2.1 ≈ 0.048.
        Do While (change > tolerance) And (iteration < maxIterations)
            iteration = iteration + 1
            totalCopy = total
            logSumCopy = logSum
            shapeCopy = shape
            'Calculate the updated means
            arithmeticMean = totalCopy / validCount
            geometricMean = System.Math.Exp(logSumCopy / validCount)
            '    Save the previous values
            previousShape = shape
            ' The previous scale is saved before the solver overwrites scale, because the change
            ' measure needs both values.
            previousScale = scale
            ContrastStatistics.SolveScaleParameter(arithmeticMean, geometricMean, scale, shape, status)
            ' A solver failure stops iterating, and the latest scale and shape are kept as the
            ' result.
            If (status > 0) Then
                Exit Do
            End If

            '    Calculate the change
            change = System.Math.Abs((scale - previousScale) / scale)
        Loop
    End Sub

	''' <summary>
	''' A mode of 0 selects the first coefficient family. Any other mode selects the second one and
	''' uses one minus the approximation.
	''' </summary>
	Public Function ComputeProbability(ByRef mode As Integer, ByRef effect As Double, ByRef yValue As Double, ByRef df As Double) As Double
        Dim approximation As Double, probability As Double, approximationMode As Integer

        If (mode = 0) Then
            approximationMode = 0
            approximation = ApproximatePolynomial(approximationMode, df, yValue, effect)
            ' The approximation is passed straight through as the first argument of
            ' ChiSquareQuantile, with df as the degrees of freedom.
            probability = DistributionFunctions.ChiSquareQuantile(approximation, df)

            ComputeProbability = probability
        Else
            approximationMode = 1
            approximation = ApproximatePolynomial(approximationMode, df, yValue, effect)
            ' In this branch the value passed on is the complement. For example, an approximation
            ' of 0.3 sends 0.7.
            Dim complement As Double = 1.0# - approximation
            probability = DistributionFunctions.ChiSquareQuantile(complement, df)

            ComputeProbability = probability
        End If
    End Function

	''' <summary>
	''' Evaluates a rational function of three variables built from df, yValue and effect. The
	''' numerator and denominator each have eight terms: constant, u, v, uv, w, uw, vw and uvw. The
	''' constant term in the denominator is fixed at 1.
	''' </summary>
	Public Function ApproximatePolynomial(ByRef mode As Integer, ByRef df As Double, ByRef yValue As Double, ByRef effect As Double) As Double
	Dim coef() As Double
	Dim denominator As Double
	Dim numerator As Double
	Dim u As Double
	Dim v As Double
	Dim w As Double
	Dim uv As Double
	Dim vw As Double
	Dim uvw As Double
	Dim uw As Double
	Dim result As Double

	If (mode = 0) Then
		' yValue at or below 0.15 uses the small-Y coefficients. A larger value jumps to label
		' 10005 for the intermediate form.
		If yValue > 0.15 Then
			GoTo 10005
		End If

		'  Approximation for Small Y
		ReDim coef(14)
		coef(0) = - 0.0296618015583759
		coef(1) = 0.000283127163510828
		coef(2) = 0.197745343722648
		coef(3) = - 0.00188751442340561
		coef(4) = - 0.000588135901069135
		coef(5) = 0.00024889115472374
		coef(6) = 0.00392090600713345
		coef(7) = - 0.00165927436482695
		coef(8) = 0.263017482794149
		coef(9) = - 6.66666666666661
		coef(10) = - 1.75344988529637
		coef(11) = - 0.00477585917968586
		coef(12) = - 0.000135539047645691
		coef(13) = 0.0318390611979304
		coef(14) = 0.000903593650971578

		u = df
		v = yValue
		' effect is multiplied by 1000 before use. For example, an effect of 0.002 gives w = 2.
		w = effect * 1000.0#

		uv = u * v
		vw = v * w
		uvw = w * uv
		uw = u * w

		'  Right hand side of approx
		numerator = coef(0) + (coef(1) * u) + (coef(2) * v) + (coef(3) * uv)
		numerator = numerator + (coef(4) * w) + (coef(5) * uw) + (coef(6) * vw) + (coef(7) * uvw)

		'  Denominator of approx
		denominator = 1.0# + (coef(8) * u) + (coef(9) * v) + (coef(10) * uv)
		' Coefficients 8 to 14 form the denominator and 0 to 7 the numerator, in matching term
		' order.
		denominator = denominator + (coef(11) * w) + (coef(12) * uw) + (coef(13) * vw) + (coef(14) * uvw)


		'  The approximation
		result = numerator / denominator
	Else
		If yValue > 0.15 Then
			GoTo 10005
		End If

		'  Approximation for Small Y
		ReDim coef(14)
		coef(0) = 0.000867427313037632
		coef(1) = 0.00000441528246516224
		coef(2) = - 0.00578284875356773
		coef(3) = - 0.0000294352164348053
		coef(4) = 0.000974162389950532
		coef(5) = - 0.000177954940409227
		coef(6) = - 0.00649441593300439
		coef(7) = 0.00118636626939472
		coef(8) = - 0.172723531758995
		coef(9) = - 6.66666666666796
		coef(10) = 1.1514902117265
		coef(11) = 0.0000260547251585991
		coef(12) = - 0.0000199547215310291
		coef(13) = - 0.000173698167721143
		coef(14) = 0.000133031476873589

		u = df
		v = yValue
		w = effect * 1000.0#

		uv = u * v
		vw = v * w
		uvw = w * uv
		uw = u * w

		'  Right hand side of approx
		numerator = coef(0) + (coef(1) * u) + (coef(2) * v) + (coef(3) * uv)
		numerator = numerator + (coef(4) * w) + (coef(5) * uw) + (coef(6) * vw) + (coef(7) * uvw)

		'  Denominator of approx
		denominator = 1.0# + (coef(8) * u) + (coef(9) * v) + (coef(10) * uv)
		denominator = denominator + (coef(11) * w) + (coef(12) * uw) + (coef(13) * vw) + (coef(14) * uvw)

		'  The approximation
		result = numerator / denominator
	End If
	' Skips the intermediate section so that the small-Y result is returned unchanged.
	GoTo 10025

10005:
	If (mode = 0) Then
		'  Approximation for Intermediate Y
		ReDim coef(14)
		coef(0) = 0.12713880794719
		coef(1) = - 0.0112708963641212
		coef(2) = 0.0223080842645474
		coef(3) = - 0.0014893797893419
		coef(4) = 0.0323644951841094
		coef(5) = - 0.0249675503604431
		coef(6) = 0.00160908880303283
		coef(7) = - 0.00250682637832354
		coef(8) = - 0.801119518633352
		coef(9) = 0.075736773669527
		coef(10) = - 0.0872009526685712
		coef(11) = 0.0119271231373668
		coef(12) = 0.000553457770286904
		coef(13) = 0.000552126147113917
		coef(14) = 0.00061006461449136

		' The intermediate form transforms its inputs: u = sqrt(|df|), v = ln(yValue) and w =
		' sqrt(|1000·effect|). For example, df = 4 gives u = 2, and effect = 0.009 gives w = 3.
		u = Math.Sqrt(Math.Abs(df))

		If yValue > 0.0 Then
			v = Math.Log(Math.Abs(yValue))
		Else
			v = Math.Log(0.0001)
		End If

		w = Math.Sqrt(Math.Abs(effect * 1000.0#))

		uv = u * v
		vw = v * w
		uvw = w * uv
		uw = u * w

		'  Right hand side of approx
		numerator = coef(0) + (coef(1) * u) + (coef(2) * v) + (coef(3) * uv)
		numerator = numerator + (coef(4) * w) + (coef(5) * uw) + (coef(6) * vw) + (coef(7) * uvw)

		'  Denominator of approx
		denominator = 1.0# + (coef(8) * u) + (coef(9) * v) + (coef(10) * uv)
		denominator = denominator + (coef(11) * w) + (coef(12) * uw) + (coef(13) * vw) + (coef(14) * uvw)

		'  The approximation
		result = numerator / denominator
		' The intermediate form squares the ratio, so its result is never negative.
		result = result * result
	Else
		'  Approximation for Intermediate Y
		ReDim coef(14)
		coef(0) = 0.132402224617333
		coef(1) = - 0.0131302180003735
		coef(2) = 0.0371065214491701
		coef(3) = - 0.00402375290958641
		coef(4) = 0.0286336428021594
		coef(5) = - 0.0262839476546572
		coef(6) = 0.00440560853567301
		coef(7) = - 0.0036507852575227
		coef(8) = - 0.850559956505835
		coef(9) = 0.143048149020356
		coef(10) = - 0.120305092546864
		coef(11) = 0.0094394048987386
		coef(12) = - 0.000241694890409792
		coef(13) = 0.00264486637108709
		coef(14) = 0.000191597113533685

		u = Math.Sqrt(Math.Abs(df))

		If yValue > 0.0# Then
			v = Math.Log(Math.Abs(yValue))
		Else
			v = Math.Log(0.0001)
		End If

		w = Math.Sqrt(Math.Abs(effect * 1000.0#))

		uv = u * v
		vw = v * w
		uvw = w * uv
		uw = u * w

		'  Right hand side of approx
		numerator = coef(0) + (coef(1) * u) + (coef(2) * v) + (coef(3) * uv)
		numerator = numerator + (coef(4) * w) + (coef(5) * uw) + (coef(6) * vw) + (coef(7) * uvw)

		'  Denominator of approx
		denominator = 1.0# + (coef(8) * u) + (coef(9) * v) + (coef(10) * uv)
		denominator = denominator + (coef(11) * w) + (coef(12) * uw) + (coef(13) * vw) + (coef(14) * uvw)

		'  The approximation
		result = numerator / denominator
		result = result * result
	End If

10025:
	' Both paths reach this line, the small-Y path through GoTo 10025 and the intermediate path by
	' falling through, so result holds the value for whichever branch ran.
	ApproximatePolynomial = result

	End Function
End Module
