' Supports a two-group power analysis. IterateSampleSizes resets the iteration fields of a
' BADetailType record, logs the starting inputs into a results matrix, and turns N1 and N2 into
' two group sizes according to UseR. ComputePower then reads those sizes, along with Alpha, NIM
' and the per-group h and w values, to set PowerTrial and BetaTrial on the same record.
' ComputeTailProbability feeds a tail-adjusted probability to InverseNormalNewtonRefined.
' LoadPanelData reads one panel variable into a 1-based value array, rescaled to proportions in
' mode 1. InitializeTables fills a fixed 8 by 2 grid of column lists.
Imports System.Math
Imports RENLEVO.Statistics.StatFunctions
Imports RENLEVO.Statistics
Imports Microsoft.VisualBasic.PowerPacks
Imports RENLEVO
Imports RENLEVO.DataGrid

Partial Module TableSetupPrimary
#Region " Power Analysis "
    Private Enum Scenario
        Option0 = 0
        Option1 = 1
        Option2 = 2
        Option3 = 3
        Option4 = 4
        Option5 = 5
        Option6 = 6
        Option7 = 7
    End Enum
    ''' <summary>
    ''' InitializeTables stores these members' values, not their declaration order, so reordering
    ''' the members changes nothing, but renumbering one changes every column list that uses it.
    ''' </summary>
    Private Enum ColumnIndex
        Item0 = 0
        Item1 = 1
        Item3 = 3
        Item5 = 5
        Item7 = 7
        Item8 = 8
        Item9 = 9
        Item10 = 10
        Item11 = 11
        Item16 = 16
        Item17 = 17
        Item15 = 15
        Item12 = 12
        Item13 = 13
        Item21 = 21
        Item22 = 22
        Item23 = 23
        Item24 = 24
    End Enum
    ''' <summary>
    ''' Extra1 and Extra2 reuse the values of Flag1 and Flag2, so each pair converts to the same
    ''' integer and compares equal.
    ''' </summary>
    Private Enum Flag
        Flag0 = 0
        Flag1 = 1
        Flag2 = 2
        Flag3 = 3
        Flag4 = 4
        Flag6 = 6
        Extra1 = 1
        Extra2 = 2
    End Enum
    Private Enum Tail
        Choice0 = 0
        Choice1 = 1
        Choice2 = 2
    End Enum
    Private Enum Kind
        Kind0 = 0
        Kind1 = 1
        Kind2 = 2
    End Enum
    Private Enum Sided
        Sided0 = 0
        Sided1 = 1
        Sided2 = 2
    End Enum
    ''' <summary>
    ''' Builds result so that result(i) = source(indices(i)). For example, indices {2, 0} with
    ''' source {"a", "b", "c"} gives {"c", "a"}. An empty indices array gives lastIndex -1, so
    ''' result becomes empty and the loop never runs. An index outside source throws.
    ''' </summary>
    Private Sub MapIndicesToStrings(ByVal indices() As Integer, ByVal source() As String, ByRef result() As String)
        Dim lastIndex As Integer
        lastIndex = indices.Count - 1
        ReDim result(lastIndex)
        For index = 0 To lastIndex : result(index) = source(indices(index)) : Next
    End Sub
    ''' <summary>
    ''' Prepares one column J of results and the iteration fields before power is evaluated. Rows 1
    ''' and 2 receive N1 and N2 as entered, before the conversion below rewrites them.
    ''' </summary>
    Private Sub IterateSampleSizes(ByRef detail As DesignCalculations.BADetailType, ByRef results(,) As Double)
        ' Beta starts as the complement of the requested Power. Old1 and Old2 start at -1.7E+308,
        ' so any first computed value differs from them.
        detail.Finish = 0 : detail.iter = 0 : detail.Beta = 1 - detail.Power
        detail.Old1 = -1.7E+308 : detail.Old2 = -1.7E+308
        results(1, detail.J) = detail.N1 : results(2, detail.J) = detail.N2
        Dim size1, size2 As Double
        Select Case detail.UseR
            ' Mode 0 takes N1 and N2 as the two sizes directly. Only size1 is raised to 1 here;
            ' size2 is floored further down.
            Case 0
                size1 = MathHelper.AbsValue(detail.N1) : If size1 < 1 Then size1 = 1
                size2 = MathHelper.AbsValue(detail.N2)
            ' Mode 1 treats N2 as a ratio of the second group to the first: N1 = 50 and N2 = 2
            ' give sizes 50 and 100.
            Case 1
                size1 = MathHelper.AbsValue(detail.N1) : If size1 < 1 Then size1 = 1
                size2 = size1 * detail.N2 : size2 = Abs(MathHelper.AbsValue(size2))
            ' Mode 2 treats N1 as the total and N2 as the first group's percentage: N1 = 200 and
            ' N2 = 30 give size1 = 200 * 30 / 100 = 60 and size2 = |200 - 60| = 140.
            Case 2
                size2 = MathHelper.AbsValue(detail.N1) * detail.N2 / 100 : size1 = Abs(MathHelper.AbsValue(size2))
                If size1 < 1 Then size1 = 1
                size2 = Abs(detail.N1 - size1)
        End Select
        ' This floor applies in every mode, so N2 is at least 1. Any UseR other than 0, 1 or 2
        ' leaves size1 at 0, so N1 becomes 0.
        detail.N1 = size1 : detail.N2 = size2 : If detail.N2 < 1 Then detail.N2 = 1
        ' Row 3 holds Beta and row 4 holds Alpha, so column J records all four starting inputs.
        results(4, detail.J) = detail.Alpha : results(3, detail.J) = detail.Beta
    End Sub
    ''' <summary>
    ''' probability is only read. tailType 1 passes 1 - probability and tailType 2 passes
    ''' probability itself. Any other tailType leaves p at 0 but still makes the call.
    ''' </summary>
    Private Sub ComputeTailProbability(ByRef probability As Double, ByRef result As Double, ByRef tailType As Integer)
        Dim p As Double
        Select Case tailType
            Case 1 : p = 1 - probability
            Case 2 : p = probability
        End Select
        result = DistributionFunctions.InverseNormalNewtonRefined(p)
    End Sub
    ''' <summary>
    ''' Fills the derived fields of detail from N1, N2, the h, w, ATime, TTime, PR and Alpha inputs,
    ''' then sets PowerTrial and BetaTrial. N1 and N2 must be nonzero for N and the per-group
    ''' divisions; IterateSampleSizes ensures this in UseR modes 0 to 2.
    ''' </summary>
    Private Sub ComputePower(ByRef detail As DesignCalculations.BADetailType)
        Dim zAlpha, stdErr, diff, cdfLow, cdfHigh, zLow, zHigh As Double
        detail.N = detail.N1 + detail.N2 : detail.Prop1 = detail.N1 / detail.N : detail.Prop2 = 1 - detail.Prop1
        ' Gamma comes from ATime and PR, and both groups share it when fEd gives Ed1 and Ed2. E1
        ' and E2 scale those by the group sizes.
        detail.Gamma = Calculator.GammaR(detail.ATime, detail.PR) : detail.Ed1 = VarianceCalculator.fEd(detail.h1, detail.w1, detail.Gamma, detail.ATime, detail.TTime)
        detail.Ed2 = VarianceCalculator.fEd(detail.h2, detail.w2, detail.Gamma, detail.ATime, detail.TTime) : detail.E1 = detail.Ed1 * detail.N1
        detail.E2 = detail.Ed2 * detail.N2 : detail.E = detail.E1 + detail.E2 : detail.S1 = detail.h1 * detail.h1 / detail.Ed1
        ' zAlpha uses 1 - Alpha, so all of Alpha goes to one tail.
        detail.S2 = detail.h2 * detail.h2 / detail.Ed2 : zAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha)
        ' S1 and S2 are h squared over Ed, so the square root combines each group's term divided
        ' by its size. Abs keeps Sqrt from receiving a negative sum.
        stdErr = Sqrt(Abs(detail.S1 / detail.N1 + detail.S2 / detail.N2))
        ' A zero stdErr, or a NaN, fails this test and falls to the Else branch, which reports
        ' zero power instead of dividing by it.
        If stdErr > 0 Then
            ' diff is the absolute gap between h1 and h2. Each bound shifts NIM by diff in
            ' opposite directions.
            diff = Abs(detail.h1 - detail.h2) : zLow = (detail.NIM - diff) / stdErr - zAlpha : zHigh = (detail.NIM + diff) / stdErr - zAlpha
            cdfLow = DistributionFunctions.NormalCdf2(zLow) : cdfHigh = DistributionFunctions.NormalCdf2(zHigh)
            ' When diff is 0 the two CDF terms are equal, so the sum reduces to 2 * NormalCdf2(NIM
            ' / stdErr - zAlpha) - 1. That can be negative, hence the clamp to the range 0 to 1.
            detail.PowerTrial = cdfLow + cdfHigh - 1 : If detail.PowerTrial < 0 Then detail.PowerTrial = 0
            If detail.PowerTrial > 1 Then detail.PowerTrial = 1
            detail.BetaTrial = 1 - detail.PowerTrial
        Else : detail.BetaTrial = 1 : detail.PowerTrial = 0
        End If
    End Sub
    ''' <summary>
    ''' Reads the first cell reference parsed from Values2(0) into info. On any failure it stops
    ''' early and leaves one of three mode-specific messages in Description. Modes other than 0 and
    ''' 1 get no messages and store no values.
    ''' </summary>
    Private Sub LoadPanelData(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim row, found, rowCount, indices() As Integer, total, value As Double, cell As ConfigValues.ValueType, messages() As String
        found = 0 : Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(panelObj.Values2(0))), found, indices, panel.P)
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
        ' found counts the references that ExpandCellIndices parsed. With none there is no
        ' variable to read, so the first message is set and nothing else in info changes.
        If found < 1 Then info.Description = messages(1) : Exit Sub
        ' indices is read from position 1, so only the first parsed reference is used. rowCount is
        ' that variable's last non-empty row.
        cell.VarNo = indices(1) : rowCount = FormatSettings.FindLastNonEmptyRow(panel.P, cell.VarNo)
        If rowCount < 1 Then info.Description = messages(2) : Exit Sub
        info.SetCount = rowCount
        ' The array has rowCount + 1 slots, and rows fill slots 1 to rowCount, so slot 0 stays
        ' unused.
        ReDim info.ValueArray(info.SetCount)
        info.Label = panel.P.Variables.Names(indices(1))
        total = 0 : For row = 1 To rowCount : cell.Row = row
            value = FormatSettings.ReadVariableValue(cell, panel.P)
            Select Case mode
                Case 0
                    ' A cell reading as -1.7E+308 aborts the load. SetCount and the rows already
                    ' stored stay as they are.
                    If value = -1.7E+308 Then info.Description = messages(3) : Exit Sub
                    info.ValueArray(row) = value
                Case 1
                    If value = -1.7E+308 Then info.Description = messages(3) : Exit Sub
                    info.ValueArray(row) = value : total += value
            End Select
        Next
        ' Mode 1 rescales the values to shares of their sum: 2, 3 and 5 become 0.2, 0.3 and 0.5. A
        ' total of zero or less leaves the raw values in place.
        If mode = 1 And total > 0 Then
            For row = 1 To rowCount
                info.ValueArray(row) = info.ValueArray(row) / total
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sizes ResultGrid as 8 by 2 in its first two indices. Each cell gets its own column list, and
    ''' only index 0 of the other three dimensions is used.
    ''' </summary>
    Private Sub InitializeTables(ByRef container As PriorModule.TableContainer)
        ReDim container.ResultGrid(7, 1, 0, 0, 0)
        ' For the first index, 0, 1, 4 and 5 share this 13-entry base list. Indices 2 and 6 insert
        ' Item3 after Item9, and 3 and 7 insert Item5 there.
        With container.ResultGrid(0, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(1, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(2, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item3, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(3, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item5, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(4, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(5, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(6, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item3, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(7, 0, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item5, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        ' Second index 1 repeats the first index's pattern with Scenario.Option1 inserted after
        ' Option0, which adds the integer column 1. Each list is therefore one entry longer than
        ' its counterpart at second index 0.
        With container.ResultGrid(0, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(1, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(2, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item3, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(3, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item5, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(4, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(5, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(6, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item3, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
        With container.ResultGrid(7, 1, 0, 0, 0) : .Columns = New Integer() {Scenario.Option0, Scenario.Option1, ColumnIndex.Item22, ColumnIndex.Item23, ColumnIndex.Item24, ColumnIndex.Item7, ColumnIndex.Item8, ColumnIndex.Item9, ColumnIndex.Item5, ColumnIndex.Item10, ColumnIndex.Item11, ColumnIndex.Item16, ColumnIndex.Item17, ColumnIndex.Item15, ColumnIndex.Item13} : End With
    End Sub
#End Region

End Module
