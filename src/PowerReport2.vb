' Helper routines for a power calculation that share state through ByRef structures. MapLabels
' reorders labels by an index list. InitializeDetailTrial resets a trial record and writes its
' inputs into one column of a value table. ComputeCrMean copies the trial record into a mean
' record, runs CalculateCrMeanEquivalencePower, and copies the sample sizes and trial power back.
' LoadPanelValues reads one spreadsheet column into an option's value array.
' InitializeVariableTables fills the result grid's column lists.
Partial Module PowerReport2
	Private Sub MapLabels(ByVal indices As Integer(), ByVal labels() As String, ByRef mapped() As String)
		'compress list of labels (or whatever)

		Dim I, J, N As Integer

		' An empty indices array gives N = -1, so mapped becomes an empty array and the loop never
		' runs.
		N = indices.Count - 1
		ReDim mapped(N)
		J = 0
		' Since J is 0, mapped matches indices in length, and every entry of indices must be a valid index into labels.
		For I = J To N 'not in order, take what you get
			mapped(I) = labels(indices(I))
		Next I

	End Sub
	Private Sub InitializeDetailTrial(ByRef WholeState As DesignCalculations.BADetailType, ByRef Vals(,) As Double)
		'set initial values

		WholeState.Finish = 0
		WholeState.Iter = 0
		' Beta is the complement of Power, so Power 0.8 gives Beta 0.2.
		WholeState.Beta = 1.0 - WholeState.Power
		' This is the same -1.7E+308 value that LoadPanelValues treats as an unreadable cell.
		WholeState.Old1 = -1.7E+308
		WholeState.Old2 = -1.7E+308

		'List is (1 x 1), (2 x 1), (1 x 2), (2 x 2), with alpha and Beta
		Vals(1, WholeState.J) = WholeState.K1
		' Vals must have at least rows 1 to 5 and column J. The row order is K1, K2, Beta, Alpha,
		' KK2, which differs from the order in the comment above.
		Vals(5, WholeState.J) = WholeState.KK2
		Vals(2, WholeState.J) = WholeState.K2
		Vals(4, WholeState.J) = WholeState.Alpha
		Vals(3, WholeState.J) = WholeState.Beta

	End Sub
	Private Sub ComputeCrMean(ByRef Whole As DesignCalculations.BADetailType)
		'get a single meanmatch value

		Dim Mean As WinRatioTypes.CRMeanType

		'for a change, just assign all values here
		Mean.AltHypo = Whole.AltHypo
		Mean.TestType = Whole.TestType
		Mean.K1 = Whole.K1
		Mean.K2 = Whole.K2
		Mean.M1 = Whole.M1
		Mean.MM2 = Whole.M2
		Mean.EL = Whole.EL
		Mean.EU = Whole.EU
		Mean.Alpha = Whole.Alpha
		' A negative K2 is read as a multiple of K1. For example, K2 = -2 with K1 = 10 gives KK2 =
		' 20.
		If Mean.K2 >= 0.0 Then
			Mean.KK2 = Mean.K2
		Else
			Mean.KK2 = System.Math.Abs(Mean.K2 * Mean.K1)
		End If
		' The total K adds only the positive group values.
		Mean.K = 0
		If Mean.K1 > 0 Then Mean.K = Mean.K + Mean.K1
		If Mean.K2 > 0 Then Mean.K = Mean.K + Mean.KK2
		' Sizes round up, so K1 = 3 with M1 = 2.5 gives N1 = 8.
		Mean.N1 = System.Math.Ceiling(Mean.K1 * Mean.M1)
		Mean.N2 = System.Math.Ceiling(Mean.KK2 * Mean.MM2)
		Mean.COV = Whole.CV
		' The margin keeps its sign only when AltHypo is 1; every other value negates it.
		If Mean.AltHypo = 1 Then
			Mean.NIM = Whole.SM
		Else
			Mean.NIM = -Whole.SM
		End If
		Mean.Delta = Whole.DL
		Mean.Sigma = Whole.SD
		Mean.Rho = Whole.Ro

		' The sample sizes and trial power are read back from Mean after this call.
		CrMeanEquivalenceModule.CalculateCrMeanEquivalencePower(Mean)

		'now assign the answers
		Whole.K1 = Mean.K1
		Whole.KK2 = Mean.KK2
		Whole.K2 = Mean.K2
		Whole.N1 = Mean.N1
		Whole.N2 = Mean.N2
		Whole.PowerTrial = Mean.PowerTrial
		Whole.BetaTrial = Mean.BetaTrial

	End Sub
	Private Sub LoadPanelValues(ByVal Ind As Integer, ByRef Opt As DesignCalculations.DeltaXInfo, ByRef BuildX As PanelObjects.PanelObjType, ByRef E As Pass2023.PanelFrm)

		Dim ErrMsg() As String
		Dim K, N, NumErr As Integer
		Dim Y, Z As Double
		Dim Index(), Pos As Integer

		NumErr = 0

		Pos = 1 : PanelRangeParser.ExpandCellIndices(Pos, UCase(Trim(CStr(BuildX.Values2(0)))), NumErr, Index, E.Spreadsheet)
		ReDim ErrMsg(10)
		Select Case Ind
			Case 0
				ErrMsg(1) = StringTable.GetResourceString(1324633)
				ErrMsg(2) = StringTable.GetResourceString(1324760)
				ErrMsg(3) = StringTable.GetResourceString(1324887)
			Case 1
				ErrMsg(1) = StringTable.GetResourceString(1324980)
				ErrMsg(2) = StringTable.GetResourceString(1325116)
				ErrMsg(3) = StringTable.GetResourceString(1325252)
		End Select

		' In a single-line If, both the assignment and Exit Sub run only when the condition holds.
		If NumErr < 1 Then Opt.Description = ErrMsg(1) : Exit Sub

		Dim Var As ConfigValues.ValueType
		Var.VarNo = Index(1)
		K = FormatSettings.FindLastNonEmptyRow(E.Spreadsheet, Var.VarNo)
		'Get last row again

		If K < 1 Then Opt.Description = ErrMsg(2) : Exit Sub

		' ValueArray holds rows 1 to K, and index 0 is left unused.
		Opt.SetCount = K
		'dimension and get study values

		ReDim Opt.ValueArray(Opt.SetCount)

		Opt.Label = E.Spreadsheet.ColumnHeaders.Names(Index(1))

		Y = 0
		For N = 1 To K
			Var.Row = N
			Z = CDbl(FormatSettings.ReadVariableValue(Var, E.Spreadsheet))
			Select Case Ind
				Case 0

					' The loop stops at the first unreadable cell, so the values already stored
					' stay in the array.
					If Z = -1.7E+308 Then Opt.Description = ErrMsg(3) : Exit Sub
					Opt.ValueArray(N) = Z
				Case 1

					If Z = -1.7E+308 Then Opt.Description = ErrMsg(3) : Exit Sub
					Opt.ValueArray(N) = Z
					Y = Y + Z
			End Select
		Next N

		' This scales the values to sum to 1, so 1 and 3 become 0.25 and 0.75. It is skipped when
		' the sum is not positive.
		If Ind = 1 AndAlso Y > 0 Then
			For N = 1 To K
				Opt.ValueArray(N) = Opt.ValueArray(N) / Y
			Next N
		End If

	End Sub
	Private Sub InitializeVariableTables(ByRef Xmp As PriorModule.TableContainer)
		' Only first indices 0 and 1 of the 8 are filled here.
		Xmp.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}

		Xmp.ResultGrid(0, 0, 0, 0, 0).ColumnIndices = New Integer(13) {0, 7, 8, 9, 22, 23, 24, 10, 11, 2, 16, 17, 15, 13}
		Xmp.ResultGrid(1, 0, 0, 0, 0).ColumnIndices = New Integer(13) {0, 7, 8, 9, 22, 23, 24, 10, 11, 2, 16, 17, 15, 13}
		' When the second index is 1, the list gains column 1 right after column 0.
		Xmp.ResultGrid(0, 1, 0, 0, 0).ColumnIndices = New Integer(14) {0, 1, 7, 8, 9, 22, 23, 24, 10, 11, 2, 16, 17, 15, 13}
		Xmp.ResultGrid(1, 1, 0, 0, 0).ColumnIndices = New Integer(14) {0, 1, 7, 8, 9, 22, 23, 24, 10, 11, 2, 16, 17, 15, 13}
	End Sub

	''' <summary>
	''' These codes cover every column number in the lists above, plus 3, 5, 12 and 21.
	''' </summary>
	Private Enum FieldCode As Integer
		Field00 = 0
		Field01 = 1
		Field02 = 2
		Field03 = 3
		Field05 = 5
		Field07 = 7
		Field08 = 8
		Field09 = 9
		Field10 = 10
		Field11 = 11
		Field16 = 16
		Field17 = 17
		Field15 = 15
		Field12 = 12
		Field13 = 13
		Field21 = 21
		Field22 = 22
		Field23 = 23
		Field24 = 24
	End Enum

	Private Enum StepKind As Integer
		Step0 = 0
		Step1 = 1
		Step2 = 2
		Step3 = 3
		Step4 = 4
		Step5 = 5
		Step6 = 6
		Step7 = 7
	End Enum

	Private Enum SearchMode As Integer
		Unset = 0
		Primary = 1
		Secondary = 2
	End Enum

	Private Enum TailKind As Integer
		Lower = 0
		Upper = 1
		TwoSided = 2
	End Enum

	Private Enum Outcome As Integer
		Failed = 0
		Passed = 1
		Pending = 2
	End Enum

	Private Enum Tier As Integer
		Tier0 = 0
		Tier1 = 1
		Tier2 = 2
		Tier3 = 3
		Tier4 = 4
		Tier5 = 5
		Tier6 = 6
		Tier7 = 7
	End Enum
End Module
