' Picks the next trial value for a bounded search: the first call yields 1000, then each later
' call steps up from lowerBound by a fraction of the gap, bisecting once the gap is small.
Option Strict Off
Partial Module PowerCalculator3

    Private Enum CalcStage
        Stage00 = 0
        Stage01 = 1
        Stage02 = 2
        Stage03 = 3
        Stage04 = 4
        Stage05 = 5
        Stage06 = 6
        Stage07 = 7
        Stage08 = 8
        Stage09 = 9
        Stage10 = 10
        Stage11 = 11
        Stage12 = 12
        Stage13 = 13
        Stage14 = 14
        Stage15 = 15
        Stage16 = 16
        Stage17 = 17
        Stage18 = 18
        Stage19 = 19
        Stage20 = 20
        Stage21 = 21
        Stage22 = 22
        Stage23 = 23
        Stage24 = 24
        Stage25 = 25
        Stage26 = 26
        Stage27 = 27
        Stage28 = 28
    End Enum

    Private Sub AdvanceStep( _
            ByRef stepIndex As Integer, ByRef lowerBound As Double, ByRef upperBound As Double, _
            ByRef nextValue As Double)
        ' The counter is advanced before the switch, so a caller passing 0 gets the fixed 1000
        ' seed.
        stepIndex = (stepIndex + 1)
        Select Case stepIndex
            Case 1
                nextValue = 1000
            Case Else
                Dim gap As Double
                gap = (upperBound - lowerBound)
                ' A gap of 1 or less collapses the range onto upperBound, so the midpoint branch
                ' returns Fix(upperBound).
                If gap <= 1 Then lowerBound = upperBound : gap = 0
                If gap > 9000 Then
                    ' Bounds 0 and 20000 give 0 + 20000 * 0.0005 = 10; Fix truncates toward zero.
                    nextValue = Fix(lowerBound + (gap * 0.0005))
                ElseIf gap > 1010 Then
                    nextValue = Fix(lowerBound + (gap * 0.01))
                ElseIf gap > 110 Then
                    nextValue = Fix(lowerBound + (gap * 0.1))
                Else
                    nextValue = Fix((lowerBound + upperBound) / 2)
                End If
        End Select
    End Sub

End Module
