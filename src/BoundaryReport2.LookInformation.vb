' Reads one design item from column itemNo of a parameter matrix, turns its two size inputs into
' two group sizes, and prepares per-stage look records. LoadStageValues returns everything through
' ByRef arguments and may write the target average back into the matrix. InitStageSignals copies
' the stage-0 sigmas to every stage, and ComputeInformation then reads those per-stage sigmas to
' scale sizes and information by each stage's actual proportion. The CloneLooks variants copy look
' arrays, and all but the plain one make each copy a one-sided test with a divided alpha and, for
' three of them, a swapped spending function.
Imports System.Math

Partial Module BoundaryReport2
	Private Sub LoadStageValues(ByRef resultCode1 As Integer, ByRef resultCode2 As Integer, ByRef itemNo As Integer, ByRef maxPower As Double, ByRef maxSampleSize As Double, ByRef alpha1 As Double, ByRef alpha2 As Double, ByRef power As Double, ByRef targetAverage As Double, ByRef standardDeviation As Double, ByRef nuisance As Double, ByRef arg1 As Double, ByRef arg2 As Double, ByRef parms(,) As Double, ByRef beta As Double, ByRef settings As PanelObjects.SettingsSetQ)
		'************************************************************************
		'* A routine to extract values for character formatted data.
		'* Note that data is stored by column for character data
		'*
		'*	resultCode1        Set to 0
		'*	resultCode2        Set to 0
		'*	itemNo             itemNo
		'*	maxPower           maxPower
		'*	maxSampleSize      maxSampleSize
		'*	alpha1             alpha1
		'*	alpha2             alpha2 (one-sided)
		'*	power              power or target
		'*	targetAverage      targetAverage
		'*	standardDeviation  standardDeviation
		'*	nuisance           nuisance parameter
		'*	arg1               Arg 1 (group 1 size)
		'*	arg2               Arg 2 (group 2 size)
		'*	parms              parm array
		'*	beta               one-test beta
		'*	settings           arg struct
		'************************************************************************
		resultCode1 = 0
		resultCode2 = 0

		alpha1 = parms(1, itemNo) ' temp read alpha 1, don't change Arg1 or Arg2

		alpha2 = parms(2, itemNo) ' temp read alpha 2, don't change Arg1 or Arg2

		power = parms(3, itemNo)

		' When the target is an average, the row 3 value becomes the target average and is stored
		' back into row 4. Power keeps that same value, so beta is also computed from it.
		If settings.TargetIsAverage <> 0 Then
			targetAverage = power
			parms(4, itemNo) = targetAverage
		Else
			targetAverage = parms(4, itemNo)
		End If

		standardDeviation = parms(5, itemNo)
		nuisance = parms(6, itemNo)
		' Any other InputRatio leaves arg1 and arg2 as passed in, and only the floor of 1.0 below
		' is applied to arg2.
		Select Case settings.InputRatio

			Case 0

				' they gave Arg1 = sample size
				arg1 = MathHelper.AbsValue(parms(7, itemNo))
				If arg1 < 1.0 Then

					arg1 = 1.0

				End If

				arg2 = MathHelper.AbsValue(parms(8, itemNo))

			Case 1

				' they gave Arg1 = allocation ratio
				arg1 = MathHelper.AbsValue(parms(7, itemNo))
				If arg1 < 1.0 Then

					arg1 = 1.0

				End If

				' Row 8 is a multiplier on arg1. For example, row 7 = 20 and row 8 = 1.5 give arg1
				' = 20 and arg2 = 30.
				arg2 = Abs(MathHelper.AbsValue(arg1 * parms(8, itemNo)))

			Case 2
				If settings.SolveFor = 6 Then

					' percent change
					arg1 = Abs(MathHelper.AbsValue(MathHelper.AbsValue(parms(7, itemNo)) * parms(8, itemNo) / 100.0))
					If arg1 < 1.0 Then

						arg1 = 1.0

					End If

					arg2 = Abs(parms(7, itemNo) - arg1)

				Else

					' multiple
					arg1 = MathHelper.AbsValue(parms(7, itemNo))
					If arg1 < 1.0 Then

						arg1 = 1.0

					End If

					' Row 8 is the percent arg1 makes of the total. For example, row 7 = 50 and
					' row 8 = 25 give a total of 200 and arg2 = 150. A zero row 8 makes arg2
					' infinite.
					arg2 = Abs(MathHelper.AbsValue(arg1 / (parms(8, itemNo) / 100.0)) - arg1)

				End If


		End Select

		If arg2 < 1.0 Then

			arg2 = 1.0

		End If

		beta = 1.0 - power
		' Both start near the most negative Double, below any real value they could later be
		' compared with.
		maxPower = -1.7E+308
		maxSampleSize = -1.7E+308

	End Sub

	Private Sub InitStageSignals(ByRef look As DesignModel.LookType)
		Dim interims As Integer = look.NumStages
		Dim stage As Integer
		' Stages run 1 to NumStages, so each Sig array needs NumStages + 1 entries.
		For stage = 1 To interims
			look.Sig1K(stage) = look.Sig1K(0)
			look.Sig2K(stage) = look.Sig2K(0)
		Next stage

		For stage = 1 To interims
			look.Sig1Stg(stage) = look.Sig1K(0)
			look.Sig2Stg(stage) = look.Sig2K(0)
		Next stage

	End Sub
	Private Sub ComputeInformation(ByRef look As DesignModel.LookType)
		'*****************************************************
		' for non lr and ex designs info = sum of sample size
		'*****************************************************

		' set proportional vals
		look.InfoVal = New Double(look.NumStages) {}
		look.InfoMaxVal = New Double(look.NumStages) {}
		For stage As Integer = 1 To look.NumStages
			look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
			look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
			' Full information uses the whole stage-0 sizes with this stage's sigmas, and InfoVal
			' scales it by the stage's proportion. For example, sigmas of 1 and sizes of 50 give
			' 1/(0.02 + 0.02) = 25, and a proportion of 0.5 gives 12.5.
			look.InfoMaxVal(stage) = CombinedInformation(look.Sig1K(stage), look.Sig2K(stage), look.N1(0), look.N2(0))
			look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
		Next
		look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
	End Sub

	''' <summary>
	''' The divisor is not used here; each look from 0 to lastStage is copied unchanged.
	''' </summary>
	Private Sub CloneLooks(ByVal lastStage As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim stage As Integer
		For stage = 0 To lastStage
			target(stage) = DirectCast(source(stage).Clone(), DesignModel.LookType)
		Next stage

	End Sub

	Private Sub CloneLooksAdjusted(ByVal lastStage As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim stage As Integer
		For stage = 0 To lastStage
			target(stage) = DirectCast(source(stage).Clone(), DesignModel.LookType)
			target(stage).Sides = 1
			' For example, a TestAlpha of 0.05 with divisor 2 becomes 0.025.
			target(stage).TestAlpha = target(stage).TestAlpha / divisor
			target(stage).AlternativeHypo = 2
		Next stage

	End Sub

	Private Sub CloneLooksWithBH(ByVal lastStage As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim stage As Integer
		For stage = 0 To lastStage
			target(stage) = DirectCast(source(stage).Clone(), DesignModel.LookType)
			target(stage).Sides = 1
			target(stage).TestAlpha = target(stage).TestAlpha / divisor
			target(stage).AlternativeHypo = 2
			' The boundary function BE is replaced by a copy of BH.
			target(stage).BE = DirectCast(target(stage).BH.Clone(), DesignModel.SpendingFnType)
		Next stage

	End Sub

	Private Sub CloneLooksWithBFE(ByVal lastStage As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim stage As Integer
		For stage = 0 To lastStage
			target(stage) = DirectCast(source(stage).Clone(), DesignModel.LookType)
			target(stage).Sides = 1
			' Here the alpha is taken from TestBeta, not TestAlpha, and BE becomes a copy of BFE.
			target(stage).TestAlpha = target(stage).TestBeta / divisor
			target(stage).AlternativeHypo = 2
			target(stage).BE = DirectCast(target(stage).BFE.Clone(), DesignModel.SpendingFnType)
		Next stage

	End Sub

	Private Sub CloneLooksWithBFH(ByVal lastStage As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
		Dim stage As Integer
		For stage = 0 To lastStage
			target(stage) = DirectCast(source(stage).Clone(), DesignModel.LookType)
			target(stage).Sides = 1
			' As in CloneLooksWithBFE, but BE becomes a copy of BFH.
			target(stage).TestAlpha = target(stage).TestBeta / divisor
			target(stage).AlternativeHypo = 2
			target(stage).BE = DirectCast(target(stage).BFH.Clone(), DesignModel.SpendingFnType)
		Next stage

	End Sub

	Private Function CombinedInformation(ByVal sigma1 As Double, ByVal sigma2 As Double, ByVal size1 As Double, ByVal size2 As Double) As Double

		' information is 1 over the variance of the group difference.
		Dim Info As Double = ((sigma1 * sigma1) / size1 + (sigma2 * sigma2) / size2)
		' A sum that is not positive, such as when both sigmas are zero, is returned as is rather
		' than inverted.
		If Info > 0.0 Then
			Info = 1.0 / Info


		End If
		Return Info
	End Function

End Module
