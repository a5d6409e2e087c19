' Computes the next value to try in a search between two bounds, taking small steps up from the
' low bound while the range is wide and bisecting once it is narrow; the caller keeps the bounds
' and the iteration count between calls.
Partial Module MultiGroupPower

    ''' <summary>
    ''' The iteration count is incremented first, so the first call returns 1000 whatever the bounds
    ''' are.
    ''' </summary>
    Private Sub AdvanceProgression(ByRef iteration As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef nextValue As Double)
        Dim gap As Double
        iteration = iteration + 1
        Select Case iteration
            Case 1
                nextValue = 1000
            Case Else
                gap = highValue - lowValue
                ' A range of one or less collapses onto highValue, so the midpoint branch then
                ' returns highValue itself.
                If gap <= 1 Then
                    lowValue = highValue
                    gap = 0
                End If
                ' Wider ranges step by a smaller fraction: low 0, high 20000 gives 10, while low
                ' 100, high 200 bisects to 150.
                If gap > 9000 Then
                    nextValue = Fix(lowValue + gap * 0.0005)
                ElseIf gap > 1010 Then
                    nextValue = Fix(lowValue + gap * 0.01)
                ElseIf gap > 110 Then
                    nextValue = Fix(lowValue + gap * 0.1)
                Else
                    nextValue = Fix((lowValue + highValue) / 2)
                End If
        End Select
    End Sub

    Private Enum ReportLabels
        Stage0
        Stage1
        Stage2
        Stage3
        Stage4
        Stage5
        Stage6
        Stage7
        Stage8
        Stage9
        Stage10
        Stage11
        Stage12
        Stage13
        Stage14
        Stage15
        Stage16
        Stage17
        Stage18
        Stage19
        Stage20
        Stage21
        Stage22
        Stage23
        Stage24
        Stage25
        Stage26
        Stage27
        Stage28
        Stage29
        Stage30
        Stage31
    End Enum
End Module
