' Picks the next trial value for a bracketing search. The caller keeps the low and high bounds and
' calls AdvanceStep each round. The first trial is 1000; later trials step a shrinking fraction of
' the gap above the low bound, ending in bisection.
Partial Module MultiGroupPowerSearch
    Private Enum RowKeys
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
    End Enum
#Region " UNIVERSAL "
    Private Sub AdvanceStep(ByRef iteration As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef trialValue As Double)
        iteration += 1
        Dim gap As Double
        Select Case iteration
            Case 1
                trialValue = 1000.0
            Case Else
                gap = highValue - lowValue
                ' When the bounds are within 1, low collapses onto high and the zero gap reaches
                ' Case Else, giving Fix(high).
                If gap <= 1.0 Then
                    lowValue = highValue
                    gap = 0.0
                End If
                Select Case gap
                    ' With low 0 and high 20000, the gap is 20000, so the trial is Fix(10) = 10.
                    Case Is > 9000
                        trialValue = Fix(lowValue + gap * 0.0005)
                    Case Is > 1010
                        trialValue = Fix(lowValue + gap * 0.01)
                    Case Is > 110
                        trialValue = Fix(lowValue + gap * 0.1)
                    Case Else
                        ' Fix truncates toward zero, so low 3 and high 8 give Fix(5.5) = 5.
                        trialValue = Fix((lowValue + highValue) / 2.0)
                End Select
        End Select
    End Sub
#End Region
End Module
