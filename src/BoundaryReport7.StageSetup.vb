' Helpers that prepare per-stage inputs: one column of a parameter table is read into scalar stage
' settings, and the stage-0 significance values of a look record are copied into every stage.
' Per-stage sample sizes and information values are then derived from that record. Look records
' are also cloned into one-sided variants with a divided test level and a chosen spending
' function. CopyStageSignificance must run before ComputeStageInformation, because the latter
' reads Sig1K at each stage.
Partial Module BoundaryReport7
	
	''' <summary>
	''' Reads rows 1 to 6 of the given column. The second group mirrors the first in sigma and
	''' sample size.
	''' </summary>
	Private Sub LoadStageParameters(ByRef counter1 As Integer, ByRef counter2 As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef m1 As Double, ByRef m2 As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef alpha As Double, ByRef beta As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef values(,) As Double, ByRef targetPower As Double, ByRef settings As PanelObjects.SettingsSetQ)
		counter1 = 0
		counter2 = 0
		m1 = values(1, column)
		m2 = values(2, column)
		sigma1 = values(3, column)
		sigma2 = sigma1
		alpha = values(4, column)
		beta = values(5, column)
		' The absolute value is floored at 1, so -25 becomes 25 and 0.3 becomes 1.
		n1 = MathHelper.AbsValue(values(6, column))
		If n1 < 1 Then
			n1 = 1
		End If
		n2 = n1
		' For example, a beta of 0.2 gives a targetPower of 0.8.
		targetPower = 1 - beta
		lowerLimit = -1.7E+308
		' Both limits start at the same very large negative value.
		upperLimit = -1.7E+308
		
	End Sub
	
	''' <summary>
	''' Stages 1 through NumStages of all four arrays receive the stage-0 values, so the arrays need
	''' NumStages + 1 elements.
	''' </summary>
	Private Sub CopyStageSignificance(ByRef look As DesignModel.LookType)
		Dim nS As Integer
		Dim Stg As Integer
		Dim k As Integer
		
		nS = look.NumStages
		For Stg = 1 To nS
			look.Sig1K(Stg) = look.Sig1K(0)
			look.Sig2K(Stg) = look.Sig2K(0)
		Next Stg
		For k = 1 To nS
			look.Sig1Stg(k) = look.Sig1K(0)
			look.Sig2Stg(k) = look.Sig2K(0)
		Next k
		
	End Sub
	
	Private Sub ComputeStageInformation(ByRef look As DesignModel.LookType)
		Dim k As Integer
		
		' A ReDim without Preserve discards earlier contents and gives indices 0 through
		' NumStages.
		ReDim look.InfoVal(look.NumStages)
		ReDim look.InfoMaxVal(look.NumStages)
		For k = 1 To look.NumStages
			look.N1(k) = look.N1(0) * look.InfoPropsAct(k)
			look.N2(k) = look.N2(0) * look.InfoPropsAct(k)
			' For example, Sig1K(k) = 2 and N1(0) = 40 give 10. With InfoPropsAct(k) = 0.5,
			' InfoVal(k) becomes 5 and N1(k) becomes 20.
			look.InfoMaxVal(k) = ComputeInverseRatio(look.Sig1K(k), look.N1(0))
			look.InfoVal(k) = look.InfoPropsAct(k) * look.InfoMaxVal(k)
		Next k
		' Index 0 takes the final stage's maximum information.
		look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
		
	End Sub
	
	Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To lastIndex
			' Each target element is replaced by its source's Clone result, with no field changes.
			target(i) = CType(source(i).Clone, DesignModel.LookType)
		Next i
		
	End Sub
	
	Private Sub CloneOneSidedLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim i As Integer
		
		' The loop runs from 0 through lastIndex, so both arrays need at least lastIndex + 1 elements.
		For i = 0 To lastIndex
			target(i) = CType(source(i).Clone, DesignModel.LookType)
			target(i).Sides = 1
			target(i).TestAlpha = target(i).TestAlpha / divisor
			target(i).AlternativeHypo = 2
		Next i
		
	End Sub
	
	Private Sub CloneLooksWithAlphaSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To lastIndex
			target(i) = CType(source(i).Clone, DesignModel.LookType)
			target(i).Sides = 1
			target(i).TestAlpha = target(i).TestAlpha / divisor
			target(i).AlternativeHypo = 2
			' Same as the one-sided variant, but BE is also replaced by a clone of BH.
			target(i).BE = CType(target(i).BH.Clone, DesignModel.SpendingFnType)
		Next i
		
	End Sub
	
	Private Sub CloneLooksWithBetaSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To lastIndex
			target(i) = CType(source(i).Clone, DesignModel.LookType)
			target(i).Sides = 1
			' In the beta variants TestBeta is written into TestAlpha; for example divisor = 2 turns
			' 0.10 into 0.05.
			target(i).TestAlpha = target(i).TestBeta / divisor
			target(i).AlternativeHypo = 2
			target(i).BE = CType(target(i).BFE.Clone, DesignModel.SpendingFnType)
		Next i
		
	End Sub
	
	Private Sub CloneLooksWithFutilitySpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim i As Integer
		
		For i = 0 To lastIndex
			target(i) = CType(source(i).Clone, DesignModel.LookType)
			target(i).Sides = 1
			target(i).TestAlpha = target(i).TestBeta / divisor
			target(i).AlternativeHypo = 2
			' Differs from the beta variant only in taking BE from BFH.
			target(i).BE = CType(target(i).BFH.Clone, DesignModel.SpendingFnType)
		Next i
		
	End Sub
	
	''' <summary>
	''' Returns N1 / Sig1². If that ratio is zero or negative, it is returned as is, so Sig1 = 0
	''' yields 0 instead of a division by zero.
	''' </summary>
	Private Function ComputeInverseRatio(ByVal Sig1 As Double, ByVal N1 As Double) As Double
		ComputeInverseRatio = Sig1 * Sig1 / N1
		If ComputeInverseRatio > 0 Then ComputeInverseRatio = 1 / ComputeInverseRatio
	End Function
End Module
