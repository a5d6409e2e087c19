' Prepares the inputs and result layout for a two-group power calculation. One helper turns the
' entered N1 and N2 into group sizes according to UseR and stores the raw entries, Alpha and Beta
' in column J of Prob. Another computes the achieved power for the difference h1 − h2 from those
' sizes, and divides by N1, N2, Ed1 and Ed2 to do so. LoadPanelValues reads one spreadsheet column
' into a DeltaXInfo and can rescale it to sum to 1. InitializeLookupTables fills the column-code
' lists of an 8×2 result grid.
Imports System.Math

Partial Friend Module TableInitializer


	''' <summary>
	''' Resizes w to the length of str and sets w(i) = s(str(i)); each entry of str must be a valid
	''' index into s. For example, str = {2, 0} and s = {"a", "b", "c"} give w = {"c", "a"}.
	''' </summary>
	Private Sub SelectByIndex(ByVal str() As Integer, ByVal s() As String, ByRef w() As String)
		Dim i As Integer
		Dim n As Integer

		n = str.Count() - 1
		ReDim w(n)
		For i = 0 To n
			w(i) = s(str(i))
		Next i
	End Sub

	''' <summary>
	''' Resets the iteration state and records the raw N1 and N2 in rows 1 and 2 of column J. It
	''' then converts them to group sizes according to UseR, and stores Alpha in row 4 and Beta = 1
	''' − Power in row 3, so Prob needs rows 1 to 4 and column J.
	''' </summary>
	Private Sub ComputeIteration(ByRef Z As DesignCalculations.BADetailType, ByRef Prob(,) As Double)
		Z.Finish = 0
		Z.iter = 0
		Z.Beta = 1 - Z.Power
		' Old1 and Old2 start at −1.7E+308, the same value that LoadPanelValues treats as an
		' unusable cell.
		Z.Old1 = -1.7E+308
		Z.Old2 = -1.7E+308
		Prob(1, Z.J) = Z.N1
		Prob(2, Z.J) = Z.N2
		Dim n1 As Double
		Dim n2 As Double
		Select Case Z.UseR
			Case 0
				n1 = MathHelper.AbsValue(Z.N1)
				If n1 < 1.0 Then n1 = 1.0
				n2 = MathHelper.AbsValue(Z.N2)
			' Here N2 is a multiplier of N1; for example, N1 = 50 and N2 = 2 give group sizes 50
			' and 100.
			Case 1
				n1 = MathHelper.AbsValue(Z.N1)
				If n1 < 1.0 Then n1 = 1.0
				Dim r As Double
				r = n1 * Z.N2
				n2 = Abs(MathHelper.AbsValue(r))
			' Here N2 is a percentage of N1, which is taken as the total. For example, N1 = 200
			' and N2 = 30 give r = 60, so group 1 gets 60 and group 2 gets the remainder, 140.
			Case 2
				Dim r As Double
				r = MathHelper.AbsValue(Z.N1) * Z.N2 / 100.0
				n1 = Abs(MathHelper.AbsValue(r))
				If n1 < 1.0 Then n1 = 1.0
				n2 = Abs(Z.N1 - n1)
		End Select

		Z.N1 = n1
		Z.N2 = n2
		' This floor applies after every case, and each case floors n1 at 1, so for UseR 0 to 2
		' both sizes end up at least 1 before ComputeDesignPower divides by them.
		If Z.N2 < 1 Then Z.N2 = 1
		Prob(4, Z.J) = Z.Alpha
		Prob(3, Z.J) = Z.Beta
	End Sub

	''' <summary>
	''' UseP 2 passes P to the inverse-normal routine and UseP 1 passes 1 − P; any other UseP leaves
	''' X1 at 0.
	''' </summary>
	Private Sub ComputeQuantile(ByRef P As Double, ByRef Q As Double, ByRef UseP As Integer)
		Dim X1 As Double
		Select Case UseP
			Case 2
				X1 = P
			Case 1
				X1 = 1 - P
		End Select
		Q = DistributionFunctions.InverseNormalNewtonRefined(X1)
	End Sub


	''' <summary>
	''' Derives the total N, the allocation proportions, the average correlation Gamma and each
	''' group's expected event probability. From these it gets per-subject variances S = h²/Ed, and
	''' V = √(S1/N1 + S2/N2) scales the difference h1 − h2. Ed1 or Ed2 must be nonzero.
	''' </summary>
	Private Sub ComputeDesignPower(ByRef Z As DesignCalculations.BADetailType)
		Z.N = Z.N1 + Z.N2
		Z.Prop1 = Z.N1 / Z.N
		Z.Prop2 = 1 - Z.Prop1
		Z.Gamma = Calculator.AveCorrelation(Z.ATime, Z.PR)
		Z.Ed1 = VarianceCalculator.ExpectedEventProbability(Z.h1, Z.w1, Z.Gamma, Z.ATime, Z.TTime)
		Z.Ed2 = VarianceCalculator.ExpectedEventProbability(Z.h2, Z.w2, Z.Gamma, Z.ATime, Z.TTime)
		Z.E1 = Z.Ed1 * Z.N1
		Z.E2 = Z.Ed2 * Z.N2
		Z.E = Z.E1 + Z.E2
		Z.S1 = Z.h1 * Z.h1 / Z.Ed1
		Z.S2 = Z.h2 * Z.h2 / Z.Ed2
		Dim V As Double
		' Abs keeps the square root defined; V = 0 takes the Else branch.
		V = Sqrt(Abs(Z.S1 / Z.N1 + Z.S2 / Z.N2))
		Dim tAlpha As Double
		Dim g1 As Double
		Dim g2 As Double
		If V > 0.0 Then

			Dim t1 As Double
			Dim t2 As Double
			Dim zAlpha As Double
			Dim zBeta As Double
			Select Case Z.AltHypo
				' Two-sided case: both calls end up passing Alpha/2, because UseP 1 turns 1 −
				' Alpha/2 back into Alpha/2, so tAlpha and Q get the same quantile. Reading the
				' routines as the standard normal quantile and CDF, Alpha = 0.05 and h1 = h2 give
				' g1 ≈ −1.96 and g2 ≈ +1.96, so the power is 1 − (0.975 − 0.025) = 0.05.
				Case 3
					Dim Q As Double
					Dim AlphaP As Double
					AlphaP = Z.Alpha / 2.0
					ComputeQuantile(AlphaP, tAlpha, 2)
					AlphaP = 1.0 - Z.Alpha / 2.0
					ComputeQuantile(AlphaP, Q, 1)
					g1 = (Z.h1 - Z.h2) / V + tAlpha
					g2 = (Z.h1 - Z.h2) / V - Q
					Dim W As Double
					Dim U As Double
					U = DistributionFunctions.NormalCdf2(g2)
					W = DistributionFunctions.NormalCdf2(g1)
					Z.PowerTrial = 1 - (U - W)
				' The quantile at Alpha is added to the standardized difference, and the power is
				' the normal CDF of that sum.
				Case 2
					ComputeQuantile(Z.Alpha, zAlpha, Z.AltHypo)
					t1 = (Z.h1 - Z.h2) / V + zAlpha
					Z.PowerTrial = DistributionFunctions.NormalCdf2(t1)
				' Passing 1 − Alpha with UseP 1 again feeds Alpha to the quantile routine, and the
				' power is the upper tail beyond the shifted difference.
				Case 1
					Dim AlphaP As Double
					AlphaP = 1.0 - Z.Alpha
					ComputeQuantile(AlphaP, zBeta, Z.AltHypo)
					t2 = (Z.h1 - Z.h2) / V - zBeta
					Z.PowerTrial = 1 - DistributionFunctions.NormalCdf2(t2)
			End Select
			Z.BetaTrial = 1 - Z.PowerTrial
		Else
			' With no spread, the power is reported as 0 and Beta as 1.
			Z.BetaTrial = 1.0
			Z.PowerTrial = 0.0
		End If
	End Sub

	''' <summary>
	''' Parses the variable reference in Values2(0) into column indices, then reads rows 1 to the
	''' last non-empty row of the first listed column into ValueArray. On a missing variable, no
	''' rows, or a cell equal to −1.7E+308, it sets a mode-specific message in Description and
	''' stops. Values read up to that point stay in ValueArray.
	''' </summary>
	Private Sub LoadPanelValues(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef frm As Pass2023.PanelFrm)
		Dim rowCount As Integer
		Dim msg() As String
		Dim varCount As Integer = 0
		Dim total As Double
		Dim varList() As Integer = Nothing
		Dim cell As ConfigValues.ValueType = Nothing
		Dim row As Integer
		Dim value As Double
		Dim k As Integer
		Dim startIndex As Integer = 1
		Dim varText As String = UCase(Trim(CStr(panelObj.Values2(0))))
		PanelRangeParser.ExpandCellIndices(startIndex, varText, varCount, varList, frm.Spreadsheet)
		' Only slots 1 to 3 are used. For a mode other than 0 or 1 they stay Nothing.
		msg = New String(10) {}
		Select Case mode
			Case 0
				msg(1) = StringTable.GetResourceString(1324633)
				msg(2) = StringTable.GetResourceString(1324760)
				msg(3) = StringTable.GetResourceString(1324887)
			Case 1
				msg(1) = StringTable.GetResourceString(1324980)
				msg(2) = StringTable.GetResourceString(1325116)
				msg(3) = StringTable.GetResourceString(1325252)
		End Select
		If varCount < 1 Then
			info.Description = msg(1)
			Exit Sub
		End If
		' Only the first parsed variable is read; any further entries in varList are ignored.
		cell.VarNo = varList(1)
		rowCount = FormatSettings.FindLastNonEmptyRow(frm.Spreadsheet, cell.VarNo)
		If rowCount < 1 Then
			info.Description = msg(2)
			Exit Sub
		End If
		info.SetCount = rowCount
		' Has SetCount + 1 slots so that rows index it from 1; slot 0 stays 0.
		info.ValueArray = New Double(info.SetCount) {}
		info.Label = frm.Spreadsheet.Data.VarNames(varList(1))
		total = 0.0
		For row = 1 To rowCount
			cell.Row = row
			value = CDbl(FormatSettings.ReadVariableValue(cell, frm.Spreadsheet))
			Select Case mode
				Case 0
					If value = -1.7E+308 Then
						info.Description = msg(3)
						Exit Sub
					End If
					info.ValueArray(row) = value
				Case 1
					If value = -1.7E+308 Then
						info.Description = msg(3)
						Exit Sub
					End If
					info.ValueArray(row) = value
					total += value
			End Select
		Next row
		' For example, values 2, 3 and 5 have a total of 10 and become 0.2, 0.3 and 0.5. A total
		' of zero or less leaves the raw values unchanged.
		If mode = 1 AndAlso total > 0.0 Then
			For k = 1 To rowCount
				info.ValueArray(k) = info.ValueArray(k) / total
			Next k
		End If
	End Sub

	''' <summary>
	''' Allocates an 8×2 grid; the other three dimensions have one slot each. The first index
	''' chooses whether CBeta (for 2 and 6) or CPower (for 3 and 7) follows R6; 0, 1, 4 and 5 have
	''' neither. The second index, when 1, inserts C6 after the leading 0. The literals 22–24, 10,
	''' 11, 16, 17, 15 and 13 equal the ColumnCode values CATime, CTTime, CPR, CN1, CN2, CH1, CH2,
	''' CN and CAlpha, so the lists must change together with that enum.
	''' </summary>
	Private Sub InitializeLookupTables(ByRef Z As PriorModule.TableContainer)
		Z.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}
		With Z.ResultGrid(0, 0, 0, 0, 0)
			.ivar = New Integer(12) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = 10
			.ivar(8) = 11
			.ivar(9) = 16
			.ivar(10) = 17
			.ivar(11) = 15
			.ivar(12) = 13
		End With

		With Z.ResultGrid(1, 0, 0, 0, 0)
			.ivar = New Integer(12) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = 10
			.ivar(8) = 11
			.ivar(9) = 16
			.ivar(10) = 17
			.ivar(11) = 15
			.ivar(12) = 13
		End With

		With Z.ResultGrid(2, 0, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			' The CBeta entry pushes the remaining codes up by one, which is why this list has 14
			' slots instead of 13.
			.ivar(7) = ColumnCode.CBeta
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(3, 0, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = ColumnCode.CPower
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(4, 0, 0, 0, 0)
			.ivar = New Integer(12) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = 10
			.ivar(8) = 11
			.ivar(9) = 16
			.ivar(10) = 17
			.ivar(11) = 15
			.ivar(12) = 13
		End With

		With Z.ResultGrid(5, 0, 0, 0, 0)
			.ivar = New Integer(12) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = 10
			.ivar(8) = 11
			.ivar(9) = 16
			.ivar(10) = 17
			.ivar(11) = 15
			.ivar(12) = 13
		End With

		With Z.ResultGrid(6, 0, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = ColumnCode.CBeta
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(7, 0, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = 22
			.ivar(2) = 23
			.ivar(3) = 24
			.ivar(4) = ColumnCode.V6
			.ivar(5) = ColumnCode.G6
			.ivar(6) = ColumnCode.R6
			.ivar(7) = ColumnCode.CPower
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		' These variants differ from the ones above only by C6 at position 1.
		With Z.ResultGrid(0, 1, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(1, 1, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(2, 1, 0, 0, 0)
			.ivar = New Integer(14) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = ColumnCode.CBeta
			.ivar(9) = 10
			.ivar(10) = 11
			.ivar(11) = 16
			.ivar(12) = 17
			.ivar(13) = 15
			.ivar(14) = 13
		End With

		With Z.ResultGrid(3, 1, 0, 0, 0)
			.ivar = New Integer(14) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = ColumnCode.CPower
			.ivar(9) = 10
			.ivar(10) = 11
			.ivar(11) = 16
			.ivar(12) = 17
			.ivar(13) = 15
			.ivar(14) = 13
		End With

		With Z.ResultGrid(4, 1, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(5, 1, 0, 0, 0)
			.ivar = New Integer(13) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = 10
			.ivar(9) = 11
			.ivar(10) = 16
			.ivar(11) = 17
			.ivar(12) = 15
			.ivar(13) = 13
		End With

		With Z.ResultGrid(6, 1, 0, 0, 0)
			.ivar = New Integer(14) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = ColumnCode.CBeta
			.ivar(9) = 10
			.ivar(10) = 11
			.ivar(11) = 16
			.ivar(12) = 17
			.ivar(13) = 15
			.ivar(14) = 13
		End With

		With Z.ResultGrid(7, 1, 0, 0, 0)
			.ivar = New Integer(14) {}
			.ivar(0) = 0
			.ivar(1) = ColumnCode.C6
			.ivar(2) = 22
			.ivar(3) = 23
			.ivar(4) = 24
			.ivar(5) = ColumnCode.V6
			.ivar(6) = ColumnCode.G6
			.ivar(7) = ColumnCode.R6
			.ivar(8) = ColumnCode.CPower
			.ivar(9) = 10
			.ivar(10) = 11
			.ivar(11) = 16
			.ivar(12) = 17
			.ivar(13) = 15
			.ivar(14) = 13
		End With
	End Sub

	Private Enum ReferenceMode As Integer
		None = 0
		Lower = 1
		Upper = 2
	End Enum

	''' <summary>
	''' These values are stored in the ivar lists above; CE and CRatio do not appear in any of them.
	''' </summary>
	Private Enum ColumnCode As Integer
		Blank = 0
		C6 = 1
		CBeta = 3
		CPower = 5
		V6 = 7
		G6 = 8
		R6 = 9
		CN1 = 10
		CN2 = 11
		CH1 = 16
		CH2 = 17
		CN = 15
		CE = 12
		CAlpha = 13
		CRatio = 21
		CATime = 22
		CTTime = 23
		CPR = 24
	End Enum

	Private Enum StageKind As Integer
		[Single] = 0
		Interim = 1
		Final = 2
	End Enum

	Private Enum PanelStatus As Integer
		Ready = 0
		NoVariable = 1
		NoRows = 2
		BadValue = 3
		NotNormalized = 4
		OutOfRange = 5
		Cancelled = 6
		Unknown = 7
	End Enum

	''' <summary>
	''' FirstPass and SecondPass have the same values as Setup and Search, so comparing the numbers
	''' cannot tell them apart.
	''' </summary>
	Private Enum ProcedureStep As Integer
		Start = 0
		Setup = 1
		Search = 2
		Refine = 3
		Report = 4
		Finish = 6
		FirstPass = 1
		SecondPass = 2
	End Enum

	Private Enum OutputFormat As Integer
		Plain = 0
		Summary = 1
		Detailed = 2
	End Enum

End Module
