' Computes sample percentiles and interquartile ranges from data held in one of three forms:
' values with an index array giving their ascending order, an already sorted array, or values per
' position with cumulative counts. The percentile routines share a method code in a. Method 1
' places the rank at p*(n+1), methods 2, 4 and 5 place it at p*n, and method 3 rounds p*n to the
' nearest rank. From the integer part and fraction of that rank, 4 steps up unless the rank is
' exact, 5 averages the two neighbours when exact, and 1 and 2 interpolate linearly. Any other
' code returns 0, all arrays are read 1-based, and the weighted and counted variants map ranks to
' positions through RankSearch.
Option Strict Off
Option Explicit On

Module PercentileCalculator
	''' <summary>
	''' Here e holds the values and f(r) gives the index in e of the r-th smallest, so e(f(1)) is
	''' the minimum; d is the count and b the fraction from 0 to 1. Example with d=10 and b=0.25,
	''' writing xr for e(f(r)): method 1 gives rank 2.75 and returns 0.25*x2+0.75*x3, method 2 gives
	''' rank 2.5 and returns 0.5*x2+0.5*x3, method 4 returns x3, and method 3 rounds 2.5 to 3.
	''' </summary>
	Public Function Percentile(ByVal a As Integer, ByVal b As Double, ByVal d As Integer, _
                                                ByVal e() As Double, ByVal f() As Integer) As Double

        '-----------------------------------------------------------------
        'This sub routine calculates the percentiles for a one sample data
        '-----------------------------------------------------------------
        Dim g As Double, h As Double, i As Double, j As Integer, k As Integer
        Dim m As Double, n As Double, o As Double

        o = 0
        m = d
        Select Case a
            Case 1, 2, 4, 5
                If a = 1 Then
                    n = b * (m + 1.0#)
                Else
                    n = b * m
                End If

                ' A rank below 1 pins both neighbours to the first value; otherwise the upper
                ' neighbour is the next rank, and both are capped at the count so a fraction near
                ' 1 never indexes past the end.
                h = Microsoft.VisualBasic.Fix(n)
                If h < 1.0# Then
                    h = 1.0#
                    i = 1.0#
                Else
                    i = h + 1.0#
                    If i > m Then i = m
                    If h > m Then h = m
                End If

                j = h
                k = i
                ' The fraction is the weight given to the upper neighbour. It goes negative only
                ' when a rank below 1 was raised to 1, so it is floored at 0 and the first value
                ' is returned alone.
                g = n - h
                If g < 0.0# Then g = 0.0#
                Select Case a
                    Case 4
                        ' An exact rank (zero fraction) keeps the lower value; any fraction at all
                        ' jumps to the upper one.
                        If g = 0.0# Then
                            o = e(f(j))
                        Else
                            o = e(f(k))
                        End If
                    Case 5
                        ' An exact rank averages both neighbours, e.g. d=10 and b=0.2 give rank 2
                        ' and (x2+x3)/2.
                        If g = 0.0# Then
                            o = (e(f(j)) + e(f(k))) / 2.0#
                        Else
                            o = e(f(k))
                        End If

                    Case Else

                        o = (1.0# - g) * e(f(j)) + g * e(f(k))
                End Select

            Case 3
                ' Adding 0.5 before Fix rounds halves upward for the non-negative ranks used here,
                ' so 2.5 becomes 3; the result is then clamped to 1..d.
                h = Microsoft.VisualBasic.Fix(b * m + 0.5)
                If h < 1.0# Then h = 1.0#
                If h > m Then h = m

                j = h
                o = e(f(j))
        End Select
        Return o
    End Function

    ''' <summary>
    ''' Uses the same method codes as the first overload. When g is nonzero, h holds cumulative
    ''' weights and h(d) becomes the effective count, so ranks are measured in weight rather than in
    ''' observations.
    ''' </summary>
    Public Function Percentile(ByVal a As Integer, ByVal b As Double, ByVal d As Integer, _
                                                ByVal e() As Double, ByVal f() As Integer, ByVal g As Integer, _
                                                ByVal h() As Double) As Double

        '-----------------------------------------------------------------
        'This sub routine calculates the percentiles in terms of effective
        'number of observation for a one sample data for increasing values
        'of percentile (constant ties).
        '-----------------------------------------------------------------

        Dim i As Double, j As Double, k As Double, m As Integer, n As Integer
        Dim o As Integer, r As Integer, x As Double, Q As Double

        If g = 0 Then
            x = d
        Else
            x = h(d)
        End If

        Select Case a
            Case 1, 2, 4, 5
                If a = 1 Then
                    Q = b * (x + 1.0#)
                Else
                    Q = b * x
                End If

                j = Microsoft.VisualBasic.Fix(Q)
                If j < 1.0# Then
                    j = 1.0#
                    k = 1.0#
                Else
                    k = j + 1.0#
                    If k > x Then k = x
                    If j > x Then j = x
                End If

                If g > 0 Then
                    ' With weights, each rank is turned into a position by
                    ' RankSearch.CumulativeFrequencyIndex on the cumulative weights, and one is
                    ' added to the returned index, capped at d, before it indexes f.
                    m = RankSearch.CumulativeFrequencyIndex(d, h, j)
                    n = RankSearch.CumulativeFrequencyIndex(d, h, k)

                    o = m + 1
                    If o > d Then o = d
                    r = n + 1
                    If r > d Then r = d
                Else
                    ' Without weights the ranks serve directly as positions, exactly as in the
                    ' first overload.
                    o = j
                    r = k
                End If
                i = Q - j
                If i < 0.0# Then i = 0.0#
                Select Case a
                    Case 4
                        If i = 0.0# Then
                            Percentile = e(f(o))
                        Else
                            Percentile = e(f(r))
                        End If

                    Case 5
                        If i = 0.0# Then
                            Percentile = (e(f(o)) + e(f(r))) / 2.0#
                        Else
                            Percentile = e(f(r))
                        End If
                    Case Else

                        Percentile = (1.0# - i) * e(f(o)) + i * e(f(r))
                End Select

            Case 3
                ' This is nearest-rank selection; only the position derived from j reaches the
                ' result.
                j = Microsoft.VisualBasic.Fix(b * x + 0.5)
                k = 1.0#
                If j < 1.0# Then j = 1.0#
                If j > x Then j = x

                If g > 0 Then
                    m = RankSearch.CumulativeFrequencyIndex(d, h, j)
                    n = RankSearch.CumulativeFrequencyIndex(d, h, k)

                    o = m + 1
                    If o > d Then o = d
                    r = n + 1
                    If r > d Then r = d
                Else
                    o = j
                    r = k
                End If
                Percentile = e(f(o))
        End Select
    End Function

	''' <summary>
	''' Applies the same rules as the first overload, but e must already be in ascending order,
	''' since it is indexed by rank directly with no index array.
	''' </summary>
	Public Function PercentileRef(ByVal a As Integer, ByVal b As Double, ByVal d As Integer, _
                ByRef e() As Double) As Double

        '-----------------------------------------------------------------
        'This sub routine calculates the percentiles in terms of effective
        'number of observation for a one sample data
        '-----------------------------------------------------------------
        Dim f As Double, g As Double, h As Double, i As Integer, j As Integer
        Dim k As Double, m As Double, n As Double

        k = d
        Select Case a
            Case 1, 2, 4, 5

                If a = 1 Then
                    m = b * (k + 1.0#)
                Else
                    m = b * k
                End If

                g = Microsoft.VisualBasic.Fix(m)
                If g < 1.0# Then
                    g = 1.0#
                    h = 1.0#
                Else
                    h = g + 1.0#
                    If h > k Then h = k
                    If g > k Then g = k
                End If

                i = g
                j = h

                f = m - g
                If f < 0.0# Then f = 0.0#
                ' Method 4 takes the upper value unless the rank is exact, and method 5 averages
                ' the neighbours on an exact rank; methods 1 and 2 interpolate.
                If a = 4 Then
                    If f = 0.0# Then
                        n = e(i)
                    Else
                        n = e(j)
                    End If
                ElseIf a = 5 Then
                    If f = 0.0# Then
                        n = (e(i) + e(j)) / 2.0#
                    Else
                        n = e(j)
                    End If
                Else
                    n = (1.0# - f) * e(i) + f * e(j)
                End If
            Case 3
                g = Microsoft.VisualBasic.Fix(b * k + 0.5)
                If g < 1.0# Then g = 1.0#
                If g > k Then g = k
                i = g
                n = e(i)
        End Select

        Return n

    End Function

	''' <summary>
	''' Here e holds cumulative counts, so entries a through b cover e(b)-e(a-1) observations and
	''' e(a-1) must exist; d holds the value at each position. Both quartiles use rank (N-1)*q+1
	''' with linear interpolation between neighbouring ranks.
	''' </summary>
	Public Function InterquartileRange(ByRef a As Integer, ByRef b As Integer, ByRef d() As Double, _
                                                ByRef e() As Integer) As Double

        '-----------------------------------------------------------------
        'This function calculates Quartile Interquartile Range
        '-----------------------------------------------------------------

        Dim f As Double, g As Integer, h As Integer, i As Double, j As Double, k As Double
        Dim m As Integer, n As Integer, o As Integer, r As Integer
        Dim x As Integer, y As Integer, p As Double, DataCount As Integer

        DataCount = e(b) - e(a - 1)

        ' For N=10 the lower rank is 3.25, giving floor x=3 and ceiling y=4.
        p = CDbl(DataCount - 1) * 0.25 + 1.0#
        x = Int(p)
        ' Negating, applying Int and negating again yields the ceiling, so x and y are equal when
        ' p is whole.
        y = -Int(-p)

        ' Each rank is mapped to a position in d by RankSearch.CumulativeCountIndex over the range
        ' a..b.
        m = RankSearch.CumulativeCountIndex(a, b, e, x)
        n = RankSearch.CumulativeCountIndex(a, b, e, y)

        ' For N=10 the upper rank is 7.75, so g=7 and h=8.
        i = CDbl(DataCount - 1) * 0.75 + 1.0#
        g = Int(i)
        h = -Int(-i)

        o = RankSearch.CumulativeCountIndex(a, b, e, g)
        r = RankSearch.CumulativeCountIndex(a, b, e, h)

        j = p - x
        k = i - g

        Dim c25th As Double
        ' The 1e-10 threshold treats floating-point residue as an exact rank, so a whole rank uses
        ' d(m) alone.
        If j > 0.0000000001 Then
            c25th = (1.0# - j) * d(m) + j * d(n)
        Else
            c25th = d(m)
        End If

        Dim c75th As Double
        If k > 0.0000000001 Then
            c75th = (1.0# - k) * d(o) + k * d(r)
        Else
            c75th = d(o)
        End If

        f = c75th - c25th

        Return f

    End Function

	''' <summary>
	''' Expects b sorted ascending at positions 1..a; a count of 0 or 1 yields 0.
	''' </summary>
	Public Function SortedInterquartileRange(ByRef a As Integer, ByRef b() As Double) As Double

        '-----------------------------------------------------------------
        'This sub routines calculates Interquartile Range for large data ( >200 count)
        '-----------------------------------------------------------------

        Dim d As Integer, e As Integer

        Select Case a
            Case 0, 1
                SortedInterquartileRange = 0
            Case Else
                ' Assigning the Double to an Integer under Option Strict Off rounds to nearest
                ' with halves to even. For a=10 that gives 8.25 to 8 and 2.75 to 3; for a=5 it
                ' gives 4.5 to 4 and 1.5 to 2.
                d = (0.75 * (a + 1))
                If d < 1 Then d = 1
                If d > a Then d = a

                e = (0.25 * (a + 1))
                If e < 1 Then e = 1
                If e > a Then e = a

                SortedInterquartileRange = b(d) - b(e)
        End Select

    End Function

	''' <summary>
	''' For each fraction g(1..f), writes a percentile of the a values in b, taken in the order
	''' given by d, into h(i) using method e. A fraction of exactly 1 or 0 short-circuits to the
	''' largest or smallest value.
	''' </summary>
	Public Sub FillPercentiles(ByRef a As Integer, ByRef b() As Double, ByRef d() As Integer, _
                                    ByRef e As Integer, ByRef f As Integer, ByRef g() As Double, ByRef h() As Double)


        '---------------------------------------------------------------
        'Computes statistic of one large dataset for cumulative frequencies 
        'for different percentiles.(n1 >200)
        '---------------------------------------------------------------

        Dim i As Integer
        ' j only fills the weights parameter; with the weight flag 0 the callee takes the count
        ' from a and never reads it.
        Dim j() As Double = New Double(1) {}

        For i = 1 To f
            If g(i) = 1.0# Then
                h(i) = b(d(a))
            ElseIf g(i) = 0.0# Then
                h(i) = b(d(1))
            Else
                ' The seven-argument call selects the weighted overload with the weight flag 0.
                h(i) = Percentile(e, g(i), a, b, d, 0, j)
            End If
        Next

        Array.Clear(j, 0, j.Length)
    End Sub

	Public Sub ScatterPlotNoOp(ByRef a As Integer, ByRef b As Integer, ByRef d As Integer, _
                                        ByRef e As PlotStructures.ScatterPlotType)
    End Sub

	''' <summary>
	''' Here e holds a value for each position 1..d and f their cumulative counts, so f(d) is the
	''' total count. Ranks are computed on that total, mapped back to positions with
	''' RankSearch.CumulativeCountIndex over 1..d, and then the method rules are applied to e
	''' directly.
	''' </summary>
	Public Function PercentileAt(ByRef a As Integer, ByRef b As Double, ByRef d As Integer, _
                                                ByRef e() As Double, ByRef f() As Integer) As Double

        '---------------------------------------------------------------
        'Computes statistic of one large dataset for individual percentile.(n1 >200)
        '---------------------------------------------------------------

        Dim g As Double, h As Integer, i As Integer, j As Integer, k As Integer
        Dim m As Integer, n As Integer, DataCount As Double, o As Double, r As Double, x As Integer


        DataCount = f(d)

        Select Case a
            Case 1, 2, 4, 5
                If a = 1 Then
                    o = b * (DataCount + 1.0#)
                Else
                    o = b * DataCount
                End If

                h = Microsoft.VisualBasic.Fix(o)
                If h < 1.0# Then
                    h = 1
                    i = 1
                Else
                    i = h + 1.0#
                    If i > DataCount Then i = CInt(DataCount)
                End If

                x = 1
                j = RankSearch.CumulativeCountIndex(x, d, f, h)
                x = 1
                k = RankSearch.CumulativeCountIndex(x, d, f, i)
                ' One is added to each returned index, and the result is capped at d before it
                ' indexes e.
                m = 1 + j
                If m > d Then m = d
                n = 1 + k
                If n > d Then n = d

                g = o - h
                If g < 0.0# Then g = 0.0#

                ' These are the same step and average rules as the other routines, applied to the
                ' mapped positions m and n.
                If a = 4 Then
                    If g = 0.0# Then
                        r = e(m)
                    Else
                        r = e(n)
                    End If
                ElseIf a = 5 Then
                    If g = 0.0# Then
                        r = (e(m) + e(n)) / 2.0#
                    Else
                        r = e(n)
                    End If
                Else
                    r = (1.0# - g) * e(m) + g * e(n)
                End If

            Case 3

                i = 1
                ' For method 3 the rank is rounded to the nearest whole rank and clamped to
                ' 1..DataCount before it is mapped; only the position for h reaches the result.
                h = Microsoft.VisualBasic.Fix(b * DataCount + 0.5)

                If h < 1.0# Then h = 1
                If h > DataCount Then h = CInt(DataCount)
                x = 1
                j = RankSearch.CumulativeCountIndex(x, d, f, h)
                x = 1
                k = RankSearch.CumulativeCountIndex(x, d, f, i)
                m = 1 + j
                If m > d Then m = d
                n = 1 + k
                If n > d Then n = d
                r = e(m)
        End Select

        Return r

    End Function
End Module
