' Produces successive trial values for a search that narrows a bracket from lowValue to highValue,
' which the caller updates between calls. With iteration starting at zero, the first call yields
' 1000. Later calls step just above lowValue by a fraction of the gap that grows as the gap
' shrinks, ending in plain bisection. The module also defines levels 0 to 28.
Partial Module MultiGroupPowerCalculator

    Private Sub NextTrialValue(ByRef iteration As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef nextValue As Double)

        iteration = iteration + 1

        Dim delta As Double
        Select Case iteration
            Case 1
                nextValue = 1000
            Case Else
                delta = highValue - lowValue
                ' A gap of one or less collapses the bracket onto highValue, so bisection returns
                ' Fix(highValue): low 10, high 11 gives 11.
                If delta <= 1 Then
                    lowValue = highValue
                    delta = 0
                End If
                ' Wide gaps probe close to lowValue: low 0, high 20000 gives Fix(10) = 10.
                If delta > 9000 Then
                    nextValue = Fix(lowValue + delta * 0.0005)
                Else
                    If delta > 1010 Then
                        nextValue = Fix(lowValue + delta * 0.01)
                    Else
                        If delta > 110 Then
                            nextValue = Fix(lowValue + delta * 0.1)
                        Else
                            nextValue = Fix((lowValue + highValue) / 2)
                        End If
                    End If
                End If
        End Select
    End Sub

    Private Enum BidLevel As Integer
        Level0 = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        Level6 = 6
        Level7 = 7
        Level8 = 8
        Level9 = 9
        Level10 = 10
        Level11 = 11
        Level12 = 12
        Level13 = 13
        Level14 = 14
        Level15 = 15
        Level16 = 16
        Level17 = 17
        Level18 = 18
        Level19 = 19
        Level20 = 20
        Level21 = 21
        Level22 = 22
        Level23 = 23
        Level24 = 24
        Level25 = 25
        Level26 = 26
        Level27 = 27
        Level28 = 28
    End Enum

End Module
