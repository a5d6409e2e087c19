' Picks successive trial values for a bounded search, starting at 1000 and then stepping up from
' lowerValue by a shrinking fraction of the gap, ending in bisection. The caller keeps the counter
' and bounds and passes the same variables on each call.
Partial Module PowerSearchModule

    Private Enum ReportFieldNames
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
        Step28
    End Enum

    ''' <summary>
    ''' trialCount should start at 0 so the first call yields 1000 and ignores the bounds.
    ''' </summary>
    Private Sub NextTrialValue(ByRef trialCount As Integer, ByRef lowerValue As Double, ByRef upperValue As Double, ByRef nextValue As Double)
        trialCount = trialCount + 1
        Dim gap As Double
        Select Case trialCount
            Case 1
                nextValue = 1000
            Case Else
                gap = upperValue - lowerValue
                ' A gap of 1 or less collapses the range, so the bisection branch returns
                ' Fix(upperValue).
                If (gap) <= 1 Then
                    lowerValue = upperValue
                    gap = 0
                End If
                ' Example with lowerValue 0: a gap of 20000 gives 10, 5000 gives 50 and 500 gives
                ' 50, and Fix truncates toward zero.
                If gap > 9000 Then
                    nextValue = Fix(lowerValue + gap * 0.0005)
                ElseIf gap > 1010 Then
                    nextValue = Fix(lowerValue + gap * 0.01)
                ElseIf gap > 110 Then
                    nextValue = Fix(lowerValue + gap * 0.1)
                Else
                    nextValue = Fix((lowerValue + upperValue) / 2)
                End If
        End Select
    End Sub

End Module
