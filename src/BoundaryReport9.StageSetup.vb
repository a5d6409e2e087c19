' Unpacks one stage's column of a results matrix into ByRef working values and fills a look's
' per-stage sample sizes and information levels. It also makes element-by-element clones of
' LookType arrays, with variants that switch each clone to one side and swap in a spending
' function. ComputeInformation relies on ReciprocalOfRatio, whose -1.7E+308 result marks a ratio
' that could not be formed.
Option Strict Off
Option Explicit On

Partial Module BoundaryReport9

	''' <summary>
	''' Reads rows 1 to 6 of the given stage column in results, resets both flags to zero and sets
	''' power to one minus the actual beta.
	''' </summary>
	Private Sub InitializeStageState(ByRef alphaFlag As Integer, ByRef betaFlag As Integer, ByRef stage As Integer, ByRef minMean2Design As Double, ByRef minMean2DesignAlt As Double, ByRef alphaSpent As Double, ByRef betaSpent As Double, ByRef mean2Diff As Double, ByRef spareValue1 As Double, ByRef spareValue2 As Double, ByRef actualAlpha As Double, ByRef actualBeta As Double, ByRef actualN As Double, ByRef actualNCopy As Double, ByRef results As Double(,), ByRef power As Double, ByRef settings As PanelObjects.SettingsSetQ)
		'Initial Definitions
		alphaFlag = 0 'Alpha
		betaFlag = 0 'Beta
		alphaSpent = results(1, stage) 'Alpha Spent
		betaSpent = results(2, stage) 'Beta Spent
		actualAlpha = results(3, stage) 'Actual Alpha
		actualBeta = results(4, stage) 'Actual Beta
		actualN = MathHelper.AbsValue(results(5, stage)) 'Actual N
		' An absolute N below 1, such as 0.4, is raised to 1, so actualNCopy also starts at 1 or
		' more.
		If actualN < 1 Then actualN = 1
		actualNCopy = actualN 'Actual N
		mean2Diff = Math.Abs(results(6, stage)) 'Mean2Diff or Theta
		power = 1 - actualBeta 'Power
		' Both minimums start at -1.7E+308, close to the most negative Double.
		minMean2Design = -1.7E+308 'Min Mean2Design
		minMean2DesignAlt = -1.7E+308
	End Sub

	Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef mode As Integer)
		' Both arrays cover indices 0 to NumStages; index 0 is filled after the loop.
		look.InfoVal = New Double(look.NumStages) {}
		look.InfoMaxVal = New Double(look.NumStages) {}
		Dim stage As Integer
		For stage = 1 To look.NumStages
			look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
			look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
			' This depends only on stage-0 values, so every stage gets the same maximum. For
			' example, Mean2Design 0.5 and N1(0) 100 give a ratio of 0.005 and a maximum of 200.
			look.InfoMaxVal(stage) = ReciprocalOfRatio(look.Mean2Design, look.N1(0))
			' A proportion of 0.5 with a maximum of 200 gives information 100.
			look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
		Next 
		' Index 0 mirrors the final stage's maximum.
		look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
	End Sub

	Private Sub CloneLookTypes(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		' Copies indices 0 through count inclusive, so both arrays need at least count+1 slots.
		For index = 0 To count
			target(index) = CType(source(index).Clone, DesignModel.LookType)
		Next 
	End Sub

	Private Sub CloneLookTypesWithAlpha(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To count
			target(index) = CType(source(index).Clone, DesignModel.LookType)
			target(index).Sides = 1
			' A divisor of 2 turns a TestAlpha of 0.05 into 0.025.
			target(index).TestAlpha = target(index).TestAlpha / divisor
			target(index).AlternativeHypo = 2 '2 sided
		Next 
	End Sub

	Private Sub CloneLookTypesWithBh(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To count
			target(index) = CType(source(index).Clone, DesignModel.LookType)
			target(index).Sides = 1
			target(index).TestAlpha = target(index).TestAlpha / divisor
			target(index).AlternativeHypo = 2 '2 sided
			' BE is replaced by a clone of this element's BH.
			target(index).BE = CType(target(index).BH.Clone, DesignModel.SpendingFnType)
		Next 
	End Sub

	Private Sub CloneLookTypesWithBfe(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To count
			target(index) = CType(source(index).Clone, DesignModel.LookType)
			target(index).Sides = 1
			' Unlike the alpha variants, the new TestAlpha comes from TestBeta divided by divisor.
			target(index).TestAlpha = target(index).TestBeta / divisor
			target(index).AlternativeHypo = 2 '2 sided
			target(index).BE = CType(target(index).BFE.Clone, DesignModel.SpendingFnType)
		Next 
	End Sub

	Private Sub CloneLookTypesWithBfh(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To count
			target(index) = CType(source(index).Clone, DesignModel.LookType)
			target(index).Sides = 1
			target(index).TestAlpha = target(index).TestBeta / divisor
			target(index).AlternativeHypo = 2 '2 sided
			target(index).BE = CType(target(index).BFH.Clone, DesignModel.SpendingFnType)
		Next 
	End Sub

	''' <summary>
	''' Returns denominator/numerator through the inverted ratio. A non-positive denominator, or a
	''' ratio that is zero or negative, yields -1.7E+308 instead.
	''' </summary>
	Private Function ReciprocalOfRatio(ByVal numerator As Double, ByVal denominator As Double) As Double
		Dim ratio As Double
		If denominator > 0.0 Then
			ratio = numerator / denominator
		Else
			ratio = 0.0
		End If
		If ratio > 0.0 Then
			ReciprocalOfRatio = 1.0 / ratio
		Else
			ReciprocalOfRatio = -1.7E+308
		End If
	End Function

End Module
