' Builds 0/1 design matrices in which each row is a cluster and each column switches from 0 to 1
' after the sequence that cluster is assigned to. BuildDesignMatrix spreads K clusters evenly over
' S sequences and then places any leftover clusters. It places them either by a fixed paired rule
' or by scoring candidate allocations: each candidate is written into
' inputs.DesignPatternMatrixCompute and ComputeTrialPower is run, and the allocation with the
' highest PowerTrial is kept. Two further helpers expand a value matrix, where -1.7E+308 marks an
' absent cell, into one-hot rows and a matching block-diagonal weight matrix with the same row
' order.
Partial Module ClusterSampleCalculator

#Region "DesignMatrix Kernels"
    ''' <summary>
    ''' Index 0 of levels is left at 0 and entries 1..levelCount*repeatCount hold each level
    ''' repeated repeatCount times. For example, 3 levels and 2 repeats give 1,1,2,2,3,3, which is
    ''' the 1-based, ascending layout BuildIndicatorMatrix expects.
    ''' </summary>
    Private Function CreateLevelMatrix(ByVal levelCount As Integer, ByVal repeatCount As Integer) As Double(,)
        Dim level As Integer
        Dim levels(levelCount * repeatCount) As Integer
        Dim itemCount As Integer = 0
        Dim levelIndex As Integer
        Dim repeatIndex As Integer

        level = 0
        For levelIndex = 1 To levelCount
            level = level + 1
            For repeatIndex = 1 To repeatCount
                itemCount = itemCount + 1
                levels(itemCount) = level
            Next
        Next

        Return BuildIndicatorMatrix(levelCount, levels)

    End Function
    ''' <summary>
    ''' Takes a 1-based array of sequence numbers, with index 0 ignored as a row. Returns one row
    ''' per entry and sequenceCount+1 columns, where a row is 0 up to and including its sequence
    ''' number and 1 afterwards.
    ''' </summary>
    Private Function BuildIndicatorMatrix(ByVal sequenceCount As Integer, ByVal crossoverPoints As Integer()) As Double(,)

        Dim indicators As Double(,)
        ' The upper bound, not the length, is used because slot 0 carries no cluster, so an array
        ' of K+1 slots yields K rows.
        Dim rowCount As Integer = crossoverPoints.GetUpperBound(0)
        Dim columnCount As Integer = sequenceCount + 1
        ReDim indicators(rowCount - 1, columnCount - 1)

        ' Sorting changes the caller's array in place and orders rows by sequence. The 0 in slot 0
        ' stays first as long as the other entries are positive.
        Array.Sort(crossoverPoints)

        For row As Integer = 1 To rowCount
            For column As Integer = 1 To columnCount
                ' With 3 sequences and a cluster at sequence 2, the columns are 1..4 and the row
                ' is 0,0,1,1.
                If column > crossoverPoints(row) Then
                    indicators(row - 1, column - 1) = 1
                Else
                    indicators(row - 1, column - 1) = 0
                End If
            Next
        Next

        Return indicators

    End Function
    ''' <summary>
    ''' Returns the indicator matrix for the final allocation and records the pattern actually used
    ''' in inputs.DesignPatternTypeOut.
    ''' </summary>
    Private Function BuildDesignMatrix(ByRef inputs As WinRatioTypes.SWCRTInType, ByRef results As WinRatioTypes.SWCRTType, ByRef errorMessage As String, ByRef panelForm As Pass2023.PanelFrm) As Double(,)
        Dim combinationCount As Double
        Dim bestPower As Double
        Dim inputsCopy As WinRatioTypes.SWCRTInType
        Dim resultsCopy As WinRatioTypes.SWCRTType
        Dim allocatedCount As Integer
        Dim sequenceNumber As Integer
        Dim baseAllocation() As Integer
        Dim bestAllocation() As Integer
        Dim remainingClusters As Object
        Dim wholeClusters As Integer
        Dim clustersPerSequence As Double
        Dim sequenceIndex As Integer
        Dim repeatIndex As Integer
        Dim sequenceTotal As Double
        Dim remainderTotal As Double
        Dim notesText As String
        Dim startAllocation() As Integer
        Dim pairIndex As Integer
        Dim extraIndex As Integer

        ' With K=10 and S=4, each sequence gets 2 whole clusters and 2 remain to be placed.
        clustersPerSequence = results.K / results.S
        wholeClusters = CInt(Fix(clustersPerSequence))
        remainingClusters = results.K - (wholeClusters * results.S)
        ReDim baseAllocation(CInt(results.K))
        ReDim bestAllocation(CInt(results.K))
        sequenceNumber = 0
        allocatedCount = 0
        ' Fills slots 1..wholeClusters*S in sequence order, leaving the last remainder slots of
        ' baseAllocation at 0 for the placement step.
        For sequenceIndex = 1 To CInt(results.S)
            sequenceNumber = sequenceNumber + 1
            For repeatIndex = 1 To wholeClusters
                allocatedCount = allocatedCount + 1
                baseAllocation(allocatedCount) = sequenceNumber
            Next
        Next

        If remainingClusters > 0 Then
            Try
                sequenceTotal = results.S
                remainderTotal = CDbl(remainingClusters)
                ' The requested pattern is the starting point. It can fall back from SingleGroup
                ' to NoDesign and from NoDesign to PairedGroup when the candidate count exceeds
                ' MaxCustomTries.
                inputs.DesignPatternTypeOut = inputs.CustomDesignPatternType

