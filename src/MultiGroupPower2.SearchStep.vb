Partial Module MultiGroupPower2
    ''' <summary>
    ''' Only trial is recomputed and lower may be moved, so the caller must keep stepIndex, lower
    ''' and upper between calls.
    ''' </summary>
    Private Sub AdvanceStep(ByRef stepIndex As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trial As Double)
        stepIndex = stepIndex + 1
        Dim gap As Double
        Select Case stepIndex
            Case 1
                ' The first step ignores the bounds and always tries 1000.
                trial = 1000.0
            Case Else
                gap = upper - lower
                ' A gap of 1 or less collapses lower onto upper, so the midpoint branch returns
                ' upper itself.
                If gap <= 1.0 Then
                    lower = upper
                    gap = 0.0
                End If
                ' Wider gaps probe closer to lower; e.g. lower 0, upper 20000 gives trial Fix(10)
                ' = 10.
                If gap > 9000.0 Then
                    trial = Fix(lower + gap * 0.0005)
                ElseIf gap > 1010.0 Then
                    trial = Fix(lower + gap * 0.01)
                ElseIf gap > 110.0 Then
                    trial = Fix(lower + gap * 0.1)
                Else
                    trial = Fix((lower + upper) / 2.0)
                End If
        End Select
    End Sub

    Private Enum ReportLabels
        ''' <summary>
        ''' Members take the implicit values 0 through 28.
        ''' </summary>
        Level0
        Level1
        Level2
        Level3
        Level4
        Level5
        Level6
        Level7
        Level8
        Level9
        Level10
        Level11
        Level12
        Level13
        Level14
        Level15
        Level16
        Level17
        Level18
        Level19
        Level20
        Level21
        Level22
        Level23
        Level24
        Level25
        Level26
        Level27
        Level28
    End Enum
End Module
