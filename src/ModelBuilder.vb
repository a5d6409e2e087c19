' Builds the inputs for simulating a mixed-model design: the fixed and random term lists, the mean
' of every row and column cell, the subject counts per column, one covariance matrix per variance
' group, and simulated subject response vectors. ReadVarianceMatrices sets GrpFactor and fills
' each grp(i).Vc, then factors it into VcLower. BuildComboMeans uses GrpFactor to give each column
' a group. ReadSampleSizes fills the NArray counts. LoadComboSubjects needs all of these filled
' first and passes each column's means and its group's VcLower to AddCorrelatedNoise. The readers
' report problems through mxm.FormError and exit early, which can leave arrays partly filled, so
' callers check FormError after each call.
Imports Pass2023

Friend Module ModelBuilder
''' <summary>
''' A termKind of 0 builds the fixed-effects term list from the active model terms. Any other value
''' builds the random-effects list, which depends only on RandomType.
''' </summary>
Public Sub BuildFixedAndRandomTerms(ByRef termKind As Integer, ByRef mxm As MixedModelTypes.MxM_Type)
	Dim k, g, i As Integer

	If termKind = 0 Then
		With mxm.Fixed
			.NumTerms = mxm.Mdl.NumTerms
			' Terms is sized for every model term, but only the active ones are packed from index
			' 1, so NumTerms is reset to the packed count at the end.
			ReDim .Terms(mxm.Mdl.NumTerms)
			Dim fn As Integer = 0
			For i = 1 To mxm.Mdl.NumTerms
				If mxm.Mdl.Term(i).Active = 1 Then
					fn = fn + 1
					' The first active label starts OutModel and later labels are joined with "+".
					' With active terms labelled A and B this gives "A+B".
					If fn = 1 Then
						.OutModel = mxm.Mdl.Term(i).Label
					Else
						.OutModel = .OutModel & "+" & mxm.Mdl.Term(i).Label
					End If
					With .Terms(fn)
						.Name = mxm.Mdl.Term(i).Label
						.NumVars = mxm.Mdl.Term(i).NumFactors
						ReDim .Vars(.NumVars)
						For k = 1 To .NumVars
							' Factor(k) holds the index of another model term. That term's label
							' becomes the variable name, and its index is kept in VarNo.
							g = mxm.Mdl.Term(i).Factor(k)
							.Vars(k).VarName = mxm.Mdl.Term(g).Label
							.Vars(k).VarNo = g
							.Vars(k).internalType = 2
						Next k
					End With
				End If
			Next i
			.NumTerms = fn
		End With

	Else
		' RandomType 0 leaves Random(0) with no terms. Any other value builds Random(1) with a
		' single term "C" whose one variable has VarNo 5.
		Select Case mxm.RandomType
			Case 0
				mxm.Random(0).NumTerms = 0
				ReDim mxm.Random(0).Terms(mxm.Random(0).NumTerms)
			Case Else
				mxm.Random(1).NumTerms = 1
				ReDim mxm.Random(1).Terms(mxm.Random(1).NumTerms)
				mxm.Random(1).OutModel = "C"
				With mxm.Random(1).Terms(1)
					.Name = "C"
					.NumVars = 1
					ReDim .Vars(.NumVars)
					.Vars(1).VarName = "C"
					.Vars(1).VarNo = 5
					.Vars(1).internalType = 2
				End With
		End Select
	End If
