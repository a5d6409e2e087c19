' Computes normal-approximation power for two-group survival designs from a hazard ratio, group
' sizes and event probabilities, reads one numeric spreadsheet column into a 1-based array, and
' builds the column layouts of a result table. FillDesignRow writes the entered N1 and N2 into
' rows 1 and 2 of a shared grid at column J, and Beta and Alpha into rows 4 and 3. It then turns
' those inputs into real group sizes, which ComputeBAPower uses for proportions, events and power.
' ResolveSampleCounts reads a grid column back into a design's N1 and N2 by the same UseR rules.
' ComputeZQuantile supplies the critical values, while EvaluateCoxPower is a separate path that
' takes its critical value from ZAlpha.
Partial Module RuleTableOne2

    ''' <summary>
    ''' Builds result with the same length as indices, where element idx is labels(indices(idx));
    ''' for example indices {2, 0} with labels {"a", "b", "c"} gives {"c", "a"}. Empty indices make
    ''' last = -1, which yields an empty array and skips the loop, and an index outside labels
    ''' throws.
    ''' </summary>
    Private Sub MapLabels(indices As Integer(), labels As String(), ByRef result As String())
        Dim last As Integer = indices.Count() - 1
        result = New String(last) {}
        For idx As Integer = 0 To last
            result(idx) = labels(indices(idx))
        Next
    End Sub

    ''' <summary>
    ''' Reads grid column col as N1 in row 1 and, by UseR, row 2 as N2 (0), as a group 2 to group 1
    ''' ratio (1), or as a percent in group 1 with row 1 holding the total (2). Any other UseR
    ''' leaves N1 and N2 unchanged. N1 is raised to at least 1 but N2 is not.
    ''' </summary>
    Private Sub ResolveSampleCounts(ByRef col As Integer, ByRef design As PanelObjects.LogRankFreedmanStructure, ByRef grid As Double(,))
        Select Case design.UseR
            Case 0
                design.N1 = grid(1, col)
                If design.N1 < 1 Then
                    design.N1 = 1
                End If
                design.N2 = grid(2, col)
            Case 1
                design.N1 = grid(1, col)
                If design.N1 < 1 Then
                    design.N1 = 1
                End If
                ' Ratio example: N1 = 40 and ratio 1.5 give N2 = Ceiling(60) = 60, while ratio
                ' 1.51 gives Ceiling(60.4) = 61.
                design.N2 = Math.Ceiling(design.N1 * grid(2, col))
            Case 2
                ' Percent example: total 10 at 5 percent gives Ceiling(0.5) = 1, so N1 = 1 and N2
                ' = |10 - 1| = 9.
                design.N1 = Math.Ceiling(grid(1, col) * grid(2, col) / 100)
                If design.N1 < 1 Then
                    design.N1 = 1
                End If
                design.N2 = Math.Abs(grid(1, col) - design.N1)
        End Select
    End Sub

    ''' <summary>
    ''' Resets the iteration state, stores the inputs in grid column J, and then replaces N1 and N2
    ''' with group sizes derived by the UseR rules also used in ResolveSampleCounts. Here no Ceiling
    ''' is applied, and N2 is forced to at least 1 at the end.
    ''' </summary>
    Private Sub FillDesignRow(ByRef detail As DesignCalculations.BADetailType, ByRef grid As Double(,))
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        ' Old1 and Old2 start at -1.7E+308, the same value LoadPanelValues treats as a missing
        ' cell, so any later real value compares above them.
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        ' The raw entries go into the grid before conversion, so row 2 keeps a ratio or percent
        ' when UseR is 1 or 2, matching what ResolveSampleCounts expects to read back.
        grid(1, detail.J) = detail.N1
        grid(2, detail.J) = detail.N2
        Dim n1 As Double
        Dim n2 As Double
        Dim temp As Double
        Select Case detail.UseR
            Case 0
                n1 = MathHelper.AbsValue(detail.N1)
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = MathHelper.AbsValue(detail.N2)
            Case 1
                n1 = MathHelper.AbsValue(detail.N1)
                If n1 < 1 Then
                    n1 = 1
                End If
                temp = n1 * detail.N2
                n2 = Math.Abs(MathHelper.AbsValue(temp))
            Case 2
                temp = MathHelper.AbsValue(detail.N1) * detail.N2 / 100
                n1 = Math.Abs(MathHelper.AbsValue(temp))
                If n1 < 1 Then
                    n1 = 1
                End If
                ' detail.N1 still holds the entered total here because it is overwritten only
                ' after the Select, so n2 is the total minus the group 1 size.
                n2 = Math.Abs(detail.N1 - n1)
        End Select
        ' For a UseR outside 0 to 2, n1 and n2 stay 0, so N1 becomes 0 and N2 becomes 1 after the
        ' check below.
        detail.N1 = n1
        detail.N2 = n2
        If detail.N2 < 1 Then
            detail.N2 = 1
        End If
        grid(4, detail.J) = detail.Alpha
        grid(3, detail.J) = detail.Beta
    End Sub

    ''' <summary>
    ''' Splits N by truncating N * P1, so N = 101 and P1 = 0.5 give N1 = 50 and N2 = 51. Expected
    ''' events are not rounded. Power is then clamped to the range 0 to 1, and BetaTrial is its
    ''' complement.
    ''' </summary>
    Private Sub EvaluateCoxPower(ByRef cox As WinRatioTypes.CoxRegType, ByRef sided As Integer)
        cox.N1 = Fix(cox.N * cox.P1)
        cox.N2 = cox.N - cox.N1
        Dim logHr, eventProb As Double
        Dim prop1 As Double = cox.N1 / cox.N
        Dim prop2 As Double = 1 - prop1
        logHr = 0
        eventProb = prop1 * cox.d1 + prop2 * cox.d2
        cox.Events1 = cox.d1 * cox.N1
        cox.Events2 = cox.d2 * cox.N2
        cox.Events = cox.Events1 + cox.Events2
        If cox.HR > 0 Then
            logHr = Math.Log(cox.HR)
        Else
            ' A non-positive HR has no logarithm, so 1 is used in its place.
            logHr = 1
        End If
        ' Example: HR = 0.5 gives logHr ≈ -0.693. With prop1 = prop2 = 0.5, an event probability
        ' of 0.5 and N = 200, the product is ≈ 12.01, so zEffect ≈ 3.466, and one-sided with
        ' ZAlpha 1.96 gives arg ≈ 1.506. The Abs keeps the root's argument non-negative.
        Dim zEffect As Double = Math.Sqrt(Math.Abs(logHr * logHr * prop1 * prop2 * eventProb * cox.N))
        ' A square root is never negative, so only a NaN fails this test. A NaN arises, for
        ' example, when N = 0 makes prop1 = 0/0, and it then takes the Else branch with zero
        ' power.
        If zEffect >= 0 Then
            Dim arg As Double
            ' sided 2 adds ZAlpha where 1 subtracts it, and any value other than 1 or 2 is handled
            ' like 1.
            Select Case sided
                Case 1
                    arg = zEffect - cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(arg)
                Case 2
                    arg = zEffect + cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(arg)
                Case Else
                    arg = zEffect - cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(arg)
            End Select
            If cox.PowerTrial < 0 Then
                cox.PowerTrial = 0
            End If
            If cox.PowerTrial > 1 Then
                cox.PowerTrial = 1
            End If
            cox.BetaTrial = 1 - cox.PowerTrial
        Else
            cox.BetaTrial = 1
            cox.PowerTrial = 0
        End If
    End Sub

    ''' <summary>
    ''' Chooses the probability passed to the inverse normal by hypothesis: 1 - alpha/2 for 3, alpha
    ''' for 2, and 1 - alpha for 1. Any other hypothesis leaves prob at 0, and alpha itself is not
    ''' changed.
    ''' </summary>
    Private Sub ComputeZQuantile(ByRef alpha As Double, ByRef z As Double, ByRef hypothesis As Integer)
        Dim prob As Double
        Select Case hypothesis
            Case 3
                prob = 1 - alpha / 2
            Case 2
                prob = alpha
            Case 1
                prob = 1 - alpha
        End Select
        z = DistributionFunctions.InverseNormalNewtonRefined(prob)
    End Sub

    ''' <summary>
    ''' Requires N1 + N2 to be non-zero, because both proportions divide by N. E1 and E2 are rounded
    ''' so that E1 + E2 always equals E.
    ''' </summary>
    Private Sub ComputeBAPower(ByRef detail As DesignCalculations.BADetailType)
        detail.N = detail.N1 + detail.N2
        detail.Prop1 = detail.N1 / detail.N
        detail.Prop2 = 1 - detail.Prop1
        Dim zValue, logHr As Double
        Dim eventProb As Double = detail.Prop1 * detail.d1 + detail.Prop2 * detail.d2
        ' Int(x + 0.9999) rounds up unless x is within 0.0001 above a whole number. For example,
        ' 37.2 gives 38, 37 stays 37, and 37.00005 also gives 37.
        detail.E = Int(eventProb * detail.N + 0.9999)
        detail.E1 = Int(detail.d1 * detail.N1 + 0.9999)
        detail.E2 = detail.E - detail.E1
        logHr = 0
        If detail.HR > 0 Then
            logHr = Math.Log(detail.HR)
        Else
            logHr = 1
        End If
        Dim zEffect As Double = Math.Sqrt(Math.Abs(logHr * logHr * detail.Prop1 * detail.Prop2 * eventProb * detail.N))
        Dim zLower, zUpper, argLower, argUpper, prob As Double
        Select Case detail.AltHypo
            Case 3
                ' The probabilities are already halved before ComputeZQuantile applies its own
                ' rule. With Alpha = 0.05 the first call (tail 2) passes 0.025 through unchanged,
                ' and the second (tail 1) turns 0.975 into 1 - 0.975 = 0.025, so both calls
                ' request the same quantile.
                prob = detail.Alpha / 2
                Dim tail As Integer = 2
                ComputeZQuantile(prob, zLower, tail)
                prob = 1 - detail.Alpha / 2
                tail = 1
                ComputeZQuantile(prob, zUpper, tail)
                argLower = zEffect + zLower
                argUpper = zEffect - zUpper
                detail.PowerTrial = 1 - (DistributionFunctions.NormalCdf2(argUpper) - DistributionFunctions.NormalCdf2(argLower))
            Case 2
                ComputeZQuantile(detail.Alpha, zValue, detail.AltHypo)
                zEffect += zValue
                detail.PowerTrial = DistributionFunctions.NormalCdf2(zEffect)
            Case 1
                ' ComputeZQuantile with hypothesis 1 takes 1 - prob again, so Alpha = 0.05 reaches
                ' the inverse normal as 0.05, the same probability that case 2 passes directly.
                prob = 1 - detail.Alpha
                ComputeZQuantile(prob, zValue, detail.AltHypo)
                zEffect -= zValue
                detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2(zEffect)
        End Select
        detail.BetaTrial = 1 - detail.PowerTrial
    End Sub

    ''' <summary>
    ''' Uses only the first variable from the range in Values2(0) and reads its rows 1 to rowCount
    ''' into ValueArray, whose index 0 stays unused. On failure it sets Description to a
    ''' mode-specific message and returns early, possibly after SetCount and part of ValueArray are
    ''' filled. On success Description is left untouched.
    ''' </summary>
    Private Sub LoadPanelValues(mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim rowCount As Integer
        Dim messages() As String
        Dim varCount As Integer = 0
        Dim total As Double
        Dim varIndices() As Integer
        Dim cellRef As ConfigValues.ValueType
        Dim row As Integer
        Dim value As Double
        Dim idx As Integer
        Dim start As Integer = 1
        Dim rangeText As String = UCase(Trim(CStr(panelObj.Values2(0))))
        ' ExpandCellIndices fills varCount and a varIndices array that this code reads from index
        ' 1.
        PanelRangeParser.ExpandCellIndices(start, rangeText, varCount, varIndices, panel.Spreadsheet)
        messages = New String(10) {}
        ' Only messages 1 to 3 are used. For a mode other than 0 or 1 they stay Nothing, so an
        ' error leaves Description as Nothing.
        Select Case mode
            Case 0
                messages(1) = StringTable.GetResourceString(1324633)
                messages(2) = StringTable.GetResourceString(1324760)
                messages(3) = StringTable.GetResourceString(1324887)
            Case 1
                messages(1) = StringTable.GetResourceString(1324980)
                messages(2) = StringTable.GetResourceString(1325116)
                messages(3) = StringTable.GetResourceString(1325252)
        End Select
        If varCount < 1 Then
            info.Description = messages(1)
            Return
        End If
        cellRef.VarNo = varIndices(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(panel.Spreadsheet, cellRef.VarNo)
        If rowCount < 1 Then
            info.Description = messages(2)
            Return
        End If
        info.SetCount = rowCount
        info.ValueArray = New Double(info.SetCount) {}
        info.Label = panel.Spreadsheet.VarInfo.VarNames(varIndices(1))
        total = 0
        For row = 1 To rowCount
            cellRef.Row = row
            value = CDbl(FormatSettings.ReadVariableValue(cellRef, panel.Spreadsheet))
            Select Case mode
                Case 0
                    ' The first cell holding -1.7E+308 stops the load and leaves the later array
                    ' entries at 0.
                    If value = -1.7E+308 Then
                        info.Description = messages(3)
                        Return
                    End If
                    info.ValueArray(row) = value
                Case 1
                    If value = -1.7E+308 Then
                        info.Description = messages(3)
                        Return
                    End If
                    info.ValueArray(row) = value
                    total += value
            End Select
        Next
        ' Mode 1 rescales the values to sum to 1, so 2, 3 and 5 become 0.2, 0.3 and 0.5. A zero or
        ' negative total leaves the raw values in place.
        If mode = 1 AndAlso total > 0 Then
            For idx = 1 To rowCount
                info.ValueArray(idx) = info.ValueArray(idx) / total
            Next
        End If
    End Sub

    Private Sub PopulateRuleTable(ByRef container As PriorModule.TableContainer)
        ' Allocates eight by two layouts, and only the first two indices vary. Rows 0 to 3 begin
        ' with Column19 and Column20, and rows 4 to 7 begin with Column0. In each group of four,
        ' the first two rows share a layout, the third adds Column3 and Column4 after Column9, and
        ' the fourth adds Column5 and Column6 there.
        container.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}
        container.ResultGrid(0, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(1, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(2, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column3, ColumnCode.Column4, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(3, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column5, ColumnCode.Column6, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(4, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(5, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(6, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column3, ColumnCode.Column4, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(7, 0, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column5, ColumnCode.Column6, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        ' Second index 1 repeats index 0 but adds Column1, after Column20 in rows 0 to 3 and after
        ' Column0 in rows 4 to 7.
        container.ResultGrid(0, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(1, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(2, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column3, ColumnCode.Column4, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(3, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column19, ColumnCode.Column20, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column5, ColumnCode.Column6, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(4, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(5, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(6, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column3, ColumnCode.Column4, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
        container.ResultGrid(7, 1, 0, 0, 0).Columns = New Integer() {ColumnCode.Column0, ColumnCode.Column1, ColumnCode.Column22, ColumnCode.Column23, ColumnCode.Column24, ColumnCode.Column7, ColumnCode.Column8, ColumnCode.Column9, ColumnCode.Column5, ColumnCode.Column6, ColumnCode.Column10, ColumnCode.Column11, ColumnCode.Column15, ColumnCode.Column13}
    End Sub

    ''' <summary>
    ''' Every member's value equals its suffix, and the values are set explicitly, so listing
    ''' Column15 before Column12 has no effect. No members exist for 2 or 16 to 18.
    ''' </summary>
    Private Enum ColumnCode
        Column0 = 0
        Column1 = 1
        Column3 = 3
        Column4 = 4
        Column5 = 5
        Column6 = 6
        Column7 = 7
        Column8 = 8
        Column9 = 9
        Column10 = 10
        Column11 = 11
        Column15 = 15
        Column12 = 12
        Column13 = 13
        Column14 = 14
        Column19 = 19
        Column20 = 20
        Column21 = 21
        Column22 = 22
        Column23 = 23
        Column24 = 24
    End Enum
    Private Enum AccrualMode
        AccrualNone = 0
        AccrualUniform = 1
        AccrualLinear = 2
    End Enum
    Private Enum ParameterCode
        Parameter0 = 0
        Parameter1 = 1
        Parameter2 = 2
        Parameter3 = 3
        Parameter4 = 4
        Parameter5 = 5
        Parameter6 = 6
        Parameter7 = 7
    End Enum
    ''' <summary>
    ''' Values 1 and 2 match the two sided cases that EvaluateCoxPower tells apart.
    ''' </summary>
    Private Enum SidedMode
        SidedNone = 0
        SidedOne = 1
        SidedTwo = 2
    End Enum
    Private Enum ReportStyle
        StyleNone = 0
        StyleShort = 1
        StyleFull = 2
    End Enum
    ''' <summary>
    ''' RoleTimeAlt and RoleEventAlt reuse the values 1 and 2, so they compare equal to RoleTime and
    ''' RoleEvent. No member has the value 5.
    ''' </summary>
    Private Enum VariableRole
        RoleNone = 0
        RoleTime = 1
        RoleEvent = 2
        RoleGroup = 3
        RoleCovariate = 4
        RoleWeight = 6
        RoleTimeAlt = 1
        RoleEventAlt = 2
    End Enum

End Module
