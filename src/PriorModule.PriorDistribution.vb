' Builds a discrete prior for one parameter and stores it in the structure's fields: a grid of
' parameter values in PriorDistVals and matching weights in PriorDistProbs, both read from index
' 1. It also sets NumPriorVals, UsePoints and PriorDistName. PriorDistType picks the shape. For
' most shapes the grid runs evenly between two bounds taken from the 0.1% and 99.9% quantiles,
' which an optional restriction can narrow. The unnormalized density is evaluated at each grid
' point and the weights are then divided by their sum. A final pass checks every grid value
' against the range that ParmBndType selects. Failures are reported only through ErrFlag and
' ErrMsg.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Pass2023

Partial Module PriorModule
    Partial Public Structure BAPSubType
        ''' <summary>
        ''' Because BAPSubType is a structure, every field written here belongs to the instance the
        ''' call is made on; calling this on a copy leaves the original untouched. The method does
        ''' not reset ErrFlag, so callers must clear it before the call and test it afterwards. Any
        ''' Exit Sub on an error path leaves PriorDistName and the freshly resized, zero-filled
        ''' arrays behind. xpform is used only when it is passed on to ReadVariable in the empirical
        ''' case.
        ''' </summary>
        Public Sub BuildPriorDistribution(ByRef xpform As PanelFrm, ByVal BndType As Integer)

            ' The grid size defaults to NumPoints. The constant and empirical cases later replace
            ' it with their own count. Every grid case divides by NumPriorVals - 1, so NumPoints
            ' must be at least 2 for those cases.
            NumPriorVals = NumPoints
            UsePoints = 1
            ' ReDim with upper bound N yields indices 0..N. All loops below use 1..N, so slot 0
            ' stays zero and unused.
            ReDim PriorDistVals(NumPriorVals)
            ReDim PriorDistProbs(NumPriorVals)

            Dim i As Integer

            ' There is no Case Else, so an unrecognized PriorDistType leaves both arrays
            ' zero-filled at their default size and goes straight to the bound check.
            Select Case PriorDistType
                Case 0 'constant
                    PriorDistName = Symbol & StringTable.GetResourceString(1424378)
                    ' A constant prior is a single point holding all of the probability. UsePoints
                    ' is set to 0 and the arrays are shrunk to one used slot.
                    NumPriorVals = 1
                    UsePoints = 0
                    ReDim PriorDistVals(NumPriorVals)
                    ReDim PriorDistProbs(NumPriorVals)
                    PriorDistProbs(1) = 1
                    PriorDistVals(1) = PriorParmsDbl(1)

                Case 1 'beta
                    PriorDistName = StringTable.GetResourceString(1424389)
                    Dim alpha, beta, MinVal, MaxVal, delta, p, theta As Double
                    alpha = PriorParmsDbl(1)
                    beta = PriorParmsDbl(2)
                    MinVal = PriorParmsDbl(3)
                    MaxVal = PriorParmsDbl(4)
                    ' The bounds are ordered first so that delta is non-negative and the grid
                    ' rises from MinVal to MaxVal.
                    If MaxVal < MinVal Then MathHelper.Swap(MinVal, MaxVal)
                    ' The grid has NumPriorVals points including both ends, so there are N-1 gaps.
                    ' Example: MinVal 0, MaxVal 1, N 5 gives delta 0.25 and points 0, 0.25, 0.5,
                    ' 0.75, 1.
                    delta = (MaxVal - MinVal) / (NumPriorVals - 1)
                    ' theta starts one step below the lower bound so that the increment at the top
                    ' of the loop places the first point exactly on MinVal. The same pattern is
                    ' used in every grid case.
                    theta = MinVal - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' z rescales theta onto 0..1. The beta kernel z^(alpha-1)(1-z)^(beta-1)
                        ' omits the beta-function constant because normalization cancels it.
                        ' Example: alpha = beta = 2 on the five points above gives 0, .1875, .25,
                        ' .1875, 0. The sum is .625, so the weights become 0, .3, .4, .3, 0.
                        Dim z As Double = (theta - MinVal) / (MaxVal - MinVal)
                        Dim fval As Double = z ^ (alpha - 1) * (1 - z) ^ (beta - 1)
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    ' If every kernel value is zero the weights are left unnormalized at zero
                    ' rather than divided by zero. Every later case repeats this guard.
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 2 'gamma
                    Dim alpha, beta, minval, maxval, delta, p, theta, z, fval As Double
                    alpha = PriorParmsDbl(1)
                    beta = PriorParmsDbl(2)

                    ' The 0.1% and 99.9% gamma quantiles frame the grid, which cuts off the
                    ' negligible tails.
                    Dim lowp As Double = CDbl(DistributionFunctions.GammaQuantileScaled(0.001, alpha, beta))
                    Dim upperp As Double = CDbl(DistributionFunctions.GammaQuantileScaled(0.999, alpha, beta))

                    ' PriorParmsDbl(3) chooses the restriction mode: 0 uses both quantile bounds,
                    ' 1 uses a user lower bound from slot 4, 2 uses a user upper bound from slot
                    ' 5, and 3 uses both. Any other value leaves minval and maxval at zero, which
                    ' puts every grid point at 0.
                    Select Case CInt(PriorParmsDbl(3))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1424500)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1424565)
                            minval = PriorParmsDbl(4)
                            ' A user bound is never allowed to extend the grid beyond the quantile
                            ' range. It is clamped back to lowp here, and to upperp in the
                            ' mirrored cases.
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1424670)
                            minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1424777)
                            ' For a doubly restricted range, three checks reject inputs before any
                            ' clamping. An upper bound below lowp gives ErrFlag 7, a lower bound
                            ' above upperp gives ErrFlag 8, and an upper bound below the lower
                            ' bound gives ErrFlag 9. Each aborts the build with PriorDistName
                            ' already set.
                            If PriorParmsDbl(5) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(4) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) < PriorParmsDbl(4) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            ' Once the checks pass, the user interval is intersected with the
                            ' quantile range. For example, a user range of -5..3 with lowp 0.2 and
                            ' upperp 9 becomes 0.2..3.
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    ' minval and maxval come from whichever restriction branch ran, so the grid
                    ' spacing depends on the chosen mode.
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' z = theta/beta treats beta as the scale. The kernel z^(alpha-1)·e^(-z)
                        ' drops the gamma-function and scale constants, which normalization
                        ' removes anyway.
                        z = theta / beta
                        fval = z ^ (alpha - 1) * Exp(-z)
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 3 'inverted gamma
                    PriorDistName = StringTable.GetResourceString(1425726)
                    Dim alpha, beta, minval, maxval, delta, p, theta, fval As Double
                    alpha = PriorParmsDbl(1)
                    beta = PriorParmsDbl(2)

                    ' For the inverted gamma the quantiles are reversed. The lower bound uses the
                    ' 0.999 inverse regularized gamma value and the upper bound uses 0.001,
                    ' because dividing beta by a larger number gives a smaller theta.
                    Dim lowp As Double = beta / DistributionFunctions.InverseRegularizedGammaP(0.999, alpha)
                    Dim upperp As Double = beta / DistributionFunctions.InverseRegularizedGammaP(0.001, alpha)

                    Select Case CInt(PriorParmsDbl(3))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1425843)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1425924)
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1426045)
                            minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1426168)
                            If PriorParmsDbl(5) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(4) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) < PriorParmsDbl(4) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' Grid points at or below zero get zero weight, because the kernel
                        ' theta^(-alpha-1)·e^(-beta/theta) is evaluated only for positive theta.
                        If theta > 0 Then
                            fval = theta ^ (-alpha - 1) * Exp(-beta / theta)
                            PriorDistProbs(i) = fval
                            p += fval
                        Else
                            PriorDistProbs(i) = 0
                        End If
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 4 'logistic
                    PriorDistName = StringTable.GetResourceString(1426332)
                    Dim lambda, zeta, minval, maxval, delta, p, theta, z, expz, fval As Double
                    lambda = PriorParmsDbl(1)
                    zeta = PriorParmsDbl(2)

                    ' The logistic bounds are location lambda plus scale zeta times the logit of
                    ' each tail probability. Logit(0.001) is negative, so lowp sits below lambda
                    ' and upperp sits an equal distance above.
                    Dim lowp As Double = DistributionFunctions.Logit(0.001) * zeta + lambda
                    Dim upperp As Double = DistributionFunctions.Logit(0.999) * zeta + lambda

                    Select Case CInt(PriorParmsDbl(3))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1426431)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1426494)
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1426597)
                            minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1426702)
                            If PriorParmsDbl(5) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(4) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) < PriorParmsDbl(4) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        z = (theta - lambda) / zeta
                        ' The exponent is capped at 70 so that Exp never overflows far in the left
                        ' tail. Example: z = -100 would need e^100, but e^70 is used and the
                        ' resulting weight there is still near zero.
                        If -z < 70 Then
                            expz = Exp(-z)
                        Else
                            expz = Exp(70)
                        End If
                        ' e^(-z)/(1+e^(-z))^2 is the standard logistic density in z. The division
                        ' by zeta on the next line rescales it to theta, although normalization
                        ' would cancel that factor too.
                        expz /= (1 + expz) * (1 + expz)
                        fval = expz / zeta
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 5 'lognormal
                    PriorDistName = StringTable.GetResourceString(1426848)
                    Dim mu, sigma, parm3, parm4, minval, maxval, delta, p, theta, logTheta, z, fval As Double
                    mu = PriorParmsDbl(1)
                    sigma = PriorParmsDbl(2)
                    parm3 = PriorParmsDbl(3)
                    parm4 = PriorParmsDbl(4)
                    If parm4 < parm3 Then MathHelper.Swap(parm3, parm4)

                    ' These bounds come from ExpLinearCapped at the two tail probabilities with mu
                    ' and sigma. The restriction selector and the user bounds below are read from
                    ' PriorParmsDbl slots 3, 4 and 5.
                    Dim lowp As Double = DistributionFunctions.ExpLinearCapped(0.001, mu, sigma)
                    Dim upperp As Double = DistributionFunctions.ExpLinearCapped(0.999, mu, sigma)

                    Select Case CInt(PriorParmsDbl(3))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1426949)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1427014)
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1427119)
                            minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1427226)
                            If PriorParmsDbl(5) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(4) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) < PriorParmsDbl(4) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' For a non-positive grid point the density is evaluated at 0.001 instead.
                        ' The value already stored in PriorDistVals stays as it was; only the
                        ' weight uses the substitute.
                        If theta > 0 Then
                            logTheta = Log(theta)
                        Else
                            theta = 0.001
                            logTheta = Log(theta)
                        End If
                        ' The kernel is exp(-((ln theta - mu)/sigma)^2/2)/theta, the lognormal
                        ' density without its 1/(sigma·sqrt(2π)) factor, which normalization
                        ' removes.
                        z = ((logTheta - mu) / sigma) ^ 2 / 2
                        fval = Exp(-z) / theta
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 6 'log-t
                    PriorDistName = StringTable.GetResourceString(1427374)
                    ' The log-t and t cases hold degrees of freedom in slot 3. This moves the
                    ' restriction selector to slot 4 and the user lower and upper bounds to slots
                    ' 5 and 6.
                    Dim mu, sigma, df, minval, maxval, delta, p, theta, z, w, fval As Double
                    mu = PriorParmsDbl(1)
                    sigma = PriorParmsDbl(2)
                    df = PriorParmsDbl(3)

                    Dim lowp As Double = DistributionFunctions.ExpLinearCappedWithScale(0.001, mu, sigma, df)
                    Dim upperp As Double = DistributionFunctions.ExpLinearCappedWithScale(0.999, mu, sigma, df)

                    Select Case CInt(PriorParmsDbl(4))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1427485)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1427560)
                            minval = PriorParmsDbl(5)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1427675)
                            minval = lowp
                            maxval = PriorParmsDbl(6)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1427792)
                            If PriorParmsDbl(6) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(6) < PriorParmsDbl(5) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(5)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(6)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' The log-t kernel applies the Student t form to ln theta and divides by
                        ' theta for the change of variable. For example, with df 3 and z 1, w is
                        ' 4/3 and the weight is (4/3)^-2 / theta.
                        z = (Log(theta) - mu) / sigma
                        w = 1 + 1 / df * z * z
                        fval = 1 / theta * w ^ (-(df + 1) / 2)
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 7 'normal
                    ' Unlike the other shapes, the normal case sets PriorDistName only inside the
                    ' restriction branches. An unmatched selector therefore leaves the name from
                    ' the previous call.
                    Dim mu, sigma, minval, maxval, delta, p, theta, z, fval As Double
                    mu = PriorParmsDbl(1)
                    sigma = PriorParmsDbl(2)

                    ' The bounds are mu plus sigma times the standard normal quantiles at 0.1% and
                    ' 99.9%, which puts them roughly 3.09 sigma either side of mu.
                    Dim lowp As Double = DistributionFunctions.InverseNormalNewtonRefined(0.001) * sigma + mu
                    Dim upperp As Double = DistributionFunctions.InverseNormalNewtonRefined(0.999) * sigma + mu

                    Select Case CInt(PriorParmsDbl(3))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1427950)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1428009)
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1428108)
                            minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1428209)
                            If PriorParmsDbl(5) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(4) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) < PriorParmsDbl(4) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' Only the Gaussian exponent is kept. The 1/(sigma·sqrt(2π)) factor is the
                        ' same at every grid point and cancels when the weights are normalized.
                        z = ((theta - mu) / sigma) ^ 2 / 2
                        fval = Exp(-z)
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 8 't
                    PriorDistName = StringTable.GetResourceString(1428351)
                    Dim mu, sigma, df, minval, maxval, delta, p, theta, z, w, fval As Double
                    mu = PriorParmsDbl(1)
                    sigma = PriorParmsDbl(2)
                    df = PriorParmsDbl(3)

                    ' The t bounds are the Student t quantiles for df, scaled by sigma and shifted
                    ' by mu. They lie wider than the normal ones when df is small.
                    Dim lowp As Double = DistributionFunctions.InverseStudentTCdf(0.001, df) * sigma + mu
                    Dim upperp As Double = DistributionFunctions.InverseStudentTCdf(0.999, df) * sigma + mu

                    Select Case CInt(PriorParmsDbl(4))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1428454)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1428521)
                            minval = PriorParmsDbl(5)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1428628)
                            minval = lowp
                            maxval = PriorParmsDbl(6)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1428737)
                            If PriorParmsDbl(6) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(6) < PriorParmsDbl(5) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(5)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(6)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        z = (theta - mu) / sigma
                        w = 1 + 1 / df * z * z
                        ' w^(-(df+1)/2) is the Student t kernel in the standardized z. The
                        ' gamma-function constant and the 1/sigma factor are dropped because
                        ' normalization cancels them.
                        fval = w ^ (-(df + 1) / 2)
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 9 'triangular
                    PriorDistName = StringTable.GetResourceString(1428887)
                    ' The triangular prior uses a for the minimum, c for the mode and b for the
                    ' maximum, taken from slots 1, 2 and 3. Its grid spans exactly a..b, with no
                    ' quantile bounds or restriction modes.
                    Dim a, c, b, delta, p, theta, fval As Double
                    a = PriorParmsDbl(1)
                    c = PriorParmsDbl(2)
                    b = PriorParmsDbl(3)
                    ' Three compare-and-swap steps sort the three values so that a <= c <= b,
                    ' whatever order they were entered in. Example: inputs 5, 1, 3 become a=1,
                    ' c=3, b=5.
                    If b < c Then MathHelper.Swap(c, b)
                    If c < a Then MathHelper.Swap(a, c)
                    If b < c Then MathHelper.Swap(c, b)
                    delta = (b - a) / (NumPriorVals - 1)
                    theta = a - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' The rising and falling branches require c > a and b > c respectively, so
                        ' their denominators (c-a) and (b-c) are never zero when they run.
                        ' Example: a=0, c=1, b=2 with N=5 gives weights 0, .5, 1, .5, 0, which
                        ' normalize to 0, .25, .5, .25, 0.
                        If a <= theta And theta < c Then
                            fval = (2 * (theta - a)) / ((b - a) * (c - a))
                        ElseIf theta = c Then
                            fval = (2 / (b - a))
                        ElseIf c < theta And theta <= b Then
                            fval = (2 * (b - theta)) / ((b - a) * (b - c))
                        Else
                            fval = 0
                        End If
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 10 'uniform
                    PriorDistName = StringTable.GetResourceString(1428972)
                    Dim a, b, delta, theta, fval, p As Double
                    ' Here b is read from slot 1 and a from slot 2. The swap makes b the smaller
                    ' of the two, so the grid runs from b up to a.
                    b = PriorParmsDbl(1)
                    a = PriorParmsDbl(2)
                    If a < b Then MathHelper.Swap(b, a)
                    delta = (a - b) / (NumPriorVals - 1)
                    theta = b - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        ' Every grid point gets weight 1, so after normalization each holds 1/N.
                        ' For example, N = 4 gives 0.25 per point.
                        fval = 1
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 11 'Weibull
                    PriorDistName = StringTable.GetResourceString(1429033)
                    Dim alpha, beta, minval, maxval, delta, p, theta, z, fval As Double
                    alpha = PriorParmsDbl(1)
                    beta = PriorParmsDbl(2)

                    ' The Weibull grid lies between its 0.1% and 99.9% quantiles for shape alpha
                    ' and scale beta.
                    Dim lowp As Double = DistributionFunctions.WeibullQuantile(0.001, alpha, beta)
                    Dim upperp As Double = DistributionFunctions.WeibullQuantile(0.999, alpha, beta)

                    Select Case CInt(PriorParmsDbl(3))
                        Case 0 'unrestricted
                            PriorDistName = StringTable.GetResourceString(1429138)
                            minval = lowp
                            maxval = upperp
                        Case 1 'left restricted prior
                            PriorDistName = StringTable.GetResourceString(1429207)
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = upperp
                        Case 2 'right restricted prior
                            PriorDistName = StringTable.GetResourceString(1429316)
                            minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                        Case 3 'doubly restricted prior
                            PriorDistName = StringTable.GetResourceString(1429427)
                            If PriorParmsDbl(5) < lowp Then
                                ErrFlag = 7
                                ErrMsg = StringTable.GetResourceString(1424925) & lowp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425047)
                                ErrMsg += StringTable.GetResourceString(1425205)
                                Exit Sub
                            End If
                            If PriorParmsDbl(4) > upperp Then
                                ErrFlag = 8
                                ErrMsg = StringTable.GetResourceString(1425262) & upperp.ToString & StringTable.GetResourceString(1425028)
                                ErrMsg += StringTable.GetResourceString(1425371)
                                ErrMsg += StringTable.GetResourceString(1425527)
                                Exit Sub
                            End If
                            If PriorParmsDbl(5) < PriorParmsDbl(4) Then
                                ErrFlag = 9
                                ErrMsg = StringTable.GetResourceString(1425578)
                                Exit Sub
                            End If
                            minval = PriorParmsDbl(4)
                            If minval < lowp Then minval = lowp
                            maxval = PriorParmsDbl(5)
                            If maxval > upperp Then maxval = upperp
                    End Select
                    delta = (maxval - minval) / (NumPriorVals - 1)
                    theta = minval - delta
                    p = 0
                    For i = 1 To NumPriorVals
                        theta += delta
                        PriorDistVals(i) = theta
                        z = theta / beta
                        ' The kernel is z^(alpha-1)·exp(-z^alpha) with z = theta/beta; the
                        ' alpha/beta factor is dropped because normalization removes it. A
                        ' non-positive theta with fractional alpha - 1 yields NaN.
                        fval = z ^ (alpha - 1) * Exp(-(z ^ alpha))
                        PriorDistProbs(i) = fval
                        p += fval
                    Next i
                    If p > 0 Then
                        For i = 1 To NumPriorVals
                            PriorDistProbs(i) = PriorDistProbs(i) / p
                        Next i
                    End If

                Case 12 'empirical
                    PriorDistName = StringTable.GetResourceString(1429579)
                    ' An empirical prior is a list of points read from data rather than a
                    ' generated grid, so UsePoints is cleared as in the constant case.
                    UsePoints = 0
                    Dim j, valueCount, probCount, valueErr, probErr As Integer
                    Dim valueErrMsg, probErrMsg As String
                    Dim values() As Double
                    Dim probs() As Double
                    valueErr = 0
                    valueErrMsg = ""
                    ' Slots 1 and 2 of PriorParmListofValues are passed by reference to
                    ' ReadVariable, one for the values column and one for the probabilities
                    ' column.
                    ReDim PriorParmListofValues(2)
                    ' The values are read from the column named in ColName(1) into values and
                    ' valueCount. A positive error code from ReadVariable is copied into ErrFlag
                    ' and ErrMsg, and the build stops before the probabilities are read.
                    ReadVariable(ColName(1), valueCount, values, PriorParmListofValues(1), valueErr, valueErrMsg, xpform) 'parameter values
                    If valueErr > 0 Then
                        ErrFlag = valueErr
                        ErrMsg = valueErrMsg
                        Exit Sub
                    End If
                    probErrMsg = ""
                    probErr = 0
                    ReadVariable(ColName(2), probCount, probs, PriorParmListofValues(2), probErr, probErrMsg, xpform) 'elicited probabilities
                    If probErr > 0 Then
                        ErrFlag = probErr
                        ErrMsg = probErrMsg
                        Exit Sub
                    End If
                    ' The two columns must have equal counts so that each value pairs with one
                    ' probability. A mismatch sets ErrFlag 3 and keeps the default-sized arrays.
                    If valueCount = probCount Then
                        NumPriorVals = valueCount
                        ReDim PriorDistVals(NumPriorVals)
                        ReDim PriorDistProbs(NumPriorVals)
                        Dim sumpost As Double = 0

                        For j = 1 To NumPriorVals
                            PriorDistVals(j) = values(j)
                            ' Negative entries are taken as their absolute values, so the elicited
                            ' numbers act as unsigned weights. They need not sum to 1 beforehand.
                            ' Example: entries 2, -1, 1 become 0.5, 0.25, 0.25.
                            PriorDistProbs(j) = Abs(probs(j))
                            sumpost += PriorDistProbs(j)
                        Next

                        ' Normalization is skipped when every entry is zero, leaving an all-zero
                        ' distribution rather than a division by zero.
                        If sumpost > 0 Then
                            For j = 1 To NumPriorVals
                                PriorDistProbs(j) = PriorDistProbs(j) / sumpost
                            Next
                        End If
                    Else
                        ErrFlag = 3
                        ErrMsg = StringTable.GetResourceString(1423371)
                        Exit Sub
                    End If
            End Select

            ' Every prior that reaches this point, including constant and empirical ones, is
            ' checked against the admissible parameter range selected by ParmBndType. The loop
            ' stops at the first violating point with ErrFlag 6, which leaves the built arrays in
            ' place. Any bound type without a Case skips the check.
            Select Case ParmBndType
                Case 1
                    For i = 1 To NumPriorVals
                        ' Bound type 1 demands strictly positive values; a grid point at exactly 0
                        ' fails.
                        If PriorDistVals(i) <= 0 Then 'parm <= 0
                            ErrFlag = 6
                            ErrMsg = StringTable.GetResourceString(1429656)
                            ErrMsg += StringTable.GetResourceString(1429804) & Symbol & StringTable.GetResourceString(1429821)
                            ErrMsg += StringTable.GetResourceString(1429880)
                            ErrMsg += StringTable.GetResourceString(1429965)
                            ErrMsg += StringTable.GetResourceString(1430048)
                            ErrMsg += StringTable.GetResourceString(1430109)
                            ErrMsg += StringTable.GetResourceString(1430198)
                            ErrMsg += StringTable.GetResourceString(1430325)
                            Exit Sub
                        End If
                    Next i
                Case 5
                    For i = 1 To NumPriorVals
                        ' Bound type 5 allows zero and rejects only negative values.
                        If PriorDistVals(i) < 0 Then 'parm < 0
                            ErrFlag = 6
                            ErrMsg = StringTable.GetResourceString(1429656)
                            ErrMsg += StringTable.GetResourceString(1429804) & Symbol & StringTable.GetResourceString(1430382)
                            ErrMsg += StringTable.GetResourceString(1429880)
                            ErrMsg += StringTable.GetResourceString(1430449)
                            ErrMsg += StringTable.GetResourceString(1430048)
                            ErrMsg += StringTable.GetResourceString(1430109)
                            ErrMsg += StringTable.GetResourceString(1430198)
                            ErrMsg += StringTable.GetResourceString(1430325)
                            Exit Sub
                        End If
                    Next i

                Case 4
                    For i = 1 To NumPriorVals
                        ' Bound type 4 requires values strictly between 0 and 100, with both ends
                        ' excluded.
                        If PriorDistVals(i) <= 0 Or PriorDistVals(i) >= 100 Then 'parm <= 0 or parm >= 100
                            ErrFlag = 6
                            ErrMsg = StringTable.GetResourceString(1430516)
                            ErrMsg += StringTable.GetResourceString(1429804) & Symbol & StringTable.GetResourceString(1430607)
                            ErrMsg += StringTable.GetResourceString(1429880)
                            ErrMsg += StringTable.GetResourceString(1430684)
                            ErrMsg += StringTable.GetResourceString(1430048)
                            ErrMsg += StringTable.GetResourceString(1430771)
                            ErrMsg += StringTable.GetResourceString(1430947)
                            ErrMsg += StringTable.GetResourceString(1431070)
                            Exit Sub
                        End If
                    Next i
                Case 2
                    For i = 1 To NumPriorVals
                        ' Bound type 2 requires the open interval (0, 1). A beta prior on MinVal 0
                        ' to MaxVal 1 puts grid points on both ends and so fails here.
                        If PriorDistVals(i) <= 0 Or PriorDistVals(i) >= 1 Then 'parm <= 0 or parm >= 1
                            ErrFlag = 6
                            ErrMsg = StringTable.GetResourceString(1430516)
                            ErrMsg += StringTable.GetResourceString(1429804) & Symbol & StringTable.GetResourceString(1431222)
                            ErrMsg += StringTable.GetResourceString(1429880)
                            ErrMsg += StringTable.GetResourceString(1430684)
                            ErrMsg += StringTable.GetResourceString(1430048)
                            ErrMsg += StringTable.GetResourceString(1431305)
                            ErrMsg += StringTable.GetResourceString(1430198)
                            ErrMsg += StringTable.GetResourceString(1431483)
                            Exit Sub
                        End If
                    Next i
                Case 3
                    For i = 1 To NumPriorVals
                        ' Bound type 3 admits 0 but not 1, which gives the half-open interval [0,
                        ' 1).
                        If PriorDistVals(i) < 0 Or PriorDistVals(i) >= 1 Then 'parm < 0 or parm >= 1
                            ErrFlag = 6
                            ErrMsg = StringTable.GetResourceString(1430516)
                            ErrMsg += StringTable.GetResourceString(1429804) & Symbol & StringTable.GetResourceString(1431546)
                            ErrMsg += StringTable.GetResourceString(1429880)
                            ErrMsg += StringTable.GetResourceString(1430684)
                            ErrMsg += StringTable.GetResourceString(1430048)
                            ErrMsg += StringTable.GetResourceString(1431305)
                            ErrMsg += StringTable.GetResourceString(1430198)
                            ErrMsg += StringTable.GetResourceString(1431483)
                            Exit Sub
                        End If
                    Next i
                Case 6
                    For i = 1 To NumPriorVals
                        ' Bound type 6 accepts values from -1000 up to but not including 1.
                        If PriorDistVals(i) < -1000 Or PriorDistVals(i) >= 1 Then 'parm < -1000 or parm >= 1
                            ErrFlag = 6
                            ErrMsg = StringTable.GetResourceString(1430516)
                            ErrMsg += StringTable.GetResourceString(1429804) & Symbol & StringTable.GetResourceString(1431611)
                            ErrMsg += StringTable.GetResourceString(1429880)
                            ErrMsg += StringTable.GetResourceString(1430684)
                            ErrMsg += StringTable.GetResourceString(1431684)
                            ErrMsg += StringTable.GetResourceString(1431719)
                            Exit Sub
                        End If
                    Next i
            End Select
        End Sub
    End Structure
End Module
