' Reads spreadsheet data for a panel and sets up log-rank sample-size and power work.
' LoadProportions takes the first variable named by the panel's first value and copies that column
' into a DeltaXInfo, either as raw values or as counts scaled to proportions. It stops with a
' mode-specific message at the first problem. FillSpendingTable loads an 8 by 2 grid of table
' cells with fixed code lists. In the LogRank region, group sizes are derived under three UseR
' modes, an iteration record is seeded, and trial power is computed from the hazard ratio against
' the noninferiority hazard ratio, using the critical z from ComputeCriticalValue.
Imports Pass2023

Partial Module SpendingTableData
    Private Sub LoadProportions(mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef frm As PanelFrm)

        Dim varCount As Integer = 0
        Dim messages() As String
        Dim varIndices() As Integer
        Dim cell As ConfigValues.ValueType
        Dim rowCount As Integer
        Dim total As Double
        Dim row As Integer
        Dim cellValue As Double
        Dim startIndex As Integer = 1
        Dim varText As String

        ' The panel's first value is trimmed and uppercased before it is expanded. Only
        ' varIndices(1), the first expanded variable, is read below.
        varText = UCase(Trim(panelObj.Values2(0)))
        PanelRangeParser.ExpandCellIndices(startIndex, varText, varCount, varIndices, frm.Spreadsheet)

        ' messages is used from index 1. Slot 1 is shown when no variable was found, slot 2 when
        ' the column has no rows, and slot 3 when a cell holds the sentinel. For a mode other than
        ' 0 or 1 the slots stay Nothing.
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
            Exit Sub
        End If
        cell.VarNo = varIndices(1)
        ' rowCount is the last non-empty row of the column, so rows 1 to rowCount are all read,
        ' including any blank cells in between.
        rowCount = FormatSettings.FindLastNonEmptyRow(frm.Spreadsheet, cell.VarNo)

        If rowCount < 1 Then
            info.Description = messages(2)
            Exit Sub
        End If
        info.SetCount = rowCount
        ' ValueArray is sized to SetCount and filled from index 1, so index 0 is left unused.
        ReDim info.ValueArray(info.SetCount)
        info.Label = frm.Spreadsheet.Variables.Names(varIndices(1))
        total = 0

        For row = 1 To rowCount
            cell.Row = row
            cellValue = FormatSettings.ReadVariableValue(cell, frm.Spreadsheet)
            Select Case mode
                Case 0 'Values
                    ' Hitting the -1.7E+308 sentinel aborts with messages(3). At that point
                    ' SetCount and Label are already set and ValueArray is only partly filled.
                    If cellValue = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    Else
                        info.ValueArray(row) = cellValue
                    End If

                Case 1 'Counts
                    If cellValue = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    Else
                        info.ValueArray(row) = cellValue
                        total = total + cellValue
                    End If

            End Select
        Next

        Select Case mode

            Case 1 'Counts
                ' Counts become shares of their sum: counts 2, 3 and 5 give a total of 10 and
                ' values 0.2, 0.3 and 0.5. If the total is zero or negative, the raw counts are
                ' kept.
                If total > 0 Then
                    For idx As Integer = 1 To rowCount Step 1
                        info.ValueArray(idx) = info.ValueArray(idx) / total
                    Next
                End If

        End Select

    End Sub

    Private Sub FillSpendingTable(ByRef table As PriorModule.TableContainer)
        ' The first dimension runs 0 to 7 and the second 0 to 1, and the last three dimensions
        ' hold only index 0. Rows 0 to 3 begin with codes 19, 20 and rows 4 to 7 with code 0. Rows
        ' 2 and 6 add 3, 4 after code 9, and rows 3 and 7 add 5, 6. Column 1 repeats column 0 with
        ' code 1 inserted after the leading codes.
        table.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}
        table.ResultGrid(0, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(1, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(2, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}}
        table.ResultGrid(3, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}}
        table.ResultGrid(4, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(5, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(6, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}}
        table.ResultGrid(7, 0, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}}

        table.ResultGrid(0, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(1, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(2, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}}
        table.ResultGrid(3, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}}
        table.ResultGrid(4, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(5, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}}
        table.ResultGrid(6, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}}
        table.ResultGrid(7, 1, 0, 0, 0) = New StatisticsModule.TableCell With {.Codes = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}}

    End Sub

    ''' <summary>
    ''' Holds every code used in FillSpendingTable, plus 12, 14 and 21, which that grid does not
    ''' use.
    ''' </summary>
    Private Enum VariableCode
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
        Code15 = 15
        Code16 = 16
        Code12 = 12
        Code13 = 13
        Code14 = 14
        Code19 = 19
        Code20 = 20
        Code21 = 21
        Code22 = 22
        Code23 = 23
        Code24 = 24
    End Enum


    Private Enum Direction
        Unspecified = 0
        Lower = 1
        Upper = 2
    End Enum
    Private Enum Stage
        Initial = 0
        Interim = 1
        Final = 2
    End Enum

    Private Enum Sidedness
        None = 0
        OneSided = 1
        TwoSided = 2
    End Enum


    Private Enum Outcome
        NoEvent = 0
        [Event] = 1
        Censored = 2
        Lost = 3
        Withdrawn = 4
        Other = 6
        ''' <summary>
        ''' These aliases share the values 1 and 2 with Event and Censored, so converting 1 or 2
        ''' back to a name may give either member.
        ''' </summary>
        EventAlias = 1
        CensoredAlias = 2
    End Enum
