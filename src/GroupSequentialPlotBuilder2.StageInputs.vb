' Prepares per-stage inputs for a group sequential design. It unpacks one column of an input
' matrix into scalar parameters, spreads the initial standard deviations across the stages, and
' derives per-stage sample sizes and information. It also builds cloned look arrays with one-sided
' settings, a divided error rate and a chosen spending function. Index 0 of each look array holds
' the initial or overall value. CopyInitialSignals must run before ComputeInfoValues, because
' ComputeInfoValues reads Sig1K for each stage.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module GroupSequentialPlotBuilder2
	''' <summary>
	''' Reads rows 1 to 7 of column stage, so inputs must have at least eight rows and stage must be
	''' a valid column index.
	''' </summary>
	Private Sub LoadStageInputs(ByRef obsPerCell As Integer, ByRef totalObs As Integer, ByRef stage As Integer, ByRef likelihood1 As Double, ByRef likelihood2 As Double, ByRef p1 As Double, ByRef p2 As Double, ByRef shift As Double, ByRef t01 As Double, ByRef t21 As Double, ByRef sigTest As Double, ByRef sigUndet As Double, ByRef sigObs As Double, ByRef sigObsPower As Double, ByRef inputs As Double(,), ByRef oneMinusSigUndet As Double, ByRef settings As PanelObjects.SettingsSetQ)
		obsPerCell = 0 'Obs per cell per stage
		totalObs = 0 'Total number of obserations
		p1 = inputs(1, stage) ' p1
		p2 = inputs(2, stage) ' p2            :2 corresponds to 'Event'
		t01 = inputs(3, stage) ' t01
		t21 = t01 ' t21
		sigTest = inputs(4, stage) ' sig_test for test cells
		sigUndet = inputs(5, stage) ' sig_undet 
		' 'sig_obs for observed cells
		sigObs = MathHelper.AbsValue(inputs(6, stage))
		' sig_obs_power for designing trial
		If (sigObs < 1) Then
			sigObs = 1
		End If
		sigObsPower = sigObs
		shift = Math.Abs(inputs(7, stage))
		oneMinusSigUndet = 1 - sigUndet
		' Initialize likelihooods
		likelihood1 = -1.7E+308
		likelihood2 = -1.7E+308
	End Sub
	''' <summary>
	''' Requires Sig1K, Sig2K, Sig1Stg and Sig2Stg to have at least NumStages+1 elements, because
	''' stages 1 to NumStages all receive the index-0 values.
	''' </summary>
	Private Sub CopyInitialSignals(ByRef look As DesignModel.LookType)
		Dim numStages As Integer = look.NumStages
		Dim stage As Integer
		For stage = 1 To numStages 'Copy particular standard dev to stage-wise standard deviation
			look.Sig1K(stage) = look.Sig1K(0)
			look.Sig2K(stage) = look.Sig2K(0)
		Next stage
		' Copy particular standard dev to stage-wise standard deviation
		For stage = 1 To numStages
			look.Sig1Stg(stage) = look.Sig1K(0)
			look.Sig2Stg(stage) = look.Sig2K(0)
		Next stage
	End Sub
	Private Sub ComputeInfoValues(ByRef look As DesignModel.LookType)
		'Initialising the variable to store information and simulated values of information for each simulated stage
		ReDim look.InfoVal(look.NumStages)
		ReDim look.InfoMaxVal(look.NumStages)
		Dim stage As Integer
		For stage = 1 To look.NumStages
			' Scales the total N1(0) by the information proportion, so N1(0)=100 with
			' InfoPropsAct=0.5 gives 50.
			look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
			look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
			' Uses the total N1(0), not the stage size: sigma=2 and n=100 give 100/4=25, and a
			' proportion of 0.5 then makes InfoVal 12.5.
			look.InfoMaxVal(stage) = ComputeInverseSquareRatio(look.Sig1K(stage), look.N1(0))
			look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
		Next stage
		' Copy information of final analysis to at start for initializing
		look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
	End Sub
	''' <summary>
	''' Each target entry from 0 to lastIndex is the Clone result, not a reference to the source
	''' entry.
	''' </summary>
	Private Sub CloneLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To lastIndex
			target(index) = CType(source(index).Clone(), DesignModel.LookType)
		Next index
	End Sub
	''' <summary>
	''' Makes each copy one-sided and divides its alpha, so 0.05 with divisor 2 becomes 0.025.
	''' </summary>
	Private Sub CloneAndScaleAlpha(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To lastIndex
			target(index) = CType(source(index).Clone(), DesignModel.LookType)
			target(index).Sides = 1
			target(index).TestAlpha = target(index).TestAlpha / (divisor)
			target(index).AlternativeHypo = 2
		Next index
	End Sub
	
	''' <summary>
	''' Same as CloneAndScaleAlpha, but BE also receives its own clone of BH.
	''' </summary>
	Private Sub CloneAndScaleAlphaWithBh(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To lastIndex
			target(index) = CType(source(index).Clone(), DesignModel.LookType)
			target(index).Sides = 1
			target(index).TestAlpha = target(index).TestAlpha / (divisor)
			target(index).AlternativeHypo = 2
			target(index).BE = CType(target(index).BH.Clone(), DesignModel.SpendingFnType)
		Next index
	End Sub
	''' <summary>
	''' The beta budget is written into TestAlpha, so TestBeta=0.2 with divisor 2 gives 0.1, and BE
	''' takes a clone of BFE.
	''' </summary>
	Private Sub CloneAndScaleBetaWithBfe(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To lastIndex
			target(index) = CType(source(index).Clone(), DesignModel.LookType)
			target(index).Sides = 1
			target(index).TestAlpha = target(index).TestBeta / (divisor)
			target(index).AlternativeHypo = 2
			target(index).BE = CType(target(index).BFE.Clone(), DesignModel.SpendingFnType)
		Next index
	End Sub
	''' <summary>
	''' Same as CloneAndScaleBetaWithBfe, but BE takes a clone of BFH.
	''' </summary>
	Private Sub CloneAndScaleBetaWithBfh(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
		Dim index As Integer
		For index = 0 To lastIndex
			target(index) = CType(source(index).Clone(), DesignModel.LookType)
			target(index).Sides = 1
			target(index).TestAlpha = target(index).TestBeta / (divisor)
			target(index).AlternativeHypo = 2
			target(index).BE = CType(target(index).BFH.Clone(), DesignModel.SpendingFnType)
		Next index
	End Sub
	''' <summary>
	''' Returns n divided by sigma squared. When sigma squared over n is not positive, as with
	''' sigma=0, that ratio is returned unchanged instead of being inverted, which avoids dividing
	''' by zero.
	''' </summary>
	Private Function ComputeInverseSquareRatio(ByVal sigma As Double, ByVal n As Double) As Double
		ComputeInverseSquareRatio = (sigma * sigma) / n
		If ComputeInverseSquareRatio > 0 Then ComputeInverseSquareRatio = 1 / ComputeInverseSquareRatio
	End Function
End Module
