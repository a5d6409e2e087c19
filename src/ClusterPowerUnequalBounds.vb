' Computes power for comparing two groups' proportions in designs that carry an ICC, against an
' upper and a lower limit. RunDetailCalculation packs a detail record into one column of a Parms2
' matrix addressed by RowIndex. ComputeResults turns those rows into a P2Type record, with
' transformed proportions, a clamped ICC, per-group sample-size factors and critical values, and
' writes the derived rows back. ComputeTrialPower then turns that record into power and beta for
' the two limits, while ComputePowerAndBeta gives one- or two-sided power against a single null
' value. LoadPanelData reads one spreadsheet column into a DeltaXInfo, and InitializeCellTables
' fills the result-grid column layouts.
Imports System.Math
Partial Module ClusterPowerUnequalBounds

    ''' <summary>
    ''' mapped gets one label per entry of indices, so every entry must be a valid index into
    ''' labels.
    ''' </summary>
    Private Sub MapLabels(ByVal indices() As Integer, ByVal labels() As String, ByRef mapped() As String)
        Dim ColCount As Integer
        ' Count - 1 is the top index, so ReDim gives mapped one slot per index; an empty indices
        ' array yields ReDim mapped(-1), an empty array, and the loop does not run.
        ColCount = indices.Count - 1
        ReDim mapped(ColCount)
        Dim i As Integer
        For i = 0 To ColCount
            mapped(i) = labels(indices(i))
        Next
    End Sub
    ''' <summary>
    ''' Reads column jj of Parms2 into AA and writes the derived rows back into that same column, so
    ''' Parms2 is both input and output; min and max only come back as the -1.7E+308 sentinel and
    ''' k1, k2 as zero.
    ''' </summary>
    Private Sub ComputeResults(ByRef k1 As Integer, ByRef k2 As Integer, ByRef jj As Integer,
                                ByRef min As Double, ByRef max As Double, ByRef AA As WinRatioTypes.P2Type,
                                ByRef Parms2(,) As Double)
        k1 = 0
        k2 = 0
        AA.P2 = Parms2(2, jj)            ' assume this column in numeric 
        ' -1.7E+308 marks an unset cell throughout this module; an unset upper limit falls back to
        ' the group 2 proportion, so the upper bound then sits at P2 itself.
        If Parms2(RowIndex.UpperEuRow, jj) = -1.7E+308 Then
            Parms2(RowIndex.UpperEuRow, jj) = AA.P2
        End If
        Dim CC1, CC2 As Double
        Dim i As Integer
        ' Mode 0 calls, with AA.ParmType as the kind, fill the Value of the alternative, upper and
        ' lower records from the group 1 rate, upper-limit and lower-limit rows, each paired with
        ' P2; i is overwritten by every call and not read here.
        ProportionMath.TransformProportionPair(0, AA.ParmType, Parms2(RowIndex.RateP1Row, jj), AA.P2, AA.P1H1.Value, i)
        ProportionMath.TransformProportionPair(0, AA.ParmType, Parms2(RowIndex.UpperEuRow, jj), AA.P2, AA.P1H0U.Value, i)
        ProportionMath.TransformProportionPair(0, AA.ParmType, Parms2(RowIndex.LowerLimitRow, jj), AA.P2, AA.P1H0L.Value, i)

        ' Mode 2 calls pair each Value with P2 to get the difference form (kind 1) and the ratio
        ' form (kind 2), and all three forms are stored in their own rows.
        ProportionMath.TransformProportionPair(2, 1, AA.P1H1.Difference, AA.P2, AA.P1H1.Value, i)
        ProportionMath.TransformProportionPair(2, 2, AA.P1H1.Ratio, AA.P2, AA.P1H1.Value, i)
        Parms2(RowIndex.Group1ValueRow, jj) = AA.P1H1.Value                 ' store the value
        Parms2(RowIndex.Group1DifferenceRow, jj) = AA.P1H1.Difference        ' store difference
        Parms2(RowIndex.Group1RatioRow, jj) = AA.P1H1.Ratio             ' store ratio

        ProportionMath.TransformProportionPair(2, 1, AA.P1H0U.Difference, AA.P2, AA.P1H0U.Value, i)
        ProportionMath.TransformProportionPair(2, 1, AA.P1H0L.Difference, AA.P2, AA.P1H0L.Value, i)
        ProportionMath.TransformProportionPair(2, 2, AA.P1H0.Ratio, AA.P2, AA.P1H0.Value, i)
        ProportionMath.TransformProportionPair(2, 2, AA.P1H0U.Ratio, AA.P2, AA.P1H0U.Value, i)
        ProportionMath.TransformProportionPair(2, 2, AA.P1H0L.Ratio, AA.P2, AA.P1H0L.Value, i)
        Parms2(RowIndex.UpperValueRow, jj) = AA.P1H0U.Value
        Parms2(RowIndex.UpperDifferenceRow, jj) = AA.P1H0U.Difference
        Parms2(RowIndex.UpperRatioRow, jj) = AA.P1H0U.Ratio
        Parms2(RowIndex.LowerValueRow, jj) = AA.P1H0L.Value
        Parms2(RowIndex.LowerDifferenceRow, jj) = AA.P1H0L.Difference
        Parms2(RowIndex.LowerRatioRow, jj) = AA.P1H0L.Ratio

        AA.Alpha = Parms2(RowIndex.AlphaRow, jj)
        AA.Beta = Parms2(4, jj)
        ' ICC is taken as its magnitude and kept below 1, e.g. -0.3 becomes 0.3 and 1.2 becomes
        ' 0.9999999; the cleaned value is written back so the row matches what the sample-size
        ' calls receive.
        AA.ICC = Abs(Parms2(RowIndex.IccRow, jj))
        If AA.ICC >= 1.0# Then
            AA.ICC = 0.9999999#
        End If
        Parms2(RowIndex.IccRow, jj) = AA.ICC
        ' Group 1 passes -1 for both CC arguments, while group 2 passes the SecondK2Row and
        ' SecondM2Row cells; as RunDetailCalculation fills them, K2Row and M2Row hold the group 1
        ' K1 and M1, and the Second rows hold the group 2 K2 and M2.
        CC1 = -1.0#
        CC2 = -1.0#

        PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(Parms2(RowIndex.K1Row, jj), CC1, Parms2(6, jj), CC2, AA.ICC, AA.K1, AA.MM1, AA.N1, AA.M1)
        CC1 = Parms2(RowIndex.SecondK2Row, jj)
        CC2 = Parms2(RowIndex.SecondM2Row, jj)
        PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(Parms2(RowIndex.K2Row, jj), CC1, Parms2(RowIndex.M2Row, jj), CC2, AA.ICC, AA.K2, AA.MM2, AA.N2, AA.M2)
        ' Power is the complement of the Beta in row 4, e.g. Beta 0.2 gives 0.8.
        AA.Power = 1.0# - AA.Beta
        PowerCalculator6.ComputeZCritical(AA)
        min = -1.7E+308               ' min
        max = -1.7E+308              ' max

    End Sub

    ''' <summary>
    ''' Resets the iteration fields of ro and copies K1, KK2, Alpha and Beta into column ro.J of
    ''' Parms2 at literal rows 1, 2, 4 and 3, not through RowIndex; Beta is recomputed from Power
    ''' first, so Parms2 receives the complement of the current Power.
    ''' </summary>
    Private Sub StoreDetailResults(ByRef ro As DesignCalculations.BADetailType, ByRef Parms2(,) As Double)

        'increment each variable in turn from start to finish
        ro.Finish = 0           'keeps going for other variable
        ro.iter = 0
        ro.Beta = 1.0# - ro.Power    ' calculate beta
        ro.Old1 = -1.7E+308             ' makes sure first time gets called
        ro.Old2 = -1.7E+308
        Parms2(1, ro.J) = ro.K1
        Parms2(2, ro.J) = ro.KK2
        Parms2(4, ro.J) = ro.Alpha
        Parms2(3, ro.J) = ro.Beta
    End Sub

    'form final trial power
    Private Sub RunDetailCalculation(ByRef ro As DesignCalculations.BADetailType)
        Dim Parms2(,) As Double
        Dim k1, k2, jj, testType As Integer
        Dim min, max As Double
        Dim AA As WinRatioTypes.P2Type
        testType = ro.WhichTest
        ' A 26-by-2 matrix holds one case: rows 0 to 25 cover every RowIndex value, and column 1
        ' carries the case.
        ReDim Parms2(25, 1)
        jj = 1
        Parms2(RowIndex.RateP1Row, jj) = ro.P1
        Parms2(2, jj) = ro.P2
        Parms2(RowIndex.AlphaRow, jj) = ro.Alpha
        Parms2(4, jj) = ro.Beta
        ' Both K1Row and K2Row get the group 1 K1, and the group 2 K2 goes to SecondK2Row; the M
        ' values follow the same split at row 6, M2Row and SecondM2Row, matching how
        ' ComputeResults feeds its two sample-size calls.
        Parms2(RowIndex.K1Row, jj) = ro.K1
        Parms2(RowIndex.K2Row, jj) = ro.K1
        Parms2(RowIndex.SecondK2Row, jj) = ro.K2
        Parms2(6, jj) = ro.M1
        Parms2(RowIndex.M2Row, jj) = ro.M1
        Parms2(RowIndex.SecondM2Row, jj) = ro.M2
        Parms2(RowIndex.UpperEuRow, jj) = ro.EU
        Parms2(RowIndex.LowerLimitRow, jj) = ro.EL
        Parms2(RowIndex.IccRow, jj) = ro.Ro
        ' AA.ParmType is fixed at 0 for the mode 0 transforms in ComputeResults, whatever
        ' ro.ParmType holds.
        AA.ParmType = 0
        ' Codes 1, 2 and 3 map to right, left and two-sided; any other code is assigned to AltHypo
        ' unchanged.
        Select Case ro.AltHypo
            Case 1
                AA.AltHypo = Pass2023.Enums._AltHypo.OneSidedRight
            Case 2
                AA.AltHypo = Pass2023.Enums._AltHypo.OneSidedLeft
            Case 3
                AA.AltHypo = Pass2023.Enums._AltHypo.TwoSided
            Case Else
                AA.AltHypo = ro.AltHypo
        End Select
        ' Order matters: ComputeResults fills the proportions, sizes and alpha that
        ' ComputeTrialPower reads, and only the sizes and the trial power and beta are copied back
        ' to ro.
        ComputeResults(k1, k2, jj, min, max, AA, Parms2)
        ComputeTrialPower(AA, ro.WhichTest, ro.ParmType)
        ro.K1 = AA.K1
        ro.KK2 = AA.KK2
        ro.K2 = AA.K2
        ro.N1 = AA.N1
        ro.N2 = AA.N2
        ro.PowerTrial = AA.PowerTrial
        ro.BetaTrial = AA.BetaTrial
    End Sub

    ' Calculate the trial power.
    Private Sub ComputeTrialPower(ByRef aa As WinRatioTypes.P2Type, ByRef testType As Integer, ByRef ParmType As Integer)
        '
        ' Calculated the actual power (1-beta) given the input parameters.
        '
        Dim sd1, sd2, zbeta, zalpha, x1, x2, v1, v2, Delta, Ratio As Double

        sd1 = aa.M1
        sd2 = aa.M2
        Dim alp As Double
        ' Both quantiles are taken at the one-sided Alpha and forced to opposite signs, so zbeta
        ' holds +z and zalpha holds -z of the same magnitude, e.g. about +1.645 and -1.645 for
        ' Alpha 0.05.
        alp = 1 - aa.Alpha
        zbeta = DistributionFunctions.InverseNormalNewtonRefined(alp)
        zalpha = DistributionFunctions.InverseNormalNewtonRefined(aa.Alpha)
        zbeta = Abs(zbeta)
        zalpha = -Abs(zalpha)
        ' testType 0 takes the null standard error at the M-weighted mean of the two proportions,
        ' e.g. M1 10, M2 30, P1 0.4, P2 0.2 gives Delta (30*0.2 + 10*0.4)/40 = 0.25; testType 1
        ' uses the alternative standard error for both. Any other testType leaves v1, v2, x1 and
        ' x2 at zero.
        Select Case testType
            Case 0
                Delta = (sd2 * aa.P2 + sd1 * aa.P1H1.Value) / (sd1 + sd2)
                v1 = PowerCalculator24.ComputeStandardError2(Delta, Delta, sd1, sd2, -1.0#)
                v2 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                x1 = aa.P1H1.Value - aa.P2 - aa.P1H0U.Difference
                x2 = aa.P1H1.Value - aa.P2 - aa.P1H0L.Difference
            Case 1
                v1 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                v2 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                x1 = aa.P1H1.Value - aa.P2 - aa.P1H0U.Difference
                x2 = aa.P1H1.Value - aa.P2 - aa.P1H0L.Difference
        End Select
        Dim m1, m2, nn1, nn2 As Double
        ' Power is the normal mass between the two shifted points, CDF(m2) - CDF(m1). E.g. x1
        ' -0.1, x2 0.1, v1 = v2 = 0.03 and z 1.645 give m1 about -1.69 and m2 about 1.69, so power
        ' is about 0.954 - 0.046 = 0.91.
        m1 = (x1 + zbeta * v1) / v2
        m2 = (x2 + zalpha * v1) / v2
        ' m is greater than mu1_0-mu2_0.  Calculate the areas under the two curves.
        Dim mm1, mm2 As Double
        mm1 = DistributionFunctions.NormalCdf2(m1)
        mm2 = DistributionFunctions.NormalCdf2(m2)
        nn2 = mm2 - mm1
        ' When m1 exceeds m2 because the limits are narrow against the standard errors, the span
        ' is negative and is clamped to zero power; the upper clamp keeps beta from going
        ' negative.
        If nn2 < 0.0# Then
            nn2 = 0#
        End If
        If nn2 > 1.0# Then
            nn2 = 1.0#
        End If
        nn1 = 1.0# - nn2
        aa.PowerTrial = nn2
        aa.BetaTrial = nn1
    End Sub

    ' Calculate the trial power.
    Private Sub ComputePowerAndBeta(ByRef aa As WinRatioTypes.P2Type, ByRef testType As Integer)
        '
        ' Calculated the actual power (1-beta) given the input parameters.
        '
        Dim sd1, sd2, zalpha, x, v1, v2, Delta, Ratio As Double

        sd1 = aa.M1
        sd2 = aa.M2
        Dim alp As Double
        ' The critical point is |z| at Alpha for one-sided tests and at Alpha/2 otherwise; the
        ' left side's 1 - Alpha has the same magnitude as Alpha, so Alpha 0.05 gives 1.645
        ' one-sided and 1.96 two-sided.
        Select Case aa.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                alp = aa.Alpha
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                alp = 1.0# - aa.Alpha
            Case Else
                alp = aa.Alpha / 2.0#
        End Select
        zalpha = DistributionFunctions.InverseNormalNewtonRefined(alp)
        zalpha = Abs(zalpha)
        'one sided alpha is specified as "Alpha" allow up to two sides of 2*alpha
        Select Case testType
            ' testType 0 and 1 mirror ComputeTrialPower but against the single null difference
            ' P1H0.Difference. Other test types ask SolveOddsRatioBounds for the null-point pair
            ' Delta and Ratio: on the difference scale for ParmType 0 or 1, and on the ratio scale
            ' for ParmType 2, where x becomes P1 minus P2 times the null ratio.
            Case 0
                Delta = (sd2 * aa.P2 + sd1 * aa.P1H1.Value) / (sd1 + sd2)
                v1 = PowerCalculator24.ComputeStandardError2(Delta, Delta, sd1, sd2, -1.0#)
                v2 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                x = aa.P1H1.Value - aa.P2 - aa.P1H0.Difference
            Case 1
                v1 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                v2 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                x = aa.P1H1.Value - aa.P2 - aa.P1H0.Difference
            Case Else
                Select Case aa.ParmType
                    Case 0, 1
                        PowerCalculator24.SolveOddsRatioBounds(0, sd1, sd2, aa.P1H1.Value, aa.P2, aa.P1H0.Difference, Delta, Ratio)
                        v1 = PowerCalculator24.ComputeStandardError2(Delta, Ratio, sd1, sd2, -1.0#)
                        v2 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, -1.0#)
                        x = aa.P1H1.Value - aa.P2 - aa.P1H0.Difference
                    Case 2
                        PowerCalculator24.SolveOddsRatioBounds(1, sd1, sd2, aa.P1H1.Value, aa.P2, aa.P1H0.Ratio, Delta, Ratio)
                        v1 = PowerCalculator24.ComputeStandardError2(Delta, Ratio, sd1, sd2, aa.P1H0.Ratio)
                        v2 = PowerCalculator24.ComputeStandardError2(aa.P1H1.Value, aa.P2, sd1, sd2, aa.P1H0.Ratio)
                        x = aa.P1H1.Value - aa.P2 * aa.P1H0.Ratio
                End Select
        End Select
        Dim m, mm2, nn1 As Double
        ' Right-sided power is the normal CDF of (x - z*v1)/v2, and left-sided power is one minus
        ' the CDF of (x + z*v1)/v2; with x = 0 and v1 = v2, each reduces to Alpha, e.g.
        ' CDF(-1.645) is about 0.05.
        Select Case aa.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                m = (x - zalpha * v1) / v2
                mm2 = DistributionFunctions.NormalCdf2(m)
                nn1 = 1.0# - mm2
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                m = (x + zalpha * v1) / v2
                nn1 = DistributionFunctions.NormalCdf2(m)
                mm2 = 1.0# - nn1
            Case Else
                ' m is greater than mu1_0-mu2_0.  Calculate the areas under the two curves.
                Dim part1, part2 As Double
                ' Two-sided power is 1 + CDF((x - z*v1)/v2) - CDF((x + z*v1)/v2), the mass in both
                ' tails; with x = 0, v1 = v2 and Alpha 0.05 it is 1 + 0.025 - 0.975 = 0.05. Unlike
                ' ComputeTrialPower, no clamp is applied.
                m = (x - zalpha * v1) / v2
                part1 = DistributionFunctions.NormalCdf2(m) + 1.0#
                m = (x + zalpha * v1) / v2
                part2 = DistributionFunctions.NormalCdf2(m)
                mm2 = part1 - part2
                nn1 = 1.0# - mm2
        End Select
        aa.PowerTrial = mm2
        aa.BetaTrial = nn1
    End Sub

    Private Sub LoadPanelData(ByVal jpower As Integer, ByRef SSS As DesignCalculations.DeltaXInfo, ByRef PanelObj As PanelObjects.PanelObjType, ByRef Panel As Pass2023.PanelFrm)
        Dim Col As Integer
        Dim nVars As Integer = 0
        Dim Sum As Double
        Dim Cols() As Integer
        Dim Cell As ConfigValues.ValueType
        Dim numDA As Double
        Dim jj As Integer = 1
        ' The first entry of Values2 is trimmed and uppercased, then expanded into spreadsheet
        ' column numbers; only Cols(1) is read below.
        Dim V As String = UCase(Trim(CStr(PanelObj.Values2(0))))
        PanelRangeParser.ExpandCellIndices(jj, V, nVars, Cols, Panel.Spreadsheet)
        Dim messages(10) As String
        ' jpower picks the resource strings and, in the loop, whether values are summed; any other
        ' jpower leaves the messages empty and stores no values.
        Select Case jpower
            Case 0
                messages(1) = StringTable.GetResourceString(256298)
                messages(2) = StringTable.GetResourceString(256428)
                messages(3) = StringTable.GetResourceString(256558)
            Case 1
                messages(1) = StringTable.GetResourceString(256653)
                messages(2) = StringTable.GetResourceString(256791)
                messages(3) = StringTable.GetResourceString(256929)
        End Select
        ' messages(1) reports no variable, (2) an empty column and (3) a missing value; each
        ' one stops loading.
        If nVars < 1 Then
            SSS.Description = messages(1)
            Exit Sub
        End If
        Cell.VarNo = Cols(1)
        ' The last non-empty row of that column becomes the count, and ValueArray is sized to it,
        ' with rows 1 to Col used and index 0 left unset.
        Col = FormatSettings.FindLastNonEmptyRow(Panel.Spreadsheet, Cell.VarNo)
        If Col < 1 Then
            SSS.Description = messages(2)
            Exit Sub
        End If
        SSS.SetCount = Col
        ReDim SSS.ValueArray(SSS.SetCount)
        SSS.Label = Panel.Spreadsheet.Variables.Names(Cols(1))
        Sum = 0.0#
        For row As Integer = 1 To Col
            Cell.Row = row
            numDA = CDbl(FormatSettings.ReadVariableValue(Cell, Panel.Spreadsheet))
            Select Case jpower
                Case 0
                    ' A -1.7E+308 cell counts as missing and stops loading, with SetCount and
                    ' Label already set and ValueArray filled only up to the previous row.
                    If numDA = -1.7E+308 Then
                        SSS.Description = messages(3)
                        Exit Sub
                    End If
                    SSS.ValueArray(row) = numDA
                Case 1
                    If numDA = -1.7E+308 Then
                        SSS.Description = messages(3)
                        Exit Sub
                    Else
                        SSS.ValueArray(row) = numDA
                        Sum += numDA
                    End If
            End Select
        Next

        ' For jpower 1 the values are scaled to sum to one, e.g. 2, 3, 5 become 0.2, 0.3, 0.5; a
        ' zero or negative sum leaves them unscaled rather than dividing by it.
        If jpower = 1 Then
            If Sum > 0.0# Then
                For row As Integer = 1 To Col
                    SSS.ValueArray(row) /= Sum
                Next
            End If
        End If
    End Sub
    Private Sub InitializeCellTables(ByRef Table As PriorModule.TableContainer)

        ' ResultGrid spans 8 by 2 in its first two dimensions, but only the four cells with index
        ' 0 or 1 in both get a column layout here.
        ReDim Table.ResultGrid(7, 1, 0, 0, 0)
        Dim COL(13) As Integer
        COL(0) = RowIndex.UnusedRow
        COL(1) = RowIndex.UpperEuRow
        COL(2) = RowIndex.Group1ValueRow
        COL(3) = RowIndex.Group1DifferenceRow
        COL(4) = RowIndex.SecondM2Row
        COL(5) = RowIndex.LowerLimitRow
        COL(6) = RowIndex.SpareRow
        COL(7) = RowIndex.Group1RatioRow
        COL(8) = RowIndex.LowerValueRow
        COL(9) = RowIndex.IccRow
        COL(10) = RowIndex.K2Row
        COL(11) = RowIndex.UpperRatioRow
        COL(12) = RowIndex.LowerRatioRow
        COL(13) = RowIndex.UpperDifferenceRow
        Table.ResultGrid(0, 0, 0, 0, 0).Columns = COL
        ' ReDim makes a fresh array before each refill, so every grid cell owns its own Columns
        ' array; reusing COL without it would leave all cells sharing one array that ends with the
        ' last layout.
        ReDim COL(13)
        COL(0) = RowIndex.UnusedRow
        COL(1) = RowIndex.UpperEuRow
        COL(2) = RowIndex.Group1ValueRow
        COL(3) = RowIndex.Group1DifferenceRow
        COL(4) = RowIndex.SecondM2Row
        COL(5) = RowIndex.LowerLimitRow
        COL(6) = RowIndex.SpareRow
        COL(7) = RowIndex.Group1RatioRow
        COL(8) = RowIndex.LowerValueRow
        COL(9) = RowIndex.IccRow
        COL(10) = RowIndex.K2Row
        COL(11) = RowIndex.UpperRatioRow
        COL(12) = RowIndex.LowerRatioRow
        COL(13) = RowIndex.UpperDifferenceRow
        Table.ResultGrid(1, 0, 0, 0, 0).Columns = COL
        ' Cells with second index 1 use a 15-entry layout that inserts RateP1Row at position 1 and
        ' shifts the rest down by one, while cells with second index 0 use the 14-entry layout.
        ReDim COL(14)
        COL(0) = RowIndex.UnusedRow
        COL(1) = RowIndex.RateP1Row
        COL(2) = RowIndex.UpperEuRow
        COL(3) = RowIndex.Group1ValueRow
        COL(4) = RowIndex.Group1DifferenceRow
        COL(5) = RowIndex.SecondM2Row
        COL(6) = RowIndex.LowerLimitRow
        COL(7) = RowIndex.SpareRow
        COL(8) = RowIndex.Group1RatioRow
        COL(9) = RowIndex.LowerValueRow
        COL(10) = RowIndex.IccRow
        COL(11) = RowIndex.K2Row
        COL(12) = RowIndex.UpperRatioRow
        COL(13) = RowIndex.LowerRatioRow
        COL(14) = RowIndex.UpperDifferenceRow
        Table.ResultGrid(0, 1, 0, 0, 0).Columns = COL
        ReDim COL(14)
        COL(0) = RowIndex.UnusedRow
        COL(1) = RowIndex.RateP1Row
        COL(2) = RowIndex.UpperEuRow
        COL(3) = RowIndex.Group1ValueRow
        COL(4) = RowIndex.Group1DifferenceRow
        COL(5) = RowIndex.SecondM2Row
        COL(6) = RowIndex.LowerLimitRow
        COL(7) = RowIndex.SpareRow
        COL(8) = RowIndex.Group1RatioRow
        COL(9) = RowIndex.LowerValueRow
        COL(10) = RowIndex.IccRow
        COL(11) = RowIndex.K2Row
        COL(12) = RowIndex.UpperRatioRow
        COL(13) = RowIndex.LowerRatioRow
        COL(14) = RowIndex.UpperDifferenceRow
        Table.ResultGrid(1, 1, 0, 0, 0).Columns = COL
    End Sub

    ''' <summary>
    ''' Row numbers within one Parms2 column, declared out of numeric order; rows 2, 4 and 6 are
    ''' addressed by literal index instead, holding P2, Beta and the group 1 M.
    ''' </summary>
    Private Enum RowIndex As Integer
        UnusedRow = 0
        RateP1Row = 1
        AlphaRow = 3
        K1Row = 5
        UpperEuRow = 7
        Group1ValueRow = 8
        Group1DifferenceRow = 9
        Group1RatioRow = 10
        LowerValueRow = 11
        IccRow = 16
        K2Row = 17
        M2Row = 18
        LowerDifferenceRow = 19
        UpperRatioRow = 14
        LowerRatioRow = 15
        UpperValueRow = 12
        UpperDifferenceRow = 13
        SecondK2Row = 21
        SecondM2Row = 22
        LowerLimitRow = 23
        SpareRow = 24
    End Enum
    Private Enum StageKind As Integer
        NoStage = 0
        StageOne = 1
        StageTwo = 2
        StageThree = 3
        StageFour = 4
        StageFive = 5
        StageSix = 6
        StageSeven = 7
    End Enum
    Private Enum ParmKind As Integer
        NoParm = 0
        FirstParm = 1
        SecondParm = 2
    End Enum
    Private Enum TestMode As Integer
        StandardTest = 0
        ExactTest = 1
        ApproxTest = 2
    End Enum
    Private Enum ColumnIndex As Integer
        MainColumn = 0
        AltColumn = 1
        LowerColumn = 2
        UpperColumn = 3
        TotalColumn = 4
        PowerColumn = 5
        BetaColumn = 6
        RatioColumn = 7
    End Enum
    Private Enum SideKind As Integer
        NoSide = 0
        RightSide = 1
        LeftSide = 2
    End Enum


End Module
