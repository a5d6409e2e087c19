' Steps a search one trial at a time: a counter that persists across calls goes up by one, the
' first call returns 1000, and later calls pick a point above lowerValue that moves closer to
' halfway as the gap to upperValue narrows. The caller must narrow the bounds between calls.
Partial Module PowerCalculations5

    Private Enum DelayStep
        Step0
        Step1
        Step2
        Step3
        Step4
        Step5
        Step6
        Step7
        Step8
        Step9
        Step10
        Step11
        Step12
        Step13
        Step14
        Step15
        Step16
        Step17
        Step18
        Step19
        Step20
        Step21
        Step22
        Step23
        Step24
        Step25
        Step26
        Step27
        ''' <summary>
        ''' Step26Alt shares the value 26 with Step26.
        ''' </summary>
        Step26Alt = 26
        Step29 = 29
        Step30 = 30
    End Enum

    Private Sub NextTrialValue(ByRef stepCount As Integer, ByRef lowerValue As Double, ByRef upperValue As Double, ByRef nextValue As Double)

        stepCount = stepCount + 1

        Dim gap As Double
        Select Case stepCount
            Case 1
                nextValue = 1000
            Case Else
                gap = upperValue - lowerValue
                ' A gap of 1 or less ends the search: lowerValue jumps to upperValue, so the
                ' midpoint branch returns Fix(upperValue).
                If gap <= 1 Then
                    lowerValue = upperValue
                    gap = 0
                End If
                If gap > 9000 Then
                    ' For lowerValue 0 and upperValue 20000, this gives Fix(0 + 20000 * 0.0005) =
                    ' 10.
                    nextValue = Fix(lowerValue + gap * 0.0005)
                Else
                    If gap > 1010 Then
                        nextValue = Fix(lowerValue + gap * 0.01)
                    Else
                        If gap > 110 Then
                            nextValue = Fix(lowerValue + gap * 0.1)
                        Else
                            nextValue = Fix((lowerValue + upperValue) / 2)
                        End If
                    End If
                End If
        End Select

    End Sub


End Module
