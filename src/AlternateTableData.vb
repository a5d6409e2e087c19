' Computes group sizes, event counts and a normal-based power for a trial record, reads a
' spreadsheet column into a panel record, and sets result-table column orders. SetSampleSizes and
' InitializeTrial both turn N1 and N2 into two group sizes according to UseR. InitializeTrial also
' resets iteration fields and logs inputs into column J of TrialInfo. ComputeTrialPower takes the
' converted N1 and N2 and uses ComputeAlphaQuantile to fill PowerTrial and BetaTrial.
' LoadPanelVariable and FillAlternateTable write only into the record or table passed to them.
Partial Module AlternateTableData
	
	
	Private Sub MapLabels(ByVal indices() As Integer, ByVal labels() As String, ByRef mapped() As String)
		Dim I, L As Integer
		
		
		' For an empty indices, L is -1, so mapped becomes a zero-length array and the loop does
		' not run; indices {2, 0} with labels {"a","b","c"} gives {"c","a"}.
		L = indices.Count() - 1
		ReDim mapped(L)
		For I = 0 To L
			' Every indices entry must be a valid index into labels. mapped gets the same length
			' as indices.
			mapped(I) = labels(indices(I))
		Next 
		
	End Sub
	
	''' <summary>
	''' Nx selects a column of Trial, and rows 1 and 2 are read according to UseR. N1 is floored at
	''' 1 before N2 is derived, so N2 uses the clamped value; any other UseR leaves N1 and N2
	''' unchanged.
	''' </summary>
	Private Sub SetSampleSizes(ByRef Nx As Integer, ByRef LogRankData As PanelObjects.LogRankFreedmanStructure, ByRef Trial(,) As Double)
		
		Select Case LogRankData.UseR
			Case 0
				LogRankData.N1 = Trial(1, Nx)
				If LogRankData.N1 < 1 Then LogRankData.N1 = 1
				LogRankData.N2 = Trial(2, Nx)
			Case 1
				LogRankData.N1 = Trial(1, Nx)
				If LogRankData.N1 < 1 Then LogRankData.N1 = 1
				' Row 2 scales N1 and the product is rounded up: N1 = 40 with row 2 = 1.51 gives
				' 60.4, stored as 61.
				LogRankData.N2 = System.Math.Ceiling(LogRankData.N1 * Trial(2, Nx))
			Case 2
				' Row 1 acts as a total and row 2 as a percentage of it: total 10 with 33 gives N1
				' = ceiling(3.3) = 4 and N2 = 6.
				LogRankData.N1 = System.Math.Ceiling((Trial(1, Nx) * Trial(2, Nx)) / 100)
				If LogRankData.N1 < 1 Then LogRankData.N1 = 1
				LogRankData.N2 = System.Math.Abs(Trial(1, Nx) - LogRankData.N1)
		End Select
		
	End Sub
	
	Private Sub InitializeTrial(ByRef Trial As DesignCalculations.BADetailType, ByRef TrialInfo(,) As Double)
		Trial.Finish = 0
		Trial.iter = 0
		Trial.Beta = 1 - Trial.Power
		' Old1 and Old2 start at the same very large negative value that LoadPanelVariable treats
		' as a failed cell.
		Trial.Old1 = -1.7E+308
		Trial.Old2 = -1.7E+308
		' Raw N1 and N2 are logged in column J before they are overwritten below.
		TrialInfo(1, Trial.J) = Trial.N1
		TrialInfo(2, Trial.J) = Trial.N2
		
		Dim Ratio2, Ratio As Double
		' Same conversion as SetSampleSizes but without rounding up: UseR 2 with N1 = 10 and N2 =
		' 33 gives 3.3 and 6.7. An unmatched UseR leaves both at 0, giving N1 = 0 and N2 = 1 after
		' the floor below.
		Select Case Trial.UseR
			Case 0
				Ratio2 = MathHelper.AbsValue(Trial.N1)
				If Ratio2 < 1 Then Ratio2 = 1
				Ratio = MathHelper.AbsValue(Trial.N2)
			Case 1
				Ratio2 = MathHelper.AbsValue(Trial.N1)
				If Ratio2 < 1 Then Ratio2 = 1
				Ratio = System.Math.Abs(MathHelper.AbsValue(Ratio2 * Trial.N2))
			Case 2
				Ratio2 = System.Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Trial.N1) * Trial.N2 / 100))
				If Ratio2 < 1 Then Ratio2 = 1
				Ratio = System.Math.Abs(Trial.N1 - Ratio2)
		End Select
		
		Trial.N1 = Ratio2
		Trial.N2 = Ratio
		' Unlike SetSampleSizes, N2 is also floored at 1, which keeps N1 + N2 positive for the
		' divisions in ComputeTrialPower.
		If Trial.N2 < 1 Then Trial.N2 = 1
		
		TrialInfo(4, Trial.J) = Trial.Alpha
		TrialInfo(3, Trial.J) = Trial.Beta
		
	End Sub
	
	Private Sub ComputeAlphaQuantile(ByRef Alpha As Double, ByRef Zbeta As Double, ByRef AltHypo As Integer)
		Dim P As Double
		
		' 3 uses 1 - Alpha/2, 2 uses Alpha, 1 uses 1 - Alpha; with Alpha = 0.05 these give 0.975,
		' 0.05 and 0.95. Any other value leaves P at 0.
		Select Case AltHypo
			Case 3
				P = 1 - Alpha / 2
			Case 2
				P = Alpha
			Case 1
				P = 1 - Alpha
		End Select
		
		Zbeta = DistributionFunctions.InverseNormalNewtonRefined(P)
	End Sub
	
	Private Sub ComputeTrialPower(ByRef Trial As DesignCalculations.BADetailType)
		Dim EventRate, PowerArg, Logs As Double
		
		Trial.N = Trial.N1 + Trial.N2
		Trial.Prop1 = Trial.N1 / Trial.N
		Trial.Prop2 = 1 - Trial.Prop1
		EventRate = Trial.Prop1 * Trial.d1 + Trial.Prop2 * Trial.d2
		' Int(x + 0.9999) rounds up any fraction above 0.0001: EventRate 0.3 with N 101 gives
		' 30.3, stored as 31. E2 takes the remainder, so E1 + E2 equals E.
		Trial.E = Int(EventRate * Trial.N + 0.9999)
		Trial.E1 = Int(Trial.d1 * Trial.N1 + 0.9999)
		Trial.E2 = Trial.E - Trial.E1
		
		Dim N2 As Double
		
		N2 = 0
		' Local N2 holds Log(HR), not a group size; a non-positive HR becomes 1 instead of being
		' passed to Log.
		If Trial.HR > 0 Then
			N2 = System.Math.Log(Trial.HR)
		Else
			N2 = 1
		End If
		Logs = System.Math.Log(Trial.SMHR)
		
		' Abs keeps Sqrt from receiving a negative product.
		PowerArg = System.Math.Sqrt(System.Math.Abs(Trial.Prop1 * Trial.Prop2 * EventRate * Trial.N))
		
		' Both branches end with P = Alpha in ComputeAlphaQuantile, since case 1 passes 1 - Alpha
		' and that routine takes 1 minus it; they differ in the sign of the shift. Any other
		' AltHypo keeps the earlier PowerTrial.
		Select Case Trial.AltHypo
			Case 2
				Dim A, Beta2 As Double
				
				ComputeAlphaQuantile(Trial.Alpha, A, Trial.AltHypo)
				Beta2 = ((Logs - N2) * PowerArg) + A
				Trial.PowerTrial = DistributionFunctions.NormalCdf2(Beta2)
			Case 1
				Dim A, Beta2 As Double
				
				ComputeAlphaQuantile(1 - Trial.Alpha, A, Trial.AltHypo)
				Beta2 = -((Logs - N2) * PowerArg) + A
				Trial.PowerTrial = DistributionFunctions.NormalCdf2(Beta2)
		End Select
		
		Trial.BetaTrial = 1 - Trial.PowerTrial
	End Sub
	
	Private Sub LoadPanelVariable(ByVal PanelNo As Integer, ByRef TrialRec As DesignCalculations.DeltaXInfo, ByRef p As PanelObjects.PanelObjType, ByRef Panel As Pass2023.PanelFrm)
		Dim VarNo As Integer
		Dim RowStr(10) As String
		
		Dim K As Integer
		Dim n, Sum As Double
		Dim Row As Integer
		Dim VarIndices() As Integer
		Dim RecordN As ConfigValues.ValueType
		
		
		' K receives how many variables the trimmed, upper-cased range text expands to, and
		' VarIndices is read from index 1.
		Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(CStr(p.Values2(0)))), K, VarIndices, Panel.Spreadsheet)
		' One message per failure exit below; other PanelNo values leave them Nothing.
		Select Case PanelNo
			Case 0
				RowStr(1) = StringTable.GetResourceString(1324633)
				RowStr(2) = StringTable.GetResourceString(1324760)
				RowStr(3) = StringTable.GetResourceString(1324887)
			Case 1
				RowStr(1) = StringTable.GetResourceString(1324980)
				RowStr(2) = StringTable.GetResourceString(1325116)
				RowStr(3) = StringTable.GetResourceString(1325252)
		End Select
		
		If K < 1 Then
			TrialRec.Description = RowStr(1)
			Exit Sub
		End If
		
		RecordN.VarNo = VarIndices(1)
		' Only the first selected variable is read, from row 1 to its last non-empty row.
		VarNo = FormatSettings.FindLastNonEmptyRow(Panel.Spreadsheet, RecordN.VarNo)
		
		If VarNo < 1 Then
			TrialRec.Description = RowStr(2)
			Exit Sub
		End If
		
		
		TrialRec.SetCount = VarNo
		' ValueArray is 1-based; element 0 is allocated but not written here.
		ReDim TrialRec.ValueArray(TrialRec.SetCount)
		TrialRec.Label = Panel.Spreadsheet.VariableInfo.Names(VarIndices(1))
		Sum = 0
		
		For Row = 1 To VarNo
			RecordN.Row = Row
			
			n = CDbl(FormatSettings.ReadVariableValue(RecordN, Panel.Spreadsheet))
			
			
			Select Case PanelNo
				Case 0
					' A cell read as -1.7E+308 ends the load with the third message, leaving later
					' entries at 0.
					If n = -1.7E+308 Then
						TrialRec.Description = RowStr(3)
						Exit Sub
					End If
					TrialRec.ValueArray(Row) = n
				Case 1
					If n = -1.7E+308 Then
						TrialRec.Description = RowStr(3)
						Exit Sub
					End If
					TrialRec.ValueArray(Row) = n
					Sum = Sum + n
			End Select
		Next 
		' PanelNo 1 rescales to fractions of the sum: 2, 3, 5 become 0.2, 0.3, 0.5. A sum of 0 or
		' less keeps the raw values.
		If PanelNo = 1 And Sum > 0 Then
			For Row = 1 To VarNo
				TrialRec.ValueArray(Row) = TrialRec.ValueArray(Row) / Sum
			Next 
		End If
	End Sub
	
	Private Sub FillAlternateTable(ByRef Table As PriorModule.TableContainer)
		' Eight layouts by two variants, one slot in each other dimension. Variant 1 adds code 1
		' after 19, 20 or after 0; layouts 4 to 7 start with 0 instead of 19, 20; layouts 2 and 6
		' insert 3, 4 and layouts 3 and 7 insert 5, 6 after 9.
		ReDim Table.ResultGrid(7, 1, 0, 0, 0)
		Table.ResultGrid(0, 0, 0, 0, 0).VariableOrder = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(1, 0, 0, 0, 0).VariableOrder = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(2, 0, 0, 0, 0).VariableOrder = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}
		Table.ResultGrid(3, 0, 0, 0, 0).VariableOrder = New Integer() {19, 20, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}
		Table.ResultGrid(4, 0, 0, 0, 0).VariableOrder = New Integer() {0, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(5, 0, 0, 0, 0).VariableOrder = New Integer() {0, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(6, 0, 0, 0, 0).VariableOrder = New Integer() {0, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}
		Table.ResultGrid(7, 0, 0, 0, 0).VariableOrder = New Integer() {0, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}
		Table.ResultGrid(0, 1, 0, 0, 0).VariableOrder = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(1, 1, 0, 0, 0).VariableOrder = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(2, 1, 0, 0, 0).VariableOrder = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}
		Table.ResultGrid(3, 1, 0, 0, 0).VariableOrder = New Integer() {19, 20, 1, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}
		Table.ResultGrid(4, 1, 0, 0, 0).VariableOrder = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(5, 1, 0, 0, 0).VariableOrder = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 15, 16, 13}
		Table.ResultGrid(6, 1, 0, 0, 0).VariableOrder = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 3, 4, 10, 11, 15, 16, 13}
		Table.ResultGrid(7, 1, 0, 0, 0).VariableOrder = New Integer() {0, 1, 22, 23, 24, 7, 8, 9, 5, 6, 10, 11, 15, 16, 13}
	End Sub
	
	Private Enum ReadStatus As Integer
		ReadStatusNone = 0
		ReadStatusFound = 1
		ReadStatusFailed = 2
	End Enum
	
	Private Enum AnalysisStage As Integer
		AnalysisStageInitial = 0
		AnalysisStageFirst = 1
		AnalysisStageSecond = 2
		AnalysisStageThird = 3
		AnalysisStageFourth = 4
		AnalysisStageFifth = 5
		AnalysisStageSixth = 6
		AnalysisStageSeventh = 7
	End Enum
	
	''' <summary>
	''' Linear and LinearAlias share 1, Quadratic and QuadraticAlias share 2, and no member has
	''' value 5.
	''' </summary>
	Private Enum SpendingShape As Integer
		SpendingShapeNone = 0
		SpendingShapeLinear = 1
		SpendingShapeQuadratic = 2
		SpendingShapeCubic = 3
		SpendingShapeQuartic = 4
		SpendingShapeSextic = 6
		SpendingShapeLinearAlias = 1
		SpendingShapeQuadraticAlias = 2
	End Enum
	
	''' <summary>
	''' ComputeAlphaQuantile also accepts 3, which has no member here.
	''' </summary>
	Private Enum AltHypothesis As Integer
		AltHypothesisNone = 0
		AltHypothesisOneSided = 1
		AltHypothesisTwoSided = 2
	End Enum
	
	''' <summary>
	''' Each code in the FillAlternateTable lists has a member here; 12, 14 and 21 do not appear in
	''' those lists.
	''' </summary>
	Private Enum VariableCode As Integer
		Code0 = 0
		Code1 = 1
		Code3 = 3
		Code4 = 4
		Code5 = 5
		Code6 = 6
		Code7 = 7
		Code8 = 8
		Code9 = 9
		Code10 = 10
		Code11 = 11
		Code15 = 15
		Code16 = 16
		Code12 = 12
		Code13 = 13
		Code14 = 14
		Code19 = 19
		Code20 = 20
		Code21 = 21
		Code22 = 22
		Code23 = 23
		Code24 = 24
	End Enum
	
	Private Enum TrendDirection As Integer
		TrendDirectionNone = 0
		TrendDirectionIncreasing = 1
		TrendDirectionDecreasing = 2
	End Enum
	
End Module
