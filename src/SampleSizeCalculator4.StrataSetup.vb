' Reads stratum codes and per-set settings from a panel row array into a
' WinRatioTypes.StrataWMWType record, then offers helpers that split sample totals into integer
' group counts and drive a sample-size search. LoadStrataData must run first: it counts the sets
' and strata, records each set's panel row in SetRow and sizes the per-set and per-stratum arrays
' that ComputeGapStrata and ApplyP1Strata then fill. Those loaders copy each set's value once into
' the set array and once for every stratum of that set, so the stratum arrays stay in set order.
' The allocation routines round proportional targets by largest remainder and then let
' BalanceAllocation move single units into empty groups.
Imports Microsoft.VisualBasic.CompilerServices

Partial Module SampleSizeCalculator4

    ''' <summary>
    ''' Three named modes numbered from zero.
    ''' </summary>
    Private Enum ModeKind
        Standard = 0
        Alternate = 1
        Extended = 2
    End Enum

    ''' <summary>
    ''' Values 0 through 14 cover the same range as the column numbers that SelectStrataIndices
    ''' returns.
    ''' </summary>
    Private Enum SlotIndex
        Slot0 = 0
        Slot1 = 1
        Slot2 = 2
        Slot3 = 3
        Slot4 = 4
        Slot5 = 5
        Slot6 = 6
        Slot7 = 7
        Slot8 = 8
        Slot9 = 9
        Slot10 = 10
        Slot11 = 11
        Slot12 = 12
        Slot13 = 13
        Slot14 = 14
    End Enum

    ''' <summary>
    ''' Fallback3 shares the value 3 with Step3, so the two names compare equal.
    ''' </summary>
    Private Enum PatternKind
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
        Step8 = 8
        Fallback3 = 3
    End Enum

    ''' <summary>
    ''' Fills GAPSet and GAPStrata and picks GAPType from the solve mode, relying on the counts,
    ''' SetRow entries and arrays that LoadStrataData prepared; SolveFor values other than 3 or 1
    ''' only clear the error fields.
    ''' </summary>
    Private Sub ComputeGapStrata(ByRef data As WinRatioTypes.StrataWMWType, ByRef panel() As PanelObjects.PanelObjType)
        Dim baseRow As Object
        Dim setRow As Integer
        Dim defaultValue As Double
        Dim setIndex As Integer
        Dim strataIndex As Integer
        Dim strataCount As Integer
        Dim gapValue As Double
        Dim j As Integer

        data.iError = 0
        data.iErrMsg = ""

        Select Case data.SolveFor
            Case 3
                data.GAPType = data.GAPnType
                ' Each set's value is read from panel(baseRow + SetRow(set)), so a set whose code
                ' sat in row r of the code block reads row baseRow + r here.
                baseRow = 340
                Select Case data.GAPnType
                    ' A type of 0 writes the same default into every set and stratum slot without
                    ' reading the panel.
                    Case 0
                        defaultValue = -1
                        For setIndex = 1 To data.NumSets
                            data.GAPSet(setIndex) = defaultValue
                        Next
                        For strataIndex = 1 To data.NumStrata
                            data.GAPStrata(strataIndex) = defaultValue
                        Next
                    ' Reads one value per set and expands it over that set's strata, e.g. sets
                    ' with 3 and 2 strata holding 20 and 40 give GAPStrata(1..5) = 20, 20, 20, 40,
                    ' 40.
                    Case 1
                        strataCount = 0
                        For setIndex = 1 To data.NumSets
                            setRow = data.SetRow(setIndex)
                            gapValue = MathHelper.ToNumber(panel(CInt(baseRow + setRow)).Values2(0)) 'GAP
                            data.GAPSet(setIndex) = gapValue
                            ' Only values strictly between 0 and 100 pass. On failure GAPSet
                            ' already holds the bad value, and earlier sets keep what they wrote.
                            If gapValue <= 0 Or gapValue >= 100 Then
                                data.iError = 1
                                data.iErrMsg = StringTable.GetResourceString(2924378)
                                Exit Sub
                            End If
                            ' strataCount runs across sets rather than restarting, which is what
                            ' keeps each set's strata contiguous.
                            For j = 1 To data.SetNumStrata(setIndex)
                                strataCount = strataCount + 1
                                data.GAPStrata(strataCount) = gapValue
                            Next
                        Next
                End Select

            ' Same layout as the case above, but with a different type field, base row and default
            ' value.
            Case 1
                data.GAPType = data.GAPpType
                baseRow = 240
                Select Case data.GAPpType
                    Case 0
                        defaultValue = 50
                        For setIndex = 1 To data.NumSets
                            data.GAPSet(setIndex) = defaultValue
                        Next
                        For strataIndex = 1 To data.NumStrata
                            data.GAPStrata(strataIndex) = defaultValue
                        Next

                    Case 1
                        strataCount = 0
                        For setIndex = 1 To data.NumSets
                            setRow = data.SetRow(setIndex)
                            gapValue = MathHelper.ToNumber(panel(CInt(baseRow + setRow)).Values2(0)) 'GAP
                            data.GAPSet(setIndex) = gapValue
                            If gapValue <= 0 Or gapValue >= 100 Then
                                data.iError = 1
                                data.iErrMsg = StringTable.GetResourceString(2924378)
                                Exit Sub
                            End If
                            For j = 1 To data.SetNumStrata(setIndex)
                                strataCount = strataCount + 1
                                data.GAPStrata(strataCount) = gapValue
                            Next
                        Next
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Fills P1Set and P1Strata the same way ComputeGapStrata fills the GAP arrays, reading from
    ''' base row 200 and accepting only values strictly between 0 and 1.
    ''' </summary>
    Private Sub ApplyP1Strata(ByRef data As WinRatioTypes.StrataWMWType, ByRef panel() As PanelObjects.PanelObjType)
        Dim baseRow As Integer = 200
        Dim setIndex As Integer
        Dim strataIndex As Integer
        Dim defaultValue As Double
        Dim strataCount As Integer
        Dim setRow As Integer
        Dim p1Value As Double
        Dim j As Integer

        data.iError = 0
        data.iErrMsg = ""

        Select Case data.P1Type
            Case 0
                ' A type of 0 marks every slot with -1 instead of reading the panel; other type
                ' values leave the arrays as allocated.
                defaultValue = -1
                For setIndex = 1 To data.NumSets
                    data.P1Set(setIndex) = defaultValue
                Next
                For strataIndex = 1 To data.NumStrata
                    data.P1Strata(strataIndex) = defaultValue
                Next

            Case 1
                strataCount = 0
                For setIndex = 1 To data.NumSets
                    setRow = data.SetRow(setIndex)
                    ' For a set whose code came from row r, the value is read from panel(200 + r).
                    p1Value = MathHelper.ToNumber(panel(baseRow + setRow).Values2(0)) 'P1
                    data.P1Set(setIndex) = p1Value
                    If p1Value <= 0 Or p1Value >= 1 Then
                        data.iError = 1
                        data.iErrMsg = StringTable.GetResourceString(2924459)
                        Exit Sub
                    End If
                    For j = 1 To data.SetNumStrata(setIndex)
                        strataCount = strataCount + 1
                        data.P1Strata(strataCount) = p1Value
                    Next
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Scans the code rows that follow panel(160) and turns each whole-number code of 1 or more
    ''' into a set of that many strata, then sizes every per-set and per-stratum array.
    ''' </summary>
    Private Sub LoadStrataData(ByRef data As WinRatioTypes.StrataWMWType, ByRef panel() As PanelObjects.PanelObjType)
        Dim baseRow As Integer = 160
        Dim strataValue As Double
        Dim rowIndex As Integer
        Dim strataCount As Integer
        data.iError = 0
        data.iErrMsg = ""
        Dim maxSubpanels As Integer = 15
        ' Calls a Math member named by the string table, late-bound, on panel(111)'s value; a
        ' result of zero limits the scan to 5 rows instead of 15.
        Dim probeResult As Object = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panel(111).Values2(0)}, Nothing, Nothing, Nothing)
        If probeResult = 0 Then maxSubpanels = 5
        data.NumSets = 0
        data.NumStrata = 0
        strataCount = 0
        ' Sized to the most sets the scan can find; entries past NumSets stay zero.
        ReDim data.SetRow(maxSubpanels)
        ReDim data.SetNumStrata(maxSubpanels)
        For rowIndex = 1 To maxSubpanels
            strataValue = MathHelper.ToNumber(panel(baseRow + rowIndex).Values2(0)) 'CODE
            ' The limit is checked before truncation, so 5000.5 is rejected while 5000 is
            ' accepted.
            If strataValue > 5000 Then
                data.iError = 1
                data.iErrMsg = StringTable.GetResourceString(2924516)
                Exit Sub
            Else
                ' Fix truncates toward zero, so 2.7 counts as 2 strata and anything below 1,
                ' negatives included, is skipped. For example, codes 3, 0, 2.7 give NumSets = 2,
                ' SetRow = 1, 3, SetNumStrata = 3, 2 and NumStrata = 5.
                strataValue = Fix(strataValue)
                If strataValue >= 1 Then
                    data.NumSets = data.NumSets + 1
                    data.SetRow(data.NumSets) = rowIndex
                    data.SetNumStrata(data.NumSets) = CInt(strataValue)
                    data.NumStrata = data.NumStrata + strataValue
                End If
            End If
        Next
        ' Error codes 2 and 3 return before any value array is allocated.
        If data.NumSets < 1 Then
            data.iError = 2
            data.iErrMsg = StringTable.GetResourceString(2924599)
            Exit Sub
        End If
        If data.NumStrata < 1 Then
            data.iError = 3
            data.iErrMsg = StringTable.GetResourceString(2924710)
            Exit Sub
        End If

        ' Set arrays get upper bound NumSets and stratum arrays NumStrata; the loaders index from
        ' 1, so element 0 stays 0.
        AllocateZeroedArray(data.NumSets, data.N1Set)
        AllocateZeroedArray(data.NumStrata, data.N1Strata)
        AllocateZeroedArray(data.NumSets, data.N2Set)
        AllocateZeroedArray(data.NumStrata, data.N2Strata)
        AllocateZeroedArray(data.NumSets, data.GAPSet)
        AllocateZeroedArray(data.NumStrata, data.GAPStrata)
        AllocateZeroedArray(data.NumSets, data.NhSet)
        AllocateZeroedArray(data.NumStrata, data.NhStrata)
        AllocateZeroedArray(data.NumSets, data.P1Set)
        AllocateZeroedArray(data.NumStrata, data.P1Strata)
        AllocateZeroedArray(data.NumSets, data.SAPSet)
        AllocateZeroedArray(data.NumStrata, data.SAPStrata)

    End Sub

    ''' <summary>
    ''' ReDim makes elements 0 through upperBound inclusive, so the array holds upperBound + 1
    ''' values, all set to 0.
    ''' </summary>
    Private Sub AllocateZeroedArray(ByVal upperBound As Integer, ByRef values() As Double)
        Dim index As Integer
        ReDim values(upperBound)
        For index = 0 To upperBound
            values(index) = 0
        Next
    End Sub

    ''' <summary>
    ''' Splits an integer total between two groups by percent using largest-remainder rounding,
    ''' returning counts in result(1) and result(2) with result(0) left at 0.
    ''' </summary>
    Private Sub AllocateLargestRemainder(ByRef total As Integer, ByRef percent As Double, ByRef result() As Double)
        Dim groupCount As Integer = 2
        Dim shares() As Double
        Dim targets() As Double
        Dim counts() As Double
        Dim shortfall As Integer
        Dim assigned As Double
        Dim groupIndex As Integer
        Dim bestIndex As Integer
        Dim pass As Integer
        Dim bestRemainder As Double
        Dim candidate As Integer
        Dim remainder As Double
        Dim outIndex As Integer

        ReDim shares(2)
        shares(1) = percent / 100
        shares(2) = 1 - shares(1)

        ReDim targets(2)
        ' The second target is the rest of the total, so the two targets always add up to total.
        targets(1) = total * shares(1)
        targets(2) = total - targets(1)
        ReDim counts(groupCount)
        assigned = 0
        For groupIndex = 1 To groupCount
            ' Floors first. For example, total 7 at 40 percent gives targets 2.8 and 4.2, floors 2
            ' and 4, and a shortfall of 1.
            counts(groupIndex) = Int(targets(groupIndex))
            assigned = assigned + counts(groupIndex)
        Next
        ' Each pass gives one unit to the group with the largest remainder. In the example the
        ' remainders are 0.8 and 0.2, so group 1 ends at 3 and group 2 at 4.
        shortfall = total - assigned
        For pass = 1 To shortfall
            ' Remainders are never below zero, so starting at -groupCount lets the first candidate
            ' win; strict > gives ties to the lower index.
            bestRemainder = -groupCount
            bestIndex = 0
            For candidate = 1 To groupCount
                remainder = targets(candidate) - counts(candidate)
                If remainder > bestRemainder Then
                    bestRemainder = remainder
                    bestIndex = candidate
                End If
            Next
            If bestIndex > 0 Then
                counts(bestIndex) = counts(bestIndex) + 1
            Else
                counts(1) = counts(1) + 1
            End If
        Next
        ReDim result(groupCount)
        assigned = 0
        For outIndex = 1 To groupCount
            assigned = assigned + counts(outIndex)
            result(outIndex) = counts(outIndex)
        Next
        ' Runs after the rounding so that an empty group can take one unit from a group holding
        ' more than one.
        BalanceAllocation(groupCount, result)
    End Sub

    ''' <summary>
    ''' Splits totalSize across groupCount groups in proportion to weights(1..groupCount) with
    ''' largest-remainder rounding, then fills empty groups and stores the grand total in result(0).
    ''' </summary>
    Private Sub AllocateProportional(ByRef groupCount As Integer, ByRef totalSize As Double, ByRef weights() As Double, ByRef result() As Double)
        Dim targets(groupCount) As Double
        Dim counts() As Double
        Dim assigned As Double
        Dim weightSum As Double
        Dim sumIndex As Integer
        Dim groupIndex As Integer
        Dim floorIndex As Integer
        Dim shortfall As Integer
        Dim pass As Integer
        Dim bestRemainder As Double
        Dim bestIndex As Integer
        Dim remainder As Double
        Dim outIndex As Integer
        Dim totalIndex As Integer

        weightSum = 0
        For sumIndex = 1 To groupCount
            weightSum = weightSum + weights(sumIndex)
        Next
        For groupIndex = 1 To groupCount
            ' Targets start at zero from the declaration. For example, weights 1, 1, 2 and total
            ' 10 give targets 2.5, 2.5, 5, floors 2, 2, 5 and a shortfall of 1.
            targets(groupIndex) = targets(groupIndex) + (totalSize * weights(groupIndex) / weightSum)
        Next
        ReDim counts(groupCount)
        assigned = 0
        For floorIndex = 1 To groupCount
            counts(floorIndex) = Int(targets(floorIndex))
            assigned = assigned + counts(floorIndex)
        Next
        ' The Double difference becomes an Integer pass count. In the example the tied remainders
        ' of 0.5 send the unit to group 1, giving 3, 2, 5.
        shortfall = totalSize - assigned
        For pass = 1 To shortfall
            bestRemainder = -groupCount
            bestIndex = 0
            For groupIndex = 1 To groupCount
                remainder = targets(groupIndex) - counts(groupIndex)
                If remainder > bestRemainder Then
                    bestRemainder = remainder
                    bestIndex = groupIndex
                End If
            Next
            If bestIndex > 0 Then
                counts(bestIndex) = counts(bestIndex) + 1
            Else
                counts(1) = counts(1) + 1
            End If
        Next
        ReDim result(groupCount)
        assigned = 0
        For outIndex = 1 To groupCount
            assigned = assigned + counts(outIndex)
            result(outIndex) = counts(outIndex)
        Next
        ' Balancing moves units between groups but never changes their sum.
        BalanceAllocation(groupCount, result)
        ' result(0) is recomputed after balancing, so it equals the sum of the final counts: 10 in
        ' the example.
        result(0) = 0
        For totalIndex = 1 To groupCount
            result(0) = result(0) + result(totalIndex)
        Next
    End Sub

    ''' <summary>
    ''' Visits groups in index order and gives each group holding 0 one unit taken from another
    ''' group, as long as a suitable donor exists.
    ''' </summary>
    Private Sub BalanceAllocation(ByVal groupCount As Integer, ByRef counts() As Double)
        Dim moves(groupCount) As Integer
        Dim target As Integer
        Dim donor As Integer
        Dim donorSize As Double
        Dim minMoves As Integer
        Dim scanIndex As Integer
        Dim candidate As Integer
        ' moves counts how often each group has given or received, so repeated fills are spread
        ' across donors.
        For target = 1 To groupCount
            If counts(target) = 0 Then
                ' 1000 only seeds the minimum; the scan then finds the smallest move count over
                ' all groups, the empty group included.
                minMoves = 1000
                For scanIndex = 1 To groupCount
                    If moves(scanIndex) < minMoves Then
                        minMoves = moves(scanIndex)
                    End If
                Next
                donor = 0
                donorSize = 0
                ' The donor is the largest group above 1 whose move count equals that minimum;
                ' among equal sizes the lower index wins. Counts 0, 5, 1 become 1, 4, 1, while 0,
                ' 1, 1 has no donor and stays unchanged.
                For candidate = 1 To groupCount
                    If candidate <> target Then
                        If counts(candidate) > donorSize And counts(candidate) > 1 Then
                            If moves(candidate) = minMoves Then
                                donor = candidate
                                donorSize = counts(candidate)
                            End If
                        End If
                    End If
                Next
                If donor > 0 Then
                    counts(target) = counts(target) + 1
                    counts(donor) = counts(donor) - 1
                    moves(donor) = moves(donor) + 1
                    moves(target) = moves(target) + 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds result(1..count) from either one shared value or the values array; result(0) is 0
    ''' when sumMode is 0, the total when it is 1 and the mean when it is 2.
    ''' </summary>
    Private Sub ComputeSums(ByRef sumMode As Integer, ByRef valueMode As Integer, ByRef count As Integer, ByRef commonValue As Double, ByRef values() As Double, ByRef result() As Double)
        Dim index As Integer
        Dim itemIndex As Integer

        ReDim result(count)
        result(0) = 0
        ' valueMode 0 repeats commonValue, 1 and 2 both copy values(1..count), and any other mode
        ' leaves the ReDim zeros.
        Select Case valueMode
            Case 0
                For index = 1 To count
                    result(index) = commonValue
                    If sumMode > 0 Then result(0) = result(0) + result(index)
                Next
            Case 1, 2
                For itemIndex = 1 To count
                    result(itemIndex) = values(itemIndex)
                    If sumMode > 0 Then result(0) = result(0) + result(itemIndex)
                Next
        End Select
        ' For example, values 2, 4, 9 with sumMode 2 give result(0) = 15 / 3 = 5.
        Select Case sumMode
            Case 0
            Case 1
            Case 2
                result(0) = result(0) / count
        End Select
    End Sub

    ''' <summary>
    ''' Searches for a sample size between 4 times the stratum count and Globals.MaxIterations2,
    ''' writing each trial into N1 or N2 and handing the bounds to PowerSearchStep.UpdateRankState.
    ''' </summary>
    Private Sub RunIterativeSolve(ByRef workspace As WinRatioTypes.StrataWmwWorkspace, ByRef panelForm As Pass2023.PanelFrm)
        Dim span As Double
        Dim state As ConfidenceLimitTypes.BisectionState
        FormLauncher.ClampSampleSize(state.Tolerance)
        state.Direction = 1
        ' With 2 strata the lower bound is 8.
        state.Lower = 4 * workspace.StrataCount
        state.Upper = Globals.MaxIterations2
        state.Iteration = 0
        Do '-------------------------------------------------------SEARCH LOOP BEGINS------------------
            state.Iteration = state.Iteration + 1
            span = state.Upper - state.Lower
            ' When the bounds are 1 apart or less, Lower is set to Upper. The trial from the
            ' midpoint branch is then Upper itself, and the loop ends after that step.
            If span <= 1 Then
                state.Lower = state.Upper
                span = 0
            End If
            Dim trialSize As Double
            ' The first trial is always 2000, whatever the bounds.
            If state.Iteration = 1 Then
                trialSize = 2000
            Else
                ' Wide ranges step only a small fraction above Lower. For example, Lower 8 and
                ' Upper 100000 give span 99992 and a trial of Fix(8 + 49.996) = 57. Spans of 110
                ' or less bisect.
                If span > 9000 Then
                    trialSize = Fix(state.Lower + span * 0.0005)
                Else
                    If span > 1010 Then
                        trialSize = Fix(state.Lower + span * 0.01)
                    Else
                        If span > 110 Then
                            trialSize = Fix(state.Lower + span * 0.1)
                        Else
                            trialSize = Fix((state.Lower + state.Upper) / 2)
                        End If
                    End If
                End If
            End If
            ' Only SolveFor 0 or 1 stores the trial; other values leave N1 and N2 unchanged.
            Select Case workspace.SolveFor
                Case 0
                    workspace.N1 = trialSize
                Case 1
                    workspace.N2 = trialSize
            End Select
            Dim stepFlag As Integer = 0
            ' The loop stops only when Lower equals Upper or Done is set, so ending it depends on
            ' this call changing the bounds or setting Done.
            PowerSearchStep.UpdateRankState(stepFlag, state, panelForm)
        Loop Until state.Lower = state.Upper Or _
                    state.Done '--------------------------------------------------SEARCH LOOP ENDS-------------------
    End Sub

    ''' <summary>
    ''' Chooses the list of column numbers for a test type. In every case the solveFlag, altFlag and
    ''' extraFlag branches give the same list, and a test type not listed leaves columns as it was
    ''' passed in.
    ''' </summary>
    Private Sub SelectStrataIndices(ByVal testType As Integer, ByVal solveFlag As Integer, ByVal altFlag As Integer, ByVal extraFlag As Integer, ByRef columns() As Integer)
        ' Types 0 and 10 use columns 2 and 6, types 1 and 11 use 3 and 14, and type 12 uses 3
        ' without 14, giving eight columns.
        Select Case testType
            Case 0
                If solveFlag = 0 Then
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    End If
                Else
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    End If
                End If
            Case 1
                If solveFlag = 0 Then
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    End If
                Else
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    End If
                End If
            Case 10
                If altFlag = 0 Then
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    End If
                Else
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 2, 4, 5, 6, 7, 12, 13}
                    End If
                End If
            Case 11
                If altFlag = 0 Then
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    End If
                Else
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 3, 14, 4, 5, 7, 12, 13}
                    End If
                End If
            Case 12
                If altFlag = 0 Then
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 3, 4, 5, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 3, 4, 5, 7, 12, 13}
                    End If
                Else
                    If extraFlag = 0 Then
                        columns = New Integer() {0, 1, 3, 4, 5, 7, 12, 13}
                    Else
                        columns = New Integer() {0, 1, 3, 4, 5, 7, 12, 13}
                    End If
                End If

            ' Types 1300 to 1311 pick column 8 or 9 and column 10 or 11 from the last two digits.
            ' For example, 1311 gives 0, 1, 3, 4, 5, 8, 10, 12, 13.
            Case 1300
                If extraFlag = 0 Then
                    columns = New Integer() {0, 1, 3, 4, 5, 9, 11, 12, 13}
                Else
                    columns = New Integer() {0, 1, 3, 4, 5, 9, 11, 12, 13}
                End If

            Case 1301
                If extraFlag = 0 Then
                    columns = New Integer() {0, 1, 3, 4, 5, 9, 10, 12, 13}
                Else
                    columns = New Integer() {0, 1, 3, 4, 5, 9, 10, 12, 13}
                End If

            Case 1310
                If extraFlag = 0 Then
                    columns = New Integer() {0, 1, 3, 4, 5, 8, 11, 12, 13}
                Else
                    columns = New Integer() {0, 1, 3, 4, 5, 8, 11, 12, 13}
                End If

            Case 1311
                If extraFlag = 0 Then
                    columns = New Integer() {0, 1, 3, 4, 5, 8, 10, 12, 13}
                Else
                    columns = New Integer() {0, 1, 3, 4, 5, 8, 10, 12, 13}
                End If

        End Select
    End Sub

End Module
