' Computes the power of a comparison that sets log RR0 against the log of the ratio L2/L1, and
' prepares the inputs and report layouts around that calculation. InitializeTrial runs before
' either power routine: it resets the search state in the shared BADetailType record, turns the
' chosen sample-size entry into concrete N1 and N2, and writes the inputs into column J of the
' results array. ComputeTrialPower and ComputePowerByAltHypo then read N1, N2, T1, L1, L2, RR0,
' Disp, Alpha and TestType from that same record and write PowerTrial and BetaTrial back into it.
' GetFixedValues reads a column of per-group numbers from the panel spreadsheet, and
' InitializeSequenceTable fixes the column order of each report table.
Partial Module AltHypothesisPowerFormulas
    '
    ' Change levels to values
    '
    Private Sub LevelsToValues(ByVal levels As Integer(), ByVal names As String(), ByRef values As String())
        ' levels.Count is the LINQ count of the array. An empty levels array gives lastIndex -1,
        ' and ReDim values(-1) then leaves values as an empty array, so the loop body never runs.
        Dim lastIndex As Integer = levels.Count - 1
        ReDim values(lastIndex)
        For index As Integer = 0I To lastIndex
            ' Each entry of levels is used directly as an index into names, so every level must
            ' lie within the bounds of names; e.g. levels {2, 0} with names {"a", "b", "c"} give
            ' values {"c", "a"}.
            values(index) = names(levels(index))
        Next index
    End Sub
    ''' <summary>
    ''' InitializeSequenceTable stores these numbers as plain integers in each ItemOrder array, so
    ''' changing one changes what those arrays hold; no member uses 2 or 18.
    ''' </summary>
    Private Enum ReportItem As Integer
        Power = 0
        TargetPower = 1
        Rate1 = 3
        Rate2 = 4
        Mean1 = 5
        Mean2 = 6
        N1 = 7
        N2 = 8
        N = 9
        RatioNull = 10
        RatioActual = 11
        FollowUpTime = 12
        Alpha = 13
        Beta = 14
        Dispersion = 15
        Theta = 16
        Difference = 17
        ActualPower = 19
        Blank = 20
        RowEnd = 21
    End Enum
    ''' <summary>
    ''' Selected by detail.UseR; InitializeTrial turns only EnterBoth, MultipleOfN1 and
    ''' PercentOfTotal into concrete sizes.
    ''' </summary>
    Private Enum SampleSizeInput As Integer
        EnterBoth = 0
        MultipleOfN1 = 1
        PercentOfTotal = 2
        EqualSizes = 3
        EnterN1 = 4
        EnterN2 = 5
        TotalOnly = 6
        Proportion = 7
    End Enum
    ''' <summary>
    ''' Selected by detail.TestType, this decides which variance scales the critical value; only
    ''' ComputeTrialPower has a ConstrainedMle branch.
    ''' </summary>
    Private Enum VarianceMethod As Integer
        AlternativeVariance = 0
        NullVariance = 1
        ConstrainedMle = 2
    End Enum
    ''' <summary>
    ''' Selected by detail.AltHypo in ComputePowerByAltHypo, which has power formulas only for
    ''' LessThan, GreaterThan and TwoSided; no member uses 5.
    ''' </summary>
    Private Enum AltHypoKind As Integer
        NotSet = 0
        LessThan = 1
        GreaterThan = 2
        TwoSided = 3
        NonInferiority = 4
        Equivalence = 6
    End Enum
    Private Enum SearchMode As Integer
        NotSearching = 0
        Searching = 1
    End Enum
    Private Enum SolveFor As Integer
        SampleSize = 0
        Power = 1
        Effect = 2
    End Enum
    Private Enum ReportStyle As Integer
        Brief = 0
        Detailed = 1
    End Enum
    '
    '  Set options to input from panel
    '
    Private Sub InitializeTrial(ByRef detail As DesignCalculations.BADetailType, ByRef results As Double(,))
        detail.Finish = 0 '  track early completion
        detail.iter = 0 '  track early completion

        ' Beta is recomputed from Power at every trial start, so a value left by an earlier search
        ' does not carry over.
        detail.Beta = 1 - detail.Power '  reset in case in search mode
        detail.Old1 = -1.7 * 10 ^ 308 '  set impossible old values
        detail.Old2 = -1.7 * 10 ^ 308

        'use these input values, unless working iteratively
        results(1, detail.J) = detail.N1
        ' Rows 1 and 2 of column J keep N1 and N2 as entered, before the sizing below rewrites
        ' detail.N1 and detail.N2.
        results(2, detail.J) = detail.N2
        Dim size1, size2 As Double
        Select Case detail.UseR
        Case SampleSizeInput.EnterBoth
            ' Both sizes are taken as absolute values and N1 is raised to at least 1; e.g. N1 =
            ' 0.4 becomes 1.
            size1 = MathHelper.AbsValue(detail.N1)
            If size1 < 1 Then size1 = 1
            size2 = MathHelper.AbsValue(detail.N2)
            'USE1: N1 and a multiple of N1 for N2
        Case SampleSizeInput.MultipleOfN1
            ' Here N2 is a multiplier of N1: N1 = 50 and N2 = 1.5 give sizes 50 and 75.
            size1 = MathHelper.AbsValue(detail.N1)
            If size1 < 1 Then size1 = 1

            size2 = Math.Abs(MathHelper.AbsValue(size1 * detail.N2))
            'USE2: N1 is the total and N2 the percent of it in group 1
        Case SampleSizeInput.PercentOfTotal
            ' Here N1 is the total and N2 the percentage in group 1: N1 = 200 and N2 = 30 give
            ' size1 = 60 and size2 = |200 - 60| = 140.
            size1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(detail.N1) * detail.N2 / 100.0R))
            If size1 < 1 Then size1 = 1
            size2 = Math.Abs(detail.N1 - size1)
        End Select
        detail.N1 = size1
        detail.N2 = size2
        ' The floor of 1 on N2 comes after the Select, so it applies whichever sizing branch ran.
        If detail.N2 < 1 Then detail.N2 = 1
        '
        results(4, detail.J) = detail.Alpha
        ' Alpha and the freshly reset Beta go to rows 4 and 3 of the same column J that holds the
        ' entered sizes.
        results(3, detail.J) = detail.Beta
    End Sub
    '
    '  Compute the power
    '
    Private Sub ComputeTrialPower(ByRef detail As DesignCalculations.BADetailType)
        Dim testVariance, ratio, denominator, numerator, altVariance, zAlpha, coefA, coefB, discriminant, coefC, zValue As Double
        ' HigherBetter passes Alpha and every other direction passes 1 - Alpha to the inverse
        ' routine, which puts the critical value on opposite tails for the two kinds of direction.
        Select Case detail.AltHypoDirectionNI
        Case Pass2023.Enums._AltHypoDirection3.HigherBetter
            zAlpha = DistributionFunctions.InverseNormalNewton(detail.Alpha)
        Case Else
            zAlpha = DistributionFunctions.InverseNormalNewton(1 - detail.Alpha)
        End Select
        '
        If detail.N1 > 0 Then
            ' ratio is the allocation N2/N1; with N1 of zero the Else sets it to 0, which fails
            ' the ratio > 0 test below and ends in power 0.
            ratio = detail.N2 / detail.N1
        Else
            ratio = 0
        End If
        '
        If detail.T1 <> 0 And detail.L1 > 0 And detail.L2 > 0 And ratio > 0 Then
            ' RR is updated only when the inputs are usable. altVariance is a term in 1/L1 and
            ' 1/(ratio·L2) divided by T1, plus a dispersion term (1 + ratio)·Disp/ratio; e.g. T1 =
            ' 1, L1 = 1, L2 = 0.5, ratio = 1 and Disp = 0.5 give 1·(1 + 2) + 2·0.5 = 4.
            detail.RR = detail.L2 / detail.L1
            altVariance = ((1 / detail.T1) * (1 / detail.L1 + 1 / (ratio * detail.L2)) + (1 + ratio) * _
                detail.Disp / ratio)
        Else
            altVariance = -1.7 * 10 ^ 308
        End If

        '
        Select Case detail.TestType
        Case VarianceMethod.AlternativeVariance
            testVariance = altVariance
        Case VarianceMethod.NullVariance
            ' The null variance evaluates the rate term under RR0 rather than the observed L2/L1,
            ' and keeps the same dispersion term as the alternative variance.
            numerator = (1 + detail.RR0 * ratio) ^ 2
            denominator = detail.T1 * detail.RR0 * ratio * (detail.L1 + ratio * detail.L2)
            If (denominator <> 0 And ratio <> 0) Then
                testVariance = numerator / denominator + ((1 + ratio) * detail.Disp / ratio)
            Else
                testVariance = -1.7 * 10 ^ 308
            End If
        Case VarianceMethod.ConstrainedMle
            ' coefA, coefB and coefC form coefA·x² + coefB·x + coefC. When the discriminant is
            ' non-negative, 2·coefA/(-coefB - √discriminant) is the reciprocal of the root (-coefB
            ' - √discriminant)/(2·coefA); it is then divided by T1 and scaled by 1 +
            ' 1/(ratio·RR0).
            coefA = -detail.Disp * detail.T1 * detail.RR0 * (1 + ratio)
            coefB = detail.Disp * detail.T1 * (detail.L1 * detail.RR0 + ratio * detail.L2) - (1 + ratio * detail.RR0)
            coefC = detail.L1 + ratio * detail.L2
            discriminant = coefB ^ 2 - 4 * coefA * coefC
            If discriminant >= 0 Then
                denominator = detail.T1 * (-coefB - System.Math.Sqrt(discriminant))
                ' If the denominator, ratio or RR0 is zero, testVariance keeps its initial 0, and
                ' the positivity check below then gives power 0.
                If (denominator <> 0 And ratio <> 0 And detail.RR0 <> 0) Then
                    testVariance = (2 * coefA / denominator * (1 + 1 / (ratio * detail.RR0)) + (1 + ratio) _
                    * detail.Disp / ratio)
                End If
            Else
                testVariance = -1.7 * 10 ^ 308
            End If
        End Select
        '
        If altVariance > 0 And testVariance > 0 And detail.L1 > 0 And detail.L2 > 0 Then
            ' zValue is √N1 times the gap between log RR0 and log(L2/L1), less zAlpha standard
            ' deviations of the test variance; e.g. N1 = 100, RR0 = 1, L2/L1 = 0.5, zAlpha = 1.96
            ' and testVariance = 4 give 6.931 - 3.92 = 3.011, and dividing by √4 passes 1.506 to
            ' NormalCdf2.
            zValue = (System.Math.Sqrt(detail.N1) * (System.Math.Log(detail.RR0) _
                - System.Math.Log(detail.L2 / detail.L1)) _
                - zAlpha * System.Math.Sqrt(testVariance))
            ' HigherBetter takes one minus the CDF value and HigherWorse takes the CDF value
            ' itself, so the two directions read opposite tails of the same standardized value.
            Select Case detail.AltHypoDirectionNI
            Case Pass2023.Enums._AltHypoDirection3.HigherBetter
                detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2 _
                    (zValue / System.Math.Sqrt(altVariance))
            Case Pass2023.Enums._AltHypoDirection3.HigherWorse
                detail.PowerTrial = DistributionFunctions.NormalCdf2 _
                    (zValue / System.Math.Sqrt(altVariance))
            End Select
        Else
            ' Both variances and both L values must be positive to reach the formula, so every
            ' sentinel or zero variance above ends here.
            detail.PowerTrial = 0
        End If
        ' BetaTrial is set as the complement of PowerTrial on every path, including when power is
        ' 0.
        detail.BetaTrial = 1 - detail.PowerTrial

    End Sub
    ''' <summary>
    ''' Follows the same steps as ComputeTrialPower, but Disp multiplies the whole variance instead
    ''' of adding a separate term, and the tail is chosen by AltHypo rather than by direction.
    ''' </summary>
    Private Sub ComputePowerByAltHypo(ByRef detail As DesignCalculations.BADetailType)
        Dim testVariance, ratio, denominator, numerator, altVariance, zAlpha, zLower, logTerm, zUpper, zTwoLow, zTwoHigh As Double
        Select Case detail.AltHypo
        Case AltHypoKind.LessThan
            ' LessThan passes Alpha, GreaterThan 1 - Alpha and TwoSided 1 - Alpha/2, so a
            ' two-sided Alpha of 0.05 passes 0.975; other AltHypo values leave zAlpha at 0.
            zAlpha = DistributionFunctions.InverseNormalNewtonRefined(detail.Alpha)
        Case AltHypoKind.GreaterThan
            zAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha)
        Case AltHypoKind.TwoSided
            zAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha / 2)
        End Select
        'compute alpha/2 point
        '
        If detail.N1 > 0 Then
            ratio = detail.N2 / detail.N1
        Else
            ratio = 0
        End If
        '
        If detail.T1 <> 0 And detail.L1 > 0 And detail.L2 > 0 And ratio > 0 Then
            detail.RR = detail.L2 / detail.L1
            ' E.g. Disp = 0.5, T1 = 1, L1 = 1, L2 = 0.5 and ratio = 1 give 0.5·(1 + 2) = 1.5.
            altVariance = detail.Disp / detail.T1 * (1 / detail.L1 + 1 / (ratio * detail.L2))
        Else
            altVariance = -1.7 * 10 ^ 308
        End If

        '
        Select Case detail.TestType
        ' Only the alternative and null variances are computed here; any other TestType leaves
        ' testVariance at 0, which the check below turns into power 0.
        Case VarianceMethod.AlternativeVariance
            testVariance = altVariance
        Case VarianceMethod.NullVariance
            numerator = detail.Disp * (1 + detail.RR0 * ratio) ^ 2
            denominator = detail.T1 * detail.RR0 * ratio * (detail.L1 + ratio * detail.L2)
            If denominator <> 0 Then
                testVariance = numerator / denominator
            Else
                testVariance = -1.7 * 10 ^ 308
            End If
        End Select
        '
        If altVariance > 0 And testVariance > 0 And detail.L1 > 0 And detail.L2 > 0 Then
            ' logTerm is shared by every branch; the branches differ only in the sign of the
            ' zAlpha shift and the tail taken.
            logTerm = (System.Math.Sqrt(detail.N1) * (System.Math.Log(detail.RR0) _
                            - System.Math.Log(detail.L2 / detail.L1)))
            Select Case detail.AltHypo
            Case AltHypoKind.LessThan
                zLower = (logTerm - zAlpha * System.Math.Sqrt(testVariance)) / System.Math.Sqrt(altVariance)
                detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2(zLower)
            Case AltHypoKind.GreaterThan
                zUpper = (logTerm - zAlpha * System.Math.Sqrt(testVariance)) / System.Math.Sqrt(altVariance)
                detail.PowerTrial = DistributionFunctions.NormalCdf2(zUpper)
            ' Two-sided power adds the lower tail at the value shifted down and the upper tail at
            ' the value shifted up, both using the alpha/2 critical value.
            Case AltHypoKind.TwoSided
                zTwoLow = (logTerm - zAlpha * System.Math.Sqrt(testVariance)) / System.Math.Sqrt(altVariance)
                zTwoHigh = (logTerm + zAlpha * System.Math.Sqrt(testVariance)) / System.Math.Sqrt(altVariance)
                detail.PowerTrial = DistributionFunctions.NormalCdf2(zTwoLow) _
                    + 1 - DistributionFunctions.NormalCdf2(zTwoHigh)
            End Select
        Else
            detail.PowerTrial = 0
        End If
        '
        detail.BetaTrial = 1 - detail.PowerTrial

    End Sub
    '
    '  Get fixed B-value
    '
    Private Sub GetFixedValues(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObject As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        ' Fills info with one number per row of the first variable named in the panel's Values2(0)
        ' text. Mode 0 keeps the raw numbers and mode 1 scales them into shares of their total.
        ' Each failure is reported only through info.Description.
        Dim groupCount As Integer
        Dim messages As String()
        Dim varCount As Integer = 0
        Dim total As Double
        Dim varIndices As Integer()
        Dim cellRef As ConfigValues.ValueType
        Dim row As Integer
        Dim cellValue As Double
        Dim index As Integer
        Dim startIndex As Integer = 1
        Dim rangeText As String = UCase(Trim(CStr(panelObject.Values2(0))))
        ' ExpandCellIndices turns the range text into varCount variable numbers in varIndices,
        ' which is read from index 1, so only the first listed variable is used.
        PanelRangeParser.ExpandCellIndices(startIndex, rangeText, varCount, varIndices, panel.Spreadsheet)
        ReDim messages(10)
        ' Messages 1 to 3 are, in order, the texts for no variable found, no filled rows and a
        ' missing cell; mode chooses which set of resource strings fills them.
        Select Case mode
        Case 0
            messages(1) = StringTable.GetResourceString(1339815)
            messages(2) = StringTable.GetResourceString(1339945)
            messages(3) = StringTable.GetResourceString(1340075)
        Case 1
            messages(1) = StringTable.GetResourceString(1340170)
            messages(2) = StringTable.GetResourceString(1340308)
            messages(3) = StringTable.GetResourceString(1340446)
        End Select
        If varCount < 1 Then
            info.Description = messages(1)
            Exit Sub
        End If

        '*************** input values
        With cellRef
            .VarNo = varIndices(1)
        End With

        'find # groups
        groupCount = FormatSettings.FindLastNonEmptyRow(panel.Spreadsheet, cellRef.VarNo)
        ' The last non-empty row of the variable is taken as the number of groups, and rows 1
        ' through that row are read.
        If groupCount < 1 Then
            info.Description = messages(2)
            Exit Sub
        End If
        '*************** save...
        info.SetCount = groupCount
        ' SetCount and ValueArray are set before the values are checked, so an exit on a missing
        ' value leaves them sized, with only the earlier rows filled. ValueArray is filled from
        ' index 1, and index 0 is not written.
        ReDim info.ValueArray(groupCount)
        '
        info.Label = panel.Spreadsheet.SheetData.VariableNames(varIndices(1))
        'get names
        total = 0.0R
        For row = 1I To groupCount
            With cellRef
                .Row = row
            End With
            '
            cellValue = CDbl(FormatSettings.ReadVariableValue(cellRef, panel.Spreadsheet))
            '
            '  Check for missing values
            '
            Select Case mode
            Case 0
                ' A cell equal to the -1.7E308 marker stops the whole read with message 3.
                If cellValue = -1.7 * 10 ^ 308 Then
                    info.Description = messages(3)
                    Exit Sub
                Else
                    info.ValueArray(row) = cellValue
                End If
            Case 1
                If cellValue = -1.7 * 10 ^ 308 Then
                    info.Description = messages(3)
                    Exit Sub
                Else
                    info.ValueArray(row) = cellValue
                    total = total + cellValue
                End If
            End Select
        Next
        ' Mode 1 divides each value by the total so the shares sum to 1; e.g. 2, 3 and 5 become
        ' 0.2, 0.3 and 0.5. A total of zero or less leaves the raw values unchanged.
        If mode = 1 Then
            If total > 0.0R Then
                For index = 1I To groupCount
                    info.ValueArray(index) = info.ValueArray(index) / total
                Next
            End If
        End If
        '
        '  If we get to here, then no error, so send back . . .
    End Sub
    '
    '  Build the report column patterns
    '
    Private Sub InitializeSequenceTable(ByRef container As PriorModule.TableContainer)
        ' ResultGrid is 8 by 2 by 1 by 1 by 1, and only the first two indices vary here. First
        ' indices 0 to 3 lead with ActualPower and 4 to 7 with Power; within each group of four,
        ' index 2 adds Rate1 and Rate2 and index 3 adds Mean1 and Mean2 after N.
        container.ResultGrid = New StatisticsModule.TableCell(7I, 1I, 0I, 0I, 0I) {}
        container.ResultGrid(0I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(10I) {
                ReportItem.ActualPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(1I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(10I) {
                ReportItem.ActualPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(2I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(12I) {
                ReportItem.ActualPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Rate1, ReportItem.Rate2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(3I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(12I) {
                ReportItem.ActualPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Mean1, ReportItem.Mean2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(4I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(10I) {
                ReportItem.Power, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(5I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(10I) {
                ReportItem.Power, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(6I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(12I) {
                ReportItem.Power, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Rate1, ReportItem.Rate2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(7I, 0I, 0I, 0I, 0I).ItemOrder = New Integer(12I) {
                ReportItem.Power, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Mean1, ReportItem.Mean2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        ' Second index 1 repeats the eight layouts with TargetPower inserted right after the power
        ' column, so each array is one item longer. New Integer(n) holds n + 1 items, which
        ' matches the 12 or 14 codes listed.
        container.ResultGrid(0I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(11I) {
                ReportItem.ActualPower, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(1I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(11I) {
                ReportItem.ActualPower, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(2I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(13I) {
                ReportItem.ActualPower, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Rate1, ReportItem.Rate2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(3I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(13I) {
                ReportItem.ActualPower, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Mean1, ReportItem.Mean2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(4I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(11I) {
                ReportItem.Power, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(5I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(11I) {
                ReportItem.Power, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(6I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(13I) {
                ReportItem.Power, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Rate1, ReportItem.Rate2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
        container.ResultGrid(7I, 1I, 0I, 0I, 0I).ItemOrder = New Integer(13I) {
                ReportItem.Power, ReportItem.TargetPower, ReportItem.N1, ReportItem.N2, ReportItem.N, ReportItem.Mean1, ReportItem.Mean2, ReportItem.FollowUpTime, ReportItem.RatioNull, ReportItem.RatioActual, ReportItem.Difference, ReportItem.Theta, ReportItem.Dispersion, ReportItem.Alpha
            }
    End Sub
End Module
