' Steps a grid maximum from the last Y value toward the result maximum, using a fraction of the
' remaining gap that shrinks as the gap grows; state is passed by reference and updated in place.
Partial Module PowerCalculator13

    Private Enum ReportLabels
        Level0
        Level1
        Level2
        Level3
        Level4
        Level5
        Level6
        Level7
        Level8
        Level9
        Level10
        Level11
        Level12
        Level13
        Level14
        Level15
        Level16
        Level17
        Level18
        Level19
        Level20
        Level21
        Level22
        Level23
        Level24
        Level25
        Level26
        Level27
        Level28
        Level29
        Level30
    End Enum

    Private Sub AdvanceTier(ByRef _iLoopCount As Integer, ByRef pvcLastY As Double, ByRef pvcResultMaximum As Double, ByRef pvcScaleMaxGrid As Double)

        _iLoopCount = _iLoopCount + 1

        ' The counter is bumped first, so the first call only sets the grid maximum to 1000.
        Select Case _iLoopCount

            Case 1

                pvcScaleMaxGrid = 1000

            Case Else

                Dim pvcMaxMinueMin As Double
                pvcMaxMinueMin = pvcResultMaximum - pvcLastY

                ' A gap of one or less snaps pvcLastY to the maximum, and the zeroed gap then
                ' takes the halving branch.
                If pvcMaxMinueMin <= 1 Then
                    pvcLastY = pvcResultMaximum
                    pvcMaxMinueMin = 0
                End If

                If pvcMaxMinueMin > 9000 Then

                    ' Example: last 2000 and maximum 52000 give a gap of 50000 and Fix(2000 + 25)
                    ' = 2025.
                    pvcScaleMaxGrid = Fix(pvcLastY + (pvcMaxMinueMin * 0.0005))

                ElseIf pvcMaxMinueMin > 1010 Then

                    pvcScaleMaxGrid = Fix(pvcLastY + (pvcMaxMinueMin * 0.01))

                ElseIf pvcMaxMinueMin > 110 Then

                    pvcScaleMaxGrid = Fix(pvcLastY + (pvcMaxMinueMin * 0.1))

                Else

                    ' Gaps of 110 or less take the midpoint; last 0 and maximum 100 give 50.
                    pvcScaleMaxGrid = Fix((pvcLastY + pvcResultMaximum) / 2)

                End If

        End Select

    End Sub

End Module
