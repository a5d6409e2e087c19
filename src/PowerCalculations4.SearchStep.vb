Option Strict Off
Partial Module PowerCalculations4

	Private Sub NextTrialValue(ByRef iteration As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trialValue As Double)
		iteration = iteration + 1
		Dim gap As Double
		Select Case iteration
			Case 1
				trialValue = 1000
			Case Else
				gap = upper - lower
				' A gap of 1 or less collapses lower onto upper, so the trial becomes upper, truncated.
				If gap <= 1 Then
					lower = upper
					gap = 0
				End If
				' Each step is a fraction of the gap above lower: lower=200, upper=1200 steps 10% to 300.
				Select Case gap
					Case Is > 9000
						trialValue = Fix(lower + gap * 0.0005)
					Case Is > 1010
						trialValue = Fix(lower + gap * 0.01)
					Case Is > 110
						trialValue = Fix(lower + gap * 0.1)
					Case Else
						trialValue = Fix((lower + upper) / 2)
				End Select
		End Select
	End Sub

	Private Enum LevelTier As Integer
		Level0 = 0
		Level1 = 1
		Level2 = 2
		Level3 = 3
		Level4 = 4
		Level5 = 5
		Level6 = 6
		Level7 = 7
		Level8 = 8
		Level9 = 9
		Level10 = 10
		Level11 = 11
		Level12 = 12
		Level13 = 13
		Level14 = 14
		Level15 = 15
		Level16 = 16
		Level17 = 17
		Level18 = 18
		Level19 = 19
		Level20 = 20
		Level21 = 21
		Level22 = 22
		Level23 = 23
		Level24 = 24
		Level25 = 25
		Level26 = 26
		Level27 = 27
		Level28 = 28
		Level29 = 29
		Level30 = 30
	End Enum
End Module
