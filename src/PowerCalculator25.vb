' Reads spreadsheet input and evaluates trial power for comparing two rates on a log rate-ratio
' scale. FillAlternateTable fills an 8-by-2 grid of variable-number lists, and MapLabelsByIndex
' turns such a list into names by indexing a name array. LoadQuantitativeVariable reads one
' spreadsheet column into a 1-based array and reports failures by setting Cell.Description instead
' of raising errors. UpdateIterationState resets the iteration fields, saves the original N1 and
' N2 in column J of P1, and leaves both at least 1. ComputeTrialPower then reads those sizes with
' the rate, dispersion and alpha fields to set PowerTrial and BetaTrial.
Imports System.Math

Partial Module PowerCalculator25

    Private Enum DesignStage
        Initial = 0
        Setup = 1
        Design = 2
        Search = 3
        Compute = 4
        Refine = 5
        Report = 6
        Done = 7
    End Enum

    Private Enum SearchMode
        Fixed = 0
        Forward = 1
        Backward = 2
    End Enum

    Private Enum Toggle
        Disabled = 0
        Enabled = 1
    End Enum

    Private Enum OutputStyle
        Plain = 0
        Detailed = 1
    End Enum

    Private Enum DetailLevel
        None = 0
        Low = 1
        Medium = 2
        High = 3
        Full = 4
        Custom = 6
    End Enum

    Private Enum StatusCode
        Success = 0
        Started = 1
        InvalidInput = 3
        NoSolution = 4
        NotConverged = 5
        OutOfRange = 6
        MissingValue = 7
        NonNumeric = 8
        TooFewRows = 9
        ZeroVariance = 10
        NegativeValue = 11
        Overflow = 12
        Underflow = 13
        DivideByZero = 14
        Cancelled = 15
        Timeout = 16
        Warning = 17
        Unknown = 19
        Skipped = 20
        Finished = 21
    End Enum

    Private Enum ScaleKind
        Linear = 0
        Logarithmic = 1
        Ratio = 2
    End Enum

    Private Sub FillAlternateTable(ByRef tables As PriorModule.TableContainer)
        ' VB array bounds are inclusive, so this is 8 by 2 by 1 by 1 by 1 cells, and only the
        ' first two indices are filled below.
        tables.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}
        ' Rows 0 to 3 start with 19 and rows 4 to 7 with 0; second index 1 inserts 1 after that
        ' first entry; rows 2 and 6 add 3, 4 and rows 3 and 7 add 5, 6.
        tables.ResultGrid(0, 0, 0, 0, 0).VariableList = New Integer() {19, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(1, 0, 0, 0, 0).VariableList = New Integer() {19, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(2, 0, 0, 0, 0).VariableList = New Integer() {19, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(3, 0, 0, 0, 0).VariableList = New Integer() {19, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(4, 0, 0, 0, 0).VariableList = New Integer() {0, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(5, 0, 0, 0, 0).VariableList = New Integer() {0, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(6, 0, 0, 0, 0).VariableList = New Integer() {0, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(7, 0, 0, 0, 0).VariableList = New Integer() {0, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(0, 1, 0, 0, 0).VariableList = New Integer() {19, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(1, 1, 0, 0, 0).VariableList = New Integer() {19, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(2, 1, 0, 0, 0).VariableList = New Integer() {19, 1, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(3, 1, 0, 0, 0).VariableList = New Integer() {19, 1, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(4, 1, 0, 0, 0).VariableList = New Integer() {0, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(5, 1, 0, 0, 0).VariableList = New Integer() {0, 1, 7, 8, 9, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(6, 1, 0, 0, 0).VariableList = New Integer() {0, 1, 7, 8, 9, 3, 4, 12, 10, 11, 17, 16, 15, 13}
        tables.ResultGrid(7, 1, 0, 0, 0).VariableList = New Integer() {0, 1, 7, 8, 9, 5, 6, 12, 10, 11, 17, 16, 15, 13}
    End Sub

    Private Sub MapLabelsByIndex(ByVal indices As Integer(), ByVal names As String(), ByRef labels As String())
        'Replaces Variable Number to Name Stub that are needed for output.
        Dim j As Integer, n As Integer
        ' Upper bound is count minus one, so an empty indices array gives n = -1, an empty labels
        ' array and no loop passes; every index must be a valid position in names.
        n = System.Linq.Enumerable.Count(indices) - 1
        ReDim labels(n)
        For j = 0 To n
            labels(j) = names(indices(j))
        Next j
    End Sub

    Private Sub LoadQuantitativeVariable(ByVal npanel As Integer, ByRef Cell As DesignCalculations.DeltaXInfo, ByRef Panel As PanelObjects.PanelObjType, ByRef Frm As Pass2023.PanelFrm)

        ' get values for a quantitative variable
        Dim xvar As String = UCase(Trim(CStr(Panel.Values2(0))))
        Dim Index As Integer = 0, Sel() As Integer, VC As ConfigValues.ValueType
        ' Index receives the number of parsed cells and Sel the column numbers, read 1-based
        ' below.
        Call PanelRangeParser.ExpandCellIndices(1, xvar, Index, Sel, Frm.Spreadsheet)

        Dim ERROR_MESSAGE(10) As String, j As Integer
        ' Error texts are chosen per panel; only panels 0 and 1 get messages.
        Select Case npanel
            Case 0
                ERROR_MESSAGE(1) = StringTable.GetResourceString(1339815)
                ERROR_MESSAGE(2) = StringTable.GetResourceString(1339945)
                ERROR_MESSAGE(3) = StringTable.GetResourceString(1340075)
            Case 1
                ERROR_MESSAGE(1) = StringTable.GetResourceString(1340170)
                ERROR_MESSAGE(2) = StringTable.GetResourceString(1340308)
                ERROR_MESSAGE(3) = StringTable.GetResourceString(1340446)
        End Select

        If Index < 1 Then
            Cell.Description = ERROR_MESSAGE(1)
            Exit Sub
        End If
        VC.VarNo = Sel(1)

        ' The last non-empty row sets how many rows are read, from row 1 through irow.
        Dim irow As Integer = FormatSettings.FindLastNonEmptyRow(Frm.Spreadsheet, VC.VarNo)
        If irow < 1 Then
            Cell.Description = ERROR_MESSAGE(2)
            Exit Sub
        End If

        Cell.SetCount = irow
        ' ReDim gives slots 0 to SetCount, and slot 0 stays unused to match the 1-based rows.
        ReDim Cell.ValueArray(Cell.SetCount)
        Cell.Label = Frm.Spreadsheet.Data.VarNames(Sel(1))
        Dim SamplesSum As Double = 0
        For j = 1 To Cell.SetCount
            VC.Row = j
            Dim TheVal As Double = CDbl(FormatSettings.ReadVariableValue(VC, Frm.Spreadsheet))
            Select Case npanel
                Case 0
                    ' The sentinel -1.7E+308 stops loading with the third message and leaves
                    ' ValueArray only partly filled.
                    If TheVal = -1.7E+308 Then
                        Cell.Description = ERROR_MESSAGE(3)
                        Exit Sub
                    End If
                    Cell.ValueArray(j) = TheVal
                Case 1
                    If TheVal = -1.7E+308 Then
                        Cell.Description = ERROR_MESSAGE(3)
                        Exit Sub
                    End If
                    Cell.ValueArray(j) = TheVal
                    SamplesSum = SamplesSum + TheVal
            End Select
        Next j

        ' Panel 1 scales the values to proportions: 2, 3, 5 sum to 10 and become 0.2, 0.3, 0.5. A
        ' sum of zero or less leaves them unscaled.
        If npanel = 1 Then
            If SamplesSum > 0.0# Then
                For j = 1 To Cell.SetCount
                    Cell.ValueArray(j) = Cell.ValueArray(j) / SamplesSum
                Next
            End If
        End If

    End Sub

    Private Sub UpdateIterationState(ByRef p As DesignCalculations.BADetailType, ByRef P1 As Double(,))

        p.Finish = 0 : p.iter = 0       '  Initiate Variables
        ' A target power of 0.8 gives Beta 0.2.
        p.Beta = 1.0 - p.Power          '  Set Beta
        p.Old1 = -1.7E+308 : p.Old2 = -1.7E+308  '  Save Initial Values (Old Values)
        P1(1, p.J) = p.N1               '  Save P(1,J) Values
        P1(2, p.J) = p.N2               '  Save P(2,J) Values

        Dim A As Double, B As Double, z As Double
        ' UseR 0 uses N2 directly; UseR 1 treats it as a multiple of N1 (N1 50, N2 1.5 gives A
        ' 75); UseR 2 treats it as a percent of N1 (N1 200, N2 25 gives B 50 and A 150).
        Select Case p.UseR
            Case 0
                B = MathHelper.AbsValue(p.N1)
                If B < 1.0 Then B = 1.0
                A = MathHelper.AbsValue(p.N2)
            Case 1
                B = MathHelper.AbsValue(p.N1)
                If B < 1.0 Then B = 1.0
                z = B * p.N2
                A = Abs(MathHelper.AbsValue(z))
            Case 2
                z = MathHelper.AbsValue(p.N1) * p.N2 / 100.0 : B = Abs(MathHelper.AbsValue(z))
                If B < 1.0 Then B = 1.0
                A = Abs(p.N1 - B)

        End Select
        p.N1 = B : p.N2 = A

        ' Flooring N2 at 1 keeps the ratio N2/N1 in ComputeTrialPower positive.
        If p.N2 < 1.0 Then p.N2 = 1.0

        P1(4, p.J) = p.Alpha       ' Save  P(4,J) values
        P1(3, p.J) = p.Beta        ' Save  P(3,J) values

    End Sub

    Private Sub ComputeTrialPower(ByRef p As DesignCalculations.BADetailType)

        Dim WZ As Double, x As Double
        Dim K As Double, Varr As Double, V1 As Double
        Dim AA As Double, VRatio As Double, k1 As Double, k2 As Double

        Select Case p.AltHypo

            Case 1 'left tailed test
                ' The left tail takes the quantile at alpha itself, so WZ is negative for alpha
                ' below 0.5.
                WZ = DistributionFunctions.InverseNormalNewtonRefined(p.Alpha)

            Case 2 'Right tailed test
                x = 1.0 - p.Alpha
                WZ = DistributionFunctions.InverseNormalNewtonRefined(x)

            Case 3 'two tailed test
                ' Two-tailed splits alpha: 0.05 gives probability 0.975.
                x = 1.0 - p.Alpha / 2.0
                WZ = DistributionFunctions.InverseNormalNewtonRefined(x)
        End Select
        If p.N1 > 0.0 Then
            ' VRatio is the second size over the first; N1 50 and N2 100 give 2.
            VRatio = p.N2 / p.N1
        Else
            VRatio = 0.0
        End If
        If p.T1 <> 0.0 And p.L1 > 0.0 And p.L2 > 0.0 And VRatio > 0.0 Then
            p.RR = p.L2 / p.L1
            V1 = ((p.Disp) / p.T1) * (1.0 / p.L1 + 1.0 / (VRatio * p.L2))
        Else
            V1 = -1.7E+308
        End If

        Select Case p.TestType
            Case 0 'Exact test
                Varr = V1
            Case 1
                ' TestType 1 builds the variance at the null ratio RR0 rather than the observed
                ' L2/L1; other TestType values leave Varr at 0 and so give zero power.
                k1 = p.Disp * (1.0 + p.RR0 * VRatio) ^ 2
                k2 = p.T1 * p.RR0 * VRatio * (p.L1 + (VRatio * p.L2))
                If k2 <> 0.0 Then
                    Varr = k1 / k2
                Else
                    Varr = -1.7E+308
                End If
        End Select

        If V1 > 0.0 And Varr > 0.0 And p.L1 > 0.0 And p.L2 > 0.0 Then

            ' K scales the gap between log RR0 and the log of the rate ratio by the square root of
            ' N1.
            K = Sqrt(p.N1) * (Log(p.RR0) - Log(p.L2 / p.L1))
            Select Case p.AltHypo
                Case 1 ' left tailed test
                    AA = (K - WZ * Sqrt(Varr)) / Sqrt(V1)
                    p.PowerTrial = 1.0 - DistributionFunctions.NormalCdf2(AA)
                Case 2 ' right tailed test
                    AA = (K - WZ * Sqrt(Varr)) / Sqrt(V1)
                    p.PowerTrial = DistributionFunctions.NormalCdf2(AA)
                Case 3 ' two tailed test
                    AA = (K - WZ * Sqrt(Varr)) / Sqrt(V1)
                    ' The two-tailed case reuses WZ as the upper bound and adds the lower-tail and
                    ' upper-tail probabilities.
                    WZ = (K + WZ * Sqrt(Varr)) / Sqrt(V1)
                    p.PowerTrial = DistributionFunctions.NormalCdf2(AA) + 1.0 - DistributionFunctions.NormalCdf2(WZ)
            End Select
        Else
            p.PowerTrial = 0.0
        End If
        ' BetaTrial is kept as the complement so callers can compare it with Beta set in
        ' UpdateIterationState.
        p.BetaTrial = 1.0 - p.PowerTrial

    End Sub

End Module
