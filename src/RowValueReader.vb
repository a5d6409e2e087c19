''' <summary>
''' Each routine prepares a scan of one column of a two-dimensional Double table and returns
''' everything through ByRef parameters. It zeroes two counters, copies rows 1 through N of that
''' column into separate values, raises the third value to at least 1, and sets two maxima to
''' -1.7E+308. The routines differ only in how many rows they copy, and the inverted variant stores
''' one minus the row-1 value. Row 0 is never read.
''' </summary>
Module RowValueReader
    ''' <summary>
    ''' The table must have at least rows 1 to 4 in the given column, or the array access throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Sub ReadFourRows(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef column As Integer, ByRef firstMax As Double, ByRef secondMax As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef value3 As Double, ByRef value4 As Double, ByRef table As Double(,))
        firstCounter = 0
        secondCounter = 0
        value1 = table(1, column)
        value2 = table(2, column)
        value3 = table(3, column)
        value4 = table(4, column)
        ' For example, 0.4 becomes 1 and 2.5 is kept. NaN is also kept, because NaN < 1 is False.
        If value3 < 1 Then
            value3 = 1
        End If
        ' This value is close to Double.MinValue, so nearly any finite value is larger than these
        ' starting maxima.
        firstMax = -1.7E+308
        secondMax = -1.7E+308
    End Sub

	''' <summary>
	''' This works like ReadFourRows, but it also reads row 5, so the table needs at least 6 rows.
	''' </summary>
	Public Sub ReadFiveRows(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef column As Integer, ByRef firstMax As Double, ByRef secondMax As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef value3 As Double, ByRef value4 As Double, ByRef value5 As Double, ByRef table As Double(,))
        firstCounter = 0
        secondCounter = 0
        value1 = table(1, column)
        value2 = table(2, column)
        value3 = table(3, column)
        value4 = table(4, column)
        value5 = table(5, column)
        If value3 < 1 Then
            value3 = 1
        End If
        firstMax = -1.7E+308
        secondMax = -1.7E+308
    End Sub

	''' <summary>
	''' This needs rows 1 to 6 of the column.
	''' </summary>
	Public Sub ReadSixRows(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef column As Integer, ByRef firstMax As Double, ByRef secondMax As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef value3 As Double, ByRef value4 As Double, ByRef value5 As Double, ByRef value6 As Double, ByRef table As Double(,))
        firstCounter = 0
        secondCounter = 0
        value1 = table(1, column)
        value2 = table(2, column)
        value3 = table(3, column)
        value4 = table(4, column)
        value5 = table(5, column)
        value6 = table(6, column)
        If value3 < 1 Then
            value3 = 1
        End If
        firstMax = -1.7E+308
        secondMax = -1.7E+308
    End Sub

	Public Sub ReadInvertedFourRows(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef column As Integer, ByRef firstMax As Double, ByRef secondMax As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef value3 As Double, ByRef value4 As Double, ByRef table As Double(,))
        firstCounter = 0
        secondCounter = 0
        ' For example, a stored 0.3 gives 0.7. Only row 1 is inverted.
        value1 = 1 - table(1, column)
        value2 = table(2, column)
        value3 = table(3, column)
        value4 = table(4, column)
        If value3 < 1 Then
            value3 = 1
        End If
        firstMax = -1.7E+308
        secondMax = -1.7E+308
    End Sub

End Module
