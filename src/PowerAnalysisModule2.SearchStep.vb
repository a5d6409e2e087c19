' Chooses the next trial value for a search between a low and a high bound: 1000 first, then small
' steps above the low bound that widen into bisection as the gap closes.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports System.String
Imports System.Math
Imports System.Windows.Forms


Partial Module PowerAnalysisModule2

    Private Enum ResultKeys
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
    End Enum

    ''' <summary>
    ''' stepCount counts calls and is incremented here, so callers keep passing the same variable;
    ''' only the first call ignores the bounds.
    ''' </summary>
    Private Sub ComputeStep(ByRef stepCount As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef nextValue As Double)
        stepCount = stepCount + 1
        Select Case stepCount
            Case 1
                nextValue = 1000
            Case Else
                Dim range As Double = highValue - lowValue
                ' A gap of 1 or less moves lowValue onto highValue, so the midpoint branch returns
                ' Fix(highValue).
                If range <= 1 Then lowValue = highValue : range = 0
                Select Case range
                    ' With low 0: a 10000 gap gives 5, a 2000 gap gives 20, a 500 gap gives 50.
                    Case Is > 9000
                        nextValue = Fix(lowValue + range * 0.0005)
                    Case Is > 1010
                        nextValue = Fix(lowValue + range * 0.01)
                    Case Is > 110
                        nextValue = Fix(lowValue + range * 0.1)
                    Case Else
                        nextValue = Fix((lowValue + highValue) / 2)
                End Select
        End Select
    End Sub

End Module
