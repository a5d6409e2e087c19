Partial Module BoundaryReport7
	
	Private Sub LoadStageParameters(ByRef Ii As Integer, ByRef Ij As Integer, ByRef Stg As Integer, ByRef C0 As Double, ByRef CK As Double, ByRef a As Double, ByRef InfoR As Double, ByRef InfoK As Double, ByRef AS_Renamed As Double, ByRef CV As Double, ByRef InfoP As Double, ByRef EN As Double, ByRef T As Double, ByRef Info(,) As Double, ByRef St As Double, ByRef SetQ As PanelObjects.SettingsSetQ)
		Ii = 0
		Ij = 0
		a = Info(1, Stg)
		InfoR = Info(2, Stg)
		InfoK = Info(3, Stg)
		AS_Renamed = InfoK
		CV = Info(4, Stg)
		InfoP = Info(5, Stg)
		EN = MathHelper.AbsValue(Info(6, Stg))
		' The absolute value is taken first, so -0.4 becomes 0.4 and is then raised to 1.
		If EN < 1 Then
			EN = 1
		End If
		T = EN
		St = 1 - InfoP
		' Both bounds start near the most negative Double.
		C0 = -1.7E+308
		CK = -1.7E+308
		
	End Sub
	
	Private Sub CopyStageSignificance(ByRef LookQ As DesignModel.LookType)
		Dim nS As Integer
		Dim Stg As Integer
		Dim k As Integer
		
		nS = LookQ.NumStages
		For Stg = 1 To nS
			LookQ.Sig1K(Stg) = LookQ.Sig1K(0)
			LookQ.Sig2K(Stg) = LookQ.Sig2K(0)
		Next Stg
		For k = 1 To nS
			LookQ.Sig1Stg(k) = LookQ.Sig1K(0)
			LookQ.Sig2Stg(k) = LookQ.Sig2K(0)
		Next k
		
	End Sub
	
	Private Sub ComputeStageInformation(ByRef LookQ As DesignModel.LookType)
		Dim k As Integer
		
		' ReDim without Preserve clears both arrays, so every stage is recomputed below.
		ReDim LookQ.InfoVal(LookQ.NumStages)
		ReDim LookQ.InfoMaxVal(LookQ.NumStages)
		For k = 1 To LookQ.NumStages
			LookQ.N1(k) = LookQ.N1(0) * LookQ.InfoPropsAct(k)
			LookQ.N2(k) = LookQ.N2(0) * LookQ.InfoPropsAct(k)
			' Maximum information always uses the full-sample count N1(0), not the stage's scaled
			' N1(k).
			LookQ.InfoMaxVal(k) = ComputeInverseRatio(LookQ.Sig1K(k), LookQ.N1(0))
			LookQ.InfoVal(k) = LookQ.InfoPropsAct(k) * LookQ.InfoMaxVal(k)
		Next k
		' Element 0 takes the last stage's maximum, so it can only be set after the loop.
		LookQ.InfoMaxVal(0) = LookQ.InfoMaxVal(LookQ.NumStages)
		
	End Sub
	
	Private Sub CloneLookTypes(ByVal n As Integer, ByVal Mult As Double, ByRef TwoLooks() As DesignModel.LookType, ByRef TwoLooks1() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To n
			TwoLooks1(i) = CType(TwoLooks(i).Clone, DesignModel.LookType)
		Next i
		
	End Sub
	
	Private Sub CloneOneSidedLooks(ByVal n As Integer, ByVal Mult As Double, ByRef TwoLooks() As DesignModel.LookType, ByRef TwoLooks1() As DesignModel.LookType)
		Dim i As Integer
		
		' The loop runs from 0 through n, so both arrays need at least n + 1 elements.
		For i = 0 To n
			TwoLooks1(i) = CType(TwoLooks(i).Clone, DesignModel.LookType)
			TwoLooks1(i).Sides = 1
			TwoLooks1(i).TestAlpha = TwoLooks1(i).TestAlpha / Mult
			TwoLooks1(i).AlternativeHypo = 2
		Next i
		
	End Sub
	
	Private Sub CloneLooksWithAlphaSpending(ByVal n As Integer, ByVal Mult As Double, ByRef TwoLooks() As DesignModel.LookType, ByRef TwoLooks1() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To n
			TwoLooks1(i) = CType(TwoLooks(i).Clone, DesignModel.LookType)
			TwoLooks1(i).Sides = 1
			TwoLooks1(i).TestAlpha = TwoLooks1(i).TestAlpha / Mult
			TwoLooks1(i).AlternativeHypo = 2
			TwoLooks1(i).BE = CType(TwoLooks1(i).BH.Clone, DesignModel.SpendingFnType)
		Next i
		
	End Sub
	
	Private Sub CloneLooksWithBetaSpending(ByVal n As Integer, ByVal Mult As Double, ByRef TwoLooks() As DesignModel.LookType, ByRef TwoLooks1() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To n
			TwoLooks1(i) = CType(TwoLooks(i).Clone, DesignModel.LookType)
			TwoLooks1(i).Sides = 1
			' In the beta variants TestBeta is written into TestAlpha; for example Mult = 2 turns
			' 0.10 into 0.05.
			TwoLooks1(i).TestAlpha = TwoLooks1(i).TestBeta / Mult
			TwoLooks1(i).AlternativeHypo = 2
			TwoLooks1(i).BE = CType(TwoLooks1(i).BFE.Clone, DesignModel.SpendingFnType)
		Next i
		
	End Sub
	
	Private Sub CloneLooksWithFutilitySpending(ByVal n As Integer, ByVal Mult As Double, ByRef TwoLooks() As DesignModel.LookType, ByRef TwoLooks1() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To n
			TwoLooks1(i) = CType(TwoLooks(i).Clone, DesignModel.LookType)
			TwoLooks1(i).Sides = 1
			TwoLooks1(i).TestAlpha = TwoLooks1(i).TestBeta / Mult
			TwoLooks1(i).AlternativeHypo = 2
			TwoLooks1(i).BE = CType(TwoLooks1(i).BFH.Clone, DesignModel.SpendingFnType)
		Next i
		
	End Sub
	
	''' <summary>
	''' Returns N1 / Sig1^2 when that is positive; for example Sig1 = 2 and N1 = 100 give 0.04,
	''' which inverts to 25. A zero or negative ratio is returned as it is, without inverting.
	''' </summary>
	Private Function ComputeInverseRatio(ByVal Sig1 As Double, ByVal N1 As Double) As Double
		ComputeInverseRatio = Sig1 * Sig1 / N1
		If ComputeInverseRatio > 0 Then ComputeInverseRatio = 1 / ComputeInverseRatio
	End Function
End Module
