' Analyses a 2x2 table held in a FisherTypes.Parameters record and writes every result back into
' it. ComputeFisherExact derives the margins, a Yates-corrected chi-square with its p-value, and
' the phi coefficient. It then walks all tables that share those margins and sums their
' hypergeometric probabilities into two one-sided tails and a two-sided total.
' AccumulateLogFactorial supplies the log binomial coefficients.
Option Strict Off
Option Explicit On

Module FisherExactTest
	
	Sub ComputeFisherExact(ByRef Contingency1 As FisherTypes.Parameters)
		
		Dim combLogC1 As Double
		Dim combLogC2 As Double
		Dim d As Double
		Dim l As Double
		Dim lL As Double
		Dim minX As Double
		Dim X As Double
		Dim aL As Double
		Dim bL As Double
		Dim cL As Double
		Dim dL As Double
		Dim eL As Double
		Dim fL As Double
		Dim gL As Double
		Dim hL As Double
		Dim r1 As Double
		Dim r2 As Double
		Dim c1 As Double
		Dim c2 As Double
		Dim num As Double
		Dim d1 As Double
		Dim d2 As Double
		Dim o1 As Double
		Dim o2 As Double
		Dim logFac1 As Double
		Dim logFac2 As Double
		Dim logFac3 As Double
		Dim logRatio As Double
		Dim logPO As Double
		Dim notOne As Integer
		Dim CombLogC As Double
		Dim N As Double
		r1 = Contingency1.Alpha + Contingency1.Beta
		r2 = Contingency1.Gamma + Contingency1.Delta
		c1 = Contingency1.Alpha + Contingency1.Gamma
		c2 = Contingency1.Beta + Contingency1.Delta
		num = r1 + r2
		' A zero margin leaves nothing to enumerate, so Mode 1 flags it and every other output
		' keeps its old value.
		If r1 <= 0 Or r2 <= 0 Or c1 <= 0 Or c2 <= 0 Then
			Contingency1.Mode = 1
			GoTo eXitsub
		End If
		' Expected counts are row total times column total over n: d1 pairs with Alpha, o1 with
		' Beta, o2 with Gamma and d2 with Delta.
		d1 = r1 / num * c1
		d2 = r2 / num * c2
		o1 = r1 / num * c2
		o2 = r2 / num * c1
		If d1 > 0 Then
			Contingency1.Nu = ((Math.Abs(Contingency1.Alpha - d1) - 0.5) ^ 2) / d1
		Else
			Contingency1.Nu = 0
		End If
		If o1 > 0 Then
			Contingency1.Nu += ((Math.Abs(Contingency1.Beta - o1) - 0.5) ^ 2) / o1
		End If
		If o2 > 0 Then
			Contingency1.Nu += ((Math.Abs(Contingency1.Gamma - o2) - 0.5) ^ 2) / o2
		End If
		If d2 > 0 Then
			Contingency1.Nu += ((Math.Abs(Contingency1.Delta - d2) - 0.5) ^ 2) / d2
		End If

		Contingency1.Xi = 1.0 - DistributionFunctions.ChiSquareCdf(Contingency1.Nu, 1.0)
		Contingency1.Mode = 0
		Contingency1.Iota = Math.Sqrt(r1) * Math.Sqrt(r2) * Math.Sqrt(c1) * Math.Sqrt(c2)
		Contingency1.Iota = (Contingency1.Alpha * Contingency1.Delta - Contingency1.Beta * Contingency1.Gamma) / Contingency1.Iota
		Call AccumulateLogFactorial(Contingency1.Alpha, Contingency1.Gamma, logFac1)
		Call AccumulateLogFactorial(Contingency1.Beta, Contingency1.Delta, logFac2)
		Call AccumulateLogFactorial(r1, r2, logFac3)
		Call DataFileUtils.HandleExpiredTrial()
		' This is the log hypergeometric probability of the observed table; logRatio is that
		' probability itself and serves as Theta's cutoff.
		CombLogC = logFac1 + logFac2 - logFac3
		logRatio = Math.Exp(CombLogC)
		d = Contingency1.Alpha / r1
		l = Contingency1.Gamma / r2
		lL = d - l
		' X, the top-left cell, runs from max(0, r1+c1-n) to min(r1,c1). For the table 3,1,1,3, X
		' runs 0..4 with probabilities 1,16,36,16,1 over 70, and the observed table is 16/70.
		N = r1 + c1 - num
		If N < 0 Then
			N = 0
		End If
		If r1 < c1 Then
			minX = r1
		Else
			minX = c1
		End If
		Contingency1.Zeta = 0
		Contingency1.Eta = 0
		Contingency1.Theta = 0
		notOne = - 1
		CombLogC = 0
		For X = N To minX
			If X Mod 100 = 0 Then
				Call DataFileUtils.HandleExpiredTrial()
			End If
			aL = r1 - X
			bL = c1 - X
			cL = num - X - aL - bL
			dL = X + aL
			eL = bL + cL
			fL = X + bL
			gL = aL + cL
			hL = dL + eL
			Contingency1.Lambda = X / dL
			Contingency1.Mu = bL / eL
			Contingency1.Kappa = Contingency1.Lambda - Contingency1.Mu
			' Only the first table is computed in full. Later ones use P(X)=P(X-1)*b*c/(X*d),
			' where b and c are the previous aL and bL kept in combLogC1 and combLogC2.
			If notOne Then
				notOne = 0
				Call AccumulateLogFactorial(X, bL, logFac1)
				Call AccumulateLogFactorial(aL, cL, logFac2)
				Call AccumulateLogFactorial(dL, eL, logFac3)
				CombLogC = logFac1 + logFac2 - logFac3
			Else
				If combLogC1 > 0 Then
					CombLogC += System.Math.Log(combLogC1)
				End If
				If combLogC2 > 0 Then
					CombLogC += System.Math.Log(combLogC2)
				End If
				If X > 0 Then
					CombLogC -= System.Math.Log(X)
				End If
				If cL > 0 Then
					CombLogC -= System.Math.Log(cL)
				End If
			End If
			logPO = Math.Exp(CombLogC)
			combLogC1 = aL
			combLogC2 = bL
			' Kappa is built exactly like lL, so the observed table falls in both tails. In the
			' example Zeta=69/70, Eta=17/70 and Theta=34/70; the 1e-11 tolerance admits tables
			' tied in probability with the observed one.
			If Contingency1.Kappa <= lL Then
				Contingency1.Zeta = Contingency1.Zeta + logPO
			End If
			If Contingency1.Kappa >= lL Then
				Contingency1.Eta = Contingency1.Eta + logPO
			End If
			If logPO <= logRatio + 0.00000000001 Then
				Contingency1.Theta = Contingency1.Theta + logPO
			End If
		Next X
		X = Contingency1.Alpha
		aL = Contingency1.Beta
		bL = Contingency1.Gamma
		cL = Contingency1.Delta
		' Without this, Lambda, Mu and Kappa would hold the last enumerated table's values instead
		' of the observed ones.
		Contingency1.Lambda = Contingency1.Alpha / r1
		Contingency1.Mu = Contingency1.Gamma / r2
		Contingency1.Kappa = Contingency1.Lambda - Contingency1.Mu
eXitsub: 
	End Sub
	
	
	''' <summary>
	''' LogF becomes log C(Va+Vb, min(Va,Vb)) as a sum of log((max+i)/i) for i=1..min. For 3 and 5
	''' that is log(6/1*7/2*8/3)=log 56; a minimum of 0 gives 0.
	''' </summary>
	Sub AccumulateLogFactorial(ByRef Va As Double, ByRef Vb As Double, ByRef LogF As Double)
		
		Dim i As Double
		Dim step1 As Integer
		Dim maxN As Double
		Dim minN As Double
		If Va < Vb Then
			minN = Va
			maxN = Vb
		Else
			minN = Vb
			maxN = Va
		End If
		LogF = 0
		Dim upper As Integer = CInt(minN)
		i = 0
		For step1 = 1 To upper
			i += 1
			maxN += 1
			LogF = LogF + System.Math.Log(maxN / i)
		Next step1
	End Sub
End Module
