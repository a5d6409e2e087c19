Option Strict Off
Partial Module PowerCalculations4

	Private Sub AdvanceLevel(ByRef a As Integer, ByRef b As Double, ByRef d As Double, ByRef e As Double)
		a = a + 1
		Dim c As Double
		Select Case a
			Case 1
				e = 1000
			Case Else
				c = d - b
				' A gap of 1 or less collapses b onto d, so the trial becomes d, truncated.
				If c <= 1 Then
					b = d
					c = 0
				End If
				' Each step is a fraction of the gap above b: b=200, d=1200 steps 10% to 300.
				Select Case c
					Case Is > 9000
						e = Fix(b + c * 0.0005)
					Case Is > 1010
						e = Fix(b + c * 0.01)
					Case Is > 110
						e = Fix(b + c * 0.1)
					Case Else
						e = Fix((b + d) / 2)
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
