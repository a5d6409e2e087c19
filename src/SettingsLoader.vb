' Turns the values in a panel's control array into a mixed-model setup, then fits covariance
' parameters by maximizing a likelihood. LoadModelSettings runs first. It fills the shared Mxm
' record with options, the fifteen model terms, factor records built by ParseFactors, and the
' random and repeated specifications, stopping early with Mxm.FormError set on bad input.
' SearchLikelihoodStep then takes one step for a pool member: TransferSolution copies its
' parameters into Mxm.PList, and ComputeLikelihood scores each trial by combining
' BuildSubjectIndexPairs and BuildInformationMatrix per subject before inverting. ComputeResiduals
' uses the estimates B that ComputeLikelihood leaves in the pool.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Module SettingsLoader
	
	''' <summary>
	''' Obj is changed as well as read: interaction toggles Obj(341) through Obj(387) are cleared or
	''' set before the terms are built. Callers should test Mxm.FormError afterwards, since several
	''' checks leave by Exit Sub with Mxm only partly filled.
	''' </summary>
	Public Sub LoadModelSettings(ByRef Mxm As MixedModelTypes.MxM_Type, ByRef Obj() As PanelObjects.PanelObjType, ByRef Frm As Pass2023.PanelFrm)
		
		' The seed is read and initialised first, so a seed error stops the load before any other
		' field is touched.
		Mxm.RandomSeed = MathHelper.ToDbl(Obj(39).Values2(0))
		RandomSource.InitSeed(Mxm.RandomSeed, Mxm.SeedWasGenerated, Mxm.FormError)
		If Mxm.FormError <> "" Then Exit Sub
		Mxm.NumSims = CInt(MathHelper.ToDbl(Obj(4).Values2(0)))
		Mxm.SimAlpha = MathHelper.ToDbl(Obj(22).Values2(0))
		' Out-of-range values fall back to 0.05: 0.5 becomes 0.05, while 0.01 is kept.
		If Mxm.SimAlpha < 0.001 Or Mxm.SimAlpha > 0.3 Then Mxm.SimAlpha = 0.05
		' The label shows a percent, e.g. 0.05 gives 100 * 0.95 = 95 formatted with the resource
		' pattern, followed by a resource suffix.
		Mxm.SimAlphaStr = VB.Format(100 * (1 - Mxm.SimAlpha), StringTable.GetResourceString(27325)) & StringTable.GetResourceString(53004)
		'''''''''''''''''''''''''''''''''''''
		
		Dim MdlRow() As PanelObjects.FactorType
		Dim MdlCol() As PanelObjects.FactorType
		Dim MdlParms As String
		Dim NumMdlRows, NumMdlCols As Integer
		Dim RangeLo, RangeHi As Integer
		Dim PO As PanelObjects.PanelObjType
		MdlParms = VB.UCase(VB.Trim(CStr(Obj(3).Values2(0))))
		
		' ParseSequence returns the number of values it stored in Mxm.Alphas; any error text it
		' produces is replaced by one fixed resource message.
		Mxm.NumAlphas = FormLauncher.ParseSequence(MdlParms, 0.7, 0.000001, Mxm.Alphas, 4, 0, Mxm.FormError, "", True, 0)
		If Len(Mxm.FormError) > 0 Then
			Mxm.FormError = StringTable.GetResourceString(2319691)
			Exit Sub
		End If
		'''''''''''''''''''''''''''''''''''''
		If MathHelper.ToDbl(Obj(300).Values2(0)) < 2 Then
			Obj(341).Values2(0) = 0
			Obj(347).Values2(0) = 0
			Obj(352).Values2(0) = 0
			Obj(371).Values2(0) = 0
			Obj(375).Values2(0) = 0
			Obj(379).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If MathHelper.ToDbl(Obj(306).Values2(0)) < 2 Then
			Obj(341).Values2(0) = 0
			Obj(357).Values2(0) = 0
			Obj(362).Values2(0) = 0
			Obj(371).Values2(0) = 0
			Obj(375).Values2(0) = 0
			Obj(383).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If MathHelper.ToDbl(Obj(312).Values2(0)) < 2 Then
			Obj(347).Values2(0) = 0
			Obj(357).Values2(0) = 0
			Obj(367).Values2(0) = 0
			Obj(371).Values2(0) = 0
			Obj(379).Values2(0) = 0
			Obj(383).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If MathHelper.ToDbl(Obj(318).Values2(0)) < 2 Then
			Obj(352).Values2(0) = 0
			Obj(362).Values2(0) = 0
			Obj(367).Values2(0) = 0
			Obj(375).Values2(0) = 0
			Obj(379).Values2(0) = 0
			Obj(383).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		' A two-way toggle that is off clears each three-way toggle containing it and the four-way
		' toggle, and the single-line checks below let any cleared three-way clear the four-way.
		' This must follow the per-term blocks so their clearing cascades upward.
		If Obj(341).Values2(0) = 0 Then
			Obj(371).Values2(0) = 0
			Obj(375).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If Obj(347).Values2(0) = 0 Then
			Obj(371).Values2(0) = 0
			Obj(379).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If Obj(352).Values2(0) = 0 Then
			Obj(375).Values2(0) = 0
			Obj(379).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If Obj(357).Values2(0) = 0 Then
			Obj(371).Values2(0) = 0
			Obj(383).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If Obj(362).Values2(0) = 0 Then
			Obj(375).Values2(0) = 0
			Obj(383).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If Obj(367).Values2(0) = 0 Then
			Obj(379).Values2(0) = 0
			Obj(383).Values2(0) = 0
			Obj(387).Values2(0) = 0
		End If
		If Obj(371).Values2(0) = 0 Then Obj(387).Values2(0) = 0
		If Obj(375).Values2(0) = 0 Then Obj(387).Values2(0) = 0
		If Obj(379).Values2(0) = 0 Then Obj(387).Values2(0) = 0
		If Obj(383).Values2(0) = 0 Then Obj(387).Values2(0) = 0
		Mxm.Mdl.BaselineMean = MathHelper.ToDbl(Obj(7).Values2(0))
		' These display flags are forced to 1, so the test below always sets ShowPlots to 1.
		Mxm.ShowRS = 1
		Mxm.ShowPlotType1 = 1
		Mxm.ShowPlotType2 = 1
		Mxm.ShowPlotType3 = 1
		Mxm.ShowNotes = CInt(Obj(26).Values2(0))
		If Mxm.ShowPlotType1 > 0 Or Mxm.ShowPlotType2 > 0 Or Mxm.ShowPlotType3 > 0 Then Mxm.ShowPlots = 1
		' Alpha is read from the same control as SimAlpha but is not range-checked.
		Mxm.Alpha = MathHelper.ToDbl(Obj(22).Values2(0))
		Mxm.Dbl = CInt(Obj(8).Values2(0))
		' A panel value of 1 gives 0; every other value gives 2.
		If Mxm.Dbl = 1 Then Mxm.Dbl = 0 Else Mxm.Dbl = 2
		Mxm.DFmtB = CInt(Obj(45).Values2(0))
		Mxm.DFmtP = CInt(Obj(46).Values2(0))
		Mxm.DFmtM = CInt(Obj(45).Values2(0))
		Mxm.DFmtV = CInt(Obj(66).Values2(0))
		' The raw value is stored and then remapped: 0 and 3 swap, 1 and 2 swap, 4 stays 4, and
		' any other value keeps the raw number. A panel value of 1 yields SolutionType 2.
		Mxm.SolutionType = CInt(Obj(6).Values2(0))
		Select Case Obj(6).Values2(0)
			Case 0
				Mxm.SolutionType = 3
			Case 1
				Mxm.SolutionType = 2
			Case 2
				Mxm.SolutionType = 1
			Case 3
				Mxm.SolutionType = 0
			Case 4
				Mxm.SolutionType = 4
		End Select
		Dim s As String
		s = CStr(Obj(151).Values2(0))
		Mxm.Azero = CDbl(s) '*** Converts to environment decimal separator BEFORE assign to DOUBLE field
		Mxm.Nr.MaxFSIters = CInt(MathHelper.ToDbl(Obj(142).Values2(0)))
		Mxm.Nr.MaxNRIters = CInt(MathHelper.ToDbl(Obj(143).Values2(0)))
		Mxm.Nr.Lambda = MathHelper.ToDbl(Obj(144).Values2(0))
		Mxm.Nr.Azero = Mxm.Azero
		Mxm.ZeroVar = MathHelper.ToDbl(Obj(152).Values2(0))
		Mxm.ZeroCorr = MathHelper.ToDbl(Obj(153).Values2(0))
		Mxm.DE.Mutate1 = 0.0#
		Mxm.DE.NumSupers = 1
		Mxm.DE.NumIndPerParm = CInt(MathHelper.ToDbl(Obj(149).Values2(0)))
		Mxm.DE.NumInitialPool = 100
		' MinIters and MutDecrease read Obj(143) and Obj(144), the same controls as MaxNRIters and
		' Lambda above.
		Mxm.DE.MinIters = CInt(MathHelper.ToDbl(Obj(143).Values2(0)))
		Mxm.DE.MutDecrease = MathHelper.ToDbl(Obj(144).Values2(0))
		Mxm.DE.MaxIters = CInt(MathHelper.ToDbl(Obj(150).Values2(0)))
		Mxm.DE.Inheritance = MathHelper.ToDbl(Obj(146).Values2(0))
		Mxm.DE.Mutate = MathHelper.ToDbl(Obj(147).Values2(0))
		' SolutionType 0 comes from panel value 3, and only then is MinObj taken from Obj(148).
		If Mxm.SolutionType = 0 Then
			Mxm.DE.MinObj = MathHelper.ToDbl(Obj(148).Values2(0))
		Else
			Mxm.DE.MinObj = MathHelper.ToDbl(Obj(145).Values2(0))
		End If
		Mxm.NumGReTries = CInt(MathHelper.ToDbl(Obj(154).Values2(0)))
		Mxm.Deriv.Prec = 0.000006
		' Sign gives -1, 0 or 1; TransferSolution passes this to TransformParameter for
		' correlation parameters.
		Mxm.CorrPositive = System.Math.Sign(Obj(225).Values2(0))
		Mxm.MaxTimeDiff = System.Math.Abs(CDbl(Obj(294).Values2(0)))
		' Fifteen terms: four main terms and eleven interactions (six pairs, four triples, one
		' four-way); Term is used from index 1.
		Mxm.Mdl.NumTerms = 4 + 11
		ReDim Mxm.Mdl.Term(Mxm.Mdl.NumTerms)
		Mxm.Mdl.Term(1).Label = StringTable.GetResourceString(3505)
		Mxm.Mdl.Term(2).Label = StringTable.GetResourceString(3485)
		Mxm.Mdl.Term(3).Label = StringTable.GetResourceString(3465)
		Mxm.Mdl.Term(4).Label = StringTable.GetResourceString(3428)
		Mxm.Mdl.Term(5).Label = StringTable.GetResourceString(1266914)
		Mxm.Mdl.Term(6).Label = StringTable.GetResourceString(1266921)
		Mxm.Mdl.Term(7).Label = StringTable.GetResourceString(2319821)
		Mxm.Mdl.Term(8).Label = StringTable.GetResourceString(1266928)
		Mxm.Mdl.Term(9).Label = StringTable.GetResourceString(2319828)
		Mxm.Mdl.Term(10).Label = StringTable.GetResourceString(2319835)
		Mxm.Mdl.Term(11).Label = StringTable.GetResourceString(1266935)
		Mxm.Mdl.Term(12).Label = StringTable.GetResourceString(2319842)
		Mxm.Mdl.Term(13).Label = StringTable.GetResourceString(2319853)
		Mxm.Mdl.Term(14).Label = StringTable.GetResourceString(2319864)
		Mxm.Mdl.Term(15).Label = StringTable.GetResourceString(2319875)
		Mxm.Mdl.MeansMatrix = CInt(Obj(56).Values2(0))
		Dim LoopIndex, VRowIndex As Integer
		' Each call hands SetTermPatterns a term number and its panel index; the indices step by 6
		' from 300.
		VRowIndex = 1
		LoopIndex = 300
		TestBuilder.SetTermPatterns(VRowIndex, LoopIndex, Mxm, Obj, Frm)
		VRowIndex = 2
		LoopIndex = 306
		TestBuilder.SetTermPatterns(VRowIndex, LoopIndex, Mxm, Obj, Frm)
		VRowIndex = 3
		LoopIndex = 312
		TestBuilder.SetTermPatterns(VRowIndex, LoopIndex, Mxm, Obj, Frm)
		VRowIndex = 4
		LoopIndex = 318
		TestBuilder.SetTermPatterns(VRowIndex, LoopIndex, Mxm, Obj, Frm)
		' With a means matrix, every interaction whose main terms are all Active is switched on;
		' multiplying the Active flags acts as AND because any zero gives a zero (False) product.
		' This can set toggles the clearing passes turned off. With terms 1 and 3 the only active
		' main terms, only Obj(347) is set and the others keep their earlier values.
		If Mxm.Mdl.MeansMatrix = 1 Then
			Mxm.Mdl.MeansIn = CStr(Obj(118).Values2(0))
			'Example:    color   shape  size
			'           1      1      1
			'           1      1      1
			'           1      1      1
			
			'Solution?:  C      S      SZ        SCZ
			'sum(c1s1z1)            (c1s1z1)
			'sum            (c1s1z2)
			'sum        (c1s2z1)
			'sum    (c1s2z2)
			'sum                (c2s1z1)
			'sum            (c2s1z2)
			'sum        (c2s2z1)
			'sum    (c2s2z2)
			'sum            (c3s1z1)
			'sum        (c3s1z2)
			'sum    (c3s2z1)
			'sum (c3s2z2)
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(2).Active Then
				Obj(341).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(3).Active Then
				Obj(347).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(4).Active Then
				Obj(352).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(2).Active * Mxm.Mdl.Term(3).Active Then
				Obj(357).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(2).Active * Mxm.Mdl.Term(4).Active Then
				Obj(362).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(3).Active * Mxm.Mdl.Term(4).Active Then
				Obj(367).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(2).Active * Mxm.Mdl.Term(3).Active Then
				Obj(371).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(2).Active * Mxm.Mdl.Term(4).Active Then
				Obj(375).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(3).Active * Mxm.Mdl.Term(4).Active Then
				Obj(379).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(2).Active * Mxm.Mdl.Term(3).Active * Mxm.Mdl.Term(4).Active Then
				Obj(383).Values2(0) = 1
			End If
			If Mxm.Mdl.Term(1).Active * Mxm.Mdl.Term(2).Active * Mxm.Mdl.Term(3).Active * Mxm.Mdl.Term(4).Active Then
				Obj(387).Values2(0) = 1
			End If
		End If
		' The grid size comes from level counts: terms 1 and 2 span columns, terms 3 and 4 rows,
		' so 3 and 2 levels in terms 1 and 2 give 6 columns.
		Mxm.Mdl.NumCols = Mxm.Mdl.Term(1).NumLevels * Mxm.Mdl.Term(2).NumLevels
		Mxm.Mdl.NumRows = Mxm.Mdl.Term(3).NumLevels * Mxm.Mdl.Term(4).NumLevels
		' In each SetTermItems call the first argument is the term number (5 to 15), the second
		' the interaction's toggle index and the third that index plus 3, e.g. 5, 341, 344; the
		' variables change roles between calls, but the argument positions keep the same meaning.
		VRowIndex = 5
		LoopIndex = 341
		Dim ct As Integer
		ct = 344
		TestBuilder.SetTermItems(VRowIndex, LoopIndex, ct, Mxm, Obj)
		ct = 6
		VRowIndex = 347 '* Make a list of Cell Indicators
		LoopIndex = 350
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 7
		VRowIndex = 352
		LoopIndex = 355
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 8
		VRowIndex = 357
		LoopIndex = 360
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 9
		VRowIndex = 362
		LoopIndex = 365
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 10
		VRowIndex = 367
		LoopIndex = 370
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 11
		VRowIndex = 371
		LoopIndex = 374
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 12
		VRowIndex = 375
		LoopIndex = 378
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 13
		VRowIndex = 379
		LoopIndex = 382
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 14
		VRowIndex = 383
		LoopIndex = 386
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		ct = 15
		VRowIndex = 387
		LoopIndex = 390
		TestBuilder.SetTermItems(ct, VRowIndex, LoopIndex, Mxm, Obj)
		
		' Interaction patterns come either from the toggles or from a means matrix read from the
		' spreadsheet; the extended patterns and difference combinations are then built from
		' whichever was made.
		If Mxm.Mdl.MeansMatrix = 0 Then
			TestBuilder.BuildInteractionPatterns(Mxm)
		Else
			DifferenceSolver.BuildMeansMatrix(Mxm, Frm.Spreadsheet)
		End If
		TestBuilder.BuildExtendedPatterns(Mxm)
		TestBuilder.BuildDDiffCombos(Mxm)
		' Combo is sized only after BuildDDiffCombos so that it matches the count the following
		' loop uses.
		ReDim Mxm.Mdl.Combo(Mxm.Mdl.NumDDiffCombos)
		Dim CRow As Integer
		For CRow = 1 To Mxm.Mdl.NumDDiffCombos
			ModelBuilder.BuildComboMeans(CRow, Mxm)
		Next CRow
		' Each reader can set FormError, and the load stops there before using partly read data.
		ModelBuilder.ReadVarianceMatrices(Mxm, Obj, Frm)
		If Len(Mxm.FormError) > 0 Then Exit Sub
		ModelBuilder.ReadSampleSizes(Mxm, Obj, Frm)
		If Len(Mxm.FormError) > 0 Then Exit Sub
		Mxm.Fixed.Intercept = 1
		Mxm.LikeType = CInt(Obj(5).Values2(0))
		Mxm.Mdl.MaxActiveTerm = 0
		Mxm.Mdl.NumTermsUsed = 0
		ReDim Mxm.Mdl.TermUsed(15)
		Dim TLoop As Integer
		' Active terms are packed into TermUsed(1..NumTermsUsed) in index order, and MaxActiveTerm
		' records the highest active index. With terms 1, 2 and 5 active, NumTermsUsed is 3,
		' TermUsed holds terms 1, 2 and 5, and MaxActiveTerm is 5.
		For TLoop = 1 To 15
			If Mxm.Mdl.Term(TLoop).Active = 1 Then
				Mxm.Mdl.NumTermsUsed = Mxm.Mdl.NumTermsUsed + 1
				Mxm.Mdl.Term(TLoop).TrmUsed = TLoop
				Mxm.Mdl.Term(TLoop).LabelNoStar = Mxm.Mdl.Term(TLoop).Label
				NumberFormatter.RemoveChars(Mxm.Mdl.Term(TLoop).LabelNoStar, StringTable.GetResourceString(81221))
				Mxm.Mdl.TermUsed(Mxm.Mdl.NumTermsUsed) = CType(Mxm.Mdl.Term(TLoop).Clone, ModelTypes.MTermType)
				Mxm.Mdl.MaxActiveTerm = TLoop
			End If
		Next TLoop
		' Shrinks TermUsed to the number found; with no active term only element 0 remains.
		ReDim Preserve Mxm.Mdl.TermUsed(Mxm.Mdl.NumTermsUsed)
		If Mxm.LikeType = 0 Then Mxm.LikeName = StringTable.GetResourceString(2319890) Else Mxm.LikeName = StringTable.GetResourceString(2319927)
		
		ReDim Mxm.BlockPos(2)
		ReDim Mxm.NumBlocks(2)
		ReDim Mxm.MR.VarInfo.VLab(10)
		Mxm.MR.StartRow = 0
		Mxm.MR.NumVars = 0
		ReDim PO.Values2(0)
		Dim FLoop As Integer
		' Builds a spec for ParseFactors by appending resource 71756 and the term number for each
		' active main term, limited to the range -1 to 5 set below.
		For FLoop = 1 To 4
			If Mxm.Mdl.Term(FLoop).Active = 1 Then
				PO.Values2(0) = PO.Values2(0) & StringTable.GetResourceString(71756) & FLoop
			End If
		Next FLoop
		RangeLo = -1
		RangeHi = 5
		ParseFactors(PO.Values2(0), RangeLo, RangeHi, NumMdlRows, MdlRow, Frm)
		ReDim Mxm.MR.Factors(6)
		' The k-th active term takes MdlRow(k), so this loop relies on ParseFactors returning
		' items in the order of the spec built above. VarNo is then reset to the term number.
		For FLoop = 1 To 4
			If Mxm.Mdl.Term(FLoop).Active = 1 Then
				Mxm.MR.NumFactors = Mxm.MR.NumFactors + 1
				Mxm.MR.VarInfo.VLab(Mxm.MR.NumFactors) = Mxm.Mdl.Term(FLoop).Label
				Mxm.MR.Factors(Mxm.MR.NumFactors) = CType(MdlRow(Mxm.MR.NumFactors).Clone, PanelObjects.FactorType)
				Mxm.MR.Factors(Mxm.MR.NumFactors).Var.VarNo = FLoop
				Mxm.MR.Factors(Mxm.MR.NumFactors).VarName = Mxm.Mdl.Term(FLoop).Label
				Mxm.MR.Factors(Mxm.MR.NumFactors).MixedModel.Class_Item.C_Type = 5
				Mxm.MR.Factors(Mxm.MR.NumFactors).Var.InternalType = 2
			End If
		Next FLoop
		Mxm.MR.NumFixedFactors = Mxm.MR.NumFactors
		' The subject factor is parsed from a fixed resource spec; its first item becomes the last
		' factor, with VarNo 5, and its position is kept in SubjectPos.
		PO.Values2(0) = StringTable.GetResourceString(2678)
		ParseFactors(PO.Values2(0), RangeLo, RangeHi, NumMdlCols, MdlCol, Frm)
		Mxm.MR.NumFactors = Mxm.MR.NumFactors + 1
		Mxm.MR.VarInfo.VLab(Mxm.MR.NumFactors) = StringTable.GetResourceString(323506)
		Mxm.MR.Factors(Mxm.MR.NumFactors) = CType(MdlCol(1).Clone, PanelObjects.FactorType)
		Mxm.MR.Factors(Mxm.MR.NumFactors).VarName = Mxm.MR.VarInfo.VLab(Mxm.MR.NumFactors)
		Mxm.MR.Factors(Mxm.MR.NumFactors).Var.VarNo = 5
		Mxm.MR.Factors(Mxm.MR.NumFactors).MixedModel.Class_Item.C_Type = 5
		Mxm.MR.Factors(Mxm.MR.NumFactors).Var.InternalType = 2
		Mxm.SubjectPos = Mxm.MR.NumFactors
		Mxm.MR.Factors(Mxm.MR.NumFactors).SubjectType = 1
		' NumVars is one more than the factor count; VLab is cut to that size with its labels
		' kept, and label 0 is set separately.
		Mxm.MR.NumVars = Mxm.MR.NumFactors + 1
		ReDim Mxm.MR.VarInfo.Vars(Mxm.MR.NumVars)
		For FLoop = 1 To Mxm.MR.NumFactors
			Mxm.MR.VarInfo.Vars(FLoop) = CType(Mxm.MR.Factors(FLoop).Clone, PanelObjects.FactorType)
		Next FLoop
		Mxm.MR.VarInfo.NumXVars = Mxm.MR.NumVars
		Mxm.MR.FirstVar = 1
		Mxm.MR.LastVar = Mxm.MR.NumVars
		ReDim Preserve Mxm.MR.VarInfo.VLab(Mxm.MR.NumVars)
		Mxm.MR.VarInfo.VLab(0) = StringTable.GetResourceString(327732)
		Mxm.Fixed.Mdl = ""
		Mxm.Fixed.Intercept = 1
		' Fixed.Mdl lists the labels of active terms, each followed by resource 71756, trimmed at
		' the ends.
		For TLoop = 1 To Mxm.Mdl.MaxActiveTerm
			If Mxm.Mdl.Term(TLoop).Active = 1 Then
				Mxm.Fixed.Mdl = Mxm.Fixed.Mdl & Mxm.Mdl.Term(TLoop).Label & StringTable.GetResourceString(71756)
			End If
		Next TLoop
		Mxm.Fixed.Mdl = VB.Trim(Mxm.Fixed.Mdl)
		Mxm.Fixed.MaxOrder = 99
		ReDim Mxm.Random(1)
		' RandomType 1 gives one random component on subject variable 5; any other value gives
		' none.
		Mxm.RandomType = CInt(Obj(185).Values2(0))
		Select Case Mxm.RandomType
			Case 1
				Mxm.NumRandom = 1
				With Mxm.Random(1)
					.Mdl = StringTable.GetResourceString(323506)
					.SubjectVar = 5
					.iStructure = 1
					.MaxOrder = 99
				End With
			Case Else
				Mxm.Random(1).Mdl = ""
				Mxm.NumRandom = 0
		End Select
		' Grouping the random component by term 1 or 2 requires that term to be Active; otherwise
		' FormError is set and the load ends.
		If Mxm.RandomType > 0 Then
			Select Case Obj(186).Values2(0)
				Case 1
					If Mxm.Mdl.Term(1).Active = 0 Then
						Mxm.FormError = StringTable.GetResourceString(2319986)
						Exit Sub
					End If
					Mxm.Random(1).GroupVar.Id = 1
					Mxm.Random(1).GroupVar.Var.Var.VarNo = 1
				Case 2
					If Mxm.Mdl.Term(2).Active = 0 Then
						Mxm.FormError = StringTable.GetResourceString(2320083)
						Exit Sub
					End If
					Mxm.Random(1).GroupVar.Id = 2
					Mxm.Random(1).GroupVar.Var.Var.VarNo = 2
			End Select
		End If
		' MdlR and Random are resized to NumRandom, keeping existing entries.
		ReDim Preserve Mxm.MdlR(Mxm.NumRandom)
		ReDim Preserve Mxm.Random(Mxm.NumRandom)
		ReDim Mxm.Repeated(1)
		' RepeatedType is the panel value plus 1. Types 1 to 14 name a homogeneous pattern; 15 to
		' 28 reuse the same fourteen names with a suffix and map back by subtracting 14. A panel
		' value of 16 gives type 17: the name of pattern 3 plus the suffix, Heterogeneous 1 and
		' Pattern 3.
		Mxm.RepeatedType = CInt(Obj(207).Values2(0) + 1)
		Mxm.NumRepeated = 1
		With Mxm.Repeated(1)
			Select Case Mxm.RepeatedType
				Case 1, 15
					.PatternName = StringTable.GetResourceString(2320180)
				Case 2, 16
					.PatternName = StringTable.GetResourceString(2320197)
				Case 3, 17
					.PatternName = StringTable.GetResourceString(2320232)
				Case 4, 18
					.PatternName = StringTable.GetResourceString(2320243)
				Case 5, 19
					.PatternName = StringTable.GetResourceString(2320270)
				Case 6, 20
					.PatternName = StringTable.GetResourceString(2320297)
				Case 7, 21
					.PatternName = StringTable.GetResourceString(2320320)
				Case 8, 22
					.PatternName = StringTable.GetResourceString(2320343)
				Case 9, 23
					.PatternName = StringTable.GetResourceString(2320366)
				Case 10, 24
					.PatternName = StringTable.GetResourceString(2320389)
				Case 11, 25
					.PatternName = StringTable.GetResourceString(2320408)
				Case 12, 26
					.PatternName = StringTable.GetResourceString(2320427)
				Case 13, 27
					.PatternName = StringTable.GetResourceString(2320446)
				Case 14, 28
					.PatternName = StringTable.GetResourceString(2320465)
				Case Else
					.PatternName = StringTable.GetResourceString(66297)
			End Select
			Select Case Mxm.RepeatedType
				Case 15 To 28
					.Heterogeneous = 1
					.PatternName = .PatternName & StringTable.GetResourceString(2320490)
					.Pattern = Mxm.RepeatedType - 14
				Case Else
					.Heterogeneous = 0
					.Pattern = Mxm.RepeatedType
			End Select
		End With
		' Same rule as for the random component: the repeated structure can be grouped only by an
		' Active term 1 or 2.
		Select Case Obj(208).Values2(0)
			Case 1
				If Mxm.Mdl.Term(1).Active = 0 Then
					Mxm.FormError = StringTable.GetResourceString(2320537)
					Exit Sub
				End If
				Mxm.Repeated(1).GroupVar.Id = 1
				Mxm.Repeated(1).GroupVar.Var.Var.VarNo = 1
			Case 2
				If Mxm.Mdl.Term(2).Active = 0 Then
					Mxm.FormError = StringTable.GetResourceString(2320638)
					Exit Sub
				End If
				Mxm.Repeated(1).GroupVar.Id = 2
				Mxm.Repeated(1).GroupVar.Var.Var.VarNo = 2
		End Select
		' Fixed and random term structures are built last, after every term, factor and component
		' above is set.
		ModelBuilder.BuildFixedAndRandomTerms(0, Mxm)
		ModelBuilder.BuildFixedAndRandomTerms(1, Mxm)
	End Sub
		
	
	'''''''''''''''''''''''''''''''''''
	
	Public Sub SearchLikelihoodStep(ByRef Ind As Integer, ByRef IterNo As Integer, ByRef Mxm As MixedModelTypes.MxM_Type, ByRef Frm As Pass2023.PanelFrm)
		
		' Takes one search step for pool member Ind: copies its current parameters, forms a
		' direction from the Vc matrix and gradient, and tries step lengths until one scores at
		' least the best likelihood so far.
		Dim Lambda As Double
		Dim i, nz, sres As Integer
		Dim HLam As Double
		Dim Grad() As Double
		Dim nPlus1 As Integer
		Dim Orig(), Temp() As Double
		Dim NumPln As Integer
		
		NumPln = Mxm.NumPlist
		' Mode 2 writes the pool member's parameters, transformed, into PList(j).Value; these
		' become the starting point Orig.
		TransferSolution(2, Ind, Mxm, Frm)
		ReDim Orig(NumPln), Temp(NumPln)
		For nz = 1 To NumPln
			Orig(nz) = Mxm.PList(nz).Value
			Temp(nz) = Orig(nz)
		Next nz
		' Grad is the product of the pool's Vc matrix and its gradient, used as the step
		' direction.
		MatrixPrinter.MultiplySparseVector(0, NumPln, NumPln, Mxm.Pool(Ind).Hy.Vc, Mxm.Pool(Ind).Hy.Gradient, Grad)
		ReDim Mxm.Pool(Ind).T(NumPln)
		
		' Lambda starts at twice Nr.Lambda and is halved at the top of each try. With Nr.Lambda 1
		' and NumGReTries 3 the steps are 1, 0.5 and 0.25. On the first iteration there is one try
		' only.
		HLam = 2
		Lambda = Mxm.Nr.Lambda * HLam
		sres = 0
		If IterNo = 0 Then nPlus1 = 1 Else nPlus1 = Mxm.NumGReTries
		For i = 1 To nPlus1
			Lambda = Lambda / HLam
			Mxm.Nr.SumLikeInc = 0.0#
			Mxm.Nr.SumInc = 0.0#
			Mxm.Nr.SumParms = 0.0#
			'LAMBDA IS PART OF MAXINC
			If IterNo = 0 Then '*    IF IN INITIAL RUN
				For nz = 1 To NumPln
					Temp(nz) = Grad(nz) ' - Orig(NZ) ; THIS REALLY ISN'T CORRECT AT THIS POINT
					Mxm.Nr.SumInc = Mxm.Nr.SumInc + Abs(Grad(nz))
					Mxm.Nr.SumParms = Mxm.Nr.SumParms + Abs(Temp(nz))
				Next nz
			Else
				For nz = 1 To NumPln
					Temp(nz) = Orig(nz) - (Lambda * Grad(nz))
					Mxm.Nr.SumInc = Mxm.Nr.SumInc + Abs(Grad(nz))
					Mxm.Nr.SumParms = Mxm.Nr.SumParms + Abs(Temp(nz))
				Next nz
			End If
			' The trial values are loaded into the pool; a likelihood is computed only when both
			' the G and R checks pass.
			MixedModelReports.ComputeRandomPool(Ind, Mxm, Temp)
			If Mxm.Pool(Ind).GOkay = 1 And Mxm.Pool(Ind).ROKay = 1 Then
				ComputeLikelihood(Ind, Mxm, Frm)
				Mxm.Nr.Likelihood = Mxm.Pool(Ind).Likelihood
				' Relative change against the last likelihood: LastLike -110 and a new value of
				' -100 give 1 - 1.1 = -0.1.
				Mxm.Nr.SumLikeInc = 1.0# - System.Math.Abs(Mxm.Nr.LastLike / Mxm.Nr.Likelihood)
				' A try is accepted only if it does not fall below BestLike and had no
				' LikeTrouble; the first accepted try updates BestLike and BestInd and ends the
				' loop.
				If Mxm.Nr.Likelihood < Mxm.Nr.BestLike Or Mxm.Pool(Ind).LikeTrouble = 1 Then Continue For
				sres = 1
				Mxm.Nr.BestLike = Mxm.Nr.Likelihood
				Mxm.Nr.BestInd = Ind
				Exit For
			End If
		Next i
		' LastLike is updated whether or not a try was accepted; if no try reached
		' ComputeLikelihood, Nr.Likelihood keeps its previous value.
		Mxm.Nr.LastLike = Mxm.Nr.Likelihood
		
		' Covariance blocks and the Hessian are rebuilt only when the last evaluation had no
		' LikeTrouble.
		If Mxm.Pool(Ind).LikeTrouble = 0 Then
			MixedModelBuilder.BuildCovarianceBlocks(Ind, Mxm)
			MixedModelEngine.ComputeHessianAndWarnings(Ind, IterNo, Mxm, Frm)
			If IterNo > 0 Then
				With Mxm.Pool(Ind)
					' The convergence measure is g'Vc g when the Hessian is not singular,
					' otherwise plain g'g; the relative form divides by the likelihood's magnitude
					' unless it is zero.
					If .Hy.HessianSing = 0 Then
						MatrixPrinter.QuadraticFormSparse(NumPln, .Hy.Gradient, .Hy.Vc, .Hy.GHG)
					Else
						MatrixPrinter.DotProduct(NumPln, .Hy.Gradient, .Hy.Gradient, .Hy.GHG)
					End If
					.Hy.ConvHAbs = .Hy.GHG
					If Mxm.Nr.Likelihood <> 0.0# Then
						.Hy.ConvHRel = System.Math.Abs(.Hy.GHG / Mxm.Nr.Likelihood)
					Else
						.Hy.ConvHRel = System.Math.Abs(.Hy.GHG)
					End If
				End With
			End If
		End If
	End Sub
		
	
	''' <summary>
	''' Fills EI with each observation's response minus its fit from the pool's B: B = (2, 0.5) and
	''' an X row (1, 4) give a fit of 4, so Y = 5 leaves 1. B must already be set, as
	''' ComputeLikelihood does.
	''' </summary>
	Public Sub ComputeResiduals(ByRef Pool As MixedModelTypes.MxM_PoolType, ByRef SData As MixedModelTypes.MxM_SDataType)
		
		Dim k, ObsNo As Integer
		Dim NumObs, NumX As Integer
		Dim Fit As Double
		
		NumObs = SData.Ni
		NumX = SData.NX
		ReDim SData.EI(NumObs, 1)
		For ObsNo = 1 To NumObs
			Fit = 0.0#
			For k = 1 To NumX
				Fit = Fit + Pool.B(k) * SData.Xi(ObsNo, k)
			Next k
			SData.EI(ObsNo, 1) = SData.Yi(ObsNo) - Fit
		Next ObsNo
	End Sub
		
	
	''' <summary>
	''' Builds one subject's NumObs by NumObs matrix Vi. For each random component it sums products
	''' of the two observations' sparse Z entries with the matching element of the G matrix of the
	''' row observation's group. It then adds the residual triplets. Vi is recreated here, so
	''' nothing carries over from an earlier subject.
	''' </summary>
	Public Sub BuildInformationMatrix(ByRef NumObs As Integer, ByRef NumRandom As Integer, ByRef SData As MixedModelTypes.MxM_SDataType, ByRef GR() As MixedModelTypes.MxM_GrType, ByRef Vi(,) As Double, ByRef NumParms As Integer, ByRef RowIdx() As Integer, ByRef ColIdx() As Integer, ByRef Elmts() As Double)
		
		Dim GElmt, ZVal, Sum As Double
		Dim GrpNo, ZCol, ParmNo, ZItem, ZItem2, Comp, RowNo, ColNo As Integer
		
		ReDim Vi(NumObs, NumObs)
		For Comp = 1 To NumRandom
			For ColNo = 1 To NumObs
				With SData.Zr(ColNo).H(Comp)
					' Only one triangle is computed, starting at the diagonal, and each value is
					' mirrored; zero Z or G entries are skipped.
					For RowNo = ColNo To NumObs
						Sum = 0.0#
						For ZItem = 1 To .N
							ZCol = .i(ZItem)
							ZVal = .Z(ZItem)
							If ZVal <> 0.0# Then
								With SData.Zr(RowNo).H(Comp)
									For ZItem2 = 1 To .N
										GrpNo = SData.zi(RowNo).grp(Comp)
										GElmt = GR(Comp).Grp(GrpNo).G(ZCol, .i(ZItem2))
										If GElmt <> 0.0# Then
											Sum = Sum + .Z(ZItem2) * ZVal * GElmt
										End If
									Next ZItem2
								End With
							End If
						Next ZItem
						' Vi accumulates across components, so several random components add into
						' the same cell.
						Vi(RowNo, ColNo) = Vi(RowNo, ColNo) + Sum
						Vi(ColNo, RowNo) = Vi(RowNo, ColNo)
					Next RowNo
				End With
			Next ColNo
		Next Comp
		' Triplets from BuildSubjectIndexPairs have column at or after row, so a diagonal entry is
		' added once and an off-diagonal one is mirrored.
		For ParmNo = 1 To NumParms
			RowNo = RowIdx(ParmNo)
			ColNo = ColIdx(ParmNo)
			Vi(RowNo, ColNo) = Vi(RowNo, ColNo) + Elmts(ParmNo)
			If RowNo <> ColNo Then
				Vi(ColNo, RowNo) = Vi(RowNo, ColNo)
			End If
		Next ParmNo
	End Sub
		
	
	''' <summary>
	''' Scores pool member Ind. An invalid R or G structure, a failed subject inversion or a
	''' negative Sm gives -1E+20. A negative EVE gives -1E+10, as do, for the second form, a
	''' non-positive avz or a negative YVY. Otherwise it leaves XVX, XVY, YVY, B, EVE and Sigma2 in
	''' the pool.
	''' </summary>
	Public Sub ComputeLikelihood(ByRef Ind As Integer, ByRef Mxm As MixedModelTypes.MxM_Type, ByRef Frm As Pass2023.PanelFrm)
		
		Dim i, IMe, PpT As Integer
		Dim jMe As Object
		Dim GTotal, S, TotalAdj As Double
		Dim SubjectNum, NumParms As Integer
		Dim XViXTemp(,), XViYi(), Numerator, Denom, avz, Sm As Double
		Dim Temp(,), XVXSub(,) As Double
		Dim j, NumXVars, IOpPos, TotalN, minv As Integer
		Dim Imax, Jmax, LpImax, JpImax As Double
		Dim Vi(,) As Double
		Dim Cni() As Integer
		Dim Cnj() As Integer
		Dim Cnij() As Double
		Dim XSub(0) As MixedModelTypes.MxM_SDataType
		
		If Mxm.Pool(Ind).ROKay = 0 Then
			Mxm.Pool(Ind).Likelihood = -1E+20
			Exit Sub
		End If
		If Mxm.Pool(Ind).GOkay = 0 Then
			Mxm.Pool(Ind).Likelihood = -1E+20
			Exit Sub
		End If
		Mxm.Pool(Ind).Likelihood = 0.0#
		MixedModelReports.CopyGroupStructures(Ind, Mxm, Frm)
		NumXVars = Mxm.MdlF.NumXs
		Denom = Mxm.Azero
		ReDim Mxm.Pool(Ind).XVX(NumXVars, NumXVars)
		ReDim Mxm.Pool(Ind).XVY(NumXVars)
		Mxm.Pool(Ind).YVY = 0.0#
		Mxm.Pool(Ind).LnV = 0.0#
		TotalN = 0
		Numerator = 1.0#
		IOpPos = 0
		Mxm.Pool(Ind).LikeTrouble = 0
		For SubjectNum = 1 To Mxm.NumSubjects
			XSub(0) = CType(Mxm.S(SubjectNum).Clone, MixedModelTypes.MxM_SDataType)
			PpT = Mxm.Subject(SubjectNum).N
			TotalN = TotalN + PpT
			' Each subject's residual triplets and matrix are rebuilt from the pool's current
			' parameters before inversion.
			BuildSubjectIndexPairs(Ind, SubjectNum, NumParms, Cni, Cnj, Cnij, Mxm, Frm)
			BuildInformationMatrix(PpT, Mxm.NumRandom, XSub(0), Mxm.Pool(Ind).GR, Vi, NumParms, Cni, Cnj, Cnij)
			' Only the first three subjects' matrices are kept for display, and only when ShowVi
			' is 1.
			If SubjectNum <= 3 Then
				If Mxm.ShowVi = 1 Then
					With Mxm.Pool(Ind)
						.NumSubjectVis = SubjectNum
						.Subject(SubjectNum).Ni = PpT
						MixedModelEngine.CopySymmetricMatrix(PpT, Vi, .Subject(SubjectNum).VI)
					End With
				End If
			End If
			' InvertAndRank returns the inverse in XViXTemp, Sm, whose sign and log magnitude are
			' used below, and minv, where a positive value stops the loop with LikeTrouble set.
			MatrixPrinter.InvertAndRank(0, Vi, XViXTemp, PpT, Sm, minv, Denom)
			If Sm < 0 Then
				Numerator = -1 * Numerator
				IOpPos = 1
			End If
			If minv > 0 Then
				IOpPos = 1
				Mxm.Pool(Ind).LikeTrouble = 1
				Exit For
			End If
			
			If System.Math.Abs(Sm) > 0.0# Then Mxm.Pool(Ind).LnV = Mxm.Pool(Ind).LnV + Log(System.Math.Abs(Sm))
			' Two products of Xi with the inverse give this subject's contribution to XVX; Temp is
			' reused below with Yi for XVY.
			MatrixPrinter.MultiplyMatricesAccumulate(1, PpT, NumXVars, PpT, XSub(0).Xi, XViXTemp, Temp)
			MatrixPrinter.MultiplyMatricesAccumulate(0, NumXVars, PpT, NumXVars, Temp, XSub(0).Xi, XVXSub)
			With Mxm.Pool(Ind)
				For i = 1 To NumXVars
					For j = 1 To NumXVars
						.XVX(j, i) = .XVX(j, i) + XVXSub(j, i)
					Next 
				Next 
			End With
			
			MatrixPrinter.MultiplySparseVector(0, NumXVars, PpT, Temp, XSub(0).Yi, XViYi)
			With Mxm.Pool(Ind)
				For j = 1 To NumXVars
					.XVY(j) = .XVY(j) + XViYi(j)
				Next 
			End With
			' Adds y' V^-1 y for this subject to YVY.
			GTotal = 0
			With XSub(0)
				For IMe = 1 To PpT
					For jMe = 1 To PpT
						GTotal = GTotal + .Yi(jMe) * XViXTemp(jMe, IMe) * .Yi(IMe)
					Next jMe
				Next IMe
			End With
			Mxm.Pool(Ind).YVY = Mxm.Pool(Ind).YVY + GTotal
		Next 
		
		' A negative Sm in any subject, or LikeTrouble, makes the whole likelihood -1E+20.
		If Numerator < 0.0# Or IOpPos = 1 Then
			Mxm.Pool(Ind).Likelihood = -1E+20
			Exit Sub
		End If
		' XvX1 is the inverse of the summed XVX and B = XvX1 XVY; EVE is then YVY - 2 B'XVY +
		' B'XVX B.
		MatrixPrinter.InvertAndRank(0, Mxm.Pool(Ind).XVX, Mxm.Pool(Ind).XvX1, NumXVars, avz, minv, Denom)
		MatrixPrinter.MultiplySparseVector(0, NumXVars, NumXVars, Mxm.Pool(Ind).XvX1, Mxm.Pool(Ind).XVY, Mxm.Pool(Ind).B)
		Mxm.Pool(Ind).NumB = NumXVars
		S = 0.0#
		For i = 1 To NumXVars
			S = S + Mxm.Pool(Ind).B(i) * Mxm.Pool(Ind).XVY(i)
		Next 
		TotalAdj = 0.0#
		For i = 1 To NumXVars
			For j = 1 To NumXVars
				TotalAdj = TotalAdj + Mxm.Pool(Ind).B(i) * Mxm.Pool(Ind).XVX(i, j) * Mxm.Pool(Ind).B(j)
			Next 
		Next 
		
		Mxm.Pool(Ind).EVE = Mxm.Pool(Ind).YVY - S - S + TotalAdj
		
		' SubjectNum is reused to hold NumXVars minus the minv returned for XVX; this count is
		' subtracted from TotalN below.
		SubjectNum = NumXVars - minv
		' LikeType 0 divides EVE by the total observation count; otherwise by that count minus the
		' value above, so 40 observations and 3 give EVE / 37. Either falls back to 1 when the
		' divisor would not be positive.
		If Mxm.LikeType = 0 Then
			If TotalN > 0 Then
				Mxm.Pool(Ind).Sigma2 = Mxm.Pool(Ind).EVE / TotalN
			Else
				Mxm.Pool(Ind).Sigma2 = 1.0#
			End If
		Else
			If TotalN > SubjectNum Then
				Mxm.Pool(Ind).Sigma2 = Mxm.Pool(Ind).EVE / (TotalN - SubjectNum)
			Else
				Mxm.Pool(Ind).Sigma2 = 1.0#
			End If
		End If
		
		' LikeType 0 gives -(LnV + EVE + N ln 2π) / 2; the other form adds ln(avz) and uses N
		' minus that count in the 2π term.
		If Mxm.LikeType = 0 Then
			If Mxm.Pool(Ind).EVE < 0.0# Then
				Mxm.Pool(Ind).Likelihood = -10000000000.0#
			Else
				Imax = Mxm.Pool(Ind).LnV
				Jmax = Mxm.Pool(Ind).EVE
				Mxm.Pool(Ind).Likelihood = Imax + Jmax + TotalN * Log(6.28318530717958)
				Mxm.Pool(Ind).Likelihood = -Mxm.Pool(Ind).Likelihood / 2.0#
			End If
		Else
			If avz <= 0.0# Or Mxm.Pool(Ind).EVE < 0.0# Or Mxm.Pool(Ind).YVY < 0.0# Then
				Mxm.Pool(Ind).Likelihood = -10000000000.0#
			Else
				Imax = Mxm.Pool(Ind).LnV
				Jmax = Mxm.Pool(Ind).EVE
				LpImax = Log(avz)
				JpImax = (TotalN - SubjectNum) * Log(6.28318530717958)
				Mxm.Pool(Ind).Likelihood = Imax + Jmax + LpImax + JpImax
				Mxm.Pool(Ind).Likelihood = -Mxm.Pool(Ind).Likelihood / 2.0#
			End If
		End If
	End Sub
		
	
	''' <summary>
	''' Lists one subject's nonzero residual entries as (row, column, value) triplets. For each pair
	''' j &lt;= k of the subject's observations with the same Perm value, the entry is RMat(Tmi(j),
	''' Tmi(k)) of that Perm in the pool. Two observations, both Perm 1, with Tmi 1 and 2 yield
	''' RMat(1,1), RMat(1,2) and RMat(2,2) at (1,1), (1,2) and (2,2).
	''' </summary>
	Public Sub BuildSubjectIndexPairs(ByRef Ind As Integer, ByRef SubjectNo As Integer, ByRef NumParms As Integer, ByRef RowIdx() As Integer, ByRef ColIdx() As Integer, ByRef Elmts() As Double, ByRef Mxm As MixedModelTypes.MxM_Type, ByRef Frm As Pass2023.PanelFrm)
		
		Dim NP2, N, j, k, MI, MJ, KI, KJ As Integer
		Dim Elmt As Double
		
		With Mxm.Subject(SubjectNo)
			N = .N
			NP2 = N * N
			ReDim RowIdx(NP2)
			ReDim ColIdx(NP2)
			ReDim Elmts(NP2)
			NumParms = 0
			For j = 1 To N
				MI = .Tmi(j)
				MJ = .Perm(j)
				For k = j To N
					KI = .Tmi(k)
					KJ = .Perm(k)
					If MJ = KJ Then
						Elmt = Mxm.Pool(Ind).Perm(MJ).RMat(MI, KI)
						If Elmt <> 0 Then
							NumParms = NumParms + 1
							RowIdx(NumParms) = j
							ColIdx(NumParms) = k
							Elmts(NumParms) = Elmt
						End If
					End If
				Next k
			Next j
		End With
	End Sub
	
	''' <summary>
	''' Moves parameters by Mode: 0 reads starting values from the SolInVar column into T, 1 writes
	''' the pool's parameters to the SolOutVar column, and 2 copies them into PList(j).Value.
	''' </summary>
	Public Sub TransferSolution(ByRef Mode As Integer, ByRef Ind As Integer, ByRef Mxm As MixedModelTypes.MxM_Type, ByRef Frm As Pass2023.PanelFrm)

		Dim Parm, Component, DiagType, FormR, iStartNum, iEndNum, i, j, grp As Integer
		Dim CType_Renamed As Integer
		Dim S As Double
		Dim Init As Object
		
		Dim ii As Pass2023.SpreadsheetFrm
		
		Select Case Mode
			Case 0
				If Mxm.SolInVar.Var.VarNo > 0 Then
					iStartNum = FormatSettings.GetNonEmptyRowCount(Frm.Spreadsheet)
					iEndNum = FormatSettings.FindLastNonEmptyRow(Frm.Spreadsheet, Mxm.SolInVar.Var.VarNo)
					' The input column must end exactly at row NumPlist; any other length sets
					' FormError and leaves T unchanged.
					If iEndNum <> Mxm.NumPlist Then
						Mxm.FormError = StringTable.GetResourceString(2320739)
						Exit Sub
					End If
					ReDim Mxm.Pool(Ind).T(Mxm.NumPlist)
					For i = 1 To Mxm.NumPlist
						Mxm.SolInVar.Var.Row = i
						S = CDbl(FormatSettings.ReadVariableValue(Mxm.SolInVar.Var, Frm.Spreadsheet))
						' The value -1.7E+308 is read back as 0, and the pool is then marked as
						' having valid G and R parts.
						If S = -1.7E+308 Then S = 0.0#
						Mxm.Pool(Ind).T(i) = S
					Next 
					
					Mxm.Pool(Ind).ROKay = 1
					Mxm.Pool(Ind).GOkay = 1
				End If
			Case 1
				If Mxm.SolOutVar.Var.VarNo > 0 Then
					With AppHost.Forms
						ii = .GetSpreadsheetForm
						iStartNum = FormatSettings.GetNonEmptyRowCount(ii)
						.SetSpreadsheetForm(ii)
					End With
					With AppHost.Forms
						ii = .GetSpreadsheetForm
						iEndNum = FormatSettings.FindLastNonEmptyRow(ii, Mxm.SolOutVar.Var.VarNo)
						.SetSpreadsheetForm(ii)
					End With
					' The output column is first overwritten with -1.7E+308 down to its last
					' non-empty row, so no older values remain below the new list.
					For i = 1 To iEndNum
						Init = -1.7E+308
						FormatSettings.WriteValue(Init, i, Mxm.SolOutVar.Var.VarNo, True)
					Next 
					For j = 1 To Mxm.NumPlist
						With Mxm.PList(j)
							Component = .Component
							grp = .grp
							Parm = .Parm
							CType_Renamed = .CType_Renamed
							DiagType = .DiagType
							FormR = .FormR
						End With
						' CType_Renamed 0 selects a G parameter, otherwise an R parameter;
						' diagonal entries go through TransformParameter with 2, R correlations
						' with CorrPositive.
						If CType_Renamed = 0 Then
							If DiagType = 1 Then
								S = Mxm.Pool(Ind).GR(Component).Grp(grp).ParmG(Parm)
								S = MixedModelReports.TransformParameter(2, 0, S)
							Else
								S = Mxm.Pool(Ind).GR(Component).Grp(grp).ParmG(Parm)
							End If
						Else
							If DiagType = 1 Then
								S = Mxm.Pool(Ind).ParmR(Component).Grp(grp).Diag(Parm)
								S = MixedModelReports.TransformParameter(2, 0, S)
							Else
								S = Mxm.Pool(Ind).ParmR(Component).Grp(grp).Corr(Parm)
								S = MixedModelReports.TransformParameter(Mxm.CorrPositive, 0, S)
							End If
						End If
						Init = S
						FormatSettings.WriteValue(Init, j, Mxm.SolOutVar.Var.VarNo, True)
					Next 
				End If
			Case 2
				For j = 1 To Mxm.NumPlist
					With Mxm.PList(j)
						Component = .Component
						grp = .grp
						Parm = .Parm
						CType_Renamed = .CType_Renamed
						DiagType = .DiagType
						FormR = .FormR
					End With
					If CType_Renamed = 0 Then
						S = Mxm.Pool(Ind).GR(Component).Grp(grp).ParmG(Parm)
						If DiagType = 1 Then
							S = MixedModelReports.TransformParameter(2, 0, S)
						End If
					Else
						If DiagType = 1 Then
							S = Mxm.Pool(Ind).ParmR(Component).Grp(grp).Diag(Parm)
							S = MixedModelReports.TransformParameter(2, 0, S)
						Else
							S = Mxm.Pool(Ind).ParmR(Component).Grp(grp).Corr(Parm)
							S = MixedModelReports.TransformParameter(Mxm.CorrPositive, 0, S)
						End If
					End If
					Mxm.PList(j).Value = S
				Next 
		End Select
	End Sub
		
		
	
	''' <summary>
	''' Turns a column specification into Factors(1..NumItems). The text is normalised with resource
	''' substitutions and split into items. ParsePanelRange resolves each item to a column range
	''' F1..F2, with LowLimit and HighLimit passed through. Each column of an accepted range becomes
	''' one factor, so F1 = 4, F2 = 2 is swapped to 2..4 and gives three.
	''' </summary>
	Public Sub ParseFactors(ByRef SpecIn As String, ByRef LowLimit As Integer, ByRef HighLimit As Integer, ByRef NumItems As Integer, ByRef Factors() As PanelObjects.FactorType, ByVal Frm As Pass2023.PanelFrm)
		
		Dim ContVar(0) As Integer
		Dim RefCell() As Object
		Dim NumVars As Integer
		Dim NumP() As Integer
		Dim Sb As Integer
		Dim SaveString, STemp, TheList(), ItemList() As String
		Dim j, N1, i As Integer
		Dim F1, F2 As Integer
		
		STemp = VB.Trim(SpecIn)
		STemp = NumberFormatter.ReplaceText(STemp, StringTable.GetResourceString(271815), StringTable.GetResourceString(71756))
		STemp = NumberFormatter.ReplaceText(STemp, StringTable.GetResourceString(71072), StringTable.GetResourceString(39634))
		STemp = NumberFormatter.ReplaceText(STemp, StringTable.GetResourceString(2320911), StringTable.GetResourceString(117101))
		STemp = NumberFormatter.ReplaceText(STemp, StringTable.GetResourceString(260274), StringTable.GetResourceString(117101))
		STemp = NumberFormatter.ReplaceText(STemp, StringTable.GetResourceString(835657), StringTable.GetResourceString(168505))
		STemp = NumberFormatter.ReplaceText(STemp, StringTable.GetResourceString(2320916), StringTable.GetResourceString(168505))
		STemp = SeriesSpecParser.CleanSeparators(STemp, StringTable.GetResourceString(71756), StringTable.GetResourceString(39634), StringTable.GetResourceString(39297))
		' An empty spec gives NumItems 0, and Factors is then left as the caller passed it.
		If VB.Len(STemp) < 1 Then
			NumItems = 0
		Else
			ReDim TheList(1)
			ReDim ItemList(1)
			' Work arrays start at 100 slots and grow by 100 whenever NumItems passes the current
			' size.
			N1 = 100
			ReDim ContVar(N1)
			ReDim RefCell(N1)
			ReDim NumP(N1)
			SaveString = ""
			STemp = Replace(STemp, StringTable.GetResourceString(86663), StringTable.GetResourceString(71756))
			STemp = Replace(STemp, StringTable.GetResourceString(39637), StringTable.GetResourceString(71756))
			NumVars = SeriesSpecParser.SplitList(STemp, TheList)
			NumItems = 0
			For j = 1 To NumVars
				PanelRangeParser.ParsePanelRange(TheList(j), F1, F2, SaveString, Sb, LowLimit, HighLimit, Frm)
				If F1 > 0 Then
					If F1 > F2 Then MathHelper.Swap(F1, F2)
					' A range is kept only if both ends lie between 1 and the grid's column count.
					If F1 > 0 And F2 <= Frm.Spreadsheet.Grid.MaxCols And F1 <= Frm.Spreadsheet.Grid.MaxCols And F2 > 0 Then
						For i = F1 To F2
							NumItems = NumItems + 1
							If NumItems > N1 Then
								N1 = N1 + 100
								ReDim Preserve ContVar(N1)
								ReDim Preserve RefCell(N1)
								ReDim Preserve NumP(N1)
							End If
							ContVar(NumItems) = i
							' Type 5 gets a fixed resource reference; other types get the item's
							' saved text only when it is non-empty.
							Select Case Sb
								Case 5
									NumP(NumItems) = Sb
									RefCell(NumItems) = StringTable.GetResourceString(2320921)
								Case Else
									If VB.Len(SaveString) > 0 Then
										NumP(NumItems) = Sb
										If VB.IsNumeric(SaveString) Then RefCell(NumItems) = SaveString Else RefCell(NumItems) = SaveString ' New Global String messed us up
									End If
							End Select
						Next i
					End If
				End If
			Next j
			
			ReDim TheList(0)
			ReDim ItemList(0)
			STemp = ""
		End If
		
		If NumItems <= 0 Then Exit Sub
		ReDim Factors(NumItems)
		For j = 1 To NumItems
			Factors(j).Var.VarNo = ContVar(j)
			Factors(j).VarName = FormatSettings.GetVariableName(Factors(j).Var.VarNo, Frm.Spreadsheet)
			Factors(j).C_Type = NumP(j)
			' RefFlag is 1 exactly when reference text was stored for the item.
			If VB.Len(RefCell(j)) = 0 Then
				Factors(j).RefFlag = 0
				Factors(j).Ref = ""
			Else
				Factors(j).RefFlag = 1
				If -CInt(VB.IsNumeric(RefCell(j))) = 0 Then
					Factors(j).Ref = RefCell(j)
				Else
					Factors(j).Ref = RefCell(j)
				End If
			End If
		Next j
	End Sub
		
End Module
