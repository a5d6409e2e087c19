' Fills the arrays for a basis from point positions: a line that passes through startValue at
' position 0 and endValue at position 1, each value's complement from 1, and a square matrix drawn
' from those complements. All four arrays are resized to pointCount and used from index 1.
Option Strict Off
Option Explicit On

Partial Module GeeInputReader

    Private Sub BuildSplineBasis(ByVal pointCount As Integer, ByRef positions() As Double, ByRef startValue As Double, ByRef endValue As Double, ByRef fitted() As Double, ByRef values() As Double, ByRef complements() As Double, ByRef matrix(,) As Double)

        ReDim fitted(pointCount)
        ReDim complements(pointCount)
        ReDim matrix(pointCount, pointCount)
        ReDim values(pointCount)

        Dim slope As Double
        Dim intercept As Double
        Dim index As Integer
        Dim row As Integer
        Dim column As Integer
        Dim pick As Integer
        ' With start 0.2 and end 0.8, position 0.25 gives 0.35 and complement 0.65. When the two
        ' values are equal, every point takes endValue.
        If endValue <> startValue Then
            slope = (endValue - startValue) / 1.0#
            intercept = endValue - slope * 1.0#
            For index = 1 To pointCount
                fitted(index) = intercept + slope * positions(index)
                values(index) = fitted(index)
            Next
        Else
            For index = 1 To pointCount
                fitted(index) = endValue
                values(index) = endValue
            Next
        End If
        For index = 1 To pointCount
            complements(index) = (1.0# - values(index)) / 1.0#
        Next
        For row = 1 To pointCount
            For column = 1 To pointCount
                ' Each cell takes the complement at whichever index Max2 returns for its row and
                ' column.
                pick = MathHelper.Max2(row, column)
                matrix(row, column) = complements(pick)
            Next
        Next
    End Sub

	''' <summary>
	''' FixedMatrix and FixedMatrixLegacy share the value 6. Values 9 to 12 match no branch of
	''' BuildCorrelationMatrix.
	''' </summary>
	Private Enum CorrelationStructure As Integer
		Independent = 0
		Tridiagonal = 1
		Banded = 2
		TimeAutoregressive = 3
		PowerDistance = 4
		BaseDecay = 5
		FixedMatrix = 6
		FixedMatrixLegacy = 6
		ScaledTime = 7
		ScaledPowerDistance = 8
		Reserved9 = 9
		Reserved10 = 10
		Reserved11 = 11
		Reserved12 = 12
	End Enum

End Module
