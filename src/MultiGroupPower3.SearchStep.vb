' Proposes successive trial values for a bounded numeric search. Callers keep attempt, low and
' high across calls by reference. The first call always yields 1000; later calls step up from low
' by a share of the gap that grows as the gap shrinks, ending in bisection.
Partial Module MultiGroupPower3

    Private Enum BidStep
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
        Step29 = 29
        Step30 = 30
    End Enum

    Private Sub NextTrialValue(ByRef attempt As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef nextValue As Double)
        Dim gap As Double

        attempt = attempt + 1

        Select Case attempt
            Case 1
                nextValue = 1000
            Case Else
                gap = highValue - lowValue
                ' A gap of 1 or less raises the caller's lowValue to highValue, so the midpoint
                ' branch returns Fix(highValue).
                If gap <= 1 Then lowValue = highValue : gap = 0
                ' With low 0: high 20000 gives 10, high 5000 gives 50, high 500 gives 50.
                If gap > 9000 Then
                    nextValue = Fix(lowValue + (gap * 0.0005))
                ElseIf gap > 1010 Then
                    nextValue = Fix(lowValue + (gap * 0.01))
                ElseIf gap > 110 Then
                    nextValue = Fix(lowValue + (gap * 0.1))
                Else
                    nextValue = Fix((lowValue + highValue) / 2)
                End If
        End Select
        Return
    End Sub

End Module
