''' <summary>
''' Sets up the data, model structures and covariance bookkeeping for a mixed-model fit, then hands
''' off to a solver. PrepareModels clones the base model into a fixed model and one model per random
''' component, parsing each term list through ParseModelTerms. InitializeData unrolls the design
''' into MxM.Raw records and per-subject row lists, which BuildSubjectData turns into per-subject
''' design rows. BuildParameterIndex numbers every covariance parameter in MxM.PList and writes the
''' PListDiag/PListCorr positions for Pool(0); BuildCovarianceBlocks reads those positions when it
''' tags each covariance cell with its parameters and derivatives. BuildRepeatedMatrix evaluates the
''' same covariance patterns numerically.
''' </summary>
Module MixedModelBuilder
	''' <summary>
	''' Builds the one-row coefficient matrix .L of Test(ir, ic) for term nrc. Case 1 uses L as
	''' given, with one coefficient per term column. Case 2 first expands L from one coefficient per
	''' level of the term's variable TestInfo.V1 into one coefficient per term column, keeping only
	''' the columns where variable TestInfo.V2 is at TestInfo.Level2. L is ByRef, so after case 2
	''' the caller's array is the expanded one. Any other c leaves the test untouched.
	''' </summary>
	Sub ComputeContrastTest(ByRef c As Integer, ByRef ir As Integer, ByRef ic As Integer, ByRef nrc As Integer, ByRef L() As Double, ByRef Mdl As ModelTypes.MdlModelType)
		Dim h() As Double
		Dim i, j, k, m, kb, ke, lvl2, v1, v2, NumDF, NumC, NumL1, NumL2 As Integer
		'
		NumDF = Mdl.Terms(nrc).NumDF
		Select Case c
			Case 1
				' General Hypothesis
				With Mdl.Terms(nrc).Test(ir, ic)
					.L.Nrows = 1
					.L.NCols = Mdl.NumXs
					' ReDim without Preserve gives a fresh zero-filled array, so no coefficients
					' from an earlier test on the same cell survive before rows are added.
					ReDim Mdl.Terms(nrc).Test(ir, ic).L.X(.L.Nrows, .L.NCols)
					For j = 1 To NumDF
						' Term column j maps to model column i, whose LSMean(ic).L row is handed
						' to AddScaledRow together with the coefficient L(j) and the target .L.
						i = Mdl.Terms(nrc).df(j)
						Call MixedModelReports.AddScaledRow(L(j), 1, 1, .L, Mdl.df(i).LSMean(ic).L)
					Next j
				End With
			Case 2
				' Main Effect
				With Mdl.Terms(nrc)
					' kb and ke are positions within the term's own variable list, not model
					' variable ids; VarId converts them to the ids v1 and v2 that are used to look
					' up level counts.
					kb = .TestInfo.V1
					ke = .TestInfo.V2
					lvl2 = .TestInfo.Level2
					v1 = .VarId(kb)
					v2 = .VarId(ke)
					NumC = .V.NumLevels
					NumL1 = Mdl.Vars(v1).NumLevels
					NumL2 = Mdl.Vars(v2).NumLevels
					' L is copied into h first because the ReDim below discards its contents.
					ReDim h(NumL1)
					For m = 1 To NumL1
						h(m) = L(m)
					Next m
					ReDim L(NumC)
					' Each term column k gets the coefficient of its level on variable kb when its
					' level on variable ke equals lvl2, and stays 0 otherwise. Example: with L =
					' (1, -1) over two kb levels and lvl2 = 1, the column at kb level 1 and ke
					' level 1 gets 1, the column at kb level 2 and ke level 1 gets -1, and every
					' column with ke level 2 gets 0.
					For k = 1 To NumC
						If Mdl.df(.df(k)).Lvl(ke) = lvl2 Then L(k) = h(Mdl.df(.df(k)).Lvl(kb))
					Next k
				End With
				With Mdl.Terms(nrc).Test(ir, ic)
					.L.Nrows = 1
					.L.NCols = Mdl.NumXs
					ReDim Mdl.Terms(nrc).Test(ir, ic).L.X(.L.Nrows, .L.NCols)
					' The same accumulation as in case 1, now over the expanded L; NumDF was read
					' before L was resized and is the term's column count.
					For j = 1 To NumDF
						Call MixedModelReports.AddScaledRow(L(j), 1, 1, .L, Mdl.df(Mdl.Terms(nrc).df(j)).LSMean(ic).L)
					Next j
				End With
		End Select
	End Sub
	''' <summary>
	''' Returns the Visual Basic True value -1 when x lies within 1e-10 of the integer CInt rounds
	''' it to, and 0 otherwise. CInt rounds halves to the nearest even integer and throws
	''' OverflowException for x outside the Integer range. RaiseToPower uses this test to choose
	''' between repeated multiplication and the ^ operator.
	''' </summary>
	Function IsWholeNumber(ByRef x As Double) As Integer
		Dim rounded As Integer
		rounded = CInt(x)
		If Math.Abs(x - rounded) < 0.0000000001 Then
			IsWholeNumber = -1
		Else
			IsWholeNumber = 0
		End If
	End Function
	''' <summary>
	''' The same test as IsWholeNumber, but with a caller-supplied tolerance e that is inclusive: x
	''' = 3.25 with e = 0.25 returns -1, while x = 3.3 with e = 0.25 returns 0.
	''' </summary>
	Function IsNearInteger(ByRef x As Double, ByVal e As Double) As Integer
		Dim rounded As Integer
		rounded = CInt(x)
		If Math.Abs(x - rounded) <= e Then
			IsNearInteger = -1
		Else
			IsNearInteger = 0
		End If
	End Function
	''' <summary>
	''' For each repeated-effect group of Pool(c), sizes the covariance grid V to NTmU by NTmU and
	''' records, per cell, which PList parameters the cell depends on and its derivatives. Diagonal
	''' cells use formula 0. Off-diagonal cells use formula 1 (shared variance times a correlation
	''' power) when Hetero = 1, or formula 2 (the square roots of both row variances times a
	''' correlation power) otherwise. The PListDiag and PListCorr ids are read, not assigned, here;
	''' BuildParameterIndex writes them for Pool(0).
	''' </summary>
	Sub BuildCovarianceBlocks(ByRef c As Integer, ByRef MxM As MixedModelTypes.MxM_Type)
		Dim diagVal, diagJ, diagK, corrVal, pw As Double
		Dim i, j, k, m, n, kr, re, rf, lag As Integer
		Dim idDiag, idDiagK, idCorr As Integer
		'
		For re = 1 To MxM.NumRepeated
			For rf = 1 To MxM.Pool(c).ParmR(re).NGrps
				'
				With MxM.Pool(c).ParmR(re).Grp(rf)
					'
					.RDim = MxM.NTmU
					' kr = m - 1 is the last row with a cell to its right, so the loops j = 1 To
					' kr and k = j + 1 To m visit each upper-triangle cell once.
					m = .RDim
					kr = .RDim - 1
					'
					ReDim .V(m, m)
					' Every cell, row and column 0 included, gets its own Parm(0..3) and D(0..3,
					' 0..3). FillDerivativeMatrix writes only the entries its formula needs, so
					' the remaining entries, and the cells no pattern reaches, stay 0 from this
					' ReDim.
					For i = 0 To m
						For k = 0 To m
							ReDim .V(i, k).Parm(3)
							ReDim .V(i, k).D(3, 3)
						Next
					Next
					Select Case .Pattern
						Case 1
							'
							If .Hetero = 1 Then
								' Hetero = 1 means one shared variance Diag(1) and one PList id
								' for every diagonal cell; otherwise row j has its own Diag(j) and
								' PListDiag(j). TransformParameter is called with 2 for variances
								' and with MxM.CorrPositive for correlations throughout.
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								idDiag = .PListDiag(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
							Else
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
							End If
						Case 2
							If .Hetero = 1 Then
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								' Compound symmetry: every off-diagonal cell shares Corr(1) with
								' power 1, and each lower cell is filled by copying the finished
								' upper one.
								corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
								idDiag = .PListDiag(1)
								idCorr = .PListCorr(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
									For k = j + 1 To m
										Call SetDerivativeParameter(1, 1, idDiag, 1.0, 1.0, diagVal, .V(j, k))
										Call SetDerivativeParameter(3, 1, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							Else
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
								idCorr = .PListCorr(1)
								For j = 1 To kr
									idDiag = .PListDiag(j)
									diagJ = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									For k = j + 1 To m
										idDiagK = .PListDiag(k)
										diagK = MixedModelReports.TransformParameter(2, 0, .Diag(k))
										' In formula 2, slot 1 holds row j's variance, slot 2
										' column k's variance and slot 3 the correlation;
										' FillDerivativeMatrix takes the square roots of slots 1
										' and 2 itself.
										Call SetDerivativeParameter(1, 2, idDiag, 1.0, 0.5, diagJ, .V(j, k))
										Call SetDerivativeParameter(2, 2, idDiagK, 1.0, 0.5, diagK, .V(j, k))
										Call SetDerivativeParameter(3, 2, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							End If
						Case 3
							If .Hetero = 1 Then
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
								idDiag = .PListDiag(1)
								idCorr = .PListCorr(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For j = 1 To kr
									For k = j + 1 To m
										' The correlation's power is the distance between the row
										' and column indices, so cell (1, 3) gets Corr(1) squared.
										pw = Math.Abs(j - k)
										Call SetDerivativeParameter(1, 1, idDiag, 1.0, 1.0, diagVal, .V(j, k))
										Call SetDerivativeParameter(3, 1, idCorr, 1.0, pw, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							Else
								corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
								idCorr = .PListCorr(1)
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For j = 1 To kr
									idDiag = .PListDiag(j)
									diagJ = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									For k = j + 1 To m
										pw = Math.Abs(j - k)
										idDiagK = .PListDiag(k)
										diagK = MixedModelReports.TransformParameter(2, 0, .Diag(k))
										Call SetDerivativeParameter(1, 2, idDiag, 1.0, 0.5, diagJ, .V(j, k))
										Call SetDerivativeParameter(2, 2, idDiagK, 1.0, 0.5, diagK, .V(j, k))
										Call SetDerivativeParameter(3, 2, idCorr, 1.0, pw, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							End If
						Case 4
							If .Hetero = 1 Then
								'
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
								idDiag = .PListDiag(1)
								idCorr = .PListCorr(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For j = 1 To kr
									For k = j + 1 To m
										' Here the power is the absolute gap between the two time
										' points in MxM.TmU, so unequally spaced times carry
										' through: times 1 and 4 give power 3.
										pw = Math.Abs(MxM.TmU(j) - MxM.TmU(k))
										Call SetDerivativeParameter(1, 1, idDiag, 1.0, 1.0, diagVal, .V(j, k))
										Call SetDerivativeParameter(3, 1, idCorr, 1.0, pw, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							Else
								corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
								idCorr = .PListCorr(1)
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For j = 1 To kr
									idDiag = .PListDiag(j)
									diagJ = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									For k = j + 1 To m
										idDiagK = .PListDiag(k)
										diagK = MixedModelReports.TransformParameter(2, 0, .Diag(k))
										pw = Math.Abs(MxM.TmU(j) - MxM.TmU(k))
										Call SetDerivativeParameter(1, 2, idDiag, 1.0, 0.5, diagJ, .V(j, k))
										Call SetDerivativeParameter(2, 2, idDiagK, 1.0, 0.5, diagK, .V(j, k))
										Call SetDerivativeParameter(3, 2, idCorr, 1.0, pw, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							End If
						Case 5, 6, 7, 8, 9
							' banded
							If .Pattern = 5 Then
								' Pattern 5 bands every lag up to m - 1, and patterns 6 to 9 band
								' 1 to 4 lags, capped at m - 1. Example: pattern 8 with m = 3
								' gives n = 2, not 3.
								n = m - 1
							Else
								n = .Pattern - 5
								If n > m - 1 Then n = m - 1
							End If
							If .Hetero = 1 Then
								'
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								idDiag = .PListDiag(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For lag = 1 To n
									' Each lag has its own correlation Corr(lag) and id, applied
									' with power 1 to every cell on that diagonal; cells beyond
									' lag n are never set.
									corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(lag))
									idCorr = .PListCorr(lag)
									For j = 1 To m - lag
										k = j + lag
										Call SetDerivativeParameter(1, 1, idDiag, 1.0, 1.0, diagVal, .V(j, k))
										Call SetDerivativeParameter(3, 1, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next j
								Next lag
							Else
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For lag = 1 To n
									corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(lag))
									idCorr = .PListCorr(lag)
									For j = 1 To m - lag
										k = j + lag
										idDiag = .PListDiag(j)
										diagJ = MixedModelReports.TransformParameter(2, 0, .Diag(j))
										idDiagK = .PListDiag(k)
										diagK = MixedModelReports.TransformParameter(2, 0, .Diag(k))
										Call SetDerivativeParameter(1, 2, idDiag, 1.0, 0.5, diagJ, .V(j, k))
										Call SetDerivativeParameter(2, 2, idDiagK, 1.0, 0.5, diagK, .V(j, k))
										Call SetDerivativeParameter(3, 2, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next j
								Next lag
							End If
						Case 10, 11, 12, 13
							'
							n = .Pattern - 9
							If n > m - 1 Then n = m - 1
							corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(1))
							idCorr = .PListCorr(1)
							If .Hetero = 1 Then
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								idDiag = .PListDiag(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For lag = 1 To n
									For j = 1 To m - lag
										k = j + lag
										Call SetDerivativeParameter(1, 1, idDiag, 1.0, 1.0, diagVal, .V(j, k))
										Call SetDerivativeParameter(3, 1, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next j
								Next lag
							Else
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								For lag = 1 To n
									For j = 1 To m - lag
										k = j + lag
										idDiag = .PListDiag(j)
										diagJ = MixedModelReports.TransformParameter(2, 0, .Diag(j))
										idDiagK = .PListDiag(k)
										diagK = MixedModelReports.TransformParameter(2, 0, .Diag(k))
										Call SetDerivativeParameter(1, 2, idDiag, 1.0, 0.5, diagJ, .V(j, k))
										Call SetDerivativeParameter(2, 2, idDiagK, 1.0, 0.5, diagK, .V(j, k))
										Call SetDerivativeParameter(3, 2, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next j
								Next lag
							End If
						Case 14
							If .Hetero = 1 Then
								diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(1))
								idDiag = .PListDiag(1)
								For j = 1 To m
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								' i numbers the upper-triangle cells row by row, giving each its
								' own Corr(i): with m = 3, cells (1,2), (1,3) and (2,3) take
								' Corr(1), Corr(2) and Corr(3).
								i = 0
								For j = 1 To kr
									For k = j + 1 To m
										i = i + 1
										corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(i))
										idCorr = .PListCorr(i)
										Call SetDerivativeParameter(1, 1, idDiag, 1.0, 1.0, diagVal, .V(j, k))
										Call SetDerivativeParameter(3, 1, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							Else
								For j = 1 To m
									diagVal = MixedModelReports.TransformParameter(2, 0, .Diag(j))
									idDiag = .PListDiag(j)
									Call SetDerivativeParameter(1, 0, idDiag, 1.0, 1.0, diagVal, .V(j, j))
									Call FillDerivativeMatrix(.V(j, j))
								Next j
								i = 0
								For j = 1 To kr
									For k = j + 1 To m
										i = i + 1
										diagJ = MixedModelReports.TransformParameter(2, 0, .Diag(j))
										idDiag = .PListDiag(j)
										diagK = MixedModelReports.TransformParameter(2, 0, .Diag(k))
										idDiagK = .PListDiag(k)
										corrVal = MixedModelReports.TransformParameter(MxM.CorrPositive, 0, .Corr(i))
										idCorr = .PListCorr(i)
										Call SetDerivativeParameter(1, 2, idDiag, 1.0, 0.5, diagJ, .V(j, k))
										Call SetDerivativeParameter(2, 2, idDiagK, 1.0, 0.5, diagK, .V(j, k))
										Call SetDerivativeParameter(3, 2, idCorr, 1.0, 1.0, corrVal, .V(j, k))
										Call FillDerivativeMatrix(.V(j, k))
										.V(k, j) = .V(j, k)
									Next k
								Next j
							End If
					End Select
					'
				End With
				'
			Next rf
		Next re
		'
		Return
	End Sub
	''' <summary>
	''' Builds the fixed model MdlF and one model per random component from clones of MR.BaseModel,
	''' then locates grouping variables and builds labels, contrast matrices and the G structures.
	''' It returns at the first error, leaving the message in MxM.FormError and the later structures
	''' unbuilt.
	''' </summary>
	Sub PrepareModels(ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)
		Dim d, e, g, h, i, j, nStart As Integer
		'
		MxM.MdlF = CType(MxM.MR.BaseModel.Clone(), ModelTypes.MdlModelType)
		MxM.MdlF.Intercept = MxM.Fixed.Intercept
		MxM.MdlF.NoInt = 1 - MxM.MdlF.Intercept
		MxM.MdlF.OutModel = MxM.Fixed.OutModel
		Call ParseModelTerms(0, MxM.MdlF, MxM.Random(0))
		' The parse reports errors in the model's own FormError; copying the message to
		' MxM.FormError gives callers a single field to check.
		If Len(MxM.MdlF.FormError) > 0 Then
			MxM.FormError = MxM.MdlF.FormError
			Exit Sub
		End If
		ReDim MxM.GR(MxM.NumRandom)
		nStart = 0
		For j = 1 To MxM.NumRandom
			MxM.MdlR(j) = CType(MxM.MR.BaseModel.Clone(), ModelTypes.MdlModelType)
			MxM.MdlR(j).Intercept = MxM.Random(j).Intercept
			MxM.MdlR(j).NoInt = 1 - MxM.MdlR(j).Intercept
			MxM.MdlR(j).OutModel = MxM.Random(j).OutModel
			' A grouping variable is matched to its raw-data position by VarNo among the NumMV
			' model variables that follow VarOffset. The matching 1-based position g becomes
			' IRawPos, which BuildSubjectData uses to read the group level from MxM.Raw(ir).i.
			If MxM.Random(j).GroupVar.Id > 0 Then
				MxM.Random(j).GroupVar.Var = CType(MxM.MdlR(j).Vars(MxM.Random(j).GroupVar.Id).Clone(), PanelObjects.FactorType)
				For g = 1 To MxM.MR.NumMV
					e = g + MxM.MR.VarOffset
					h = MxM.MR.BaseModel.Vars(e).Var.VarNo
					If h = MxM.Random(j).GroupVar.Var.Var.VarNo Then
						MxM.Random(j).GroupVar.IRawPos = g
						MxM.Random(j).GroupVar.NumLevels = MxM.Random(j).GroupVar.Var.NumLevels
						MxM.GR(j).NumGrpLevels = MxM.Random(j).GroupVar.NumLevels
						Exit For
					End If
				Next g
			End If
			Call ParseModelTerms(j, MxM.MdlR(j), MxM.Random(j))
			If Len(MxM.MdlR(j).FormError) > 0 Then
				MxM.FormError = MxM.MdlR(j).FormError
				Exit Sub
			End If
			' IStart places the random components' columns end to end: with NumXs of 2 and 3,
			' component 1 starts at 0 and component 2 at 2.
			MxM.GR(j).IStart = nStart
			MxM.GR(j).N = MxM.MdlR(j).NumXs
			nStart = nStart + MxM.GR(j).N
			MxM.GR(j).iStructure = MxM.Random(j).iStructure
			MxM.GR(j).GroupVar = CType(MxM.Random(j).GroupVar.Clone(), MixedModelTypes.MxM_VarType)
			' Without a grouping variable NumGrpLevels stays 0, so it is raised to 1, giving
			' BuildParameterIndex one group level to loop over.
			If MxM.GR(j).NumGrpLevels < 1 Then MxM.GR(j).NumGrpLevels = 1
		Next j
		For j = 1 To MxM.NumRepeated
			With MxM.Repeated(j)
				If .GroupVar.Id > 0 Then
					.GroupVar.Var = CType(MxM.MR.BaseModel.Vars(.GroupVar.Id).Clone(), PanelObjects.FactorType)
					For g = 1 To MxM.MR.NumMV
						e = g + MxM.MR.VarOffset
						h = MxM.MR.BaseModel.Vars(e).Var.VarNo
						If h = .GroupVar.Var.Var.VarNo Then
							.GroupVar.IRawPos = g
							.GroupVar.NumLevels = .GroupVar.Var.NumLevels
							Exit For
						End If
					Next g
				End If
			End With
		Next j
		i = MxM.MdlF.NoInt
		Call ContrastStatistics.AssignCrossLabels(i, MxM.MR.CrossVarStart, MxM.MR.VarOffset, MxM.MdlF)
		If Len(MxM.FormError) > 0 Then Exit Sub
		For d = 1 To MxM.NumRandom
			i = MxM.MdlR(d).NoInt
			Call ContrastStatistics.AssignCrossLabels(i, MxM.MR.CrossVarStart, MxM.MR.VarOffset, MxM.MdlR(d))
			If Len(MxM.FormError) > 0 Then Exit Sub
		Next d
		' Cross labels for every model are assigned before any contrast matrices are built, and
		' each step stops on an error in MxM.FormError.
		Call ContrastStatistics.BuildContrastMatrices(MxM.MR.VarOffset, MxM.MR.NumMV, MxM.MdlF)
		If Len(MxM.FormError) > 0 Then Exit Sub
		For d = 1 To MxM.NumRandom
			Call ContrastStatistics.BuildContrastMatrices(MxM.MR.VarOffset, MxM.MR.NumMV, MxM.MdlR(d))
			If Len(MxM.FormError) > 0 Then Exit Sub
		Next d
		Call MixedModelReports.BuildGMatrices(MxM, Panel)
		Call MixedModelReports.SetModelIndexes(MxM, Panel)
		If Len(MxM.FormError) > 0 Then Exit Sub
	End Sub
	''' <summary>
	''' Numbers every covariance parameter into MxM.PList. Random components contribute, per group
	''' level, one variance entry per single-term GU and, when OffDiag = 1, one covariance entry per
	''' two-term GU. Repeated effects contribute NDiag variance entries, then NCorr correlation
	''' entries, per Pool(0) group, and the positions are stored back in PListDiag and PListCorr.
	''' CType_Renamed is 0 for random entries and 1 for repeated ones; DiagType is 1 for variances
	''' and 0 otherwise.
	''' </summary>
	Sub BuildParameterIndex(ByRef MxM As MixedModelTypes.MxM_Type)
		Dim x As Double
		Dim i, j, k, ih, ir, ic, ire, nd, NSize, NMore As Integer
		'
		NMore = 100
		NSize = NMore
		ReDim MxM.PList(NSize)
		nd = 0
		For i = 1 To MxM.NumRandom
			'
			For j = 1 To MxM.GR(i).NumGrpLevels
				'
				For ire = 1 To MxM.GR(i).NumGU
					'
					If MxM.GR(i).GU(ire).NumTrms = 1 Then
						'
						k = MxM.GR(i).GU(ire).Trm(1).GUid
						nd = nd + 1
						' Growth keeps NMore spare slots: the 101st entry resizes PList to 201.
						If nd > NSize Then
							NSize = nd + NMore
							ReDim Preserve MxM.PList(NSize)
						End If
						With MxM.PList(nd)
							.CType_Renamed = 0
							.Component = i
							.grp = j
							' For a variance entry, Parm and Guid1 both hold the GU's GUid; for
							' the covariance entries below, Parm holds the GU index instead.
							.Parm = k
							.DiagType = 1
							.FormR = 0
							.Guid1 = k
							' Names combine the component and GU numbers and add the group level
							' only when the component has more than one level.
							.Name = StringTable.GetResourceString(1811783) & CStr(i) & StringTable.GetResourceString(39637) & CStr(ire)
							If MxM.GR(i).NumGrpLevels > 1 Then
								.Name = .Name & StringTable.GetResourceString(39637) & CStr(j) & StringTable.GetResourceString(39297)
							Else
								.Name = .Name & StringTable.GetResourceString(39297)
							End If
						End With
						'
					End If
					'
				Next ire
				'
				If MxM.GR(i).OffDiag = 1 Then
					'
					For ire = 1 To MxM.GR(i).NumGU
						'
						If MxM.GR(i).GU(ire).NumTrms = 2 Then
							'
							nd = nd + 1
							If nd > NSize Then
								NSize = nd + NMore
								ReDim Preserve MxM.PList(NSize)
							End If
							With MxM.PList(nd)
								.CType_Renamed = 0
								.Component = i
								.grp = j
								.Parm = ire
								.DiagType = 0
								.FormR = 0
								.Guid1 = MxM.GR(i).GU(ire).Trm(1).GUid
								.Guid2 = MxM.GR(i).GU(ire).Trm(2).GUid
								.Name = StringTable.GetResourceString(1811783) & CStr(i) & StringTable.GetResourceString(39637) & CStr(ire)
								If MxM.GR(i).NumGrpLevels > 1 Then
									.Name = .Name & StringTable.GetResourceString(39637) & CStr(j) & StringTable.GetResourceString(39297)
								Else
									.Name = .Name & StringTable.GetResourceString(39297)
								End If
							End With
						End If
					Next ire
				End If
			Next j
			'
		Next i
		'
		For i = 1 To MxM.NumRepeated
			'
			For j = 1 To MxM.Pool(0).ParmR(i).NGrps
				'
				With MxM.Pool(0).ParmR(i).Grp(j)
					k = .Pattern
					ih = .Hetero
					ir = .NDiag
					For ire = 1 To ir
						x = .Diag(ire)
						nd = nd + 1
						' The position is stored before any resize; ReDim Preserve keeps earlier
						' entries, so stored positions stay valid.
						.PListDiag(ire) = nd
						If nd > NSize Then
							NSize = nd + NMore
							ReDim Preserve MxM.PList(NSize)
						End If
						With MxM.PList(nd)
							.CType_Renamed = 1
							.Component = i
							.grp = j
							.Parm = ire
							.DiagType = 1
							.FormR = 0
							.Pattern = k
							.Hetero = ih
							.Name = StringTable.GetResourceString(1811975) & CStr(i) & StringTable.GetResourceString(39637) & CStr(ire)
							If MxM.Pool(0).ParmR(i).NGrps > 1 Then
								.Name = .Name & StringTable.GetResourceString(39637) & CStr(j) & StringTable.GetResourceString(39297)
							Else
								.Name = .Name & StringTable.GetResourceString(39297)
							End If
						End With
					Next ire
					ic = .NCorr
					For ire = 1 To ic
						x = .Corr(ire)
						nd = nd + 1
						.PListCorr(ire) = nd
						If nd > NSize Then
							NSize = nd + NMore
							ReDim Preserve MxM.PList(NSize)
						End If
						With MxM.PList(nd)
							.CType_Renamed = 1
							.Component = i
							.grp = j
							.Parm = ire
							.DiagType = 0
							.FormR = 0
							.Pattern = k
							.Hetero = ih
							.Name = StringTable.GetResourceString(1811975) & CStr(i) & StringTable.GetResourceString(39637) & CStr(ire)
							If MxM.Pool(0).ParmR(i).NGrps > 1 Then
								.Name = .Name & StringTable.GetResourceString(39637) & CStr(j) & StringTable.GetResourceString(39297)
							Else
								.Name = .Name & StringTable.GetResourceString(39297)
							End If
						End With
					Next ire
					'
					MxM.PList(nd).FormR = 1
				End With
			Next j
			'
		Next i
		'
		MxM.NumPlist = nd
		' Trims the spare slots so that PList ends exactly at NumPlist.
		ReDim Preserve MxM.PList(nd)
		'
		Return
	End Sub
	''' <summary>
	''' Evaluates one group's repeated-effect covariance matrix RMat (Ni by Ni, with Ni = RDim) for
	''' its pattern, calling TransformParameter with 2 for variances and c for correlations. With
	''' Hetero = 1, all diagonals share Diag(1) and each off-diagonal is a correlation times that
	''' variance. Otherwise each off-diagonal is a correlation times sqrt(|s_i|) times sqrt(|s_k|).
	''' tm is read only by pattern 4, and cells a pattern does not set stay 0 from the ReDim.
	''' </summary>
	Sub BuildRepeatedMatrix(ByRef c As Integer, ByRef gr As MixedModelTypes.MxM_RpGrpType, ByRef grpIndex As Integer, ByRef tm() As Double)
		'
		Dim i, j, k, m, ir, NumRi As Integer
		Dim s, p, r, tk() As Double
		Dim Ni, NIm As Integer
		'
		' construct R matrix
		'
		With gr
			Ni = .RDim
			ir = .RDim - 1
			NumRi = Ni
			Select Case .Pattern
				Case 1
					' Identity Matrix
					NumRi = Ni
					ReDim .RMat(Ni, Ni)
					If .Hetero = 1 Then
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						For i = 1 To Ni
							.RMat(i, i) = s
						Next i
					Else
						For i = 1 To Ni
							.RMat(i, i) = MixedModelReports.TransformParameter(2, 0, .Diag(i))
						Next i
					End If
				Case 2
					' CS
					NumRi = CInt(Ni * (Ni - 1) / 2)
					ReDim .RMat(Ni, Ni)
					If .Hetero = 1 Then
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						r = MixedModelReports.TransformParameter(c, 0, .Corr(1)) * s
						For i = 1 To Ni
							.RMat(i, i) = s
							For k = i + 1 To Ni
								.RMat(i, k) = r
								.RMat(k, i) = r
							Next k
						Next i
					Else
						ReDim tk(Ni)
						For i = 1 To Ni
							s = MixedModelReports.TransformParameter(2, 0, .Diag(i))
							' Math.Sqrt returns NaN for a negative input, so the absolute value
							' keeps tk real even if a transformed variance comes out negative.
							tk(i) = Math.Sqrt(Math.Abs(s))
							.RMat(i, i) = s
						Next i
						r = MixedModelReports.TransformParameter(c, 0, .Corr(1))
						For i = 1 To ir
							For k = i + 1 To Ni
								.RMat(i, k) = r * tk(i) * tk(k)
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					End If
				Case 3
					NumRi = CInt(Ni * (Ni - 1) / 2)
					ReDim .RMat(Ni, Ni)
					If .Hetero = 1 Then
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						For i = 1 To Ni
							.RMat(i, i) = s
						Next i
						r = MixedModelReports.TransformParameter(c, 0, .Corr(1))
						For i = 1 To ir
							' p is built by repeated multiplication, so cell (i, k) gets r^(k -
							' i): with r = 0.5, row 1 gets 0.5, 0.25 and 0.125 times the variance.
							p = 1.0
							For k = i + 1 To Ni
								p = p * r
								.RMat(i, k) = p * s
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					Else
						'
						ReDim tk(Ni)
						For i = 1 To Ni
							s = MixedModelReports.TransformParameter(2, 0, .Diag(i))
							.RMat(i, i) = s
							tk(i) = Math.Sqrt(Math.Abs(s))
						Next i
						r = MixedModelReports.TransformParameter(c, 0, .Corr(1))
						For i = 1 To ir
							p = 1.0
							For k = i + 1 To Ni
								p = p * r
								.RMat(i, k) = p * tk(i) * tk(k)
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					End If
				Case 4
					NumRi = CInt(Ni * (Ni - 1) / 2)
					ReDim .RMat(Ni, Ni)
					If .Hetero = 1 Then
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						For i = 1 To Ni
							.RMat(i, i) = s
						Next i
						r = MixedModelReports.TransformParameter(c, 0, .Corr(1))
						For i = 1 To ir
							For k = i + 1 To Ni
								' The power is the absolute time gap and the base is |r|, so a
								' negative correlation never meets a non-integer exponent, and r =
								' 0 gives 0. Example: r = 0.8 with times 1 and 3 gives 0.64.
								p = Math.Abs(tm(i) - tm(k))
								If r < 0.0 Then r = -r
								If r > 0.0 Then
									p = r ^ p
								Else
									p = 0.0
								End If
								.RMat(i, k) = p * s
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					Else
						ReDim tk(Ni)
						For i = 1 To Ni
							s = MixedModelReports.TransformParameter(2, 0, .Diag(i))
							.RMat(i, i) = s
							tk(i) = Math.Sqrt(Math.Abs(s))
						Next i
						r = MixedModelReports.TransformParameter(c, 0, .Corr(1))
						For i = 1 To ir
							For k = i + 1 To Ni
								p = Math.Abs(tm(i) - tm(k))
								If r > 0.0 Then
									p = r ^ p
								ElseIf r < 0.0 Then
									p = Math.Abs(r) ^ p
								Else
									p = 0.0
								End If
								.RMat(i, k) = p * tk(i) * tk(k)
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					End If
				Case 5, 6, 7, 8, 9
					'
					NumRi = CInt(Ni * (Ni - 1) / 2)
					ReDim .RMat(Ni, Ni)
					If .Pattern = 5 Then
						NIm = Ni - 1
					Else
						' The band width matches BuildCovarianceBlocks: pattern 5 fills all Ni - 1
						' lags, and patterns 6 to 9 fill 1 to 4 lags capped at Ni - 1, with lag k
						' using Corr(k).
						NIm = .Pattern - 5
						If NIm > Ni - 1 Then NIm = Ni - 1
					End If
					If .Hetero = 1 Then
						'
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						For i = 1 To Ni
							.RMat(i, i) = s
						Next i
						For k = 1 To NIm
							r = MixedModelReports.TransformParameter(c, 0, .Corr(k)) * s
							For i = 1 To Ni - k
								j = i + k
								.RMat(i, j) = r
								.RMat(j, i) = .RMat(i, j)
							Next i
						Next k
					Else
						ReDim tk(Ni)
						For i = 1 To Ni
							s = MixedModelReports.TransformParameter(2, 0, .Diag(i))
							.RMat(i, i) = s
							tk(i) = Math.Sqrt(Math.Abs(s))
						Next i
						For k = 1 To NIm
							r = MixedModelReports.TransformParameter(c, 0, .Corr(k))
							For i = 1 To Ni - k
								j = i + k
								.RMat(i, j) = r * tk(i) * tk(j)
								.RMat(j, i) = .RMat(i, j)
							Next i
						Next k
					End If
				Case 10, 11, 12, 13
					' Banded Exchangeable
					NumRi = CInt(Ni * (Ni - 1) / 2)
					ReDim .RMat(Ni, Ni)
					' A single Corr(1) fills lags 1 through NIm: pattern 11 with Ni = 5 fills lags
					' 1 and 2 and leaves (1,4), (2,5) and (1,5) at 0.
					NIm = .Pattern - 9
					If NIm > Ni - 1 Then NIm = Ni - 1
					r = MixedModelReports.TransformParameter(c, 0, .Corr(1))
					If .Hetero = 1 Then
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						For i = 1 To Ni
							.RMat(i, i) = s
						Next i
						For k = 1 To NIm
							For i = 1 To Ni - k
								j = i + k
								.RMat(i, j) = r * s
								.RMat(j, i) = .RMat(i, j)
							Next i
						Next k
					Else
						ReDim tk(Ni)
						For i = 1 To Ni
							s = MixedModelReports.TransformParameter(2, 0, .Diag(i))
							.RMat(i, i) = s
							tk(i) = Math.Sqrt(Math.Abs(s))
						Next i
						For k = 1 To NIm
							For i = 1 To Ni - k
								j = i + k
								.RMat(i, j) = r * tk(i) * tk(j)
								.RMat(j, i) = .RMat(i, j)
							Next i
						Next k
					End If
				Case 14
					' Unstructured
					NumRi = CInt(Ni * (Ni - 1) / 2)
					ReDim .RMat(Ni, Ni)
					If .Hetero = 1 Then
						s = MixedModelReports.TransformParameter(2, 0, .Diag(1))
						For i = 1 To Ni
							.RMat(i, i) = s
						Next i
						' m counts upper-triangle cells row by row, the same order
						' BuildCovarianceBlocks uses, so Corr(m) lines up with the PListCorr id of
						' the same cell.
						m = 0
						For i = 1 To ir
							For k = i + 1 To Ni
								m = m + 1
								r = MixedModelReports.TransformParameter(c, 0, .Corr(m))
								.RMat(i, k) = r * s
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					Else
						ReDim tk(Ni)
						For i = 1 To Ni
							s = MixedModelReports.TransformParameter(2, 0, .Diag(i))
							.RMat(i, i) = s
							tk(i) = Math.Sqrt(Math.Abs(s))
						Next i
						m = 0
						For i = 1 To ir
							For k = i + 1 To Ni
								m = m + 1
								r = MixedModelReports.TransformParameter(c, 0, .Corr(m))
								.RMat(i, k) = r * tk(i) * tk(k)
								.RMat(k, i) = .RMat(i, k)
							Next k
						Next i
					End If
			End Select
			'
		End With
	End Sub
	''' <summary>
	''' Unrolls the design in MxM.Mdl into one MxM.Raw record per subject per row and gives each
	''' model variable categories numbered 1 to NumC. It also computes the response variance MxM.S2,
	''' groups the raw records by subject and sets each variable's base category.
	''' </summary>
	Sub InitializeData(ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)
		Dim i, iSub, j, k, m, ni, ir, ic, ire, pic, vn, NumC As Integer
		Dim Sx, Sx2, n As Double
		'
		' GUID Category and Variable arrays
		'
		MxM.MR.GV.Used = MxM.MR.GV.Total
		ReDim MxM.MR.BaseModel.Cat(MxM.MR.NumMV)
		MxM.MR.NumD = MxM.MR.GV.Total
		' load TmU
		'
		MxM.NTmU = MxM.Mdl.NumRows
		ReDim MxM.TmU(MxM.NTmU)
		For i = 1 To MxM.NTmU
			MxM.TmU(i) = MxM.Mdl.Tm(i)
		Next i
		' set up the levels (categories) for the vectors
		For i = 1 To MxM.MR.NumMV
			vn = MxM.MR.BaseModel.Vars(i).Var.VarNo
			' Variables 1 to 4 take their level counts from the design terms and variable 5 from
			' the subject count; levels are then numbered 1 to NumC, so a category index and its
			' level value coincide.
			Select Case vn
				Case 1, 2, 3, 4
					NumC = MxM.Mdl.Term(vn).NumLevels
					MxM.MR.BaseModel.Vars(i).NumLevels = NumC
					MxM.MR.BaseModel.Cat(i).NumC = NumC
				Case 5
					'
					NumC = MxM.Mdl.NumSubjects(MxM.NArray)
					MxM.MR.BaseModel.Vars(i).NumLevels = NumC
					MxM.MR.BaseModel.Cat(i).NumC = NumC
			End Select
			With MxM.MR.BaseModel.Cat(i)
				.C = New Object(NumC) {}
				.CI = New Integer(NumC) {}
				.CIS = New Integer(NumC) {}
				.RefIndex = 1
				For m = 1 To NumC
					.C(m) = m
					.CI(m) = m
					.CIS(m) = m
				Next m
			End With
			With MxM.MR.BaseModel.Vars(i)
				.Levels = New Integer(NumC) {}
				.RefIndex = 1
				.Ref = 1
				For m = 1 To NumC
					.Levels(m) = m
				Next m
			End With
		Next i
		' load the raw data array
		'
		MxM.Raw = New MixedModelTypes.MxM_DataType(MxM.MR.GV.Used) {}
		With MxM.Mdl.Combo(MxM.Combo)
			'
			iSub = 0
			ir = 0
			Sx = 0.0
			Sx2 = 0.0
			n = 0.0
			For ic = 1 To MxM.Mdl.NumCols
				'
				ni = MxM.Mdl.NArray(MxM.NArray).N(ic)
				pic = .Group(ic)
				For k = 1 To ni
					iSub = iSub + 1
					For ire = 1 To MxM.Mdl.NumRows
						ir = ir + 1
						With MxM.Raw(ir)
							'
							.i = New Integer(MxM.MR.NumMV) {}
							.X = New Double(MxM.MR.NumMV) {}
							.i(0) = ir
							.Row = ir
							.X(0) = MxM.Mdl.Combo(MxM.Combo).Subject(iSub).Y(ire)
							n = n + 1.0
							Sx = Sx + .X(0)
							Sx2 = Sx2 + .X(0) * .X(0)
							.Tm = MxM.Mdl.Tm(ire)
							For i = 1 To MxM.MR.NumMV
								' VarNo 1 and 2 take the column's two levels, 3 and 4 the row's
								' two levels, and 5 the running subject number; X holds the same
								' integer as i.
								Select Case MxM.MR.MVars(i).Var.VarNo
									Case 1
										.i(i) = MxM.Mdl.ColLevel(ic).Level(1)
										.X(i) = .i(i)
									Case 2
										'
										.i(i) = MxM.Mdl.ColLevel(ic).Level(2)
										.X(i) = .i(i)
									Case 3
										'
										.i(i) = MxM.Mdl.RowLevel(ire).Level(1)
										.X(i) = .i(i)
									Case 4
										'
										.i(i) = MxM.Mdl.RowLevel(ire).Level(2)
										.X(i) = .i(i)
									Case 5
										'
										.i(i) = iSub
										.X(i) = iSub
								End Select
							Next i
						End With
						'
					Next ire
				Next k
			Next ic
		End With
		'
		If n > 1.0 Then
			' S2 is the divide-by-n variance of all responses, computed as the sum of squares
			' minus n times the squared mean. For responses 1, 2 and 3, Sx2 = 14 - 12 = 2 and S2 =
			' 2/3. With one response or no spread, S2 falls back to 1.
			Sx = Sx / n
			Sx2 = Sx2 - n * Sx * Sx
			If Sx2 > 0 Then
				MxM.S2 = Sx2 / n
			Else
				MxM.S2 = 1.0
			End If
		Else
			MxM.S2 = 1.0
		End If
		'
		' load the subject arrays
		'
		MxM.NumSubjects = MxM.MR.BaseModel.Cat(MxM.SubjectPos).NumC
		'
		ReDim MxM.Subject(MxM.NumSubjects)
		For i = 1 To MxM.MR.GV.Used
			' Each subject's Kus lists its raw record numbers in the order they are met, growing
			' one slot at a time through ReDim Preserve.
			j = MxM.Raw(i).i(MxM.SubjectPos)
			With MxM.Subject(j)
				.N = .N + 1
				ReDim Preserve .Kus(.N)
				.Kus(.N) = i
			End With
		Next i
		'
		For j = 1 To MxM.NumSubjects
			With MxM.Subject(j)
				ReDim .K(.N)
				ReDim .Tm(.N)
				ReDim .Tmi(.N)
				For i = 1 To .N
					.K(i) = .Kus(i)
					' A subject's i-th record takes the i-th time point because each subject's
					' records were produced in row order above.
					.Tm(i) = MxM.TmU(i)
					.Tmi(i) = i
				Next i
			End With
		Next j
		' assign null and base values
		'
		For i = 1 To MxM.MR.NumMV
			With MxM.MR.BaseModel.Vars(i)
				.MixedModel.Class_Item.NumCat = MxM.MR.BaseModel.Cat(i).NumC
				ReDim .MixedModel.Class_Item.Cat(.MixedModel.Class_Item.NumCat)
				For j = 1 To .MixedModel.Class_Item.NumCat
					.MixedModel.Class_Item.Cat(j) = CStr(MxM.MR.BaseModel.Cat(i).C(j))
				Next j
				' Convert to Category Index adjusting for null effect
				Select Case .MixedModel.Class_Item.C_Type
					' C_Type picks the base category: 0 gives the first, 1 the last, and 2 to 4
					' give the codes -1 to -3; any other value leaves BaseId unchanged. The clamp
					' below limits only ids larger than NumCat.
					Case 0
						.MixedModel.Class_Item.BaseId = 1
					Case 1
						.MixedModel.Class_Item.BaseId = .MixedModel.Class_Item.NumCat
					Case 2
						.MixedModel.Class_Item.BaseId = -1
					Case 3
						.MixedModel.Class_Item.BaseId = -2
					Case 4
						.MixedModel.Class_Item.BaseId = -3
				End Select
				If .MixedModel.Class_Item.BaseId > .MixedModel.Class_Item.NumCat Then .MixedModel.Class_Item.BaseId = .MixedModel.Class_Item.NumCat
			End With
		Next i
		'
		Return
	End Sub
	''' <summary>
	''' Rebuilds a label from two token lists split on the same separator: each Sout token at a
	''' position i with z(i) = c is replaced by the Sin token at that position. It returns an empty
	''' string when either input is empty, and returns Sout unchanged when either token count
	''' differs from n. Example: Sin tokens (P, Q), Sout tokens (p1, q2), z = (3, 5) and c = 5 give
	''' the tokens (p1, Q), rejoined with the separator.
	''' </summary>
	Function BuildLevelLabel(ByRef Sin As String, ByRef Sout As String, ByRef n As Integer, ByRef z() As Integer, ByRef c As Integer) As String
		Dim s(), t() As String
		Dim nt, i As Integer
		Dim x As String
		'
		If Len(Sin) = 0 Or Len(Sout) = 0 Then
			Return ""
		End If
		'
		nt = SeriesSpecParser.DelTokenComma(Sin, StringTable.GetResourceString(81221), s)
		i = SeriesSpecParser.DelTokenComma(Sout, StringTable.GetResourceString(81221), t)
		If nt = n And i = n Then
			For i = 1 To nt
				If z(i) = c Then t(i) = s(i)
			Next
		Else
			Return Sout
		End If
		x = t(1)
		For i = 2 To n
			x = x & StringTable.GetResourceString(81221) & t(i)
		Next
		BuildLevelLabel = x
		x = ""
	End Function
	''' <summary>
	''' Parses the term list in Mdl.OutModel into Mdl.Terms and one Mdl.df entry per model column.
	''' When present, the intercept is term 1 and column 1; each later term gets as many consecutive
	''' columns as CountDegreesOfFreedom returns, and each column records its level on every
	''' variable of the term. Parsing then finds each interaction's subterms and copies term
	''' constraints onto the columns. An unknown variable name sets Mdl.FormError and returns at
	''' once with the model only partly built.
	''' </summary>
	Sub ParseModelTerms(ByRef c As Integer, ByRef Mdl As ModelTypes.MdlModelType, ByRef Ys As MixedModelTypes.MxM_MDLType)
		Dim L, i, j, k, ii, iterm, iSubterm, ncomp, ifact, ifound, jc, found As Integer
		Dim Xp(), Vp() As String
		Dim nl(), ct(), Lvl(), cTypes() As Integer
		'
		Mdl.NumXs = Mdl.Intercept
		If Len(Mdl.OutModel) > 0 Then
			L = SeriesSpecParser.DelTokenComma(Mdl.OutModel, StringTable.GetResourceString(268915), Xp)
		Else
			L = 0
		End If
		Mdl.NumTerms = L + Mdl.Intercept
		ReDim Mdl.Terms(Mdl.NumTerms)
		For i = 0 To Mdl.NumTerms
			ReDim Mdl.Terms(i).TestInfo.BaseId(2)
			ReDim Mdl.Terms(i).TestInfo.CType_Renamed(2)
			ReDim Mdl.Terms(i).TestInfo.NumLevels(2)
			ReDim Mdl.Terms(i).TestInfo.VarId(2)
		Next
		ReDim Mdl.df(Mdl.NumXs)
		If Mdl.Intercept = 0 Then
			iterm = 0
			ii = 0
		Else
			iterm = 1
			ii = 1
			With Mdl.Terms(iterm)
				.Name = StringTable.GetResourceString(327732)
				.Active = 1
				.Type = 0
				.Order = 1
				.NumDF = 1
				.NumVars = 0
				.NumSubTerms = 0
				ReDim .df(1)
				.df(1) = ii
			End With
			With Mdl.df(ii)
				.Active = 1
				.Term = 1
				.Type = 0
				.NumVars = 0
			End With
		End If
		For i = 1 To L
			If Len(Xp(i)) > 0 Then
				iterm = iterm + 1
				With Mdl.Terms(iterm)
					.Active = 1
					.Name = Xp(i)
					.NumVars = SeriesSpecParser.DelTokenComma(.Name, StringTable.GetResourceString(81221), Vp)
					ReDim .VarId(.NumVars)
					ReDim nl(.NumVars)
					ReDim ct(.NumVars)
					ReDim Lvl(.NumVars)
					ReDim cTypes(.NumVars)
					For j = 1 To .NumVars
						found = 0
						For k = 1 To Mdl.NumXVars
							' Only the model's variable name is upper-cased here, so the term text
							' must already be upper case to match.
							If Vp(j) = UCase(Mdl.Vars(k).VarName) Then
								found = k
								Exit For
							End If
						Next
						If found = 0 Then
							Mdl.FormError = StringTable.GetResourceString(2328930) & Vp(j) & StringTable.GetResourceString(2328957)
							Exit Sub
						Else
							.VarId(j) = found
							nl(j) = Mdl.Vars(found).NumLevels
							cTypes(j) = Mdl.Vars(found).C_Type
						End If
						' A variable reported with no levels is counted as one, so nl never holds
						' 0 or less when passed on.
						If nl(j) < 1 Then nl(j) = 1
						ct(j) = -99
					Next
					Call ContrastStatistics.CountDegreesOfFreedom(.NumDF, .NumVars, Lvl, nl, ct, cTypes)
					Mdl.NumXs = Mdl.NumXs + .NumDF
					ReDim Preserve Mdl.df(Mdl.NumXs)
					ReDim .df(.NumDF)
					' Each column stores the current level combination Lvl, and IncrementWithCarry
					' then advances Lvl to the next combination for the following column.
					For k = 1 To .NumDF
						ii = ii + 1
						.df(k) = ii
						With Mdl.df(ii)
							.NumVars = Mdl.Terms(iterm).NumVars
							.Active = 1
							.Term = iterm
							ReDim .VarId(Mdl.Terms(iterm).NumVars)
							ReDim .Lvl(Mdl.Terms(iterm).NumVars)
							ReDim .SubjectType(Mdl.Terms(iterm).NumVars)
							For j = 1 To Mdl.Terms(iterm).NumVars
								.VarId(j) = Mdl.Terms(iterm).VarId(j)
								.Lvl(j) = Lvl(j)
								.SubjectType(j) = Mdl.Vars(Mdl.Terms(iterm).VarId(j)).SubjectType
							Next
						End With
						' increment the df counter
						Call ContrastStatistics.IncrementWithCarry(.NumVars, Lvl, nl, ct)
					Next
				End With
			End If
		Next i
		'
		For iterm = 1 To Mdl.NumTerms
			With Mdl.Terms(iterm)
				' Set Up VariableType
				Select Case .NumVars
					Case 0
						.NameCase = .Name
					Case 1
						.NameCase = Mdl.Vars(.VarId(1)).VarName
					Case Else
						For i = 1 To .NumVars
							.NameCase = .NameCase & Mdl.Vars(.VarId(i)).VarName
							If i < .NumVars Then .NameCase = .NameCase & StringTable.GetResourceString(81221)
						Next
						' Determine subterms
						ReDim .SubTerms(Mdl.NumTerms)
						.NumSubTerms = 0
						' A subterm is any other term whose variables all belong to this term: for
						' a term on A, B and C, the terms on A, on A and B, and on B and C
						' qualify, but a term on A and D does not. The check stops at the first
						' missing variable, and the ncomp > 0 test excludes terms with no
						' variables, such as the intercept.
						For iSubterm = 1 To Mdl.NumTerms
							If iterm <> iSubterm Then
								ncomp = 0
								For ifact = 1 To Mdl.Terms(iSubterm).NumVars
									k = Mdl.Terms(iSubterm).VarId(ifact)
									ifound = 0
									For jc = 1 To .NumVars
										If .VarId(jc) = k Then
											ifound = 1
											ncomp = ncomp + 1
											Exit For
										End If
									Next
									If ifound = 0 Then Exit For
								Next
								If ncomp = Mdl.Terms(iSubterm).NumVars And ncomp > 0 Then
									.NumSubTerms = .NumSubTerms + 1
									.SubTerms(.NumSubTerms) = iSubterm
								End If
							End If
						Next
						If .NumSubTerms > 0 Then ReDim Preserve .SubTerms(.NumSubTerms)
				End Select
			End With
		Next
		' Copy variable constraint information to GLM
		'
		For iterm = 1 To Mdl.NumTerms
			Call TermVariableChecker.BuildTermVarIds(iterm, Mdl)
		Next iterm
		' Each column takes a clone of its term's V, so each column can hold its own ClassLvl
		' below.
		For ii = 1 To Mdl.NumXs
			With Mdl.df(ii)
				.V = CType(Mdl.Terms(.Term).V.Clone(), ModelTypes.MLVarCCType)
			End With
		Next
		For ii = 1 To Mdl.NumXs
			With Mdl.df(ii)
				ReDim .V.ClassLvl(.V.NumClassVars)
				' ClassLvl(k) is the column's level on the k-th class variable, found by matching
				' variable ids against the column's own variable list; a class variable that is
				' not in that list keeps 0.
				For k = 1 To .V.NumClassVars
					For j = 1 To .NumVars
						If .VarId(j) = .V.ClassVarId(k) Then
							.V.ClassLvl(k) = .Lvl(j)
							Exit For
						End If
					Next
				Next
			End With
		Next
		'
		Return
	End Sub
	''' <summary>
	''' Finds the two-term GU of random component i1 that links columns i2 and jf of MdlR(i1), and
	''' returns its index or 0. C gets the column with fewer variables; a tie puts jf in C. Each
	''' side's subject level is the Lvl of its last subject-type variable, defaulting to -1 for C
	''' and 0 for C2, so two columns without subject variables never match. Otherwise the GUid pair
	''' is matched in either order.
	''' </summary>
	Function FindCovarianceIndex(ByRef i1 As Integer, ByRef i2 As Integer, ByRef jf As Integer, ByRef MxM As MixedModelTypes.MxM_Type) As Integer
		Dim i, n, iv, kv, k1, k2, l1, l2, v1, v2, v3, v4, vf As Integer
		Dim C As ModelTypes.MLDFType
		Dim C2 As ModelTypes.MLDFType
		'
		If MxM.MdlR(i1).df(i2).NumVars < MxM.MdlR(i1).df(jf).NumVars Then
			C = CType(MxM.MdlR(i1).df(i2).Clone(), ModelTypes.MLDFType)
			C2 = CType(MxM.MdlR(i1).df(jf).Clone(), ModelTypes.MLDFType)
		Else
			C = CType(MxM.MdlR(i1).df(jf).Clone(), ModelTypes.MLDFType)
			C2 = CType(MxM.MdlR(i1).df(i2).Clone(), ModelTypes.MLDFType)
		End If
		v2 = 0
		v4 = C.NumVars
		v3 = C2.NumVars
		k1 = -1
		k2 = 0
		For iv = 1 To v4
			If C.SubjectType(iv) = 1 Then k1 = C.Lvl(iv)
		Next
		For kv = 1 To v3
			If C2.SubjectType(kv) = 1 Then k2 = C2.Lvl(kv)
		Next
		If k1 = k2 Then
			l1 = C.GUid
			l2 = C2.GUid
			i = 0
			For iv = 1 To MxM.GR(i1).NumGU
				If MxM.GR(i1).GU(iv).NumTrms = 2 Then
					v1 = MxM.GR(i1).GU(iv).Trm(1).GUid
					vf = MxM.GR(i1).GU(iv).Trm(2).GUid
					n = 0
					If v1 = l1 And vf = l2 Then n = 1
					If v1 = l2 And vf = l1 Then n = 1
					If n = 1 Then
						i = iv
						Exit For
					End If
				End If
			Next
			v2 = i
		End If
		FindCovarianceIndex = v2
	End Function
	''' <summary>
	''' Builds one MxM.S record per subject, holding its fixed design rows Xi, responses Yi, random
	''' rows Zr and each row's random and repeated group levels, by refilling the scratch Sd(0). It
	''' also sets NX, nz, MaxNi (the largest subject size) and NT (the total rows). It reads
	''' Subject(...).K from InitializeData and the models parsed by PrepareModels.
	''' </summary>
	Sub BuildSubjectData(ByRef MxM As MixedModelTypes.MxM_Type)
		Dim NumZ, n, N_Ti, i, j, Col, ir, a, isub, N_Rows As Integer
		Dim Sd(0) As MixedModelTypes.MxM_SDataType
		Dim zba(), s() As Double
		Dim Zb As MixedModelTypes.MxM_ZrType

		ReDim MxM.S(MxM.NumSubjects)
		Sd(0).NX = MxM.MdlF.NumXs
		Sd(0).nz = 0
		For i = 1 To MxM.NumRandom
			Sd(0).nz = Sd(0).nz + MxM.MdlR(i).NumXs
		Next i
		NumZ = Sd(0).nz
		MxM.nz = NumZ
		' BuildDesignVector with a = 0 returns the NX fixed values followed by the response, so
		' the response sits at position NX + 1.
		Col = Sd(0).NX + 1
		N_Rows = Sd(0).NX
		MxM.NX = N_Rows
		MxM.nz = NumZ
		MxM.MaxNi = 0
		MxM.NT = 0
		For isub = 1 To MxM.NumSubjects
			N_Ti = MxM.Subject(isub).N
			If N_Ti > MxM.MaxNi Then MxM.MaxNi = N_Ti
			Sd(0).Ni = N_Ti
			MxM.NT = MxM.NT + N_Ti
			Sd(0).Subject = isub
			ReDim Sd(0).Xi(N_Ti, N_Rows)
			ReDim Sd(0).zi(N_Ti)
			ReDim Sd(0).Zr(N_Ti)
			ReDim Sd(0).Yi(N_Ti)
			ReDim Sd(0).Ri(N_Ti)
			ReDim Sd(0).Row(N_Ti)
			For i = 1 To N_Ti
				n = 0
				'
				Sd(0).Ri(i).grp = New Integer(MxM.NumRepeated) {}
				Sd(0).zi(i).grp = New Integer(MxM.NumRandom) {}
				Sd(0).zi(i).i = New Integer(NumZ) {}
				Sd(0).zi(i).Z = New Double(NumZ) {}
				ir = MxM.Subject(isub).K(i)    ' current row
				Sd(0).Row(i) = ir
				'  get x and z values
				a = 0
				Call MixedModelReports.BuildDesignVector(a, ir, MxM, zba, Zb)
				For j = 1 To N_Rows
					Sd(0).Xi(i, j) = zba(j)
				Next j
				Sd(0).Yi(i) = zba(Col)
				a = 1
				Call MixedModelReports.BuildDesignVector(a, ir, MxM, s, Sd(0).Zr(i))
				'*** set Random and Repeated group indexes
				For j = 1 To MxM.NumRandom
					If MxM.Random(j).GroupVar.Id > 0 Then Sd(0).zi(i).grp(j) = MxM.Raw(ir).i(MxM.Random(j).GroupVar.IRawPos)
					' With no grouping variable, or a level of 0, the row falls in group 1,
					' matching the floor of 1 that PrepareModels puts on NumGrpLevels.
					If Sd(0).zi(i).grp(j) = 0 Then Sd(0).zi(i).grp(j) = 1
				Next j
				For j = 1 To MxM.NumRepeated
					If MxM.Repeated(j).GroupVar.Id > 0 Then Sd(0).Ri(i).grp(j) = MxM.Raw(ir).i(MxM.Repeated(j).GroupVar.IRawPos)
					If Sd(0).Ri(i).grp(j) = 0 Then Sd(0).Ri(i).grp(j) = 1
				Next j
			Next i
			' The subject is stored as a clone of the scratch record rather than the record
			' itself, because Sd(0) is refilled for the next subject.
			MxM.S(isub) = CType(Sd(0).Clone(), MixedModelTypes.MxM_SDataType)
		Next isub
		'
		Return
	End Sub
	''' <summary>
	''' Resets Pool(0) and Pool(1) to clones of a new pool whose Subject array has indexes 0 to 3.
	''' It then runs the standard solution for SolutionType 0 or 4 and the alternate one otherwise,
	''' and stores the elapsed DateAndTime.Timer seconds in DE.Time.
	''' </summary>
	Sub RunAnalysis(ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)
		Dim Pool(0) As MixedModelTypes.MxM_PoolType
		Dim t0, t1 As Object
		'
		ReDim Pool(0).Subject(3)
		MxM.Pool(0) = CType(Pool(0).Clone(), MixedModelTypes.MxM_PoolType)
		MxM.Pool(1) = CType(Pool(0).Clone(), MixedModelTypes.MxM_PoolType)
		t0 = DateAndTime.Timer
		Select Case MxM.SolutionType
			Case 0, 4
				Call TestStatisticCalculator.RunStandardSolution(MxM, Panel)
			Case Else
				Call TestStatisticCalculator.RunAlternateSolution(MxM, Panel)
		End Select
		t1 = DateAndTime.Timer
		MxM.DE.Time = CDbl(t1 - t0)
	End Sub
	''' <summary>
	''' Writes slot ip of a covariance cell (1 or 2 for variances, 3 for the correlation, as
	''' FillDerivativeMatrix reads them) and sets the cell's formula. Every call for a given cell
	''' passes the same formula, so repeated writes agree.
	''' </summary>
	Sub SetDerivativeParameter(ByRef ip As Integer, ByRef formula As Integer, ByRef plistId As Integer, ByRef coef As Double, ByRef power As Double, ByRef value As Double, ByRef detail As MixedModelTypes.MxM_ViiDetailType)
		detail.Formula = formula
		With detail.Parm(ip)
			.PListId = plistId
			.Coef = coef
			.Power = power
			.Value = value
		End With
	End Sub
	''' <summary>
	''' Fills D for one covariance cell from its formula: D(i, 0) = D(0, i) is the first derivative
	''' with respect to slot i, and D(i, j) is the second derivative. Formula 0 means the cell
	''' equals its variance, so D(0,1) = D(1,0) = 1. Formula 1 is v1 * rho^p, and formula 2 is
	''' sqrt(|v1|) * sqrt(|v2|) * rho^p. When rho or a needed variance is 0, nothing is written.
	''' </summary>
	Sub FillDerivativeMatrix(ByRef detail As MixedModelTypes.MxM_ViiDetailType)
		Dim pw, ratio, pwr, rho, v1, v2, s1, s2 As Double
		'
		With detail
			Select Case .Formula
				Case 0
					.D(0, 1) = 1.0
					.D(1, 0) = 1.0
				Case 1
					rho = .Parm(3).Value
					pwr = .Parm(3).Power
					v1 = .Parm(1).Value
					If rho <> 0.0 And v1 <> 0.0 Then
						pw = RaiseToPower(rho, pwr)
						ratio = pw / rho
						' Example for formula 1: v1 = 4, rho = 0.5 and p = 2 give D(1,0) = 0.25,
						' D(3,0) = 4, D(1,3) = 1 and D(3,3) = 8, the derivatives of 4 * rho^2.
						If pwr = 1.0 Then
							.D(1, 0) = rho
							.D(3, 0) = v1
						Else
							.D(1, 0) = pw
							.D(3, 0) = pwr * v1 * ratio
						End If
						.D(0, 1) = .D(1, 0)
						.D(0, 3) = .D(3, 0)
						If pwr = 1.0 Then
							.D(1, 1) = 0.0
							.D(3, 3) = 0.0
							.D(1, 3) = 1.0
						Else
							.D(1, 1) = 0.0
							.D(3, 3) = pwr * (pwr - 1.0) * v1 * ratio / rho
							.D(1, 3) = pwr * ratio
						End If
						.D(3, 1) = .D(1, 3)
					End If
				Case 2
					rho = .Parm(3).Value
					pwr = .Parm(3).Power
					v1 = .Parm(1).Value
					v2 = .Parm(2).Value
					If v1 <> 0.0 And v2 <> 0.0 And rho <> 0.0 Then
						' Example for formula 2: v1 = 4, v2 = 9, rho = 0.5 and p = 1 give s1 = 2,
						' s2 = 3, D(1,0) = 0.375, D(2,0) = 1/6 and D(3,0) = 6. A negative rho with
						' a non-integer p gets pw = 0 from RaiseToPower, which zeroes every
						' derivative built on pw.
						pw = RaiseToPower(rho, pwr)
						ratio = pw / rho
						s1 = Math.Sqrt(Math.Abs(v1))
						s2 = Math.Sqrt(Math.Abs(v2))
						If s1 > 0.0 Then .D(1, 0) = s2 / s1 * pw / 2.0
						If s2 > 0.0 Then .D(2, 0) = s1 / s2 * pw / 2.0
						.D(3, 0) = pwr * s1 * s2 * pw / rho
						.D(0, 1) = .D(1, 0)
						.D(0, 2) = .D(2, 0)
						.D(0, 3) = .D(3, 0)
						.D(1, 1) = -0.25 / s1 ^ 3 * s2 * pw
						.D(2, 2) = -0.25 / s2 ^ 3 * s1 * pw
						.D(3, 3) = pwr * (pwr - 1.0) * s1 * s2 * ratio / rho
						.D(1, 2) = 0.25 / s1 / s2 * pw
						.D(1, 3) = pwr / 2.0 / s1 * s2 * ratio
						.D(2, 3) = pwr / 2.0 * s1 / s2 * ratio
						.D(2, 1) = .D(1, 2)
						.D(3, 1) = .D(1, 3)
						.D(3, 2) = .D(2, 3)
					End If
			End Select
		End With
	End Sub
	''' <summary>
	''' Lists every combination of levels of nc identifiers, with the last identifier changing
	''' fastest. With n = (2, 3), p = 6, row 1 of zc is 1,1,1,2,2,2 and row 2 is 1,2,3,1,2,3. n(0)
	''' is overwritten with p, and nc = 0 gives p = 1.
	''' </summary>
	Sub BuildCombinationTable(ByRef nc As Integer, ByRef n() As Integer, ByRef p As Integer, ByRef zc(,) As Integer)
		' Build the extended loop pattern
		'  zc(i, j) holds the level of identifier i at position j
		'  n holds the number of categories for each identifier; n(0) returns the number of positions
		Dim k, kt, j, ic, i1 As Integer
		'
		p = 1
		For k = 1 To nc
			p = p * n(k)
		Next k
		n(0) = p
		'
		ReDim zc(nc, p)
		For ic = 1 To nc
			i1 = 1
			' i1 is the number of consecutive positions that keep the same level of identifier ic:
			' the product of the category counts of the identifiers after it.
			For k = ic + 1 To nc
				i1 = i1 * n(k)
			Next k
			k = 0
			kt = 1
			For j = 1 To p
				k = k + 1
				If k > i1 Then
					k = 1
					kt = kt + 1
				End If
				If kt > n(ic) Then kt = 1
				zc(ic, j) = kt
			Next j
		Next ic
	End Sub
	''' <summary>
	''' Returns the first position in ii(1..m) that holds n, so duplicates resolve to the earliest
	''' one; returns 0 when n is absent or m &lt; 1.
	''' </summary>
	Function FindIndexOf(ByRef m As Integer, ByRef n As Integer, ByRef ii() As Integer) As Integer
		' returns location of n in ii
		Dim locatex, i As Integer
		locatex = 0
		For i = 1 To m
			If n = ii(i) Then
				locatex = i
				Exit For
			End If
		Next
		Return locatex
	End Function
	''' <summary>
	''' Computes x^p for the correlation powers used by FillDerivativeMatrix. x = 0 gives 0 even
	''' when p = 0, because that test comes first; otherwise p = 0 gives 1. A non-integer p gives
	''' x^p for positive x and 0 for negative x, where ^ would return NaN. A whole p is computed by
	''' multiplication, and a p within 1e-10 of an integer counts as that integer, so p =
	''' 2.00000000001 gives x * x.
	''' </summary>
	Function RaiseToPower(ByRef x As Double, ByRef p As Double) As Double
		Dim d, e As Integer
		Dim g As Double
		'
		If x = 0.0 Then
			g = 0.0
		ElseIf p = 0.0 Then
			g = 1.0
		ElseIf IsWholeNumber(p) = 0 Then
			If x > 0.0 Then
				g = x ^ p
			Else
				g = 0.0
			End If
		Else
			Select Case p
				Case 0.0
					g = 1.0
				Case 1.0
					g = x
				Case 2.0
					g = x * x
				Case 3.0
					g = x * x * x
				Case 4.0
					g = x * x * x * x
				Case Else
					g = 1.0
					e = CInt(p)
					For d = 1 To e
						g = g * x
					Next d
			End Select
		End If
		RaiseToPower = g
	End Function
End Module
