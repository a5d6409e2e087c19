' Computes two-proportion test statistics and prepares one grid column of inputs for a power or
' sample-size run. ComputeZStatistics builds a 2x2 table from case counts and group sizes and
' fills ZCalc for each active test. Tests 0 to 4 use closed-form standard errors, while tests 5 to
' 7 pass the counts to ProportionIntervals routines chosen by ParmType. The two Init routines read
' alpha, beta, proportions and allocation from a grid column. They write the alternative and null
' P1 values back to the grid in difference, ratio and odds-ratio form, set the Active flags that
' ComputeZStatistics checks, then compute group sizes and critical values.
Option Strict Off
Option Explicit On

Partial Module PowerCalculator24

    ''' <summary>
    ''' The ByRef count and size arguments are only read; results go into passInfo.T(i).ZCalc. A
    ''' test with Active = 0 keeps the sentinel set at the start of the routine.
    ''' </summary>
    Public Sub ComputeZStatistics(ByRef cases1 As Integer, ByRef cases2 As Integer, ByRef size1 As Integer, ByRef size2 As Integer _
                                        , ByRef p2Info As WinRatioTypes.P2Type, ByRef passInfo As WinRatioTypes.PassP2Type)

        'Calculate z values for available tests

        Dim stats As New ModelTypes.ProbabilityResult
        ' stats is shared by tests 5 to 7; each block rewrites its four counts and iMethod before
        ' calling, so blocks do not depend on each other's leftovers.
        Dim table As New PanelObjects.ProbabilityState
        'Local Variables
        Dim av2, dv2, nv2, p1, p2, v2, p1or2 As Double
        Dim se, assocdiff As Double

        table.n1 = size1
        table.n2 = size2
        table.M = size1 + size2
        table.aCasesCnt = cases1
        table.bCasesCnt = cases2
        ' Controls are the non-cases of each group, so cells a+c and b+d add back to n1 and n2.
        table.cControlsCnt = size1 - cases1
        table.dControlsCnt = size2 - cases2
        table.DesignType = 0
        table.ZeroMethod = passInfo.ZeroMethod
        table.ZeroValue = passInfo.ZeroValue
        ' Runs before assocdiff and all tests, because they read table.p1, table.p2 and table.pave
        ' after this call.
        BrentSolver.NormalizeProbabilities(table)
        ' assocdiff must be read after NormalizeProbabilities has filled table.p1 and table.p2;
        ' tests 0 to 4 all measure it against the null difference.
        assocdiff = table.p2 - table.p1

        Select Case p2Info.ParmType
            Case 0, 1
                p1or2 = p2Info.P1H0.Difference
            Case 2
                p1or2 = p2Info.P1H0.Ratio
            Case Else 'Odds ratio
                p1or2 = p2Info.P1H0.OddsRatio
        End Select

        ' The loop runs to NumTests inclusive, so T needs NumTests+1 entries. Tests 0 to 3 leave
        ' this sentinel in place when their standard error is zero.
        For i As Integer = 0 To passInfo.NumTests
            passInfo.T(i).ZCalc = -1.7E+308
        Next i

        'Row 1 Test
        If passInfo.T(0).Active <> 0 Then
            ' Pooled standard error from the average proportion. For example, pave = 0.3 and n1 =
            ' n2 = 50 gives sqrt(0.21 * 0.04) = 0.0917. Abs keeps the Sqrt argument nonnegative.
            se = System.Math.Sqrt(System.Math.Abs(table.pave * (1.0# - table.pave) * (1.0# / table.n1 + 1.0# / table.n2)))
            If se > 0.0# Then
                ' Negating gives z = (table.p1 - table.p2 + null difference) / se.
                passInfo.T(0).ZCalc = -(assocdiff - p2Info.P1H0.Difference) / se
            End If
        End If
        'Row 2 Test
        If passInfo.T(1).Active <> 0 Then
            ' Unpooled standard error: separate variance terms from p1 and p2 replace the pooled
            ' pave term.
            se = System.Math.Sqrt(System.Math.Abs(table.p2 * (1.0# - table.p2) / table.n1 + table.p1 * (1.0# - table.p1) / table.n2))
            If se > 0.0# Then
                passInfo.T(1).ZCalc = -(assocdiff - p2Info.P1H0.Difference) / se
            End If
        End If
        'Row 3 Test
        If passInfo.T(2).Active <> 0 Then
            se = System.Math.Sqrt(System.Math.Abs(table.pave * (1.0# - table.pave) * (1.0# / table.n1 + 1.0# / table.n2)))
            If se > 0.0# Then
                ' Continuity correction: half of (1/n1 + 1/n2) is taken off the absolute
                ' difference, then the sign is reapplied. With a difference of 0.1, n1 = n2 = 50
                ' and se = 0.0917, this gives (0.1 - 0.02) / 0.0917 = 0.872. Sign returns 0 when
                ' the difference equals the null value exactly, so z is then 0.
                passInfo.T(2).ZCalc = (System.Math.Abs(-assocdiff + p2Info.P1H0.Difference) - 0.5 * (1.0# / table.n1 + 1.0# / table.n2)) / se * System.Math.Sign(-assocdiff + p2Info.P1H0.Difference)
            End If
        End If
        'Row 4 Test
        If passInfo.T(3).Active <> 0 Then
            se = System.Math.Sqrt(System.Math.Abs(table.p2 * (1.0# - table.p2) / table.n1 + table.p1 * (1.0# - table.p1) / table.n2))
            If se > 0.0# Then
                ' Same correction as test 2, but over the unpooled standard error of test 1.
                passInfo.T(3).ZCalc = (System.Math.Abs(-assocdiff + p2Info.P1H0.Difference) - 0.5 * (1.0# / table.n1 + 1.0# / table.n2)) / se * System.Math.Sign(-assocdiff + p2Info.P1H0.Difference)
            End If
        End If
        'Row 5 Test
        If passInfo.T(4).Active <> 0 Then
            ' p1 and p2 are swapped locally, so dv2 = table.p2 - table.p1 minus the null difference.
            ' That is the same quantity as assocdiff minus the null difference in tests 0 to 3,
            ' and the sign flip below matches theirs.
            p1 = table.p2
            p2 = table.p1
            v2 = 1.0# - p1
            nv2 = 1.0# - p2
            ' Requires at least 3 subjects, because the divisor n1 + n2 - 2 below would otherwise
            ' be zero or negative.
            If (size1 + size2) >= 3.0# Then
                ' Count-weighted sum of the complement proportions over n1 + n2 - 2, scaled by
                ' (1/n1 + 1/n2), then square-rooted as the standard error.
                av2 = table.aCasesCnt * v2 + table.bCasesCnt * nv2
                av2 /= table.n1 + table.n2 - 2.0#
                av2 *= 1.0# / table.n1 + 1.0# / table.n2
                av2 = System.Math.Sqrt(System.Math.Abs(av2))
                dv2 = p1 - p2 - p2Info.P1H0.Difference
                If av2 > 0.0# Then
                    passInfo.T(4).ZCalc = -dv2 / av2
                Else
                    ' Unlike tests 0 to 3, a zero standard error here stores 0 instead of keeping
                    ' the sentinel.
                    passInfo.T(4).ZCalc = 0.0#
                End If
            Else
                passInfo.T(4).ZCalc = 0.0#
            End If
        End If
        ' Tests 5, 6 and 7 differ only in iMethod (0, 1, 2). ParmType 0 or 1 passes the null
        ' difference, 2 the null ratio, and any other value the null odds ratio. The returned z is
        ' negated like tests 0 to 4.
        If passInfo.T(5).Active <> 0 Then
            stats.iMethod = 0
            stats.n.aCasesCnt = table.aCasesCnt
            stats.n.bCasesCnt = table.bCasesCnt
            stats.n.cControlsCnt = table.cControlsCnt
            stats.n.dControlsCnt = table.dControlsCnt
            Select Case p2Info.ParmType
                Case 0, 1
                    stats.RateP1_P2 = p2Info.P1H0.Difference
                    ProportionIntervals.ComputeHypergeometricStatistic(stats) 'Difference
                Case 2
                    stats.OddsRatioRelativeRiskRatioROR = p2Info.P1H0.Ratio
                    ProportionIntervals.ComputeOddsRatioStatistic(stats) 'Ratio
                Case Else
                    stats.Or12 = p2Info.P1H0.OddsRatio
                    ProportionIntervals.ComputeRelativeRiskStatistic(stats) 'Odds Ratio
            End Select
            passInfo.T(5).ZCalc = -stats.z
        End If
        If passInfo.T(6).Active <> 0 Then
            stats.iMethod = 1
            stats.n.aCasesCnt = table.aCasesCnt
            stats.n.bCasesCnt = table.bCasesCnt
            stats.n.cControlsCnt = table.cControlsCnt
            stats.n.dControlsCnt = table.dControlsCnt
            Select Case p2Info.ParmType
                Case 0, 1
                    stats.RateP1_P2 = p2Info.P1H0.Difference
                    ProportionIntervals.ComputeHypergeometricStatistic(stats) 'Difference
                Case 2
                    stats.OddsRatioRelativeRiskRatioROR = p2Info.P1H0.Ratio
                    ProportionIntervals.ComputeOddsRatioStatistic(stats) 'Ratio
                Case Else
                    stats.Or12 = p2Info.P1H0.OddsRatio
                    ProportionIntervals.ComputeRelativeRiskStatistic(stats) 'Odds Ratio
            End Select
            passInfo.T(6).ZCalc = -stats.z
        End If

        ' For ParmType above 2, test 7 makes no call and stores the sentinel, so it never yields a
        ' z for the odds-ratio form.
        If passInfo.T(7).Active <> 0 Then
            stats.iMethod = 2
            stats.n.aCasesCnt = table.aCasesCnt
            stats.n.bCasesCnt = table.bCasesCnt
            stats.n.cControlsCnt = table.cControlsCnt
            stats.n.dControlsCnt = table.dControlsCnt
            Select Case p2Info.ParmType
                Case 0, 1
                    stats.RateP1_P2 = p2Info.P1H0.Difference
                    ProportionIntervals.ComputeHypergeometricStatistic(stats) 'Difference
                    passInfo.T(7).ZCalc = -stats.z
                Case 2
                    stats.OddsRatioRelativeRiskRatioROR = p2Info.P1H0.Ratio
                    ProportionIntervals.ComputeOddsRatioStatistic(stats) 'Ratio
                    passInfo.T(7).ZCalc = -stats.z
                Case Else
                    stats.Or12 = p2Info.P1H0.OddsRatio
                    passInfo.T(7).ZCalc = -1.7E+308
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Loads one grid column into p2Info for a sample-size run. Grid rows used are: 1 P1, 2 P2, 3
    ''' alpha, 4 beta, 5 M, 6 allocation, 7 P2 copy, 8 to 11 alternative P1 forms, 12 to 15 null P1
    ''' forms. Both flags are reset to 0, and value1 and value2 end as sentinels.
    ''' </summary>
    Public Sub InitSampleSizeTests(ByRef errorFlag As Integer, ByRef warningFlag As Integer, ByRef column As Integer, ByRef value1 As Double _
                                        , ByRef value2 As Double, ByRef p2Info As WinRatioTypes.P2Type, ByRef grid As Double(,), ByRef passInfo As WinRatioTypes.PassP2Type)

        errorFlag = 0
        warningFlag = 0
        ' The hypothesis direction is taken as given here; InitAltHypoTests derives it instead.
        p2Info.AltHypo = passInfo.AltHypo
        Dim status As Integer
        Dim m1 As Integer
        Dim s As Integer
        Select Case passInfo.SolveFor
            ' For SolveFor 2, the starting P1 is the midpoint of P2 and 0 (Search = 0) or of P2
            ' and 1. For example, P2 = 0.4 gives 0.2 or 0.7, which is also written to grid row 1.
            Case 2
                p2Info.P2 = grid(2, column)
                grid(7, column) = p2Info.P2 'P2Hold
                If passInfo.Search = 0 Then
                    p2Info.P1H1.Value = p2Info.P2 / 2.0#
                Else
                    p2Info.P1H1.Value = (1.0# + p2Info.P2) / 2.0#
                End If
                grid(1, column) = p2Info.P1H1.Value 'P1
                'P10
                p2Info.P1H0.Value = p2Info.P2
            Case Else
                p2Info.P2 = grid(2, column)
                grid(7, column) = p2Info.P2 'P2Hold
                m1 = 0
                ' Otherwise the alternative P1 comes from grid row 1 and P2, interpreted through
                ' ParmType. In both branches the null P1 equals P2.
                ProportionMath.TransformProportionPair(m1, passInfo.ParmType, grid(1, column), p2Info.P2, p2Info.P1H1.Value, status)
                'P10
                p2Info.P1H0.Value = p2Info.P2
        End Select

        p2Info.P1 = p2Info.P2

        '**********************************************
        '*       Compute selected choices for P1      *
        '**********************************************
        'P1
        m1 = 2
        s = 1
        ' Argument order varies between calls, but the first two values passed are (2,1), (2,2)
        ' and (2,3) for difference, ratio and odds ratio, as in the null block. They are reset
        ' before each call because they are passed ByRef.
        ProportionMath.TransformProportionPair(m1, s, p2Info.P1H1.Difference, p2Info.P2, p2Info.P1H1.Value, status)
        s = 2
        m1 = 2
        ' P1Ratio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H1.Ratio, p2Info.P2, p2Info.P1H1.Value, status)
        s = 2
        m1 = 3
        ' P1OddsRatio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H1.OddsRatio, p2Info.P2, p2Info.P1H1.Value, status)
        ' Rows 8 to 11 receive the alternative P1 as value, difference, ratio and odds ratio.
        grid(8, column) = p2Info.P1H1.Value
        grid(9, column) = p2Info.P1H1.Difference
        grid(10, column) = p2Info.P1H1.Ratio
        grid(11, column) = p2Info.P1H1.OddsRatio
        'Compute parameters for P10
        s = 2
        m1 = 1
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H0.Difference, p2Info.P2, p2Info.P1H0.Value, status)
        s = 2
        m1 = 2
        ' P1Ratio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H0.Ratio, p2Info.P2, p2Info.P1H0.Value, status)
        s = 2
        m1 = 3
        ' P1OddsRatio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H0.OddsRatio, p2Info.P2, p2Info.P1H0.Value, status)
        ' Rows 12 to 15 hold the same four forms for the null P1.
        grid(12, column) = p2Info.P1H0.Value
        grid(13, column) = p2Info.P1H0.Difference
        grid(14, column) = p2Info.P1H0.Ratio
        grid(15, column) = p2Info.P1H0.OddsRatio

        'Selecting Tests
        If passInfo.ShowCompare Or passInfo.P.ShowPlots >= 2 Then  'Test Family of Tests of .Selections are desired or Plot desired
            For s = 0 To passInfo.NumTests
                Select Case s
                    Case 0
                        If passInfo.ExactTests <> 0 Then
                            passInfo.T(s).Active = 1
                            passInfo.T(s).ActAlpha = 0.0#
                            passInfo.T(s).PowerTrial = 0.0#
                        Else
                            passInfo.T(s).Active = 0
                            passInfo.T(s).ActAlpha = -1.7E+308
                            passInfo.T(s).PowerTrial = -1.7E+308
                        End If
                    Case 3, 4
                        passInfo.T(s).Active = 1
                        passInfo.T(s).ActAlpha = 0.0#
                        passInfo.T(s).PowerTrial = 0.0#
                    Case Else
                        passInfo.T(s).Active = 1
                        passInfo.T(s).ActAlpha = 0.0#
                        passInfo.T(s).PowerTrial = 0.0#
                End Select
            Next s
        Else
            passInfo.T(passInfo.WhichTest).Active = 1
            passInfo.T(passInfo.WhichTest).ActAlpha = 0.0#
            passInfo.T(passInfo.WhichTest).PowerTrial = 0.0#
        End If

        'Transfer alpha and beta from Grid to local base
        p2Info.Alpha = grid(3, column)
        p2Info.Beta = grid(4, column)
        p2Info.M = grid(5, column)
        ' M is floored at 1.
        If p2Info.M < 1 Then p2Info.M = 1.0#
        ' UseR 1 reads row 6 as the ratio itself. UseR 2 reads it as a percentage, so 40 gives
        ' (100 - 40) / 40 = 1.5. Any other UseR leaves NRatio unchanged.
        If passInfo.UseR = 1 Then
            p2Info.NRatio = grid(6, column)
        ElseIf (passInfo.UseR = 2) Then
            p2Info.NRatio = (100.0# - grid(6, column)) / grid(6, column)
        End If
        'Assign group sizes
        BoundsCalculator2.ComputeBounds(passInfo.CC, passInfo.CC1, passInfo.UseR, p2Info.M, p2Info.P1H1.Value, p2Info.P2, grid(6, column), p2Info.N1, p2Info.N2, p2Info.M1, p2Info.M2)
        'Back out power from beta
        p2Info.Power = 1.0# - p2Info.Beta
        ComputeCriticalValues(p2Info)
        value1 = -1.7E+308
        value2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' Same steps as InitSampleSizeTests, except that the hypothesis direction is derived from the
    ''' proportions and written back to passInfo.
    ''' </summary>
    Public Sub InitAltHypoTests(ByRef errorFlag As Integer, ByRef warningFlag As Integer, ByRef column As Integer, ByRef value1 As Double _
                                        , ByRef value2 As Double, ByRef p2Info As WinRatioTypes.P2Type, ByRef grid As Double(,), ByRef passInfo As WinRatioTypes.PassP2Type)

        errorFlag = 0
        warningFlag = 0
        Dim status As Integer
        Dim m1 As Integer
        Dim s As Integer
        Select Case passInfo.SolveFor
            Case 2
                p2Info.P2 = grid(2, column)
                grid(7, column) = p2Info.P2 'P2Hold
                If passInfo.Search = 0 Then
                    p2Info.P1H1.Value = p2Info.P2 / 2.0#
                Else
                    p2Info.P1H1.Value = (1.0# + p2Info.P2) / 2.0#
                End If
                grid(1, column) = p2Info.P1H1.Value 'P1
                'P10
                p2Info.P1H0.Value = p2Info.P2
            Case Else
                p2Info.P2 = grid(2, column)
                grid(7, column) = p2Info.P2 'P2Hold
                m1 = 0
                ProportionMath.TransformProportionPair(m1, passInfo.ParmType, grid(1, column), p2Info.P2, p2Info.P1H1.Value, status)
                'P10
                p2Info.P1H0.Value = p2Info.P2
        End Select

        ' This must follow the P1H1 assignment above. One-sided is right-tailed when the
        ' alternative P1 exceeds P2 (0.3 vs 0.2) and left-tailed otherwise, including when they
        ' are equal. Other AltHypo2 values leave passInfo.AltHypo as it was.
        Select Case passInfo.AltHypo2
            Case Pass2023.Enums._AltHypo2.OneSided
                If p2Info.P1H1.Value > p2Info.P2 Then
                    passInfo.AltHypo = Pass2023.Enums._AltHypo.OneSidedRight
                Else
                    passInfo.AltHypo = Pass2023.Enums._AltHypo.OneSidedLeft
                End If
            Case Pass2023.Enums._AltHypo2.TwoSided
                passInfo.AltHypo = Pass2023.Enums._AltHypo.TwoSided
        End Select
        ' Copied after the choice so p2Info and passInfo agree before ComputeCriticalValues reads
        ' p2Info.
        p2Info.AltHypo = passInfo.AltHypo

        p2Info.P1 = p2Info.P2

        '**********************************************
        '*       Compute selected choices for P1      *
        '**********************************************
        'P1
        m1 = 2
        s = 1
        ' Same argument pairing as in InitSampleSizeTests: (2,1), (2,2) and (2,3) give difference,
        ' ratio and odds ratio.
        ProportionMath.TransformProportionPair(m1, s, p2Info.P1H1.Difference, p2Info.P2, p2Info.P1H1.Value, status)
        s = 2
        m1 = 2
        ' P1Ratio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H1.Ratio, p2Info.P2, p2Info.P1H1.Value, status)
        s = 2
        m1 = 3
        ' P1OddsRatio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H1.OddsRatio, p2Info.P2, p2Info.P1H1.Value, status)
        grid(8, column) = p2Info.P1H1.Value
        grid(9, column) = p2Info.P1H1.Difference
        grid(10, column) = p2Info.P1H1.Ratio
        grid(11, column) = p2Info.P1H1.OddsRatio
        'Compute parameters for P10
        s = 2
        m1 = 1
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H0.Difference, p2Info.P2, p2Info.P1H0.Value, status)
        s = 2
        m1 = 2
        ' P1Ratio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H0.Ratio, p2Info.P2, p2Info.P1H0.Value, status)
        s = 2
        m1 = 3
        ' P1OddsRatio
        ProportionMath.TransformProportionPair(s, m1, p2Info.P1H0.OddsRatio, p2Info.P2, p2Info.P1H0.Value, status)
        grid(12, column) = p2Info.P1H0.Value
        grid(13, column) = p2Info.P1H0.Difference
        grid(14, column) = p2Info.P1H0.Ratio
        grid(15, column) = p2Info.P1H0.OddsRatio

        'Selecting Tests
        If passInfo.ShowCompare Or passInfo.P.ShowPlots >= 2 Then  'Test Family of Tests of .Selections are desired or Plot desired
            ' Same activation rules as in InitSampleSizeTests: test 0 depends on ExactTests, and
            ' the single-test path touches only WhichTest.
            For s = 0 To passInfo.NumTests
                Select Case s
                    Case 0
                        If passInfo.ExactTests <> 0 Then
                            passInfo.T(s).Active = 1
                            passInfo.T(s).ActAlpha = 0.0#
                            passInfo.T(s).PowerTrial = 0.0#
                        Else
                            passInfo.T(s).Active = 0
                            passInfo.T(s).ActAlpha = -1.7E+308
                            passInfo.T(s).PowerTrial = -1.7E+308
                        End If
                    Case 3, 4
                        passInfo.T(s).Active = 1
                        passInfo.T(s).ActAlpha = 0.0#
                        passInfo.T(s).PowerTrial = 0.0#
                    Case Else
                        passInfo.T(s).Active = 1
                        passInfo.T(s).ActAlpha = 0.0#
                        passInfo.T(s).PowerTrial = 0.0#
                End Select
            Next s
        Else
            passInfo.T(passInfo.WhichTest).Active = 1
            passInfo.T(passInfo.WhichTest).ActAlpha = 0.0#
            passInfo.T(passInfo.WhichTest).PowerTrial = 0.0#
        End If

        'Transfer alpha and beta from Grid to local base
        p2Info.Alpha = grid(3, column)
        p2Info.Beta = grid(4, column)
        p2Info.M = grid(5, column)
        If p2Info.M < 1 Then p2Info.M = 1.0#
        If passInfo.UseR = 1 Then
            p2Info.NRatio = grid(6, column)
        ElseIf (passInfo.UseR = 2) Then
            ' Row 6 is read as a percentage here, as in InitSampleSizeTests.
            p2Info.NRatio = (100.0# - grid(6, column)) / grid(6, column)
        End If
        'Assign group sizes
        BoundsCalculator2.ComputeBounds(passInfo.CC, passInfo.CC1, passInfo.UseR, p2Info.M, p2Info.P1H1.Value, p2Info.P2, grid(6, column), p2Info.N1, p2Info.N2, p2Info.M1, p2Info.M2)
        'Back out power from beta
        p2Info.Power = 1.0# - p2Info.Beta
        ' Runs after Alpha, Power, AltHypo and group sizes are set; value1 and value2 are then
        ' reset to sentinels.
        ComputeCriticalValues(p2Info)
        value1 = -1.7E+308
        value2 = -1.7E+308
    End Sub

End Module
