' Helpers for a power report builder. The enums give names to solve targets, report columns,
' tables, bound kinds, count kinds and test directions. The subs do four jobs: pick names by
' index, reset a detail record and write its settings into one column of a table, load one
' panel-grid column into a DeltaXInfo, and set the column-order arrays of a result grid.
' ComputeCrMean copies a BA detail record into a CR mean record, runs the noninferiority power
' calculation, then copies selected results back.
Imports System.Math

Partial Module PowerReportBuilder2
    Private Enum SolveFor
        Power = 0
        SampleSize = 1
        EffectSize = 2
    End Enum
    ''' <summary>
    ''' The values are not contiguous. The numbers stored in TOrder by InitLookupTables match these
    ''' values, for example Power 7, N 8, Alpha 2 and StdDev 13.
    ''' </summary>
    Private Enum ReportColumn
        None = 0
        Look = 1
        Alpha = 2
        Beta = 3
        N1 = 5
        Power = 7
        N = 8
        N2 = 9
        K1 = 10
        K2 = 11
        Mean1 = 16
        Mean2 = 17
        Difference = 15
        Ratio = 12
        StdDev = 13
        Margin = 21
        Lower = 22
        Upper = 23
        Rho = 24
    End Enum
    ''' <summary>
    ''' Returns an array the same length as indices, where each entry is names(indices(i)). With an
    ''' empty indices, last is -1, so selected becomes an empty array and the loop never runs. An
    ''' index outside names throws.
    ''' </summary>
    Private Sub SelectNames(ByVal indices() As Integer, ByVal names() As String, ByRef selected() As String)
        Dim last, first As Integer
        last = indices.Count - 1
        ReDim selected(last)
        first = 0
        For index = first To last
            selected(index) = names(indices(index))
        Next
    End Sub
    ''' <summary>
    ''' Power must be set before this call, because Beta is derived from it, so Power 0.8 gives Beta
    ''' 0.2. Old1 and Old2 start at -1.7E+308 so that any first computed value differs from them.
    ''' Rows 1 to 5 of column J receive K1, K2, Beta, Alpha and KK2.
    ''' </summary>
    Private Sub InitDetailState(ByRef detail As DesignCalculations.BADetailType, ByRef table(,) As Double)
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        table(1, detail.J) = detail.K1
        table(5, detail.J) = detail.KK2
        table(2, detail.J) = detail.K2
        table(4, detail.J) = detail.Alpha
        table(3, detail.J) = detail.Beta
    End Sub
    Private Enum BoundType
        None = 0
        Lower = 1
        Upper = 2
        Both = 3
        Futility = 4
        Efficacy = 5
        Binding = 6
        NonBinding = 7
    End Enum
    Private Enum CountType
        N = 0
        PerGroup = 1
        Total = 2
    End Enum
    Private Enum TestDirection
        TwoSided = 0
        Greater = 1
        Less = 2
    End Enum
    Private Enum ReportTable
        Summary = 0
        Details = 1
        Boundaries = 2
        Spending = 3
        Probabilities = 4
        Simulation = 5
        References = 6
        Footnotes = 7
    End Enum
    ''' <summary>
    ''' A negative K2 is treated as a multiple of K1: K1 = 3 and K2 = -2 give KK2 = |-2 * 3| = 6. K
    ''' sums only the positive counts.
    ''' </summary>
    Private Sub ComputeCrMean(ByRef detail As DesignCalculations.BADetailType)
        Dim crMean As WinRatioTypes.CRMeanType
        crMean.AltHypo = detail.AltHypo
        crMean.TestType = detail.TestType
        crMean.K1 = detail.K1
        crMean.K2 = detail.K2
        crMean.M1 = detail.M1
        crMean.MM2 = detail.M2
        crMean.Alpha = detail.Alpha
        If crMean.K2 >= 0 Then
            crMean.KK2 = crMean.K2
        Else
            crMean.KK2 = Abs(crMean.K2 * crMean.K1)
        End If

        crMean.K = 0
        If crMean.K1 > 0 Then crMean.K = crMean.K + crMean.K1
        If crMean.K2 > 0 Then crMean.K = crMean.K + crMean.KK2
        ' Sizes round up, so K1 = 3 and M1 = 10.5 give 31.5, which becomes N1 = 32.
        crMean.N1 = Ceiling(crMean.K1 * crMean.M1)
        crMean.N2 = Ceiling(crMean.KK2 * crMean.MM2)

        crMean.COV = detail.CV
        ' The margin's sign is flipped when AltHypo is 1, and passed unchanged for every other
        ' value.
        If crMean.AltHypo = 1 Then
            crMean.NIM = -detail.NIM
        Else
            crMean.NIM = detail.NIM
        End If
        crMean.Delta = detail.DL
        crMean.Sigma = detail.SD
        crMean.Rho = detail.Ro

        CrMeanNoninferiorityModule.CalculateCrMeanNoninferiorityPower(crMean)
        ' Only these counts and the trial power and beta are copied back to detail. Any other
        ' field the calculation changes stays in crMean and is lost.
        detail.K1 = crMean.K1
        detail.KK2 = crMean.KK2
        detail.K2 = crMean.K2
        detail.N1 = crMean.N1
        detail.N2 = crMean.N2
        detail.PowerTrial = crMean.PowerTrial
        detail.BetaTrial = crMean.BetaTrial
    End Sub
    ''' <summary>
    ''' Reads the first column named by panelObj.Values2(0) into info.ValueArray(1..rowCount),
    ''' leaving index 0 unused. On any error it sets info.Description and returns, possibly leaving
    ''' ValueArray partly filled.
    ''' </summary>
    Private Sub LoadPanelValues(ByVal kind As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef frm As Pass2023.PanelFrm)
        Dim rowCount As Integer
        Dim messages() As String
        Dim varCount As Integer
        varCount = 0
        Dim total As Double
        Dim indices() As Integer
        Dim value As ConfigValues.ValueType
        Dim row As Integer
        Dim cellValue As Double
        Dim index As Integer
        Dim startVar As Integer
        Dim varText As String

        startVar = 1
        varText = UCase(Trim(CStr(panelObj.Values2(0))))
        PanelRangeParser.ExpandCellIndices(startVar, varText, varCount, indices, frm.PanelGrid)

        ReDim messages(10)
        ' Messages are set only for kinds 0 and 1. For other kinds the error slots stay unset, and
        ' the loop below stores no values.
        Select Case kind
            Case 0
                messages(1) = "*** Error *** There is no data in column 1"
                messages(2) = "*** Error *** There is no data in column 2"
                messages(3) = "*** Error *** Missing values present in column 3"
            Case 1
                messages(1) = "*** Error *** There is no data in column 1"
                messages(2) = "*** Error *** There is no data in column 2"
                messages(3) = "*** Error *** Missing values present in column 2"
        End Select

        If varCount < 1 Then
            info.Description = messages(1)
            Exit Sub
        End If

        ' Only indices(1) is read, so any further columns in the parsed range are ignored.
        value.VarNo = indices(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(frm.PanelGrid, value.VarNo)
        If rowCount < 1 Then
            info.Description = messages(2)
            Exit Sub
        End If

        info.SetCount = rowCount
        ReDim info.ValueArray(info.SetCount)
        info.Label = frm.PanelGrid.DName.Names(indices(1))

        total = 0
        For row = 1 To rowCount
            value.Row = row
            cellValue = CDbl(FormatSettings.ReadVariableValue(value, frm.PanelGrid))
            Select Case kind
                Case 0
                    ' -1.7E+308 marks a missing cell. It aborts the load, for kind 0 naming column
                    ' 3 and for kind 1 column 2.
                    If cellValue = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    End If
                    info.ValueArray(row) = cellValue
                Case 1
                    If cellValue = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    End If
                    info.ValueArray(row) = cellValue
                    total = total + cellValue
            End Select
        Next

        ' Kind 1 rescales the values to proportions of their total, so 2, 3, 5 become 0.2, 0.3,
        ' 0.5. When the total is zero or less, the raw values are kept.
        If kind = 1 AndAlso total > 0 Then
            For index = 1 To rowCount
                info.ValueArray(index) = info.ValueArray(index) / total
            Next
        End If
    End Sub
    ''' <summary>
    ''' Allocates an 8 by 2 by 1 by 1 by 1 grid, of which only the four cells with first index 0 or
    ''' 1 get a TOrder here.
    ''' </summary>
    Private Sub InitLookupTables(ByRef container As PriorModule.TableContainer)
        Dim b() As Integer
        container.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}
        With container.ResultGrid(0, 0, 0, 0, 0)
            ' ReDim gives each cell its own new array. Reusing b without it would make every cell
            ' share, and overwrite, the same array.
            ReDim b(13)
            b(0) = 0
            b(1) = 7
            b(2) = 8
            b(3) = 9
            b(4) = 22
            b(5) = 23
            b(6) = 24
            b(7) = 10
            b(8) = 11
            b(9) = 2
            b(10) = 16
            b(11) = 17
            b(12) = 15
            b(13) = 13
            .TOrder = b
        End With

        With container.ResultGrid(1, 0, 0, 0, 0)
            ReDim b(13)
            b(0) = 0
            b(1) = 7
            b(2) = 8
            b(3) = 9
            b(4) = 22
            b(5) = 23
            b(6) = 24
            b(7) = 10
            b(8) = 11
            b(9) = 2
            b(10) = 16
            b(11) = 17
            b(12) = 15
            b(13) = 13
            .TOrder = b
        End With

        ' Cells with second index 1 repeat the order of the cells with second index 0, but insert
        ' 1 (Look) after the leading 0, which makes the array one entry longer.
        With container.ResultGrid(0, 1, 0, 0, 0)
            ReDim b(14)
            b(0) = 0
            b(1) = 1
            b(2) = 7
            b(3) = 8
            b(4) = 9
            b(5) = 22
            b(6) = 23
            b(7) = 24
            b(8) = 10
            b(9) = 11
            b(10) = 2
            b(11) = 16
            b(12) = 17
            b(13) = 15
            b(14) = 13
            .TOrder = b
        End With

        With container.ResultGrid(1, 1, 0, 0, 0)
            ReDim b(14)
            b(0) = 0
            b(1) = 1
            b(2) = 7
            b(3) = 8
            b(4) = 9
            b(5) = 22
            b(6) = 23
            b(7) = 24
            b(8) = 10
            b(9) = 11
            b(10) = 2
            b(11) = 16
            b(12) = 17
            b(13) = 15
            b(14) = 13
            .TOrder = b
        End With
    End Sub
End Module
