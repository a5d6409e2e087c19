' Turns a planned effect into the expected confidence-interval width for comparing the proportions
' of two groups. ComputeOddsRatioWidth first fills results with the expected 2×2 table implied by
' the group sizes, the group-2 proportion and the effect. It then lets options.CiMethod pick a
' limit routine, ComputeTableEstimates or ComputeConfidenceLimits, which has to run after the
' table and ZValue are set. options.IntervalType decides whether the width is the full span or the
' distance from the point estimate to one limit. The width goes back through the ByRef resultWidth
' and searchWidth arguments.
#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

Imports System.Math

Imports VB = Microsoft.VisualBasic
Imports SIO = System.IO
Imports SCG = System.Collections.Generic
Imports SWF = System.Windows.Forms
Imports SDC = System.Drawing.Color
Imports SDI = System.Drawing.Imaging

Partial Module ConfidenceCalculator

    ''' <summary>
    ''' Every argument is ByRef, so quantileProb, upperLimit, lowerLimit, width, resultWidth,
    ''' searchWidth and the results record are changed in the caller's variables. effect is read as
    ''' an odds ratio or as the group-1 proportion, depending on options.ParameterType.
    ''' </summary>
    Public Sub ComputeOddsRatioWidth(ByRef iterIndex As Integer, ByRef confLevel As Double, ByRef quantileProb As Double, ByRef upperLimit As Double, ByRef lowerLimit As Double, ByRef totalN As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef ratio As Double, ByRef effect As Double, ByRef p2 As Double, ByRef power As Double, ByRef width As Double, ByRef beta As Double, ByRef minWidth As Double, ByRef maxWidth As Double, ByRef resultWidth As Double, ByRef searchWidth As Double, ByRef lowerSearch As Double, ByRef upperSearch As Double, ByRef options As ConfidenceCalculator.CalcOptions, ByRef results As ModelTypes.SectionResults, ByRef panel As Pass2023.PanelFrm)

        ' odds1 is set only on the proportion branch, and referenceValue is read only by the
        ' one-sided branches. A ParameterType other than the two handled here leaves the group-1
        ' fields of results unchanged and referenceValue at 0.
        Dim referenceValue, odds1, odds2 As Double
        Select Case options.ParameterType
            Case Pass2023.Enums._ParmType.[OR]
                Dim adjustedP1 As Double
                ' Converts the odds ratio back to a group-1 proportion with p1 =
                ' OR·odds2/(1+OR·odds2). For example, p2 = 0.2 gives odds2 = 0.25, and effect 2
                ' then gives adjustedP1 = 0.5/1.5 ≈ 0.3333, so n1 = 100 yields 33.33 successes and
                ' 66.67 failures. A p2 of 1 makes odds2 infinite and the proportion NaN.
                odds2 = p2 / (1.0# - p2)
                adjustedP1 = effect * odds2 / (1.0# + effect * odds2)
                results.Successes1 = adjustedP1 * n1
                results.Failures1 = (1.0# - adjustedP1) * n1
                results.Proportion1 = adjustedP1
            Case Pass2023.Enums._ParmType.Prop
                ' Here effect is already the group-1 proportion. Its odds are kept so the
                ' one-sided branches can form the odds ratio.
                results.Successes1 = effect * n1
                results.Failures1 = (1.0# - effect) * n1
                results.Proportion1 = effect
                odds1 = effect / (1.0# - effect)
                odds2 = p2 / (1.0# - p2)
        End Select

        ' These counts are expected values rather than observed integers, so the table cells can
        ' be fractional.
        results.Successes2 = p2 * n2
        results.Failures2 = (1.0# - p2) * n2
        results.Proportion2 = p2

        ' The cells are filled as group-1 successes and failures, then group-2 successes and
        ' failures. The table-based limit routines read them from results.Table, so this must come
        ' before the CiMethod dispatch.
        results.Table.Alpha = results.Successes1
        results.Table.Beta = results.Failures1
        results.Table.Gamma = results.Successes2
        results.Table.Delta = results.Failures2

        results.N1 = n1
        results.N2 = n2
        results.TotalSuccesses = _
            results.Successes1 + results.Successes2
        results.TotalFailures = _
            results.Failures1 + results.Failures2
        results.TotalN = _
            results.N1 + results.N2
        ' If n1 + n2 is zero, this Double division gives NaN instead of raising an error.
        results.PooledProportion = _
            (results.Successes1 + results.Successes2) / _
            (results.N1 + results.N2)

        Dim method As Integer
        ' IntervalType 0 is two-sided, and 1 or any other value uses a one-sided quantile. Each
        ' branch repeats the same CiMethod dispatch and differs only in the quantile, the
        ' Temperature and how width is taken.
        Select Case options.IntervalType
            Case 0
                ' Splits the tail area in half: confLevel 0.95 gives quantileProb 0.975 and
                ' Temperature 0.05.
                quantileProb = 1.0# - (1.0# - confLevel) / 2.0#
                results.ZValue = Abs(DistributionFunctions.InverseNormalNewtonRefined(quantileProb))
                results.Table.Temperature = 1.0# - confLevel
                ' Each CiMethod maps to a method code. The table-based routine writes its limits
                ' into a field of results.Table that depends on that code, so the limits must be
                ' read from the matching field.
                Select Case options.CiMethod
                    Case 0
                        method = 5
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.DeltaLimit.Upper
                        lowerLimit = results.Table.DeltaLimit.Lower
                    Case 1
                        method = 20
                        ' This routine takes the four cell counts and ZValue directly and fills
                        ' its own limits record instead of the table.
                        ComputeConfidenceLimits(method, results.Successes1, results.Failures1, results.Successes2, results.Failures2, results.ZValue, results.Limits20)
                        upperLimit = results.Limits20.Upper
                        lowerLimit = results.Limits20.Lower
                    Case 2
                        method = 120
                        ComputeConfidenceLimits(method, results.Successes1, results.Failures1, results.Successes2, results.Failures2, results.ZValue, results.Limits120)
                        upperLimit = results.Limits120.Upper
                        lowerLimit = results.Limits120.Lower
                    Case 3
                        method = 3
                        ComputeTableEstimates(method, results.Table)
                        ' This method keeps its bounds as two separate values, NuLimit for the
                        ' upper bound and XiLimit for the lower.
                        upperLimit = results.Table.NuLimit
                        lowerLimit = results.Table.XiLimit
                    Case 4
                        method = 2
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.GammaLimit.Upper
                        lowerLimit = results.Table.GammaLimit.Lower
                    Case 5
                        method = 6
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.EpsilonLimit.Upper
                        lowerLimit = results.Table.EpsilonLimit.Lower
                    Case 6
                        method = 0
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.AlphaLimit.Upper
                        lowerLimit = results.Table.AlphaLimit.Lower
                    Case 7
                        method = 1
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.BetaLimit.Upper
                        lowerLimit = results.Table.BetaLimit.Lower
                End Select

                ' The two-sided width is the full span between the limits.
                width = upperLimit - lowerLimit

            Case 1
                ' The whole tail sits on one side, so confLevel 0.95 gives quantileProb 0.95 and
                ' Temperature 0.10, twice the two-sided value.
                quantileProb = confLevel
                results.ZValue = Abs(DistributionFunctions.InverseNormalNewtonRefined(quantileProb))
                results.Table.Temperature = 2.0# * (1.0# - confLevel)
                Select Case options.CiMethod
                    Case 0
                        method = 5
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.DeltaLimit.Upper
                        lowerLimit = results.Table.DeltaLimit.Lower
                    Case 1
                        method = 20
                        ComputeConfidenceLimits(method, results.Successes1, results.Failures1, results.Successes2, results.Failures2, results.ZValue, results.Limits20)
                        upperLimit = results.Limits20.Upper
                        lowerLimit = results.Limits20.Lower
                    Case 2
                        method = 120
                        ComputeConfidenceLimits(method, results.Successes1, results.Failures1, results.Successes2, results.Failures2, results.ZValue, results.Limits120)
                        upperLimit = results.Limits120.Upper
                        lowerLimit = results.Limits120.Lower
                    Case 3
                        method = 3
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.NuLimit
                        lowerLimit = results.Table.XiLimit
                    Case 4
                        method = 2
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.GammaLimit.Upper
                        lowerLimit = results.Table.GammaLimit.Lower
                    Case 5
                        method = 6
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.EpsilonLimit.Upper
                        lowerLimit = results.Table.EpsilonLimit.Lower
                    Case 6
                        method = 0
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.AlphaLimit.Upper
                        lowerLimit = results.Table.AlphaLimit.Lower
                    Case 7
                        method = 1
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.BetaLimit.Upper
                        lowerLimit = results.Table.BetaLimit.Lower
                End Select

                Select Case options.ParameterType
                    Case Pass2023.Enums._ParmType.[OR]
                        ' The point estimate is the odds ratio itself. For proportions it is the
                        ' ratio of the two odds, so p1 = 0.3333 and p2 = 0.2 give 0.5/0.25 = 2.
                        referenceValue = effect
                    Case Pass2023.Enums._ParmType.Prop
                        referenceValue = odds1 / odds2
                End Select

                ' The upper one-sided width is the distance from the estimate up to the upper
                ' limit. For example, an upper limit of 3.1 and an estimate of 2 give 1.1.
                width = upperLimit - referenceValue

            Case Else
                ' Any IntervalType other than 0 or 1 is treated as lower one-sided, with the same
                ' quantile and Temperature as the upper case.
                quantileProb = confLevel
                results.ZValue = Abs(DistributionFunctions.InverseNormalNewtonRefined(quantileProb))
                results.Table.Temperature = 2.0# * (1.0# - confLevel)
                Select Case options.CiMethod
                    Case 0
                        method = 5
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.DeltaLimit.Upper
                        lowerLimit = results.Table.DeltaLimit.Lower
                    Case 1
                        method = 20
                        ComputeConfidenceLimits(method, results.Successes1, results.Failures1, results.Successes2, results.Failures2, results.ZValue, results.Limits20)
                        upperLimit = results.Limits20.Upper
                        lowerLimit = results.Limits20.Lower
                    Case 2
                        method = 120
                        ComputeConfidenceLimits(method, results.Successes1, results.Failures1, results.Successes2, results.Failures2, results.ZValue, results.Limits120)
                        upperLimit = results.Limits120.Upper
                        lowerLimit = results.Limits120.Lower
                    Case 3
                        method = 3
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.NuLimit
                        lowerLimit = results.Table.XiLimit
                    Case 4
                        method = 2
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.GammaLimit.Upper
                        lowerLimit = results.Table.GammaLimit.Lower
                    Case 5
                        method = 6
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.EpsilonLimit.Upper
                        lowerLimit = results.Table.EpsilonLimit.Lower
                    Case 6
                        method = 0
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.AlphaLimit.Upper
                        lowerLimit = results.Table.AlphaLimit.Lower
                    Case 7
                        method = 1
                        ComputeTableEstimates(method, results.Table)
                        upperLimit = results.Table.BetaLimit.Upper
                        lowerLimit = results.Table.BetaLimit.Lower
                End Select

                Select Case options.ParameterType
                    Case Pass2023.Enums._ParmType.[OR]
                        referenceValue = effect
                    Case Pass2023.Enums._ParmType.Prop
                        referenceValue = odds1 / odds2
                End Select

                ' The lower one-sided width is measured from the lower limit up to the estimate.
                ' For example, an estimate of 2 and a lower limit of 1.4 give 0.6.
                width = referenceValue - lowerLimit
        End Select

        ' Both outputs receive the same width.
        resultWidth = width
        searchWidth = width

    End Sub


End Module
