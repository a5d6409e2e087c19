' Produces successive trial values for a search narrowing between caller-held bounds, which the
' caller updates between calls while keeping stepCount.
Partial Module PowerFunctions
    ''' <summary>
    ''' stepCount and any collapsed bounds come back through ByRef, so the caller must pass the same
    ''' variables on each call.
    ''' </summary>
    Private Sub NextTrialValue(ByRef stepCount As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trialValue As Double)
        stepCount += 1
        Dim difference As Double
        Select Case stepCount
            Case 1
                trialValue = 1000
            Case Else
                difference = upper - lower
                ' Once the gap is 1 or less, lower snaps to upper and the Else branch returns
                ' upper itself.
                If difference <= 1 Then lower = upper : difference = 0
                If difference > 9000 Then
                    ' Wide gaps probe just above lower: lower 0 and upper 20000 give Fix(10) = 10.
                    trialValue = Fix(lower + difference * 0.0005)
                ElseIf difference > 1010 Then
                    trialValue = Fix(lower + difference * 0.01)
                ElseIf difference > 110 Then
                    trialValue = Fix(lower + difference * 0.1)
                Else
                    trialValue = Fix((lower + upper) / 2)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Stage26Alias shares value 26 with Stage26, and no member has 28.
    ''' </summary>
    Private Enum Stage
        Stage0 = 0
        Stage1 = 1
        Stage2 = 2
        Stage3 = 3
        Stage4 = 4
        Stage5 = 5
        Stage6 = 6
        Stage7 = 7
        Stage8 = 8
        Stage9 = 9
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
        Stage26Alias = 26
        Stage29 = 29
        Stage30 = 30
    End Enum
End Module