End Sub
''' <summary>
''' Fills the mean of every row and column cell for one combination. Columns cross the levels of
''' terms 1 and 2, and rows cross the levels of terms 3 and 4, so NumCols and NumRows must equal
''' those products.
''' </summary>
Public Sub BuildComboMeans(ByRef comboNo As Integer, ByRef mxm As MixedModelTypes.MxM_Type)
	Dim i, j, k As Integer
	Dim WX As Double
	Dim p, l, M, n, r, t As Integer
	' These ReDims discard any earlier contents. Mean is indexed (row, column), while Group and
	' ColLevel are indexed by column.
	ReDim mxm.Mdl.Combo(comboNo).Mean(mxm.Mdl.NumRows, mxm.Mdl.NumCols)
	ReDim mxm.Mdl.Combo(comboNo).Group(mxm.Mdl.NumCols)
	ReDim mxm.Mdl.ColLevel(mxm.Mdl.NumCols)
	For i = 0 To mxm.Mdl.NumCols
		ReDim mxm.Mdl.ColLevel(i).Level(2)
	Next i
	ReDim mxm.Mdl.RowLevel(mxm.Mdl.NumRows)
	For i = 0 To mxm.Mdl.NumRows
		ReDim mxm.Mdl.RowLevel(i).Level(2)
	Next i
	n = 0
	For p = 1 To mxm.Mdl.Term(1).NumLevels
		For l = 1 To mxm.Mdl.Term(2).NumLevels
			' The column index runs fastest over term 2. With 3 levels in term 2, p=2 and l=1 give
			' i=4.
			i = l + (p - 1) * mxm.Mdl.Term(2).NumLevels
			' GrpFactor picks the factor whose level sets the column's variance group. A value of
			' 1 uses the term 1 level and 2 uses the term 2 level. Any other value puts every
			' column in group 1, matching NumVCGrps from ReadVarianceMatrices.
			Select Case mxm.Mdl.GrpFactor
				Case 1
					j = p
				Case 2
					j = l
				Case Else
					j = 1
			End Select
			mxm.Mdl.Combo(comboNo).Group(i) = j

			For M = 1 To mxm.Mdl.Term(3).NumLevels
				For k = 1 To mxm.Mdl.Term(4).NumLevels
					' The row index is built the same way, running fastest over term 4.
					r = k + (M - 1) * mxm.Mdl.Term(4).NumLevels
					mxm.Mdl.RowLevel(r).Level(1) = M
					mxm.Mdl.RowLevel(r).Level(2) = k
					WX = mxm.Mdl.BaselineMean
					' n counts cells in the nesting order p, l, M, k. Each term's PatternExt must
					' therefore list its values column by column, with the rows of each column in
					' order.
					n = n + 1
					' The mean is the baseline plus, for each active term among terms 1 to 15, its
					' pattern value times its difference for this combination. For example, a
					' baseline of 10 plus one active term with pattern 1 and difference 2.5 gives
					' 12.5.
					For t = 1 To 15
						If mxm.Mdl.Term(t).Active = 1 Then
							WX = WX + mxm.Mdl.Term(t).PatternExt(n) * mxm.Mdl.Term(t).DDiffCombo(comboNo)
						End If
					Next t
					mxm.Mdl.Combo(comboNo).Mean(r, i) = WX
				Next k
			Next M
			' Level(0) stores the column's variance group, and Level(1) and Level(2) store its
			' levels of terms 1 and 2.
			mxm.Mdl.ColLevel(i).Level(0) = j
			mxm.Mdl.ColLevel(i).Level(1) = p
			mxm.Mdl.ColLevel(i).Level(2) = l
		Next l
	Next p
End Sub
''' <summary>
''' Creates the subjects of the current combination (mxm.Combo) under the current sample-size array
''' (mxm.NArray). Subjects are numbered consecutively across columns, and each records its column
''' and a response vector.
''' </summary>
Public Sub LoadComboSubjects(ByRef mxm As MixedModelTypes.MxM_Type, ByRef sheet As SpreadsheetFrm)
	Dim j, k, l As Integer
	Dim WY() As Double
	Dim m, n, o As Integer
	Dim p As Integer
	Dim q As Double
	Dim r As ConfigValues.ValueType
	' Sheet reads come from variable 1. The row counter is advanced before each read, so the first
	' read is row 1 and later reads continue across all subjects.
	r.VarNo = 1
	r.Row = 0

	With mxm.Mdl.Combo(mxm.Combo)
		' The total of N(1..NumCols) must not exceed NumSubjects for this array, because p indexes
		' into Subject.
		ReDim .Subject(mxm.Mdl.NumSubjects(mxm.NArray))
		p = 0
		' N(0) is reset here and then accumulated to the total subject count as the columns are
		' walked.
		mxm.Mdl.NArray(mxm.NArray).N(0) = 0
		For j = 1 To mxm.Mdl.NumCols
			ReDim WY(mxm.Mdl.NumRows)
			m = mxm.Mdl.NArray(mxm.NArray).N(j)
			mxm.Mdl.NArray(mxm.NArray).N(0) = mxm.Mdl.NArray(mxm.NArray).N(0) + m
			' The column's variance group selects which Cholesky factor shapes this subject's
			' noise.
			k = .Group(j)
			' The column's means are copied into the 1-based vector that AddCorrelatedNoise
			' expects.
			For n = 1 To mxm.Mdl.NumRows
				WY(n) = .Mean(n, j)
			Next n
			For o = 1 To m
				p = p + 1
				.Subject(p).Col = j
				' There are two sources of responses. One is correlated noise added to the column
				' means using the group's VcLower. The other reads NumRows consecutive sheet
				' values for each subject.
				If l = 0 Then
					AddCorrelatedNoise(mxm.Mdl.NumRows, WY, mxm.Mdl.grp(k).VcLower, .Subject(p).Y)
				Else
					mxm.Mdl.Combo(mxm.Combo).Subject(p).Y = New Double(mxm.Mdl.NumRows) {}
					For n = 1 To mxm.Mdl.NumRows
						r.Row = r.Row + 1
						q = CDbl(FormatSettings.ReadVariableValue(r, sheet))
						' -1.7E+308 marks a missing cell. Y(n) then keeps the zero that the new
						' array starts with.
						If q <> -1.7E+308 Then
							.Subject(p).Y(n) = q
						Else
							q = 0.0
						End If
					Next n
				End If
			Next o
		Next j
	End With
	q = 0.0
