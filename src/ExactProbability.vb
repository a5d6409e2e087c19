' Computes the total count needed for, and the power of, a test comparing two proportions of a
' three-category outcome by their ratio. TwoSidedRatioBound gives the count from a normal
' approximation. ComputeProbability gives power: it uses the same approximation at or above a
' count threshold, and below it an exact sum over trinomial outcomes with a conditional binomial
' test. InitializePassState reads one column of a parameter table and calls ComputeByMode to turn
' whichever parameter pair was entered into both proportions. MapCategoryIndex folds an index into
' 0 to 5.
Imports Pass2023

Module ExactProbability
    ''' <summary>
    ''' Returns 0 for any level or proportion outside (0,1), for equal proportions, or for a sum
    ''' above 1. Example: prop1 0.3, prop2 0.1, two-sided alpha 0.05 and beta 0.2 give quantiles
    ''' near 1.96 and 0.84, ratio 3 and sum 0.4, so r0 is about 11.03; 121.74 divided by 1.6 rounds
    ''' to 76.
    ''' </summary>
    Public Function TwoSidedRatioBound(ByRef prop1 As Double, ByRef prop2 As Double, ByRef alpha As Double, ByRef beta As Double, ByRef sides As Integer) As Double
        Dim aval, area, p0, p1, r1, c, sp, sg, ccut, r0 As Double
        Dim s0 As Double = 0.0
        ' A two-sided test puts half of alpha in each tail, so both formulas use alpha/2 as the
        ' one-tail level.
        If sides = 2 Then
            aval = alpha / 2
        Else
            aval = alpha
        End If
        If aval <= 0 Then
            Return 0.0
        End If
        If aval >= 1 Then
            Return 0.0
        End If
        If beta <= 0 Then
            Return 0.0
        End If
        If beta >= 1 Then
            Return 0.0
        End If
        If prop1 <= 0 Then
            Return 0.0
        End If
        If prop1 >= 1 Then
            Return 0.0
        End If
        If prop2 <= 0 Then
            Return 0.0
        End If
        If prop2 >= 1 Then
            Return 0.0
        End If
        If prop2 = prop1 Then
            Return 0.0
        End If
        If prop1 < prop2 Then
            p0 = prop1
            p1 = prop2
        Else
            p1 = prop1
            p0 = prop2
        End If
        ' The two proportions must leave a non-negative share for the third category.
        If prop1 + prop2 > 1 Then
            Return 0.0
        End If
        sp = 1 - aval
        r1 = DistributionFunctions.InverseNormalNewtonRefined(sp)
        sg = 1 - beta
        c = DistributionFunctions.InverseNormalNewtonRefined(sg)
        ccut = prop1 / prop2
        area = prop1 + prop2
        r0 = r1 * (ccut + 1) + c * Math.Sqrt((ccut + 1) * (ccut + 1) - area * (ccut - 1) * (ccut - 1))
        ' p1 is reused here as the denominator (ratio-1)^2 times the sum; adding 0.5 before Int
        ' rounds to the nearest whole count.
        p1 = (ccut - 1) * (ccut - 1) * area
        If p1 <> 0 Then
            s0 = Int((r0 * r0) / p1 + 0.5)
        Else
            s0 = 0.0
        End If
        Return s0
    End Function
    ''' <summary>
    ''' Returns -1.7E+308 for invalid input and the tail level itself when the proportions are
    ''' equal, since power then equals the test size.
    ''' </summary>
    Public Function ComputeProbability(ByRef maxExactN As Double, ByRef sampleSize As Double, ByRef prop1 As Double, ByRef prop2 As Double, ByRef alpha As Double, ByRef sides As Integer, ByRef panel As PanelFrm) As Double
        Dim p0, p1, zp0, area, j, ccut, sp, sg, r0, r1, rootval, anum, cumProb, logTerm As Double
        Dim c, r As Double
        Dim a0 As Integer
        Dim s0 As Double = -1.7E+308
        Dim n As Integer = CInt(sampleSize)
        If sides = 2 Then
            zp0 = alpha / 2
        Else
            zp0 = alpha
        End If
        If zp0 <= 0 Then
            Return s0
        End If
        If zp0 >= 1 Then
            Return s0
        End If
        If n < 1 Then
            Return s0
        End If
        If prop1 <= 0 Then
            Return s0
        End If
        If prop1 >= 1 Then
            Return s0
        End If
        If prop2 <= 0 Then
            Return s0
        End If
        If prop2 >= 1 Then
            Return s0
        End If
        If prop2 = prop1 Then
            s0 = zp0
            Return s0
        End If
        If prop1 < prop2 Then
            p0 = prop1
            p1 = prop2
        Else
            p1 = prop1
            p0 = prop2
        End If
        If prop1 + prop2 > 1 Then
            Return s0
        End If
        ' At or above maxExactN, power is Phi of a normal deviate. The ratio is taken as larger
        ' over smaller, so the deviate grows with the gap between the proportions.
        If sampleSize >= maxExactN Then
            sp = 1 - zp0
            r1 = DistributionFunctions.InverseNormalNewtonRefined(sp)
            If prop1 > prop2 Then
                ccut = prop1 / prop2
            Else
                ccut = prop2 / prop1
            End If
            area = prop1 + prop2
            anum = (ccut - 1) * Math.Sqrt(sampleSize * area) - r1 * (ccut + 1)
            j = (ccut + 1) * (ccut + 1) - area * (ccut - 1) * (ccut - 1)
            j = Math.Sqrt(j)
            ' A zero root leaves the deviate at 0, which gives a power of 0.5.
            If j <> 0 Then
                rootval = anum / j
            Else
                rootval = 0.0
            End If
            s0 = DistributionFunctions.NormalCdf2(rootval)
            Return s0
        End If

        j = Math.Abs(prop1 - prop2)
        If j > 1 Then
            Return s0
        End If

        area = prop1 + prop2
        r = Math.Log(0.5)
        r0 = Math.Log(zp0)
        ' a0 is the smallest total whose most extreme split, 0.5^total, fits within the tail
        ' level. Smaller totals can never reject and are skipped. Example: 0.025 floors to 5, then
        ' 0.5^5 = 0.03125 > 0.025 moves it to 6.
        r1 = Int(r0 / r)
        If 0.5 ^ r1 > zp0 Then r1 = r1 + 1
        a0 = CInt(r1)
        ' These are logs of the third-category probability and of the smaller (c) and larger (sg)
        ' proportion. They feed the trinomial terms built below.
        ccut = Math.Log(1 - p0 - p1)
        c = Math.Log(p0)
        sg = Math.Log(p1)
        sp = 0.0
        Dim hix As Integer
        ' Walks totals from n down to a0. Each pass adds the chance of that total times the chance
        ' that the smaller count falls in the rejection region given the total.
        For hix = n To a0 Step -1
            j = hix
            If hix = n Then
                p0 = 0.0
            Else
                ' p0 is reused as the log of C(n,hix) times (1-p0-p1)^(n-hix). It is updated from
                ' the next larger total by the ratio (j+1)/(n-j) times the third-category
                ' probability, starting from log 1 at hix = n.
                p0 = p0 + Math.Log(j + 1) - Math.Log(sampleSize - j) + ccut
            End If
            cumProb = 0.0
            r1 = 0.0
            ' Every 40 totals, the number of totals done is appended to the panel notes, and
            ' HandleExpiredTrial is called.
            If hix Mod 40 = 0 Then
                With panel
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2501233) & CStr(n - hix))
                    DataFileUtils.HandleExpiredTrial()
                End With
            End If
            ' logTerm is the log of C(hix,mx)·0.5^hix, the null chance of mx in the smaller
            ' category. p1 is the log of C(hix,mx)·p0^mx·p1^(hix-mx), the same split under the
            ' alternative. Both advance by the ratio (hix-mx+1)/mx.
            For mx As Integer = 0 To hix
                r0 = mx
                If mx = 0 Then
                    logTerm = j * r
                    p1 = j * sg
                Else
                    area = Math.Log(j - r0 + 1) - Math.Log(r0)
                    logTerm = logTerm + area
                    p1 = p1 + area + c - sg
                End If
                rootval = Math.Exp(logTerm)
                cumProb = cumProb + rootval
                ' Stops once the null tail passes the level, so only splits whose cumulative null
                ' chance stays within it count as rejections. Example: with hix 6 and level 0.025,
                ' mx 0 gives 0.015625 and is kept; mx 1 raises the sum to 0.109, so the loop
                ' stops.
                If Not (cumProb <= zp0) Then Exit For
                r1 = r1 + Math.Exp(p1)            'Sum 1-sided prob. for r = 0,1,...,w-1
            Next
            If r1 > 0 Then
                ' Adding in log space and then exponentiating combines the conditional sum with
                ' the total's own probability.
                sp = sp + Math.Exp(Math.Log(r1) + p0)
            End If
        Next

        s0 = sp

        Return s0

    End Function
    ''' <summary>
    ''' Loads column graphvar of maparray. Row 3 is the count, floored at 1; rows 4 and 5 are alpha
    ''' and beta; rows 1 and 2 are the entered parameters. tol becomes the power 1-beta, and prob
    ''' and chi are cleared to the sentinel.
    ''' </summary>
    Public Sub InitializePassState(ByRef funidx As Integer, ByRef checkconstraints As Integer, ByRef graphvar As Integer, ByRef prob As Double, ByRef chi As Double, ByRef cval As Double, ByRef pcrit As Double, ByRef alpha As Double, ByRef beta As Double, ByRef sampsize As Double, ByRef maparray(,) As Double, ByRef tol As Double, ByRef xprop As WinRatioTypes.PassProp1Type)
        funidx = 0
        checkconstraints = 0
        sampsize = maparray(3, graphvar)
        If (sampsize < 1) Then sampsize = 1
        alpha = maparray(4, graphvar)
        beta = maparray(5, graphvar)
        tol = 1.0 - beta
        Dim p0, p1, thea As Double
        ' The two proportions come back in cval and pcrit. The difference, ratio and sum land in
        ' locals and are discarded.
        ComputeByMode(xprop.WhichParms, maparray(1, graphvar), maparray(2, graphvar), cval, pcrit, p0, p1, thea)
        prob = -1.7E+308
        chi = -1.7E+308
    End Sub
    ''' <summary>
    ''' -1.7E+308 marks a missing value. If either input carries it, or the derived proportions are
    ''' not positive, every derived output is set to it as well.
    ''' </summary>
    Public Sub ComputeByMode(ByRef chkcase As Integer, ByRef parm1 As Double, ByRef parm2 As Double, ByRef prop1 As Double, ByRef prop2 As Double, ByRef thea0 As Double, ByRef thea1 As Double, ByRef propSum As Double)
        Select Case chkcase
            Case 0    'input is prop1, prop2
                prop1 = parm1 : prop2 = parm2
                If parm1 <> -1.7E+308 And parm2 <> -1.7E+308 Then
                    thea0 = prop1 - prop2
                    If prop2 > 0 Then
                        thea1 = prop1 / prop2
                        propSum = prop1 + prop2
                    Else
                        thea1 = -1.7E+308
                        thea0 = -1.7E+308
                        propSum = -1.7E+308
                    End If
                Else
                    thea0 = -1.7E+308
                    thea1 = -1.7E+308
                    propSum = -1.7E+308
                End If
            ' Recovers the proportions from their difference and sum. Example: difference 0.2 and
            ' sum 0.4 give 0.3 and 0.1, with ratio 3.
            Case 1    'input is thea0, propSum
                thea0 = parm1 : propSum = parm2
                If parm1 <> -1.7E+308 And parm2 <> -1.7E+308 Then
                    prop1 = (thea0 + propSum) / 2
                    prop2 = propSum - prop1
                    If prop2 > 0 Then
                        thea1 = prop1 / prop2
                    Else
                        thea1 = -1.7E+308
                        prop1 = -1.7E+308
                        prop2 = -1.7E+308
                    End If
                Else
                    prop1 = -1.7E+308
                    prop2 = -1.7E+308
                    thea1 = -1.7E+308
                End If
            ' Recovers the proportions from their ratio and sum. Example: ratio 3 and sum 0.4 give
            ' 0.4·3/4 = 0.3 and 0.1.
            Case Else   'input is thea1, propSum
                thea1 = parm1 : propSum = parm2
                If parm1 <> -1.7E+308 And parm2 <> -1.7E+308 Then
                    prop1 = propSum * thea1 / (1 + thea1)
                    prop2 = propSum - prop1
                    If prop1 > 0 And prop2 > 0 Then
                        thea0 = prop1 - prop2
                    Else
                        prop1 = -1.7E+308
                        prop2 = -1.7E+308
                        thea0 = -1.7E+308
                    End If
                Else
                    prop1 = -1.7E+308
                    prop2 = -1.7E+308
                    thea0 = -1.7E+308
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Indexes 0 to 5 map to themselves, 6 and 7 map to 1 and 2, and anything else maps to 1.
    ''' </summary>
    Public Function MapCategoryIndex(ByRef sampssizeix As Integer) As Integer
        Select Case sampssizeix
            Case 0
                Return 0
            Case 1
                Return 1
            Case 2
                Return 2
            Case 3
                Return 3
            Case 4
                Return 4
            Case 5
                Return 5
            Case 6
                Return 1
            Case 7
                Return 2
            Case Else
                Return 1
        End Select
    End Function
End Module
