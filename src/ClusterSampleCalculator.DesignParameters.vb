' Fills a design record for a cluster-randomized trial from one column of a parameter table.
' ComputeDesignParameters reads that column's effect sizes, alpha, power and ICC or COV. It then
' derives the cluster counts K, R, T and S, the cluster sizes and the total N, and stores a design
' pattern matrix with a compute copy. ComputeVariances uses the means, ICC or COV held in such a
' record to split the outcome variance into between-cluster and within-cluster parts. Errors are
' returned as text in OutString with an early exit, and -1.7E+308 marks values that are undefined.
Imports System.Math

Partial Module ClusterSampleCalculator

#Region "CLUSTERED DATA WITH CONTINUOUS OUTCOME VARIABLES"
	''' <summary>
	''' ParmInLoop is indexed (row, nParmCase). Rows hold: 1 Beta, 2 and 3 the design counts, 4 the
	''' cluster size, 5 the group-1 value, 6 the group-2 value, 7 sigma, 8 ICC or COV, and 9 alpha.
	''' DesignOnly returns once the effect and variance inputs are stored, before any design counts
	''' are derived.
	''' </summary>
	Private Sub ComputeDesignParameters(ByRef PowerSampleSize As Integer, ByRef nStudyCase As Integer, ByRef nParmCase As Integer, _
		ByRef SampleSizeGroup As Double, ByRef Power As Double, ByRef S As WinRatioTypes.SWCRTType, ByRef ParmInLoop(,) As Double, _
		ByRef SWCRTIn As WinRatioTypes.SWCRTInType, ByRef OutString As String, ByRef p As Pass2023.PanelFrm, Optional ByVal DesignOnly As Boolean = False)

		' *** Purpose is to set up the design parameters for clustered data

		Dim i, j, jj, j1, iTool, Nc, Nc0, nProp, nFilledRows, K0, K1 As Integer
		Dim Temp As Double
		Dim o(), oo() As Boolean
		Dim VarNumbers() As Integer

		Dim ValType As ConfigValues.ValueType

		PowerSampleSize = 0
		S.AltHypo = SWCRTIn.AltHypo
		Select Case SWCRTIn.ProcType
			Case Priority.Medium
				S.P2 = ParmInLoop(6, nParmCase)
				' The first call converts the row-5 value according to ParmType. The next three
				' calls pass code 2 with 1, 2 or 3 beside Diff, Ratio and OddsRatio. They all
				' share S.P2 and S.P1, so they run after P1 has been set by the first call.
				Call ProportionMath.TransformProportionPair(0, SWCRTIn.ParmType, ParmInLoop(5, nParmCase), S.P2, S.P1, nProp)
				Call ProportionMath.TransformProportionPair(2, 1, S.Diff, S.P2, S.P1, nProp)
				Call ProportionMath.TransformProportionPair(2, 2, S.Ratio, S.P2, S.P1, nProp)
				Call ProportionMath.TransformProportionPair(2, 3, S.OddsRatio, S.P2, S.P1, nProp)

			Case Priority.Low
				S.M2 = ParmInLoop(6, nParmCase)
				' ParmType 0 means row 5 is M1; ParmType 1 means row 5 is the difference. For
				' example, M2 = 10 and Diff = 2 give M1 = 12. Any other ParmType leaves M1 and
				' Diff unchanged.
				Select Case SWCRTIn.ParmType
					Case 0
						S.M1 = ParmInLoop(5, nParmCase)
						S.Diff = S.M1 - S.M2
					Case 1
						S.Diff = ParmInLoop(5, nParmCase)
						S.M1 = S.Diff + S.M2
				End Select
				S.Sigma1 = ParmInLoop(7, nParmCase)

			Case Priority.High
				S.R2 = ParmInLoop(6, nParmCase)
				Select Case SWCRTIn.ParmType
					Case 0
						S.R1 = ParmInLoop(5, nParmCase)
						S.Diff = S.R1 - S.R2
						' A ratio is formed only when R2 is positive; otherwise it is set to the
						' sentinel. For example, R1 = 6 and R2 = 4 give Diff 2 and Ratio 1.5.
						If S.R2 > 0 Then
							S.Ratio = S.R1 / S.R2
						Else
							S.Ratio = -1.7E+308
						End If
					Case 1
						S.Diff = ParmInLoop(5, nParmCase)
						S.R1 = S.Diff + S.R2
						If S.R2 > 0 Then
							S.Ratio = S.R1 / S.R2
						Else
							S.Ratio = -1.7E+308
						End If
					' Here row 5 is the ratio. R2 = 4 with Ratio 1.5 gives R1 = 6 and Diff = 2.
					Case 2
						S.Ratio = ParmInLoop(5, nParmCase)
						S.R1 = S.Ratio * S.R2
						S.Diff = S.R1 - S.R2
				End Select
		End Select

		S.Alpha = ParmInLoop(9, nParmCase)
		S.Beta = ParmInLoop(1, nParmCase)
		S.Power = 1 - S.Beta
		Select Case SWCRTIn.ClustVarInputType
			Case ClustVarInputKind.Disabled
				' The absolute value is capped just below 1 and written back into ParmInLoop, so
				' the caller sees the capped value; an input of 1.2 becomes 0.9999999. This keeps
				' 1 - ICC nonzero wherever ComputeVariances divides by it.
				S.ICC = Abs(ParmInLoop(8, nParmCase))
				If S.ICC >= 1 Then S.ICC = 0.9999999
				ParmInLoop(8, nParmCase) = S.ICC
			Case ClustVarInputKind.Enabled
				S.COV = Abs(ParmInLoop(8, nParmCase))
		End Select

		' Both outputs are set to the sentinel before the DesignOnly return, so every path leaves
		' them undefined here.
		SampleSizeGroup = -1.7E+308
		Power = -1.7E+308

		If DesignOnly = True Then Return

		Select Case SWCRTIn.DesignType

			Case DesignKind.Parallel
				Select Case SWCRTIn.DesignEntryType
					Case DesignEntryKind.Running
						' K and R are entered, and T = K/R + 1. For example, K = 12 and R = 4 give
						' T = 4 and S = 3; R = 0 gives T = 1. Unless SolveFor is 3, a non-whole T
						' is rejected.
						S.K = ParmInLoop(3, nParmCase)
						S.R = ParmInLoop(2, nParmCase)
						If S.R > 0 Then S.T = S.K / S.R + 1 Else S.T = 1
						S.S = S.T - 1
						If SWCRTIn.SolveFor <> 3 Then
							If S.T <> Fix(S.T) Then
								OutString = "The ratio of K / R = " & CStr(S.K) & "/" & CStr(S.R) & " must be " & CStr(S.R) & " or " &
												CStr(S.R * 2) & " or " & CStr(S.R * 3) & " or " & CStr(S.R * 4) & StringTable.GetResourceString(2775295)
								Exit Sub
							End If
						End If
					' T is entered, so S = T - 1 and R = K/S. With T = 4, K = 12 gives R = 4,
					' while K = 10 gives R = 3.33, which is rejected.
					Case DesignEntryKind.Queued
						S.K = ParmInLoop(3, nParmCase)
						S.T = ParmInLoop(2, nParmCase)
						S.S = S.T - 1
						If S.S > 0 Then
							S.R = S.K / S.S
						Else
							S.R = 0
						End If
						If SWCRTIn.SolveFor <> 3 Then
							If S.R <> Fix(S.R) Then
								OutString = "The ratio of K / S = " & CStr(S.K) & "/" & CStr(S.T) & "-1 = " & CStr(S.S) & " must be " &
												CStr(S.T) & "-1 = " & CStr(S.S) & " or " & CStr(S.S * 2) & " or " & CStr(S.S * 3) & StringTable.GetResourceString(2775295)
								Exit Sub
							End If
						End If
					Case DesignEntryKind.Start
						S.K = ParmInLoop(3, nParmCase)
						S.S = ParmInLoop(2, nParmCase)
						S.T = S.S + 1
						If S.S > 0 Then
							S.R = S.K / S.S
						Else
							S.R = 0
						End If
						If SWCRTIn.SolveFor <> 3 Then
							If S.R <> Fix(S.R) Then
								OutString = "The ratio of K / S = " & CStr(S.K) & "/" & CStr(S.S) & " must be " & CStr(S.S) & StringTable.GetResourceString(2775255) &
												CStr(S.S) & " or " & CStr(S.S * 2) & " or " & CStr(S.S * 3) & StringTable.GetResourceString(2775295)
								Exit Sub
							End If
						End If
					' Here K is the product S*R, so no whole-number check is needed. For example,
					' T = 4 and R = 2 give S = 3 and K = 6.
					Case DesignEntryKind.Finished
						S.T = ParmInLoop(3, nParmCase)
						S.R = ParmInLoop(2, nParmCase)
						S.S = S.T - 1
						S.K = S.S * S.R
					Case DesignEntryKind.Paused
						S.S = ParmInLoop(3, nParmCase)
						S.R = ParmInLoop(2, nParmCase)
						S.K = S.S * S.R
						S.T = S.S + 1
				End Select


				' With Descending, row 4 is the size per period and the total is m_ave*T; with
				' Ascending, row 4 is the total and is divided by T. For example, m_ave 20 and T 4
				' give a total of 80.
				Select Case SWCRTIn.ClusterSizeEntryType
					Case ClusterSizeEntryKind.Descending
						S.m_ave = ParmInLoop(4, nParmCase)
						S.M_total = S.m_ave * S.T
					Case ClusterSizeEntryKind.Ascending
						S.M_total = ParmInLoop(4, nParmCase)
						S.m_ave = S.M_total / S.T
				End Select

				' N is the total subjects, for example 80 * 12 = 960. It becomes the sentinel when
				' K or M_total is not positive.
				If S.K > 0 And S.M_total > 0 Then
					S.N = S.M_total * S.K
				Else
					S.N = -1.7E+308
				End If

				SWCRTIn.DesignPatternTypeOut = DesignPatternKind.Parallel
				SWCRTIn.DesignPatternMatrix = CreateLevelMatrix(CInt(S.S), CInt(S.R))
				' Cloning gives the compute matrix its own Double storage, so later edits to it
				' leave the pattern matrix unchanged.
				SWCRTIn.DesignPatternMatrixCompute = CType(SWCRTIn.DesignPatternMatrix.Clone, Double(,))
			' In the stepped entry modes below, each cluster is replicated once, so R is 1.
			Case DesignKind.Stepped
				Select Case SWCRTIn.DesignEntryType
					Case DesignEntryKind.Start
						S.K = ParmInLoop(3, nParmCase)
						S.S = ParmInLoop(2, nParmCase)
						S.T = S.S + 1
						S.R = 1
						Select Case SWCRTIn.ClusterSizeEntryType
							Case ClusterSizeEntryKind.Descending
								S.m_ave = ParmInLoop(4, nParmCase)
								S.M_total = S.m_ave * S.T
							Case ClusterSizeEntryKind.Ascending
								S.M_total = ParmInLoop(4, nParmCase)
								S.m_ave = S.M_total / S.T
						End Select

						If S.K > 0 And S.M_total > 0 Then
							S.N = S.M_total * S.K
						Else
							S.N = -1.7E+308
						End If

						SWCRTIn.DesignPatternMatrix = BuildDesignMatrix(SWCRTIn, S, OutString, p)
						SWCRTIn.DesignPatternMatrixCompute = CType(SWCRTIn.DesignPatternMatrix.Clone, Double(,))

					Case DesignEntryKind.Queued
						S.K = ParmInLoop(3, nParmCase)
						S.T = ParmInLoop(2, nParmCase)
						S.S = S.T - 1
						S.R = 1
						Select Case SWCRTIn.ClusterSizeEntryType
							Case ClusterSizeEntryKind.Descending
								S.m_ave = ParmInLoop(4, nParmCase)
								S.M_total = S.m_ave * S.T
							Case ClusterSizeEntryKind.Ascending
								S.M_total = ParmInLoop(4, nParmCase)
								S.m_ave = S.M_total / S.T
						End Select

						If S.K > 0 And S.M_total > 0 Then
							S.N = S.M_total * S.K
						Else
							S.N = -1.7E+308
						End If

						SWCRTIn.DesignPatternMatrix = BuildDesignMatrix(SWCRTIn, S, OutString, p)
						SWCRTIn.DesignPatternMatrixCompute = CType(SWCRTIn.DesignPatternMatrix.Clone, Double(,))

					' The pattern is read from the panel's spreadsheet. Rows become clusters and
					' selected columns become periods, and R is the number of times each row is
					' repeated. N starts at 0 because the Descending branch later adds to it.
					Case DesignEntryKind.Failed

						S.R = ParmInLoop(2, nParmCase)
						S.T = 0
						S.K = 0
						S.N = 0
						If FormatSettings.GetNonEmptyColumnCount(p.PassSpread) = 0 Then
							Call FormatSettings.ShowPanel(p, "")
							OutString = "Please add design pattern information to the spreadsheet Then repeat this power and sample size calculation."
							Exit Sub
						End If
						ReDim VarNumbers(0)
						S.K = FormatSettings.GetNonEmptyRowCount(p.PassSpread)
						' When the selection text equals this phrase, ignoring case and outer
						' spaces, every non-empty column 1..T is used. Otherwise ExpandCellIndices
						' parses the text into column numbers and sets T. VarNumbers is 1-based.
						If UCase(Trim(SWCRTIn.T_K_S_Str)) = "TOTAL NUMBER OF CLUSTERS" Then
							S.T = FormatSettings.GetNonEmptyColumnCount(p.PassSpread)
							ReDim VarNumbers(CInt(S.T))
							For i = 1 To CInt(S.T)
								VarNumbers(i) = i
							Next
						Else
							iTool = 0
							Call PanelRangeParser.ExpandCellIndices(iTool, SWCRTIn.T_K_S_Str, S.T, VarNumbers, p.PassSpread)
						End If

						If S.T = 0 Then
							Call FormatSettings.ShowPanel(p, "")
							OutString = "Please add design pattern information to the spreadsheet Then repeat this power " &
												"and sample size calculation."
							Exit Sub
						End If

						K0 = 0
						K1 = 0

						'REMOVE MISSING VALUES
						ReDim o(CInt(S.T)), oo(CInt(S.K))
						' o(i) stays True only when column i has no value in any row, and K0
						' counts such columns. ReadVariableValue is called here only to set
						' IsMissing.
						ValType.InternalType = 0
						For i = 1 To CInt(S.T)
							ValType.VarNo = VarNumbers(i)
							o(i) = True
							For j = 1 To CInt(S.K)
								ValType.Row = j
								Temp = CDbl(FormatSettings.ReadVariableValue(ValType, p.PassSpread))
								If ValType.IsMissing = False Then
									o(i) = False
									Exit For
								End If
							Next
							If o(i) = True Then K0 += 1
						Next i

						'REMOVE MISSING ROWS
						If K0 = S.T Then
							Call FormatSettings.ShowPanel(p, "")
							OutString = "There are no complete outcome columns."
							Exit Sub
						End If

						' oo(j) marks rows with no value in any selected column, and K1 counts
						' them.
						For j = 1 To CInt(S.K)
							ValType.Row = j
							oo(j) = True
							For i = 1 To CInt(S.T)
								ValType.VarNo = VarNumbers(i)
								Temp = CDbl(FormatSettings.ReadVariableValue(ValType, p.PassSpread))
								If ValType.IsMissing = False Then
									oo(j) = False
									Exit For
								End If
							Next i
							If oo(j) = True Then K1 += 1
						Next j

						'REDIM DESIGN PATTERN AND REMOVE MISSING CASES
						S.S = S.T - 1

						nFilledRows = 0
						' Each non-empty row is copied R times in a row. For example, 5 rows with
						' 1 empty and R = 2 give 8 matrix rows. Empty columns are kept in this
						' matrix.
						ReDim SWCRTIn.DesignPatternMatrix(CInt((S.K - K1) * S.R - 1), CInt(S.T - 1))
						For j = 1 To CInt(S.K)
							If oo(j) = False Then
								ValType.Row = j
								For jj = 1 To CInt(S.R)
									nFilledRows += 1
									For i = 1 To CInt(S.T)
										ValType.VarNo = VarNumbers(i)
										Temp = CDbl(FormatSettings.ReadVariableValue(ValType, p.PassSpread))
										SWCRTIn.DesignPatternMatrix(nFilledRows - 1, i - 1) = Temp
									Next i
								Next jj
							End If
						Next j
						' K now counts matrix rows, not spreadsheet rows.
						S.K = S.K - K1
						S.K = S.K * S.R
						SWCRTIn.DesignPatternTypeOut = DesignPatternKind.Stepped


						' The compute matrix drops the all-missing columns. For example, T = 6 and
						' K0 = 1 leave 5 columns.
						If K0 = 0 Then
							SWCRTIn.DesignPatternMatrixCompute = CType(SWCRTIn.DesignPatternMatrix.Clone, Double(,))
						Else
							ReDim SWCRTIn.DesignPatternMatrixCompute(CInt(S.K - 1), CInt(S.T - K0 - 1))
							nFilledRows = 0
							For i = 1 To CInt(S.T)
								If o(i) = False Then
									nFilledRows = nFilledRows + 1
									For j1 = 0 To CInt(S.K - 1)
										SWCRTIn.DesignPatternMatrixCompute(j1, nFilledRows - 1) = _
												 SWCRTIn.DesignPatternMatrix(j1, i - 1)
									Next j1
								End If
							Next i
						End If

						Select Case SWCRTIn.ClusterSizeEntryType
							Case ClusterSizeEntryKind.Descending
								S.m_ave = ParmInLoop(4, nParmCase)
								' N adds m_ave once for each non-sentinel cell. For example, 8
								' rows with 4 filled cells each and m_ave 10 give N = 320 and
								' M_total = 40.
								For i = 1 To CInt(S.K)
									For jj = 1 To CInt(S.T)
										If SWCRTIn.DesignPatternMatrix(i - 1, jj - 1) <> -1.7E+308 Then
											S.N = S.N + S.m_ave
										End If
									Next jj
								Next i
								S.M_total = S.N / S.K
							Case ClusterSizeEntryKind.Ascending
								S.M_total = ParmInLoop(4, nParmCase)
								' Every row must have the same count of filled cells. Nc0 starts
								' at 0, so the first row sets the reference count, and the last
								' row's count divides M_total.
								For i = 1 To CInt(S.K)
									Nc = 0
									For jj = 1 To CInt(S.T)
										If SWCRTIn.DesignPatternMatrix(i - 1, jj - 1) <> -1.7E+308 Then Nc += 1
									Next jj
									If Nc0 > 0 And Nc <> Nc0 Then
										Call FormatSettings.ShowPanel(p, "")
										OutString = "There are unbalanced cluster sizes Within the design pattern matrix."
										Exit Sub
									End If
									Nc0 = Nc
								Next i
								S.m_ave = S.M_total / Nc
								S.N = S.M_total * S.K

						End Select

						' At least two cluster rows and two non-empty columns are required.
						If S.K < 2 Or S.T - K0 < 2 Then
							Call FormatSettings.ShowPanel(p, "")
							OutString = "There must be At least two clusters per groups Then repeat this power And sample size calculation."
							Exit Sub
						End If
				End Select
		End Select

	End Sub

