' Unpacks one column of a stage parameter matrix into per-look design values, spreads the stage-0
' standard deviations over every stage, and fills per-stage sample sizes, statistical information
' and degrees of freedom on a LookType. ComputeInformation calls ComputeInverseVariance once per
' stage and reads the Sig1K and Sig2K values that CopyBaseSigmas sets. The Clone routines fill a
' second LookType array from the first for indices 0 through MaxIDiag. Most of them also turn each
' copy one-sided by setting Sides to 1, dividing an error rate by Sides and replacing BE with a
' clone of another spending function.
Partial Module GroupSequentialReport2
	
	Private Sub LoadStageValues(ByRef k As Integer,ByRef kG As Integer,ByRef kH As Integer,ByRef Sig1Act As Double,ByRef Sig2Act As Double,ByRef Sig1Pred As Double,ByRef Sig2Pred As Double,ByRef TestStat As Double,ByRef RRPred As Double,ByRef RRAct As Double,ByRef RPred As Double,ByRef pR As Double,ByRef rR As Double,ByRef qR As Double,ByRef X As Double(,),ByRef InfoPlus As Double,ByRef a As PanelObjects.SettingsSetQ)
		k = 0
		kG = 0
		Sig1Pred = X(1, kH)
		Sig2Pred = X(2, kH)
		RRPred = X(3, kH)
		' When UsePredictedRatio is nonzero, the predicted ratio is also written back into row 4
		' of X, so the caller's matrix holds the ratio that was used.
		If a.UsePredictedRatio <> 0 Then
			RRAct = RRPred
			X(4, kH) = RRAct
		Else
			RRAct = X(4, kH)
		End If
		RPred = X(5, kH)
		pR = X(6, kH)
		' rR and qR are floored at 1. With mode 2 and SolveFor 6, X7=200 and X8=25 give rR=50 and
		' qR=150. Otherwise X7=50 and X8=25 give rR=50 and qR=50/0.25-50=150. Any other mode
		' leaves qR as it was passed in, before the floor below.
		Select Case a.AllocationMode
			Case 0
				rR = MathHelper.AbsValue(X(7, kH))
				If rR < 1 Then
					rR = 1
				End If
				qR = MathHelper.AbsValue(X(8, kH))
			Case 1
				rR = MathHelper.AbsValue(X(7, kH))
				If rR < 1 Then
					rR = 1
				End If
				qR = Math.Abs(MathHelper.AbsValue(rR * X(8, kH)))
			Case 2
				If a.SolveFor = 6 Then
					rR = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(X(7, kH)) * X(8, kH) / 100))
					If rR < 1 Then
						rR = 1
					End If
					qR = Math.Abs(X(7, kH) - rR)
				Else
					rR = MathHelper.AbsValue(X(7, kH))
					If rR < 1 Then
						rR = 1
					End If
					qR = Math.Abs(MathHelper.AbsValue(rR / (X(8, kH) / 100)) - rR)
				End If
		End Select
		If qR < 1 Then
			qR = 1
		End If
		TestStat = Math.Abs(X(9, kH))
		InfoPlus = 1 - pR
		' Both actual sigmas are set to -1.7E+308, close to the most negative Double.
		Sig1Act = -1.7E+308
		Sig2Act = -1.7E+308
	End Sub
	Private Sub CopyBaseSigmas(ByRef a As DesignModel.LookType)
		Dim stage As Integer
		With a
			Dim maxStages As Integer = .NumStages
			For stage = 1 To maxStages
				.Sig1K(stage) = .Sig1K(0)
				.Sig2K(stage) = .Sig2K(0)
			Next stage

			For stage = 1 To maxStages
				.Sig1Stg(stage) = .Sig1K(0)
				.Sig2Stg(stage) = .Sig2K(0)
			Next stage

		End With
	End Sub
	Private Sub ComputeInformation(ByRef a As DesignModel.LookType,ByRef TestType As Integer)
		Dim k As Integer
		Dim Sig1Pool As Double
		Dim Sig2Pool As Double
		Dim dfNum As Double
		Dim dfDen As Double
		With a
			' ReDim clears any earlier values, and each array gets indices 0 through NumStages.
			ReDim .InfoVal(.NumStages)
			ReDim .InfoMaxVal(.NumStages)
			ReDim .df(.NumStages)

			For k = 1 To .NumStages
				.N1(k) = .N1(0) * .InfoPropsAct(k)
				.N2(k) = .N2(0) * .InfoPropsAct(k)
				' Maximum information uses the full sizes N1(0) and N2(0), so InfoVal is the
				' information proportion times that maximum.
				.InfoMaxVal(k) = ComputeInverseVariance(.Sig1K(k), .Sig2K(k), .N1(0), .N2(0), TestType)
				.InfoVal(k) = .InfoPropsAct(k) * .InfoMaxVal(k)

				' TestType 0 uses the Welch-Satterthwaite df and needs at least 2 in each arm,
				' otherwise df is 0. For example, sigmas of 1 and n=10 in each arm give
				' 0.04/0.00222, which is 18.
				If TestType = 0 Then
					If .N1(k) >= 2 And .N2(k) >= 2 Then
						Sig1Pool = .Sig1K(k) * .Sig1K(k) / .N1(k)
						Sig2Pool = .Sig2K(k) * .Sig2K(k) / .N2(k)
						dfNum = Sig1Pool + Sig2Pool
						dfNum = dfNum * dfNum
						dfDen = Sig1Pool * Sig1Pool / (.N1(k) - 1) + Sig2Pool * Sig2Pool / (.N2(k) - 1)
						.df(k) = dfNum / dfDen
					Else
						.df(k) = 0
					End If
				Else
					.df(k) = .N1(k) + .N2(k) - 2
				End If
			Next k

			' Slot 0 takes the final stage's maximum information.
			.InfoMaxVal(0) = .InfoMaxVal(.NumStages)
		End With
	End Sub
	Private Sub CloneLookTypes(ByVal MaxIDiag As Integer,ByVal Sides As Double,ByRef LookInfo1 As DesignModel.LookType(),ByRef LookInfo2 As DesignModel.LookType())
		Dim k As Integer
		For k = 0 To MaxIDiag
			LookInfo2(k) = CType(LookInfo1(k).Clone, DesignModel.LookType)
		Next k
	End Sub
	Private Sub CloneOneSided(ByVal MaxIDiag As Integer,ByVal Sides As Double,ByRef LookInfo1 As DesignModel.LookType(),ByRef LookInfo2 As DesignModel.LookType())
		Dim k As Integer
		For k = 0 To MaxIDiag
			LookInfo2(k) = CType(LookInfo1(k).Clone, DesignModel.LookType)
			LookInfo2(k).Sides = 1
			LookInfo2(k).TestAlpha = LookInfo2(k).TestAlpha / Sides
			LookInfo2(k).AlternativeHypo = 2
		Next k
	End Sub
	Private Sub CloneWithSpendingH(ByVal MaxIDiag As Integer,ByVal Sides As Double,ByRef LookInfo1 As DesignModel.LookType(),ByRef LookInfo2 As DesignModel.LookType())
		Dim k As Integer
		For k = 0 To MaxIDiag
			LookInfo2(k) = CType(LookInfo1(k).Clone, DesignModel.LookType)
			LookInfo2(k).Sides = 1
			LookInfo2(k).TestAlpha = LookInfo2(k).TestAlpha / Sides
			LookInfo2(k).AlternativeHypo = 2
			LookInfo2(k).BE = CType(LookInfo2(k).BH.Clone, DesignModel.SpendingFnType)
		Next k
	End Sub
	Private Sub CloneWithSpendingFE(ByVal MaxIDiag As Integer,ByVal Sides As Double,ByRef LookInfo1 As DesignModel.LookType(),ByRef LookInfo2 As DesignModel.LookType())
		Dim k As Integer
		For k = 0 To MaxIDiag
			LookInfo2(k) = CType(LookInfo1(k).Clone, DesignModel.LookType)
			LookInfo2(k).Sides = 1
			' TestBeta, not TestAlpha, becomes the one-sided alpha of each copy.
			LookInfo2(k).TestAlpha = LookInfo2(k).TestBeta / Sides
			LookInfo2(k).AlternativeHypo = 2
			LookInfo2(k).BE = CType(LookInfo2(k).BFE.Clone, DesignModel.SpendingFnType)
		Next k
	End Sub
	Private Sub CloneWithSpendingFH(ByVal MaxIDiag As Integer,ByVal Sides As Double,ByRef LookInfo1 As DesignModel.LookType(),ByRef LookInfo2 As DesignModel.LookType())
		Dim k As Integer
		For k = 0 To MaxIDiag
			LookInfo2(k) = CType(LookInfo1(k).Clone, DesignModel.LookType)
			LookInfo2(k).Sides = 1
			LookInfo2(k).TestAlpha = LookInfo2(k).TestBeta / Sides
			LookInfo2(k).AlternativeHypo = 2
			LookInfo2(k).BE = CType(LookInfo2(k).BFH.Clone, DesignModel.SpendingFnType)
		Next k
	End Sub
	''' <summary>
	''' With sigmas of 2 and n=4 in each arm, both branches give a variance of 2, returned as 0.5. A
	''' zero or negative variance is returned without inversion.
	''' </summary>
	Private Function ComputeInverseVariance(ByVal Sig1K As Double,ByVal Sig2K As Double,ByVal N1 As Double,ByVal N2 As Double,ByVal TestType As Integer) As Double
		Dim InfoKStartAct As Double
		If TestType = 0 Then
			InfoKStartAct = Sig1K * Sig1K / N1 + Sig2K * Sig2K / N2
		Else
			InfoKStartAct = ((N1 - 1) * Sig1K * Sig1K + (N2 - 1) * Sig2K * Sig2K) / (N1 + N2 - 2)
			InfoKStartAct = InfoKStartAct * (1 / N1 + 1 / N2)
		End If
		If InfoKStartAct > 0 Then
			InfoKStartAct = 1 / InfoKStartAct
		End If
		Return InfoKStartAct
	End Function
End Module