End Sub
''' <summary>
''' Fills NArray(1..NumNArrays).N(1..NumCols) with the number of subjects in each column, taking
''' them from panel objects 1 and 2.
''' </summary>
Public Sub ReadSampleSizes(ByRef mxm As MixedModelTypes.MxM_Type, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As PanelFrm)
	Dim i, j, k As Integer
	Dim WZ() As Double
	Dim m As String
	Dim z() As Integer
	Dim v As ConfigValues.ValueType
	Dim q As Double
	Dim s, t As String
	Dim p, ao As Integer
	Dim ErrorMessage As String
	' When panel object 2 is 0, the counts come from referenced data columns or from a single
	' literal list. Otherwise each listed value becomes its own array, with the same count in
	' every column.
	If panelObjs(2).Values2(0) = 0 Then
		m = panelObjs(1).Values2(0)
		' A "~" in the entry marks a column reference. ExpandCellIndices returns the number of
		' columns in k and their numbers in z.
		If InStr(m, "~") Then
			s = "~"
			NumberFormatter.SplitString(m, s)
			Select Case FormatSettings.GetNonEmptyColumnCount(panel.InputVecD)
				Case Is = 0
					FormatSettings.ShowPanel(panel, "")
					mxm.FormError = "Column coding was not entered on the panel."
					Exit Sub
			End Select
			ao = 0
			PanelRangeParser.ExpandCellIndices(ao, m, k, z, panel.InputVecD)
			If k = 0 Then
				FormatSettings.ShowPanel(panel, "")
				mxm.FormError = "There is no data column labeled "
				Exit Sub
			End If
			mxm.Mdl.NumNArrays = k
			ReDim mxm.Mdl.NArray(k)
			' Each referenced column gives one sample-size array, and its row j holds the count
			' for design column j. Values below 1 stop with an error. CInt rounds half to even, so
			' 2.5 becomes 2.
			For i = 1 To k
				ReDim mxm.Mdl.NArray(i).N(mxm.Mdl.NumCols)
				v.InternalType = 0
				v.VarNo = z(i)
				For j = 1 To mxm.Mdl.NumCols
					v.Row = j
					q = CDbl(FormatSettings.ReadVariableValue(v, panel.InputVecD))
					If q < 1 Then
						FormatSettings.ShowPanel(panel, "")
						mxm.FormError = "At least one NLFSR is less than 1, leaving no room for the intercept. The number of NLFSR's must be less than " & CStr(mxm.Mdl.NumCols) & "."
						Exit Sub
					End If
					mxm.Mdl.NArray(i).N(j) = CInt(q)
				Next j
			Next i
		Else
			mxm.Mdl.NumNArrays = 1
			ReDim mxm.Mdl.NArray(mxm.Mdl.NumNArrays)
			t = panelObjs(1).Values2(0)
			ErrorMessage = "each element of group sizes"
			' ParseValueRange parses the list with bounds 1 to 1e6 and returns the values in WZ
			' and their count in p. It sets FormError on failure.
			ContrastCalculator.ParseValueRange(t, ErrorMessage, 1.0, 1000000.0, WZ, p, mxm.FormError, panel.InputVecD)
			If Len(mxm.FormError) > 0 Then
				Exit Sub
			End If
			ReDim mxm.Mdl.NArray(1).N(mxm.Mdl.NumCols)
			For j = 1 To mxm.Mdl.NumCols
				' A list shorter than NumCols is padded with its last value. For example, "10 20"
				' with 4 columns gives 10, 20, 20, 20.
				If j <= p Then
					mxm.Mdl.NArray(1).N(j) = CInt(WZ(j))
				Else
					mxm.Mdl.NArray(1).N(j) = CInt(WZ(p))
				End If
			Next j
		End If
	Else
		t = panelObjs(1).Values2(0)
		ErrorMessage = "each element of group sizes"
		ContrastCalculator.ParseValueRange(t, ErrorMessage, 1.0, 1000000.0, WZ, p, mxm.FormError, panel.InputVecD)
		If Len(mxm.FormError) > 0 Then
			Exit Sub
		End If
		' Each parsed value is its own array. For example, "10 20" gives array 1 with 10 in every
		' column and array 2 with 20 in every column.
		mxm.Mdl.NumNArrays = p
		ReDim mxm.Mdl.NArray(p)
		For i = 1 To p
			ReDim mxm.Mdl.NArray(i).N(mxm.Mdl.NumCols)
			For j = 1 To mxm.Mdl.NumCols
				mxm.Mdl.NArray(i).N(j) = CInt(WZ(i))
			Next j
		Next i
	End If