#End Region

#Region "Misc Sub-Routines"
	''' <summary>
	''' Picks the group means and a single variance for the outcome type, then splits that variance
	''' into Tau_Squared (between clusters) and SigmaW_Squared (within clusters) from ICC or COV.
	''' Whichever of ICC or COV was not given is then derived.
	''' </summary>
	Public Sub ComputeVariances(ByVal SWCRTIn As WinRatioTypes.SWCRTInType, ByRef SWCRTOut As WinRatioTypes.SWCRTType)

		' *** Purpose is to calculate the variances or variance components

		Dim SWCRT1_Var, SWCRT1Mean, SWCRT2Mean As Double

		Select Case SWCRTIn.ProcType
			Case Priority.Low
				SWCRT1Mean = SWCRTOut.M1
				SWCRT2Mean = SWCRTOut.M2
				SWCRT1_Var = SWCRTOut.Sigma1 ^ 2
			Case Priority.Medium
				SWCRT1Mean = SWCRTOut.P1
				SWCRT2Mean = SWCRTOut.P2
				' Take P1 = 0.3 and P2 = 0.5. Type 0 gives 0.25, type 1 gives 0.4*0.6 = 0.24, and
				' type 2 gives (0.25 + 0.21)/2 = 0.23.
				Select Case SWCRTIn.VarianceCalcType
					Case 0
						SWCRT1_Var = SWCRTOut.P2 * (1 - SWCRTOut.P2)
					Case 1
						SWCRT1_Var = (SWCRTOut.P1 + SWCRTOut.P2) / 2 * (1 - (SWCRTOut.P1 + SWCRTOut.P2) / 2)
					Case 2
						SWCRT1_Var = (SWCRTOut.P2 * (1 - SWCRTOut.P2) + SWCRTOut.P1 * (1 - SWCRTOut.P1)) / 2
				End Select
			Case Priority.High
				SWCRT1Mean = SWCRTOut.R1
				SWCRT2Mean = SWCRTOut.R2
				' Take R1 = 9 and R2 = 4. Type 0 gives 4, type 1 gives 6.5, and type 2 gives ((3 +
				' 2)/2)^2 = 6.25.
				Select Case SWCRTIn.VarianceCalcType
					Case 0
						SWCRT1_Var = SWCRT2Mean
					Case 1
						SWCRT1_Var = (SWCRT1Mean + SWCRT2Mean) / 2
					Case 2
						SWCRT1_Var = ((Sqrt(SWCRT1Mean) + Sqrt(SWCRT2Mean)) / 2) ^ 2
				End Select
		End Select
		' Diff is recomputed from the means, which overwrites the value set earlier.
		SWCRTOut.Diff = SWCRT1Mean - SWCRT2Mean

		Select Case SWCRTIn.VarianceUsageType
			' Here the variance is the total. For example, a total of 0.25 with ICC 0.04 gives Tau
			' 0.01 and SigmaW 0.24, and with P2 = 0.5 COV is 0.1/0.5 = 0.2. COV is undefined when
			' the group-2 mean is 0.
			Case VarianceUsageKind.Off
				SWCRTOut.SigmaY_Squared = SWCRT1_Var
				Select Case SWCRTIn.ClustVarCalcType
					Case ClustVarInputKind.Disabled
						SWCRTOut.Tau_Squared = SWCRTOut.SigmaY_Squared * SWCRTOut.ICC
						SWCRTOut.SigmaW_Squared = SWCRTOut.SigmaY_Squared - SWCRTOut.Tau_Squared
						If SWCRT2Mean <> 0 Then
							SWCRTOut.COV = Sqrt(SWCRTOut.Tau_Squared) / SWCRT2Mean
						Else
							SWCRTOut.COV = -1.7E+308
						End If
					Case ClustVarInputKind.Enabled
						SWCRTOut.Tau_Squared = SWCRT2Mean * SWCRT2Mean * (SWCRTOut.COV * SWCRTOut.COV)
						SWCRTOut.SigmaW_Squared = SWCRTOut.SigmaY_Squared - SWCRTOut.Tau_Squared
						SWCRTOut.ICC = SWCRTOut.Tau_Squared / (SWCRTOut.Tau_Squared + SWCRTOut.SigmaW_Squared)
				End Select
			' Here the variance is the within-cluster part, and Tau = ICC*W/(1-ICC). For example,
			' W = 0.24 and ICC 0.04 give Tau 0.01, so the total is 0.25.
			Case VarianceUsageKind.On
				SWCRTOut.SigmaW_Squared = SWCRT1_Var
				Select Case SWCRTIn.ClustVarCalcType
					Case ClustVarInputKind.Disabled
						SWCRTOut.Tau_Squared = SWCRTOut.ICC * SWCRTOut.SigmaW_Squared / (1 - SWCRTOut.ICC)
						If SWCRT2Mean <> 0 Then
							SWCRTOut.COV = Sqrt(SWCRTOut.Tau_Squared) / SWCRT2Mean
						Else
							SWCRTOut.COV = -1.7E+308
						End If
					Case ClustVarInputKind.Enabled
						SWCRTOut.Tau_Squared = SWCRT2Mean * SWCRT2Mean * (SWCRTOut.COV * SWCRTOut.COV)
						SWCRTOut.ICC = SWCRTOut.Tau_Squared / (SWCRTOut.Tau_Squared + SWCRTOut.SigmaW_Squared)
				End Select
				SWCRTOut.SigmaY_Squared = SWCRTOut.Tau_Squared + SWCRTOut.SigmaW_Squared
		End Select

	End Sub

#End Region

	''' <summary>
	''' This is the kind stored in DesignPatternTypeOut; ComputeDesignParameters assigns only
	''' Parallel or Stepped.
	''' </summary>
	Public Enum DesignPatternKind As Integer
		NoDesign = 0
		SingleGroup = 1
		PairedGroup = 2
		Parallel = 3
		Stepped = 4
	End Enum

	''' <summary>
	''' DesignType selects between the parallel and stepped branches of ComputeDesignParameters.
	''' </summary>
	Public Enum DesignKind As Integer
		Parallel = 0
		Stepped = 1
	End Enum
End Module
