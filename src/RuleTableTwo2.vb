' Helpers for a two-group power and sample-size calculation. Two routines turn a pair of size
' inputs into group sizes N1 and N2 under the same three UseR modes: 0 gives both sizes directly,
' 1 gives N2 as a multiple of N1, and 2 gives a total and a percentage for group 1.
' ComputePowerTrial reads the N1, N2, event rates, hazard ratio and alpha left in the detail
' record, so InitializeDetail-style sizing must come first. LoadPanelValues reads one sheet column
' into a 1-based array, and PopulateRuleTable fills the column lists for each result-table layout.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module RuleTableTwo2
    ''' <summary>
    ''' Values 2, 17 and 18 are not defined, so code that loops over the range cannot assume every
    ''' integer in it has a name.
    ''' </summary>
    Private Enum ColumnIndex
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
        Column16 = 16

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

    Private Enum ProcessStep
        Step0 = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
    End Enum

    Private Enum ScaleKind
        Scale0 = 0
        Scale1 = 1
        Scale2 = 2
    End Enum

    Private Enum OutcomeKind
        Outcome0 = 0
        Outcome1 = 1
        Outcome2 = 2
    End Enum

    Private Enum TrialArm
        Arm0 = 0
        Arm1 = 1
        Arm2 = 2
    End Enum

    Private Enum ErrorCode
        Error0 = 0
        Error1 = 1
        Error2 = 2
        Error3 = 3
        Error4 = 4
        Error6 = 6
        ''' <summary>
        ''' AltError1 and AltError2 have the same values as Error1 and Error2, so comparisons and
        ''' Select Case cannot tell each pair apart.
        ''' </summary>
        AltError1 = 1
        AltError2 = 2
    End Enum

    ''' <summary>
    ''' Builds selected so it has the same length as indices, each entry being labels at that
    ''' position's index; for example indices {2,0} with labels {"a","b","c"} give {"c","a"}. An
    ''' empty indices array gives ReDim selected(-1), an empty result, and every index must be
    ''' within labels' bounds.
    ''' </summary>
    Private Sub SelectLabels(ByVal indices() As Integer, ByVal labels() As String, ByRef selected() As String)
        Dim lastIndex As Integer = indices.Count() - 1
        ReDim selected(lastIndex)
        Dim i As Integer
        For i = 0 To lastIndex
            selected(i) = labels(indices(i))
        Next i
    End Sub

    ''' <summary>
    ''' Row 1 and row 2 of sizes hold the two inputs for column col, and N1 is never left below 1.
    ''' With UseR 1, inputs 40 and 1.5 give N1 = 40 and N2 = Ceiling(60) = 60. With UseR 2, inputs
    ''' 100 and 30 give N1 = Ceiling(30) = 30 and N2 = 70. Any other UseR leaves N1 and N2
    ''' unchanged.
    ''' </summary>
    Private Sub SetSampleCounts(ByRef col As Integer, ByRef logRank As PanelObjects.LogRankFreedmanStructure, ByRef sizes(,) As Double)
        Select Case logRank.UseR
            Case 0
                logRank.N1 = sizes(1, col)
                If logRank.N1 < 1 Then
                    logRank.N1 = 1
                End If
                logRank.N2 = sizes(2, col)
            Case 1
                logRank.N1 = sizes(1, col)
                If logRank.N1 < 1 Then
                    logRank.N1 = 1
                End If
                logRank.N2 = Math.Ceiling(logRank.N1 * sizes(2, col))
            Case 2
                ' The percentage is rounded up, so a total of 10 at 25% gives N1 = Ceiling(2.5) =
                ' 3 and N2 = 7.
                logRank.N1 = Math.Ceiling(sizes(1, col) * sizes(2, col) / 100)
                If logRank.N1 < 1 Then
                    logRank.N1 = 1
                End If
                logRank.N2 = Math.Abs(sizes(1, col) - logRank.N1)
        End Select
    End Sub

    ''' <summary>
    ''' Resets the iteration state and records the inputs in column J of results. Rows 1 and 2 take
    ''' N1 and N2 as given, before they are converted, and rows 3 and 4 take Beta and Alpha.
    ''' </summary>
    Private Sub InitializeDetail(ByRef detail As DesignCalculations.BADetailType, ByRef results(,) As Double)
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        ' Both previous-value slots start at -1.7E+308, the same value LoadPanelValues treats as a
        ' missing cell, so any first computed value differs from them.
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        results(1, detail.J) = detail.N1
        results(2, detail.J) = detail.N2
        Dim n1 As Double, n2 As Double, temp As Double
        ' Converts the inputs the same way SetSampleCounts does for each UseR mode. For any other
        ' mode, n1 and n2 stay at their Dim value of 0, so N1 ends as 0 and N2 as 1.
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
                ' For example, N1 = 200 (the total) and N2 = 25 (percent) give n1 = 50 and n2 =
                ' 150. Unlike SetSampleCounts, there is no rounding up here.
                temp = MathHelper.AbsValue(detail.N1) * detail.N2 / 100
                n1 = Math.Abs(MathHelper.AbsValue(temp))
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = Math.Abs(detail.N1 - n1)
        End Select
        detail.N1 = n1
        detail.N2 = n2
        ' N2 is only raised to 1 after the mode conversion, so a UseR 2 percentage of 100 still
        ' yields one subject in group 2.
        If detail.N2 < 1 Then
            detail.N2 = 1
        End If
        results(4, detail.J) = detail.Alpha
        results(3, detail.J) = detail.Beta
    End Sub

    ''' <summary>
    ''' Puts the normal quantile at 1 - alpha into quantile, so alpha 0.05 asks for the point at p =
    ''' 0.95. Both arguments are ByRef, but alpha is not changed.
    ''' </summary>
    Private Sub ComplementQuantile(ByRef alpha As Double, ByRef quantile As Double)
        Dim p As Double = 1 - alpha
        quantile = DistributionFunctions.InverseNormalNewtonRefined(p)
    End Sub

    ''' <summary>
    ''' Needs N1 + N2 &gt; 0, because Prop1 divides by N. With N1 = N2 = 50 and d1 = d2 = 0.6,
    ''' eventRate is 0.6 and scale is Sqrt(0.25*0.6*100) ≈ 3.873.
    ''' </summary>
    Private Sub ComputePowerTrial(ByRef detail As DesignCalculations.BADetailType)
        detail.N = detail.N1 + detail.N2
        detail.Prop1 = detail.N1 / detail.N
        detail.Prop2 = 1 - detail.Prop1
        Dim zAlpha As Double, logHR As Double, logMargin As Double
        Dim eventRate As Double = detail.Prop1 * detail.d1 + detail.Prop2 * detail.d2
        ' Adding 0.9999 before Int rounds a fractional event count up while keeping whole counts:
        ' 60 stays 60 but 60.2 becomes 61. E2 takes whatever remains of E after E1, so E1 + E2
        ' always equals E.
        detail.E = Int(eventRate * detail.N + 0.9999)
        detail.E1 = Int(detail.d1 * detail.N1 + 0.9999)
        detail.E2 = detail.E - detail.E1
        logHR = 0
        ' A hazard ratio of zero or below has no logarithm, so logHR falls back to 1 rather than
        ' failing.
        If detail.HR > 0 Then
            logHR = Math.Log(detail.HR)
        Else
            logHR = 1
        End If
        ' SMHR must be positive. Math.Log returns NaN for negatives and -Infinity for zero, and
        ' the clamps below do not catch NaN because comparisons with NaN are false.
        logMargin = Math.Log(detail.SMHR)
        Dim scale As Double = Math.Sqrt(Math.Abs(detail.Prop1 * detail.Prop2 * eventRate * detail.N))
        ComplementQuantile(detail.Alpha, zAlpha)
        Dim upper As Double = (logMargin - logHR) * scale - zAlpha
        Dim lower As Double = (logMargin + logHR) * scale - zAlpha
        ' Two normal tail terms, for the margin minus and plus logHR, are added and 1 is
        ' subtracted. The result is then clamped to [0, 1], because the difference can fall
        ' outside that range when either term is small.
        detail.PowerTrial = DistributionFunctions.NormalCdf2(upper) + DistributionFunctions.NormalCdf2(lower) - 1
        If detail.PowerTrial < 0 Then
            detail.PowerTrial = 0
        End If
        If detail.PowerTrial > 1 Then
            detail.PowerTrial = 1
        End If
        detail.BetaTrial = 1 - detail.PowerTrial
    End Sub

    ''' <summary>
    ''' Reads the first variable named in Values2(0) from the sheet into
    ''' info.ValueArray(1..rowCount), leaving index 0 unused. On failure it sets Description to one
    ''' of three mode-specific messages and returns early: no variable, empty column, or a missing
    ''' cell. A missing cell can leave the array partly filled. A mode other than 0 or 1 leaves the
    ''' messages empty and stores no values.
    ''' </summary>
    Private Sub LoadPanelValues(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim rowCount As Integer
        Dim messages() As String
        Dim varCount As Integer = 0
        Dim total As Double
        Dim varNumbers() As Integer = Nothing
        Dim cell As ConfigValues.ValueType
        Dim row As Integer
        Dim value As Double
        Dim i As Integer
        Dim panelNo As Integer = 1
        Dim varText As String = UCase(Trim(CStr(panelObj.Values2(0))))
        PanelRangeParser.ExpandCellIndices(panelNo, varText, varCount, varNumbers, panel.Sheet)
        ReDim messages(10)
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
        ' Only the first expanded variable is used; varNumbers is read from index 1.
        cell.VarNo = varNumbers(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(panel.Sheet, cell.VarNo)
        If rowCount < 1 Then
            info.Description = messages(2)
            Return
        End If
        info.SetCount = rowCount
        ReDim info.ValueArray(info.SetCount)
        info.Label = panel.Sheet.Variables.Names(varNumbers(1))
        total = 0
        For row = 1 To rowCount
            cell.Row = row
            value = CDbl(FormatSettings.ReadVariableValue(cell, panel.Sheet))
            Select Case mode
                Case 0
                    ' -1.7E+308 is the missing-value marker returned for an empty or unreadable
                    ' cell, and it stops the load at the first such row.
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
        Next row
        ' Mode 1 rescales the values so they sum to 1; for example 2, 3 and 5 become 0.2, 0.3 and
        ' 0.5. A total of zero or below leaves the raw values in place, avoiding a division by
        ' zero.
        If mode = 1 AndAlso total > 0 Then
            For i = 1 To rowCount
                info.ValueArray(i) = info.ValueArray(i) / total
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Fills the Columns list of each layout cell, with the columns in the order written here.
    ''' </summary>
    Private Sub PopulateRuleTable(ByRef container As PriorModule.TableContainer)
        ' The bounds are upper indices, so the grid is 8 × 2 × 1 × 1 × 1 and only the first two
        ' indices vary. Layouts 0–3 start with Column19 and Column20, and layouts 4–7 start with
        ' Column0.
        container.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}
        With container.ResultGrid(0, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(1, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(2, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column3, ColumnIndex.Column4, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(3, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column5, ColumnIndex.Column6, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(4, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(5, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(6, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column3, ColumnIndex.Column4, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(7, 0, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column5, ColumnIndex.Column6, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        ' The second index 1 repeats the eight layouts with Column1 inserted after the leading
        ' columns; everything else is identical to the index-0 set.
        With container.ResultGrid(0, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(1, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        ' Layouts 2 and 6 add Column3 and Column4 after Column9, and layouts 3 and 7 add Column5
        ' and Column6 there. Every list ends with Column10, 11, 15, 16 and 13.
        With container.ResultGrid(2, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column3, ColumnIndex.Column4, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(3, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column19, ColumnIndex.Column20, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column5, ColumnIndex.Column6, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(4, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(5, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(6, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column3, ColumnIndex.Column4, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
        With container.ResultGrid(7, 1, 0, 0, 0)
            .Columns = New Integer() {ColumnIndex.Column0, ColumnIndex.Column1, ColumnIndex.Column22, ColumnIndex.Column23, ColumnIndex.Column24, ColumnIndex.Column7, ColumnIndex.Column8, ColumnIndex.Column9, ColumnIndex.Column5, ColumnIndex.Column6, ColumnIndex.Column10, ColumnIndex.Column11, ColumnIndex.Column15, ColumnIndex.Column16, ColumnIndex.Column13}
        End With
    End Sub
End Module
