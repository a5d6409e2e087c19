' Produces the next trial value for a search that narrows the range between a low and a high
' bound. The caller holds the round counter and the bounds, and must update the bounds between
' calls. Also declares an enum of 29 numbered tiers.
Partial Module PowerCalculations2

    ''' <summary>
    ''' Each call adds one to round, so a caller starting from 0 gets the fixed first value.
    ''' </summary>
    Private Sub NextTrialValue(ByRef round As Int32, ByRef lowValue As Double, ByRef highValue As Double, ByRef nextValue As Double)
        Dim gap As Double

        round = round + 1
        Select Case round
            Case 1
                ' The first round ignores both bounds.
                nextValue = 1000

            Case Else
                gap = highValue - lowValue
                ' At a gap of 1 or less, lowValue takes highValue and the midpoint branch returns
                ' Fix(highValue).
                If gap <= 1 Then
                    lowValue = highValue
                    gap = 0
                End If
                ' Larger gaps take smaller fractional steps up from lowValue. For example, with
                ' low 0 and high 20000, the next value is Fix(0 + 20000 * 0.0005) = 10.
                If gap > 9000 Then
                    nextValue = Fix(lowValue + gap * 0.0005)
                Else
                    If gap > 1010 Then
                        nextValue = Fix(lowValue + gap * 0.01)
                    Else
                        If gap > 110 Then
                            nextValue = Fix(lowValue + gap * 0.1)
                        Else
                            ' Once the gap is 110 or less, the search bisects the range.
                            nextValue = Fix((lowValue + highValue) / 2.0)
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each member's value equals its number, from 0 to 28.
    ''' </summary>
    Private Enum BidTier As Integer
        Tier0 = 0
        Tier1 = 1
        Tier2 = 2
        Tier3 = 3
        Tier4 = 4
        Tier5 = 5
        Tier6 = 6
        Tier7 = 7
        Tier8 = 8
        Tier9 = 9
        Tier10 = 10
        Tier11 = 11
        Tier12 = 12
        Tier13 = 13
        Tier14 = 14
        Tier15 = 15
        Tier16 = 16
        Tier17 = 17
        Tier18 = 18
        Tier19 = 19
        Tier20 = 20
        Tier21 = 21
        Tier22 = 22
        Tier23 = 23
        Tier24 = 24
        Tier25 = 25
        Tier26 = 26
        Tier27 = 27
        Tier28 = 28
    End Enum

End Module
