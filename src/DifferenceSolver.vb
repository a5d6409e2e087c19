''' <summary>
''' Mean patterns of the mixed-model design. A term's effect on a cell mean is Pattern·DDiff:
''' the pattern is the level values centred at their mean and scaled to a range of 1, and DDiff is
''' that range, the difference between the largest and smallest level values.
''' </summary>
Module DifferenceSolver

    ''' <summary>
    ''' Splits values(1..levels) into pattern(1..levels) and range; equal values give range 0 and an
    ''' all-zero pattern.
    ''' </summary>
    Public Sub ComputePattern(ByVal levels As Integer, ByRef values() As Double, ByRef range As Double, ByRef pattern() As Double)
        Dim i As Integer, mean, lo, hi As Double
        Dim v(levels) As Double
        For i = 1 To levels
            v(i) = values(i) : mean += v(i) / levels
        Next
        lo = Double.MaxValue : hi = Double.MinValue
        For i = 1 To levels
            lo = Math.Min(lo, v(i)) : hi = Math.Max(hi, v(i))
        Next
        range = If(levels > 0, hi - lo, 0.0#)
        ReDim pattern(levels)
        If range = 0 Then Exit Sub
        For i = 1 To levels
            pattern(i) = (v(i) - mean) / range
        Next
    End Sub

    Public Sub Pattern(ByVal levels As Integer, ByRef values() As Double, ByRef range As Double, ByRef result() As Double)
        ComputePattern(levels, values, range, result)
    End Sub

    ''' <summary>
    ''' Measurement times Tm(1..NumRows) from the Mdl.TMin text: the listed times in order, each
    ''' missing one following the last listed step (1 when a single time or none is given, the
    ''' first then being 0).
    ''' </summary>
    Public Sub ObtainTms(ByRef mxm As MixedModelTypes.MxM_Type)
        Dim times() As Double = Nothing, count, k As Integer, stepSize As Double = 1.0#
        count = SeriesSpecParser.ParseValues(0, CStr(mxm.Mdl.TMin), times)
        ReDim mxm.Mdl.Tm(mxm.Mdl.NumRows)
        If count >= 2 Then stepSize = times(count) - times(count - 1)
        For k = 1 To mxm.Mdl.NumRows
            If k <= count Then
                mxm.Mdl.Tm(k) = times(k)
            ElseIf k = 1 Then
                mxm.Mdl.Tm(k) = 0
            Else
                mxm.Mdl.Tm(k) = mxm.Mdl.Tm(k - 1) + stepSize
            End If
        Next
    End Sub

    ''' <summary>
    ''' Means-matrix input: reads the cell means from the sheet columns listed in Mdl.MeansIn, one
    ''' column per (term 1, term 2) cell and one row per (term 3, term 4) cell as in
    ''' ModelBuilder.BuildComboMeans (a column beyond the list repeats the last one, an empty cell
    ''' the cell above). Mdl.Mean(i1, i2, i3, i4) gets every cell and, with index 0 for averaged-out
    ''' factors, every margin; the term patterns and DDiffs then come from
    ''' SimulationReport.AdjustTermMeans, and the grand mean becomes the baseline.
    ''' </summary>
    Public Sub BuildMeansMatrix(ByRef mxm As MixedModelTypes.MxM_Type, ByRef sheet As Pass2023.SpreadsheetFrm)
        Dim cols() As Integer = Nothing, numCols, start, p, l, m, k, c, r, t, mask As Integer
        Dim cell As ConfigValues.ValueType, value, last As Double
        Dim n(4), idx(4) As Integer
        For t = 1 To 4
            n(t) = mxm.Mdl.Term(t).NumLevels
        Next
        Dim sums(n(1), n(2), n(3), n(4)), counts(n(1), n(2), n(3), n(4)) As Double
        start = 0
        PanelRangeParser.ExpandCellIndices(start, mxm.Mdl.MeansIn, numCols, cols, sheet)
        If numCols < 1 Then Exit Sub
        cell.InternalType = 0
        For p = 1 To n(1)
            For l = 1 To n(2)
                c = l + (p - 1) * n(2)
                cell.VarNo = cols(Math.Min(c, numCols))
                last = 0
                For m = 1 To n(3)
                    For k = 1 To n(4)
                        r = k + (m - 1) * n(4)
                        cell.Row = r
                        value = CDbl(FormatSettings.ReadVariableValue(cell, sheet))
                        If value = -1.7E+308 Then value = last Else last = value
                        For mask = 0 To 15
                            idx(1) = If((mask And 1) = 0, p, 0) : idx(2) = If((mask And 2) = 0, l, 0)
                            idx(3) = If((mask And 4) = 0, m, 0) : idx(4) = If((mask And 8) = 0, k, 0)
                            sums(idx(1), idx(2), idx(3), idx(4)) += value
                            counts(idx(1), idx(2), idx(3), idx(4)) += 1
                        Next
                    Next
                Next
            Next
        Next
        ReDim mxm.Mdl.Mean(n(1), n(2), n(3), n(4))
        For p = 0 To n(1)
            For l = 0 To n(2)
                For m = 0 To n(3)
                    For k = 0 To n(4)
                        If counts(p, l, m, k) > 0 Then mxm.Mdl.Mean(p, l, m, k) = sums(p, l, m, k) / counts(p, l, m, k)
                    Next
                Next
            Next
        Next
        mxm.Mdl.BaselineMean = mxm.Mdl.Mean(0, 0, 0, 0)
        For t = 1 To 15
            If mxm.Mdl.Term(t).Active = 1 Then SimulationReport.AdjustTermMeans(t, mxm)
        Next
    End Sub

End Module
