' Chooses the next trial value in a search between a low and a high bound: the first call returns
' 1000, and later calls step up from low by a fraction of the gap. That fraction grows as the gap
' narrows, and the search ends in halving. The counter, low and high are passed by reference, so
' the caller must keep them between calls.
Option Strict Off
Option Explicit On
Imports RENLEVO1.CStatMath
Imports RENLEVO1.MatrixTools
Imports Microsoft.VisualBasic.PowerPacks.Vs
Partial Module PowerCalculations3


    ''' <summary>
    ''' With low 0 and high 20000, the gap of 20000 gives Fix(0 + 10) = 10. With low 100 and high
    ''' 2100, the gap of 2000 gives 120.
    ''' </summary>
    Private Sub NextTrialValue(ByRef counter As Integer, ByRef low As Double, ByRef high As Double, ByRef nextValue As Double)
        ' counter: iteration counter 
        ' low: low
        ' high: high
        ' nextValue: next value

        counter = counter + 1

        Select Case counter

            Case 1

                ' use default
                nextValue = 1000

            Case Else

                Dim incr As Double

                incr = high - low

                ' A gap of 1 or less moves low up to high, and the zero gap falls through to the
                ' halving branch, which returns Fix(high).
                If incr <= 1 Then
                    'Stuck at a value. Reset with bigger steps
                    low = high
                    incr = 0
                End If

                If incr > 9000 Then

                    nextValue = Fix(low + (incr * 0.0005))

                ElseIf incr > 1010 Then

                    nextValue = Fix(low + (incr * 0.01))

                ElseIf incr > 110 Then

                    nextValue = Fix(low + (incr * 0.1))

                Else
                    ' Fix truncates toward zero, so 5 and 8 give 6.
                    nextValue = Fix((low + high) / 2)

                End If
        End Select

    End Sub

    Private Enum TierLevel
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
        Level29 = 29
        Level30 = 30
    End Enum

End Module
