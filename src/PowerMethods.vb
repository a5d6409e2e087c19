' Computes power and beta for comparing two proportions in a clustered design with an intraclass
' correlation. RunPowerTrial packs a BADetailType record into a one-column Double table.
' UpdateDesignState turns that table into a P2Type: hypothesis proportions, differences, ratios,
' ICC, sample-size factors and critical values. ComputeTrialPower then fills PowerTrial and
' BetaTrial, which RunPowerTrial copies back into the record. Other helpers reset iteration
' fields, load a data-sheet column into a DeltaXInfo, set result-grid column orders and permute
' labels. The value -1.7E+308 marks a missing or unset number throughout.
Imports System.Math

Partial Module PowerMethods
    ''' <summary>
    ''' Builds result so that result(i) = labels(order(i)). For example, order {2, 0, 1} with labels
    ''' {"a", "b", "c"} gives {"c", "a", "b"}. Every entry of order must be a valid index into
    ''' labels, or the read throws.
    ''' </summary>
    Private Sub ReorderLabels(ByVal order As Integer(),
                              ByVal labels As String(),
                              ByRef result As String())
        Dim NoValues As Integer
        Dim ValueNo As Integer
        Dim i As Integer

        ' This is the upper bound, not the count. An empty order gives -1, so ReDim produces an
        ' empty array and the loop body never runs.
        NoValues = order.Count - 1

        ' ReDim discards whatever array the caller passed in, so result always has exactly as many
        ' entries as order.
        ReDim result(NoValues)

        For ValueNo = 0 To NoValues
            i = order(ValueNo)
            result(ValueNo) = labels(i)

        Next

    End Sub
    ''' <summary>
    ''' Reads one column of table and fills parms from it. Rows read: 1 P1 under H1, 2 P2, 3 Alpha,
    ''' 4 Beta, 5/6 and 17/18 sample-size inputs, 7 P1 under H0, 16 ICC, 21/22 second-group factors.
    ''' Derived values are written back to rows 8–10 and 12–14, and the clamped ICC to row 16. The
    ''' two counters are zeroed and both results are set to the missing marker, so a caller starts
    ''' its search from a clean state.
    ''' </summary>
    Private Sub UpdateDesignState(ByRef counter1 As Integer,
                                  ByRef counter2 As Integer,
                                  ByRef column As Integer,
                                  ByRef result1 As Double,
                                  ByRef result2 As Double,
                                  ByRef parms As WinRatioTypes.P2Type,
                                  ByRef table As Double(,))

        ' The counters are only reset here. The column's data decides everything else.
        counter1 = 0

        counter2 = 0

        parms.P2 = table(2, column)

        ' A missing H0 proportion defaults to P2, so the null hypothesis becomes "no difference".
        ' Row 7 is updated in place, so the caller's table keeps the default.
        If table(7, column) = -1.7E+308 Then

            table(7, column) = parms.P2

        End If

        Dim status As Integer

        Dim wrt As Integer

        wrt = 0

        ' The first two calls pass the ParmType as the second argument and fill P1H1.Value and
        ' P1H0.Value from rows 1 and 7 with P2.
        ProportionMath.TransformProportionPair(wrt,
                                               parms.ParmType,
                                               table(1, column),
                                               parms.P2,
                                               parms.P1H1.Value,
                                               status)

        wrt = 0

        ProportionMath.TransformProportionPair(wrt,
                                               parms.ParmType,
                                               table(7, column),
                                               parms.P2,
                                               parms.P1H0.Value,
                                               status)

        wrt = 2

        Dim p As Integer

        p = 1

        ' Calls whose arguments are (2, 1) feed the Difference field, and calls with (2, 2) feed
        ' the Ratio field. Both are worked from the Value just set and P2. Value must therefore be
        ' filled first.
        ProportionMath.TransformProportionPair(wrt,
                                               p,
                                               parms.P1H1.Difference,
                                               parms.P2,
                                               parms.P1H1.Value,
                                               status)

        p = 2

        wrt = 2

        ProportionMath.TransformProportionPair(p,
                                               wrt,
                                               parms.P1H1.Ratio,
                                               parms.P2,
                                               parms.P1H1.Value,
                                               status)


        ' Rows 8–10 receive the H1 value, difference and ratio. These rows are output only and are
        ' never read back in this module.
        table(8, column) = parms.P1H1.Value

        table(9, column) = parms.P1H1.Difference

        table(10, column) = parms.P1H1.Ratio

        p = 2

        wrt = 1

        ProportionMath.TransformProportionPair(p,
                                               wrt,
                                               parms.P1H0.Difference,
                                               parms.P2,
                                               parms.P1H0.Value,
                                               status)


        p = 2

        wrt = 2

        ProportionMath.TransformProportionPair(p,
                                               wrt,
                                               parms.P1H0.Ratio,
                                               parms.P2,
                                               parms.P1H0.Value,
                                               status)

        ' Rows 12–14 mirror rows 8–10 for the null hypothesis.
        table(12, column) = parms.P1H0.Value

        table(13, column) = parms.P1H0.Difference

        table(14, column) = parms.P1H0.Ratio

        parms.Alpha = table(3, column)

        parms.Beta = table(4, column)

        ' The sign is dropped and the result is capped just below 1. For example, -0.3 becomes 0.3
        ' and 1.2 becomes 0.9999999. The capped value replaces row 16.
        parms.ICC = Abs(table(16, column))

        If parms.ICC >= 1 Then parms.ICC = 0.9999999

        table(16, column) = parms.ICC

        Dim kValue, mValue As Double

        kValue = -1

        mValue = -1

        ' Group 1 is computed with -1 passed for both the k and m arguments. Group 2 uses the same
        ' rows again (17/18 hold K1 and M1 from RunPowerTrial) but adds rows 21/22 as k and m.
        PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(table(5, column),
                                                                  kValue,
                                                                  table(6, column),
                                                                  mValue,
                                                                  parms.ICC,
                                                                  parms.K1,
                                                                  parms.MM1,
                                                                  parms.N1,
                                                                  parms.M1)

        kValue = table(21, column)

        mValue = table(22, column)

        PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(table(17, column),
                                                                  kValue,
                                                                  table(18, column),
                                                                  mValue,
                                                                  parms.ICC,
                                                                  parms.K2,
                                                                  parms.MM2,
                                                                  parms.N2,
                                                                  parms.M2)

        ' Power must be set before ComputeZCritical, which receives the whole parms record,
        ' including Alpha, Beta and the sample-size fields filled above.
        parms.Power = 1 - parms.Beta

        PowerCalculator6.ComputeZCritical(parms)

        ' Both outputs start as the missing marker, so a caller comparing old and new results sees
        ' no previous value.
        result1 = -1.7E+308

        result2 = -1.7E+308

    End Sub
    ''' <summary>
    ''' Prepares the record for a fresh iteration. It clears the Finish flag and the iteration count
    ''' and rebuilds Beta from Power. It also writes K1, KK2, Alpha and Beta into rows 1–4 of column
    ''' detail.J.
    ''' </summary>
    Private Sub ResetTrialState(ByRef detail As DesignCalculations.BADetailType,
                                ByRef table As Double(,))

        detail.Finish = 0

        detail.iter = 0

        detail.Beta = 1 - detail.Power

        ' Old1 and Old2 are set to the missing marker, so the first comparison cannot match a
        ' leftover value.
        detail.Old1 = -1.7E+308

        detail.Old2 = -1.7E+308

        table(1, detail.J) = detail.K1

        table(2, detail.J) = detail.KK2

        table(4, detail.J) = detail.Alpha

        table(3, detail.J) = detail.Beta


    End Sub
    ''' <summary>
    ''' Runs one power evaluation for the current record. It fills column 1 of a scratch table,
    ''' derives parameters through UpdateDesignState and computes power through ComputeTrialPower.
    ''' The sample sizes and power results are then copied back into detail.
    ''' </summary>
    Private Sub RunPowerTrial(ByRef detail As DesignCalculations.BADetailType)

        Dim flag1, flag2 As Integer

        Dim One As Double(,)

        Dim P As New WinRatioTypes.P2Type

        Dim whichTest As Integer

        whichTest = detail.WhichTest

        ' Rows 0–22 and columns 0–1 are allocated. Only column 1 (PlotNo) is filled, and row 0 and
        ' column 0 stay zero.
        ReDim One(22, 1)

        Dim PlotNo As Integer

        PlotNo = 1

        One(1, PlotNo) = detail.P1

        One(2, PlotNo) = detail.P2

        One(3, PlotNo) = detail.Alpha

        One(4, PlotNo) = detail.Beta

        ' K1 and M1 go into both rows 5/6 and rows 17/18, because UpdateDesignState reads each
        ' pair for a different group.
        One(5, PlotNo) = detail.K1

        One(17, PlotNo) = detail.K1

        One(21, PlotNo) = detail.K2

        One(6, PlotNo) = detail.M1

        One(18, PlotNo) = detail.M1

        One(22, PlotNo) = detail.M2

        ' Delta is the H0 proportion. If it holds the missing marker, UpdateDesignState replaces
        ' it with P2.
        One(7, PlotNo) = detail.Delta

        One(16, PlotNo) = detail.Ro

        ' ParmType 0 sends ComputeTrialPower to its difference branch when WhichTest is neither 0
        ' nor 1.
        P.ParmType = 0

        ' Codes 1–3 map to right, left and two-sided alternatives. Any other code is stored
        ' unchanged, and ComputeTrialPower then treats it as two-sided.
        Select Case detail.AltHypo

            Case 1

                P.AltHypo = Pass2023.Enums._AltHypo.OneSidedRight

            Case 2

                P.AltHypo = Pass2023.Enums._AltHypo.OneSidedLeft

            Case 3

                P.AltHypo = Pass2023.Enums._AltHypo.TwoSided

            Case Else

                P.AltHypo = detail.AltHypo

        End Select

        Dim c1, c2 As Double

        UpdateDesignState(flag1,
                          flag2,
                          PlotNo,
                          c1,
                          c2,
                          P,
                          One)


        ComputeTrialPower(P,
                          whichTest)

        ' The copy-back order is irrelevant, since every field comes from P after both calls have
        ' finished.
        detail.K1 = P.K1

        detail.KK2 = P.KK2

        detail.K2 = P.K2

        detail.N1 = P.N1

        detail.N2 = P.N2

        detail.PowerTrial = P.PowerTrial

        detail.BetaTrial = P.BetaTrial

    End Sub
    ''' <summary>
    ''' Computes power and beta for one parameter set. First u, the magnitude of the critical value,
    ''' is found for the chosen alternative. Then a null-scale standard error (t1Den), an
    ''' alternative-scale standard error (t1Num) and an effect z1 are chosen per test kind. The tail
    ''' areas are read from the resulting standardized values.
    ''' </summary>
    Private Sub ComputeTrialPower(ByRef parms As WinRatioTypes.P2Type,
                                  ByRef testKind As Integer)

        Dim t1Den, t1Num, z1, z2, t1Alpha1, t1Alpha2 As Double

        Dim w, w1, w2 As Double


        ' M1 and M2 act as the group weights in every standard-error call and in the pooled
        ' proportion.
        w1 = parms.M1

        w2 = parms.M2

        Select Case parms.AltHypo

            Case Pass2023.Enums._AltHypo.OneSidedRight

                'H1: P1 - P2 - Diff > 0

                t1Alpha1 = parms.Alpha 'alpha for Trial 1

            Case Pass2023.Enums._AltHypo.OneSidedLeft

                'H1: p1 - p2 - Diff < 0
                t1Alpha1 = 1 - parms.Alpha 'alpha for Trial 1

            Case Else

                'H1 two-sided: p1 - p2 - Diff < 0 or   p1 - p2 - Diff > 0
                t1Alpha1 = parms.Alpha / 2 'alpha for Trial 1

        End Select

        Dim u As Double

        u = DistributionFunctions.InverseNormalNewtonRefined(t1Alpha1)

        ' Abs makes u a nonnegative magnitude. The one-sided-left input 1 - alpha and the right
        ' input alpha then yield the same u, and the sign is applied in the second Select.
        u = Abs(u)

        Select Case testKind

            Case 0

                ' The pooled proportion is weighted by group size. For example, with w1 = w2 = 10,
                ' P1 = 0.5 and P2 = 0.3, w = (3 + 5) / 20 = 0.4. The denominator standard error
                ' uses w for both groups, while the numerator uses the separate proportions.
                w = (w2 * parms.P2 + w1 * parms.P1H1.Value) / (w1 + w2)

                t1Den = PowerCalculator24.ComputeStandardError2(w,
                                                                w,
                                                                w1,
                                                                w2,
                                                                -1)

                t1Num = PowerCalculator24.ComputeStandardError2(parms.P1H1.Value,
                                                                parms.P2,
                                                                w1,
                                                                w2,
                                                                -1)

                z1 = parms.P1H1.Value - parms.P2 - parms.P1H0.Difference

            Case 1

                ' Test kind 1 uses the unpooled standard error for both scales, so t1Den equals
                ' t1Num.
                t1Den = PowerCalculator24.ComputeStandardError2(parms.P1H1.Value,
                                                                parms.P2,
                                                                w1,
                                                                w2,
                                                                -1)

                t1Num = PowerCalculator24.ComputeStandardError2(parms.P1H1.Value,
                                                                parms.P2,
                                                                w1,
                                                                w2,
                                                                -1)

                z1 = parms.P1H1.Value - parms.P2 - parms.P1H0.Difference

            Case Else

                ' For other test kinds, the null-scale standard error comes from the bounds that
                ' SolveOddsRatioBounds returns. The call uses the H0 difference for ParmType 0 or
                ' 1 and the H0 ratio for ParmType 2.
                Select Case parms.ParmType

                    Case 0, 1

                        Dim lowBound, highBound As Double

                        Dim ss As Integer = 0

                        PowerCalculator24.SolveOddsRatioBounds(ss,
                                                               w1,
                                                               w2,
                                                               parms.P1H1.Value,
                                                               parms.P2,
                                                               parms.P1H0.Difference,
                                                               lowBound,
                                                               highBound)

                        t1Den = PowerCalculator24.ComputeStandardError2(lowBound,
                                                                        highBound,
                                                                        w1,
                                                                        w2,
                                                                        -1)

                        t1Num = PowerCalculator24.ComputeStandardError2(parms.P1H1.Value,
                                                                        parms.P2,
                                                                        w1,
                                                                        w2,
                                                                        -1)

                        z1 = parms.P1H1.Value - parms.P2 - parms.P1H0.Difference

                    Case 2

                        Dim lc As Integer = 1

                        Dim lowBound, highBound As Double

                        PowerCalculator24.SolveOddsRatioBounds(lc,
                                                               w1,
                                                               w2,
                                                               parms.P1H1.Value,
                                                               parms.P2,
                                                               parms.P1H0.Ratio,
                                                               lowBound,
                                                               highBound)

                        ' In the ratio branch, the H0 ratio is passed to ComputeStandardError2
                        ' where the other branches pass -1.
                        t1Den = PowerCalculator24.ComputeStandardError2(lowBound,
                                                                        highBound,
                                                                        w1,
                                                                        w2,
                                                                        parms.P1H0.Ratio)
                        t1Num = PowerCalculator24.ComputeStandardError2(parms.P1H1.Value,
                                                                        parms.P2,
                                                                        w1,
                                                                        w2,
                                                                        parms.P1H0.Ratio)

                        ' The effect is measured as P1 - Ratio·P2, so it is zero when P1 equals
                        ' the H0 ratio times P2.
                        z1 = parms.P1H1.Value - parms.P2 * parms.P1H0.Ratio

                End Select

        End Select

        Select Case parms.AltHypo

            Case Pass2023.Enums._AltHypo.OneSidedRight

                ' Right-sided power is the area below z2 = (z1 - u·t1Den)/t1Num, and beta is its
                ' complement.
                z2 = (z1 - u * t1Den) / t1Num

                t1Alpha1 = DistributionFunctions.NormalCdf2(z2)

                t1Alpha2 = 1 - t1Alpha1

            Case Pass2023.Enums._AltHypo.OneSidedLeft

                ' For the left alternative the shift is +u·t1Den. The area below z2 is taken as
                ' beta, and power is its complement.
                z2 = (z1 + u * t1Den) / t1Num

                t1Alpha2 = DistributionFunctions.NormalCdf2(z2)

                t1Alpha1 = 1 - t1Alpha2


            Case Else

                ' Both tails are combined. For example, with z1 = 0.2, u = 1.96 and both errors
                ' 0.1, the two values are 0.04 and 3.96. Power is the area below 0.04 plus the
                ' area above 3.96.
                z2 = (z1 - u * t1Den) / t1Num

                t1Alpha2 = DistributionFunctions.NormalCdf2(z2)

                z2 = (z1 + u * t1Den) / t1Num

                t1Alpha1 = DistributionFunctions.NormalCdf2(z2)

                t1Alpha1 = t1Alpha2 + 1 - t1Alpha1

                t1Alpha2 = 1 - t1Alpha1


        End Select

        parms.PowerTrial = t1Alpha1

        parms.BetaTrial = t1Alpha2

    End Sub
    ''' <summary>
    ''' Loads the first variable named in panel.Values2(0) into info. ValueArray is 1-based, with
    ''' one slot per row up to the last non-empty row. ValueType 1 also scales the values to sum to
    ''' 1. Each failure stores a resource message in Description and returns early, which can leave
    ''' SetCount and a partly filled ValueArray behind.
    ''' </summary>
    Private Sub LoadPanelValues(ByVal ValueType As Integer,
                                ByRef info As DesignCalculations.DeltaXInfo,
                                ByRef panel As PanelObjects.PanelObjType,
                                ByRef form As Pass2023.PanelFrm)


        Dim varNo As Integer

        Dim X As Integer

        Dim vname As String

        Dim varIndices As Integer()

        Dim vt As Integer

        Dim GM As ConfigValues.ValueType

        vt = 1

        ' The name is trimmed and upper-cased before ExpandCellIndices resolves it into sheet
        ' variable indices, returning the count in X.
        vname = UCase(Trim(panel.Values2(0)))

        X = 0

        PanelRangeParser.ExpandCellIndices(vt,
                                           vname,
                                           X,
                                           varIndices,
                                           form.DataSheet)

        Dim v As Integer

        Dim Sum As Double

        Dim ErrMsg(10) As String

        ' Only ValueType 0 and 1 get messages. Any other value leaves ErrMsg empty and skips both
        ' storage cases in the loop.
        Select Case ValueType

            Case 0

                ErrMsg(1) = StringTable.GetResourceString(256298)

                ErrMsg(2) = StringTable.GetResourceString(256428)

                ErrMsg(3) = StringTable.GetResourceString(256558)

            Case 1

                ErrMsg(1) = StringTable.GetResourceString(256653)

                ErrMsg(2) = StringTable.GetResourceString(256791)

                ErrMsg(3) = StringTable.GetResourceString(256929)

        End Select

        ' X below 1 ends the load with the first message. Otherwise only the first index, varIndices(1),
        ' is read.
        If X < 1 Then

            info.Description = ErrMsg(1)

            Exit Sub

        End If

        GM.VarNo = varIndices(1)

        ' The last non-empty row of the variable sets how many rows are read. Blank cells in
        ' between are still read and will hit the missing-marker check.
        varNo = FormatSettings.FindLastNonEmptyRow(form.DataSheet,
                                                   GM.VarNo)

        If varNo < 1 Then

            info.Description = ErrMsg(2)

            Exit Sub

        End If

        info.SetCount = varNo

        ' The bound is SetCount, so slot 0 is unused and rows 1..SetCount map directly to indices.
        ReDim info.ValueArray(info.SetCount)

        info.Label = form.DataSheet.Data.VariableNames(varIndices(1))

        Sum = 0

        For v = 1 To varNo

            GM.Row = v

            Dim yy As Double

            yy = FormatSettings.ReadVariableValue(GM,
                                                  form.DataSheet)

            Select Case ValueType

                Case 0

                    ' A missing cell stops the load at once. Values before it stay in ValueArray.
                    If yy = -1.7E+308 Then

                        info.Description = ErrMsg(3)

                        Exit Sub

                    Else

                        info.ValueArray(v) = yy

                    End If

                Case 1

                    If yy = -1.7E+308 Then

                        info.Description = ErrMsg(3)

                        Exit Sub

                    Else

                        info.ValueArray(v) = yy

                        Sum = Sum + yy

                    End If

            End Select

        Next

        If ValueType = 1 Then

            ' Scaling needs a positive sum. For example, 2, 3 and 5 become 0.2, 0.3 and 0.5, while
            ' a zero or negative sum leaves the raw values.
            If Sum > 0 Then

                For v = 1 To varNo

                    info.ValueArray(v) = info.ValueArray(v) / Sum

                Next

            End If

        End If


    End Sub
    ''' <summary>
    ''' Allocates an 8×2×1×1×1 grid and sets ColumnOrder only on the cells whose first index is 0 or
    ''' 1 and whose second index is 0 or 1. Cells with first index 2–7 get no order here.
    ''' </summary>
    Private Sub InitModelTables(ByRef af As PriorModule.TableContainer)

        af.ResultGrid = New StatisticsModule.TableCell(7,
                                                       1,
                                                       0,
                                                       0,
                                                       0) {}

        ' With second index 0, the order has 14 entries and leaves out source column 1, which the
        ' trailing comments label P2. The same list is used for first index 0 and 1.
        With af.ResultGrid(0, 0, 0, 0, 0)

            ReDim .ColumnOrder(13)

            .ColumnOrder(0) = 0           'P1
            .ColumnOrder(1) = 7           'Diff
            .ColumnOrder(2) = 8           'Ratio
            .ColumnOrder(3) = 9           'Alpha
            .ColumnOrder(4) = 22           'Beta
            .ColumnOrder(5) = 23           '1-Beta
            .ColumnOrder(6) = 24           'K1'
            .ColumnOrder(7) = 10              'Delta'
            .ColumnOrder(8) = 11              'Ratio'

            .ColumnOrder(9) = 16              'NInty
            .ColumnOrder(10) = 17              'Ninty
            .ColumnOrder(11) = 18              'Ninty

            .ColumnOrder(12) = 15             'Delta
            .ColumnOrder(13) = 13             'ICC

        End With

        With af.ResultGrid(1, 0, 0, 0, 0)

            ReDim .ColumnOrder(13)

            .ColumnOrder(0) = 0           'P1
            .ColumnOrder(1) = 7           'Diff
            .ColumnOrder(2) = 8           'Ratio
            .ColumnOrder(3) = 9           'Alpha
            .ColumnOrder(4) = 22           'Beta
            .ColumnOrder(5) = 23           '1-Beta
            .ColumnOrder(6) = 24           'K1'
            .ColumnOrder(7) = 10              'Delta'
            .ColumnOrder(8) = 11              'Ratio'

            .ColumnOrder(9) = 16              'NInty
            .ColumnOrder(10) = 17              'Ninty
            .ColumnOrder(11) = 18              'Ninty

            .ColumnOrder(12) = 15             'Delta
            .ColumnOrder(13) = 13             'ICC

        End With

        ' With second index 1, source column 1 (P2) is inserted at position 1, so the list grows
        ' to 15 entries. The remaining columns keep their relative order.
        With af.ResultGrid(0, 1, 0, 0, 0)


            ReDim .ColumnOrder(14)

            .ColumnOrder(0) = 0          '  P1
            .ColumnOrder(1) = 1          '  P2
            .ColumnOrder(2) = 7          '  Diff
            .ColumnOrder(3) = 8          '  Ratio
            .ColumnOrder(4) = 9          '   Alpha
            .ColumnOrder(5) = 22          '   Beta
            .ColumnOrder(6) = 23          '   1-Beta
            .ColumnOrder(7) = 24          '   K1'
            .ColumnOrder(8) = 10             ' Delta
            .ColumnOrder(9) = 11             ' Ratio
            .ColumnOrder(10) = 16              'NInty
            .ColumnOrder(11) = 17              'Ninty
            .ColumnOrder(12) = 18              'Ninty
            .ColumnOrder(13) = 15              'Delta
            .ColumnOrder(14) = 13              'ICC

        End With

        With af.ResultGrid(1, 1, 0, 0, 0)

            ReDim .ColumnOrder(14)

            .ColumnOrder(0) = 0          '  P1
            .ColumnOrder(1) = 1          '  P2
            .ColumnOrder(2) = 7          '  Diff
            .ColumnOrder(3) = 8          '  Ratio
            .ColumnOrder(4) = 9          '   Alpha
            .ColumnOrder(5) = 22          '   Beta
            .ColumnOrder(6) = 23          '   1-Beta
            .ColumnOrder(7) = 24          '   K1'
            .ColumnOrder(8) = 10             ' Delta
            .ColumnOrder(9) = 11             ' Ratio
            .ColumnOrder(10) = 16              'NInty
            .ColumnOrder(11) = 17              'Ninty
            .ColumnOrder(12) = 18              'Ninty
            .ColumnOrder(13) = 15              'Delta
            .ColumnOrder(14) = 13              'ICC

        End With

    End Sub

    Private Enum ParmKind As Integer
        Zero = 0
        One = 1
        Two = 2
    End Enum

    Private Enum RowIndex As Integer
        Zero = 0
        One = 1
        Two = 2
        Three = 3
        Four = 4
        Five = 5
        Six = 6
        Seven = 7
    End Enum

    Private Enum TestKind As Integer
        Zero = 0
        One = 1
        Two = 2
    End Enum

    Private Enum TableSlot As Integer
        Zero = 0
        One = 1
        Two = 2
        Three = 3
        Four = 4
        Five = 5
        Six = 6
        Seven = 7
    End Enum

    ''' <summary>
    ''' The members cover every index used in the ColumnOrder lists above, plus 3, 5, 12 and 21.
    ''' </summary>
    Private Enum TableIndexMap As Integer
        Zero = 0
        One = 1
        Three = 3
        Five = 5
        Seven = 7
        Eight = 8
        Nine = 9
        Ten = 10
        Eleven = 11
        Sixteen = 16
        Seventeen = 17
        Eighteen = 18
        Fifteen = 15
        Twelve = 12
        Thirteen = 13
        TwentyOne = 21
        TwentyTwo = 22
        TwentyThree = 23
        TwentyFour = 24
    End Enum

    Private Enum OutputKind As Integer
        Zero = 0
        One = 1
        Two = 2
    End Enum
End Module
