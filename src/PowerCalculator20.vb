' Private helpers for a two-group power calculation built on the log ratio of L2 to L1: they set
' up a sample-size iteration, compute power for the current group sizes, read a column of values
' from a spreadsheet panel, and fill a table of code sequences. IterateSampleSize resets the
' iteration fields of a BADetailType, records the starting sizes, alpha and beta in column J of Y,
' and normalizes N1 and N2 according to UseR. ComputePower then reads those sizes with Alpha,
' AltHypo, TestType, L1, L2, RR0, Disp and T1 to set PowerTrial and BetaTrial. LoadPanelData and
' InitializeSequences work independently, writing into a DeltaXInfo and a TableContainer passed by
' reference. The value -1.7E+308 serves throughout as a missing or not-yet-set marker.
Partial Module PowerCalculator20

    Private Enum SolveMethod
        Method0 = 0
        Method1 = 1
        Method2 = 2
    End Enum

    Private Enum StageKind
        Stage0 = 0
        Stage1 = 1
        Stage2 = 2
        Stage3 = 3
        Stage4 = 4
        Stage5 = 5
        Stage6 = 6
        Stage7 = 7
    End Enum

    Private Enum OutputKind
        Level0 = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level6 = 6
    End Enum

    Private Enum TailType
        OneSided = 0
        TwoSided = 1
    End Enum

    ''' <summary>
    ''' The values 0, 1 and 2 coincide with the UseR branches in IterateSampleSize: both sizes given
    ''' directly, the second size as a ratio of the first, and the first size as a percent of a
    ''' total.
    ''' </summary>
    Private Enum RandomizationMode
        Fixed = 0
        Ratio = 1
        Percent = 2
    End Enum

    Private Enum ToggleState
        Off = 0
        [On] = 1
    End Enum

    ''' <summary>
    ''' Every number that InitializeSequences stores into a Params array is one of these values.
    ''' </summary>
    Private Enum ResultCode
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

    ''' <summary>
    ''' Builds selected by looking up each entry of indices in labels, keeping the order of indices;
    ''' for example, indices {2, 0} with labels {"a", "b", "c"} give {"c", "a"}.
    ''' </summary>
    Private Sub SelectLabels(ByVal indices As Integer(), ByVal labels As String(), ByRef selected As String())
        ' An empty indices array gives lastIndex = -1, so ReDim produces an empty array and the
        ' loop body never runs.
        Dim lastIndex As Integer = indices.Count() - 1
        ReDim selected(lastIndex)
        For i As Integer = 0 To lastIndex
            ' An index outside the bounds of labels throws IndexOutOfRangeException, leaving
            ' selected partly filled.
            selected(i) = labels(indices(i))
        Next i
    End Sub

    ' setup BA
    Private Sub IterateSampleSize(ByRef detail As DesignCalculations.BADetailType, ByRef Y As Double(,))
        ' Clears the iteration counters and derives Beta from the requested Power before any
        ' search over sample sizes starts, so a reused detail record does not carry over state
        ' from a previous run.
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        ' Both history slots start at the missing-value marker, so the first real value compared
        ' against them cannot match a stale one.
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        ' Column J of Y receives the sizes exactly as entered, before the UseR normalization below
        ' rewrites detail.N1 and detail.N2; rows 1 to 4 of Y must exist.
        Y(1, detail.J) = detail.N1
        Y(2, detail.J) = detail.N2

        Dim N1 As Double
        Dim N2 As Double
        ' UseR chooses how the two stored numbers are read; for any other UseR value N1 and N2
        ' keep their default of 0, so detail.N1 ends as 0 and detail.N2 is raised to 1 below.
        Select Case detail.UseR
            Case 0
                N1 = MathHelper.AbsValue(detail.N1)
                ' The first group never goes below one subject.
                If N1 < 1 Then N1 = 1
                N2 = MathHelper.AbsValue(detail.N2)
            Case 1
                N1 = MathHelper.AbsValue(detail.N1)
                If N1 < 1 Then N1 = 1
                ' Here N2 holds a ratio of the second group to the first: with N1 = 20 and a ratio
                ' of 1.5, X = 30 and Math.Abs keeps it nonnegative.
                Dim X As Double = N1 * detail.N2
                N2 = Math.Abs(MathHelper.AbsValue(X))
            Case 2
                ' Here detail.N1 is a total and detail.N2 a percent of it assigned to the first
                ' group; X is that share of the total before it is floored at 1.
                Dim X As Double = (MathHelper.AbsValue(detail.N1) * detail.N2) / 100
                N1 = Math.Abs(MathHelper.AbsValue(X))
                If N1 < 1 Then N1 = 1
                ' The second group takes the rest of the total: if the step above gives N1 = 60
                ' from a stored 200, N2 = |200 - 60| = 140.
                N2 = Math.Abs(detail.N1 - N1)
        End Select
        detail.N1 = N1
        detail.N2 = N2
        ' Applies to every branch, so a zero or near-zero second group is raised to one subject.
        If detail.N2 < 1 Then detail.N2 = 1

        ' Rows 3 and 4 of column J hold beta and alpha, in that order, beside the raw sizes in
        ' rows 1 and 2.
        Y(4, detail.J) = detail.Alpha
        Y(3, detail.J) = detail.Beta
    End Sub

    ' Power calc BA
    Private Sub ComputePower(ByRef detail As DesignCalculations.BADetailType)
        Dim Z As Double
        Dim ZC As Double
        Dim ZD As Double
        Dim R As Double
        Dim NN As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim D3 As Double

        ' The critical value depends on the alternative: AltHypo 1 passes Alpha directly, 2 passes
        ' 1 - Alpha, and 3 splits Alpha over both tails; any other value leaves ZC at 0.
        Select Case detail.AltHypo
            Case 1
                ZC = DistributionFunctions.InverseNormalNewtonRefined(detail.Alpha)
            Case 2
                D1 = 1 - detail.Alpha
                ZC = DistributionFunctions.InverseNormalNewtonRefined(D1)
            Case 3
                ' For Alpha = 0.05 the two-sided argument is 1 - 0.025 = 0.975.
                D1 = 1 - detail.Alpha / 2.0
                ZC = DistributionFunctions.InverseNormalNewtonRefined(D1)
        End Select
        ' R is the allocation ratio N2 / N1; a nonpositive N1 gives R = 0, which fails the next
        ' check and leads to zero power.
        If detail.N1 > 0 Then
            R = detail.N2 / detail.N1
        Else
            R = 0
        End If
        ' Z is the variance term under the alternative and is computed only when T1 is nonzero,
        ' both L values are positive and R is positive, because it divides by L1, R * L2 and T1;
        ' otherwise Z gets the missing marker and power later becomes 0. RR = L2 / L1 is stored
        ' only on this path.
        If detail.T1 <> 0 And (detail.L1 > 0 And detail.L2 > 0) And R > 0 Then
            detail.RR = detail.L2 / detail.L1
            Z = detail.Disp / detail.T1
            ' Example: Disp = 1, T1 = 2, L1 = 0.5, L2 = 0.25, R = 1 gives Z = 0.5 * (2 + 4) = 3.
            Z = Z * (1 / detail.L1 + 1 / (R * detail.L2))
        Else
            Z = -1.7E+308
        End If

        ' ZD is the variance term under the null: TestType 0 reuses Z, TestType 1 builds it from
        ' RR0, and any other TestType leaves ZD at 0, which makes the power 0.
        Select Case detail.TestType
            Case 0
                ZD = Z
            Case 1
                ' The TestType 1 term is Disp * (1 + RR0 * R)^2 / (T1 * RR0 * R * (L1 + R * L2));
                ' a zero denominator, for example R = 0 or RR0 = 0, yields the missing marker
                ' instead of dividing.
                D2 = detail.Disp * ((1 + detail.RR0 * R) ^ 2)
                D3 = detail.T1 * detail.RR0 * R
                D3 = D3 * (detail.L1 + R * detail.L2)
                If D3 <> 0 Then
                    ZD = D2 / D3
                Else
                    ZD = -1.7E+308
                End If
        End Select

        ' Power is computed only when both variance terms are positive, so either missing marker
        ' or a zero term sends control to the PowerTrial = 0 branch.
        If Z > 0 And ZD > 0 And detail.L1 > 0 And detail.L2 > 0 Then
            NN = Math.Sqrt(detail.N1)
            ' D1 scales the gap between ln RR0 and the log of the observed ratio L2 / L1 by
            ' sqrt(N1); RR0 must be positive for Math.Log to give a finite value. Example: N1 =
            ' 100, RR0 = 1, L2 / L1 = 0.5 gives D1 = 10 * (0 + 0.693) = 6.93.
            D1 = NN * (Math.Log(detail.RR0) - Math.Log(detail.L2 / detail.L1))
            Select Case detail.AltHypo
                Case 1
                    ' With Z = ZD = 3 the shift reduces to D1 / sqrt(3) - ZC, about 4.0 - ZC for
                    ' the D1 above.
                    D2 = (D1 - ZC * Math.Sqrt(ZD)) / Math.Sqrt(Z)
                    detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2(D2)
                Case 2
                    D2 = (D1 - ZC * Math.Sqrt(ZD)) / Math.Sqrt(Z)
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(D2)
                Case 3
                    ' The two-sided case adds the mass beyond both shifted bounds, D2 below and D3
                    ' above, which differ only in the sign before ZC.
                    D2 = (D1 - ZC * Math.Sqrt(ZD)) / Math.Sqrt(Z)
                    D3 = (D1 + ZC * Math.Sqrt(ZD)) / Math.Sqrt(Z)
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(D2) + 1 - DistributionFunctions.NormalCdf2(D3)
            End Select
        Else
            ' When the guard fails, power is reported as 0 rather than left undefined.
            detail.PowerTrial = 0
        End If

        ' For an AltHypo outside 1 to 3 the Select above sets nothing, so PowerTrial keeps its
        ' earlier value and BetaTrial is derived from it.
        detail.BetaTrial = 1 - detail.PowerTrial
    End Sub


    ' read BA detail information
    Private Sub LoadPanelData(ByVal dataType As Integer, ByRef deltaInfo As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim CountVar As Integer
        Dim CX() As String
        Dim XDIM As Integer = 0
        Dim NCount As Integer = 1
        ' Only the first entry of Values2 is used; it is trimmed and upper-cased before
        ' ExpandCellIndices turns it into a count XDIM and 1-based indices in VDIM.
        Dim CV1 As String = UCase(Trim(CStr(panelObj.Values2(0))))
        Dim VDIM() As Integer = Nothing
        PanelRangeParser.ExpandCellIndices(NCount, CV1, XDIM, VDIM, panel.Spreadsheet)

        ReDim CX(10)
        ' dataType 0 and 1 select different message sets for the three failure cases; for any
        ' other dataType CX(1) to CX(3) stay Nothing.
        Select Case dataType
            Case 0
                CX(1) = StringTable.GetResourceString(1339815)
                CX(2) = StringTable.GetResourceString(1339945)
                CX(3) = StringTable.GetResourceString(1340075)
            Case 1
                CX(1) = StringTable.GetResourceString(1340170)
                CX(2) = StringTable.GetResourceString(1340308)
                CX(3) = StringTable.GetResourceString(1340446)
        End Select

        'Determine the variable names
        If XDIM < 1 Then
            ' No column could be resolved, so the first message is stored and nothing else in
            ' deltaInfo is changed.
            deltaInfo.Description = CX(1)
            Exit Sub
        End If

        Dim CR As ConfigValues.ValueType
        ' Only the first resolved column is read, even when XDIM is larger than 1.
        CR.VarNo = VDIM(1)
        ' An empty column stores the second message; otherwise SetCount, a ValueArray sized to
        ' CountVar and the column name are set before any value is read.
        CountVar = FormatSettings.FindLastNonEmptyRow(panel.Spreadsheet, CR.VarNo)
        If CountVar < 1 Then
            deltaInfo.Description = CX(2) : Return
        Else
            deltaInfo.SetCount = CountVar
            ' ValueArray is used from index 1 to CountVar; index 0 stays 0.
            ReDim deltaInfo.ValueArray(deltaInfo.SetCount)
            deltaInfo.Label = panel.Spreadsheet.VariableData.Names(VDIM(1))
        End If

        'Read the data
        Dim R As Double
        Dim V As Double = 0
        For I As Integer = 1 To CountVar
            CR.Row = I
            ' Each row is read through the ValueType with the row set on CR; a missing cell comes
            ' back as -1.7E+308.
            R = CDbl(FormatSettings.ReadVariableValue(CR, panel.Spreadsheet))

            Select Case dataType
                Case 0
                    ' A missing value stops the read with the third message, leaving the rows
                    ' before it already stored; on success Description is not touched by this
                    ' method.
                    If R = -1.7E+308 Then
                        deltaInfo.Description = CX(3)
                        Exit Sub
                    Else
                        deltaInfo.ValueArray(I) = R
                    End If
                Case 1
                    If R = -1.7E+308 Then
                        deltaInfo.Description = CX(3)
                        Exit Sub
                    Else
                        deltaInfo.ValueArray(I) = R
                        V = V + R
                    End If
            End Select
        Next I
        ' For dataType 1 the values are scaled by their sum so they total 1; for example 1 and 3
        ' become 0.25 and 0.75. A sum of 0 or less leaves the raw values in place.
        If dataType = 1 Then
            If V > 0 Then
                For I As Integer = 1 To CountVar
                    deltaInfo.ValueArray(I) = deltaInfo.ValueArray(I) / V
                Next I
            End If
        End If
    End Sub

    ' set up dialog box info
    Private Sub InitializeSequences(ByRef container As PriorModule.TableContainer)
        ' The grid has 8 entries in the first dimension and 2 in the second, with the last three
        ' dimensions of size 1; only the Params array of each of the 16 cells is filled below.
        ReDim container.ResultGrid(7, 1, 0, 0, 0)

        ' Each cell gets a freshly sized Params array before its codes are written, so earlier
        ' contents and lengths never survive. Rows 0 to 3 of the first dimension start with 19,
        ' rows 4 to 7 with 0.
        Erase container.ResultGrid(0, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(0, 0, 0, 0, 0).Params(10)
        container.ResultGrid(0, 0, 0, 0, 0).Params(0) = 19
        container.ResultGrid(0, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(0, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(0, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(0, 0, 0, 0, 0).Params(4) = 12
        container.ResultGrid(0, 0, 0, 0, 0).Params(5) = 10
        container.ResultGrid(0, 0, 0, 0, 0).Params(6) = 11
        container.ResultGrid(0, 0, 0, 0, 0).Params(7) = 17
        container.ResultGrid(0, 0, 0, 0, 0).Params(8) = 16
        container.ResultGrid(0, 0, 0, 0, 0).Params(9) = 15
        container.ResultGrid(0, 0, 0, 0, 0).Params(10) = 13

        Erase container.ResultGrid(1, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(1, 0, 0, 0, 0).Params(10)
        container.ResultGrid(1, 0, 0, 0, 0).Params(0) = 19
        container.ResultGrid(1, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(1, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(1, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(1, 0, 0, 0, 0).Params(4) = 12
        container.ResultGrid(1, 0, 0, 0, 0).Params(5) = 10
        container.ResultGrid(1, 0, 0, 0, 0).Params(6) = 11
        container.ResultGrid(1, 0, 0, 0, 0).Params(7) = 17
        container.ResultGrid(1, 0, 0, 0, 0).Params(8) = 16
        container.ResultGrid(1, 0, 0, 0, 0).Params(9) = 15
        container.ResultGrid(1, 0, 0, 0, 0).Params(10) = 13

        ' First index 2 (and 6) inserts 3 and 4 after 7, 8, 9, lengthening the sequence from 11 to
        ' 13 codes.
        Erase container.ResultGrid(2, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(2, 0, 0, 0, 0).Params(12)
        container.ResultGrid(2, 0, 0, 0, 0).Params(0) = 19
        container.ResultGrid(2, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(2, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(2, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(2, 0, 0, 0, 0).Params(4) = 3
        container.ResultGrid(2, 0, 0, 0, 0).Params(5) = 4
        container.ResultGrid(2, 0, 0, 0, 0).Params(6) = 12
        container.ResultGrid(2, 0, 0, 0, 0).Params(7) = 10
        container.ResultGrid(2, 0, 0, 0, 0).Params(8) = 11
        container.ResultGrid(2, 0, 0, 0, 0).Params(9) = 17
        container.ResultGrid(2, 0, 0, 0, 0).Params(10) = 16
        container.ResultGrid(2, 0, 0, 0, 0).Params(11) = 15
        container.ResultGrid(2, 0, 0, 0, 0).Params(12) = 13

        ' First index 3 (and 7) inserts 5 and 6 at the same position used by 3 and 4 above.
        Erase container.ResultGrid(3, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(3, 0, 0, 0, 0).Params(12)
        container.ResultGrid(3, 0, 0, 0, 0).Params(0) = 19
        container.ResultGrid(3, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(3, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(3, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(3, 0, 0, 0, 0).Params(4) = 5
        container.ResultGrid(3, 0, 0, 0, 0).Params(5) = 6
        container.ResultGrid(3, 0, 0, 0, 0).Params(6) = 12
        container.ResultGrid(3, 0, 0, 0, 0).Params(7) = 10
        container.ResultGrid(3, 0, 0, 0, 0).Params(8) = 11
        container.ResultGrid(3, 0, 0, 0, 0).Params(9) = 17
        container.ResultGrid(3, 0, 0, 0, 0).Params(10) = 16
        container.ResultGrid(3, 0, 0, 0, 0).Params(11) = 15
        container.ResultGrid(3, 0, 0, 0, 0).Params(12) = 13

        ' Identical to first index 0 except that the leading code is 0 instead of 19.
        Erase container.ResultGrid(4, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(4, 0, 0, 0, 0).Params(10)
        container.ResultGrid(4, 0, 0, 0, 0).Params(0) = 0
        container.ResultGrid(4, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(4, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(4, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(4, 0, 0, 0, 0).Params(4) = 12
        container.ResultGrid(4, 0, 0, 0, 0).Params(5) = 10
        container.ResultGrid(4, 0, 0, 0, 0).Params(6) = 11
        container.ResultGrid(4, 0, 0, 0, 0).Params(7) = 17
        container.ResultGrid(4, 0, 0, 0, 0).Params(8) = 16
        container.ResultGrid(4, 0, 0, 0, 0).Params(9) = 15
        container.ResultGrid(4, 0, 0, 0, 0).Params(10) = 13

        Erase container.ResultGrid(5, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(5, 0, 0, 0, 0).Params(10)
        container.ResultGrid(5, 0, 0, 0, 0).Params(0) = 0
        container.ResultGrid(5, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(5, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(5, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(5, 0, 0, 0, 0).Params(4) = 12
        container.ResultGrid(5, 0, 0, 0, 0).Params(5) = 10
        container.ResultGrid(5, 0, 0, 0, 0).Params(6) = 11
        container.ResultGrid(5, 0, 0, 0, 0).Params(7) = 17
        container.ResultGrid(5, 0, 0, 0, 0).Params(8) = 16
        container.ResultGrid(5, 0, 0, 0, 0).Params(9) = 15
        container.ResultGrid(5, 0, 0, 0, 0).Params(10) = 13

        Erase container.ResultGrid(6, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(6, 0, 0, 0, 0).Params(12)
        container.ResultGrid(6, 0, 0, 0, 0).Params(0) = 0
        container.ResultGrid(6, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(6, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(6, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(6, 0, 0, 0, 0).Params(4) = 3
        container.ResultGrid(6, 0, 0, 0, 0).Params(5) = 4
        container.ResultGrid(6, 0, 0, 0, 0).Params(6) = 12
        container.ResultGrid(6, 0, 0, 0, 0).Params(7) = 10
        container.ResultGrid(6, 0, 0, 0, 0).Params(8) = 11
        container.ResultGrid(6, 0, 0, 0, 0).Params(9) = 17
        container.ResultGrid(6, 0, 0, 0, 0).Params(10) = 16
        container.ResultGrid(6, 0, 0, 0, 0).Params(11) = 15
        container.ResultGrid(6, 0, 0, 0, 0).Params(12) = 13

        Erase container.ResultGrid(7, 0, 0, 0, 0).Params
        ReDim container.ResultGrid(7, 0, 0, 0, 0).Params(12)
        container.ResultGrid(7, 0, 0, 0, 0).Params(0) = 0
        container.ResultGrid(7, 0, 0, 0, 0).Params(1) = 7
        container.ResultGrid(7, 0, 0, 0, 0).Params(2) = 8
        container.ResultGrid(7, 0, 0, 0, 0).Params(3) = 9
        container.ResultGrid(7, 0, 0, 0, 0).Params(4) = 5
        container.ResultGrid(7, 0, 0, 0, 0).Params(5) = 6
        container.ResultGrid(7, 0, 0, 0, 0).Params(6) = 12
        container.ResultGrid(7, 0, 0, 0, 0).Params(7) = 10
        container.ResultGrid(7, 0, 0, 0, 0).Params(8) = 11
        container.ResultGrid(7, 0, 0, 0, 0).Params(9) = 17
        container.ResultGrid(7, 0, 0, 0, 0).Params(10) = 16
        container.ResultGrid(7, 0, 0, 0, 0).Params(11) = 15
        container.ResultGrid(7, 0, 0, 0, 0).Params(12) = 13

        ' Second index 1 repeats the eight sequences of second index 0 with code 1 inserted right
        ' after the leading code, so each array is one element longer.
        Erase container.ResultGrid(0, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(0, 1, 0, 0, 0).Params(11)
        container.ResultGrid(0, 1, 0, 0, 0).Params(0) = 19
        container.ResultGrid(0, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(0, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(0, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(0, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(0, 1, 0, 0, 0).Params(5) = 12
        container.ResultGrid(0, 1, 0, 0, 0).Params(6) = 10
        container.ResultGrid(0, 1, 0, 0, 0).Params(7) = 11
        container.ResultGrid(0, 1, 0, 0, 0).Params(8) = 17
        container.ResultGrid(0, 1, 0, 0, 0).Params(9) = 16
        container.ResultGrid(0, 1, 0, 0, 0).Params(10) = 15
        container.ResultGrid(0, 1, 0, 0, 0).Params(11) = 13

        Erase container.ResultGrid(1, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(1, 1, 0, 0, 0).Params(11)
        container.ResultGrid(1, 1, 0, 0, 0).Params(0) = 19
        container.ResultGrid(1, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(1, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(1, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(1, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(1, 1, 0, 0, 0).Params(5) = 12
        container.ResultGrid(1, 1, 0, 0, 0).Params(6) = 10
        container.ResultGrid(1, 1, 0, 0, 0).Params(7) = 11
        container.ResultGrid(1, 1, 0, 0, 0).Params(8) = 17
        container.ResultGrid(1, 1, 0, 0, 0).Params(9) = 16
        container.ResultGrid(1, 1, 0, 0, 0).Params(10) = 15
        container.ResultGrid(1, 1, 0, 0, 0).Params(11) = 13

        ' Index (2, 1) combines the inserted 1 with the 3, 4 pair, giving 14 codes in Params(0 To
        ' 13).
        Erase container.ResultGrid(2, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(2, 1, 0, 0, 0).Params(13)
        container.ResultGrid(2, 1, 0, 0, 0).Params(0) = 19
        container.ResultGrid(2, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(2, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(2, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(2, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(2, 1, 0, 0, 0).Params(5) = 3
        container.ResultGrid(2, 1, 0, 0, 0).Params(6) = 4
        container.ResultGrid(2, 1, 0, 0, 0).Params(7) = 12
        container.ResultGrid(2, 1, 0, 0, 0).Params(8) = 10
        container.ResultGrid(2, 1, 0, 0, 0).Params(9) = 11
        container.ResultGrid(2, 1, 0, 0, 0).Params(10) = 17
        container.ResultGrid(2, 1, 0, 0, 0).Params(11) = 16
        container.ResultGrid(2, 1, 0, 0, 0).Params(12) = 15
        container.ResultGrid(2, 1, 0, 0, 0).Params(13) = 13

        Erase container.ResultGrid(3, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(3, 1, 0, 0, 0).Params(13)
        container.ResultGrid(3, 1, 0, 0, 0).Params(0) = 19
        container.ResultGrid(3, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(3, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(3, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(3, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(3, 1, 0, 0, 0).Params(5) = 5
        container.ResultGrid(3, 1, 0, 0, 0).Params(6) = 6
        container.ResultGrid(3, 1, 0, 0, 0).Params(7) = 12
        container.ResultGrid(3, 1, 0, 0, 0).Params(8) = 10
        container.ResultGrid(3, 1, 0, 0, 0).Params(9) = 11
        container.ResultGrid(3, 1, 0, 0, 0).Params(10) = 17
        container.ResultGrid(3, 1, 0, 0, 0).Params(11) = 16
        container.ResultGrid(3, 1, 0, 0, 0).Params(12) = 15
        container.ResultGrid(3, 1, 0, 0, 0).Params(13) = 13

        ' From here on the leading code is 0, matching rows 4 to 7 of second index 0.
        Erase container.ResultGrid(4, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(4, 1, 0, 0, 0).Params(11)
        container.ResultGrid(4, 1, 0, 0, 0).Params(0) = 0
        container.ResultGrid(4, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(4, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(4, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(4, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(4, 1, 0, 0, 0).Params(5) = 12
        container.ResultGrid(4, 1, 0, 0, 0).Params(6) = 10
        container.ResultGrid(4, 1, 0, 0, 0).Params(7) = 11
        container.ResultGrid(4, 1, 0, 0, 0).Params(8) = 17
        container.ResultGrid(4, 1, 0, 0, 0).Params(9) = 16
        container.ResultGrid(4, 1, 0, 0, 0).Params(10) = 15
        container.ResultGrid(4, 1, 0, 0, 0).Params(11) = 13

        Erase container.ResultGrid(5, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(5, 1, 0, 0, 0).Params(11)
        container.ResultGrid(5, 1, 0, 0, 0).Params(0) = 0
        container.ResultGrid(5, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(5, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(5, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(5, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(5, 1, 0, 0, 0).Params(5) = 12
        container.ResultGrid(5, 1, 0, 0, 0).Params(6) = 10
        container.ResultGrid(5, 1, 0, 0, 0).Params(7) = 11
        container.ResultGrid(5, 1, 0, 0, 0).Params(8) = 17
        container.ResultGrid(5, 1, 0, 0, 0).Params(9) = 16
        container.ResultGrid(5, 1, 0, 0, 0).Params(10) = 15
        container.ResultGrid(5, 1, 0, 0, 0).Params(11) = 13

        Erase container.ResultGrid(6, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(6, 1, 0, 0, 0).Params(13)
        container.ResultGrid(6, 1, 0, 0, 0).Params(0) = 0
        container.ResultGrid(6, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(6, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(6, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(6, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(6, 1, 0, 0, 0).Params(5) = 3
        container.ResultGrid(6, 1, 0, 0, 0).Params(6) = 4
        container.ResultGrid(6, 1, 0, 0, 0).Params(7) = 12
        container.ResultGrid(6, 1, 0, 0, 0).Params(8) = 10
        container.ResultGrid(6, 1, 0, 0, 0).Params(9) = 11
        container.ResultGrid(6, 1, 0, 0, 0).Params(10) = 17
        container.ResultGrid(6, 1, 0, 0, 0).Params(11) = 16
        container.ResultGrid(6, 1, 0, 0, 0).Params(12) = 15
        container.ResultGrid(6, 1, 0, 0, 0).Params(13) = 13

        ' The last cell combines a leading 0, the inserted 1 and the 5, 6 pair, and like every
        ' sequence here it ends with 12, 10, 11, 17, 16, 15, 13.
        Erase container.ResultGrid(7, 1, 0, 0, 0).Params
        ReDim container.ResultGrid(7, 1, 0, 0, 0).Params(13)
        container.ResultGrid(7, 1, 0, 0, 0).Params(0) = 0
        container.ResultGrid(7, 1, 0, 0, 0).Params(1) = 1
        container.ResultGrid(7, 1, 0, 0, 0).Params(2) = 7
        container.ResultGrid(7, 1, 0, 0, 0).Params(3) = 8
        container.ResultGrid(7, 1, 0, 0, 0).Params(4) = 9
        container.ResultGrid(7, 1, 0, 0, 0).Params(5) = 5
        container.ResultGrid(7, 1, 0, 0, 0).Params(6) = 6
        container.ResultGrid(7, 1, 0, 0, 0).Params(7) = 12
        container.ResultGrid(7, 1, 0, 0, 0).Params(8) = 10
        container.ResultGrid(7, 1, 0, 0, 0).Params(9) = 11
        container.ResultGrid(7, 1, 0, 0, 0).Params(10) = 17
        container.ResultGrid(7, 1, 0, 0, 0).Params(11) = 16
        container.ResultGrid(7, 1, 0, 0, 0).Params(12) = 15
        container.ResultGrid(7, 1, 0, 0, 0).Params(13) = 13

    End Sub

End Module
