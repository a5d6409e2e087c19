' Scores a paired two-by-two table against a margin delta, then turns those scores into an exact
' probability and a power figure. ComputeConfidenceBounds maps the four cell counts to an upper
' and a lower z score. It uses a difference score when method is 0 and a ratio score otherwise.
' ComputeAndReportPValue enumerates every table of a given size, scores each one, and sums
' multinomial probabilities over the tables that meet the critical-value rule, writing progress
' notes to the panel. ComputeBoundaryValue combines CriticalValue with standard errors from
' DistributionMath to produce beta.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region

#Region "Imports Statements"
Imports Pass2023
#End Region

Module BoundsCalculator
    ''' <summary>
    ''' n10 and n01 are the discordant cells. Results come back only through zUpper and zLower; when
    ''' total or delta is zero the sub exits before setting them, so callers keep whatever those
    ''' variables already held.
    ''' </summary>
    Public Sub ComputeConfidenceBounds(ByRef method As Integer, ByRef sides As Integer, ByRef n00 As Integer, ByRef n01 As Integer, ByRef n10 As Integer, ByRef n11 As Integer, ByRef delta As Double, ByRef zUpper As Double, ByRef zLower As Double)
        Dim coefUpper As Double
        Dim coefLower As Double
        Dim constUpper As Double
        Dim constLower As Double
        Dim inverseDelta As Double
        Dim inverseDeltaSq As Double
        Dim deltaSq As Double
        Dim emptyCount As Integer
        Dim total As Double = n00 + n01 + n10 + n11
        Dim pSecond, pNeither, pSecondOnly, sUpper, sLower, pFirst, pFirstOnly, qUpper, qLower, rootUpper1, rootUpper2, rootLower1, rootLower2, varUpper, varLower, diff As Double
        If (total = 0.0# Or delta = 0.0#) Then
            Exit Sub
        End If
        ' Because emptyCount is n01 + n10, the next test reduces to n01 being 0 with n10 positive.
        emptyCount = n01 + n10
        ' With no discordant pairs the variance is zero, so fixed extremes of ±100 stand in for
        ' the score.
        If (n10 = 0 And n01 = 0) Then
            zUpper = 100.0#
            zLower = -100.0#
            Exit Sub
        End If
        ' All discordant pairs are in n10: the two-sided case gives zeros, the one-sided case
        ' gives the ±100 extremes.
        If (n01 = 0 And n10 = emptyCount) Then
            If (sides = 2) Then
                zUpper = 0.0#
                zLower = 0.0#
            Else
                zUpper = 100.0#
                zLower = -100.0#
            End If
            Exit Sub
        End If
        ' All discordant pairs are in n01: both scores are 0 whatever sides is.
        If (n10 = 0 And n01 = emptyCount) Then
            zUpper = 0.0#
            zLower = 0.0#
            Exit Sub
        End If
        inverseDelta = 1.0# / delta
        inverseDeltaSq = inverseDelta * inverseDelta
        deltaSq = delta * delta
        pNeither = n00 / total
        pFirstOnly = n10 / total
        pSecondOnly = n01 / total
        pFirst = (n10 + n11) / total
        pSecond = (n01 + n11) / total
        If (method = 0) Then
            ' Each bound takes the larger root of 2x² + bx + c = 0, with Abs under the square root
            ' so a slightly negative discriminant gives no NaN. The second root is the first
            ' shifted by delta, and the variance is their sum minus delta squared, over total.
            diff = pFirstOnly - pSecondOnly
            coefUpper = -diff * (1.0# - delta) - 2.0# * (pSecondOnly + delta)
            coefLower = -diff * (1.0# + delta) - 2.0# * (pSecondOnly - delta)
            constUpper = delta * (1.0# + delta) * pSecondOnly
            constLower = -delta * (1.0# - delta) * pSecondOnly
            rootUpper1 = (-coefUpper + Math.Sqrt(Math.Abs(coefUpper * coefUpper - 8.0# * constUpper))) / 4.0#
            rootUpper2 = rootUpper1 - delta
            rootLower1 = (-coefLower + Math.Sqrt(Math.Abs(coefLower * coefLower - 8.0# * constLower))) / 4.0#
            rootLower2 = rootLower1 + delta
            ' Example: n10=2, n01=1, n11=0, n00=1, delta=0.1 gives diff 0.25, coefUpper -0.925,
            ' constUpper 0.0275, rootUpper1 ≈ 0.4306, varUpper ≈ 0.1878, zUpper ≈ 0.35/0.4333 ≈
            ' 0.808.
            varUpper = (rootUpper1 + rootUpper2 - deltaSq) / total
            varLower = (rootLower1 + rootLower2 - deltaSq) / total
            If (varUpper > 0.0#) Then
                zUpper = (diff + delta) / Math.Sqrt(varUpper)
            Else
                zUpper = 0.0#
            End If
            If (sides = 2) Then
                If (varLower > 0.0#) Then
                    zLower = (diff - delta) / Math.Sqrt(varLower)
                Else
                    zLower = 0.0#
                End If
            Else
                ' A one-sided test gets a huge negative lower score, so it never constrains the
                ' region check.
                zLower = -1.7E+308
            End If
        Else
            ' Ratio score: qUpper is a closed-form root and sUpper is derived from it and the
            ' neither-positive rate. The numerator sqrt(total)·(pFirst - delta·pSecond) is
            ' positive when the first marginal exceeds delta times the second.
            qUpper = -pFirst + deltaSq * (pSecond + pFirstOnly + pFirstOnly) + Math.Sqrt(Math.Abs(Math.Pow(pFirst - deltaSq * pSecond, 2.0#) + 4.0# * deltaSq * pFirstOnly * pSecondOnly))
            qUpper = qUpper / (2.0# * delta * (delta + 1.0#))
            sUpper = delta * qUpper - (delta - 1.0#) * (1.0# - pNeither)
            zUpper = Math.Sqrt(Math.Abs(delta * (qUpper + sUpper)))
            If (zUpper > 0.0#) Then
                zUpper = Math.Sqrt(total) * (pFirst - delta * pSecond) / zUpper
            Else
                ' Unlike method 0, a zero denominator yields the negative sentinel rather than 0.
                zUpper = -1.7E+308
            End If
            If (sides = 2) Then
                ' The lower score repeats the same steps with 1/delta in place of delta.
                qLower = -pFirst + inverseDeltaSq * (pSecond + pFirstOnly + pFirstOnly) + Math.Sqrt(Math.Abs(Math.Pow(pFirst - inverseDeltaSq * pSecond, 2.0#) + 4.0# * inverseDeltaSq * pFirstOnly * pSecondOnly))
                qLower = qLower / (2.0# * inverseDelta * (inverseDelta + 1.0#))
                sLower = inverseDelta * qLower - (inverseDelta - 1.0#) * (1.0# - pNeither)
                zLower = Math.Sqrt(Math.Abs(inverseDelta * (qLower + sLower)))
                If (zLower > 0.0#) Then
                    zLower = Math.Sqrt(total) * (pFirst - inverseDelta * pSecond) / zLower
                Else
                    zLower = -1.7E+308
                End If
            Else
                zLower = -1.7E+308
            End If
        End If
    End Sub
    ''' <summary>
    ''' Work grows with the cube of total, since every table of four cells summing to total is
    ''' visited once: total 2 gives 10 tables. alpha goes straight to InverseNormalNewtonRefined,
    ''' and the absolute value of the result is used as the cutoff.
    ''' </summary>
    Public Sub ComputeAndReportPValue(ByRef method As Integer, ByRef sides As Integer, ByRef p00 As Double, ByRef p01 As Double, ByRef p10 As Double, ByRef p11 As Double, ByRef sampleSize As Double, ByRef delta As Double, ByRef alpha As Double, ByRef probability As Double, ByRef complement As Double, ByRef panel As PanelFrm)
        Dim logP00, logP01, logP10, logP11, logTerm As Double
        Dim total As Integer = CInt(sampleSize)
        ' Must run before the loop, which reads Globals.LogFactorials up to index total.
        BrentSolver.ExtendLogFactorialTable(total)
        logP11 = Math.Log(p11)
        logP10 = Math.Log(p10)
        logP01 = Math.Log(p01)
        logP00 = Math.Log(p00)
        Dim remaining, remainingAfter01, count00, count01, count10, count11, inRegion As Integer
        Dim criticalZ As Double = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(alpha))
        probability = 0.0#
        Dim startIndex As Integer = 0
        Dim zUpper, zLower As Double
        For count11 = startIndex To total
            remaining = total - count11
            If ((count11 Mod 2) = 0) Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetString(1894871) + CStr(total) + StringTable.GetString(2451756) + CStr(count11))
            End If
            ' count00 takes the remainder, so each table's four cells always sum to total.
            For count01 = 0 To remaining
                remainingAfter01 = remaining - count01
                For count10 = 0 To remainingAfter01
                    count00 = remainingAfter01 - count10
                    ComputeConfidenceBounds(method, sides, count00, count01, count10, count11, delta, zUpper, zLower)
                    inRegion = 0
                    ' One-sided: method 0 counts tables whose upper score stays below the cutoff,
                    ' and other methods count those above it. Two-sided: the sign of zUpper
                    ' decides which score must reach +criticalZ and which must reach -criticalZ.
                    If (sides = 1) Then
                        If (method = 0) Then
                            If (zUpper < criticalZ) Then inRegion = 1
                        Else
                            If (zUpper > criticalZ) Then inRegion = 1
                        End If
                    Else
                        If (zUpper > 0.0#) Then
                            If ((zUpper >= criticalZ) And (zLower <= (-criticalZ))) Then inRegion = 1
                        Else
                            If ((zLower >= criticalZ) And (zUpper <= (-criticalZ))) Then inRegion = 1
                        End If
                    End If
                    If (inRegion = 1) Then
                        ' The multinomial probability is built in log space, as log total! minus
                        ' each cell's log factorial plus count times log cell probability. It is
                        ' exponentiated only when added, which keeps large factorials from
                        ' overflowing.
                        logTerm = Globals.LogFactorials(total) - Globals.LogFactorials(count11) - Globals.LogFactorials(count10) - Globals.LogFactorials(count01) - Globals.LogFactorials(count00)
                        logTerm = logTerm + logP11 * count11 + logP10 * count10 + logP01 * count01 + logP00 * count00
                        probability = probability + Math.Exp(logTerm)
                    End If
                Next count10
            Next count01
        Next count11
        ' Only method 0 one-sided leaves the raw sum in probability; every other case returns 1
        ' minus the sum as probability and the sum as complement.
        If (method = 0) Then
            If (sides = 1) Then
                complement = 1.0# - probability
            Else
                complement = probability
                probability = 1.0# - probability
            End If
        Else
            complement = probability
            probability = 1.0# - probability
        End If
    End Sub
    ''' <summary>
    ''' Two-sided splits alpha across both tails: alpha 0.05 asks for the 0.975 point, one-sided for
    ''' 0.95.
    ''' </summary>
    Public Function CriticalValue(ByRef alpha As Double, ByRef sides As Integer) As Double
        Dim sidesValue As Integer = sides
        Dim probability As Double
        If (sidesValue = 1) Then
            probability = 1.0# - alpha
        Else
            probability = 1.0# - alpha / 2.0#
        End If
        Return DistributionFunctions.InverseNormalNewtonRefined(probability)
    End Function
    ''' <summary>
    ''' Standard errors use baseSize, while sampleSize only scales the distance |p1 - p2| and
    ''' reserved is not read. beta is 1 minus NormalCdf2 of (|p1 - p2|·sqrt(sampleSize) -
    ''' zAlpha·se1)/se2.
    ''' </summary>
    Public Sub ComputeBoundaryValue(ByRef u1 As Double, ByRef u2 As Double, ByRef sampleSize As Double, ByRef reserved As Double, ByRef baseSize As Double, ByRef alpha As Double, ByRef beta As Double, ByRef sides As Integer, ByRef sigma As Double, ByRef pLower As Double, ByRef pUpper As Double, ByRef method As Integer, ByRef flag As Integer, ByRef panel As PanelFrm)
        Dim p1, p2, se1, se2 As Double
        Dim zAlpha As Double = CriticalValue(alpha, sides)
        p1 = MapUniformToInterval(u1, pLower, pUpper)
        p2 = MapUniformToInterval(u2, pLower, pUpper)
        se1 = ComputeStandardError(method, p1, baseSize, sigma, pLower, pUpper, flag, panel)
        se2 = ComputeStandardError(method, p2, baseSize, sigma, pLower, pUpper, flag, panel)
        ' ComputeStandardError returns a large negative sentinel for out-of-range input and 0 for
        ' an unhandled method. In either case se1 ≤ 0 or equal points pin beta at 1.
        If (se1 <= 0.0# Or p1 = p2) Then
            beta = 1.0#
        Else
            If (se2 > 0.0#) Then
                Dim z As Double = Math.Abs(p1 - p2) * Math.Sqrt(sampleSize) - zAlpha * se1
                z = z / se2
                beta = 1.0# - DistributionFunctions.NormalCdf2(z)
            Else
                beta = 1.0#
            End If
        End If
    End Sub

End Module
