' Produces successive trial values for a search whose Minimum and Maximum the caller narrows
' between calls; the first call yields 1000, and later calls step into the range. BidStep names 31
' ordered steps.
Partial Module PowerCalculator8

    Private Sub NextTrialValue(ByRef k As Integer, ByRef Minimum As Double, ByRef Maximum As Double, ByRef Major As Double)
        k = k + 1
        Select Case k

            Case 1
                Major = 1000.0

            Case Else
                Dim b As Double = Maximum - Minimum
                ' A gap of 1 or less collapses onto Maximum, so the midpoint branch returns
                ' Fix(Maximum).
                If b <= 1.0 Then
                    Minimum = Maximum
                    b = 0.0
                End If

                ' Wide ranges step only a small fraction past Minimum, e.g. 0 to 20000 gives 10.
                If b > 9000.0 Then
                    Major = Fix(Minimum + b * 0.0005)
                ElseIf b > 1010.0 Then
                    Major = Fix(Minimum + b * 0.01)
                ElseIf b > 110.0 Then
                    Major = Fix(Minimum + b * 0.1)
                Else
                    ' Truncated midpoint, e.g. 10 and 15 give 12.
                    Major = Fix((Minimum + Maximum) / 2)
                End If
        End Select
    End Sub

    Private Enum BidStep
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
        Step29
        Step30
    End Enum

End Module
