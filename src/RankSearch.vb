''' <summary>Searches in cumulative counts and sorted value lists, and value comparison.</summary>
Module RankSearch

    ''' <summary>
    ''' The position i in first..last where the observation of the given rank lies, counting from
    ''' first: the smallest i with cumulative(i) - cumulative(first - 1) &gt;= rank (last if none).
    ''' </summary>
    Public Function CumulativeCountIndex(ByVal first As Integer, ByVal last As Integer, ByVal cumulative() As Integer, ByVal rank As Double) As Integer
        Dim before As Double = cumulative(first - 1)
        For i As Integer = first To last
            If cumulative(i) - before >= rank Then Return i
        Next
        Return last
    End Function

    ''' <summary>How many of frequencies(1..count), read as cumulative frequencies, are below rank.</summary>
    Public Function CumulativeFrequencyIndex(ByVal count As Integer, ByVal frequencies() As Double, ByVal rank As Double) As Integer
        Dim below As Integer = 0
        For i As Integer = 1 To count
            If frequencies(i) < rank Then below = i Else Exit For
        Next
        Return below
    End Function

    ''' <summary>The position of value in values(1..count), or 0 when it is not there.</summary>
    Public Function LocateChildValue(ByVal count As Integer, ByVal values() As Double, ByVal value As Double) As Integer
        For i As Integer = 1 To count
            If values(i) = value Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A cell value as a number: a date as its Julian day number (its day serial plus 2415020, as
    ''' ParseDateByFormat counts it), a number as it is, other text as Val reads it.
    ''' </summary>
    Public Function DateToNumber(ByVal value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return 0.0#
        If TypeOf value Is Date OrElse (TypeOf value Is String AndAlso Not IsNumeric(value) AndAlso IsDate(value)) Then
            Return Math.Floor(CDate(value).ToOADate()) + 2415020
        End If
        Return MathHelper.ReadDouble(value)
    End Function

    ''' <summary>
    ''' Whether two cell values are equal: Exact compares the values as they are, Numeric compares
    ''' them as numbers when both are numbers, Alphanumeric compares their text ignoring case.
    ''' </summary>
    Public Function ValuesEqual(ByVal mode As ConfigValues.CompareMode, ByVal a As Object, ByVal b As Object) As Boolean
        Dim textA As String = If(a Is Nothing OrElse IsDBNull(a), "", CStr(a))
        Dim textB As String = If(b Is Nothing OrElse IsDBNull(b), "", CStr(b))
        Select Case mode
            Case ConfigValues.CompareMode.Numeric
                If IsNumeric(a) AndAlso IsNumeric(b) Then Return MathHelper.ReadDouble(a) = MathHelper.ReadDouble(b)
                Return textA = textB
            Case ConfigValues.CompareMode.Alphanumeric
                Return String.Equals(Trim(textA), Trim(textB), StringComparison.OrdinalIgnoreCase)
            Case Else
                If a IsNot Nothing AndAlso b IsNot Nothing AndAlso Not TypeOf a Is String AndAlso Not TypeOf b Is String AndAlso IsNumeric(a) AndAlso IsNumeric(b) Then
                    Return CDbl(a) = CDbl(b)
                End If
                Return textA = textB
        End Select
    End Function

End Module
