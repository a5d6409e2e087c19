''' <summary>
''' Computes sample sizes, power and critical values for two-group comparisons against a lower and
''' an upper limit, returning every result through ByRef parameters. CalculateSampleSize and
''' CalculatePower pick one of three cases by whether trueRatio equals, falls below or exceeds 1,
''' and build on t quantiles from DistributionFunctions. The two critical-value routines set
''' degreesOfFreedom and symmetric ±t bounds. The Compute...Statistic routines take those bounds and
''' degrees of freedom as inputs and return power and beta as a difference of two noncentral t
''' probabilities. The Load... routines read one column of a values grid into these parameters and
''' write the normalized limits back into the grid.
''' </summary>
Module SampleSizeCalculations
	Public Sub CalculateSampleSize(ByRef alpha As Double, ByRef power As Double, ByRef sampleSize As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef trueRatio As Double, ByRef coefficientOfVariation As Double)
		Dim df, z, za, t, ta, tp As Double
		Dim testCase As Integer
		testCase = 0
		' The test is an exact floating-point equality. Only a ratio of exactly 1 takes case 1,
		' which spends the type II error on both sides.
		If (trueRatio = 1) Then
			testCase = 1
		ElseIf (trueRatio < 1) Then
			testCase = 2
		Else
			testCase = 3
		End If
		' The degrees of freedom come from the incoming sampleSize, read as a per-group size. The
		' result therefore depends on the value the caller passes in, and that value is
		' overwritten below.
		df = sampleSize + sampleSize - 2
		z = DistributionFunctions.InverseStudentTCdf(1 - alpha, df)
		Select Case testCase
			Case 1
				t = coefficientOfVariation / (trueRatio - lowerLimit)
				' Case 1 splits the power shortfall across two tails. For example, power 0.8 asks
				' for the 0.9 quantile.
				za = DistributionFunctions.InverseStudentTCdf((1 + power) / 2, df)
				ta = (z + za) ^ 2
				' With CV 0.2, trueRatio 1 and lowerLimit 0.8, t = 1 and tp = 1.64 * (z + za)^2,
				' which is then rounded up.
				tp = t * t * (1 + lowerLimit * lowerLimit) * ta
				sampleSize = Math.Ceiling(tp)
			Case 2
				t = coefficientOfVariation / (trueRatio - lowerLimit)
				za = DistributionFunctions.InverseStudentTCdf(power, df)
				ta = (z + za) ^ 2
				tp = t * t * (1 + lowerLimit * lowerLimit) * ta
				sampleSize = Math.Ceiling(tp)
			Case 3
				' A ratio above 1 is measured against the upper limit, so upperLimit replaces
				' lowerLimit in both the distance and the (1 + limit^2) factor.
				t = coefficientOfVariation / (trueRatio - upperLimit)
				za = DistributionFunctions.InverseStudentTCdf(power, df)
				ta = (z + za) ^ 2
				tp = t * t * (1 + upperLimit * upperLimit) * ta
				sampleSize = Math.Ceiling(tp)
		End Select
		Exit Sub
	End Sub
	Public Sub CalculatePower(ByRef alpha As Double, ByRef sampleSize As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef trueRatio As Double, ByRef coefficientOfVariation As Double, ByRef power As Double)
		Dim df, t, tp As Double
		Dim testCase As Integer
		Dim z, t1, t2 As Double
		testCase = 0
		If (trueRatio = 1) Then
			testCase = 1
		ElseIf (trueRatio < 1) Then
			testCase = 2
		Else
			testCase = 3
		End If
		df = sampleSize + sampleSize - 2
		z = DistributionFunctions.InverseStudentTCdf(1 - alpha, df)
		Select Case testCase
			Case 1
				' This reverses the sample-size formula: the standardized distance (trueRatio -
				' limit) / CV is scaled by sqrt(n / (1 + limit^2)).
				t = (trueRatio - lowerLimit) / coefficientOfVariation
				t = t * Math.Sqrt(sampleSize / (1 + lowerLimit * lowerLimit))
				power = 1 - 2 * DistributionFunctions.NoncentralTCdf2(z, df, t)
				' 1 - 2 * cdf can fall outside [0, 1], so the result is clamped.
				If (power < 0) Then power = 0
				If (power > 1) Then power = 1
			Case 2
				' Math.Abs makes the distance positive whichever side the ratio lies on. Power is
				' then the central t cdf at that distance minus the critical value.
				tp = Math.Abs(trueRatio - lowerLimit) / coefficientOfVariation
				tp = tp * Math.Sqrt(sampleSize / (1 + lowerLimit * lowerLimit))
				t1 = tp - z
				power = DistributionFunctions.StudentTCdf(t1, df)
			Case 3
				tp = Math.Abs(trueRatio - upperLimit) / coefficientOfVariation
				tp = tp * Math.Sqrt(sampleSize / (1 + upperLimit * upperLimit))
				t2 = tp - z
				power = DistributionFunctions.StudentTCdf(t2, df)
		End Select
	End Sub
	Public Sub ComputeEquivalenceStatistic(ByRef designType As Integer, ByRef defaultUpper As Double, ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef degreesOfFreedom As Double, ByRef mean1 As Double, ByRef mean2 As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef sigma As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef beta As Double, ByRef power As Double)
		Dim nu, delta, se, ga, alow, aup, dl, du, p, q As Double
		nu = degreesOfFreedom
		se = Math.Sqrt(nu)
		p = lowerCritical / se
		q = upperCritical / se
		' designType 0 halves the variance factor.
		If (designType = 0) Then
			ga = 0.5
		Else
			ga = 1
		End If
		' For example, sigma 1, n1 = n2 = 10 and ga 1 give se = sqrt(0.2), about 0.447.
		se = sigma * Math.Sqrt(ga * (1 / n1 + 1 / n2))
		dl = (mean1 - mean2 - lowerLimit) / se
		du = (mean1 - mean2 - upperLimit) / se
		' When the scaled critical values coincide, p - q would be zero, so delta falls back to
		' the unscaled dl - du.
		If (p = q) Then
			delta = dl - du
		Else
			delta = (dl - du) / (p - q)
		End If
		alow = DistributionFunctions.ComputeNoncentralTCdf(degreesOfFreedom, lowerCritical, dl, delta)
		If (du <> 0) Then
			aup = DistributionFunctions.ComputeNoncentralTCdf(degreesOfFreedom, upperCritical, du, delta)
		Else
			' When du is exactly 0, the upper probability is not computed, and the caller's
			' defaultUpper is used in its place.
			aup = defaultUpper
		End If
		power = aup - alow
		beta = 1 - power
	End Sub
	Public Sub ComputeUnequalVarianceStatistic(ByRef defaultUpper As Double, ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef degreesOfFreedom As Double, ByRef mean1 As Double, ByRef mean2 As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef beta As Double, ByRef power As Double)
		Dim alow, aup, delta, se, dl, du, p, q, sedl, sedu, sevar As Double
		' As in the equal-variance routine, se first scales the critical values. It is then
		' replaced by the unpooled standard error sqrt(sd1^2/n1 + sd2^2/n2).
		se = Math.Sqrt(degreesOfFreedom)
		p = lowerCritical / se
		q = upperCritical / se
		sedl = sd1 * sd1 / n1
		sedu = sd2 * sd2 / n2
		sevar = sedl + sedu
		se = Math.Sqrt(sevar)
		dl = (mean1 - mean2 - lowerLimit) / se
		du = (mean1 - mean2 - upperLimit) / se
		If (p = q) Then
			delta = dl - du
		Else
			delta = (dl - du) / (p - q)
		End If
		alow = DistributionFunctions.ComputeNoncentralTCdf(degreesOfFreedom, lowerCritical, dl, delta)
		If (du <> 0) Then
			aup = DistributionFunctions.ComputeNoncentralTCdf(degreesOfFreedom, upperCritical, du, delta)
		Else
			aup = defaultUpper
		End If
		power = aup - alow
		beta = 1 - power
	End Sub
	Public Sub CalculateCriticalValues(ByRef alpha As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef degreesOfFreedom As Double, ByRef upperCritical As Double, ByRef lowerCritical As Double)
		Dim t As Double
		' This is the pooled degrees of freedom. The critical values are ±t at the one-sided 1 -
		' alpha quantile.
		degreesOfFreedom = n1 + n2 - 2
		t = DistributionFunctions.InverseStudentTCdf(1 - alpha, degreesOfFreedom)
		upperCritical = t
		lowerCritical = -t
		Return
	End Sub
	Public Sub CalculateSatterthwaiteCriticalValues(ByRef alpha As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef degreesOfFreedom As Double, ByRef upperCritical As Double, ByRef lowerCritical As Double, ByRef sd1 As Double, ByRef sd2 As Double)
		Dim t, sedf, sedl, secn As Double
		' Equal SDs and equal sizes keep the pooled n1 + n2 - 2. Otherwise the Satterthwaite form
		' secn^2 / (sedl^2/(n1-1) + sedf^2/(n2-1)) is used, which can be fractional. For example,
		' sd1 1, sd2 2 and n1 = n2 = 10 give about 13.24.
		If (sd1 = sd2 And n1 = n2) Then
			degreesOfFreedom = n1 + n2 - 2
		Else
			sedl = sd1 * sd1 / n1
			sedf = sd2 * sd2 / n2
			secn = sedl + sedf
			degreesOfFreedom = secn / ((sedl * sedl) / (n1 - 1) + (sedf * sedf) / (n2 - 1)) * secn
		End If
		t = DistributionFunctions.InverseStudentTCdf(1 - alpha, degreesOfFreedom)
		upperCritical = t
		lowerCritical = -t
		Return
	End Sub
	Public Sub LoadBioMeanRowParameters(ByRef status As Integer, ByRef messageCode As Integer, ByRef column As Integer, ByRef lowerSearch As Double, ByRef upperSearch As Double, ByRef startValue As Double, ByRef alpha As Double, ByRef power As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef meanDifference As Double, ByRef proportion As Double, ByRef complementProportion As Double, ByRef proportionCopy As Double, ByRef values As Double(,), ByRef options As WinRatioTypes.PASSBioMeanType)
		status = 0 : messageCode = 0
		' Rows of the column are read as: 1 alpha, 2 power, 3 lower limit, 4 upper limit, 5 mean
		' difference, 6 proportion, 7–8 group-size inputs.
		startValue = 0 : alpha = values(1, column) : power = values(2, column)
		' With LimitsEqual = 1, the lower limit mirrors the upper one. In every case the lower
		' limit ends up non-positive and the upper one non-negative.
		If options.LimitsEqual = 1 Then
			' Redefine lower limit according to upper limit
			upperLimit = Math.Abs(values(4, column))
			lowerLimit = -Math.Abs(upperLimit)
		Else
			upperLimit = Math.Abs(values(4, column))
			lowerLimit = -Math.Abs(values(3, column))
		End If
		' Redefine the limits back in the array
		values(3, column) = lowerLimit : values(4, column) = upperLimit
		' With UseR 0, rows 7–8 are n1 and n2. With UseR 1, row 8 is n2/n1: 20 and 1.5 give n2 =
		' 30. With UseR 2, row 7 is the total and row 8 is the percent in group 1: 50 and 40 give
		' n1 = 20 and n2 = 30.
		Select Case options.UseR
			Case 0
				n1 = MathHelper.AbsValue(values(7, column))
				If n1 < 1 Then n1 = 1
				n2 = MathHelper.AbsValue(values(8, column))
			Case 1
				n1 = MathHelper.AbsValue(values(7, column))
				If n1 < 1 Then n1 = 1
				n2 = Math.Abs(MathHelper.AbsValue(n1 * values(8, column)))
			Case 2
				n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(values(7, column)) * values(8, column) / 100))
				If n1 < 1 Then n1 = 1
				n2 = Math.Abs(values(7, column) - n1)
		End Select
		' n2 is floored at 1 for every UseR value. n1 is floored only inside the three cases.
		If n2 < 1 Then n2 = 1
		meanDifference = values(5, column) : proportion = values(6, column)
		proportionCopy = proportion : complementProportion = 1 - proportionCopy
		' Both search bounds start at -1.7E+308, close to the most negative Double.
		lowerSearch = -1.7E+308 : upperSearch = -1.7E+308
		Return
	End Sub
	Public Sub LoadBioMeanRowParametersExtended(ByRef status As Integer, ByRef messageCode As Integer, ByRef column As Integer, ByRef lowerSearch As Double, ByRef upperSearch As Double, ByRef startValue As Double, ByRef alpha As Double, ByRef power As Double, ByRef margin As Double, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef meanDifference As Double, ByRef proportion As Double, ByRef complementProportion As Double, ByRef proportionCopy As Double, ByRef values As Double(,), ByRef options As WinRatioTypes.PASSBioMeanType)
		status = 0 : messageCode = 0
		' The layout is the same as in LoadBioMeanRowParameters but shifted down one row, with row
		' 3 holding the margin.
		startValue = 0 : alpha = values(1, column) : power = values(2, column) : margin = values(3, column)
		If options.LimitsEqual = 1 Then
			' Redefine lower limit according to upper limit
			upperLimit = Math.Abs(values(5, column))
			lowerLimit = -Math.Abs(upperLimit)
		Else
			upperLimit = Math.Abs(values(5, column))
			lowerLimit = -Math.Abs(values(4, column))
		End If
		' Redefine the limits back in the array
		values(4, column) = lowerLimit : values(5, column) = upperLimit
		Select Case options.UseR
			Case 0
				n1 = MathHelper.AbsValue(values(8, column))
				If n1 < 1 Then n1 = 1
				n2 = MathHelper.AbsValue(values(9, column))
			Case 1
				n1 = MathHelper.AbsValue(values(8, column))
				If n1 < 1 Then n1 = 1
				n2 = Math.Abs(MathHelper.AbsValue(n1 * values(9, column)))
			Case 2
				n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(values(8, column)) * values(9, column) / 100))
				If n1 < 1 Then n1 = 1
				n2 = Math.Abs(values(8, column) - n1)
		End Select
		If n2 < 1 Then n2 = 1
		meanDifference = values(6, column) : proportion = values(7, column)
		' complementProportion is 1 - proportion, and proportionCopy duplicates proportion.
		proportionCopy = proportion : complementProportion = 1 - proportion
		lowerSearch = -1.7E+308 : upperSearch = -1.7E+308
		Return
	End Sub
End Module
