Option Strict Off
Option Explicit On

Partial Module PowerSearch3

    Private Enum Stage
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
    End Enum
    ''' <summary>
    ''' Caller keeps iteration, lower and upper between calls; the first call yields 1000, later
    ''' calls step from lower by a fraction of the remaining range.
    ''' </summary>
    Private Sub NextBound(ByRef iteration As Integer, ByRef lower As Double, ByRef upper As Double, ByRef nextValue As Double)
        ' Incremented before the Select, so a caller starting at 0 gets the fixed 1000 probe.
        iteration += 1

        Select Case iteration
            Case 1 : nextValue = 1000
            Case Else
                Dim range As Double
                range = (upper - lower)

                ' A gap of 1 or less collapses lower onto upper, so the midpoint branch then
                ' returns Fix(upper).
                If range <= 1 Then
                    lower = upper
                    range = 0
                End If

                ' Wide ranges take small steps: lower 0, upper 20000 gives Fix(10) = 10.
                If range > 9000 Then
                    nextValue = Fix(lower + range * 0.0005)
                ElseIf range > 1010 Then
                    nextValue = Fix(lower + range * 0.01)
                ElseIf range > 110 Then
                    nextValue = Fix(lower + range * 0.1)
                Else
                    ' Within 110, bisect; Fix truncates toward zero, so 3 and 8 give 5.
                    nextValue = Fix((lower + upper) / 2)
                End If
        End Select
    End Sub
End Module