Loop001:

                Select Case inputs.DesignPatternTypeOut

                    Case DesignPatternKind.NoDesign
                        ' Uses log-gamma to count the ways to choose remainder distinct sequences
                        ' out of S. For S=4 and 2 remaining this is 6.
                        combinationCount = MathHelper.AbsValue(Math.Exp(MathHelper.LogGamma(sequenceTotal + 1) - MathHelper.LogGamma(remainderTotal + 1) - MathHelper.LogGamma(sequenceTotal - remainderTotal + 1)))
                        If combinationCount > inputs.MaxCustomTries Then
                            inputs.DesignPatternTypeOut = DesignPatternKind.PairedGroup
                        End If

                    Case DesignPatternKind.SingleGroup
                        ' Counts selections of remainder sequences with repetition allowed,
                        ' C(S+r-1, r). For S=4 and r=2 this is 10. When the count is too large,
                        ' the code jumps back and re-tests the same inputs as NoDesign.
                        combinationCount = MathHelper.AbsValue(Math.Exp(MathHelper.LogGamma(sequenceTotal + remainderTotal) - MathHelper.LogGamma(remainderTotal + 1) - MathHelper.LogGamma(sequenceTotal)))
                        If combinationCount > inputs.MaxCustomTries Then
                            inputs.DesignPatternTypeOut = DesignPatternKind.NoDesign
                            GoTo Loop001
                        End If

                End Select
            Catch thisException As Exception
                ' Any failure while counting, such as an overflow in Exp, falls back to the paired
                ' rule, which needs no search.
                inputs.DesignPatternTypeOut = DesignPatternKind.PairedGroup
            End Try

            Select Case inputs.DesignPatternTypeOut
                Case DesignPatternKind.NoDesign, DesignPatternKind.SingleGroup
                    ' The search overwrites DesignPatternMatrixCompute and PowerTrial on every
                    ' candidate, so it works on deep clones and leaves the caller's inputs and
                    ' results as they were.
                    inputsCopy = DataFileUtils.DeepClone(inputs)
                    resultsCopy = DataFileUtils.DeepClone(results)
                    ' The current notes text is captured once and reused as the prefix of each
                    ' progress line the search appends.
                    notesText = RtfFormatting.ExtractLines(panelForm.RichTextBox_Notes)
                    Select Case inputs.DesignPatternTypeOut
                        Case DesignPatternKind.NoDesign
                            EnumerateSubsets(baseAllocation, allocatedCount, CInt(remainingClusters), 1, inputsCopy, resultsCopy, bestAllocation, CInt(combinationCount), errorMessage, panelForm, notesText)
                        Case DesignPatternKind.SingleGroup
                            ReDim startAllocation(0)
                            sequenceNumber = 0
                            EnumerateCombinations(baseAllocation, allocatedCount, startAllocation, CInt(remainingClusters), 1, inputsCopy, resultsCopy, bestAllocation, bestPower, sequenceNumber, CInt(combinationCount), errorMessage, panelForm, notesText)
                    End Select
                Case DesignPatternKind.PairedGroup
                    bestAllocation = baseAllocation.Clone()
                    pairIndex = 0
                    ' Extra clusters alternate between the two ends of the sequence range. Odd
                    ' extras take 1, 2, … and even extras take S, S-1, …, so with S=5 and 3 extras
                    ' the sequences are 1, 5, 2.
                    For extraIndex = 1 To CInt(remainingClusters)
                        If (extraIndex Mod 2) = 0 Then
                            bestAllocation(allocatedCount + extraIndex) = CInt(results.S - pairIndex)
                            pairIndex = pairIndex + 1
                        Else
                            bestAllocation(allocatedCount + extraIndex) = (pairIndex + 1)
                        End If
                    Next
            End Select
        Else
            ' No clusters are left over, so the even base allocation is final.
            inputs.DesignPatternTypeOut = DesignPatternKind.Parallel
            bestAllocation = baseAllocation.Clone()
        End If

        Return BuildIndicatorMatrix(CInt(results.S), bestAllocation)

    End Function
    ''' <summary>
    ''' Emits one row per cell that is not -1.7E+308, in row-major order. Column 0 holds the value
    ''' and columns 1..n flag its source column. For example, a row of 3, absent, 5 gives 3,1,0,0
    ''' and 5,0,0,1.
    ''' </summary>
    Private Function BuildOneHotMatrix(ByVal values As Double(,)) As Double(,)

        Dim outputRow As Integer
        Dim markerColumn As Integer ' an incrementing variable
        Dim row As Integer
        Dim columnCount As Integer  'total number of items in the counting array
        Dim rowCount As Integer 'total number of lines
        Dim valueCount As Integer
        Dim column As Integer
        Dim sourceRow As Integer
        Dim sourceColumn As Integer
        Dim oneHot As Double(,)

        rowCount = values.GetUpperBound(0) + 1
        columnCount = values.GetUpperBound(1) + 1

        valueCount = 0
        For row = 1 To rowCount
            For column = 1 To columnCount
                If values(row - 1, column - 1) <> -1.7E+308 Then
                    valueCount = valueCount + 1
                End If
            Next
        Next

        ' There is one output row per present value and one extra column for the value itself.
        ReDim oneHot(valueCount - 1, columnCount)

        outputRow = 0

        For sourceRow = 1 To rowCount
            For sourceColumn = 1 To columnCount
                If values(sourceRow - 1, sourceColumn - 1) <> -1.7E+308 Then
                    oneHot(outputRow, 0) = values(sourceRow - 1, sourceColumn - 1)

                    For markerColumn = 1 To columnCount
                        If sourceColumn = markerColumn Then
                            oneHot(outputRow, markerColumn) = 1
                        Else
                            oneHot(outputRow, markerColumn) = 0
                        End If
                    Next
                    outputRow = outputRow + 1

                End If
            Next

        Next

        Return oneHot

    End Function
    ''' <summary>
    ''' Returns a square matrix over the same present cells, in the same order as BuildOneHotMatrix.
    ''' Each source row forms its own block with diagonalWeight on the diagonal and
    ''' offDiagonalWeight elsewhere in the block. Entries outside the blocks stay 0; for example, a
    ''' row with two present values gives the block d,o / o,d.
    ''' </summary>
    Private Function BuildWeightedMatrix(ByVal values As Double(,), ByVal diagonalWeight As Double, ByVal offDiagonalWeight As Double) As Double(,)

        Dim column As Integer
        Dim outputRow As Integer
        Dim valueCount As Integer
        Dim rowCount As Integer
        Dim columnCount As Integer
        Dim row As Integer
        Dim sourceColumn As Integer
        Dim pairColumn As Integer
        Dim blockStart As Integer
        Dim blockEnd As Integer
        Dim weights As Double(,)

        rowCount = values.GetUpperBound(0) + 1
        columnCount = values.GetUpperBound(1) + 1

        valueCount = 0
        For row = 1 To rowCount
            For sourceColumn = 1 To columnCount
                If values(row - 1, sourceColumn - 1) <> -1.7E+308 Then
                    valueCount = valueCount + 1
                End If
            Next
        Next

        ReDim weights(valueCount - 1, valueCount - 1)

        outputRow = 0
        column = 0
        blockStart = 0
        blockEnd = 0

        For row = 1 To rowCount
            For sourceColumn = 1 To columnCount
                If values(row - 1, sourceColumn - 1) <> -1.7E+308 Then
                    ' Every present cell of a source row starts writing at the same blockStart
                    ' column, so the block's columns line up across its rows.
                    column = blockStart
                    For pairColumn = 1 To columnCount
                        If values(row - 1, pairColumn - 1) <> -1.7E+308 Then
                            If sourceColumn = pairColumn Then
                                weights(outputRow, column) = diagonalWeight
                            Else
                                weights(outputRow, column) = offDiagonalWeight
                            End If
                            column = column + 1
                            blockEnd = MathHelper.Max2(column, blockEnd)
                        End If
                    Next
                    outputRow = outputRow + 1
                End If
            Next
            ' The next source row's block begins right after the widest column this one reached. A
            ' row with no present values leaves blockStart unchanged.
            blockStart = blockEnd
        Next

        Return weights

    End Function
    ''' <summary>
    ''' Sequences are never revisited below startSequence, and the same sequence is passed as the
    ''' next start, so each non-decreasing multiset is produced once. For S=3 and 2 remaining this
    ''' gives 11, 12, 13, 22, 23, 33. scannedCount is shared through ByRef across the whole
    ''' recursion and is checked against maxDesigns only on entry.
    ''' </summary>
    Private Sub EnumerateCombinations(ByVal baseAllocation() As Integer, ByVal baseCount As Integer, ByVal chosenSequences() As Integer, ByVal remainderCount As Integer, ByVal startSequence As Integer, ByRef inputs As WinRatioTypes.SWCRTInType, ByRef results As WinRatioTypes.SWCRTType, ByRef bestAllocation() As Integer, ByRef bestPower As Double, ByRef scannedCount As Integer, ByVal maxDesigns As Integer, ByRef errorMessage As String, ByRef panelForm As Pass2023.PanelFrm, ByVal statusMsg As String)
        'Recursively extends the chosen sequences from startSequence to S and evaluates each complete combination
        If scannedCount > maxDesigns Then Exit Sub

        Dim combination(0) As Integer

        For sequence As Integer = startSequence To CInt(results.S)

            Dim itemCount As Integer
            Dim itemIndex As Integer
            Dim copyIndex As Integer
            itemCount = 0
            ' Copies the 1-based prefix built so far and appends the current sequence, giving a
            ' fresh array for this branch.
            For itemIndex = 1 To chosenSequences.GetUpperBound(0)
                itemCount = itemCount + 1
                ReDim Preserve combination(itemCount)
                combination(itemCount) = chosenSequences(itemIndex)
            Next
            itemCount = itemCount + 1
            ReDim Preserve combination(itemCount)
            combination(itemCount) = sequence

            ' Slot 0 is unused, so an upper bound equal to remainderCount means the combination is
            ' complete.
            If combination.GetUpperBound(0) = remainderCount Then
                'count the scanned designs
                scannedCount = scannedCount + 1
                'analyze each design
                If scannedCount Mod 1000 = 0 Then
                    With panelForm
                        RtfFormatting.AppendText(.RichTextBox_Notes, statusMsg & StringTable.GetResourceString(2773964) & scannedCount & StringTable.GetResourceString(152935) & maxDesigns)
                    End With
                End If

                Dim candidate(CInt(results.K)) As Integer
                ' The base allocation's trailing zero slots are filled with the chosen sequences,
                ' giving a full K-slot candidate.
                candidate = baseAllocation.Clone() 'copy the base allocation to the candidate

                For copyIndex = 1 To remainderCount
                    candidate(baseCount + copyIndex) = combination(copyIndex)
                Next
                inputs.DesignPatternMatrixCompute = BuildIndicatorMatrix(CInt(results.S), candidate)
                ComputeTrialPower(inputs, results, errorMessage, panelForm)

                ' -1.7E+308 marks a power that could not be computed. Because bestPower starts at
                ' 0 when called from BuildDesignMatrix, only positive powers replace the best
                ' allocation.
                If errorMessage = "" And results.PowerTrial <> -1.7E+308 Then
                    If results.PowerTrial > bestPower Then
                        bestPower = results.PowerTrial
                        bestAllocation = candidate.Clone()
                    End If
                End If

            Else
                EnumerateCombinations(baseAllocation, baseCount, combination, remainderCount, sequence, inputs, results, bestAllocation, bestPower, scannedCount, maxDesigns, errorMessage, panelForm, statusMsg)
            End If

        Next

    End Sub
    ''' <summary>
    ''' Each bitmask over the S sequences whose bit count equals remainderCount becomes one
    ''' candidate. For S=4 and 2 remaining there are 6 such masks, and mask 0101 gives sequences 1
    ''' and 3. All 2^S masks are visited, and maxDesigns appears only in the progress text.
    ''' </summary>
    Private Sub EnumerateSubsets(ByVal baseAllocation() As Integer, ByVal baseCount As Integer, ByVal remainderCount As Integer, ByVal startSequence As Integer, ByRef inputs As WinRatioTypes.SWCRTInType, ByRef results As WinRatioTypes.SWCRTType, ByRef bestAllocation() As Integer, ByVal maxDesigns As Integer, ByRef errorMessage As String, ByRef panelForm As Pass2023.PanelFrm, ByRef statusMsg As String)
        'Evaluates every subset of the sequences that holds the remaining clusters
        Dim scannedCount As Integer = 0
        Dim candidate() As Integer
        Dim sequenceCount As Integer
        Dim bestPower As Double
        Dim sequenceIndex As Integer
        Dim copyIndex As Integer

        Dim sequenceOrder() As Integer
        ReDim sequenceOrder(CInt(results.S - 1))
        For sequenceIndex = 1 To CInt(results.S)
            sequenceOrder(sequenceIndex - 1) = sequenceIndex
        Next
        sequenceCount = sequenceOrder.Length

        ReDim candidate(CInt(results.K))

        For subsetMask As Integer = 0 To (1 << sequenceCount) - 1
            Dim subset As New List(Of Integer)
            Dim bitIndex As Integer = 0
            For bitIndex = 0 To (sequenceCount - 1)
                If (subsetMask And (1 << bitIndex)) > 0 Then
                    subset.Add(sequenceOrder(bitIndex))
                End If
            Next

            ' After the inner loop, bitIndex equals sequenceCount, so this holds whenever there is
            ' at least one sequence.
            If bitIndex > 0 Then
                If subset.Count = remainderCount Then
                    'count the scanned designs
                    scannedCount = scannedCount + 1
                    'analyze each design
                    If scannedCount Mod 1000 = 0 Then
                        With panelForm
                            RtfFormatting.AppendText(.RichTextBox_Notes, statusMsg & StringTable.GetResourceString(2773964) & scannedCount & StringTable.GetResourceString(152935) & maxDesigns)
                        End With
                    End If
                    ' Subsets list sequences in ascending bit order. bestPower starts at 0 here,
                    ' so a candidate must reach a positive, computable power to be kept.
                    candidate = baseAllocation.Clone() 'copy the base allocation to the candidate

                    For copyIndex = 1 To remainderCount
                        candidate(baseCount + copyIndex) = subset(copyIndex - 1)
                    Next
                    inputs.DesignPatternMatrixCompute = BuildIndicatorMatrix(CInt(results.S), candidate)
                    ComputeTrialPower(inputs, results, errorMessage, panelForm)

                    If errorMessage = "" And results.PowerTrial <> -1.7E+308 AndAlso results.PowerTrial > bestPower Then
                        bestPower = results.PowerTrial
                        bestAllocation = candidate.Clone()
                    End If

                End If
            End If
        Next

    End Sub
#End Region

End Module
