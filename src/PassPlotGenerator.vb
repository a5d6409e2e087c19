Module PassPlotGenerator

    ''' <summary>How a parameter of the theta table is read: one value, or a range from low to high by a step.</summary>
    Public Enum CalcMode
        [Single] = 0
        Range = 1
    End Enum

    ''' <summary>
    ''' Reads parameter row of column parmIndex of theta as the low (and current) value; in Range
    ''' mode the high value and the step come from rows highRow and stepRow, otherwise the range is
    ''' the single value.
    ''' </summary>
    Public Sub ComputeSourceValues(ByVal parmIndex As Integer, ByVal mode As CalcMode, ByVal row As Integer, ByVal highRow As Integer, ByVal stepRow As Integer, _
                                   ByRef low As Double, ByRef stepSize As Double, ByRef high As Double, ByRef current As Double, ByRef theta(,) As Double)
        low = theta(row, parmIndex)
        current = low
        If mode = CalcMode.Range Then
            high = theta(highRow, parmIndex)
            stepSize = theta(stepRow, parmIndex)
        Else
            high = low
            stepSize = 0
        End If
    End Sub

End Module