#Region "LogRank"
    ''' <summary>
    ''' Builds one entry per index with mapped(i) = labels(indices(i)). For example, indices {2, 0}
    ''' over labels {"a", "b", "c"} give {"c", "a"}.
    ''' </summary>
    Private Sub MapLabels(indices() As Integer, labels() As String, ByRef mapped() As String)
        Dim lastIndex As Integer
        Dim i As Integer
        lastIndex = indices.Count() - 1
        ReDim mapped(lastIndex)
        For i = 0 To lastIndex Step 1
            mapped(i) = labels(indices(i))
        Next
    End Sub
    ''' <summary>
    ''' UseR sets how the sizes column is read. Mode 0 takes two sizes, mode 1 takes N1 and a ratio,
    ''' and mode 2 takes a total and a percent for group 1. In mode 1, N1 = 10 with ratio 1.5 gives
    ''' N2 = 15. In mode 2, a total of 100 at 30 percent gives N1 = 30 and N2 = 70. N1 is raised to
    ''' at least 1 in every mode.
    ''' </summary>
    Private Sub ComputeGroupSizes(ByRef column As Integer, ByRef design As PanelObjects.LogRankFreedmanStructure, ByRef sizes As Double(,))
        With design
            Select Case .UseR
                Case 0
                    .N1 = sizes(1, column)
                    If .N1 < 1 Then .N1 = 1
                    .N2 = sizes(2, column)
                Case 1
                    .N1 = sizes(1, column)
                    If .N1 < 1 Then .N1 = 1
                    .N2 = Math.Ceiling(.N1 * sizes(2, column))
                Case 2
                    .N1 = Math.Ceiling(sizes(1, column) * sizes(2, column) / 100)
                    If .N1 < 1 Then .N1 = 1
                    .N2 = Math.Abs(sizes(1, column) - .N1)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Records the incoming N1 and N2 in results column .J before they are reinterpreted. The two
    ''' previous-value fields start at -1.7E+308.
    ''' </summary>
    Private Sub InitializeIteration(ByRef detail As DesignCalculations.BADetailType, ByRef results As Double(,))
        With detail
            .Finish = 0
            .iter = 0
            .Beta = 1 - .Power
            .Old1 = 1.7E+308 * (-1)
            .Old2 = 1.7E+308 * (-1)
            results(1, .J) = .N1
            results(2, .J) = .N2
            Dim size1 As Double, size2 As Double, product As Double
            ' Follows the same three modes as ComputeGroupSizes but without Math.Ceiling. Mode 2
            ' takes |N1| times N2 percent as group 1 and the rest as group 2. After any mode, N2
            ' is raised to at least 1.
            Select Case .UseR
                Case 0
                    size1 = MathHelper.AbsValue(.N1)
                    If size1 < 1 Then size1 = 1
                    size2 = MathHelper.AbsValue(.N2)
                Case 1
                    size1 = MathHelper.AbsValue(.N1)
                    If size1 < 1 Then size1 = 1
                    product = size1 * .N2
                    size2 = Math.Abs(MathHelper.AbsValue(product))
                Case 2
                    product = MathHelper.AbsValue(.N1) * .N2 / 100
                    size1 = Math.Abs(MathHelper.AbsValue(product))
                    If size1 < 1 Then size1 = 1
                    size2 = Math.Abs(.N1 - size1)
            End Select
            .N1 = size1
            .N2 = size2
            If .N2 < 1 Then .N2 = 1
            ' Results rows 3 and 4 hold Beta and Alpha for column .J.
            results(4, .J) = .Alpha
            results(3, .J) = .Beta
        End With
    End Sub
    Private Sub ComputeCriticalValue(ByRef alpha As Double, ByRef zValue As Double, ByRef altHypo As Integer)
        '        Finds the value of Z for the cumulative normal distribution
        '        Alpha = the significance level of the test
        Dim probability As Double
        ' altHypo 3 asks for the 1 - alpha/2 quantile, 2 for the alpha quantile and 1 for the 1 -
        ' alpha quantile. With alpha 0.05 these are 0.975, 0.05 and 0.95. Any other value leaves
        ' probability at 0.
        Select Case altHypo
            Case 3
                probability = 1 - (alpha / 2)
            Case 2
                probability = alpha
            Case 1
                probability = 1 - alpha
        End Select
        zValue = DistributionFunctions.InverseNormalNewtonRefined(probability)
    End Sub
    Private Sub ComputeTrialPower(ByRef detail As DesignCalculations.BADetailType)
        Dim critical As Double, logHR As Double, logNIHR As Double
        Dim scale As Double, dValue As Double, eventRate As Double
        With detail
            .N = .N1 + .N2
            .Prop1 = .N1 / .N
            .Prop2 = 1 - .Prop1
            eventRate = .Prop1 * .d1 + .Prop2 * .d2
            ' Int(x + 0.9999) rounds up unless the fraction is below 0.0001, so 12.3 gives 13. E2
            ' takes whatever E1 leaves of E.
            .E = Int(eventRate * .N + 0.9999)
            .E1 = Int(.d1 * .N1 + 0.9999)
            .E2 = .E - .E1
            logHR = 0
            ' A non-positive HR sets logHR to 1 rather than passing it to Math.Log.
            If .HR > 0 Then
                logHR = Math.Log(.HR)
            Else
                logHR = 1
            End If
            logNIHR = Math.Log(.NIHR)
            ' eventRate times N is the unrounded expected event count, so scale is sqrt(Prop1
            ' times Prop2 times events).
            scale = Math.Sqrt(Math.Abs(.Prop1 * .Prop2 * (eventRate) * .N))
            ' Both cases end up with the alpha quantile, because case 1 passes 1 - Alpha and
            ' ComputeCriticalValue then takes 1 - (1 - Alpha). For alpha 0.025 that is about
            ' -1.96. Case 1 flips the sign of the log-ratio term. Any other AltHypo leaves
            ' PowerTrial as it was before BetaTrial is derived.
            Select Case .AltHypo
                Case 2
                    ComputeCriticalValue(.Alpha, critical, .AltHypo)
                    dValue = ((logNIHR - logHR) * (scale)) + (critical)
                    .PowerTrial = DistributionFunctions.NormalCdf2(dValue)
                Case 1
                    ComputeCriticalValue(1 - .Alpha, critical, .AltHypo)
                    dValue = ((-(logNIHR - logHR)) * (scale)) + (critical)
                    .PowerTrial = DistributionFunctions.NormalCdf2(dValue)
            End Select
            .BetaTrial = 1 - .PowerTrial
        End With
    End Sub
#End Region

    Private Enum Phase
        Phase0 = 0
        Phase1 = 1
        Phase2 = 2
        Phase3 = 3
        Phase4 = 4
        Phase5 = 5
        Phase6 = 6
        Phase7 = 7
    End Enum
End Module
