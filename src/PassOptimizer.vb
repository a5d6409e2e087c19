' Searches grids of integer stage parameters for combinations that satisfy two probability
' thresholds, and then picks a lower convex hull of the accepted results. ProcessPassTwoSearch and
' RunPassSearch each enumerate nested parameter combinations and evaluate them through
' RecurrenceSolver. They append each accepted combination to the growable pass2struct array, with
' iT as its shared fill count. They also update iOptT1/iOptT2, which track the smallest AveN, and
' iOptN1, which tracks the smallest N. AssignPassTypes then filters the records between two
' indices to those on or below the chord joining them, and passes their (N, AveN) points to
' BuildHullChain. It marks the hull nodes through OptType.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.CompilerServices

Module PassOptimizer
    ''' <summary>
    ''' Gift-wrapping hull walk over points 1..a, where b is the x coordinate, d is the y coordinate
    ''' and e carries each point's original index. Slots 0 and a+1 must exist, so the arrays need an
    ''' upper bound of at least a+1. Slot a+1 holds a copy of the start point and serves as the end
    ''' marker: the walk stops when that copy is chosen.
    ''' </summary>
    Sub BuildHullChain(ByRef a As Integer, ByRef b() As Double, ByRef d() As Double, ByRef e() As Integer, ByRef f As Integer)
        ' Moves the nodes of the convex hull, starting at the point with the
        ' smallest d, to the front of the arrays in counterclockwise order.
        ' f returns the number of hull nodes.

        Dim ia, ib, i1 As Integer
        Dim j1, j2 As Integer

        ' find the point with the smallest d
        ia = 1

        ' Strict less-than, so on ties in d the lowest index wins.
        For i1 = 2 To a
            If d(i1) < d(ia) Then
                ia = i1
            End If
        Next

        f = 0

        Dim d1, dac, r, p As Double
        d1 = 0
        dac = 0

        ' save values of this point for later use
        b(a + 1) = b(ia)
        d(a + 1) = d(ia)
        e(a + 1) = e(ia)

        ' save values of this point for later plotting
        b(0) = b(ia)
        d(0) = d(ia)

        ' Each pass swaps the chosen point ia into slot f. This keeps the hull prefix 1..f packed
        ' while unvisited points stay in f+1..a.
        Do
            f = f + 1
            MathHelper.SwapRealCon(d(f), d(ia))
            MathHelper.SwapRealCon(b(f), b(ia))
            MathHelper.SwapIntegerCon(e(f), e(ia))

            ' search from the last point to the first for next
            ' closest point
            ia = a + 1

            ' dc is the pseudo-angle of the previous hull edge. Candidates must have an angle of
            ' at least dc, so the walk only turns counterclockwise.
            Dim dc As Double
            dc = d1
            ' initialize closest angle to a huge number
            d1 = 360
            ' set start position to the first interior point
            ' if there are 3 or more points and the last boundary
            ' node if there are exactly 3 points
            j1 = f + 1

            ' When f is 1, the start copy in slot a+1 is left out of the range, so the walk cannot
            ' close on the first step.
            If f > 1 Then
                j2 = a + 1
            Else
                j2 = a
            End If


            For ib = j1 To j2
                ' compute parameters that correspond to the closest
                ' point
                ComputeAngleAndDistance(b(f), d(f), b(ib), d(ib), p, r)

                ' if an interior node is closest to the current
                ' boundary edge, this point is chosen and the next
                ' boundary edge is computed
                If r = 0 And ib <> (a + 1) Then
                    ia = ib
                Else
                    ' Among candidates at or past the previous edge angle, the smallest angle
                    ' wins. An equal angle is accepted only when the point is nearer (smaller
                    ' squared distance), so the nearest collinear point is taken first.
                    If p >= dc Then
                        If p < d1 Then
                            ia = ib
                            ComputeAngleAndDistance(b(f), d(f), b(ia), d(ia), d1, dac)
                        ElseIf p = d1 Then
                            If r < dac Then
                                ia = ib
                                dac = r
                            End If
                        End If
                    End If


                End If
            Next ib

        Loop Until ia = a + 1

        ' if all points are interior, do not use convex hull
        If f < a Then
            ' Pseudo-angle 0 from the last hull node to the start means the start lies level with
            ' it (same d, greater or equal b). The remaining points at angle 0 from that node are
            ' then appended to the chain.
            ComputeAngleAndDistance(b(f), d(f), b(a + 1), d(a + 1), p, r)
            If p = 0 Then
                j1 = f + 1
                j2 = a + 1 - f
                Dim i As Integer
                Dim iFlag() As Integer
                ReDim iFlag(j2)
                Dim fdc() As Double
                ReDim fdc(j2)

                Dim j, k, m As Integer
                k = 1
                ' Collects points level with and to the right of the last hull node. fdc is their
                ' horizontal distance, and k tracks the farthest one.
                For i = j1 To a
                    ComputeAngleAndDistance(b(f), d(f), b(i), d(i), p, r)
                    If p = 0.0# Then
                        m = m + 1
                        iFlag(m) = i
                        fdc(m) = System.Math.Abs(b(f) - b(i))
                        If fdc(m) > fdc(k) Then
                            k = m
                        End If
                    End If
                Next

                ' Appends the collected points in increasing distance. Starting each search at the
                ' farthest index k means any point still flagged compares as less or equal.
                ' Clearing iFlag marks a point as used.
                If m > 0 Then
                    For j = 1 To m
                        ia = k
                        For i = 1 To m
                            If iFlag(i) > 0 Then
                                If fdc(i) <= fdc(ia) Then
                                    ia = i
                                End If
                            End If
                        Next
                        f = f + 1
                        MathHelper.SwapRealCon(d(f), d(iFlag(ia)))
                        MathHelper.SwapRealCon(b(f), b(iFlag(ia)))
                        MathHelper.SwapIntegerCon(e(f), e(iFlag(ia)))
                        iFlag(ia) = 0
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives a pseudo-angle in degrees from (a,b) to (d,e) in f and the squared distance in g. The
    ''' pseudo-angle rises with the true angle over [0,360) without trigonometry. Examples: toward
    ''' (1,1) gives 0.5 × 90 = 45; toward (-1,1) gives (2 - 0.5) × 90 = 135; toward (0,-1) gives (4
    ''' - 1) × 90 = 270; toward (1,-1) gives (4 - 0.5) × 90 = 315.
    ''' </summary>
    Sub ComputeAngleAndDistance(ByRef a As Double, ByRef b As Double, ByRef d As Double, ByRef e As Double, ByRef f As Double, ByRef g As Double)
        Dim dx, dy As Double
        Dim x, y As Double

        ' compute difference in coordinates
        dx = d - a
        dy = e - b

        ' compute the pseudo-angle from the first point to the second
        x = System.Math.Abs(dx)
        y = System.Math.Abs(dy)
        ' Identical points get angle 0 instead of dividing by zero. BuildHullChain picks them out
        ' through r = 0.
        If dx = 0.0# And dy = 0.0# Then
            f = 0.0#
        Else
            f = dy / (x + y)
        End If

        If dx < 0.0# Then
            f = 2.0# - f
        ElseIf dy < 0.0# Then
            f = 4.0# + f
        End If

        ' Before this scaling f lies in [0,4), one unit per quadrant.
        f = f * 90.0#

        ' compute squared Euclidean distance
        g = x * x + y * y
    End Sub

    ''' <summary>
    ''' Requires iTSD2 &lt;= iTSD1, because the scan runs from iTSD2 up to iTSD1. N serves as the
    ''' hull x coordinate and AveN as the y coordinate.
    ''' </summary>
    Sub AssignPassTypes(ByRef n As Integer, ByRef pass2struct() As WinRatioTypes.PassTwoStageType, ByRef iTSD1 As Integer, ByRef iTSD2 As Integer)
        ' grab the records between iTSD2 and iTSD1 having Ok = 11 that lie on or
        ' below the line joining them and mark the nodes of their convex hull

        Dim nn, i, ns, iptr As Integer
        Dim nomem, namepts, iptr1 As Integer
        Dim inxn1() As Integer
        Dim d(), xpts(), xm, ym, xave, yave As Double
        Dim sval, dd, delrn1 As Double

        ' sfound is sized from the N span. Kept records are one per distinct N value that appears
        ' in the range, within that bound when the N values are integral.
        nomem = CInt(pass2struct(iTSD1).N - pass2struct(iTSD2).N + 1)
        Dim sfound(nomem + 1) As WinRatioTypes.PassTwoStageType
        iptr = 0
        iptr1 = 0
        ' With the two end N values at most 1 apart there is no interior to search, and OptType is
        ' left untouched.
        If System.Math.Abs(pass2struct(iTSD2).N - pass2struct(iTSD1).N) <= 1 Then Exit Sub

        xm = pass2struct(iTSD2).N
        ym = pass2struct(iTSD1).N
        xave = pass2struct(iTSD2).AveN
        yave = pass2struct(iTSD1).AveN
        delrn1 = 0.0#
        ' Chord through (xm, xave) and (ym, yave). Example: xm = 10, xave = 8, ym = 20, yave = 12
        ' gives slope 0.4 and intercept 4. A record with N = 15 then has sval = 10 and is kept if
        ' its AveN is at most 10.
        If xm <> ym Then delrn1 = (yave - xave) / (ym - xm)
        dd = xave - delrn1 * xm

        For i = iTSD2 To iTSD1
            If pass2struct(i).Ok = 11 Then
                sval = dd + delrn1 * pass2struct(i).N
                ' Only records with Ok = 11 are considered, and the two endpoints are kept even
                ' when above the chord.
                If sval >= pass2struct(i).AveN Or i = iTSD2 Or i = iTSD1 Then
                    If iptr = 0 Then
                        iptr1 = iptr1 + 1
                        sfound(iptr1) = pass2struct(i)
                        sfound(iptr1).iTSD = i
                        iptr = 1
                    Else
                        ' Runs of the same N collapse to the record with the lowest AveN. Only the
                        ' last kept record is compared, so equal N values must be adjacent to
                        ' merge.
                        If sfound(iptr1).N = pass2struct(i).N Then
                            If pass2struct(i).AveN < sfound(iptr1).AveN Then
                                sfound(iptr1) = pass2struct(i)
                                sfound(iptr1).iTSD = i
                            End If
                        Else
                            iptr1 = iptr1 + 1
                            sfound(iptr1) = pass2struct(i)
                            sfound(iptr1).iTSD = i
                        End If
                    End If
                End If
            End If
        Next
        ' now get the data for the hull search
        ns = iptr1
        ' Arrays get upper bound ns+1 because BuildHullChain writes its end marker into that slot.
        ReDim xpts(ns + 1)
        ReDim d(ns + 1)
        ReDim inxn1(ns + 1)
        For i = 1 To ns
            xpts(i) = sfound(i).N
            d(i) = sfound(i).AveN
            inxn1(i) = sfound(i).iTSD
        Next
        ' inxn1 travels with the points through the swaps, so after the call its first namepts
        ' entries give the pass2struct indices of the hull nodes.
        BuildHullChain(ns, xpts, d, inxn1, namepts)

        ' The left endpoint gets OptType 1, the right endpoint 2, and every other hull node 3.
        For i = 1 To namepts
            nn = inxn1(i)
            Select Case nn
                Case iTSD2
                    pass2struct(nn).OptType = 1
                Case iTSD1
                    pass2struct(nn).OptType = 2
                Case Else
                    pass2struct(nn).OptType = 3
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Evaluates every allowed combination of the tbP1, tbP2, tbP3 and tbBest grids. Each grid runs
    ''' from one v entry to another. Accepted combinations are appended to pass2struct from iT+1 on.
    ''' iOptT1 and iOptN1 are reset here, but iT, iOptN2 and the MinTimeObs and MaxTimeObs values
    ''' passed in carry over.
    ''' </summary>
    Sub ProcessPassTwoSearch(ByVal nSlope As Double, _
                             ByVal nIntercept As Double, _
                             ByVal alpha As Double, _
                             ByVal beta As Double, _
                             ByVal Power As Double, _
                             ByVal nMindist As Integer, _
                             ByVal nMinCoast As Integer, _
                             ByVal ntotdc As Double, _
                             ByRef v() As PanelObjects.PanelObjType, _
                             ByRef MinTimeObs As Integer, _
                             ByRef MaxTimeObs As Integer, _
                             ByRef iKmax As Integer, _
                             ByRef iT As Integer, _
                             ByRef pass2struct() As WinRatioTypes.PassTwoStageType, _
                             ByRef iOptT1 As Integer, _
                             ByRef iOptT2 As Integer, _
                             ByRef iOptN1 As Integer, _
                             ByRef iOptN2 As Integer, _
                             ByRef output As System.Windows.Forms.RichTextBox)

        Dim t21 As Double
        Dim tocd As Double
        Dim tT As Double
        Dim cTest As Double
        Dim midRate As Double
        Dim q1, q2 As Double
        Dim tA, n2Last, n3Last As Integer
        Dim ikp, llt, lk1, lk2 As Integer
        Dim kj, n2, iscore As Integer
        Dim gap10, gap13, gap16 As Double
        Dim t1, t2, t3, limit As Double
        Dim prob1, prob2, pet1, pet2 As Double
        Dim tks, l5 As Integer
        Dim nTSD, i1, i2, i3, i10, i13, i16 As Integer
        Dim keyText, specText As String

        ' Original Values2(0) of the grid bound entries. Some bounds are overwritten temporarily
        ' while their grids are built, and these saved values are restored afterwards.
        Dim lngList As Object = v(16).Values2(0)
        Dim lngMinticsV As Object = v(13).Values2(0)
        Dim lngOptV As Object = v(10).Values2(0)
        Dim string1 As Object = v(7).Values2(0)
        Dim string2 As Object = v(6).Values2(0)

        Dim tbP1(0) As Double
        Dim tbP2(0) As Double
        Dim tbP3(0) As Double
        Dim tbBest(0) As Double

        ' If the start entry v(6) holds text with the matching prefix, it is parsed into tT. tT is
        ' then subtracted from cTest, with a floor of 1, and the result becomes the grid start.
        If Left(Trim(CStr(CallTextFunction(v(6).Values2(0)))), 3) = StringTable.GetResourceString(839213) Then
            keyText = StringTable.GetResourceString(2747496)
            specText = CStr(CallTextFunction(v(6).Values2(0)))
            Call SeriesSpecParser.ParseSpec(keyText, specText, tT)

            midRate = (nSlope + nIntercept) / 2
            If nSlope <> nIntercept Then
                cTest = midRate * (1 - midRate) / (nIntercept - nSlope) / (nIntercept - nSlope)
                q1 = 1.0# - alpha
                q2 = 1.0# - beta
                ' Integer part of p(1-p)(z1+z2)²/Δ² minus one. p is the midpoint of nSlope and
                ' nIntercept, Δ is their difference, and z1, z2 are the normal quantiles at
                ' 1-alpha and 1-beta.
                cTest = Int(cTest * (DistributionFunctions.InverseNormalNewtonRefined(q1) + DistributionFunctions.InverseNormalNewtonRefined(q2)) ^ 2) - 1
                If tocd < cTest Then
                    cTest = tocd
                End If
            Else
                cTest = tocd
            End If
            tT = cTest - tT
            If tT <= 0 Then tT = 1
            v(6).Values2(0) = tT
        End If

        t21 = -1.0#
        ' A matching spec on v(7) yields t21, the allowed distance past the best tocd. While the
        ' grid is built, the end bound is replaced with a value above tocd.
        If Left(Trim(CStr(CallTextFunction(v(7).Values2(0)))), 3) = StringTable.GetResourceString(2747513) Then
            keyText = StringTable.GetResourceString(2747520)
            specText = CStr(CallTextFunction(v(7).Values2(0)))
            Call SeriesSpecParser.ParseSpec(keyText, specText, tT)
            t21 = System.Math.Abs(Int(tT))
            v(7).Values2(0) = tocd + 500.0#
        End If

        ' d = 0 makes the step 1, so tbP1 lists every integer from the rounded-up v(6) to v(7).
        Call CreateArraysCon(6, 7, 0, v, ikp, tbP1)

        v(6).Values2(0) = string2

        v(7).Values2(0) = string1

        kj = 0

        ' A matching spec on an end bound yields a gap. It also sets a flag so that only grid
        ' values at least that gap below tocd, or below limit, are used.
        If Left(Trim(CStr(CallTextFunction(v(10).Values2(0)))), 3) = StringTable.GetResourceString(839248) Then
            keyText = StringTable.GetResourceString(2747531)
            specText = CStr(CallTextFunction(CallTextFunction(v(10).Values2(0))))
            Call SeriesSpecParser.ParseSpec(keyText, specText, gap10)
            v(10).Values2(0) = tocd + 1000.0#
            kj = 1
        End If

        Call CreateArraysCon(9, 10, 0, v, llt, tbP3)

        v(10).Values2(0) = lngOptV
        n2 = 0

        If Left(Trim(CStr(CallTextFunction(v(13).Values2(0)))), 3) = StringTable.GetResourceString(839248) Then
            keyText = StringTable.GetResourceString(2747531)
            specText = CStr(CallTextFunction(CallTextFunction(v(13).Values2(0))))
            Call SeriesSpecParser.ParseSpec(keyText, specText, gap13)
            v(13).Values2(0) = tocd + 1000.0#
            n2 = 1
        End If

        Call CreateArraysCon(12, 13, 0, v, lk1, tbP2)

        v(13).Values2(0) = lngMinticsV
        iscore = 0

        If Left(Trim(CStr(CallTextFunction(v(16).Values2(0)))), 3) = StringTable.GetResourceString(839248) Then
            keyText = StringTable.GetResourceString(2747531)
            specText = CStr(CallTextFunction(CallTextFunction(v(16).Values2(0))))
            Call SeriesSpecParser.ParseSpec(keyText, specText, gap16)
            v(16).Values2(0) = tocd + 1000.0#
            iscore = 1
        End If

        Call CreateArraysCon(15, 16, 0, v, lk2, tbBest)

        v(16).Values2(0) = lngList

        iOptT1 = 0
        iOptT2 = 0
        iOptN1 = 0

        ' Both search routines store the two rates in Globals before evaluating combinations.
        Globals.Specified = nSlope
        Globals.Others = nIntercept

        Call RecurrenceSolver.Initialize(100)

        ' tbP1 is ascending, so tocd grows each pass.
        For nTSD = 1 To ikp
            tocd = tbP1(nTSD)
            'is it time to stop processing pass 2 data?
            If t21 >= 0.0# AndAlso iOptT2 > 0 AndAlso iOptT2 + t21 < tocd Then
                ' Stops once a best result exists and tocd has moved more than t21 past its tocd.
                ' t21 stays -1 when no spec was given, so this exit is then disabled.
                Exit For
            End If
            ' The grids ascend, so the exit at the first value beyond tocd - gap13 leaves tA as
            ' the count of the qualifying prefix. gap13 is at least 1.
            If n2 = 1 Then
                If gap13 < 1.0# Then
                    gap13 = 1.0#
                End If
                For i13 = 1 To lk1
                    If Not (tbP2(i13) <= tocd - gap13) Then Exit For
                    tA = i13
                Next i13
            Else
                tA = lk1
            End If

            ' MinTimeObs is taken from the first tocd only while it is still 0. MaxTimeObs keeps
            ' the largest tocd.
            If MinTimeObs = 0 Then MinTimeObs = CInt(tocd)
            If MaxTimeObs < tocd Then MaxTimeObs = CInt(tocd)

            For i1 = 1 To tA
                t1 = tbP2(i1)

                RtfFormatting.AppendText(output, StringTable.GetResourceString(2747548) & CStr(tocd) & StringTable.GetResourceString(2747553) & CStr(t1) & StringTable.GetResourceString(2747562) & CStr(iOptT2))

                Call DataFileUtils.HandleExpiredTrial()
                If kj = 1 Then
                    For i10 = 1 To llt
                        If Not (tbP3(i10) <= tocd - gap10) Then Exit For
                        n2Last = i10
                    Next i10
                Else
                    n2Last = llt
                End If

                For i2 = 1 To n2Last
                    t2 = tbP3(i2)
                    ' limit is the smaller of t1 and t2, and bounds the tbBest values allowed.
                    If t1 < t2 Then
                        limit = t1
                    Else
                        limit = t2
                    End If

                    If iscore = 1 Then
                        n3Last = 0
                        For i16 = 1 To lk2
                            If Not (tbBest(i16) <= limit - gap16) Then Exit For
                            n3Last = i16
                        Next i16
                    Else
                        n3Last = lk2
                    End If

                    For i3 = 1 To n3Last
                        t3 = tbBest(i3)
                        ' A combination is skipped when t3 exceeds limit, when t1 is not below
                        ' tocd, or when t2 exceeds tocd.
                        l5 = 0
                        If t3 > limit Then l5 = 1
                        If t1 >= tocd Then l5 = 1
                        If t2 > tocd Then l5 = 1

                        If l5 = 0 Then
                            ' iOptN2 counts every combination evaluated, whether it is stored or
                            ' not.
                            iOptN2 = iOptN2 + 1
                            Call RecurrenceSolver.ComputeTestProbabilities(1, nSlope, CInt(t1), CInt(tocd), CInt(t3), CInt(t2), prob1, pet1)

                            Call RecurrenceSolver.ComputeTestProbabilities(2, nIntercept, CInt(t1), CInt(tocd), CInt(t3), CInt(t2), prob2, pet2)

                            'Max of either Type 1 or 2 reject
                            'and save best of either type

                            If prob1 >= (1.0# - alpha) Then
                                If prob2 <= beta Then
                                    tks = 11
                                Else
                                    tks = 1
                                End If
                            Else
                                If prob2 <= beta Then
                                    tks = 10
                                Else
                                    tks = 0
                                End If
                            End If
                            ' tks codes the two checks: 11 when prob1 reaches 1 - alpha and prob2
                            ' is at most beta; 1 when only the first holds; 10 when only the
                            ' second holds; 0 when neither holds.
                            If tks = 11 Then
                                l5 = 0
                            Else
                                l5 = 1
                            End If

                            ' With nMinCoast = 2, every evaluated combination is stored while iT
                            ' is below ntotdc + 20, whatever its tks.
                            If nMinCoast = 2 AndAlso iT < ntotdc + 20.0# Then
                                l5 = 0
                            End If

                            If l5 = 0 Then
                                iT = iT + 1

                                ' Grows the record array in blocks of 1000. ReDim Preserve keeps
                                ' earlier records and the indices held in iOptT1 and iOptN1.
                                If iT > iKmax Then
                                    iKmax = iKmax + 1000
                                    ReDim Preserve pass2struct(iKmax)
                                End If
                                With pass2struct(iT)
                                    ' Example: t1 = 20, tocd = 50, pet1 = 0.6 gives AveN = 20 +
                                    ' 0.4 × 30 = 32.
                                    .AveN = t1 + (1.0# - pet1) * (tocd - t1)
                                    .N = tocd
                                    .N1 = t1
                                    .r = t2
                                    .R1 = t3
                                    .TAlpha = 1.0# - prob1
                                    .TBeta = prob2
                                    .Pet = pet1
                                    .Ok = tks
                                End With

                                ' Only records with tks = 11 compete. iOptT1 moves only on a
                                ' strictly smaller AveN, so the earliest record wins ties.
                                If tks = 11 Then
                                    'search for minimum t and n
                                    If iOptT1 = 0 Then
                                        iOptT1 = iT
                                        iOptT2 = CInt(tocd)
                                    ElseIf pass2struct(iOptT1).AveN > pass2struct(iT).AveN Then
                                        iOptT1 = iT
                                        iOptT2 = CInt(tocd)
                                    End If

                                    ' iOptN1 holds the smallest N, with ties broken by the smaller
                                    ' AveN.
                                    If iOptN1 = 0 Then
                                        iOptN1 = iT
                                    ElseIf pass2struct(iOptN1).N > pass2struct(iT).N Then
                                        iOptN1 = iT
                                    ElseIf pass2struct(iOptN1).N = pass2struct(iT).N Then
                                        If pass2struct(iOptN1).AveN > pass2struct(iT).AveN Then iOptN1 = iT
                                    End If
                                End If
                            End If
                        End If
                    Next i3
                Next i2
            Next i1
        Next nTSD

    End Sub
    ''' <summary>
    ''' Enumerates tsd from nopt to MinTimeObs, ic from nstep up to a shrinking bound, I2 below ic
    ''' and nd above I2. Like ProcessPassTwoSearch, it appends accepted combinations to pass2struct
    ''' and updates iOptT1, iOptT2 and iOptN1. These indices are not reset, so results from an
    ''' earlier call still compete.
    ''' </summary>
    Sub RunPassSearch(ByVal nSlope As Double, ByVal nIntercept As Double,
                      ByVal alpha As Double, ByVal beta As Double,
                      ByVal ntotdc As Double, ByVal nMindist As Integer,
                      ByVal nMinCoast As Integer, ByRef nopt As Integer,
                      ByRef MinTimeObs As Integer, ByRef iKmax As Integer, ByRef iT As Integer,
                      ByRef pass2struct() As WinRatioTypes.PassTwoStageType,
                      ByRef iOptT1 As Integer, ByRef iOptT2 As Integer, ByRef iOptN1 As Integer,
                      ByVal output As System.Windows.Forms.RichTextBox)

        Dim lira As Double
        Dim ntotdc2 As Double
        Dim tsdA As Double
        Dim a21 As Double
        Dim q1, q2 As Double
        Dim nstep As Integer
        Dim tsd, ic, I2, nd As Integer
        Dim nADelta, k2, Ant2, knt, iT1 As Integer
        Dim dTa As Double
        Dim tks, Tt As Integer
        Dim dtocd1, dtocd2, tv1, tv2 As Double

        nstep = 0
        ' Equal rates would divide by zero in lira, so nothing is searched.
        If nSlope = nIntercept Then Exit Sub

        q1 = 1.0# - alpha
        q2 = 1.0# - beta
        ' lira becomes the floor of ((z1+z2)/Δ)² × p(1-p), where p is the rates' midpoint.
        ' Together with nstep it sets the smallest tsd.
        lira = (DistributionFunctions.InverseNormalNewtonRefined(q1) + DistributionFunctions.InverseNormalNewtonRefined(q2)) / Math.Abs(nSlope - nIntercept)
        tsdA = ((nSlope + nIntercept) / 2)
        lira = lira * lira * (1.0# - tsdA) * tsdA
        lira = Math.Floor(lira)
        ' nstep is the smallest n with (1-nIntercept)^n at or below beta. Example: beta = 0.1 and
        ' nIntercept = 0.5 give log 0.1 / log 0.5 ≈ 3.32, so nstep = 4.
        If beta = 1.0# - nIntercept Then
            nstep = 2
        Else
            a21 = Math.Log(beta) / Math.Log(1 - nIntercept)
            nstep = CInt(Math.Ceiling(a21))
        End If

        ' MinTimeObs is rounded up here and serves as the largest tsd. It also sets the size
        ' passed to RecurrenceSolver.Initialize.
        MinTimeObs = CInt(Math.Ceiling(pass2struct(0).N * ntotdc))
        Globals.Specified = nSlope
        Globals.Others = nIntercept

        Call RecurrenceSolver.Initialize(MinTimeObs)
        ntotdc2 = MinTimeObs - 1

        ' nopt starts at nstep+1 or lira, whichever is larger.
        nopt = nstep + 1
        nopt = MathHelper.Max2(nopt, CInt(lira))

        For tsd = nopt To MinTimeObs
            nADelta = 0
            If iOptN1 > 0 Then
                nADelta = CInt(pass2struct(iOptN1).N)
            End If

            RtfFormatting.AppendText(output, StringTable.GetResourceString(2747548) & CStr(tsd) & StringTable.GetResourceString(2747575) & CStr(iOptT2) & StringTable.GetResourceString(2747598) & CStr(nADelta))
            ' The ic bound never exceeds tsd-1. It also stays at or below the smallest AveN
            ' already accepted, because ntotdc2 is lowered in the record block below.
            ntotdc2 = MathHelper.Min2(CDbl(tsd - 1), Math.Floor(ntotdc2))
            k2 = 0
            For ic = nstep To CInt(ntotdc2)

                k2 = k2 + 1
                ' Progress is written to output once every 5 ic values.
                If k2 = 5 Then
                    k2 = 0
                    RtfFormatting.AppendText(output, StringTable.GetResourceString(2747615) & CStr(tsd) & StringTable.GetResourceString(2747622) & CStr(ic) & StringTable.GetResourceString(2747575) & CStr(iOptT2) & StringTable.GetResourceString(2747598) & CStr(nADelta))

                End If

                ' loop over p2 times

                Ant2 = ic - 1

                For I2 = 0 To Ant2
                    dTa = RecurrenceSolver.GetProbability(I2, ic, 2)
                    ' Setting the loop variable past its end makes Next leave the loop. The I2
                    ' scan stops at the first I2 whose probability exceeds beta.
                    If dTa > beta Then
                        I2 = Ant2 + 1
                    Else
                        knt = I2 + 1
                        iT1 = tsd - ic + I2
                        ' nd runs from I2+1 to tsd - ic + I2, and it stops the same way once
                        ' GetProbability(nd, tsd, 2) exceeds beta.
                        For nd = knt To iT1

                            dTa = RecurrenceSolver.GetProbability(nd, tsd, 2)
                            If dTa > beta Then
                                nd = iT1 + 1
                            Else
                                tks = 0
                                Tt = 0

                                Call RecurrenceSolver.ComputeTestProbabilities(1, nSlope, ic, tsd, I2, nd, dtocd1, tv1)
                                Call RecurrenceSolver.ComputeTestProbabilities(2, nIntercept, ic, tsd, I2, nd, dtocd2, tv2)

                                'max of type1 or type 2 reject

                                If dtocd1 >= (1.0# - alpha) Then
                                    If dtocd2 <= beta Then
                                        tks = 11  ' OK
                                    Else
                                        tks = 1
                                    End If
                                Else
                                    If dtocd2 <= beta Then
                                        tks = 10
                                    Else
                                        tks = 0
                                    End If
                                End If

                                If tks = 11 Then
                                    Tt = 0
                                Else
                                    Tt = 1
                                End If
                                ' With nMindist = 2, combinations are stored regardless of tks
                                ' while iT is below nMinCoast + 20.
                                If nMindist = 2 AndAlso iT < nMinCoast + 20 Then Tt = 0

                                If Tt = 0 Then
                                    iT = iT + 1
                                    If iT > iKmax Then
                                        iKmax = iKmax + 1000
                                        ReDim Preserve pass2struct(iKmax)
                                    End If
                                    With pass2struct(iT)
                                        ' AveN is computed as in ProcessPassTwoSearch: ic plus the
                                        ' share 1 - tv1 of the remaining tsd - ic.
                                        .AveN = ic + (1.0# - tv1) * (tsd - ic)
                                        .N = tsd
                                        .N1 = ic
                                        .r = nd
                                        .R1 = I2
                                        .TAlpha = 1.0# - dtocd1
                                        .TBeta = dtocd2
                                        .Pet = tv1
                                        .Ok = tks
                                        If tks = 11 Then
                                            'look for smallest AveN on a 1-1 test

                                            If pass2struct(iT).AveN < ntotdc2 Then
                                                ' Lowering ntotdc2 shrinks the ic range for the
                                                ' following tsd values, since the bound at each tsd
                                                ' takes the floor of this value.
                                                ntotdc2 = pass2struct(iT).AveN
                                            End If

                                            ' iOptT1 moves only on a strictly smaller AveN. iOptT2
                                            ' records that record's tsd.
                                            If iOptT1 = 0 Then
                                                iOptT1 = iT
                                                iOptT2 = tsd
                                            Else
                                                If pass2struct(iOptT1).AveN > pass2struct(iT).AveN Then
                                                    iOptT1 = iT
                                                    iOptT2 = tsd
                                                End If
                                            End If

                                            ' iOptN1 prefers the smallest N and, among equal N,
                                            ' the smallest AveN.
                                            If iOptN1 = 0 Then
                                                iOptN1 = iT
                                            ElseIf pass2struct(iOptN1).N > pass2struct(iT).N Then
                                                iOptN1 = iT
                                            ElseIf pass2struct(iOptN1).N = pass2struct(iT).N Then
                                                If pass2struct(iOptN1).AveN > pass2struct(iT).AveN Then
                                                    iOptN1 = iT
                                                End If

                                            End If

                                        End If
                                    End With

                                End If
                            End If
                        Next nd
                    End If

                Next I2

            Next ic

        Next tsd


    End Sub


    ''' <summary>
    ''' Fills g(1..f) with an ascending grid. The start is e(a) rounded up, the end is e(b) rounded
    ''' up, and the step is e(d) rounded up and at least 1, or 1 when d is 0.
    ''' </summary>
    Private Sub CreateArraysCon(ByRef a As Integer, ByRef b As Integer, ByRef d As Integer, ByRef e() As PanelObjects.PanelObjType, ByRef f As Integer, ByRef g() As Double)

        Dim j As Double
        Dim k As Double
        Dim m As Double
        ' Int(x + 0.99) rounds up any fraction of at least 0.01. For example, 2.3 becomes 3 and
        ' 4.0 stays 4.
        j = Int(MathHelper.ToDoubleValue(e(a).Values2(0)) + 0.99)
        m = Int(MathHelper.ToDoubleValue(e(b).Values2(0)) + 0.99)
        If d = 0 Then
            k = 1
        Else
            k = Int(MathHelper.ToDoubleValue(e(d).Values2(0)) + 0.99)
            If k < 1 Then k = 1
        End If

        Dim n As Integer
        n = 100
        ReDim g(n)
        f = 0
        Do
            f = f + 1
            ' The first value is stored without checking it against m, so f is at least 1 on
            ' return.
            If f = 1 Then
                g(f) = j
            Else
                If f > n Then
                    n = n + 100
                    ReDim Preserve g(n)
                End If
                ' Example: start 3, step 3, end 10 gives 3, 6, 9. The next value, 12, exceeds 10
                ' and is dropped, leaving f = 3. A value equal to m is kept and ends the grid.
                g(f) = Int(g(f - 1) + k + 0.99)
                If g(f) > m Then
                    f = f - 1
                    Exit Do
                ElseIf g(f) = m Then
                    Exit Do
                End If
            End If

        Loop
        ' Trims g to an upper bound of f. Index 0 is left unused, and callers read from 1.
        ReDim Preserve g(f)
    End Sub

    ''' <summary>
    ''' Calls, through late binding, the Strings member named by a resource string, with value as
    ''' its single argument.
    ''' </summary>
    Private Function CallTextFunction(ByRef value As Object) As Object
        Dim args() As Object = {value}
        Dim copyBack() As Boolean = {True}
        CallTextFunction = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), args, Nothing, Nothing, copyBack)
        ' copyBack tells LateGet to copy a ByRef argument back. value is overwritten only when
        ' that copy happened.
        If copyBack(0) Then value = args(0)
    End Function

End Module
