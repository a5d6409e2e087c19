' Fills a two-group result record with a 2x2 table built from planned proportions and group sizes,
' then gets a confidence interval for the difference in proportions and turns it into a width. The
' event counts written to Dat are passed to ComputeConfidenceLimits, together with a z value
' derived from the confidence level and the interval type. Opts.CIMethod picks which method code
' is passed and which Dat.Limits slot receives the result. The width is the full interval for
' two-sided intervals, and for one-sided ones it is the distance from the planned difference to
' the single relevant bound.
Partial Friend Module ConfidenceCalculator

    ''' <summary>
    ''' Results come back through ByRef arguments and Dat: Prob, UpperLimit, LowerLimit, Width,
    ''' Width1 and Width2 are overwritten, and Dat's counts, proportions, table cells, z value and
    ''' one limits slot are set.
    ''' </summary>
    Public Sub ComputeDiffWidth(ByRef Index As Integer, ByRef ConfLevel As Double, ByRef Prob As Double, ByRef UpperLimit As Double, ByRef LowerLimit As Double, ByRef Reserved1 As Double, ByRef N1 As Double, ByRef N2 As Double, ByRef Reserved2 As Double, ByRef Effect As Double, ByRef P2 As Double, ByRef Reserved3 As Double, ByRef Width As Double, ByRef Reserved4 As Double, ByRef Reserved5 As Double, ByRef Reserved6 As Double, ByRef Width1 As Double, ByRef Width2 As Double, ByRef Reserved7 As Double, ByRef Reserved8 As Double, ByRef Opts As CalcOptions, ByRef Dat As ModelTypes.SectionResults, ByRef PnlFrm As Pass2023.PanelFrm)
        ' Group 1's proportion is Effect added to P2 for a difference parameter, or Effect itself
        ' for a proportion parameter; e.g. Diff with Effect 0.1, P2 0.3 and N1 100 gives P1 0.4,
        ' 40 events and 60 non-events. Any other ParmType leaves these three fields as they were.
        Select Case Opts.ParmType
            Case Pass2023.Enums._ParmType.Diff
                Dat.Events1 = (Effect + P2) * N1
                Dat.NonEvents1 = (1 - Effect - P2) * N1
                Dat.P1 = Effect + P2
            Case Pass2023.Enums._ParmType.Prop
                Dat.Events1 = Effect * N1
                Dat.NonEvents1 = (1 - Effect) * N1
                Dat.P1 = Effect
        End Select
        ' Counts are expected proportions times group size and need not be whole numbers; with P2
        ' 0.3 and N2 100, group 2 has 30 events and 70 non-events.
        Dat.Events2 = P2 * N2
        Dat.NonEvents2 = (1 - P2) * N2
        Dat.P2 = P2
        ' Table cells mirror the counts: Alpha and Beta hold group 1, Gamma and Delta hold group
        ' 2.
        Dat.Table.Alpha = Dat.Events1
        Dat.Table.Beta = Dat.NonEvents1
        Dat.Table.Gamma = Dat.Events2
        Dat.Table.Delta = Dat.NonEvents2
        Dat.N1 = N1
        Dat.N2 = N2
        Dat.TotalEvents = Dat.Events1 + Dat.Events2
        Dat.TotalNonEvents = Dat.NonEvents1 + Dat.NonEvents2
        Dat.NTotal = Dat.N1 + Dat.N2
        ' Pooled proportion over both groups, 70/200 = 0.35 in the example above; if N1 + N2 is
        ' zero, Double division yields NaN rather than raising an error.
        Dat.PooledP = (Dat.Events1 + Dat.Events2) / (Dat.N1 + Dat.N2)
        Dim Diff As Double

        ' IntervalType 0 is two-sided, 1 is an upper limit, and any other value is treated as a
        ' lower limit.
        Select Case Opts.IntervalType
            Case 0 'Two-sided
                ' The error rate is split over both tails: ConfLevel 0.95 gives Prob 0.975. Prob
                ' is ByRef, so the caller sees this value.
                Prob = 1 - (1 - ConfLevel) / 2
                ' Only the magnitude of the inverse-normal result is kept, so ZValue is
                ' nonnegative whichever tail Prob falls in.
                Dat.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(Prob))
                ' Each CIMethod passes its own method code and result slot, so limits from
                ' different methods sit in separate Dat.Limits fields; a CIMethod outside 0 to 6
                ' leaves UpperLimit and LowerLimit as passed in.
                Select Case Opts.CIMethod
                    Case 0
                        Call ComputeConfidenceLimits(3, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits1)
                        UpperLimit = Dat.Limits1.Upper
                        LowerLimit = Dat.Limits1.Lower
                    Case 1
                        Call ComputeConfidenceLimits(103, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits2)
                        UpperLimit = Dat.Limits2.Upper
                        LowerLimit = Dat.Limits2.Lower
                    Case 2
                        Call ComputeConfidenceLimits(203, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits3)
                        UpperLimit = Dat.Limits3.Upper
                        LowerLimit = Dat.Limits3.Lower
                    Case 3
                        Call ComputeConfidenceLimits(2, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits4)
                        UpperLimit = Dat.Limits4.Upper
                        LowerLimit = Dat.Limits4.Lower
                    Case 4
                        Call ComputeConfidenceLimits(9, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits5)
                        UpperLimit = Dat.Limits5.Upper
                        LowerLimit = Dat.Limits5.Lower
                    Case 5
                        Call ComputeConfidenceLimits(1, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits6)
                        UpperLimit = Dat.Limits6.Upper
                        LowerLimit = Dat.Limits6.Lower
                    Case 6
                        Call ComputeConfidenceLimits(0, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits7)
                        UpperLimit = Dat.Limits7.Upper
                        LowerLimit = Dat.Limits7.Lower
                End Select
                ' The two-sided width spans both limits.
                Width = UpperLimit - LowerLimit
            Case 1 'Upper limit
                ' One-sided intervals put the whole error rate in one tail: ConfLevel 0.95 gives
                ' Prob 0.95.
                Prob = ConfLevel
                Dat.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(Prob))
                Select Case Opts.CIMethod
                    Case 0
                        Call ComputeConfidenceLimits(3, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits1)
                        UpperLimit = Dat.Limits1.Upper
                        LowerLimit = Dat.Limits1.Lower
                    Case 1
                        Call ComputeConfidenceLimits(103, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits2)
                        UpperLimit = Dat.Limits2.Upper
                        LowerLimit = Dat.Limits2.Lower
                    Case 2
                        Call ComputeConfidenceLimits(203, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits3)
                        UpperLimit = Dat.Limits3.Upper
                        LowerLimit = Dat.Limits3.Lower
                    Case 3
                        Call ComputeConfidenceLimits(2, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits4)
                        UpperLimit = Dat.Limits4.Upper
                        LowerLimit = Dat.Limits4.Lower
                    Case 4
                        Call ComputeConfidenceLimits(9, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits5)
                        UpperLimit = Dat.Limits5.Upper
                        LowerLimit = Dat.Limits5.Lower
                    Case 5
                        Call ComputeConfidenceLimits(1, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits6)
                        UpperLimit = Dat.Limits6.Upper
                        LowerLimit = Dat.Limits6.Lower
                    Case 6
                        Call ComputeConfidenceLimits(0, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits7)
                        UpperLimit = Dat.Limits7.Upper
                        LowerLimit = Dat.Limits7.Lower
                End Select
                ' Width is measured from the planned difference to the upper limit; with P1 0.4
                ' and P2 0.3 the difference is 0.1, so an upper limit of 0.25 gives a width of
                ' 0.15. The lower limit is still computed but does not enter the width here.
                Diff = Dat.P1 - Dat.P2
                Width = UpperLimit - Diff
            Case Else 'Lower limit
                Prob = ConfLevel
                Dat.ZValue = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(Prob))
                Select Case Opts.CIMethod
                    Case 0
                        Call ComputeConfidenceLimits(3, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits1)
                        UpperLimit = Dat.Limits1.Upper
                        LowerLimit = Dat.Limits1.Lower
                    Case 1
                        Call ComputeConfidenceLimits(103, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits2)
                        UpperLimit = Dat.Limits2.Upper
                        LowerLimit = Dat.Limits2.Lower
                    Case 2
                        Call ComputeConfidenceLimits(203, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits3)
                        UpperLimit = Dat.Limits3.Upper
                        LowerLimit = Dat.Limits3.Lower
                    Case 3
                        Call ComputeConfidenceLimits(2, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits4)
                        UpperLimit = Dat.Limits4.Upper
                        LowerLimit = Dat.Limits4.Lower
                    Case 4
                        Call ComputeConfidenceLimits(9, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits5)
                        UpperLimit = Dat.Limits5.Upper
                        LowerLimit = Dat.Limits5.Lower
                    Case 5
                        Call ComputeConfidenceLimits(1, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits6)
                        UpperLimit = Dat.Limits6.Upper
                        LowerLimit = Dat.Limits6.Lower
                    Case 6
                        Call ComputeConfidenceLimits(0, Dat.Events1, Dat.NonEvents1, Dat.Events2, Dat.NonEvents2, Dat.ZValue, Dat.Limits7)
                        UpperLimit = Dat.Limits7.Upper
                        LowerLimit = Dat.Limits7.Lower
                End Select
                Diff = Dat.P1 - Dat.P2
                ' Mirrors the upper case: the distance from the difference down to the lower
                ' limit, e.g. 0.1 - (-0.05) = 0.15.
                Width = Diff - LowerLimit
        End Select
        ' Both outputs get the same width whatever the interval type.
        Width1 = Width
        Width2 = Width
    End Sub

End Module
