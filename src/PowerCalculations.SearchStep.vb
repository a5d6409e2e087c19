Partial Module PowerCalculations
#Region "Interval Selection Options"
    Private Enum BidStage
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
    End Enum
#End Region 'Interval Selection Options

    Private Sub NextBid _
    (ByRef caseNumber As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef result As Double)

        'NextBid is called repeatedly during a search.  Its arguments are:
        '
        '   caseNumber    Case Number.  It is incremented by 1 on each call
        '   lowValue      Current lower value of the independent variable
        '   highValue     Maximum value of the independent variable
        '   result        Computed value of the independent variable

        Dim increment As Double

        ' The caller must start caseNumber at 0 so the first call returns the fixed starting value
        ' of 1000; caseNumber is updated in place.
        caseNumber = caseNumber + 1
        Select Case caseNumber
            Case 1
                result = 1000.0
            Case Else

                'increment is the new step computed with each pass
                increment = highValue - lowValue

                'Moves the lower value up to the maximum if the step is 1.0 or less
                If increment <= 1.0 Then
                    ' This also changes the caller's lowValue; with increment 0 the midpoint
                    ' branch returns Fix(highValue).
                    lowValue = highValue
                    increment = 0.0
                End If

                ' Steps are fractions of the gap, cut toward zero: from 0, a gap of 20000 gives
                ' 10, 2000 gives 20, 500 gives 50.
                If increment > 9000 Then
                    result = Fix(lowValue + increment * 0.0005)
                ElseIf increment > 1010 Then
                    result = Fix(lowValue + increment * 0.01)
                ElseIf increment > 110 Then
                    result = Fix(lowValue + increment * 0.1)
                Else
                    ' Gaps of 110 or less are halved; for example, 100 and 180 give 140.
                    result = Fix((lowValue + highValue) / 2)
                End If
        End Select

    End Sub

End Module
