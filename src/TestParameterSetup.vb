''' <summary>
''' Computes the inputs and results of a two-sample mean-difference power calculation.
''' ComputeTestParameters and LoadScenarioRow read one column of a scenario table, derive the group
''' sizes and the standard error, and then call ComputeVarianceTerms. ComputeVarianceTerms turns
''' alpha into one critical value or a lower and upper pair. ComputeBoundsWithOptions then turns
''' those critical values into beta and power. ComputeSplitRange and ComputeBoundsRaw run the same
''' arithmetic but take direction and flags as separate integers instead of a settings object. Every
''' value moves through ByRef parameters, so callers must pass the same variables from one step to
''' the next.
''' </summary>
Module TestParameterSetup
    ''' <summary>
    ''' Needs standardError and the critical value or values from ComputeSplitRange. It fills
    ''' nonCentrality, testStat or lowerStat/upperStat, beta and power, and can also overwrite
    ''' degreesOfFreedom. An integer flag counts as true when it is nonzero.
    ''' </summary>
    Public Sub ComputeBoundsRaw(ByRef varianceMethod As Integer, ByRef mean1 As Double, ByRef mean2 As Double, ByRef degreesOfFreedom As Double, ByRef n1 As Double, _
            ByRef n2 As Double, ByRef nonCentrality As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef testStat As Double, ByRef criticalValue As Double, _
            ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef standardError As Double, ByRef beta As Double, ByRef power As Double, ByRef lowerStat As Double, _
            ByRef upperStat As Double, ByRef testDirection As Integer, ByRef useNormal As Integer)
        Dim trueMean1 As Double = mean1
        Dim trueMean2 As Double = mean2

        ' Equal means get a tiny offset so the difference is never exactly zero. For example,
        ' mean1 = mean2 = 5 with sd1 = sd2 = 1 gives trueMean2 = 5.0000000002. The caller's mean1
        ' and mean2 stay unchanged.
        If trueMean1 - trueMean2 = 0 Then
            trueMean2 = trueMean1 + 0.0000000001 * (sd1 + sd2)
        End If

        ' For methods 1 and 2 the non-centrality is zero and degreesOfFreedom keeps whatever value
        ' the caller passed in.
        Select Case varianceMethod
            Case 1
                nonCentrality = 0
            Case 2
                nonCentrality = 0
            Case 3
                ' The pooled case uses sd1 only, with n1 + n2 - 2 degrees of freedom.
                degreesOfFreedom = n1 + n2 - 2
                nonCentrality = (trueMean1 - trueMean2) / (sd1 * Math.Sqrt(1 / n1 + 1 / n2))
            Case Else
                ' Any other method uses separate per-group variance terms with Welch–Satterthwaite
                ' degrees of freedom. With sd1 = sd2 = 1 and n1 = n2 = 10: h1 = h2 = 0.1, hS =
                ' 0.2, the denominator is 0.01/9 + 0.01/9, and degreesOfFreedom = 18, the same as
                ' the pooled value.
                Dim h1 As Double = sd1 * sd1 / n1
                Dim h2 As Double = sd2 * sd2 / n2
                Dim hS As Double = h1 + h2
                Dim seDiff As Double = Math.Sqrt(hS)
                nonCentrality = (trueMean1 - trueMean2) / seDiff
                degreesOfFreedom = hS / (h1 * h1 / (n1 - 1) + h2 * h2 / (n2 - 1)) * hS
        End Select

        ' Direction 1 takes beta from the distribution value and power as its complement.
        ' Direction 2 does the reverse, and any other value is handled as two-sided.
        Select Case testDirection
            Case 1
                ' Shifts the critical value by the mean difference and scales it by the standard
                ' error. For example, criticalValue 1.7, difference 1.0, standardError 0.5 and
                ' nonCentrality 2 give testStat = 0.7 / 0.5 + 2 = 3.4.
                testStat = (criticalValue - (trueMean1 - trueMean2)) / standardError + nonCentrality
                If useNormal Then
                    beta = DistributionFunctions.NormalCdf2(testStat)
                Else
                    beta = DistributionFunctions.NoncentralTCdf2(testStat, degreesOfFreedom, nonCentrality)
                End If
                power = 1 - beta
            Case 2
                testStat = (criticalValue - (trueMean1 - trueMean2)) / standardError + nonCentrality
                If useNormal Then
                    power = DistributionFunctions.NormalCdf2(testStat)
                Else
                    power = DistributionFunctions.NoncentralTCdf2(testStat, degreesOfFreedom, nonCentrality)
                End If
                beta = 1 - power

            Case Else ' Two-sided
                upperStat = (upperCritical - (trueMean1 - trueMean2)) / standardError + nonCentrality
                lowerStat = (lowerCritical - (trueMean1 - trueMean2)) / standardError + nonCentrality
                ' The swap makes upperStat the larger argument, so beta is the value at the upper
                ' bound minus the value at the lower bound.
                If upperStat < lowerStat Then
                    MathHelper.Swap(upperStat, lowerStat)
                End If

                If useNormal Then
                    Dim tpfAlt2 As Double = DistributionFunctions.NormalCdf2(lowerStat)
                    Dim tpfAlt1 As Double = DistributionFunctions.NormalCdf2(upperStat)
                    beta = tpfAlt1 - tpfAlt2
                Else
                    Dim tpfAlt2 As Double = DistributionFunctions.NoncentralTCdf2(lowerStat, degreesOfFreedom, nonCentrality)
                    Dim tpfAlt1 As Double = DistributionFunctions.NoncentralTCdf2(upperStat, degreesOfFreedom, nonCentrality)
                    beta = tpfAlt1 - tpfAlt2
                End If
                power = 1 - beta
        End Select

    End Sub
    ''' <summary>
    ''' Turns alpha into critical values on the mean-difference scale, so standardError must already
    ''' be set. It writes alphaTail and degreesOfFreedom, plus oneSidedCritical for directions 1 and
    ''' 2 or the lower and upper pair otherwise.
    ''' </summary>
    Public Sub ComputeSplitRange(ByRef alpha As Double, ByRef alphaTail As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef degreesOfFreedom As Double, _
            ByRef oneSidedCritical As Double, ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef standardError As Double, _
            ByRef testDirection As Integer, ByRef useNormal As Integer, ByRef equalVariances As Integer)
        ' Direction 1 takes the upper quantile, direction 2 the lower one, and two-sided splits
        ' alpha. With alpha = 0.05 the three give 0.95, 0.05 and 0.025.
        Select Case testDirection
            Case 1
                alphaTail = 1 - alpha
            Case 2
                alphaTail = alpha
            Case Else
                alphaTail = alpha / 2
        End Select

        Dim tDist As Double
        ' When the normal flag is set, degreesOfFreedom is left as it came in.
        If useNormal Then
            tDist = DistributionFunctions.InverseNormalNewtonRefined(alphaTail)
        Else
            Dim h1 As Double
            Dim h2 As Double
            Dim hS As Double

            ' The rule matches ComputeBoundsRaw: pooled n1 + n2 - 2 when variances are equal,
            ' otherwise the Welch–Satterthwaite formula.
            If equalVariances Then
                degreesOfFreedom = n1 + n2 - 2
            Else
                h1 = sd1 * sd1 / n1
                h2 = sd2 * sd2 / n2
                hS = h1 + h2
                degreesOfFreedom = hS / (h1 * h1 / (n1 - 1) + h2 * h2 / (n2 - 1)) * hS
            End If

            tDist = DistributionFunctions.InverseStudentTCdf(alphaTail, degreesOfFreedom)
        End If

        ' Scales the quantile by the standard error. For example, tDist = 2 and standardError =
        ' 0.5 give a critical distance of 1.0.
        Select Case testDirection
            Case 1, 2
                oneSidedCritical = tDist * standardError
            Case Else
                upperCritical = tDist * standardError
                lowerCritical = -tDist * standardError
                ' If tDist is negative, the signs flip the two bounds, and the swap restores
                ' lowerCritical <= upperCritical.
                If lowerCritical > upperCritical Then MathHelper.Swap(lowerCritical, upperCritical)
        End Select
    End Sub

    ''' <summary>
    ''' Works like ComputeBoundsRaw, but reads the direction and the normal flag from settings. It
    ''' follows ComputeVarianceTerms, which supplies the critical values.
    ''' </summary>
    Public Sub ComputeBoundsWithOptions(ByRef varianceMethod As Integer, ByRef mean1 As Double, ByRef mean2 As Double, ByRef degreesOfFreedom As Double, ByRef n1 As Double, _
            ByRef n2 As Double, ByRef nonCentrality As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef testStat As Double, ByRef criticalValue As Double, _
            ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef standardError As Double, ByRef beta As Double, ByRef power As Double, ByRef lowerStat As Double, _
            ByRef upperStat As Double, ByRef settings As PanelObjects.SettingsSetQ)
        Dim trueMean1 As Double = mean1
        Dim trueMean2 As Double = mean2

        If trueMean1 - trueMean2 = 0 Then
            trueMean2 = trueMean1 + 0.0000000001 * (sd1 + sd2)
        End If

        Select Case varianceMethod
            Case 1
                nonCentrality = 0
            Case 2
                nonCentrality = 0
            Case 3
                degreesOfFreedom = n1 + n2 - 2
                nonCentrality = (trueMean1 - trueMean2) / (sd1 * Math.Sqrt(1 / n1 + 1 / n2))
            Case Else
                Dim h1 As Double = sd1 * sd1 / n1
                Dim h2 As Double = sd2 * sd2 / n2
                Dim hS As Double = h1 + h2
                Dim seDiff As Double = Math.Sqrt(hS)
                nonCentrality = (trueMean1 - trueMean2) / seDiff
                degreesOfFreedom = hS / (h1 * h1 / (n1 - 1) + h2 * h2 / (n2 - 1)) * hS
        End Select

        ' Settings.TestDirection must already be set. ComputeTestParameters sets it, while
        ' LoadScenarioRow uses whatever value it finds.
        Select Case settings.TestDirection
            Case 1
                testStat = (criticalValue - (trueMean1 - trueMean2)) / standardError + nonCentrality
                ' This reads as Not (UseNormal = 0), so any nonzero value selects NormalCdf2.
                If Not settings.UseNormal = 0 Then
                    beta = DistributionFunctions.NormalCdf2(testStat)
                Else
                    beta = DistributionFunctions.NoncentralTCdf2(testStat, degreesOfFreedom, nonCentrality)
                End If
                power = 1 - beta
            Case 2
                testStat = (criticalValue - (trueMean1 - trueMean2)) / standardError + nonCentrality
                If Not settings.UseNormal = 0 Then
                    power = DistributionFunctions.NormalCdf2(testStat)
                Else
                    power = DistributionFunctions.NoncentralTCdf2(testStat, degreesOfFreedom, nonCentrality)
                End If
                beta = 1 - power
            Case Else ' Two-sided
                upperStat = (upperCritical - (trueMean1 - trueMean2)) / standardError + nonCentrality
                lowerStat = (lowerCritical - (trueMean1 - trueMean2)) / standardError + nonCentrality
                If upperStat < lowerStat Then
                    MathHelper.Swap(upperStat, lowerStat)
                End If

                Dim tpfAlt1 As Double
                Dim tpfAlt2 As Double
                If Not settings.UseNormal = 0 Then
                    tpfAlt2 = DistributionFunctions.NormalCdf2(lowerStat)
                    tpfAlt1 = DistributionFunctions.NormalCdf2(upperStat)
                Else
                    tpfAlt2 = DistributionFunctions.NoncentralTCdf2(lowerStat, degreesOfFreedom, nonCentrality)
                    tpfAlt1 = DistributionFunctions.NoncentralTCdf2(upperStat, degreesOfFreedom, nonCentrality)
                End If

                ' Both branches fill tpfAlt1 and tpfAlt2 before the subtraction, so beta is always
                ' the difference taken at the ordered bounds.
                beta = tpfAlt1 - tpfAlt2
                power = 1 - beta

        End Select

    End Sub


    ''' <summary>
    ''' Does the same work as ComputeSplitRange, with direction, normal flag and equal-variance flag
    ''' taken from settings. Both table loaders call it as their last step.
    ''' </summary>
    Public Sub ComputeVarianceTerms(ByRef alpha As Double, ByRef alphaTail As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef degreesOfFreedom As Double, _
            ByRef oneSidedCritical As Double, ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef standardError As Double, _
            ByRef settings As PanelObjects.SettingsSetQ)
        Select Case settings.TestDirection
            Case 1
                alphaTail = 1 - alpha
            Case 2
                alphaTail = alpha
            Case Else
                alphaTail = alpha / 2
        End Select

        Dim tDist As Double
        ' When the normal flag is set, degreesOfFreedom is not recomputed.
        If Not settings.UseNormal = 0 Then
            tDist = DistributionFunctions.InverseNormalNewtonRefined(alphaTail)
        Else
            Dim h1 As Double
            Dim h2 As Double
            Dim hS As Double

            If Not settings.EqualVariances = 0 Then
                degreesOfFreedom = n1 + n2 - 2
            Else
                h1 = sd1 * sd1 / n1
                h2 = sd2 * sd2 / n2
                hS = h1 + h2
                degreesOfFreedom = hS / (h1 * h1 / (n1 - 1) + h2 * h2 / (n2 - 1)) * hS
            End If

            tDist = DistributionFunctions.InverseStudentTCdf(alphaTail, degreesOfFreedom)
        End If

        Select Case settings.TestDirection
            Case 1, 2
                oneSidedCritical = tDist * standardError
            Case Else
                upperCritical = tDist * standardError
                lowerCritical = -tDist * standardError
                If lowerCritical > upperCritical Then MathHelper.Swap(lowerCritical, upperCritical)
        End Select
    End Sub

    ''' <summary>
    ''' Loads the scenario in the given column of data, using rows 1 to 8. It prepares the sizes,
    ''' standard error and critical values without changing settings.TestDirection.
    ''' </summary>
    Public Sub LoadScenarioRow(ByRef resultFlag As Integer, ByRef iterationCount As Integer, ByRef column As Integer, ByRef resultValue1 As Double, ByRef resultValue2 As Double, _
            ByRef mean1 As Double, ByRef mean2 As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef alpha As Double, ByRef beta As Double, _
            ByRef n1 As Double, ByRef n2 As Double, ByRef data(,) As Double, ByRef sampleSizeFactor As Double, ByRef standardError As Double, ByRef targetPower As Double, _
            ByRef degreesOfFreedom As Double, ByRef oneSidedCritical As Double, ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef settings As PanelObjects.SettingsSetQ)
        resultFlag = 0
        iterationCount = 0
        ' Rows 1 to 6 give mean1, mean2, sd1, sd2, alpha and beta. Rows 7 and 8 are read below
        ' according to NIMMethod.
        mean1 = data(1, column)
        mean2 = data(2, column)
        sd1 = data(3, column)
        sd2 = data(4, column)
        alpha = data(5, column)
        beta = data(6, column)

        Dim alphaTail As Double
        ' An unlisted NIMMethod leaves n1 and n2 as they came in, apart from the n2 floor below.
        Select Case settings.NIMMethod
            Case 0
                ' Row 7 is scaled and truncated toward zero, then floored at 1. For example, 25 *
                ' 0.5 = 12.5 becomes 12.
                n1 = Fix(data(7, column) * sampleSizeFactor)
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = Fix(data(8, column) * sampleSizeFactor)
            Case 1 ' Multiple
                n1 = Fix(data(7, column) * sampleSizeFactor)
                If n1 < 1 Then
                    n1 = 1
                End If

                ' Row 8 acts as a ratio of n1, and the result is not truncated. For example, n1 =
                ' 12 with ratio 1.5 gives n2 = 18.
                n2 = Math.Abs(MathHelper.AbsValue(n1 * data(8, column)))
            Case 2 ' Difference
                ' Row 7 is a total and row 8 the percentage taken by group 1. For example, 100 and
                ' 40 give n1 = 40 and n2 = 60, and only then are both scaled and truncated.
                n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(data(7, column)) * data(8, column) / 100))
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = Math.Abs(data(7, column) - n1)
                n1 = Fix(n1 * sampleSizeFactor)
                n2 = Fix(n2 * sampleSizeFactor)
        End Select
        ' Gives n2 a floor of 1, which keeps 1 / n2 and the n2 - 1 terms defined in the later
        ' formulas.
        If n2 < 1 Then
            n2 = 1
        End If

        ' The pooled form uses sd1 for both groups. For example, sd1 = 2 and n1 = n2 = 8 give 2 *
        ' sqrt(0.25) = 1.0.
        If settings.EqualVariances Then
            standardError = sd1 * Math.Sqrt(1 / n1 + 1 / n2)
        Else
            standardError = Math.Sqrt(sd1 * sd1 / n1 + sd2 * sd2 / n2)
        End If

        ' For example, beta = 0.2 gives a target power of 0.8.
        targetPower = 1 - beta

        ' This comes after standardError because the critical values are scaled by it. The
        ' alphaTail it fills is a local value and is discarded afterward.
        ComputeVarianceTerms(alpha, alphaTail, n1, n2, degreesOfFreedom, oneSidedCritical, lowerCritical, upperCritical, sd1, sd2, standardError, settings)

        ' Both results start near the lowest Double, below any ordinary computed value.
        resultValue1 = -1.7E+308
        resultValue2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' Works like LoadScenarioRow, but it first sets settings.TestDirection from the hypothesis
    ''' settings and the column's means. ComputeVarianceTerms and ComputeBoundsWithOptions then read
    ''' that direction.
    ''' </summary>
    Public Sub ComputeTestParameters(ByRef resultFlag As Integer, ByRef iterationCount As Integer, ByRef column As Integer, ByRef resultValue1 As Double, ByRef resultValue2 As Double, _
            ByRef mean1 As Double, ByRef mean2 As Double, ByRef sd1 As Double, ByRef sd2 As Double, ByRef alpha As Double, ByRef beta As Double, _
            ByRef n1 As Double, ByRef n2 As Double, ByRef data(,) As Double, ByRef sampleSizeFactor As Double, ByRef standardError As Double, ByRef targetPower As Double, _
            ByRef degreesOfFreedom As Double, ByRef oneSidedCritical As Double, ByRef lowerCritical As Double, ByRef upperCritical As Double, ByRef settings As PanelObjects.SettingsSetQ)

        Dim alphaTail As Double

        resultFlag = 0
        iterationCount = 0
        mean1 = data(1, column)
        mean2 = data(2, column)
        ' When HypothesisType is 1, the chosen direction maps straight to 1, 2 or 3. UpAndDown, or
        ' any other value, leaves TestDirection unchanged.
        If (settings.HypothesisType = 1) Then
            Select Case settings.Alt2DirectionType
                Case Pass2023.Enums._AltHypoDirection2.Up
                    settings.TestDirection = 1
                Case Pass2023.Enums._AltHypoDirection2.Down
                    settings.TestDirection = 2
                Case Pass2023.Enums._AltHypoDirection2.TwoSided
                    settings.TestDirection = 3
                Case Pass2023.Enums._AltHypoDirection2.UpAndDown
            End Select
        Else
            Select Case settings.AltHypothesisType2
                Case Pass2023.Enums._AltHypo2.OneSided
                    ' A one-sided alternative takes its side from the means. Equal means fall to
                    ' direction 2.
                    If mean1 > mean2 Then
                        settings.TestDirection = 1
                    Else
                        settings.TestDirection = 2
                    End If
                Case Pass2023.Enums._AltHypo2.TwoSided
                    settings.TestDirection = 3
            End Select
        End If

        sd1 = data(3, column)
        sd2 = data(4, column)
        alpha = data(5, column)
        beta = data(6, column)

        ' The size rules and the n2 floor of 1 are the same as in LoadScenarioRow.
        Select Case settings.NIMMethod
            Case 0
                n1 = Fix(data(7, column) * sampleSizeFactor)
                If n1 < 1 Then
                    n1 = 1
                End If

                n2 = Fix(data(8, column) * sampleSizeFactor)
            Case 1 ' Multiple
                n1 = Fix(data(7, column) * sampleSizeFactor)
                If n1 < 1 Then
                    n1 = 1
                End If

                n2 = Math.Abs(MathHelper.AbsValue(n1 * data(8, column)))
            Case 2 ' Difference
                n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(data(7, column)) * data(8, column) / 100))
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = Math.Abs(data(7, column) - n1)
                n1 = Fix(n1 * sampleSizeFactor)
                n2 = Fix(n2 * sampleSizeFactor)
        End Select

        If n2 < 1 Then
            n2 = 1
        End If

        ' Needs the final n1 and n2, so it must follow the size and floor steps.
        If settings.EqualVariances Then
            standardError = sd1 * Math.Sqrt(1 / n1 + 1 / n2)
        Else
            standardError = Math.Sqrt(sd1 * sd1 / n1 + sd2 * sd2 / n2)
        End If

        targetPower = 1 - beta

        ' This runs after TestDirection has been chosen above, because the tail and the type of
        ' critical value depend on it.
        ComputeVarianceTerms(alpha, alphaTail, n1, n2, degreesOfFreedom, oneSidedCritical, lowerCritical, upperCritical, sd1, sd2, standardError, settings)

        ' Gives the same starting sentinels as LoadScenarioRow.
        resultValue1 = -1.7E+308
        resultValue2 = -1.7E+308
    End Sub

End Module
