' Turns a textual model specification into an ordered list of model terms and factors, then
' searches a set of candidate points for a design whose information matrix has a large
' determinant. ParseInput expands crossed and grouped terms through SplitGroups, ReduceTerm and
' JoinTerms, with RemoveInnerGroups and NormalizeText between steps, then orders and deduplicates
' the terms, reads level counts and fills the shared SolverState with factors, terms, the full
' factorial table and the parameter count. BuildTransitionMatrix reads those counts, so ParseInput
' must run first; it generates candidates, turns each into a model column with FillMatrixValues,
' and for each random start builds a design with SampleStates and ApplyRankOneUpdate before
' ImproveSolution exchanges runs. Square matrices are flat 1-based arrays of size squared entries
' indexed (row-1)*size+col, and InvertMatrix overwrites them in place with their inverse while
' returning the determinant.
Option Strict Off
Option Explicit On
Module SequenceParser
	''' <summary>
	''' Fills table with every level combination of count factors, one column per combination, in
	''' odometer order with the last factor changing fastest. Mode 0 sets total to the product of
	''' levels, resets the counters and calls itself in mode 1 once per column; mode 1 only advances
	''' current by one step, carrying into the previous factor when a counter passes its level
	''' count. Example: levels (2,3) give total 6 and columns (1,1),(1,2),(1,3),(2,1),(2,2),(2,3).
	''' </summary>
	Sub EnumerateCombinations(ByRef mode As Integer, ByRef count As Integer, ByRef current() As Integer, ByRef levels() As Integer, ByRef table(,) As Integer, ByRef total As Integer)
		Dim last, i, j, nextMode As Integer
		If mode = 0 Then
			total = levels(count)
			For i = 1 To count - 1
				total = total * levels(i)
				' Only factors 1 to count-1 are reset to 1; current(count) keeps the value it
				' arrives with, which is 0 from the fresh array ParseInput passes, so the first
				' increment makes the first column all ones.
				current(i) = 1
			Next
			ReDim table(count, total)
			last = count
			For j = 1 To total
				nextMode = 1
				EnumerateCombinations(nextMode, last, current, levels, table, total)
				For i = 1 To count
					table(i, j) = current(i)
				Next
			Next
		Else
			' Carry step: a counter that passes its level count wraps to 1 and the previous factor
			' advances; at factor 1 the carry is dropped, which only happens after the last column
			' has been written.
			current(count) = current(count) + 1
			If current(count) > levels(count) Then
				current(count) = 1
				If count >= 2 Then
					nextMode = 1
					EnumerateCombinations(nextMode, count - 1, current, levels, table, total)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Draws an integer from 1 to upper: 1 + upper*NextValue() is rounded by CInt, which rounds
	''' halves to even, and any result above upper is drawn again. Example: upper 5 and a draw of
	''' 0.95 give 5.75, rounding to 6, so it loops; a draw of 0.3 gives 2.5, which rounds to 2.
	''' </summary>
	Function NextRandomIndex(ByRef upper As Integer) As Integer
		Dim candidate As Integer
		Do
			candidate = CInt(1 + upper * RandomSource.NextValue())
		Loop While candidate > upper
		NextRandomIndex = candidate
	End Function

	''' <summary>
	''' Turns modelText into the ordered term list returned in result and fills state with its
	''' factors, terms, level values, level combinations and ParameterCount; levelText names the
	''' categorical factors and their level counts. Problems are reported through
	''' state.ErrorMessage, and most of them end the sub early with state only partly filled.
	''' </summary>
	Sub ParseInput(ByRef modelText As String, ByRef levelText As String, ByRef result As String, ByRef state As SolverData.SolverState)
		state.ErrorMessage = ""
		result = modelText
		Dim position, found As Integer
		Dim levelParts() As String
		Dim runLength As Integer
		Dim product As Double
		Dim k, m, n As Integer
		Dim order(), levels() As Integer
		Dim highestOrder, count, levelPartCount As Integer
		Dim reduced As String
		Dim total As Double
		Dim pieces(), terms() As String
		' The first steps rewrite alternative spellings into the single tokens the later steps
		' look for: the repeat loops keep replacing until a token no longer occurs, two
		' order-suffix spellings become one suffix token, two spellings become the crossing token
		' and two become the factor joiner.
		Do While InStr(result, StringTable.GetResourceString(271815)) <> 0
			result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(271815), StringTable.GetResourceString(71756))
		Loop
		result = NumberFormatter.ReplaceToken(result, StringTable.GetResourceString(1820729), StringTable.GetResourceString(1820734))
		result = NumberFormatter.ReplaceToken(result, StringTable.GetResourceString(1820737), StringTable.GetResourceString(1820734))
		result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(71756), StringTable.GetResourceString(268915))
		Do While InStr(result, StringTable.GetResourceString(1820742)) <> 0
			result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(1820742), StringTable.GetResourceString(268915))
		Loop
		result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(1820747), StringTable.GetResourceString(117110))
		result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(1820752), StringTable.GetResourceString(117110))
		result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(1820757), StringTable.GetResourceString(81221))
		result = NumberFormatter.ReplaceAll(result, StringTable.GetResourceString(1820762), StringTable.GetResourceString(81221))
		' SplitGroups expands every crossed group into its list of terms and combinations up to
		' state.MaxOrder, or an order given on the group itself; position comes back -1 on error.
		result = SplitGroups(result, state.MaxOrder, position, state.ErrorMessage)
		If Len(state.ErrorMessage) > 0 Then Exit Sub
		' Clean-up around each expansion step: RemoveInnerGroups strips doubled group wrappers and
		' NormalizeText drops wrappers that no longer group anything, so ReduceTerm sees the
		' simplest nesting.
		result = RemoveInnerGroups(result)
		If position < 0 Then Exit Sub
		result = NormalizeText(result)
		result = RemoveInnerGroups(result)
		' ReduceTerm expands one crossing operator per call; the loop repeats while it reports a
		' positive position.
		Do
			DataFileUtils.HandleExpiredTrial()
			reduced = ReduceTerm(result, state.MaxOrder, position, state.ErrorMessage)
			If Len(state.ErrorMessage) > 0 Then Exit Sub
			reduced = RemoveInnerGroups(reduced)
			reduced = NormalizeText(reduced)
			reduced = RemoveInnerGroups(reduced)
			' Comparing with the previous text ends the loop when a pass changes nothing even
			' though an operator is still reported, which would otherwise repeat forever.
			If reduced = result Then position = 0
			result = reduced
		Loop While position > 0
		' Trailing term separators left by the expansions would give empty terms when split, so
		' they are stripped one at a time.
		Do
			If Right(result, 1) = StringTable.GetResourceString(268915) Then
				result = Left(result, Len(result) - 1)
			End If
		Loop While Right(result, 1) = StringTable.GetResourceString(268915)
		' Each term is split into its factors and the factors are sorted, so the same interaction
		' written in different orders (A with B, B with A) becomes identical text; terms with more
		' factors than MaxOrder are dropped, kept ones are packed to the front of terms, and
		' highestOrder records the largest kept factor count.
		ReDim terms(1)
		state.TermCount = SeriesSpecParser.SplitInto(result, StringTable.GetResourceString(268915), terms)
		highestOrder = 1
		n = 0
		For k = 1 To state.TermCount
			ReDim pieces(1)
			state.FactorCount = SeriesSpecParser.SplitInto(terms(k), StringTable.GetResourceString(81221), pieces)
			If state.FactorCount <= state.MaxOrder Then
				n = n + 1
				If state.FactorCount > highestOrder Then highestOrder = state.FactorCount
				ArrayHelpers.SortStrings(state.FactorCount, pieces)
				terms(n) = pieces(1)
				For m = 2 To state.FactorCount
					terms(n) = terms(n) & StringTable.GetResourceString(81221) & pieces(m)
				Next
			End If
		Next
		state.TermCount = n
		' The sorted terms are regrouped by order: the k loop copies all one-factor terms, then
		' all two-factor terms and so on, so pieces lists main effects before interactions and
		' stays alphabetical within each order. FactorCount briefly records how many one-factor
		' terms there are.
		ArrayHelpers.SortStrings(state.TermCount, terms)
		ReDim pieces(state.TermCount)
		n = 0
		state.FactorCount = 0
		For k = 1 To highestOrder
			For m = 1 To state.TermCount
				count = CInt(CountCharOccurrences(terms(m), StringTable.GetResourceString(81221), highestOrder) + 1)
				If count = k And count <= state.MaxOrder Then
					n = n + 1
					If k = 1 Then state.FactorCount = n
					pieces(n) = terms(m)
				End If
			Next
		Next
		'remove duplicates
		n = 1
		' Duplicates sit next to each other because the list is sorted within each order, so
		' comparing neighbours is enough.
		For k = 2 To state.TermCount
			If pieces(k) <> pieces(k - 1) Then
				n = n + 1
				pieces(n) = pieces(k)
			End If
		Next
		state.TermCount = n
		DataFileUtils.HandleExpiredTrial()
		' Rebuilds result as the ordered, deduplicated terms joined by the term separator; this is
		' the model text handed back to the caller.
		For k = 1 To state.TermCount
			If k = 1 Then
				result = pieces(k)
			Else
				result = result & StringTable.GetResourceString(268915) & pieces(k)
			End If
		Next
		result = Trim(result)
		' The joined text is split on another string-table token, sorted and deduplicated, and
		' each distinct piece becomes a factor whose LevelCount starts at 1 until the level
		' entries or the term powers raise it.
		count = SeriesSpecParser.SplitInto(result, StringTable.GetResourceString(1820762), terms)
		ArrayHelpers.SortStrings(count, terms)
		n = 1
		For k = 2 To count
			If terms(k) <> terms(k - 1) Then
				n = n + 1
				terms(n) = terms(k)
			End If
		Next
		state.FactorCount = n
		ReDim state.Factors(state.FactorCount)
		For k = 1 To state.FactorCount
			state.Factors(k).Name = terms(k)
			state.Factors(k).LevelCount = 1
		Next
		'make sure each element has a corresponding factor and count its levels
		ReDim levelParts(1)
		' levelText is split into entries and each entry into a name and a level count; an empty
		' first entry means no categorical factors. Each entry must have both parts, name an
		' existing factor and give at least 2 levels (a non-numeric count reads as 0), otherwise
		' the message quotes the entry and the sub stops.
		levelPartCount = SeriesSpecParser.SplitInto(levelText, StringTable.GetResourceString(1820767), levelParts)
		If Len(levelParts(1)) = 0 Then
			levelPartCount = 0
		Else
			For k = 1 To levelPartCount
				n = SeriesSpecParser.SplitInto(levelParts(k), StringTable.GetResourceString(1820774), terms)
				If n < 2 Then
					state.ErrorMessage = StringTable.GetResourceString(1820779) & levelParts(k) & StringTable.GetResourceString(1820806)
					Exit Sub
				End If
				found = 0
				For m = 1 To state.FactorCount
					If terms(1) = state.Factors(m).Name Then
						state.Factors(m).IsCategorical = 1
						state.Factors(m).LevelCount = CInt(Val(terms(2)))
						If state.Factors(m).LevelCount < 2 Then
							state.ErrorMessage = StringTable.GetResourceString(1820779) & levelParts(k) & StringTable.GetResourceString(1820863)
							Exit Sub
						End If
						found = 1
						Exit For
					End If
				Next
				If found = 0 Then
					state.ErrorMessage = StringTable.GetResourceString(1820779) & levelParts(k) & StringTable.GetResourceString(1820922)
					Exit Sub
				End If
			Next
		End If
		' Each term gets its factor names and the matching indices into state.Factors, found by
		' comparing names.
		ReDim state.Terms(state.TermCount)
		For k = 1 To state.TermCount
			count = SeriesSpecParser.SplitInto(pieces(k), StringTable.GetResourceString(81221), terms)
			With state.Terms(k)
				.Name = pieces(k)
				.FactorCount = count
				ReDim .Factors(count)
				ReDim .FactorIndices(count)
				For m = 1 To count
					For n = 1 To state.FactorCount
						If terms(m) = state.Factors(n).Name Then
							.FactorIndices(m) = n
							.Factors(m) = state.Factors(n).Name
						End If
					Next
				Next
				' Factors within a term are sorted, so a repeated factor shows as a run of equal
				' indices; for a non-categorical factor the longest run is its highest power and
				' LevelCount is raised to it. Example: a term made of A joined with A gives
				' runLength 2, so A reaches LevelCount 2 here and 3 levels after the +1 below.
				runLength = 1
				For m = 1 To count - 1
					If .FactorIndices(m) = .FactorIndices(m + 1) Then
						runLength = runLength + 1
						If state.Factors(.FactorIndices(m)).IsCategorical = 0 Then
							If state.Factors(.FactorIndices(m)).LevelCount < runLength Then
								state.Factors(.FactorIndices(m)).LevelCount = runLength
							End If
						End If
					Else
						runLength = 1
					End If
				Next
			End With
		Next
		' Non-categorical factors get LevelCount+1 evenly spaced values from -1 to 1, enough
		' levels to fit their highest power; categorical factors get the codes 1 to LevelCount.
		' Example: LevelCount 1 becomes 2 levels {-1, 1}; LevelCount 2 becomes 3 levels {-1, 0, 1}
		' from -1 + 2/2*(m-1).
		For k = 1 To state.FactorCount
			With state.Factors(k)
				If .IsCategorical = 0 Then
					.LevelCount = .LevelCount + 1
					ReDim .LevelValues(.LevelCount)
					For m = 1 To .LevelCount
						.LevelValues(m) = -1 + 2 / (.LevelCount - 1) * (m - 1)
					Next
				Else
					ReDim .LevelValues(.LevelCount)
					For m = 1 To .LevelCount
						.LevelValues(m) = m
					Next
				End If
			End With
		Next
		' The full factorial of all factor levels goes to state.Combinations, one column per
		' combination, and its column count to state.CombinationCount.
		ReDim levels(state.FactorCount)
		For k = 1 To state.FactorCount
			levels(k) = state.Factors(k).LevelCount
		Next
		ReDim state.Combinations(1, 1)
		ReDim order(state.FactorCount)
		EnumerateCombinations(0, state.FactorCount, order, levels, state.Combinations, state.CombinationCount)
		' Parameters: one for the intercept plus, for each term, the product of (levels - 1) over
		' its categorical factors, so a purely continuous term adds 1. Example: terms A, B and A
		' with B, A continuous and B categorical with 3 levels, give 1 + 1 + 2 + 2 = 6.
		total = 1
		For k = 1 To state.TermCount
			With state.Terms(k)
				product = 1
				For m = 1 To .FactorCount
					If state.Factors(.FactorIndices(m)).IsCategorical = 1 Then
						product = product * (state.Factors(.FactorIndices(m)).LevelCount - 1.0)
					End If
				Next
			End With
			total = total + product
		Next
		state.ParameterCount = CInt(total)
		' With several blocks the intercept is replaced by BlockCount indicator columns, adding
		' BlockCount - 1; with one block and no intercept the intercept column is removed. This
		' matches the rows FillMatrixValues writes.
		If state.BlockCount > 1 Then
			state.ParameterCount = state.ParameterCount + state.BlockCount - 1
		ElseIf state.InterceptFlag = 0 Then
			state.ParameterCount = state.ParameterCount - 1
		End If
		' More parameters than runs would make the information matrix singular; the message is set
		' but the remaining clean-up still runs.
		If state.ParameterCount > state.RunCount Then
			state.ErrorMessage = StringTable.GetResourceString(1820963) & state.ParameterCount & StringTable.GetResourceString(1821024)
		End If
		reduced = ""
		Erase pieces
		Array.Clear(terms, 0, terms.Length)
	End Sub

	''' <summary>
	''' Builds the candidate set, turns it into model columns in design and runs RandomStartCount
	''' starts, each building a design of RunCount runs and improving it by exchanges; the start
	''' with the largest information-matrix determinant is kept. On return selected holds the chosen
	''' candidate indices, state.Determinants(0) the best determinant and Determinants(k) the result
	''' of start k.
	''' </summary>
	Sub BuildTransitionMatrix(ByRef state As SolverData.SolverState, ByRef candidates(,) As Double, ByRef design(,) As Double, ByRef selected() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim value As Double
		Dim block, blockFactor, factorIndex, isCategorical, blockPos As Integer
		Dim variances() As Double
		Dim bestRuns(), candidateOrder() As Integer
		Dim determinant As Double
		Dim y, blockIndex, col As Integer
		Dim pivotRows() As Integer
		Dim attempt As Integer
		Dim pivotCols() As Integer
		Dim row, targetCol As Integer
		Dim columnLimit As Integer
		Dim blockRemaining() As Integer
		Dim matrixSize As Integer
		Dim ridge, inverseRidge As Double
		Dim pointCount As Integer
		Dim stepSizes() As Object
		Dim pointTotal As Integer
		Dim information() As Double
		Dim levelPoint() As Object
		RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1821041))
		' A zero factor count is raised to 1 so the arrays below and the candidate rows have at
		' least one factor slot.
		If state.FactorCount = 0 Then state.FactorCount = 1
		ReDim levelPoint(state.FactorCount + state.BlockCount)
		ReDim state.Determinants(state.RandomStartCount)
		' blockRemaining is indexed by block and levelPoint holds factor values followed by block
		' indicators, so they are sized from the larger count or from both together.
		If state.FactorCount >= state.BlockCount Then
			ReDim blockRemaining(state.FactorCount)
		Else
			ReDim blockRemaining(state.BlockCount)
		End If
		' The run and candidate index arrays need room for whichever of the two counts is larger,
		' plus one.
		If state.CandidateCount > state.RunCount Then
			ReDim variances(state.CandidateCount)
			ReDim selected(state.CandidateCount + 1)
			ReDim bestRuns(state.CandidateCount + 1)
			ReDim candidateOrder(state.CandidateCount + 1)
		Else
			ReDim variances(state.RunCount + 1)
			ReDim selected(state.RunCount + 1)
			ReDim bestRuns(state.RunCount + 1)
			ReDim candidateOrder(state.RunCount + 1)
		End If
		ReDim stepSizes(state.FactorCount)
		' columnLimit is the number of candidate rows written per point: custom designs use their
		' own column count, an unblocked design uses just the factors and its single block holds
		' every run, and a blocked one adds one indicator row per block.
		If state.CustomPointCount > 0 Then
			columnLimit = state.CustomColumnCount
		ElseIf state.BlockCount <= 1 Then
			state.BlockSizes(1) = state.RunCount
			columnLimit = state.FactorCount
		Else
			columnLimit = state.FactorCount + state.BlockCount
		End If
		pointCount = 0
		' Forced runs take the first ForcedRunCount candidate slots and are selected first in
		' every start; with fixed blocks they are assigned block by block following BlockSizes,
		' setting that block's indicator row.
		If state.ForcedRunCount > 0 Then
			block = 1
			blockPos = 0
			For y = 1 To state.ForcedRunCount
				selected(y) = y
				candidateOrder(y) = y
				bestRuns(y) = y
				pointCount = pointCount + 1
				If state.FixedBlockCount > 0 Then
					blockPos = blockPos + 1
					If blockPos > state.BlockSizes(block) Then
						blockPos = 1
						block = block + 1
					End If
					candidates(state.FactorCount + block, pointCount) = 1
				End If
			Next
		End If
		state.Determinants(0) = 0
		matrixSize = state.ParameterCount * state.ParameterCount
		If state.RunCount <> state.ForcedRunCount Then
			' The ridge keeps the starting matrix invertible before enough runs are chosen: the
			' starting inverse is (1/ridge) times the identity, 1000 on the diagonal.
			ridge = 0.001
			inverseRidge = 1 / ridge
			If state.CustomPointCount > 0 Then
				For pointCount = 1 To state.CustomPointCount
					candidateOrder(pointCount) = pointCount
				Next
				pointCount = state.CustomPointCount
			ElseIf state.UseGrid <> 0 Then
				RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1821072))
				For factorIndex = 1 To state.FactorCount
					If state.Factors(factorIndex).IsCategorical = 0 Then
						stepSizes(factorIndex) = 2 / (state.Factors(factorIndex).LevelCount - 1.0)
					Else
						stepSizes(factorIndex) = 1.0
					End If
				Next
				' pointTotal is grid points times free blocks and y steps by the number of free
				' blocks, so each y pass yields one grid point copied across those blocks.
				' Example: 9 points per block and 2 free blocks give y = 1, 3, ..., 17, nine grid
				' points and 18 candidates.
				pointTotal = state.PointsPerBlock * (state.BlockCount - state.FixedBlockCount)
				For y = 1 To pointTotal Step state.BlockCount - state.FixedBlockCount
					If y <= 1 Then
						For factorIndex = 1 To state.FactorCount
							If state.Factors(factorIndex).IsCategorical = 0 Then
								levelPoint(factorIndex) = -1.0
							Else
								levelPoint(factorIndex) = 1.0
							End If
						Next
					Else
						' Odometer step: a factor below its top level steps up and the scan stops;
						' a factor at its top is reset and the carry moves on. The half-step
						' margin absorbs rounding in the continuous steps.
						For factorIndex = 1 To state.FactorCount
							If state.Factors(factorIndex).IsCategorical = 0 Then
								If levelPoint(factorIndex) < 1.0 - stepSizes(factorIndex) / 2.0 Then
									levelPoint(factorIndex) = levelPoint(factorIndex) + stepSizes(factorIndex)
									Exit For
								End If
								levelPoint(factorIndex) = -1.0
							Else
								If levelPoint(factorIndex) < state.Factors(factorIndex).LevelCount Then
									levelPoint(factorIndex) = levelPoint(factorIndex) + 1.0
									Exit For
								End If
								levelPoint(factorIndex) = 1.0
							End If
						Next
					End If
					For blockIndex = 1 To state.BlockCount - state.FixedBlockCount
						pointCount = pointCount + 1
						targetCol = blockIndex + state.FactorCount + state.FixedBlockCount
						' All block indicators are cleared and only the current free block's is
						' set, so each candidate carries a single indicator equal to 1.
						For col = 1 To state.BlockCount
							levelPoint(col + state.FactorCount) = 0.0
						Next
						levelPoint(targetCol) = 1.0
						candidateOrder(pointCount) = pointCount
						For col = 1 To columnLimit
							isCategorical = 0
							If col <= state.FactorCount AndAlso state.Factors(col).IsCategorical <> 0 Then
								isCategorical = 1
							End If
							If isCategorical = 0 Then
								value = levelPoint(col)
								' The first ScaledFactorCount continuous factors are rescaled from
								' -1..1 to 0..1 by (value+1)/2; for example -1 becomes 0 and 0
								' becomes 0.5.
								If col <= state.ScaledFactorCount Then
									value = (value + 1) / 2
								End If
								candidates(col, pointCount) = value
							Else
								candidates(col, pointCount) = levelPoint(col)
							End If
						Next
					Next
				Next
			Else
				RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1821072))
				' Without a grid the factor rows of the first free block are left as they are in
				' candidates; each later block copies the factor rows from the same position one
				' block earlier and sets its own indicator.
				For block = 1 To state.BlockCount - state.FixedBlockCount
					blockFactor = block + state.FixedBlockCount
					For y = 1 To state.PointsPerBlock
						pointCount = pointCount + 1
						candidateOrder(pointCount) = pointCount
						candidates(state.FactorCount + blockFactor, pointCount) = 1
						If block > 1 Then
							For row = 1 To state.FactorCount
								candidates(row, pointCount) = candidates(row, pointCount - state.PointsPerBlock)
							Next
						End If
					Next
				Next
			End If
		End If
		' pointTotal from here is the number of candidates generated; FillMatrixValues writes one
		' model column per candidate into design.
		pointTotal = pointCount
		ReDim design(state.ParameterCount, pointTotal + 1)
		ReDim information(state.ParameterCount * state.ParameterCount)
		FillMatrixValues(state, pointTotal, candidates, design)
		ReDim pivotRows(state.ParameterCount)
		ReDim pivotCols(state.ParameterCount)
		If state.RunCount <> state.ForcedRunCount Then
			For attempt = 1 To state.RandomStartCount
				DataFileUtils.HandleExpiredTrial()
				RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1821103) & attempt)
				' Each start resets the determinant and the per-block quotas before building a
				' fresh design.
				determinant = 1
				For y = 1 To state.BlockCount
					blockRemaining(y) = state.BlockSizes(y)
				Next
				' Starting inverse: without forced runs it is (1/ridge) times the identity,
				' written row by row as a diagonal entry followed by ParameterCount zeros, so
				' diagonal entries land at 1, P+2, 2P+3 and so on; with forced runs it is the
				' inverse of their information matrix plus ridge on the diagonal.
				If state.ForcedRunCount = 0 Then
					row = 0
					For y = 1 To state.ParameterCount - 1
						row = row + 1
						information(row) = inverseRidge
						For blockIndex = 1 To state.ParameterCount
							row = row + 1
							information(row) = 0
						Next
					Next
					information(matrixSize) = inverseRidge
				Else
					ComputeGramVector(state.ForcedRunCount, state.ParameterCount, matrixSize, design, information, selected)
					For y = 1 To state.ParameterCount
						' y + (y-1)*P is the flat index of diagonal entry y; for P = 3 that gives
						' 1, 5, 9.
						blockIndex = y + (y - 1) * state.ParameterCount
						information(blockIndex) = information(blockIndex) + ridge
					Next
					InvertMatrix(information, state.ParameterCount, matrixSize, determinant, pivotRows, pivotCols)
				End If
				' variances(c) becomes each candidate's x'(inverse)x under the current inverse;
				' SampleStates uses it to pick runs and keeps it updated as runs are added.
				MultiplySymmetric(state.ParameterCount, variances, design, information, pointTotal)
				SampleStates(state, information, design, pointTotal, determinant, variances, selected, candidateOrder, state.RunCount, blockRemaining)
				' The rank-one updates started from a ridge, so the information matrix is rebuilt
				' exactly from the chosen runs and inverted before its determinant is used; a
				' start whose determinant is 1e-32 or less is skipped and its Determinants entry
				' stays 0.
				ComputeGramVector(state.RunCount, state.ParameterCount, matrixSize, design, information, selected)
				InvertMatrix(information, state.ParameterCount, matrixSize, determinant, pivotRows, pivotCols)
				If determinant > 1.0E-32 Then
					MultiplySymmetric(state.ParameterCount, variances, design, information, pointTotal)
					ImproveSolution(variances, information, design, pointTotal, state.ParameterCount, matrixSize, determinant, state.RunCount, selected, candidateOrder, state.ForcedRunCount, state.ExchangeCount, state.CandidateSearchCount, state.BlockCount, pivotCols, pivotRows)
					ComputeGramVector(state.RunCount, state.ParameterCount, matrixSize, design, information, selected)
					InvertMatrix(information, state.ParameterCount, matrixSize, determinant, pivotRows, pivotCols)
					' Because Determinants(0) starts at 0 and the test is >=, the first accepted
					' start is always recorded and a later one with an equal determinant replaces
					' it.
					If determinant >= state.Determinants(0) Then
						state.Determinants(0) = determinant
						For y = 1 To state.RunCount
							bestRuns(y) = selected(y)
						Next
					End If
					state.Determinants(attempt) = determinant
				End If
			Next
		End If
		' The best design is rebuilt and inverted so information and determinant describe it on
		' return, then its runs are reordered by the index order ArrayHelpers.SortIndices returns.
		ComputeGramVector(state.RunCount, state.ParameterCount, matrixSize, design, information, bestRuns)
		InvertMatrix(information, state.ParameterCount, matrixSize, determinant, pivotRows, pivotCols)
		ReDim candidateOrder(1)
		ReDim selected(state.RunCount)
		ArrayHelpers.SortIndices(0, state.RunCount, bestRuns, candidateOrder)
		For y = 1 To state.RunCount
			selected(y) = bestRuns(candidateOrder(y))
		Next
	End Sub

	''' <summary>
	''' For each of the first columnCount columns x of matrix, computes the quadratic form x'Ax,
	''' where A is the flat size-by-size array inverse stored row by row; with the inverse
	''' information matrix this is the variance value the exchange steps rank candidates by.
	''' Example: size 2, A = [2,0;0,3] and x = (1,1) give 2 + 3 = 5.
	''' </summary>
	Sub MultiplySymmetric(ByRef size As Integer, ByRef result() As Double, ByRef matrix(,) As Double, ByRef inverse() As Double, ByRef columnCount As Integer)
		Dim col, rowIndex, inner, offset, index As Integer
		Dim total, rowSum As Double
		For col = 1 To columnCount
			total = 0
			For rowIndex = 1 To size
				rowSum = 0
				offset = (rowIndex - 1) * size
				For inner = 1 To size
					index = inner + offset
					rowSum = rowSum + inverse(index) * matrix(inner, col)
				Next
				total = total + matrix(rowIndex, col) * rowSum
			Next
			result(col) = total
		Next
	End Sub

	''' <summary>
	''' Exchange search: repeatedly swaps one chosen run for one candidate when the swap raises the
	''' information-matrix determinant, and stops at the first pass whose best swap is too small or
	''' fails to raise the recomputed determinant. On entry information must hold the current
	''' inverse and variances the matching values; positions 1 to forcedCount of selected are never
	''' exchanged.
	''' </summary>
	Sub ImproveSolution(ByRef variances() As Double, ByRef information() As Double, ByRef design(,) As Double, ByRef pointTotal As Integer, ByRef size As Integer, ByRef matrixSize As Integer, ByRef determinant As Double, ByRef runCount As Integer, ByRef selected() As Integer, ByRef candidateOrder() As Integer, ByRef forcedCount As Integer, ByRef exchangeCount As Integer, ByRef searchCount As Integer, ByRef blockCount As Integer, ByRef pivotCols() As Integer, ByRef pivotRows() As Integer)
		Dim rowSum, bestGain, gain, newDeterminant, removeVariance, crossTerm As Double
		Dim pos, col, inner, iterations, index, startPos, removeBlock, oldRun, addBlock, removeRun, bestPos, addRun, bestRun As Integer
		Dim projection(size) As Object
		startPos = forcedCount + 1
		iterations = 0
		Do
			If exchangeCount <> runCount Then
				' Only the exchangeCount selected runs with the smallest variances are tried for
				' removal and only the searchCount candidates with the largest variances for
				' addition; each PartialSortIndices pass bubbles one more extreme value forward,
				' so that many passes order exactly that many entries.
				PartialSortIndices(variances, selected, startPos, runCount, exchangeCount, 2)
			End If
			If searchCount <> pointTotal Then
				PartialSortIndices(variances, candidateOrder, startPos, pointTotal, searchCount, 1)
			End If
			bestGain = 1
			For pos = startPos To forcedCount + exchangeCount
				removeRun = selected(pos)
				' removeBlock is removeRun mod blockCount written with integer division; a swap is
				' tried only between a run and a candidate with the same remainder, which keeps
				' block sizes fixed. With one block every remainder is 0 and all pairs qualify.
				removeBlock = removeRun \ blockCount
				removeBlock = removeRun - removeBlock * blockCount
				removeVariance = variances(removeRun)
				' projection is the inverse times the removed run's model column, reused for every
				' candidate paired with that run.
				For col = 1 To size
					rowSum = 0
					For inner = 1 To size
						index = (inner - 1) * size + col
						rowSum = rowSum + design(inner, removeRun) * information(index)
					Next
					projection(col) = rowSum
				Next
				' candidateOrder is grown in steps of 500 whenever it is too short for the search
				' range.
				Do While forcedCount + searchCount > UBound(candidateOrder)
					ReDim Preserve candidateOrder(forcedCount + searchCount + 500)
				Loop
				For col = startPos To forcedCount + searchCount
					addRun = candidateOrder(col)
					addBlock = addRun \ blockCount
					addBlock = addRun - addBlock * blockCount
					If removeBlock = addBlock Then
						crossTerm = 0
						For inner = 1 To size
							crossTerm = crossTerm + projection(inner) * design(inner, addRun)
						Next
						' The raw value is the swap's determinant ratio, (1 + d(add))(1 -
						' d(remove)) + d(remove, add)^2, with crossTerm the mixed term; (gain +
						' size - 1)/size maps a ratio r to 1 + (r - 1)/size, which exceeds 1
						' exactly when the swap raises the determinant.
						gain = (1 + variances(addRun)) * (1 - removeVariance) + crossTerm * crossTerm
						gain = (gain + size - 1) / size
						If gain > bestGain Then
							bestGain = gain
							bestPos = pos
							bestRun = addRun
						End If
					End If
				Next
			Next
			' The 1.0001 threshold on the mapped value means the raw ratio must exceed 1 + 0.0001
			' times size; for size 5 that is 1.0005.
			If bestGain < 1.0001 Then Exit Sub
			oldRun = selected(bestPos)
			selected(bestPos) = bestRun
			' The chosen swap is checked by a full rebuild and inversion rather than by the update
			' formula; if the determinant does not rise the swap is undone and the search ends.
			ComputeGramVector(runCount, size, matrixSize, design, information, selected)
			InvertMatrix(information, size, matrixSize, newDeterminant, pivotRows, pivotCols)
			If newDeterminant <= determinant Then
				selected(bestPos) = oldRun
				Exit Sub
			End If
			determinant = newDeterminant
			' After an accepted swap the variances are recomputed from the new inverse before the
			' next pass re-sorts.
			MultiplySymmetric(size, variances, design, information, pointTotal)
			iterations = iterations + 1
		Loop
	End Sub

	''' <summary>
	''' Adds candidate run to the design without a rebuild: with p = (inverse)x and s = 1 +
	''' x'(inverse)x, the determinant is multiplied by s, the inverse becomes inverse - pp'/s
	''' (Sherman–Morrison) and every candidate's variance drops by (p'x_k)^2/s; run is stored at
	''' selected(count+1). Example: a candidate with variance 0.5 multiplies the determinant by 1.5.
	''' </summary>
	Sub ApplyRankOneUpdate(ByRef variances() As Double, ByRef information() As Double, ByRef design(,) As Double, ByRef pointTotal As Integer, ByRef size As Integer, ByRef determinant As Double, ByRef count As Integer, ByRef selected() As Integer, ByRef run As Integer)
		Dim k, m, offset, index As Integer
		Dim scale, ratio, rowSum As Double
		Dim projection(size) As Object
		scale = 1 + variances(run)
		determinant = determinant * scale
		For k = 1 To size
			offset = (k - 1) * size
			rowSum = 0
			For m = 1 To size
				rowSum = rowSum + information(m + offset) * design(m, run)
			Next
			projection(k) = rowSum
		Next
		For k = 1 To size
			offset = (k - 1) * size
			ratio = projection(k) / scale
			For m = 1 To size
				index = m + offset
				information(index) = information(index) - projection(m) * ratio
			Next
		Next
		For k = 1 To pointTotal
			rowSum = 0
			For m = 1 To size
				rowSum = rowSum + projection(m) * design(m, k)
			Next
			variances(k) = variances(k) - rowSum * rowSum / scale
		Next
		count = count + 1
		selected(count) = run
	End Sub

	''' <summary>
	''' Converts each candidate point into its column of model values in design, one row per
	''' parameter in the order of state.Terms; with custom points the candidate rows are copied as
	''' they are and pointCount is set to CustomPointCount.
	''' </summary>
	Sub FillMatrixValues(ByRef state As SolverData.SolverState, ByRef pointCount As Integer, ByRef candidates(,) As Double, ByRef design(,) As Double)
		Dim position, row, termFactor, repeat, j, levelIndex, categoricalCount, expansion, levels, plainCount As Integer
		Dim value As Double
		Dim point As Integer
		If state.CustomPointCount = 0 Then
			ReDim design(state.ParameterCount, state.CandidateCount)
			Dim term, factor As Integer
			Dim pointLevels(state.FactorCount) As Object
			Dim categorical(state.FactorCount) As Object
			For factor = 1 To state.FactorCount
				categorical(factor) = state.Factors(factor).IsCategorical
			Next
			For point = 1 To state.CandidateCount
				If point Mod 100 = 0 Then
					DataFileUtils.HandleExpiredTrial()
				End If
				For factor = 1 To state.FactorCount
					' A categorical factor's candidate value is a level code, and the shared
					' LevelValues(1..L-1) is overwritten as scratch with its effect coding for
					' this point, replacing the codes ParseInput stored: all -1 for the last
					' level, otherwise 1 at the matching position and 0 elsewhere. Example: L = 3
					' and level 2 give (0, 1); level 3 gives (-1, -1).
					If categorical(factor) = 1 Then
						With state.Factors(factor)
							pointLevels(factor) = candidates(factor, point)
							levels = .LevelCount
							For j = 1 To levels - 1
								If pointLevels(factor) = levels Then
									.LevelValues(j) = -1
								ElseIf pointLevels(factor) = j Then
									.LevelValues(j) = 1
								Else
									.LevelValues(j) = 0
								End If
							Next
						End With
					End If
				Next
				' Row 1 is the intercept only for an unblocked design with InterceptFlag 1;
				' blocked designs use the indicator rows appended after the terms instead.
				If state.BlockCount = 1 Then
					If state.InterceptFlag = 1 Then
						row = 1
						design(row, point) = 1
					Else
						row = 0
					End If
				Else
					row = 0
				End If
				For term = 1 To state.TermCount
					value = 1
					plainCount = 0
					categoricalCount = 0
					expansion = 1
					' The product of the term's continuous factor values is formed first; each
					' categorical factor multiplies the number of rows the term needs by
					' LevelCount - 1.
					For termFactor = 1 To state.Terms(term).FactorCount
						factor = state.Terms(term).FactorIndices(termFactor)
						If categorical(factor) = 0 Then
							value = value * candidates(factor, point)
							plainCount = plainCount + 1
						Else
							categoricalCount = categoricalCount + 1
							expansion = expansion * (state.Factors(factor).LevelCount - 1)
						End If
					Next
					If categoricalCount = 0 Then
						row = row + 1
						design(row, point) = value
					Else
						For j = 1 To expansion
							design(row + j, point) = value
						Next
						' The term's rows are products of one effect-coded column from each
						' categorical factor. Walking the factors from last to first, the current
						' factor's column index cycles through 1..L-1, each index held for repeat
						' rows, and repeat then grows by L-1. Example: two 3-level factors need 4
						' rows, with column pairs (1,1), (1,2), (2,1), (2,2).
						repeat = 1
						For termFactor = state.Terms(term).FactorCount To 1 Step -1
							factor = state.Terms(term).FactorIndices(termFactor)
							If categorical(factor) = 1 Then
								With state.Factors(factor)
									levels = .LevelCount
									levelIndex = 1
									position = 0
									For j = 1 To expansion
										position = position + 1
										If position > repeat Then
											levelIndex = levelIndex + 1
											If levelIndex = levels Then
												levelIndex = 1
											End If
											position = 1
										End If
										design(row + j, point) = design(row + j, point) * .LevelValues(levelIndex)
									Next
									repeat = repeat * (levels - 1)
								End With
							End If
						Next
						row = row + expansion
					End If
				Next
				' Block indicator rows are copied from the candidate rows that follow the factors,
				' one per block.
				If state.BlockCount > 1 Then
					For factor = 1 To state.BlockCount
						design(row + factor, point) = candidates(factor + state.FactorCount, point)
					Next
				End If
			Next
		Else
			pointCount = state.CustomPointCount
			For row = 1 To state.CustomColumnCount
				For point = 1 To state.CustomPointCount
					design(row, point) = candidates(row, point)
				Next
			Next
		End If
	End Sub

	''' <summary>
	''' Rebuilds the information matrix, the sum of x x' over the first runCount entries of
	''' selected, into the flat array information: entry i + (j-1)*size receives
	''' design(i,run)*design(j,run), so the result is symmetric. A run selected twice counts twice.
	''' </summary>
	Sub ComputeGramVector(ByRef runCount As Integer, ByRef size As Integer, ByRef matrixSize As Integer, ByRef design(,) As Double, ByRef information() As Double, ByRef selected() As Integer)
		Dim h, i, j, run, m As Integer
		For h = 1 To matrixSize
			information(h) = 0
		Next
		For h = 1 To runCount
			run = selected(h)
			For i = 1 To size
				j = 0
				For m = i To matrixSize Step size
					j = j + 1
					information(m) = information(m) + design(j, run) * design(i, run)
				Next
			Next
		Next
	End Sub

	''' <summary>
	''' In-place Gauss–Jordan inversion of the flat n-by-n matrix with full pivoting: step k takes
	''' the largest-magnitude entry of the remaining submatrix as pivot, swaps it into place,
	''' eliminates, and multiplies determinant by the pivot; the recorded swaps are then undone in
	''' reverse so matrix ends as the inverse. A zero pivot sets determinant to 0 and returns with
	''' matrix only partly transformed. rowPivot and colPivot are caller-supplied scratch of length
	''' n.
	''' </summary>
	Sub InvertMatrix(ByRef matrix() As Double, ByRef n As Integer, ByRef size As Integer, ByRef determinant As Double, ByRef rowPivot() As Integer, ByRef colPivot() As Integer)
		determinant = 1
		Dim biga, hold As Double
		Dim j, ij, ik, iz, i, ji, jk, jp, rowBase, pivotBase, k, ki, kj, kk As Integer
		Dim nk As Integer = 0 - n
		For k = 1 To n
			nk = nk + n
			rowPivot(k) = k
			colPivot(k) = k
			kk = nk + k
			biga = matrix(kk)
			For i = k To n
				iz = n * (i - 1)
				For j = k To n
					ij = iz + j
					' The strict comparison keeps the first of several equal-magnitude entries, so
					' ties do not move the pivot.
					If Math.Abs(biga) - Math.Abs(matrix(ij)) < 0 Then
						biga = matrix(ij)
						rowPivot(k) = j
						colPivot(k) = i
					End If
				Next
			Next
			i = rowPivot(k)
			If i - k > 0 Then
				ki = k - n
				For j = 1 To n
					ki = ki + n
					hold = -matrix(ki)
					ji = ki - k + i
					matrix(ki) = matrix(ji)
					matrix(ji) = hold
				Next
			End If
			j = colPivot(k)
			If j - k > 0 Then
				jp = n * (j - 1)
				For i = 1 To n
					jk = nk + i
					ji = jp + i
					hold = -matrix(jk)
					matrix(jk) = matrix(ji)
					matrix(ji) = hold
				Next
			End If
			If biga = 0 Then
				determinant = 0
				Exit Sub
			End If
			' Elimination: entries on the pivot's line (indices nk + j) are divided by minus the
			' pivot, all other entries get the rank-one correction, the pivot's other line is
			' divided by the pivot and the pivot itself becomes its reciprocal.
			For j = 1 To n
				If j - k <> 0 Then
					ik = nk + j
					matrix(ik) = matrix(ik) / -biga
				End If
			Next
			For j = 1 To n
				ik = nk + j
				hold = matrix(ik)
				ij = j - n
				For i = 1 To n
					ij = ij + n
					If j - k <> 0 AndAlso i - k <> 0 Then
						kj = ij - j + k
						matrix(ij) = hold * matrix(kj) + matrix(ij)
					End If
				Next
			Next
			kj = k - n
			For i = 1 To n
				kj = kj + n
				If i - k <> 0 Then
					matrix(kj) = matrix(kj) / biga
				End If
			Next
			determinant = determinant * biga
			matrix(kk) = 1 / biga
		Next
		' Unscrambling runs from step n-1 down to 1, applying each recorded row swap to the other
		' dimension and each column swap likewise, as full-pivoting inversion requires.
		k = n
		Do
			k = k - 1
			If k <= 0 Then Exit Sub
			j = rowPivot(k)
			If j - k > 0 Then
				rowBase = n * (k - 1)
				pivotBase = n * (j - 1)
				For i = 1 To n
					jk = rowBase + i
					hold = matrix(jk)
					ji = pivotBase + i
					matrix(jk) = -matrix(ji)
					matrix(ji) = hold
				Next
			End If
			i = colPivot(k)
			If i - k > 0 Then
				ki = k - n
				For j = 1 To n
					ki = ki + n
					hold = matrix(ki)
					ji = ki - k + i
					matrix(ki) = -matrix(ji)
					matrix(ji) = hold
				Next
			End If
		Loop
	End Sub

	''' <summary>
	''' Runs passes bubble passes over indices(first..last), moving from last toward first and
	''' swapping neighbours by their values; direction 1 moves larger values forward, any other
	''' value smaller ones. After p passes positions first to first+p-1 hold the p most extreme
	''' values in order and the rest stay unsorted. Example: values 3, 9, 5 with one pass of
	''' direction 1 become 9, 3, 5.
	''' </summary>
	Sub PartialSortIndices(ByRef values() As Double, ByRef indices() As Integer, ByRef first As Integer, ByRef last As Integer, ByRef passes As Integer, ByRef direction As Integer)
		Dim pass, i, j, temp, steps As Integer
		For pass = 1 To passes
			steps = last - pass - first + 1
			For i = 1 To steps
				j = last - i + 1
				If direction = 1 Then
					If values(indices(j)) > values(indices(j - 1)) Then
						temp = indices(j - 1)
						indices(j - 1) = indices(j)
						indices(j) = temp
					End If
				ElseIf values(indices(j)) < values(indices(j - 1)) Then
					temp = indices(j - 1)
					indices(j - 1) = indices(j)
					indices(j) = temp
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Builds one start's design on top of the forced runs: first a random number of randomly drawn
	''' candidates, then the remaining runs greedily, each time the candidate with the largest
	''' current variance. Every pick goes through ApplyRankOneUpdate, so information, determinant
	''' and variances stay in step, and a candidate may be picked more than once.
	''' </summary>
	Sub SampleStates(ByRef state As SolverData.SolverState, ByRef information() As Double, ByRef design(,) As Double, ByRef pointTotal As Integer, ByRef determinant As Double, ByRef variances() As Double, ByRef selected() As Integer, ByRef candidateOrder() As Integer, ByRef runCount As Integer, ByRef blockRemaining() As Integer)
		Dim tries, index, candidateRange, randomCount, run, block, count, position As Integer
		' CInt(ParameterCount / 2) rounds halves to even, so 5 parameters give 2, and Max keeps
		' the upper bound at least 1.
		randomCount = NextRandomIndex(Math.Max(1, CInt(state.ParameterCount / 2)))
		count = state.ForcedRunCount
		candidateRange = pointTotal - state.ForcedRunCount
		For index = 1 To randomCount
			tries = 0
			Do
				' Candidates after the forced ones are taken to cycle through the blocks, so a
				' candidate's block is its offset past the forced runs mod BlockCount, with 0
				' meaning the last block. A draw landing in a full block is repeated up to 100
				' times; after that the last draw is used anyway.
				run = NextRandomIndex(candidateRange) + state.ForcedRunCount
				If state.BlockCount = 1 Then Exit Do
				block = (run - state.ForcedRunCount) Mod state.BlockCount
				If block <= 0 Then block = state.BlockCount
				If blockRemaining(block) <> 0 Then Exit Do
				tries = tries + 1
			Loop While tries < 100
			If state.BlockCount <> 1 Then
				blockRemaining(block) = blockRemaining(block) - 1
			End If
			ApplyRankOneUpdate(variances, information, design, pointTotal, state.ParameterCount, determinant, count, selected, run)
		Next
		For index = 1 To runCount - state.ForcedRunCount - randomCount
			position = state.ForcedRunCount + 1
			tries = 0
			Do
				' One bubble pass from position brings the highest-variance remaining candidate
				' there; if its block is full, position moves on and the next pass yields the
				' next-best candidate.
				PartialSortIndices(variances, candidateOrder, position, pointTotal, 1, 1)
				If position > UBound(candidateOrder) Then
					ReDim Preserve candidateOrder(position + 500)
				End If
				run = candidateOrder(position)
				If state.BlockCount = 1 Then Exit Do
				block = (run - state.ForcedRunCount) Mod state.BlockCount
				If block <= 0 Then block = state.BlockCount
				If blockRemaining(block) <> 0 Then
					blockRemaining(block) = blockRemaining(block) - 1
					Exit Do
				End If
				position = position + 1
				tries = tries + 1
			Loop While tries < 100
			ApplyRankOneUpdate(variances, information, design, pointTotal, state.ParameterCount, determinant, count, selected, run)
		Next
	End Sub

	''' <summary>
	''' Expands one crossing operator in text: it finds the rightmost operator, takes the operand on
	''' each side (a plain name or a balanced group, reducing nested groups first by recursion),
	''' crosses them with JoinTerms and splices the result in place of both operands and the
	''' operator. position is 0 when no operator is found and -1 with errorText set when the
	''' operator starts the text or a group is unbalanced.
	''' </summary>
	Function ReduceTerm(ByRef text As String, ByRef maxOrder As Integer, ByRef position As Integer, ByRef errorText As String) As String
		Dim startPos, endPos As Integer
		Dim leftPart, rightPart, chunk, reduced As String
		Dim m, length, groupCount, depth As Integer
		Dim work As String = text
		errorText = ""
		Do
			DataFileUtils.HandleExpiredTrial()
			length = Len(work)
			position = 0
			' The operator is recognised by either of two two-character tokens; position is set to
			' the second character of the first and the first character of the second, so the
			' operands are read from position-1 leftward and position+1 rightward.
			For m = length - 1 To 1 Step -1
				chunk = Mid(work, m, 2)
				If chunk = StringTable.GetResourceString(1821124) Then
					position = m + 1
					Exit For
				End If
				If chunk = StringTable.GetResourceString(327683) Then
					position = m
					Exit For
				End If
			Next
			If position = 0 Then
				ReduceTerm = work
				Exit Function
			End If
			If position = 1 Then
				position = -1
				errorText = StringTable.GetResourceString(1821129)
				ReduceTerm = ""
				Exit Function
			End If
			' A left operand not ending in a group closer is a plain name, collected backwards up
			' to the nearest opener, joiner, separator or closer.
			leftPart = Mid(work, position - 1, 1)
			If leftPart <> StringTable.GetResourceString(39297) Then
				If position <= 2 Then
					startPos = position - 1
				Else
					For m = position - 2 To 1 Step -1
						chunk = Mid(work, m, 1)
						Select Case chunk
							Case StringTable.GetResourceString(39634), StringTable.GetResourceString(81221), StringTable.GetResourceString(268915), StringTable.GetResourceString(39297)
								startPos = m + 1
								Exit For
							Case Else
								startPos = m
								leftPart = chunk & leftPart
						End Select
					Next
				End If
				Exit Do
			End If
			' A grouped left operand is scanned back to its matching opener; groupCount counts
			' groups inside it that touch a joiner, and only when there is more than one is the
			' operand reduced recursively and substituted into work before searching again.
			depth = 1
			groupCount = 1
			For m = position - 2 To 1 Step -1
				chunk = Mid(work, m, 1)
				Select Case chunk
					Case StringTable.GetResourceString(39634)
						depth = depth - 1
						leftPart = chunk & leftPart
						If m > 1 Then
							If Mid(work, m - 1, 1) = StringTable.GetResourceString(81221) Then
								groupCount = groupCount + 1
							End If
						End If
					Case StringTable.GetResourceString(39297)
						depth = depth + 1
						If Mid(work, m + 1, 1) = StringTable.GetResourceString(81221) Then
							groupCount = groupCount + 1
						End If
						leftPart = chunk & leftPart
					Case Else
						leftPart = chunk & leftPart
				End Select
				startPos = m
				If depth = 0 Then Exit For
			Next
			If depth <> 0 Then
				errorText = StringTable.GetResourceString(1821178)
				position = -1
				Exit Function
			End If
			If groupCount <= 1 Then Exit Do
			reduced = ReduceTerm(leftPart, maxOrder, position, errorText)
			If Len(errorText) > 0 OrElse position < 0 Then Exit Function
			' An unchanged reduction ends the loop; otherwise the same operand would be reduced
			' again forever.
			If reduced = leftPart Then Exit Do
			work = NumberFormatter.ReplaceAll(work, leftPart, reduced)
		Loop
		' The operator is located again because the substitution above may have rewritten work.
		length = Len(work)
		position = 0
		For m = length - 1 To 1 Step -1
			chunk = Mid(work, m, 2)
			If chunk = StringTable.GetResourceString(1821124) Then
				position = m + 1
				Exit For
			End If
			If chunk = StringTable.GetResourceString(327683) Then
				position = m
				Exit For
			End If
		Next
		' The right operand is either a balanced group, reduced recursively when it holds more
		' than one group, or a plain name running to the next delimiter or the end of text; endPos
		' marks its last character.
		rightPart = Mid(work, position + 1, 1)
		If rightPart = StringTable.GetResourceString(39634) Then
			depth = 1
			groupCount = 1
			For m = position + 2 To length
				chunk = Mid(work, m, 1)
				Select Case chunk
					Case StringTable.GetResourceString(39297)
						depth = depth - 1
						rightPart = rightPart & chunk
					Case StringTable.GetResourceString(39634)
						depth = depth + 1
						groupCount = groupCount + 1
						rightPart = rightPart & chunk
					Case Else
						rightPart = rightPart & chunk
				End Select
				endPos = m
				If depth = 0 Then Exit For
			Next
			If depth <> 0 Then
				errorText = StringTable.GetResourceString(1821197)
				position = -1
				Exit Function
			End If
			If groupCount > 1 Then
				rightPart = ReduceTerm(rightPart, maxOrder, position, errorText)
				If position < 0 Then Exit Function
			End If
		ElseIf position + 2 > length Then
			endPos = position + 1
		Else
			For m = position + 2 To length
				chunk = Mid(work, m, 1)
				Select Case chunk
					Case StringTable.GetResourceString(39634), StringTable.GetResourceString(81221), StringTable.GetResourceString(268915), StringTable.GetResourceString(39297)
						endPos = m - 1
						Exit For
					Case Else
						endPos = m
						rightPart = rightPart & chunk
				End Select
			Next
		End If
		' JoinTerms crosses the two operands; characters from startPos to endPos are replaced by
		' the result, with m jumping to endPos to skip the rest of the span, and doubled
		' separators are collapsed afterwards.
		leftPart = JoinTerms(leftPart, rightPart, maxOrder, errorText)
		If Len(errorText) <= 0 Then
			rightPart = ""
			For m = 1 To length
				If m < startPos Or m > endPos Then
					rightPart = rightPart & Mid(work, m, 1)
				ElseIf m = startPos Then
					rightPart = rightPart & leftPart
					m = endPos
				End If
			Next
			rightPart = NumberFormatter.ReplaceAll(rightPart, StringTable.GetResourceString(1820742), StringTable.GetResourceString(268915))
			ReduceTerm = rightPart
			rightPart = ""
			leftPart = ""
		End If
	End Function

	''' <summary>
	''' Counts single-character matches of target in text but stops once the count exceeds limit, so
	''' the result is at most limit + 1. Example: a three-factor term has two joiners and gives 2
	''' for any limit of 1 or more.
	''' </summary>
	Function CountCharOccurrences(ByRef text As String, ByRef target As String, ByRef limit As Integer) As Double
		Dim index, length As Integer
		Dim count As Integer = 0
		length = Len(text)
		For index = 1 To length
			If Mid(text, index, 1) = target Then
				count = count + 1
				If count > limit Then Exit For
			End If
		Next
		CountCharOccurrences = count
	End Function

	''' <summary>
	''' Crosses two term lists: each left item is joined to each right item with the factor joiner,
	''' and products with more than maxOrder factors are dropped. Outer group wrappers are stripped
	''' from both first and one wrapper is restored around a non-empty result if either operand had
	''' one; an empty operand sets errorText and returns Nothing. Example: left items A and B, right
	''' item C and maxOrder 2 give A with C, then B with C, separated by the term separator.
	''' </summary>
	Function JoinTerms(ByRef leftText As String, ByRef rightText As String, ByRef maxOrder As Integer, ByRef errorText As String) As String
		errorText = ""
		Dim leftWork As String = leftText
		Dim rightWork As String = rightText
		Dim leftItems() As String
		Dim done As Integer
		Dim rightItems() As String
		Dim result As String = Nothing
		Dim combined, joined As String
		Dim leftIndex As Integer
		Dim rightIndex As Object
		Dim leftLength, rightLength, factorCount As Integer
		Dim leftCount As Integer = 0
		Dim rightCount As Integer = 0
		Dim wasGrouped As Integer = 0
		Do
			leftLength = Len(leftWork)
			' Stripping repeats while the text stays wrapped and at least 3 characters remain, so
			' nested wrappers come off one at a time.
			If Left(leftWork, 1) = StringTable.GetResourceString(39634) And Right(leftWork, 1) = StringTable.GetResourceString(39297) Then
				leftWork = Mid(leftWork, 2, leftLength - 2)
				leftLength = leftLength - 2
				wasGrouped = 1
				done = 0
				If leftLength < 3 Then done = 1
			Else
				done = 1
			End If
		Loop While done <> 1
		Do
			rightLength = Len(rightWork)
			If Left(rightWork, 1) = StringTable.GetResourceString(39634) And Right(rightWork, 1) = StringTable.GetResourceString(39297) Then
				rightWork = Mid(rightWork, 2, rightLength - 2)
				rightLength = rightLength - 2
				wasGrouped = 1
				done = 0
				If rightLength < 3 Then done = 1
			Else
				done = 1
			End If
		Loop While done <> 1
		' An operand left empty after its wrappers are removed cannot be crossed.
		If leftLength < 1 Or rightLength < 1 Then
			errorText = StringTable.GetResourceString(1821216) & leftText & StringTable.GetResourceString(250746) & rightText
		Else
			ReDim leftItems(leftLength)
			ReDim rightItems(rightLength)
			SplitOnDelimiter(leftWork, leftCount, leftItems)
			SplitOnDelimiter(rightWork, rightCount, rightItems)
			joined = ""
			For leftIndex = 1 To leftCount
				For rightIndex = 1 To rightCount
					combined = leftItems(leftIndex) & StringTable.GetResourceString(81221) & rightItems(rightIndex)
					' Products that still contain a group opener or crossing token are kept
					' whatever their order, their count taken as 0, leaving them for a later pass;
					' the rest are kept only with at most maxOrder - 1 joiners, that is at most
					' maxOrder factors.
					If InStr(combined, StringTable.GetResourceString(39634)) > 0 Or InStr(combined, StringTable.GetResourceString(117110)) > 0 Then
						factorCount = 0
					Else
						factorCount = CInt(CountCharOccurrences(combined, StringTable.GetResourceString(81221), maxOrder))
					End If
					If factorCount <= maxOrder - 1 Then
						If Len(joined) > 0 Then
							joined = joined & StringTable.GetResourceString(268915) & combined
						Else
							joined = combined
						End If
					End If
				Next
			Next
			Array.Clear(leftItems, 0, leftItems.Length)
			Array.Clear(rightItems, 0, rightItems.Length)
			' The restored wrapper keeps a crossed group grouped in the surrounding text, so the
			' next ReduceTerm pass can treat it as one operand.
			If wasGrouped = 0 Or Len(joined) = 0 Then
				result = joined
			Else
				result = StringTable.GetResourceString(39634) & joined & StringTable.GetResourceString(39297)
			End If
			joined = ""
		End If
		JoinTerms = result
	End Function

	''' <summary>
	''' Expands a crossed group of itemCount items into all combinations of 1 to maxOrder items: the
	''' items first, then all pairs, triples and so on in lexicographic order, each combination
	''' joined with the factor joiner and all separated by the term separator. Each combination is
	''' tracked as a string of codes Chr(64 + index), extended only with higher indices so none
	''' repeats. Example: items a, b, c with maxOrder 2 give a, b, c, then a with b, a with c, b
	''' with c.
	''' </summary>
	Function EnumerateCombinations(ByRef itemCount As Integer, ByRef maxOrder As Integer, ByRef items() As String) As String
		Dim e As Integer
		Dim result As String
		Dim expanded As String = Nothing
		Dim h, itemIndex, j, k, m As Integer
		Dim codes() As String
		Dim lastCode, highest As Integer
		Dim order As Integer = maxOrder
		Dim maxCombinations As Integer = 2000
		Dim totalCount As Double
		Dim codeCount As Integer
		Dim combos As Double
		Dim combined As String
		Dim newCodes() As String
		' The order is lowered until the combination count, the sum of C(n, h) for h up to order,
		' is at most 2000 or order reaches 1. Example: 20 items at order 4 give 20 + 190 + 1140 +
		' 4845 = 6195, so order drops to 3 with 1350.
		Do
			totalCount = 0
			For h = 1 To order
				combos = 1
				For k = 1 To h
					combos = combos * (itemCount - k + 1) / k
				Next
				totalCount = totalCount + combos
			Next
			If totalCount > maxCombinations Then
				order = order - 1
			End If
		Loop While totalCount > maxCombinations And order > 1
		ReDim codes(itemCount)
		combined = ""
		For h = 1 To itemCount
			If order > 1 Then
				codes(h) = Chr(h + 64)
			End If
			If h = 1 Then
				combined = items(h)
			Else
				combined = combined & StringTable.GetResourceString(268915) & items(h)
			End If
		Next
		codeCount = itemCount
		If order > itemCount Then
			' highest caps the combination size at the number of items, since no combination can
			' hold more.
			highest = itemCount
		Else
			highest = order
		End If
		For h = 2 To highest
			combos = 1
			For k = 1 To h
				combos = combos * (itemCount - k + 1) / k
			Next
			' Ten spare slots absorb rounding in the floating-point binomial count.
			combos = Int(combos + 10)
			ReDim newCodes(CInt(combos))
			j = 0
			For k = 1 To codeCount
				' lastCode is the index of the code's last item; appending only higher indices
				' keeps every combination in increasing order.
				lastCode = Asc(Right(codes(k), 1)) - 64
				For m = lastCode + 1 To itemCount
					j = j + 1
					newCodes(j) = codes(k) & Chr(m + 64)
				Next
			Next
			codeCount = j
			ReDim codes(codeCount)
			For k = 1 To j
				codes(k) = newCodes(k)
				For e = 1 To Len(newCodes(k))
					itemIndex = Asc(Mid(newCodes(k), e, 1)) - 64
					If e = 1 Then
						expanded = items(itemIndex)
					Else
						expanded = expanded & StringTable.GetResourceString(81221) & items(itemIndex)
					End If
				Next
				combined = combined & StringTable.GetResourceString(268915) & expanded
			Next
		Next
		Erase codes
		Erase newCodes
		result = combined
		combined = ""
		EnumerateCombinations = result
	End Function

	''' <summary>
	''' Expands the first crossing token in text: it collects the operand to its left and each
	''' operand to its right up to the first delimiter outside a group, reads an optional order
	''' suffix, expands crossings inside operands, replaces the whole crossed expression with
	''' EnumerateCombinations of its operands and repeats while crossing tokens remain. position
	''' ends as -1 with errorText set when an operand is missing or empty, groups are unbalanced,
	''' the expression starts or ends on a delimiter, or an order suffix is not a single number.
	''' </summary>
	Function SplitGroups(ByRef text As String, ByRef maxOrder As Integer, ByRef position As Integer, ByRef errorText As String) As String
		Dim groupItems() As String = Nothing
		Dim result As String = Nothing
		errorText = ""
		Dim parts(), originalParts() As String
		Dim partText As String
		Dim j As Integer
		Dim ch As String
		Dim n As Integer
		Dim length As Integer = Len(text)
		position = InStr(text, StringTable.GetResourceString(117110))
		If position = 0 Then
			result = text
		Else
			Dim depth As Integer
			Dim capacity As Integer = 10
			ReDim parts(capacity)
			Dim order As Integer
			Dim count As Integer = 1
			parts(count) = ""
			Dim splitCount As Integer
			Dim inGroup As Integer = 0
			' Backward scan for the left operand: it stops at an opener, or at a joiner, separator
			' or crossing token outside a group, and a group closer switches to copying everything
			' back to its opener.
			For j = position - 1 To 1 Step -1
				DataFileUtils.HandleExpiredTrial()
				ch = Mid(text, j, 1)
				If inGroup = 0 Then
					If ch = StringTable.GetResourceString(39634) Then Exit For
					If ch = StringTable.GetResourceString(81221) Or ch = StringTable.GetResourceString(268915) Or ch = StringTable.GetResourceString(117110) Or j = 1 Then
						If j = 1 And (ch = StringTable.GetResourceString(81221) Or ch = StringTable.GetResourceString(268915) Or ch = StringTable.GetResourceString(117110)) Then
							errorText = StringTable.GetResourceString(1821263)
							position = -1
							Exit Function
						End If
						If ch = StringTable.GetResourceString(81221) Or ch = StringTable.GetResourceString(268915) Or ch = StringTable.GetResourceString(117110) Then Exit For
						If j = 1 Then
							parts(count) = ch & parts(count)
						End If
					ElseIf ch = StringTable.GetResourceString(39297) Then
						inGroup = 1
						parts(count) = ch & parts(count)
					Else
						parts(count) = ch & parts(count)
					End If
				Else
					If ch = StringTable.GetResourceString(39634) Then
						inGroup = 0
						parts(count) = ch & parts(count)
						Exit For
					End If
					parts(count) = ch & parts(count)
				End If
			Next
			' A closer with no matching opener before the crossing token leaves inGroup set and is
			' reported.
			If inGroup <> 0 Then
				errorText = StringTable.GetResourceString(1821178)
				position = -1
			Else
				Dim expanded, combined As String
				' Each pass collects one right operand; another crossing token at depth 0 starts
				' the next operand, while any other delimiter or the end of text sets position 0
				' to finish.
				Do
					count = count + 1
					If count > capacity Then
						capacity = count + 10
						ReDim Preserve parts(capacity)
					End If
					parts(count) = ""
					depth = 0
					For j = position + 1 To length
						ch = Mid(text, j, 1)
						If depth = 0 Then
							If j = length Then
								If InStr(StringTable.GetResourceString(1821324), ch) > 0 Then
									errorText = StringTable.GetResourceString(1821331)
									position = -1
									Exit Function
								End If
								If ch = StringTable.GetResourceString(39297) Then
									position = 0
									Exit For
								End If
								parts(count) = parts(count) & ch
								position = 0
								Exit For
							End If
							If ch = StringTable.GetResourceString(117110) Then
								position = j
								Exit For
							End If
							If ch = StringTable.GetResourceString(39297) Or ch = StringTable.GetResourceString(81221) Or ch = StringTable.GetResourceString(268915) Then
								position = 0
								Exit For
							End If
							If ch = StringTable.GetResourceString(39634) Then
								depth = depth + 1
								parts(count) = parts(count) & ch
							Else
								parts(count) = parts(count) & ch
							End If
						Else
							If ch = StringTable.GetResourceString(39297) Then
								depth = depth - 1
								parts(count) = parts(count) & ch
							Else
								If ch = StringTable.GetResourceString(39634) Then
									depth = depth + 1
								End If
								parts(count) = parts(count) & ch
							End If
							If j = length Then position = 0
						End If
					Next
					' A group left open at the end of an operand is an error, as is an empty first
					' or latest operand.
					If depth <> 0 Then
						errorText = StringTable.GetResourceString(1821197)
						position = -1
						Exit Function
					End If
					If Len(parts(1)) = 0 Or Len(parts(count)) = 0 Then
						errorText = StringTable.GetResourceString(1821394)
						position = -1
						Exit Function
					End If
				Loop While position > 0
				ReDim Preserve parts(count)
				ReDim originalParts(count)
				' An order suffix on any operand replaces maxOrder for the whole group, the last
				' one read winning, and is removed from the operand; originalParts keeps the text
				' as written so the expression can be found and replaced in text.
				order = maxOrder
				For n = 1 To count
					originalParts(n) = parts(n)
					partText = parts(n)
					NumberFormatter.RemoveText(partText, StringTable.GetResourceString(71756))
					If InStr(partText, StringTable.GetResourceString(1820734)) > 0 Then
						splitCount = SeriesSpecParser.SplitInto(partText, StringTable.GetResourceString(1820734), groupItems)
						If splitCount = 2 Then
							If IsNumeric(groupItems(2)) Then
								order = CInt(Val(groupItems(2)))
							Else
								errorText = StringTable.GetResourceString(315409) & parts(n)
								position = -1
								Exit Function
							End If
							parts(n) = groupItems(1)
						Else
							errorText = StringTable.GetResourceString(315409) & parts(n)
							position = -1
							Exit Function
						End If
					End If
				Next
				ReDim groupItems(count)
				For n = 1 To count
					If InStr(parts(n), StringTable.GetResourceString(117110)) > 0 Then
						' Crossings nested inside an operand are expanded first, using the group's
						' order.
						groupItems(n) = SplitGroups(parts(n), order, position, errorText)
						If position < 0 Then Exit Function
					Else
						groupItems(n) = parts(n)
					End If
				Next
				expanded = EnumerateCombinations(count, order, groupItems)
				combined = ""
				For n = 1 To count
					If n = 1 Then
						combined = originalParts(n)
					Else
						combined = combined & StringTable.GetResourceString(117110) & originalParts(n)
					End If
				Next
				' ReplaceAll swaps the crossed expression as written for its expansion; any
				' crossing token still left in the text is handled by a recursive call.
				combined = NumberFormatter.ReplaceAll(text, combined, expanded)
				If InStr(combined, StringTable.GetResourceString(117110)) > 0 Then
					combined = SplitGroups(combined, order, position, errorText)
					If Len(errorText) > 0 Then Exit Function
				End If
				result = combined
				Erase parts
				Erase groupItems
				expanded = ""
				combined = ""
			End If
		End If
		SplitGroups = result
	End Function

	''' <summary>
	''' Removes one doubled layer of group wrapping: it finds a two-character token treated here as
	''' opening two levels, scans for the matching two-character closing token while depth is back
	''' at 2, and drops the first character of the opener and the last of the closer. It then calls
	''' itself on the changed text until nothing changes, so every doubled wrapper is reduced to
	''' one.
	''' </summary>
	Function RemoveInnerGroups(ByRef text As String) As String
		Dim before, inner, after, result, ch, pair As String
		Dim i, start, openPos, closePos, length, depth As Integer
		Dim work As String = text
		start = 1
		Do
			openPos = InStr(start, work, StringTable.GetResourceString(1821423))
			If openPos > 0 Then
				closePos = InStr(openPos, work, StringTable.GetResourceString(1821428))
			Else
				closePos = 0
			End If
			If Not (openPos > 0 And closePos > 0) Then Exit Do
			depth = 2
			length = Len(work)
			closePos = 0
			For i = openPos + 2 To length - 1
				ch = Mid(work, i, 1)
				pair = Mid(work, i, 2)
				If pair = StringTable.GetResourceString(1821428) And depth = 2 Then
					closePos = i + 1
					Exit For
				End If
				Select Case ch
					Case StringTable.GetResourceString(39297)
						depth = depth - 1
					Case StringTable.GetResourceString(39634)
						depth = depth + 1
				End Select
			Next
			If closePos <> 0 Then
				If openPos = 1 Then
					before = ""
				Else
					before = Left(work, openPos - 1)
				End If
				If closePos > 0 Then
					inner = Mid(work, openPos + 1, closePos - openPos - 1)
					If closePos < length Then
						after = Right(work, length - closePos)
					Else
						after = ""
					End If
					work = before & inner & after
				End If
				Exit Do
			End If
			' An opening token with no close at depth 2 is skipped and the search resumes just
			' after it.
			start = openPos + 1
		Loop
		If work <> text Then
			work = RemoveInnerGroups(work)
		End If
		result = work
		work = ""
		RemoveInnerGroups = result
	End Function

	''' <summary>
	''' Repeatedly removes group wrappers that are no longer needed: it looks for the start of a
	''' group, finds where that group closes and rewrites the wrapped text through ReplaceAll;
	''' depending on the closing token the wrapper is dropped outright, dropped with a separator put
	''' after the contents, or, for the two-character closer, dropped only when followed by a
	''' separator, a closer or the end of text. Each change restarts the whole scan, and the
	''' function returns when a full pass changes nothing.
	''' </summary>
	Function NormalizeText(ByRef text As String) As String
		Dim wrapped, inner, result, ch, pair As String
		Dim firstDone, position, scan, length, depth, lastStart As Integer
		Dim changed As Boolean
		Dim work As String = text
		Do
			changed = False
			length = Len(work)
			depth = 0
			firstDone = 0
			lastStart = length - 1
			position = 1
			Do While position <= lastStart
				' At position 1 a one-character window is tested once before the two-character
				' window at the same position, so a group that opens the text is seen; firstDone
				' keeps position from advancing on that first check.
				If position = 1 And firstDone = 0 Then
					pair = Mid(work, position, 1)
				Else
					pair = Mid(work, position, 2)
				End If
				Select Case pair
					Case StringTable.GetResourceString(39634)
						depth = depth + 1
						For scan = position + 1 To length
							pair = Mid(work, scan, 2)
							Select Case pair
								Case StringTable.GetResourceString(1821428)
									depth = depth - 2
									If depth <= 0 Then
										If scan + 2 < length Then
											ch = Mid(work, scan + 2, 1)
											If Not (ch = StringTable.GetResourceString(268915) Or ch = StringTable.GetResourceString(39297)) Then Exit For
										End If
										' The length thresholds here and in the other cases leave
										' groups with too little content untouched.
										If scan - position > 4 Then
											wrapped = Mid(work, position, scan + 2 - position)
											inner = Mid(wrapped, 2, Len(wrapped) - 2)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
									depth = depth + 1
								' A group closed by this two-character token is unwrapped and a
								' separator takes the token's place after its contents.
								Case StringTable.GetResourceString(1821433)
									depth = depth - 1
									If depth <= 0 Then
										If scan - position > 1 Then
											wrapped = Mid(work, position, scan + 2 - position)
											inner = Mid(wrapped, 2, Len(wrapped) - 3) & StringTable.GetResourceString(268915)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
								Case StringTable.GetResourceString(39297)
									depth = depth - 1
									If depth <= 0 Then
										If scan - position > 1 Then
											wrapped = Mid(work, position, scan - position + 1)
											inner = Mid(wrapped, 2, Len(wrapped) - 2)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
								Case Else
									ch = Left(pair, 1)
									Select Case ch
										Case StringTable.GetResourceString(39634)
											depth = depth + 1
										Case StringTable.GetResourceString(39297)
											depth = depth - 1
											If depth <= 0 Then Exit For
									End Select
							End Select
						Next
					Case StringTable.GetResourceString(1821423)
						depth = depth + 2
						For scan = position + 2 To length
							pair = Mid(work, scan, 2)
							Select Case pair
								Case StringTable.GetResourceString(1821428)
									depth = depth - 2
									If depth <= 0 Then
										If scan + 2 < length Then
											ch = Mid(work, scan + 2, 1)
											If Not (ch = StringTable.GetResourceString(268915) Or ch = StringTable.GetResourceString(39297)) Then Exit For
										End If
										If scan - position > 2 Then
											wrapped = Mid(work, position, scan - position + 2)
											inner = Mid(wrapped, 2, Len(wrapped) - 2)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
									depth = depth + 1
								Case StringTable.GetResourceString(1821433)
									depth = depth - 1
									If depth <= 1 Then
										If scan - position > 2 Then
											wrapped = Mid(work, position, scan - position + 2)
											' The double opener is reduced to a single opener, the
											' closing token is dropped and a separator appended,
											' keeping one level of grouping.
											inner = StringTable.GetResourceString(39634) & Mid(wrapped, 3, Len(wrapped) - 4) & StringTable.GetResourceString(268915)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
								Case Else
									ch = Left(pair, 1)
									Select Case ch
										Case StringTable.GetResourceString(39634)
											depth = depth + 1
										Case StringTable.GetResourceString(39297)
											depth = depth - 1
											If depth <= 0 Then Exit For
									End Select
							End Select
						Next
						depth = depth - 1
					Case StringTable.GetResourceString(1821438)
						depth = depth + 1
						For scan = position + 2 To length
							pair = Mid(work, scan, 2)
							Select Case pair
								Case StringTable.GetResourceString(39297)
									depth = depth - 1
									If depth <= 0 Then
										If scan - position > 2 Then
											' In this case the rewritten span runs from position
											' to the end of the text, not just to the closer.
											wrapped = Mid(work, position, length - position + 1)
											inner = StringTable.GetResourceString(268915) & Mid(wrapped, 3, Len(wrapped) - 3)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
								Case StringTable.GetResourceString(1821428)
									depth = depth - 2
									If depth <= 0 Then
										If scan + 2 < length Then
											ch = Mid(work, scan + 2, 1)
											If Not (ch = StringTable.GetResourceString(268915) Or ch = StringTable.GetResourceString(39297)) Then Exit For
										End If
										If scan - position > 2 Then
											wrapped = Mid(work, position, scan - position + 2)
											inner = StringTable.GetResourceString(268915) & Mid(wrapped, 3, Len(wrapped) - 4) & StringTable.GetResourceString(39297)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
									depth = depth + 1
								Case StringTable.GetResourceString(1821433)
									depth = depth - 1
									If depth <= 0 Then
										If scan - position > 2 Then
											wrapped = Mid(work, position, scan - position + 2)
											inner = StringTable.GetResourceString(268915) & Mid(wrapped, 3, Len(wrapped) - 4) & StringTable.GetResourceString(268915)
											work = NumberFormatter.ReplaceAll(work, wrapped, inner)
											changed = True
											Exit For
										End If
									End If
								Case Else
									ch = Left(pair, 1)
									Select Case ch
										Case StringTable.GetResourceString(39634)
											depth = depth + 1
										Case StringTable.GetResourceString(39297)
											depth = depth - 1
											If depth <= 0 Then Exit For
									End Select
							End Select
						Next
						depth = depth - 1
				End Select
				If changed Then Exit Do
				If firstDone = 0 Then
					firstDone = 1
				Else
					position = position + 1
				End If
			Loop
		Loop While changed
		result = work
		work = ""
		NormalizeText = result
	End Function

	''' <summary>
	''' Splits text on the term separator only at group depth 0 or less, appending characters to
	''' items(count), so items must arrive sized for every piece and with empty or Nothing entries.
	''' A trailing separator does not create an empty last item, and items is trimmed to count
	''' entries. Example: one separator inside a group and two outside give three items, the group
	''' kept whole.
	''' </summary>
	Sub SplitOnDelimiter(ByRef text As String, ByRef count As Integer, ByRef items() As String)
		count = 1
		Dim ch As String = Nothing
		Dim index As Integer
		Dim depth As Integer = 0
		For index = 1 To Len(text)
			ch = Mid(text, index, 1)
			Select Case ch
				Case StringTable.GetResourceString(39634)
					depth = depth + 1
					items(count) = items(count) & ch
				Case StringTable.GetResourceString(39297)
					depth = depth - 1
					items(count) = items(count) & ch
				Case StringTable.GetResourceString(268915)
					If depth <= 0 Then
						count = count + 1
					Else
						items(count) = items(count) & ch
					End If
				Case Else
					items(count) = items(count) & ch
			End Select
		Next
		If ch = StringTable.GetResourceString(268915) Then
			count = count - 1
		End If
		ReDim Preserve items(count)
	End Sub
End Module
