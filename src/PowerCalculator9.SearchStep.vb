' Chooses the next trial value of a narrowing search: the first call yields 1000, later calls step
' from lowerBound by a span fraction that grows as the span shrinks, ending in bisection.
Partial Module PowerCalculator9
    Private Enum ParameterNameTable As Integer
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
    End Enum
    ''' <summary>
    ''' iteration must start at 0 for the 1000 seed.
    ''' </summary>
    Private Sub ComputeStep(ByRef iteration As Integer, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef nextValue As Double)
        iteration += 1
        Dim span As Double
        Select Case iteration
            Case 1
                nextValue = 1000
            Case Else
                span = upperBound - lowerBound
                ' A span of 1 or less collapses the bounds, so bisection returns Fix(upperBound).
                If span <= 1 Then lowerBound = upperBound : span = 0
                ' Bounds 0 and 20000 give Fix(0 + 10) = 10.
                If span > 9000 Then
                    nextValue = Fix(lowerBound + span * 0.0005)
                ElseIf span > 1010 Then
                    nextValue = Fix(lowerBound + span * 0.01)
                ElseIf span > 110 Then
                    nextValue = Fix(lowerBound + span * 0.1)
                Else
                    ' Fix truncates, so bounds 3 and 8 give 5.
                    nextValue = Fix((lowerBound + upperBound) / 2)
                End If
        End Select
    End Sub
End Module