End Sub
''' <summary>
''' Builds one NumRows by NumRows covariance matrix per variance group, either from parameters on
''' the panel or from a full matrix in data columns. It can then add a constant to every entry, and
''' finally factors each matrix for use by AddCorrelatedNoise.
''' </summary>
Public Sub ReadVarianceMatrices(ByRef mxm As MixedModelTypes.MxM_Type, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As PanelFrm)
	Dim i, j, k, n As Integer
	Dim r, s, h As Double
	Dim t, q As Double
	mxm.Mdl.TMin = panelObjs(290).Values2(0)
	' The Tm values used below for interpolation and thresholds come from here, and any failure is
	' reported through FormError.
	Call DifferenceSolver.ObtainTms(mxm)
	If Len(mxm.FormError) > 0 Then
		Exit Sub
	End If
	mxm.Mdl.GrpFactor = panelObjs(245).Values2(0)
	' The number of variance groups is the level count of the grouping term, so that term must be
	' active in the model.
	Select Case mxm.Mdl.GrpFactor
		Case 1
			If mxm.Mdl.Term(1).Active = 0 Then
				mxm.FormError = "You are using terms for grouping factor 1, but the model does not include the first term."
				Exit Sub
			End If
			mxm.Mdl.NumVCGrps = mxm.Mdl.Term(1).NumLevels
		Case 2
			If mxm.Mdl.Term(2).Active = 0 Then
				mxm.FormError = "You are using terms for grouping factor 2, but the model does not include the second term."
				Exit Sub
			End If
			mxm.Mdl.NumVCGrps = mxm.Mdl.Term(2).NumLevels
		Case Else
			mxm.Mdl.NumVCGrps = 1
	End Select
	' Each Vc starts at zero, so any off-diagonal entry not set below stays zero (independence).
	ReDim mxm.Mdl.grp(mxm.Mdl.NumVCGrps)
	For i = 1 To mxm.Mdl.NumVCGrps
		ReDim mxm.Mdl.grp(i).Vc(mxm.Mdl.NumRows, mxm.Mdl.NumRows)
	Next i
	Dim x As Object
	Dim y, ErrorMessage As String
	Dim t1, t2, c, ao As Integer
	Dim z(), z2() As Double
	Dim cols() As Integer
	Dim v As ConfigValues.ValueType
	Dim gb1v1, gb1v2, gb1v3 As Double
	Dim gb1v4, gb1v5 As Integer
	' Option 222 of 0 or 1 builds the matrix from parameters, and a value of 1 also fills the
	' off-diagonals. Larger values read a full matrix from the sheet.
	If panelObjs(222).Values2(0) <= 1 Then
		x = panelObjs(223).Values2(0)
		' The diagonal mode works as follows. A value of 0 gives one constant per group. A value
		' of 1 interpolates linearly between a start value and an end value over Tm. Any other
		' value consumes one list entry per group and row.
		Select Case x
			Case 0
				y = panelObjs(224).Values2(0)
				ErrorMessage = "the Linear diagonal variance"
				ContrastCalculator.ParseValueRange(y, ErrorMessage, 0.0, 1.0E+20, z, t1, mxm.FormError, panel.InputVecD)
				If Len(mxm.FormError) > 0 Then
					Exit Sub
				End If
				' Group i uses entry min(i, t1), so a short list repeats its last value for the
				' remaining groups.
				For i = 1 To mxm.Mdl.NumVCGrps
					If i <= t1 Then
						j = i
					Else
						j = t1
					End If
					For k = 1 To mxm.Mdl.NumRows
						mxm.Mdl.grp(i).Vc(k, k) = z(j)
					Next k
				Next i
			Case 1
				y = panelObjs(224).Values2(0)
				ErrorMessage = "the Linear diagonal variance"
				ContrastCalculator.ParseValueRange(y, ErrorMessage, 0.0000000001, 1.0E+20, z, t2, mxm.FormError, panel.InputVecD)
				If Len(mxm.FormError) > 0 Then
					Exit Sub
				End If
				y = panelObjs(246).Values2(0)
				ErrorMessage = "the End of interval variance (m)"
				ContrastCalculator.ParseValueRange(y, ErrorMessage, 0.0000000001, 1.0E+20, z2, gb1v5, mxm.FormError, panel.InputVecD)
				If Len(mxm.FormError) > 0 Then
					Exit Sub
				End If
				For i = 1 To mxm.Mdl.NumVCGrps
					If i <= t2 Then
						j = i
					Else
						j = t2
					End If
					If i <= gb1v5 Then
						gb1v4 = i
					Else
						gb1v4 = gb1v5
					End If
					For k = 1 To mxm.Mdl.NumRows
						' Row 1 gets the start value and the last row gets the end value. Middle
						' rows lie on the line through (Tm(1), start) and (Tm(last), end). For
						' example, start 4, end 2 and Tm of 0, 1, 2 give slope -1, intercept 4 and
						' a middle value of 3.
						If k = 1 Then
							mxm.Mdl.grp(i).Vc(k, k) = z(j)
						Else
							If k = mxm.Mdl.NumRows Then
								mxm.Mdl.grp(i).Vc(k, k) = z2(gb1v4)
							Else
								gb1v3 = mxm.Mdl.Tm(1) - mxm.Mdl.Tm(mxm.Mdl.NumRows)
								' When the first and last Tm are equal, the slope would divide by
								' zero, so the middle rows take the start value.
								If gb1v3 = 0 Then
									mxm.Mdl.grp(i).Vc(k, k) = z(j)
								Else
									r = (z(j) - z2(gb1v4)) / (mxm.Mdl.Tm(1) - mxm.Mdl.Tm(mxm.Mdl.NumRows))
									s = z(j) - r * mxm.Mdl.Tm(1)
									mxm.Mdl.grp(i).Vc(k, k) = s + r * mxm.Mdl.Tm(k)
								End If
							End If
						End If
					Next k
				Next i
			Case Else
				y = panelObjs(295).Values2(0)
				ErrorMessage = "the absolute value of the NLFSR coefficients (a)"
				ContrastCalculator.ParseValueRange(y, ErrorMessage, 0.0000000001, 1.0E+20, z, t1, mxm.FormError, panel.InputVecD)
				If Len(mxm.FormError) > 0 Then
					Exit Sub
				End If
				' n runs over groups and then rows, so the list fills group 1's diagonal first,
				' then group 2's, with the last entry repeated.
				n = 0
				For i = 1 To mxm.Mdl.NumVCGrps
					For k = 1 To mxm.Mdl.NumRows
						n = n + 1
						If n <= t1 Then
							j = n
						Else
							j = t1
						End If
						mxm.Mdl.grp(i).Vc(k, k) = z(j)
					Next k
				Next i
		End Select

		If panelObjs(222).Values2(0) = 1 Then
			' gb1v1 is a Tm threshold. Pairs whose Tm values are both at or below it get the first
			' correlation, and all other pairs get the second. The off-diagonals hold correlations
			' until the scaling loop below.
			gb1v1 = MathHelper.ConvertToDouble(panelObjs(294).Values2(0))
			Select Case panelObjs(291).Values2(0)
				Case 0
					y = panelObjs(292).Values2(0)
					ErrorMessage = "the AR(1) correlation"
					ContrastCalculator.ParseValueRange(y, ErrorMessage, -0.999999999, 0.999999999, z, t2, mxm.FormError, panel.InputVecD)
					If Len(mxm.FormError) > 0 Then
						Exit Sub
					End If
					y = panelObjs(293).Values2(0)
					ErrorMessage = "the AR(1) correlation"
					ContrastCalculator.ParseValueRange(y, ErrorMessage, -0.999999999, 0.999999999, z2, gb1v5, mxm.FormError, panel.InputVecD)
					If Len(mxm.FormError) > 0 Then
						Exit Sub
					End If
					For i = 1 To mxm.Mdl.NumVCGrps
						If i <= t2 Then
							gb1v2 = z(i)
						Else
							gb1v2 = z(t2)
						End If
						If i <= gb1v5 Then
							gb1v3 = z2(i)
						Else
							gb1v3 = z2(gb1v5)
						End If
						For k = 1 To mxm.Mdl.NumRows
							For n = k + 1 To mxm.Mdl.NumRows
								If (mxm.Mdl.Tm(k) <= gb1v1) And (mxm.Mdl.Tm(n) <= gb1v1) Then
									mxm.Mdl.grp(i).Vc(k, n) = gb1v2
									mxm.Mdl.grp(i).Vc(n, k) = gb1v2
								Else
									mxm.Mdl.grp(i).Vc(k, n) = gb1v3
									mxm.Mdl.grp(i).Vc(n, k) = gb1v3
								End If
							Next n
						Next k
					Next i
				' This mode works like mode 0, except that pairs below the threshold get rho
				' raised to the Tm gap. For example, rho 0.5 with a gap of 2 gives 0.25, and a
				' zero gap uses rho itself.
				Case 1
					y = panelObjs(292).Values2(0)
					ErrorMessage = "the AR(1) correlation"
					ContrastCalculator.ParseValueRange(y, ErrorMessage, -0.999999999, 0.999999999, z, t2, mxm.FormError, panel.InputVecD)
					If Len(mxm.FormError) > 0 Then
						Exit Sub
					End If
					y = panelObjs(293).Values2(0)
					ErrorMessage = "the AR(1) correlation"
					ContrastCalculator.ParseValueRange(y, ErrorMessage, -0.999999999, 0.999999999, z2, gb1v5, mxm.FormError, panel.InputVecD)
					If Len(mxm.FormError) > 0 Then
						Exit Sub
					End If
					For i = 1 To mxm.Mdl.NumVCGrps
						If i <= t2 Then
							gb1v2 = z(i)
						Else
							gb1v2 = z(t2)
						End If
						If i <= gb1v5 Then
							gb1v3 = z2(i)
						Else
							gb1v3 = z2(gb1v5)
						End If
						For k = 1 To mxm.Mdl.NumRows
							For n = k + 1 To mxm.Mdl.NumRows
								If (mxm.Mdl.Tm(k) <= gb1v1) And (mxm.Mdl.Tm(n) <= gb1v1) Then
									h = Math.Abs(mxm.Mdl.Tm(k) - mxm.Mdl.Tm(n))
									If h = 0 Then
										mxm.Mdl.grp(i).Vc(k, n) = gb1v2
										mxm.Mdl.grp(i).Vc(n, k) = gb1v2
									Else
										mxm.Mdl.grp(i).Vc(k, n) = (gb1v2 ^ h)
										mxm.Mdl.grp(i).Vc(n, k) = (gb1v2 ^ h)
									End If
								Else
									mxm.Mdl.grp(i).Vc(k, n) = gb1v3
									mxm.Mdl.grp(i).Vc(n, k) = gb1v3
								End If
							Next n
						Next k
					Next i
				' Each lag |k-n| takes its own list entry. Each group is offset by NumRows-1
				' entries, so with 3 rows, group 2 at lag 1 uses entry 3. Short lists repeat the
				' last value.
				Case Else
					y = panelObjs(296).Values2(0)
					ErrorMessage = "the AR(1) correlation"
					ContrastCalculator.ParseValueRange(y, ErrorMessage, -0.999999999, 0.999999999, z, t2, mxm.FormError, panel.InputVecD)
					If Len(mxm.FormError) > 0 Then
						Exit Sub
					End If
					For i = 1 To mxm.Mdl.NumVCGrps
						For k = 1 To mxm.Mdl.NumRows
							For n = k + 1 To mxm.Mdl.NumRows
								gb1v4 = Math.Abs(k - n) + (mxm.Mdl.NumRows - 1) * (i - 1)
								If gb1v4 <= t2 Then
									gb1v2 = z(gb1v4)
								Else
									gb1v2 = z(t2)
								End If
								mxm.Mdl.grp(i).Vc(k, n) = gb1v2
								mxm.Mdl.grp(i).Vc(n, k) = gb1v2
							Next n
						Next k
					Next i
			End Select

			' The correlations become covariances through Vc(k,n) = rho * sd_k * sd_n, where sd is
			' the square root of the absolute diagonal. Rows whose diagonal is zero are left
			' unscaled.
			For i = 1 To mxm.Mdl.NumVCGrps
				For k = 1 To mxm.Mdl.NumRows
					t = Math.Sqrt(Math.Abs(mxm.Mdl.grp(i).Vc(k, k)))
					If t > 0 Then
						For n = k + 1 To mxm.Mdl.NumRows
							q = Math.Sqrt(Math.Abs(mxm.Mdl.grp(i).Vc(n, n)))
							mxm.Mdl.grp(i).Vc(k, n) = mxm.Mdl.grp(i).Vc(k, n) * t * q
							mxm.Mdl.grp(i).Vc(n, k) = mxm.Mdl.grp(i).Vc(k, n)
						Next n
					End If
				Next k
			Next i
		End If
	Else
		' VCIn must name exactly NumRows columns. Group i occupies sheet rows (i-1)*NumRows+1
		' onward. Only the upper triangle is read, then mirrored, and missing cells become 0.
		mxm.Mdl.VCIn = panelObjs(297).Values2(0)
		ao = 0
		PanelRangeParser.ExpandCellIndices(ao, mxm.Mdl.VCIn, c, cols, panel.InputVecD)
		If c <> mxm.Mdl.NumRows Then
			mxm.FormError = "The variance matrix entry did not include a matrix of the correct type and order."
			Exit Sub
		End If
		v.InternalType = 0
		For i = 1 To mxm.Mdl.NumVCGrps
			For k = 1 To mxm.Mdl.NumRows
				v.Row = k + (i - 1) * mxm.Mdl.NumRows
				For j = k To mxm.Mdl.NumRows
					v.VarNo = cols(j)
					q = CDbl(FormatSettings.ReadVariableValue(v, panel.InputVecD))
					If q = -1.7E+308 Then
						q = 0.0
					End If
					If k = j Then
						If q <= 0.0 Then
							mxm.FormError = "One or more of the diagonal coefficients of the variance model for subject effects is less than or equal to 0. This results in an invalid covariance structure."
							Exit Sub
						End If
					End If
					mxm.Mdl.grp(i).Vc(j, k) = q
					mxm.Mdl.grp(i).Vc(k, j) = q
				Next j
			Next k
		Next i
	End If

	' Option 159 of 1 adds one parsed constant per group to every entry, diagonal included,
	' whichever way the matrix was built above.
	n = panelObjs(159).Values2(0)
	Select Case n
		Case 1
			y = panelObjs(161).Values2(0)
			ErrorMessage = "the Linear random coefficients variance"
			ContrastCalculator.ParseValueRange(y, ErrorMessage, 0.0000000001, 1.0E+20, z, t1, mxm.FormError, panel.InputVecD)
			If Len(mxm.FormError) > 0 Then
				Exit Sub
			End If
			For i = 1 To mxm.Mdl.NumVCGrps
				If i <= t1 Then
					j = i
				Else
					j = t1
				End If
				For k = 1 To mxm.Mdl.NumRows
					' Because n starts at k, each diagonal entry gets the constant once and each
					' off-diagonal pair gets it once before being mirrored.
					For n = k To mxm.Mdl.NumRows
						mxm.Mdl.grp(i).Vc(k, n) = mxm.Mdl.grp(i).Vc(k, n) + z(j)
						mxm.Mdl.grp(i).Vc(n, k) = mxm.Mdl.grp(i).Vc(k, n)
					Next n
				Next k
			Next i
	End Select

	' The lower factor stored in VcLower is what LoadComboSubjects uses. The sign and log of the
	' determinant are kept per group, and a nonzero CantCompute stops with an error.
	For i = 1 To mxm.Mdl.NumVCGrps
		MatrixRoutines.CholeskyTransposed(mxm.Mdl.NumRows, mxm.Mdl.grp(i).Vc, mxm.Mdl.grp(i).VcLower, mxm.Azero, mxm.Mdl.grp(i).SignDet, mxm.Mdl.grp(i).LogDet, mxm.Mdl.grp(i).CantCompute)
		If mxm.Mdl.grp(i).CantCompute <> 0 Then
			mxm.FormError = "Subject effects correlation matrix is not invertible."
			Exit Sub
		End If
	Next i
End Sub
''' <summary>
''' Draws one correlated vector: result = lowerChol * z + means, where z holds NumRows independent
''' draws from NextNormal(1). With lowerChol as the lower factor L of a matrix V, the covariance is
''' L L^T = V. All arrays are 1-based. A numRows below 1 leaves result untouched.
''' </summary>
Public Sub AddCorrelatedNoise(ByRef numRows As Integer, ByRef means() As Double, ByRef lowerChol(,) As Double, ByRef result As Double())
	Dim i As Integer
	Dim p() As Double
	If numRows < 1 Then
		Exit Sub
	End If
	ReDim p(numRows)
	For i = 1 To numRows
		p(i) = MixtureSimulator.NextNormal(1)
	Next i
	MatrixRoutines.MultiplyMatrixVector(numRows, lowerChol, p, result)
	For i = 1 To numRows
		result(i) = result(i) + means(i)
	Next i
