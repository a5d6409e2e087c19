' Picks the next trial value in a narrowing search. The first call returns 1000. Later calls step
' a small share of the bracket above the lower bound, use larger shares as the bracket shrinks,
' and finally take the midpoint. The caller keeps the counter and both bounds between calls.
Option Strict Off
Option Explicit On

Partial Module MultipleComparisonPower

    Private Sub ComputeNextStep(ByRef iteration As Integer, ByRef lower As Double, ByRef upper As Double, ByRef estimate As Double)

        Dim span As Double
        iteration = iteration + 1
        Select Case iteration
            Case 1
                estimate = 1000
            Case Else
                span = upper - lower
                ' A span of 1 or less moves lower onto upper, so the midpoint below gives upper.
                If span <= 1 Then
                    lower = upper
                    span = 0
                End If
                If span > 9000 Then
                    ' For example, lower 0 and upper 20000 give a span of 20000 and an estimate of
                    ' Fix(10) = 10.
                    estimate = Fix(lower + span * 0.0005)
                ElseIf span > 1010 Then
                    estimate = Fix(lower + span * 0.01)
                ElseIf span > 110 Then
                    estimate = Fix(lower + span * 0.1)
                Else
                    ' Fix truncates the midpoint toward zero.
                    estimate = Fix((lower + upper) / 2)
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Member values run 0 to 28, each equal to the number in its name.
    ''' </summary>
    Private Enum StepIndex
        Step0 = 0
        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
        Step8 = 8
        Step9 = 9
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
    End Enum
End Module
