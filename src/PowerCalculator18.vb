' Computes group sizes, expected events and trial power for a two-group design driven by survival
' proportions, and reads its inputs from a spreadsheet. InitializeDetail saves the entered sizes,
' Alpha and Beta into column J of Temp2 and converts the sizes according to UseR. SetGroupSizes
' later rebuilds N1 and N2 from rows 1 and 2 of that same column. ComputePowerTrial gets its
' normal critical values through GetCriticalValue.
Partial Module PowerCalculator18
	''' <summary>
	''' Rebuilds ColName0 with one entry per Last0 element, taken from BlankChar at that element's
	''' value. Every Last0 value must be a valid BlankChar index.
	''' </summary>
	Private Sub MapLabels(Last0 As Integer(), BlankChar As String(), ByRef ColName0 As String())
		Dim i0 As Integer
		Dim n0 As Integer

		n0 = Last0.Count - 1
		ReDim ColName0(n0)
		For i0 = 0 To n0
			ColName0(i0) = BlankChar(Last0(i0))
		Next
	End Sub


	Private Enum ResultStatus
		Success = 0
		Warning = 1
		Failure = 2
	End Enum


	Private Enum SampleMode
		Fixed = 0
		Variable = 1
	End Enum


	''' <summary>
	''' Members are declared out of numeric order, and 2, 17 and 18 have no member. Every value
	''' written by PopulateAltLookupTables is one of these member values.
	''' </summary>
	Private Enum VariableCode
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


	Private Enum Outcome
		Unspecified = 0
		Accepted = 1
		Rejected = 2
	End Enum


	Private Enum Side
		Primary = 0
		Secondary = 1
		Tertiary = 2
	End Enum


	Private Enum Category
		Option0 = 0
		Option1 = 1
		Option2 = 2
		Option3 = 3
		Option4 = 4
		Option5 = 5
		Option6 = 6
		Option7 = 7
	End Enum


	Private Enum TestKind
		Kind0 = 0
		Kind1 = 1
		Kind2 = 2
		Kind3 = 3
		Kind4 = 4
		Kind6 = 6
		''' <summary>
		''' The alias members share the values of Kind1 and Kind2, so a stored TestKind cannot tell
		''' them apart.
		''' </summary>
		Kind1Alias = 1
		Kind2Alias = 2
	End Enum


	''' <summary>
	''' UseR chooses how row 2 is read. Mode 1 treats it as a ratio, so N1 10 and 1.5 give N2 15.
	''' Mode 2 treats row 1 as a total and row 2 as a percentage, so 100 and 30 give N1 30 and N2
	''' 70. Only N1 is floored at 1, and any other UseR changes nothing.
	''' </summary>
	Private Sub SetGroupSizes(ByRef Jx As Integer, ByRef K1 As PanelObjects.LogRankFreedmanStructure, ByRef Temp2 As Double(,))
		With K1
			Select Case .UseR
				Case 0
					.N1 = Temp2(1, Jx)
					If .N1 < 1 Then .N1 = 1
					.N2 = Temp2(2, Jx)
				Case 1
					.N1 = Temp2(1, Jx)
					If .N1 < 1 Then .N1 = 1
					.N2 = Math.Ceiling(.N1 * Temp2(2, Jx))
				Case 2
					.N1 = Math.Ceiling(Temp2(1, Jx) * Temp2(2, Jx) / 100)
					If .N1 < 1 Then .N1 = 1
					.N2 = Math.Abs(Temp2(1, Jx) - .N1)
			End Select
		End With
	End Sub


	''' <summary>
	''' Resets the iteration state, with -1.7E+308 as the starting Old1 and Old2. It stores the
	''' entered N1 and N2 in Temp2 before conversion so that SetGroupSizes can reconvert the
	''' originals.
	''' </summary>
	Private Sub InitializeDetail(ByRef G1 As DesignCalculations.BADetailType, ByRef Temp2 As Double(,))
		Dim J0 As Double
		Dim T0 As Double
		Dim U0 As Double

		With G1
			.Finish = 0
			.iter = 0
			.Beta = 1 - .Power
			.Old1 = -1.7E+308
			.Old2 = -1.7E+308
			Temp2(1, .J) = .N1
			Temp2(2, .J) = .N2
			Select Case .UseR
				Case 0
					T0 = MathHelper.AbsValue(.N1)
					If T0 < 1 Then T0 = 1
					U0 = MathHelper.AbsValue(.N2)
				Case 1
					T0 = MathHelper.AbsValue(.N1)
					If T0 < 1 Then T0 = 1
					J0 = T0 * .N2
					U0 = Math.Abs(MathHelper.AbsValue(J0))
				Case 2
					J0 = MathHelper.AbsValue(.N1) * .N2 / 100
					T0 = Math.Abs(MathHelper.AbsValue(J0))
					If T0 < 1 Then T0 = 1
					' Reads .N1 while it still holds the entered total, which is why N1 and N2 are
					' assigned only after the Select.
					U0 = Math.Abs(.N1 - T0)
			End Select
			.N1 = T0
			.N2 = U0
			' Unlike SetGroupSizes, N2 is floored at 1 here as well.
			If .N2 < 1 Then .N2 = 1
			Temp2(4, .J) = .Alpha
			Temp2(3, .J) = .Beta
		End With
	End Sub


	''' <summary>
	''' HR is ln(S2)/ln(S1), so S1 must lie strictly between 0 and 1; for example, S1 0.5 and S2 0.6
	''' give about 0.737. J1 is N2/N1, or 1 when a group is empty. Int(x + 0.9999) rounds up, so
	''' 90.2 becomes 91 and 90.0 stays 90.
	''' </summary>
	Private Sub ComputePowerTrial(ByRef G10 As DesignCalculations.BADetailType)
		Dim J0 As Double
		Dim J1 As Double
		Dim T1 As Double
		Dim U0 As Double
		Dim V0 As Double
		Dim W0 As Double
		Dim W1 As Double
		Dim X0 As Double
		With G10
			.HR = (Math.Log(.S2)) / (Math.Log(.S1))
			.Loss1 = .PL
			.N = .N1 + .N2
			.Prop1 = .N1 / .N
			W0 = .S1
			W1 = .S2
			X0 = .HR
			J1 = 1
			If .Prop1 > 0 And .Prop1 < 1 Then J1 = (1 - .Prop1) / .Prop1
			If .Loss1 > 0 And .Loss1 < 1 Then
				J0 = Int((.N * (1 - .Loss1)) + 0.9999)
			Else
				J0 = .N
			End If
			'calculate total events
			U0 = (J1 * (1 - W1) + (1 - W0)) * (1 - .Loss1)
			U0 = U0 / (1 + J1)
			.E = Int((.N * U0) + 0.9999)
			'calculate events for each group'
			.E1 = Int((.E * .Prop1) + 0.9999)
			.E2 = .E - .E1
			' Must run before the Select, because the Select overwrites J0 and J1 with critical
			' values.
			T1 = (J0 * J1 * (J1 * (1 - W1) + (1 - W0))) / (1 + J1)
			T1 = ((1 - X0) * System.Math.Sqrt(Math.Abs(T1))) / (1 + J1 * X0)
			' In the two-sided case both calls pass Alpha/2 to the quantile function, the second
			' as 1 - (1 - Alpha/2), so J0 equals J1. An AltHypo outside 1 to 3 leaves PowerTrial
			' unchanged.
			Select Case .AltHypo
				Case 3
					GetCriticalValue(.Alpha / 2, J0, 2)
					GetCriticalValue(1 - .Alpha / 2, J1, 1)
					U0 = T1 + J0
					V0 = T1 - J1
					.PowerTrial = 1 - (DistributionFunctions.NormalCdf2(V0) - DistributionFunctions.NormalCdf2(U0))
				Case 2
					GetCriticalValue(.Alpha, J0, .AltHypo)
					T1 = T1 + J0
					.PowerTrial = DistributionFunctions.NormalCdf2(T1)
				Case 1
					GetCriticalValue(1 - .Alpha, J0, .AltHypo)
					T1 = T1 - J0
					.PowerTrial = 1 - DistributionFunctions.NormalCdf2(T1)
			End Select
			.BetaTrial = 1 - .PowerTrial
		End With
	End Sub


	''' <summary>
	''' With Alpha 0.05, DistributionFunctions.InverseNormalNewtonRefined receives 0.05 for Direct
	''' 2, 0.95 for Direct 1 and 0.975 for Direct 3. Any other Direct passes 0. The result is
	''' returned through F.
	''' </summary>
	Private Sub GetCriticalValue(ByRef Alpha As Double, ByRef F As Double, ByRef Direct As Integer)
		Dim J0 As Double

		Select Case Direct
			Case 3
				J0 = 1 - Alpha / 2
			Case 2
				J0 = Alpha
			Case 1
				J0 = 1 - Alpha
		End Select
		F = DistributionFunctions.InverseNormalNewtonRefined(J0)
	End Sub


	''' <summary>
	''' Fills P5.ValueArray from index 1 up to the column's last non-empty row, so index 0 is
	''' unused. Each failure sets P5.Description and returns early, possibly leaving the array
	''' partly filled.
	''' </summary>
	Private Sub LoadVariableData(ByVal Case0 As Integer, ByRef P5 As DesignCalculations.DeltaXInfo, ByRef P0 As PanelObjects.PanelObjType, ByRef P6 As Pass2023.PanelFrm)
		Dim Col2 As Integer
		Dim DumStr2 As String()
		Dim Ier3 As Integer
		Dim LastCol2 As Integer
		Dim N9 As Double
		Dim SumAll7 As Double
		Dim Temp2 As Integer()
		Dim V0 As ConfigValues.ValueType
		Dim Vx As Integer

		Ier3 = 0
		PanelRangeParser.ExpandCellIndices(1, UCase(Trim(CStr(P0.Values2(0)))), Ier3, Temp2, P6.Spreadsheet)
		ReDim DumStr2(10)
		Select Case Case0
			Case 0
				DumStr2(1) = "Please check that there is at least one study." & vbCrLf &
				 "And the study effects are numeric."
				DumStr2(2) = "Please check that there is at least one survival time per study. " & vbCrLf &
				"The correct variables must be specified for the columns."
				DumStr2(3) = "Please ensure all study effects are numeric."
			Case 1
				DumStr2(1) = "Please check that there is at least one study." & vbCrLf &
				 "And the study proportions are numeric."
				DumStr2(2) = "Please check that there is at least one survival time per study. " & vbCrLf &
				"Please check that the column header are >>Total<<, >>Censor<< and >>Prop<<"
				DumStr2(3) = "Please ensure all study proportions are numeric."
		End Select
		' An Ier3 below 1 after parsing means there is no usable column reference.
		If Ier3 < 1 Then
			P5.Description = DumStr2(1)
			Exit Sub
		End If
		' Only the first parsed index is used.
		V0.VarNo = Temp2(1)
		LastCol2 = FormatSettings.FindLastNonEmptyRow(P6.Spreadsheet, V0.VarNo)
		If LastCol2 < 1 Then
			P5.Description = DumStr2(2)
			Exit Sub
		End If
		P5.SetCount = LastCol2
		ReDim P5.ValueArray(P5.SetCount)
		P5.Label = P6.Spreadsheet.VariableInfo.Names(Temp2(1))
		SumAll7 = 0
		For Col2 = 1 To LastCol2
			V0.Row = Col2
			N9 = CDbl(FormatSettings.ReadVariableValue(V0, P6.Spreadsheet))
			Select Case Case0
				Case 0
					' A value of -1.7E+308 marks a non-numeric cell.
					If N9 = -1.7E+308 Then
						P5.Description = DumStr2(3)
						Exit Sub
					End If
					P5.ValueArray(Col2) = N9
				Case 1
					If N9 = -1.7E+308 Then
						P5.Description = DumStr2(3)
						Exit Sub
					End If
					P5.ValueArray(Col2) = N9
					SumAll7 = SumAll7 + N9
			End Select
		Next
		' Rescales the proportions to sum to 1, so 2, 3 and 5 become 0.2, 0.3 and 0.5. A total of
		' zero or less skips this step.
		If (Case0 = 1) AndAlso (SumAll7 > 0) Then
			For Vx = 1 To LastCol2
				P5.ValueArray(Vx) = P5.ValueArray(Vx) / SumAll7
			Next
		End If
	End Sub


	''' <summary>
	''' Rows 4 to 7 replace the leading 19, 20 of rows 0 to 3 with 0. Rows 2 and 6 add 3, 4 after 9,
	''' and rows 3 and 7 add 5, 6. Column 1 inserts 1 after the leading codes.
	''' </summary>
	Private Sub PopulateAltLookupTables(ByRef X1 As PriorModule.TableContainer)
		ReDim X1.ResultGrid(7, 1, 0, 0, 0)
		With X1.ResultGrid(0, 0, 0, 0, 0)
			ReDim .V(12)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 15
			.V(9) = 10
			.V(10) = 11
			.V(11) = 16
			.V(12) = 13
		End With
		With X1.ResultGrid(1, 0, 0, 0, 0)
			ReDim .V(12)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 15
			.V(9) = 10
			.V(10) = 11
			.V(11) = 16
			.V(12) = 13
		End With
		With X1.ResultGrid(2, 0, 0, 0, 0)
			ReDim .V(14)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 3
			.V(9) = 4
			.V(10) = 15
			.V(11) = 10
			.V(12) = 11
			.V(13) = 16
			.V(14) = 13
		End With
		With X1.ResultGrid(3, 0, 0, 0, 0)
			ReDim .V(14)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 5
			.V(9) = 6
			.V(10) = 15
			.V(11) = 10
			.V(12) = 11
			.V(13) = 16
			.V(14) = 13
		End With
		With X1.ResultGrid(4, 0, 0, 0, 0)
			ReDim .V(11)
			.V(0) = 0
			.V(1) = 22
			.V(2) = 23
			.V(3) = 24
			.V(4) = 7
			.V(5) = 8
			.V(6) = 9
			.V(7) = 15
			.V(8) = 10
			.V(9) = 11
			.V(10) = 16
			.V(11) = 13
		End With
		With X1.ResultGrid(5, 0, 0, 0, 0)
			ReDim .V(11)
			.V(0) = 0
			.V(1) = 22
			.V(2) = 23
			.V(3) = 24
			.V(4) = 7
			.V(5) = 8
			.V(6) = 9
			.V(7) = 15
			.V(8) = 10
			.V(9) = 11
			.V(10) = 16
			.V(11) = 13
		End With
		With X1.ResultGrid(6, 0, 0, 0, 0)
			ReDim .V(13)
			.V(0) = 0
			.V(1) = 22
			.V(2) = 23
			.V(3) = 24
			.V(4) = 7
			.V(5) = 8
			.V(6) = 9
			.V(7) = 3
			.V(8) = 4
			.V(9) = 15
			.V(10) = 10
			.V(11) = 11
			.V(12) = 16
			.V(13) = 13
		End With
		With X1.ResultGrid(7, 0, 0, 0, 0)
			ReDim .V(13)
			.V(0) = 0
			.V(1) = 22
			.V(2) = 23
			.V(3) = 24
			.V(4) = 7
			.V(5) = 8
			.V(6) = 9
			.V(7) = 5
			.V(8) = 6
			.V(9) = 15
			.V(10) = 10
			.V(11) = 11
			.V(12) = 16
			.V(13) = 13
		End With
		With X1.ResultGrid(0, 1, 0, 0, 0)
			ReDim .V(13)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 1
			.V(3) = 22
			.V(4) = 23
			.V(5) = 24
			.V(6) = 7
			.V(7) = 8
			.V(8) = 9
			.V(9) = 15
			.V(10) = 10
			.V(11) = 11
			.V(12) = 16
			.V(13) = 13
		End With
		With X1.ResultGrid(1, 1, 0, 0, 0)
			ReDim .V(13)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 1
			.V(3) = 22
			.V(4) = 23
			.V(5) = 24
			.V(6) = 7
			.V(7) = 8
			.V(8) = 9
			.V(9) = 15
			.V(10) = 10
			.V(11) = 11
			.V(12) = 16
			.V(13) = 13
		End With
		With X1.ResultGrid(2, 1, 0, 0, 0)
			ReDim .V(15)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 1
			.V(3) = 22
			.V(4) = 23
			.V(5) = 24
			.V(6) = 7
			.V(7) = 8
			.V(8) = 9
			.V(9) = 3
			.V(10) = 4
			.V(11) = 15
			.V(12) = 10
			.V(13) = 11
			.V(14) = 16
			.V(15) = 13
		End With
		With X1.ResultGrid(3, 1, 0, 0, 0)
			ReDim .V(15)
			.V(0) = 19
			.V(1) = 20
			.V(2) = 1
			.V(3) = 22
			.V(4) = 23
			.V(5) = 24
			.V(6) = 7
			.V(7) = 8
			.V(8) = 9
			.V(9) = 5
			.V(10) = 6
			.V(11) = 15
			.V(12) = 10
			.V(13) = 11
			.V(14) = 16
			.V(15) = 13
		End With
		With X1.ResultGrid(4, 1, 0, 0, 0)
			ReDim .V(12)
			.V(0) = 0
			.V(1) = 1
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 15
			.V(9) = 10
			.V(10) = 11
			.V(11) = 16
			.V(12) = 13
		End With
		With X1.ResultGrid(5, 1, 0, 0, 0)
			ReDim .V(12)
			.V(0) = 0
			.V(1) = 1
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 15
			.V(9) = 10
			.V(10) = 11
			.V(11) = 16
			.V(12) = 13
		End With
		With X1.ResultGrid(6, 1, 0, 0, 0)
			ReDim .V(14)
			.V(0) = 0
			.V(1) = 1
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 3
			.V(9) = 4
			.V(10) = 15
			.V(11) = 10
			.V(12) = 11
			.V(13) = 16
			.V(14) = 13
		End With
		With X1.ResultGrid(7, 1, 0, 0, 0)
			ReDim .V(14)
			.V(0) = 0
			.V(1) = 1
			.V(2) = 22
			.V(3) = 23
			.V(4) = 24
			.V(5) = 7
			.V(6) = 8
			.V(7) = 9
			.V(8) = 5
			.V(9) = 6
			.V(10) = 15
			.V(11) = 10
			.V(12) = 11
			.V(13) = 16
			.V(14) = 13
		End With
	End Sub


End Module