End Sub
''' <summary>
''' Each call advances the shared counter Globals.NormalTableIndex and returns the table entry at
''' that position. The 201-entry table is rebuilt on every call and indexed from 1.
''' </summary>
Public Function GetTabulatedNormal() As Object
	Dim aa(201) As Double
	Dim e As Integer
	Globals.NormalTableIndex = Globals.NormalTableIndex + 1
	Dim i As Integer = 0
	i += 1 : aa(i) = -0.09291332568
	i += 1 : aa(i) = -1.187748653
	i += 1 : aa(i) = -1.94199937
	i += 1 : aa(i) = -0.3805270181
	i += 1 : aa(i) = -1.422271359
	i += 1 : aa(i) = 0.7404973843
	i += 1 : aa(i) = 0.2325524784
	i += 1 : aa(i) = -0.9477096948
	i += 1 : aa(i) = -1.050292399
	i += 1 : aa(i) = 1.099227326
	i += 1 : aa(i) = -0.2017069977
	i += 1 : aa(i) = -0.5894288747
	i += 1 : aa(i) = 1.682698226
	i += 1 : aa(i) = 0.2160824296
	i += 1 : aa(i) = -3.255189198
	i += 1 : aa(i) = -0.6214436122
	i += 1 : aa(i) = -0.1072943647
	i += 1 : aa(i) = 0.5187090965
	i += 1 : aa(i) = -1.470478977
	i += 1 : aa(i) = 0.9032475591
	i += 1 : aa(i) = 0.4808282344
	i += 1 : aa(i) = 1.420247588
	i += 1 : aa(i) = 1.979788224
	i += 1 : aa(i) = 0.9542982669
	i += 1 : aa(i) = -0.4970994548
	i += 1 : aa(i) = 0.1050862441
	i += 1 : aa(i) = 1.731073186
	i += 1 : aa(i) = -0.4671934201
	i += 1 : aa(i) = 0.8667228742
	i += 1 : aa(i) = -0.1722461665
	i += 1 : aa(i) = 1.342466743
	i += 1 : aa(i) = -0.7909184735
	i += 1 : aa(i) = -0.2552764753
	i += 1 : aa(i) = 1.200299902
	i += 1 : aa(i) = -0.02913743886
	i += 1 : aa(i) = 1.294919202
	i += 1 : aa(i) = -1.811825151
	i += 1 : aa(i) = -0.546585192
	i += 1 : aa(i) = 0.4502821769
	i += 1 : aa(i) = -0.5134295142
	i += 1 : aa(i) = 0.4156237948
	i += 1 : aa(i) = 1.441425087
	i += 1 : aa(i) = 0.06029664315
	i += 1 : aa(i) = 1.030911607
	i += 1 : aa(i) = -1.296456324
	i += 1 : aa(i) = 1.5404756
	i += 1 : aa(i) = 0.8088211338
	i += 1 : aa(i) = -0.06402940182
	i += 1 : aa(i) = 1.198777203
	i += 1 : aa(i) = 0.3030652365
	i += 1 : aa(i) = 0.7437115605
	i += 1 : aa(i) = 0.7963853955
	i += 1 : aa(i) = -0.2601807262
	i += 1 : aa(i) = 0.992836354
	i += 1 : aa(i) = -0.4257075077
	i += 1 : aa(i) = 0.103775865
	i += 1 : aa(i) = -1.334320322
	i += 1 : aa(i) = -0.7107221133
	i += 1 : aa(i) = 0.7547765377
	i += 1 : aa(i) = 0.3135933284
	i += 1 : aa(i) = 0.6982118645
	i += 1 : aa(i) = -0.6594954286
	i += 1 : aa(i) = 0.4276873073
	i += 1 : aa(i) = 0.7445707852
	i += 1 : aa(i) = 0.6499380134
	i += 1 : aa(i) = -0.9938950382
	i += 1 : aa(i) = -0.1054279854
	i += 1 : aa(i) = 1.067598195
	i += 1 : aa(i) = 1.0570631
	i += 1 : aa(i) = 1.475574928
	i += 1 : aa(i) = -1.404992359
	i += 1 : aa(i) = -0.5532571637
	i += 1 : aa(i) = 1.287938604
	i += 1 : aa(i) = -1.378117541
	i += 1 : aa(i) = -0.0192241574
	i += 1 : aa(i) = 0.5210317691
	i += 1 : aa(i) = 1.286600717
	i += 1 : aa(i) = -0.2902355263
	i += 1 : aa(i) = 0.4000002152
	i += 1 : aa(i) = -0.8713184396
	i += 1 : aa(i) = 0.4561827892
	i += 1 : aa(i) = -0.3077352166
	i += 1 : aa(i) = -0.1868904982
	i += 1 : aa(i) = -1.444724108
	i += 1 : aa(i) = 1.382714298
	i += 1 : aa(i) = 2.178350622
	i += 1 : aa(i) = -0.6775626849
	i += 1 : aa(i) = 0.04740217726
	i += 1 : aa(i) = 0.2232119474
	i += 1 : aa(i) = 0.8524318055
	i += 1 : aa(i) = 1.44614469
	i += 1 : aa(i) = 0.146811497
	i += 1 : aa(i) = 0.5765250153
	i += 1 : aa(i) = 0.565775881
	i += 1 : aa(i) = -0.08409085376
	i += 1 : aa(i) = -0.1953573863
	i += 1 : aa(i) = 1.352070646
	i += 1 : aa(i) = -1.207795731
	i += 1 : aa(i) = -0.7568285269
	i += 1 : aa(i) = -1.0519277
	i += 1 : aa(i) = -0.9736588087
	i += 1 : aa(i) = -0.01721193096
	i += 1 : aa(i) = -0.03443940207
	i += 1 : aa(i) = 1.247020389
	i += 1 : aa(i) = -0.5551970019
	i += 1 : aa(i) = 0.8798627339
	i += 1 : aa(i) = -1.014543041
	i += 1 : aa(i) = 0.9270272008
	i += 1 : aa(i) = 1.766937295
	i += 1 : aa(i) = -0.5063755722
	i += 1 : aa(i) = -1.394325319
	i += 1 : aa(i) = 0.6185574136
	i += 1 : aa(i) = 1.371942951
	i += 1 : aa(i) = -1.481157162
	i += 1 : aa(i) = 0.06633978727
	i += 1 : aa(i) = -1.904700272
	i += 1 : aa(i) = 1.890460815
	i += 1 : aa(i) = -0.7612489928
	i += 1 : aa(i) = 1.883663966
	i += 1 : aa(i) = -1.422282458
	i += 1 : aa(i) = -0.4465248492
	i += 1 : aa(i) = 1.317579095
	i += 1 : aa(i) = -0.6052714474
	i += 1 : aa(i) = -1.354759451
	i += 1 : aa(i) = -0.618072131
	i += 1 : aa(i) = -1.408396114
	i += 1 : aa(i) = -1.008842972
	i += 1 : aa(i) = 1.570947304
	i += 1 : aa(i) = -0.5576705603
	i += 1 : aa(i) = -1.199320223
	i += 1 : aa(i) = 0.1518204099
	i += 1 : aa(i) = 1.560141882
	i += 1 : aa(i) = 0.3239959088
	i += 1 : aa(i) = -2.236736086
	i += 1 : aa(i) = 0.4151023682
	i += 1 : aa(i) = -0.6695238182
	i += 1 : aa(i) = 1.625972399
	i += 1 : aa(i) = -0.2410914945
	i += 1 : aa(i) = 0.5976573824
	i += 1 : aa(i) = -0.408413384
	i += 1 : aa(i) = 0.3293260788
	i += 1 : aa(i) = 0.8308120832
	i += 1 : aa(i) = -0.4789933504
	i += 1 : aa(i) = 1.381506795
	i += 1 : aa(i) = 0.04117592748
	i += 1 : aa(i) = -0.4326950372
	i += 1 : aa(i) = -0.1374496381
	i += 1 : aa(i) = 0.4027280959
	i += 1 : aa(i) = 0.6429144996
	i += 1 : aa(i) = 0.18959104
	i += 1 : aa(i) = 1.584319367
	i += 1 : aa(i) = 0.5255779578
	i += 1 : aa(i) = -0.2596653867
	i += 1 : aa(i) = 0.19741955
	i += 1 : aa(i) = 1.086921384
	i += 1 : aa(i) = 1.361413391
	i += 1 : aa(i) = 0.9391023238
	i += 1 : aa(i) = -2.078535099
	i += 1 : aa(i) = -0.4122549188
	i += 1 : aa(i) = -0.9970047042
	i += 1 : aa(i) = 0.1349930155
	i += 1 : aa(i) = 0.4492488268
	i += 1 : aa(i) = -1.519581904
	i += 1 : aa(i) = -1.112438109
	i += 1 : aa(i) = -1.572622158
	i += 1 : aa(i) = -0.4775790886
	i += 1 : aa(i) = 0.01022008922
	i += 1 : aa(i) = -0.2876256027
	i += 1 : aa(i) = 0.428687687
	i += 1 : aa(i) = 0.692463973
	i += 1 : aa(i) = -1.425414212
	i += 1 : aa(i) = 1.112788853
	i += 1 : aa(i) = 0.973545913
	i += 1 : aa(i) = 1.024470782
	i += 1 : aa(i) = -2.529476544
	i += 1 : aa(i) = 0.0261921062
	i += 1 : aa(i) = -1.148704553
	i += 1 : aa(i) = 0.1180527376
	i += 1 : aa(i) = 1.191644916
	i += 1 : aa(i) = 0.8544478963
	i += 1 : aa(i) = -0.602545596
	i += 1 : aa(i) = 0.03385672705
	i += 1 : aa(i) = 0.8658007717
	i += 1 : aa(i) = -0.1428414113
	i += 1 : aa(i) = 0.2506041926
	i += 1 : aa(i) = -1.730129089
	i += 1 : aa(i) = 0.07398250801
	i += 1 : aa(i) = -1.830606305
	i += 1 : aa(i) = -0.4867494589
	i += 1 : aa(i) = -0.5587559003
	i += 1 : aa(i) = 0.3448966891
	i += 1 : aa(i) = 0.7366834218
	i += 1 : aa(i) = 0.2741894632
	i += 1 : aa(i) = 0.7905944731
	i += 1 : aa(i) = 0.02343717521
	i += 1 : aa(i) = -1.242219604
	i += 1 : aa(i) = 1.700065089
	i += 1 : aa(i) = -0.3037866277
	i += 1 : aa(i) = 1.4628056
	i += 1 : aa(i) = 0.9382989667
	i += 1 : aa(i) = 0.9382989667
	e = Globals.NormalTableIndex
	' The counter cycles through the table, so a counter of 203 returns entry 2.
	Do While e > 201
		e = e - 201
	Loop
	Return (aa(e))
End Function
End Module
