''' <summary>
''' Check of the group sizes of a one-way design: sizes(1..groups) must all be positive and the
''' total in sizes(0) must exceed the number of groups. Returns 1 when valid and 0 otherwise.
''' </summary>
Module DesignValidator

    Public Function ValidSampleSizes(ByVal groups As Integer, ByRef sizes() As Double) As Integer
        Dim g As Integer
        If groups < 1 OrElse sizes Is Nothing OrElse sizes.Length <= groups Then Return 0
        For g = 1 To groups
            If sizes(g) <= 0 Then Return 0
        Next
        If sizes(0) <= groups Then Return 0
        Return 1
    End Function

    Public Function ValidateSampleSizes(ByVal groups As Integer, ByRef sizes() As Double) As Integer
        Return ValidSampleSizes(groups, sizes)
    End Function

End Module
