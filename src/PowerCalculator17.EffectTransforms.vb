' Turns an effect input into a proportion measured against a baseline, and builds values
' interpolated over time points along with a matrix of their complements. ApplyBoundTransform
' writes back through its ByRef arguments, so callers must pass variables to see the clamped input
' and boundFlag. BuildTransitionMatrix reallocates every output array and fills indices 1 to
' count.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Imports System.Math
Imports System.Double

Partial Module PowerCalculator17

    Private Enum EffectInputType

        Proportion = 0
        Difference = 1
        Ratio = 2
        OddsRatio = 3
        InputType4 = 4
        InputType5 = 5

        InputType6 = 6
        InputType6Alias = 6

        InputType7 = 7
        InputType8 = 8
        InputType9 = 9
        InputType10 = 10
        InputType11 = 11
        InputType12 = 12
    End Enum

    ''' <summary>
    ''' A value of -1.7E+308 is passed through unchanged as result. Otherwise boundFlag ends as 0,
    ''' or as 1 if clamped low and 2 if clamped high. Types other than the four handled leave result
    ''' as it was.
    ''' </summary>
    Private Sub ApplyBoundTransform(ByRef inputType As Integer, ByRef value As Double, ByRef result As Double, ByRef baseline As Double, ByRef boundFlag As Integer)

        boundFlag = 0
        If value = -1.7E+308 Then
            result = -1.7E+308
            Exit Sub
        End If

        Select Case inputType

            Case EffectInputType.Proportion

                result = value

            Case EffectInputType.Difference

                ' For example, baseline 0.3 and difference 0.8 give 1.1. This is clamped to
                ' 0.99999999, so value becomes 0.69999999 and boundFlag becomes 2.
                result = value + baseline
                If result <= 0 Then
                    result = 0.00000001
                    value = result - baseline
                    boundFlag = 1
                End If
                If result >= 1 Then
                    result = 0.99999999
                    value = result - baseline
                    boundFlag = 2
                End If

            Case EffectInputType.Ratio

                result = value * baseline
                If result <= 0 Then
                    result = 0.00000001
                    value = result / baseline
                    boundFlag = 1
                End If
                If result >= 1 Then
                    result = 0.99999999
                    value = result / baseline
                    boundFlag = 2
                End If

            Case EffectInputType.OddsRatio

                ' Baseline 0.2 and odds ratio 2 give odds 0.5, then proportion 0.5/1.5 ≈ 0.333; no
                ' clamping is applied here.
                result = value * baseline / (1 - baseline)
                result = result / (1 + result)

        End Select

    End Sub

    Private Sub BuildTransitionMatrix(ByVal count As Integer, _
                                      ByRef times() As Double, ByRef lowerValue As Double, ByRef upperValue As Double, _
                                      ByRef values() As Double, ByRef cumulative() As Double, ByRef complements() As Double, _
                                      ByRef matrix(,) As Double)
        Dim intercept, slope As Double
        Dim index1, index2, index3, row, col, maxIndex As Integer
        ReDim values(count)
        ReDim complements(count)
        ReDim matrix(count, count)
        ReDim cumulative(count)

        If upperValue <> lowerValue Then
            ' The intercept works out to lowerValue, so a time of 0 maps to lowerValue and a time
            ' of 1 maps to upperValue.
            slope = (upperValue - lowerValue) / 1
            intercept = upperValue - slope * 1
            For index1 = 1 To count
                values(index1) = intercept + slope * times(index1)
                cumulative(index1) = values(index1)
            Next
        Else
            For index2 = 1 To count
                values(index2) = upperValue
                cumulative(index2) = upperValue
            Next
        End If

        For index3 = 1 To count
            complements(index3) = (1 - cumulative(index3)) / 1
        Next

        ' Each entry copies the complement at the index that MathHelper.Max2 returns for its row
        ' and column; row 0 and column 0 stay zero.
        For row = 1 To count
            For col = 1 To count
                maxIndex = MathHelper.Max2(row, col)
                matrix(row, col) = complements(maxIndex)
            Next
        Next
    End Sub

End Module
