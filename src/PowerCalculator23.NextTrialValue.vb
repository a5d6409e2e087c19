' Produces successive trial values for a bounded search, writing them back through ByRef
' parameters and incrementing the caller's step counter on each call. The first step always yields
' 1000. Later steps place the value a fraction into the current bounds, and that fraction grows as
' the interval narrows until it becomes plain bisection.
Partial Module PowerCalculator23

    Private Sub AdvanceStep(ByRef stepIndex As Integer, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef nextValue As Double)
        stepIndex = stepIndex + 1
        Dim range As Double
        Select Case stepIndex
            Case 1
                nextValue = 1000
            Case Else
                range = upperBound - lowerBound
                ' When the bounds are within 1, lowerBound collapses onto upperBound, so the
                ' midpoint branch returns Fix(upperBound).
                If range <= 1 Then
                    lowerBound = upperBound
                    range = 0
                End If
                If range > 9000 Then
                    ' For example, bounds 0 to 20000 give Fix(0 + 10) = 10.
                    nextValue = Fix(lowerBound + range * 0.0005)
                ElseIf range > 1010 Then
                    nextValue = Fix(lowerBound + range * 0.01)
                ElseIf range > 110 Then
                    nextValue = Fix(lowerBound + range * 0.1)
                Else
                    nextValue = Fix((lowerBound + upperBound) / 2)
                End If
        End Select
    End Sub

    Private Enum ReportLabels As Integer
        Step00 = 0
        Step01 = 1
        Step02 = 2
        Step03 = 3
        Step04 = 4
        Step05 = 5
        Step06 = 6
        Step07 = 7
        Step08 = 8
        Step09 = 9
        Step10 = 10
        Step11 = 11
        Step12 = 12
        Step13 = 13
        Step14 = 14
        Step15 = 15
        Step16 = 16
        Step17 = 17
        Step18 = 18
        Step19 = 19
        Step20 = 20
        Step21 = 21
        Step22 = 22
        Step23 = 23
        Step24 = 24
        Step25 = 25
        Step26 = 26
        Step27 = 27
        Step28 = 28
        Step29 = 29
    End Enum

End Module
