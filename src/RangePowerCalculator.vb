' Computes the power of a two-group comparison that tests log(L2/L1) against a lower bound RRL and
' an upper bound RRU, along with the input handling and table setup around that calculation.
' IterateSampleSizes records the raw N1, N2, Alpha and Beta in one table column and turns N1 and
' N2 into two group sizes according to UseR. ComputeRangePower then reads N1, N2, L1, L2, RRL,
' RRU, Disp, T1, Alpha and TestType from the same detail record and writes PowerTrial and
' BetaTrial back into it. LoadPanelWeights fills a DeltaXInfo from one spreadsheet column,
' optionally scaling the values to sum to one. InitializeRangeTables gives each of the sixteen
' ResultGrid cells its ordered item code list, and MapLabels picks labels by index; every result
' leaves through a ByRef parameter.
Partial Module RangePowerCalculator

    ''' <summary>
    ''' Builds result so that result(i) = labels(indices(i)); for example, indices {2, 0} with
    ''' labels {"a", "b", "c"} gives {"c", "a"}. Every index must be a valid position in labels,
    ''' otherwise the lookup throws. Any earlier contents of result are discarded.
    ''' </summary>
    Private Sub MapLabels(ByVal indices() As Integer, ByVal labels() As String, ByRef result() As String)
        ' The upper bound is one less than the count, so an empty indices array gives ReDim
        ' result(-1): a zero-length array, and the loop does not run.
        Dim lastIndex As Integer = indices.Count - 1
        ReDim result(lastIndex)
        For i As Integer = 0 To lastIndex
            result(i) = labels(indices(i))
        Next
    End Sub

    ''' <summary>
    ''' These item codes are the entries placed into the ItemCodes lists by InitializeRangeTables;
    ''' the values are explicit and skip 2.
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
        Code18 = 18
        Code19 = 19
        Code20 = 20
        Code21 = 21
    End Enum

    Private Enum StepKind
        Step0 = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
    End Enum

    Private Enum TailKind
        Tail0 = 0
        Tail1 = 1
        Tail2 = 2
    End Enum

    Private Enum DesignKind
        Design0 = 0
        Design1 = 1
        Design2 = 2
    End Enum

    ''' <summary>
    ''' The values are explicit and skip 5, so a MethodKind cannot be assumed to equal a dense
    ''' 0-based position.
    ''' </summary>
    Private Enum MethodKind
        Method0 = 0
        Method1 = 1
        Method2 = 2
        Method3 = 3
        Method4 = 4
        Method6 = 6
    End Enum

    Private Enum ModeKind
        Mode0 = 0
        Mode1 = 1
    End Enum

    Private Enum ScaleKind
        Scale0 = 0
        Scale1 = 1
    End Enum

    ''' <summary>
    ''' Requires table to have rows 1 to 4 and a column at detail.J. Rows 1 and 2 receive N1 and N2
    ''' as entered, before the conversion below overwrites them, so the table keeps the raw inputs.
    ''' Rows 4 and 3 receive Alpha and the Beta derived here.
    ''' </summary>
    Private Sub IterateSampleSizes(ByRef detail As DesignCalculations.BADetailType, ByRef table(,) As Double)
        detail.Finish = 0
        detail.iter = 0
        ' Beta is derived from Power at this point, so Power must already be set; Finish and iter
        ' are reset so the detail record starts with cleared flags.
        detail.Beta = 1 - detail.Power
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        table(1, detail.J) = detail.N1
        table(2, detail.J) = detail.N2
        Dim size1, size2, temp As Double
        ' UseR chooses how N1 and N2 are read. In mode 0 they are the two sizes. In mode 1, N2 is
        ' a multiplier on the first size. In mode 2, N1 is a total and N2 is the percentage of
        ' that total that goes to group 1. For any other UseR value, size1 and size2 stay 0, so N1
        ' ends at 0 and N2 ends at 1.
        Select Case detail.UseR
            Case 0
                size1 = MathHelper.AbsValue(detail.N1) : If size1 < 1 Then size1 = 1
                size2 = MathHelper.AbsValue(detail.N2)
            Case 1
                size1 = MathHelper.AbsValue(detail.N1) : If size1 < 1 Then size1 = 1
                ' For example, size1 = 20 and N2 = 1.5 give temp = 30, which then goes through
                ' AbsValue and Math.Abs to become size2.
                temp = size1 * detail.N2
                size2 = Math.Abs(MathHelper.AbsValue(temp))
            Case 2
                ' For example, N1 = 100 and N2 = 30 give temp = 30; if AbsValue returns that
                ' value, size1 = 30 and size2 = |100 - 30| = 70. The second size uses the raw N1,
                ' not the AbsValue result.
                temp = MathHelper.AbsValue(detail.N1) * detail.N2 / 100
                size1 = Math.Abs(MathHelper.AbsValue(temp)) : If size1 < 1 Then size1 = 1
                size2 = Math.Abs(detail.N1 - size1)
        End Select
        detail.N1 = size1
        detail.N2 = size2
        ' Only N2 gets a floor of 1 at this point; N1 has a floor of 1 only inside modes 0 to 2.
        If (detail.N2 < 1) Then detail.N2 = 1
        table(4, detail.J) = detail.Alpha
        table(3, detail.J) = detail.Beta
    End Sub

    ''' <summary>
    ''' Produces PowerTrial as the sum of two one-sided powers minus 1, floored at 0. The lower side
    ''' measures how far log(L2/L1) sits above log(RRL), and the upper side how far log(RRU) sits
    ''' above it. Each side is standardized with a variance under the bound (varLower or varUpper)
    ''' and the variance varNull. Any invalid variance or rate gives PowerTrial = 0 and BetaTrial =
    ''' 1.
    ''' </summary>
    Private Sub ComputeRangePower(ByRef detail As DesignCalculations.BADetailType)
        Dim ratio As Double
        Dim denom As Double
        Dim varLower As Double
        Dim numer As Double
        Dim varUpper As Double
        Dim varNull As Double
        Dim zAlpha As Double
        Dim diffLower As Double
        Dim diffUpper As Double
        Dim logRatio As Double
        Dim logLower As Double
        Dim logUpper As Double
        Dim powerLower As Double
        Dim powerUpper As Double
        Dim oneMinusAlpha As Double
        oneMinusAlpha = 1 - detail.Alpha
        ' zAlpha is the one-sided critical value for Alpha; with Alpha = 0.05 it is about 1.645 if
        ' InverseNormalNewton returns the standard normal quantile.
        zAlpha = DistributionFunctions.InverseNormalNewton(oneMinusAlpha)
        If (detail.N1 > 0) Then
            ' ratio is the size of group 2 relative to group 1. Setting it to 0 when N1 is not
            ' positive forces varNull to the negative marker below, and so power 0.
            ratio = detail.N2 / detail.N1
        Else
            ratio = 0
        End If
        ' The ratio > 0 test keeps 1 / (ratio * L2) from dividing by zero. RR is updated only when
        ' these inputs pass. For example, Disp = 1, T1 = 1, L1 = L2 = 1 and ratio = 1 give varNull
        ' = 1 * (1 + 1) = 2.
        If (detail.T1 <> 0 And detail.L1 > 0 And detail.L2 > 0 And ratio > 0) Then
            detail.RR = detail.L2 / detail.L1
            varNull = detail.Disp / detail.T1 * (1 / detail.L1 + 1 / (ratio * detail.L2))
        Else
            varNull = -1.7E+308
        End If
        ' TestType 0 uses varNull on both sides. TestType 1 recomputes the variance at each bound
        ' as Disp(1 + RR·r)² / (T1·RR·r·(L1 + r·L2)), with RR set to RRL or RRU. Any other
        ' TestType leaves varLower and varUpper at 0, which fails the positivity test below and
        ' gives power 0.
        Select Case detail.TestType
            Case 0
                varLower = varNull
                varUpper = varNull
            Case 1
                numer = detail.Disp * ((1 + detail.RRL * ratio) ^ 2)
                denom = detail.T1 * detail.RRL * ratio * (detail.L1 + ratio * detail.L2)
                ' A zero denominator, for example when RRL or ratio is 0, gets the same negative
                ' marker as varNull, so that side fails the test below.
                If (denom <> 0) Then
                    varLower = numer / denom
                Else
                    varLower = -1.7E+308
                End If
                numer = detail.Disp * ((1 + detail.RRU * ratio) ^ 2)
                denom = detail.T1 * detail.RRU * ratio * (detail.L1 + ratio * detail.L2)
                If (denom <> 0) Then
                    varUpper = numer / denom
                Else
                    varUpper = -1.7E+308
                End If
        End Select
        ' All three variances and both rates must be positive; otherwise the Sqrt and Log calls
        ' below would receive invalid input.
        If (varNull > 0 And varLower > 0 And varUpper > 0 And detail.L1 > 0 And detail.L2 > 0) Then
            logRatio = Math.Log(detail.L2 / detail.L1)
            logLower = Math.Log(detail.RRL)
            diffLower = logRatio - logLower
            ' The side's z value is (sqrt(N1)·diff − zAlpha·sqrt(varLower)) / sqrt(varNull). For
            ' example, take N1 = 200, L1 = L2, RRL = 0.8, varNull = varLower = 2 and zAlpha =
            ' 1.645. Then diff is 0.2231 and z = (14.142·0.2231 − 1.645·1.4142) / 1.4142 ≈ 0.586.
            powerLower = Math.Sqrt(detail.N1) * diffLower - zAlpha * Math.Sqrt(varLower)
            powerLower /= Math.Sqrt(varNull)
            powerLower = DistributionFunctions.NormalCdf2(powerLower)
            logUpper = Math.Log(detail.RRU)
            diffUpper = logUpper - logRatio
            powerUpper = Math.Sqrt(detail.N1) * diffUpper - zAlpha * Math.Sqrt(varUpper)
            powerUpper /= Math.Sqrt(varNull)
            powerUpper = DistributionFunctions.NormalCdf2(powerUpper)
            ' The two sides overlap, so their powers are combined as P_L + P_U − 1. This can go
            ' negative when the bounds are narrow or N1 is small, so the result is floored at 0
            ' before BetaTrial is derived.
            detail.PowerTrial = powerLower + powerUpper - 1
            detail.PowerTrial = Math.Max(detail.PowerTrial, 0)
            detail.BetaTrial = 1 - detail.PowerTrial
        Else
            detail.BetaTrial = 1
            detail.PowerTrial = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads the first column named by the text in panelObj.Values2(0) into info.ValueArray at
    ''' positions 1 to the last non-empty row; position 0 is left unused. weightMode 0 stores the
    ''' values as read, and weightMode 1 also scales them by their sum. On any failure,
    ''' info.Description receives a message and the routine returns at once, leaving whatever was
    ''' already stored in info.
    ''' </summary>
    Private Sub LoadPanelWeights(ByVal weightMode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim rowCount, varCount, row, indices() As Integer
        Dim messages() As String
        Dim value, total As Double
        Dim cell As ConfigValues.ValueType
        Dim firstIndex As Integer = 1
        Dim text As String
        varCount = 0 'loading 0 for nvars
        text = UCase(Trim(panelObj.Values2(0)))
        ' The text is trimmed and upper-cased before parsing. varCount goes in as 0 and comes back
        ' as the number of columns found; indices is read from position 1.
        PanelRangeParser.ExpandCellIndices(firstIndex, text, varCount, indices, panel.Spreadsheet)
        ReDim messages(10)
        ' Only weightMode 0 and 1 have message sets. Any other mode leaves the messages as Nothing
        ' and stores no values in the loop below.
        Select Case weightMode
            Case 0
                messages(1) = StringTable.GetResourceString(1339815)
                messages(2) = StringTable.GetResourceString(1339945)
                messages(3) = StringTable.GetResourceString(1340075)
            Case 1
                messages(1) = StringTable.GetResourceString(1340170)
                messages(2) = StringTable.GetResourceString(1340308)
                messages(3) = StringTable.GetResourceString(1340446)
        End Select
        If (varCount < 1) Then
            info.Description = messages(1)
            Exit Sub
        End If
        ' Only the first parsed column is used, even when the text names several.
        cell.VarNo = indices(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(panel.Spreadsheet, cell.VarNo)
        If (rowCount < 1) Then
            info.Description = messages(2)
            Exit Sub
        End If
        ' SetCount and the array size come from the last non-empty row, so blank rows before that
        ' row are still read.
        info.SetCount = rowCount
        ReDim info.ValueArray(info.SetCount)
        info.Label = panel.Spreadsheet.VarList.Names(indices(1))
        total = 0
        For row = 1 To rowCount
            cell.Row = row
            value = FormatSettings.ReadVariableValue(cell, panel.Spreadsheet)
            Select Case weightMode
                Case 0
                    ' A read equal to -1.7E+308 stops the load with messages(3); rows already
                    ' stored stay in ValueArray, and SetCount still holds the full row count.
                    If (value = -1.7E+308) Then
                        info.Description = messages(3)
                        Exit Sub
                    End If
                    info.ValueArray(row) = value
                Case 1
                    If (value = -1.7E+308) Then
                        info.Description = messages(3)
                        Exit Sub
                    End If
                    info.ValueArray(row) = value
                    total += value
            End Select
        Next
        ' Scaling makes the values sum to 1; for example, 2, 3 and 5 give a total of 10 and become
        ' 0.2, 0.3 and 0.5. When the total is 0 or negative, the values are left unscaled.
        If (weightMode = 1) Then
            If (total > 0) Then
                For row = 1 To rowCount
                    info.ValueArray(row) /= total
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' ResultGrid is re-dimensioned to 8 × 2 cells, discarding its old contents, and each cell gets
    ''' an ordered ItemCodes list. First indices 0 to 3 start with Code19 and 4 to 7 with Code0.
    ''' Within each group of four, offsets 0 and 1 share the base list, offset 2 inserts Code3 and
    ''' Code4 after Code9, and offset 3 inserts Code5 and Code6 there.
    ''' </summary>
    Private Sub InitializeRangeTables(ByRef table As PriorModule.TableContainer)
        ReDim table.ResultGrid(7, 1, 0, 0, 0)
        With table.ResultGrid(0, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        ' This list is identical to the one for cell 0; the two cells differ only by index.
        With table.ResultGrid(1, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        ' The list is the base list with Code3 and Code4 inserted after Code9, giving 14 entries
        ' instead of 12.
        With table.ResultGrid(2, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code3, _
                        CodeKind.Code4, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        ' Code5 and Code6 take the place that Code3 and Code4 held in the previous cell.
        With table.ResultGrid(3, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code5, _
                        CodeKind.Code6, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        ' From this cell on, Code0 replaces Code19 as the leading entry; the rest follow the same
        ' pattern as cells 0 to 3.
        With table.ResultGrid(4, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(5, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(6, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code3, _
                        CodeKind.Code4, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(7, 0, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code5, _
                        CodeKind.Code6, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        'newtest types
        With table.ResultGrid(0, 1, 0, 0, 0)
            ' The cells with second index 1 repeat the eight lists above, each with Code1 inserted
            ' after the leading entry, so their lists have 13 or 15 entries.
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(1, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(2, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code3, _
                        CodeKind.Code4, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(3, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code19, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code5, _
                        CodeKind.Code6, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(4, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(5, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        With table.ResultGrid(6, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code3, _
                        CodeKind.Code4, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
        ' This last cell combines the three variations: the leading Code0, the inserted Code1, and
        ' the Code5 and Code6 pair after Code9.
        With table.ResultGrid(7, 1, 0, 0, 0)
            .ItemCodes = {CodeKind.Code0, _
                        CodeKind.Code1, _
                        CodeKind.Code7, _
                        CodeKind.Code8, _
                        CodeKind.Code9, _
                        CodeKind.Code5, _
                        CodeKind.Code6, _
                        CodeKind.Code12, _
                        CodeKind.Code10, _
                        CodeKind.Code11, _
                        CodeKind.Code18, _
                        CodeKind.Code17, _
                        CodeKind.Code16, _
                        CodeKind.Code15, _
                        CodeKind.Code13}
        End With
    End Sub

End Module
