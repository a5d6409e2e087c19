' Helpers for a power calculation that compares two event rates, plus loaders for spreadsheet
' input and result-grid code lists. InitializeDetail must run first on a BADetailType record. It
' resets the iteration fields, logs the raw inputs and Alpha/Beta into column J of a table, and
' turns N1/N2 into two group sizes. ComputeNullVariancePower then reads that same record to find a
' critical value, an alternative variance and a null variance. It writes a trial power and its
' complement back into the record. LoadPanelData copies one spreadsheet column into a DeltaXInfo,
' optionally rescaled to sum to one, and InitializeTables seeds the code lists of an 8-by-2 result
' grid.
Partial Module NullVariancePowerFunctions
    ''' <summary>
    ''' Builds a new array whose entry idx is source(indices(idx)). The caller's result reference is
    ''' replaced, and an index outside source throws.
    ''' </summary>
    Private Sub SelectByIndex(ByVal indices As Integer(), ByVal source As String(), ByRef result As String())
        ' An empty indices array gives upper = -1, so ReDim yields an empty array and the loop
        ' body never runs.
        Dim upper As Integer = indices.Count - 1
        ReDim result(upper)
        For idx As Integer = 0 To upper
            result(idx) = source(indices(idx))
        Next
    End Sub
    ''' <summary>
    ''' Prepares the record that ComputeNullVariancePower consumes. table must already have rows 1
    ''' to 4 and a column at detail.J.
    ''' </summary>
    Private Sub InitializeDetail(ByRef detail As DesignCalculations.BADetailType, ByRef table As Double(,))
        ' Initialize
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        ' Old1 and Old2 start at -1.7E+308, the same extreme value this module uses elsewhere for
        ' a result that is not available.
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        ' These rows keep the raw N1 and N2 as entered, because the Select below overwrites
        ' detail.N1 and detail.N2 with derived group sizes.
        table(1, detail.J) = detail.N1
        table(2, detail.J) = detail.N2
        Dim n1Value, n2Value, temp As Double
        ' UseR 0 takes N1 and N2 as the two sizes. UseR 1 treats N2 as a multiplier on the first
        ' size, so N1 = 50 and N2 = 1.5 give temp = 75. UseR 2 treats N1 as a total and N2 as the
        ' first group's percentage, so 200 and 30 give temp = 60, and the second group gets the
        ' rest of N1. Any other UseR leaves both values at 0, so N1 becomes 0.
        Select Case detail.UseR
            Case 0
                n1Value = MathHelper.AbsValue(detail.N1)
                ' The first group is floored at 1 here, but the second is floored only after the
                ' Select, so both get the floor on every path.
                If n1Value < 1 Then n1Value = 1
                n2Value = MathHelper.AbsValue(detail.N2)
            Case 1
                n1Value = MathHelper.AbsValue(detail.N1)
                If n1Value < 1 Then n1Value = 1
                temp = n1Value * detail.N2
                n2Value = Math.Abs(MathHelper.AbsValue(temp))
            Case 2
                temp = MathHelper.AbsValue(detail.N1) * detail.N2 / 100
                n1Value = Math.Abs(MathHelper.AbsValue(temp))
                If n1Value < 1 Then n1Value = 1
                ' The second group is whatever remains of the original total after the first
                ' group's share, so it depends on n1Value having already been floored.
                n2Value = Math.Abs(detail.N1 - n1Value)
        End Select
        detail.N1 = n1Value
        detail.N2 = n2Value
        ' We can not allow N2 to be less than 1
        If detail.N2 < 1 Then detail.N2 = 1
        ' Alpha goes to row 4 and the Beta just derived from Power goes to row 3, next to the raw
        ' sizes in rows 1 and 2.
        table(4, detail.J) = detail.Alpha
        table(3, detail.J) = detail.Beta
    End Sub
    ''' <summary>
    ''' Reads Alpha, AltHypo, N1, N2, T1, L1, L2, Disp and NullVarianceType, and writes PowerTrial
    ''' and BetaTrial. It also writes RR when the alternative variance can be formed.
    ''' </summary>
    Private Sub ComputeNullVariancePower(ByRef detail As DesignCalculations.BADetailType)
        Dim zAlpha As Double
        Dim temp As Double
        ' Find Zalpha
        Select Case detail.AltHypo
            ' AltHypo 1 passes Alpha itself, 2 passes 1 - Alpha, and 3 splits Alpha across both
            ' tails. For example, Alpha = 0.05 with AltHypo 3 passes 0.975. Any other AltHypo
            ' leaves zAlpha at 0.
            Case 1
                zAlpha = DistributionFunctions.InverseNormalNewtonRefined(detail.Alpha)
            Case 2
                temp = 1 - detail.Alpha
                zAlpha = DistributionFunctions.InverseNormalNewtonRefined(temp)
            Case 3
                temp = 1 - detail.Alpha / 2
                zAlpha = DistributionFunctions.InverseNormalNewtonRefined(temp)
        End Select
        Dim ratio As Double
        ' A nonpositive N1 gives ratio 0. The null formulas below then divide by zero in Double
        ' arithmetic without raising, but the alternative variance becomes -1.7E+308 and power
        ' ends at 0.
        If detail.N1 > 0 Then
            ratio = detail.N2 / detail.N1
        Else
            ratio = 0
        End If
        Dim altVariance As Double
        ' VB's And evaluates every operand, which is harmless here. With T1 = 1, L1 = 0.5, L2 =
        ' 0.25, ratio = 1 and Disp = 0, RR = 0.5 and altVariance = 1*(2 + 4) + 0 = 6.
        If Not (detail.T1 = 0) And detail.L1 > 0 And detail.L2 > 0 And ratio > 0 Then
            detail.RR = detail.L2 / detail.L1
            altVariance = 1 / detail.T1 * (1 / detail.L1 + 1 / (ratio * detail.L2)) + (1 + ratio) * detail.Disp / ratio
        Else
            altVariance = -1.7E+308
        End If
        ' Now get the Null Variance (depends on the approach)
        Dim nullVariance As Double
        ' With the same numbers, type 1 uses only L1 for both groups: 2/0.5 = 4. Type 2 repeats
        ' the alternative formula: 6. Type 3 pools the rates: 4/(1*(0.5 + 0.25)) ≈ 5.33. Any other
        ' type leaves nullVariance at 0, which forces power to 0 below.
        Select Case detail.NullVarianceType
            Case 1
                nullVariance = (1 + ratio) / (detail.T1 * ratio * detail.L1) + (1 + ratio) * detail.Disp / ratio
            Case 2
                nullVariance = 1 / detail.T1 * (1 / detail.L1 + 1 / (ratio * detail.L2)) + (1 + ratio) * detail.Disp / ratio
            Case 3
                nullVariance = Math.Pow((1 + ratio), 2) / (detail.T1 * ratio * (detail.L1 + ratio * detail.L2)) + (1 + ratio) * detail.Disp / ratio
        End Select
        ' Continue if both variance are positive and if the event rates are positive
        If altVariance > 0 And nullVariance > 0 And detail.L1 > 0 And detail.L2 > 0 Then
            ' Log(1) is 0, so effect is -sqrt(N1)*ln(L2/L1). For example, N1 = 100 and L2/L1 = 0.5
            ' give 10*0.693 ≈ 6.93.
            Dim effect As Double = System.Math.Sqrt(detail.N1) * (System.Math.Log(1) - System.Math.Log(detail.L2 / detail.L1))
            ' Each branch shifts effect by zAlpha times the null standard deviation and scales by
            ' the alternative standard deviation. Case 1 takes the upper tail and case 2 the
            ' lower. Case 3 adds both tails, using the shifts on either side. An AltHypo outside 1
            ' to 3 assigns nothing here, so PowerTrial keeps its previous value.
            Select Case detail.AltHypo
                Case 1
                    Dim zUpper As Double = (effect - zAlpha * System.Math.Sqrt(nullVariance)) / System.Math.Sqrt(altVariance)
                    detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2(zUpper)
                Case 2
                    Dim zLower As Double = (effect - zAlpha * System.Math.Sqrt(nullVariance)) / System.Math.Sqrt(altVariance)
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(zLower)
                Case 3
                    Dim zLow As Double = (effect - zAlpha * System.Math.Sqrt(nullVariance)) / System.Math.Sqrt(altVariance)
                    Dim zHigh As Double = (effect + zAlpha * System.Math.Sqrt(nullVariance)) / System.Math.Sqrt(altVariance)
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(zLow) + 1 - DistributionFunctions.NormalCdf2(zHigh)
            End Select
        Else
            detail.PowerTrial = 0
        End If
        ' BetaTrial is always the complement of whatever PowerTrial now holds, including the
        ' forced 0.
        detail.BetaTrial = 1 - detail.PowerTrial
    End Sub
    ''' <summary>
    ''' Reads the first variable named in panelObj.Values2(0) from the panel's spreadsheet into
    ''' info. Mode 0 keeps the raw values and mode 1 rescales them to proportions. Each failure sets
    ''' info.Description to a mode-specific message and returns, leaving info as filled so far.
    ''' </summary>
    Private Sub LoadPanelData(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim rowCount As Integer
        Dim messages As String()
        Dim varCount As Integer = 0
        Dim total As Double
        Dim varNumbers As Integer()
        Dim cell As ConfigValues.ValueType
        Dim row As Integer
        Dim value As Double
        Dim idx As Integer

        ' Begin Processing
        PanelRangeParser.ExpandCellIndices(1, UCase(Trim(CStr(panelObj.Values2(0)))), varCount, varNumbers, panel.SpreadsheetForm)
        ' Only slots 1 to 3 are used, one message per failure point. For a mode other than 0 or 1
        ' they stay Nothing and no values are stored in the loop.
        ReDim messages(0 To 10)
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
        ' varNumbers is read from index 1, and only the first expanded variable is used even when
        ' the text names several.
        cell.VarNo = varNumbers(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(panel.SpreadsheetForm, cell.VarNo)
        If rowCount < 1 Then
            info.Description = messages(2)
            Exit Sub
        End If
        info.SetCount = rowCount
        ' ValueArray runs from 0 to SetCount, but only slots 1 to rowCount are filled, matching
        ' the 1-based rows.
        ReDim info.ValueArray(0 To info.SetCount)
        info.Label = panel.SpreadsheetForm.Grid.ColumnNames(varNumbers(1))
        total = 0
        For row = 1 To rowCount
            cell.Row = row
            value = CDbl(FormatSettings.ReadVariableValue(cell, panel.SpreadsheetForm))
            Select Case mode
                Case 0
                    ' A cell that reads as -1.7E+308 stops the load with the third message. The
                    ' rows already read stay in ValueArray.
                    If value = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    End If
                    info.ValueArray(row) = value
                Case 1
                    If value = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    End If
                    info.ValueArray(row) = value
                    total += value
            End Select
        Next
        If mode = 1 Then
            ' Values 2, 3 and 5 give a total of 10 and become 0.2, 0.3 and 0.5. A total of zero or
            ' less leaves the raw values untouched, which also avoids dividing by zero.
            If total > 0 Then
                For idx = 1 To rowCount
                    info.ValueArray(idx) = info.ValueArray(idx) / total
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the first two indices of ResultGrid vary, over 8 and 2 values. Every cell gets its own
    ''' new TrailObj array, so no two cells share one.
    ''' </summary>
    Private Sub InitializeTables(ByRef container As PriorModule.TableContainer)
        ' Redimension
        ReDim container.ResultGrid(0 To 7, 0 To 1, 0 To 0, 0 To 0, 0 To 0)


        ' Setup the structures
        With container.ResultGrid(0, 0, 0, 0, 0)
            ' Rows 0 to 3 begin with code 19 and rows 4 to 7 with code 0. After the lead code, the
            ' lists run 7, 8, 9, then a row-specific insert, then 12, 10, 11, 17, 15, 13 at the
            ' end.
            Dim codes As Integer() = New Integer(0 To 9) {}

            ' Data
            codes(0) = 19
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 12
            codes(5) = 10
            codes(6) = 11
            codes(7) = 17
            codes(8) = 15
            codes(9) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(1, 0, 0, 0, 0)
            ' Row 1 holds exactly the same codes as row 0.
            Dim codes As Integer() = New Integer(0 To 9) {}

            ' Data
            codes(0) = 19
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 12
            codes(5) = 10
            codes(6) = 11
            codes(7) = 17
            codes(8) = 15
            codes(9) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(2, 0, 0, 0, 0)
            ' Row 2 inserts 3 and 4 after code 9, which gives a 12-entry list.
            Dim codes As Integer() = New Integer(0 To 11) {}

            ' Data
            codes(0) = 19
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 3
            codes(5) = 4
            codes(6) = 12
            codes(7) = 10
            codes(8) = 11
            codes(9) = 17
            codes(10) = 15
            codes(11) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(3, 0, 0, 0, 0)
            ' Row 3 inserts 5 and 6 in the place where row 2 has 3 and 4.
            Dim codes As Integer() = New Integer(0 To 11) {}

            ' Data
            codes(0) = 19
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 5
            codes(5) = 6
            codes(6) = 12
            codes(7) = 10
            codes(8) = 11
            codes(9) = 17
            codes(10) = 15
            codes(11) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(4, 0, 0, 0, 0)
            ' Rows 4 to 7 mirror rows 0 to 3 except that the lead code is 0 instead of 19.
            Dim codes As Integer() = New Integer(0 To 9) {}

            ' Data
            codes(0) = 0
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 12
            codes(5) = 10
            codes(6) = 11
            codes(7) = 17
            codes(8) = 15
            codes(9) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(5, 0, 0, 0, 0)
            Dim codes As Integer() = New Integer(0 To 9) {}

            ' Data
            codes(0) = 0
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 12
            codes(5) = 10
            codes(6) = 11
            codes(7) = 17
            codes(8) = 15
            codes(9) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(6, 0, 0, 0, 0)
            ' Row 6 mirrors row 2 with the lead code 0.
            Dim codes As Integer() = New Integer(0 To 11) {}

            ' Data
            codes(0) = 0
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 3
            codes(5) = 4
            codes(6) = 12
            codes(7) = 10
            codes(8) = 11
            codes(9) = 17
            codes(10) = 15
            codes(11) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(7, 0, 0, 0, 0)
            ' Row 7 mirrors row 3 with the lead code 0.
            Dim codes As Integer() = New Integer(0 To 11) {}

            ' Data
            codes(0) = 0
            codes(1) = 7
            codes(2) = 8
            codes(3) = 9
            codes(4) = 5
            codes(5) = 6
            codes(6) = 12
            codes(7) = 10
            codes(8) = 11
            codes(9) = 17
            codes(10) = 15
            codes(11) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(0, 1, 0, 0, 0)
            ' With the second index at 1, each list gains code 1 right after its lead code, so
            ' each is one entry longer than its counterpart at index 0.
            Dim codes As Integer() = New Integer(0 To 10) {}

            ' Data
            codes(0) = 19
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 12
            codes(6) = 10
            codes(7) = 11
            codes(8) = 17
            codes(9) = 15
            codes(10) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(1, 1, 0, 0, 0)
            Dim codes As Integer() = New Integer(0 To 10) {}

            ' Data
            codes(0) = 19
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 12
            codes(6) = 10
            codes(7) = 11
            codes(8) = 17
            codes(9) = 15
            codes(10) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(2, 1, 0, 0, 0)
            ' Row 2 at index 1 combines both insertions: code 1 after the lead and 3, 4 after code
            ' 9, for 13 entries.
            Dim codes As Integer() = New Integer(0 To 12) {}

            ' Data
            codes(0) = 19
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 3
            codes(6) = 4
            codes(7) = 12
            codes(8) = 10
            codes(9) = 11
            codes(10) = 17
            codes(11) = 15
            codes(12) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(3, 1, 0, 0, 0)
            Dim codes As Integer() = New Integer(0 To 12) {}

            ' Data
            codes(0) = 19
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 5
            codes(6) = 6
            codes(7) = 12
            codes(8) = 10
            codes(9) = 11
            codes(10) = 17
            codes(11) = 15
            codes(12) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(4, 1, 0, 0, 0)
            ' Row 4 at index 1 is row 0 at index 1 with the lead code 0.
            Dim codes As Integer() = New Integer(0 To 10) {}

            ' Data
            codes(0) = 0
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 12
            codes(6) = 10
            codes(7) = 11
            codes(8) = 17
            codes(9) = 15
            codes(10) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(5, 1, 0, 0, 0)
            Dim codes As Integer() = New Integer(0 To 10) {}

            ' Data
            codes(0) = 0
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 12
            codes(6) = 10
            codes(7) = 11
            codes(8) = 17
            codes(9) = 15
            codes(10) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(6, 1, 0, 0, 0)
            ' Row 6 at index 1 carries the lead code 0, code 1, and the 3, 4 insert.
            Dim codes As Integer() = New Integer(0 To 12) {}

            ' Data
            codes(0) = 0
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 3
            codes(6) = 4
            codes(7) = 12
            codes(8) = 10
            codes(9) = 11
            codes(10) = 17
            codes(11) = 15
            codes(12) = 13
            ' Assign
            .TrailObj = codes
        End With

        ' Setup the structures
        With container.ResultGrid(7, 1, 0, 0, 0)
            ' Row 7 at index 1 carries the lead code 0, code 1, and the 5, 6 insert, making it the
            ' last of the sixteen cells filled.
            Dim codes As Integer() = New Integer(0 To 12) {}

            ' Data
            codes(0) = 0
            codes(1) = 1
            codes(2) = 7
            codes(3) = 8
            codes(4) = 9
            codes(5) = 5
            codes(6) = 6
            codes(7) = 12
            codes(8) = 10
            codes(9) = 11
            codes(10) = 17
            codes(11) = 15
            codes(12) = 13
            ' Assign
            .TrailObj = codes
        End With
    End Sub
    ''' <summary>
    ''' The values skip 5, jumping from Fourth = 4 to Sixth = 6.
    ''' </summary>
    Private Enum StepKind
        None = 0
        First = 1
        Second = 2
        Third = 3
        Fourth = 4
        Sixth = 6
    End Enum
    Private Enum ModeKind
        Zero = 0
        One = 1
        Two = 2
    End Enum
    ''' <summary>
    ''' The values span 0 to 7, the same range as ResultGrid's first index.
    ''' </summary>
    Private Enum LevelKind
        Level0 = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        Level6 = 6
        Level7 = 7
    End Enum
    ''' <summary>
    ''' The values cover every code placed in the TrailObj lists, although those lists store plain
    ''' integers. They also include 14, 16, 20 and 21, which no list uses, and skip 2 and 18.
    ''' </summary>
    Private Enum CodeKind
        Code0 = 0
        Code1 = 1
        Code3 = 3
        Code4 = 4
        Code5 = 5
        Code6 = 6
        Code7 = 7
        Code8 = 8
        Code9 = 9
        Code10 = 10
        Code11 = 11
        Code12 = 12
        Code13 = 13
        Code14 = 14
        Code15 = 15
        Code16 = 16
        Code17 = 17
        Code19 = 19
        Code20 = 20
        Code21 = 21
    End Enum
    Private Enum ToggleKind
        Off = 0
        [On] = 1
    End Enum
    Private Enum ChoiceKind
        Choice0 = 0
        Choice1 = 1
        Choice2 = 2
    End Enum
    Private Enum FlagKind
        Unset = 0
        [Set] = 1
    End Enum
End Module
