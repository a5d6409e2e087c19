' Converts entered sample sizes into group sizes, computes the power of a comparison between two
' groups for those sizes, and prepares panel data and result-table layouts. StartIteration writes
' the starting N1, N2, Alpha and Beta into a column of the results table and replaces N1 and N2
' with group sizes chosen by UseR. ComputeAlternativePower then turns N1, N2, L1, L2, T1, Disp and
' RR0 into PowerTrial and BetaTrial. Both routines change the same BADetailType by reference, so
' StartIteration has to run before ComputeAlternativePower. LoadPanelValues reads one data column
' into a DeltaXInfo, and InitializeAlternativeTables assigns a panel-ID list to each cell of the
' result grid.
Partial Module AlternativePowerCalculator

    ''' <summary>
    ''' Builds selected so that selected(i) = labels(indices(i)); for example, indices {2, 0} with
    ''' labels {"a", "b", "c"} gives {"c", "a"}. Every index must lie within the bounds of labels.
    ''' </summary>
    Private Sub SelectLabels(indices() As Integer, labels() As String, ByRef selected() As String)
        Dim lastIndex As Integer
        Dim i As Integer
        ' With an empty indices array, lastIndex is -1, so ReDim produces an empty array and the
        ' loop does not run.
        lastIndex = indices.Count - 1
        ReDim selected(lastIndex)
        For i = 0 To lastIndex
            selected(i) = labels(indices(i))
        Next i
    End Sub
    Private Sub StartIteration(ByRef detail As BADetailType, ByRef results(,) As Double)
        Dim size1 As Double
        Dim size2 As Double

        detail.Finish = 0
        detail.iter = 0
        ' Beta is the complement of the target Power; for example, Power 0.8 gives Beta 0.2.
        detail.Beta = 1 - detail.Power
        ' Old1 and Old2 start at -1.7E+308, the same value this file uses to mark an invalid or
        ' missing number.
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        ' Rows 1 and 2 of column J keep N1 and N2 as they were entered, before the conversion
        ' below overwrites them.
        results(1, detail.J) = detail.N1
        results(2, detail.J) = detail.N2

        ' If UseR is not 0, 1 or 2, size1 and size2 stay 0, so N1 becomes 0 and N2 is raised to 1
        ' below.
        Select Case detail.UseR
            Case 0 '' Equal n
                size1 = MathHelper.AbsValue(detail.N1)
                If size1 < 1 Then size1 = 1
                size2 = MathHelper.AbsValue(detail.N2)
            Case 1 '' Use R to determine n2
                size1 = MathHelper.AbsValue(detail.N1)
                If size1 < 1 Then size1 = 1
                ' N2 acts as a multiplier on the first group's size: N1 = 20 and N2 = 1.5 give
                ' size2 = 30, provided AbsValue leaves those positive values unchanged.
                size2 = Math.Abs(MathHelper.AbsValue(size1 * detail.N2))
            Case 2 '' Use Attrition to determine n2
                ' N2 acts as a percentage of N1: N1 = 100 and N2 = 20 give size1 = 20 and size2 =
                ' 80, provided AbsValue leaves those values unchanged.
                size1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(detail.N1) * detail.N2 / 100))
                If size1 < 1 Then size1 = 1
                size2 = Math.Abs(detail.N1 - size1)
        End Select
        detail.N1 = size1
        detail.N2 = size2
        ' Case 0 applies no floor to size2, so this line guarantees a second group size of at
        ' least 1 for every case.
        If detail.N2 < 1 Then detail.N2 = 1

        results(4, detail.J) = detail.Alpha
        results(3, detail.J) = detail.Beta
    End Sub
    Private Sub ComputeAlternativePower(ByRef detail As BADetailType)

        Dim nullVariance As Double
        Dim zUpper As Double
        Dim ratio As Double
        Dim denominator As Double
        Dim numerator As Double
        Dim variance As Double
        Dim shift As Double
        Dim zOneSided As Double
        Dim zLower As Double
        Dim quantile As Double

        ' The quantile argument is Alpha for AltHypo 1, 1 - Alpha for 2 and 1 - Alpha/2 for 3; for
        ' example, Alpha 0.05 with AltHypo 3 passes 0.975. Any other AltHypo leaves quantile at 0.
        Select Case detail.AltHypo
            Case 1
                quantile = DistributionFunctions.InverseNormalNewtonRefined(detail.Alpha)
            Case 2
                quantile = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha)
            Case 3
                quantile = DistributionFunctions.InverseNormalNewtonRefined(1 - detail.Alpha / 2.0#)
        End Select

        ' A ratio of 0 when N1 is not positive makes the check below fail, which ends in a power
        ' of 0.
        If detail.N1 > 0 Then
            ratio = detail.N2 / detail.N1
        Else
            ratio = 0.0
        End If

        If detail.T1 <> 0.0 And detail.L1 > 0 And detail.L2 > 0 And ratio > 0 Then
            detail.RR = detail.L2 / detail.L1
            ' For example, Disp 1, T1 2, L1 0.5, L2 1 and ratio 2 give 0.5 * (2 + 0.5) = 1.25.
            variance = (detail.Disp / detail.T1) * (1 / detail.L1 + 1 / (ratio * detail.L2))
        Else
            variance = -1.7E+308
        End If

        ' With TestType 0 the null variance equals the alternative variance. TestType 1 derives it
        ' from RR0 instead. Any other TestType leaves nullVariance at 0, which fails the check
        ' below.
        Select Case detail.TestType

            Case 0
                nullVariance = variance
            Case 1
                numerator = (detail.Disp) * (1 + detail.RR0 * ratio) ^ 2
                denominator = detail.T1 * detail.RR0 * ratio * (detail.L1 + ratio * detail.L2)
                If denominator <> 0.0 Then
                    nullVariance = numerator / denominator
                Else
                    nullVariance = -1.7E+308
                End If

        End Select

        ' If either variance is the -1.7E+308 marker or not positive, power is reported as 0
        ' rather than computed.
        If variance > 0 And nullVariance > 0 And detail.L1 > 0 And detail.L2 > 0 Then
            ' The shift grows with the square root of N1 and is zero when RR0 equals L2 / L1.
            shift = Math.Sqrt(detail.N1) * (Math.Log(detail.RR0) - Math.Log(detail.L2 / detail.L1))

            Select Case detail.AltHypo
                Case 1
                    zUpper = (shift - quantile * Math.Sqrt(nullVariance)) / Math.Sqrt(variance)
                    detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2(zUpper)

                Case 2
                    zOneSided = (shift - quantile * Math.Sqrt(nullVariance)) / Math.Sqrt(variance)
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(zOneSided)

                Case 3 '' Two-sided
                    zLower = (shift - quantile * Math.Sqrt(nullVariance)) / Math.Sqrt(variance)
                    zUpper = (shift + quantile * Math.Sqrt(nullVariance)) / Math.Sqrt(variance)
                    ' Two-sided power adds the lower-tail probability at zLower to the upper-tail
                    ' probability beyond zUpper.
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(zLower) + 1 - DistributionFunctions.NormalCdf2(zUpper)

            End Select
        Else
            detail.PowerTrial = 0.0
        End If

        ' BetaTrial is always kept as the complement of PowerTrial, including when power was
        ' forced to 0.
        detail.BetaTrial = 1 - detail.PowerTrial

    End Sub
    Private Sub LoadPanelValues(testKind As Integer, ByRef deltaX As DeltaXInfo, ByRef panel As PanelObjType, ByRef frm As Pass2023.PanelFrm)
        Dim rowCount As Integer
        Dim messages() As String
        Dim varCount As Integer
        Dim total As Double
        Dim varIndices() As Integer
        Dim cell As ConfigValues.ValueType
        Dim row As Integer
        Dim value As Double
        Dim index As Integer
        Dim startPos As Integer

        varCount = 0

        startPos = 1

        ' The first entry of panel.Values2 is trimmed and upper-cased, then expanded into 1-based
        ' variable indices. Only varIndices(1) is used afterwards.
        PanelRangeParser.ExpandCellIndices(startPos, UCase(Trim(panel.Values2(0))), varCount, varIndices, frm.BAData)

        ReDim messages(10)

        ' For any testKind other than 0 or 1, the messages stay Nothing and no values are stored
        ' in the loop.
        Select Case testKind
            Case 0 '' EQ
                messages(1) = StringTable.GetResourceString(1339815)
                messages(2) = StringTable.GetResourceString(1339945)
                messages(3) = StringTable.GetResourceString(1340075)
            Case 1 '' QU
                messages(1) = StringTable.GetResourceString(1340170)
                messages(2) = StringTable.GetResourceString(1340308)
                messages(3) = StringTable.GetResourceString(1340446)
        End Select

        ' Each early exit reports the failure only through deltaX.Description. An exit inside the
        ' loop leaves SetCount set and ValueArray partly filled.
        If varCount < 1 Then
            deltaX.Description = messages(1)
            Exit Sub
        End If

        cell.VarNo = varIndices(1)

        rowCount = FormatSettings.FindLastNonEmptyRow(frm.BAData, cell.VarNo)

        If rowCount < 1 Then
            deltaX.Description = messages(2)
            Exit Sub
        End If

        deltaX.SetCount = rowCount

        ' ValueArray is used from index 1 to SetCount, and element 0 is left unused.
        ReDim deltaX.ValueArray(deltaX.SetCount)

        deltaX.Label = frm.BAData.Data.Var(varIndices(1))
        total = 0

        For row = 1 To rowCount
            cell.Row = row
            value = FormatSettings.ReadVariableValue(cell, frm.BAData)

            Select Case testKind
                Case 0
                    ' A cell read as -1.7E+308 counts as unreadable and stops loading at that row.
                    If value = -1.7E+308 Then
                        deltaX.Description = messages(3)
                        Exit Sub
                    End If
                    deltaX.ValueArray(row) = value

                Case 1
                    If value = -1.7E+308 Then
                        deltaX.Description = messages(3)
                        Exit Sub
                    End If
                    deltaX.ValueArray(row) = value
                    total += value

            End Select '' type of test

        Next row

        ' In the QU case the values are scaled to sum to 1, so 2, 3 and 5 become 0.2, 0.3 and 0.5.
        ' A total of zero or less leaves the raw values as they are.
        If testKind = 1 Then '' QU
            If total > 0 Then
                For index = 1 To rowCount
                    deltaX.ValueArray(index) = deltaX.ValueArray(index) / total
                Next index
            End If
        End If

    End Sub
    Private Sub InitializeAlternativeTables(ByRef tables As TableContainer)

        ' The grid has 8 × 2 cells with single-element trailing dimensions. First indices 0–3
        ' start their lists with 19 and indices 4–7 start with 0. Index 2 or 6 inserts 3, 4, and
        ' index 3 or 7 inserts 5, 6. A second index of 1 inserts 1 after the first ID.
        tables.ResultGrid = New TableCell(7, 1, 0, 0, 0) {}
        With tables.ResultGrid(0, 0, 0, 0, 0)
            .PanelID = {19, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(1, 0, 0, 0, 0)
            .PanelID = {19, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(2, 0, 0, 0, 0)
            .PanelID = {19, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(3, 0, 0, 0, 0)
            .PanelID = {19, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(4, 0, 0, 0, 0)
            .PanelID = {0, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(5, 0, 0, 0, 0)
            .PanelID = {0, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(6, 0, 0, 0, 0)
            .PanelID = {0, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(7, 0, 0, 0, 0)
            .PanelID = {0, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(0, 1, 0, 0, 0)
            .PanelID = {19, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(1, 1, 0, 0, 0)
            .PanelID = {19, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(2, 1, 0, 0, 0)
            .PanelID = {19, 1, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(3, 1, 0, 0, 0)
            .PanelID = {19, 1, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(4, 1, 0, 0, 0)
            .PanelID = {0, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(5, 1, 0, 0, 0)
            .PanelID = {0, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(6, 1, 0, 0, 0)
            .PanelID = {0, 1, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        End With
        With tables.ResultGrid(7, 1, 0, 0, 0)
            .PanelID = {0, 1, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        End With

    End Sub

#Region "Enum"

    Private Enum TrialOutcome
        Unspecified = 0
        Exact = 1
        Approximate = 2
    End Enum

    ''' <summary>
    ''' The values are not contiguous, because Done is 6 and 5 is skipped.
    ''' </summary>
    Private Enum TestStatus
        Ok = 0
        Pending = 1
        Failed = 2
        Skipped = 3
        Aborted = 4
        Done = 6
    End Enum

    ''' <summary>
    ''' The values skip 2 and 18, so each member's number matches its name and not its position in
    ''' the list.
    ''' </summary>
    Private Enum ReportColumn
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
        Column12 = 12
        Column13 = 13
        Column14 = 14
        Column15 = 15
        Column16 = 16
        Column17 = 17
        Column19 = 19
        Column20 = 20
        Column21 = 21
    End Enum

    Private Enum SearchMode
        Low = 0
        Medium = 1
        High = 2
    End Enum

    Private Enum Direction
        Forward = 0
        Backward = 1
    End Enum

    Private Enum Stage
        Start = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
    End Enum

    Private Enum Flag
        Off = 0
        [On] = 1
    End Enum

#End Region

End Module
