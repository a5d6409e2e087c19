Namespace Global

''' <summary>
''' Sorting, index sorting and ranking of 1-based arrays (in the global namespace, as callers also
''' name it Global.ArrayHelpers). An index sort leaves the data in place
''' and fills order so that values(order(1)), values(order(2)), ... run in sorted order; ties keep
''' their original order.
''' </summary>
Module ArrayHelpers

    ''' <summary>The positions first..last ordered by values (descending when asked), ties in position order.</summary>
    Private Function OrderOf(Of T)(ByVal first As Integer, ByVal last As Integer, ByVal values() As T, ByVal compare As Comparison(Of T), ByVal descending As Boolean) As List(Of Integer)
        Dim positions As New List(Of Integer)
        For i As Integer = first To last
            positions.Add(i)
        Next
        positions.Sort(Function(a As Integer, b As Integer)
                           Dim c As Integer = compare(values(a), values(b))
                           If descending Then c = -c
                           Return If(c <> 0, c, a.CompareTo(b))
                       End Function)
        Return positions
    End Function

    ''' <summary>Writes the order of values(first..last) into order(first..last), growing order if needed.</summary>
    Private Sub FillOrder(Of T)(ByVal first As Integer, ByVal last As Integer, ByVal values() As T, ByRef order() As Integer, ByVal compare As Comparison(Of T), ByVal descending As Boolean)
        If order Is Nothing Then
            ReDim order(Math.Max(last, 0))
        ElseIf order.Length <= last Then
            ReDim Preserve order(last)
        End If
        Dim positions As List(Of Integer) = OrderOf(first, last, values, compare, descending)
        For k As Integer = 0 To positions.Count - 1
            order(first + k) = positions(k)
        Next
    End Sub

    Private Function Ascending(Of T)() As Comparison(Of T)
        Return AddressOf Comparer(Of T).Default.Compare
    End Function

    ''' <summary>Compares two cell values: as numbers when both are, else as text (mode 1 always as text).</summary>
    Private Function CompareValues(ByVal mode As Integer, ByVal a As Object, ByVal b As Object) As Integer
        If mode = 0 AndAlso IsNumeric(a) AndAlso IsNumeric(b) Then Return GroupSequential.MathHelper.ReadDouble(a).CompareTo(GroupSequential.MathHelper.ReadDouble(b))
        Return String.CompareOrdinal(If(a Is Nothing OrElse IsDBNull(a), "", CStr(a)), If(b Is Nothing OrElse IsDBNull(b), "", CStr(b)))
    End Function

    ''' <summary>Sorts values(1..n) ascending in place.</summary>
    Public Sub SortValues(Of T)(ByVal n As Integer, ByRef values() As T)
        If n > 1 Then Array.Sort(values, 1, n)
    End Sub
    ''' <summary>Index sort of cell values(1..n) into idx; mode 0 compares numbers as numbers, mode 1 all as text.</summary>
    Public Sub SortValues(ByVal mode As Integer, ByVal n As Integer, ByVal values() As Object, ByRef idx() As Integer)
        FillOrder(1, n, values, idx, Function(a As Object, b As Object) CompareValues(mode, a, b), False)
    End Sub
    ''' <summary>Sorts values(0..last) ascending in place.</summary>
    Public Sub QSort1DI(Of T)(ByVal last As Integer, ByRef values() As T)
        If last > 0 Then Array.Sort(values, 0, last + 1)
    End Sub
    ''' <summary>Sorts text(1..n) ascending in place, comparing character codes.</summary>
    Public Sub SortStrings(ByVal n As Integer, ByRef text() As String)
        If n > 1 Then Array.Sort(text, 1, n, StringComparer.Ordinal)
    End Sub
    ''' <summary>Sorts values(start + 1 .. start + n) ascending in place and puts their original positions in order.</summary>
    Public Sub SortIt(ByRef start As Integer, ByVal n As Integer, ByRef values() As Integer, ByRef order() As Integer)
        FillOrder(start + 1, start + n, values, order, Ascending(Of Integer)(), False)
        Dim sorted(n - 1) As Integer
        For k As Integer = 0 To n - 1
            sorted(k) = values(order(start + 1 + k))
        Next
        For k As Integer = 0 To n - 1
            values(start + 1 + k) = sorted(k)
        Next
    End Sub

    ''' <summary>Index sort of values(1..n), ascending.</summary>
    Public Sub IndexSort(Of T)(ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        FillOrder(1, n, values, order, Ascending(Of T)(), False)
    End Sub
    Public Sub SortIndex(Of T)(ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        IndexSort(n, values, order)
    End Sub
    Public Sub SubSortIt(Of T)(ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        IndexSort(n, values, order)
    End Sub
    Public Sub SortWithIndex(Of T)(ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        IndexSort(n, values, order)
    End Sub
    Public Sub Sort2_int(Of T)(ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        IndexSort(n, values, order)
    End Sub
    Public Sub CrossAnIncreasingArrayWithOrderMap(Of T)(ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        IndexSort(n, values, order)
    End Sub
    ''' <summary>Index sort of values(start + 1 .. start + n), ascending.</summary>
    Public Sub SortIndices(Of T)(ByVal start As Integer, ByVal n As Integer, ByVal values() As T, ByRef order() As Integer)
        FillOrder(start + 1, start + n, values, order, Ascending(Of T)(), False)
    End Sub
    ''' <summary>Index sort of values(first..last), largest first.</summary>
    Public Sub SortIndex(Of T)(ByVal first As Integer, ByVal last As Integer, ByVal values() As T, ByRef order() As Integer)
        FillOrder(first, last, values, order, Ascending(Of T)(), True)
    End Sub
    Public Sub SortIndexRange(Of T)(ByVal first As Integer, ByVal last As Integer, ByVal values() As T, ByRef order() As Integer)
        SortIndex(first, last, values, order)
    End Sub

    ''' <summary>rank(order(k)) = k + offset for k = 1..n: each item's position in the sorted order.</summary>
    Public Sub ComputeRanks(ByVal offset As Integer, ByVal n As Integer, ByVal order() As Integer, ByRef rank() As Integer)
        If rank Is Nothing OrElse rank.Length <= n Then ReDim Preserve rank(n)
        For k As Integer = 1 To n
            rank(order(k)) = k + offset
        Next
    End Sub

    ''' <summary>Clears a result record before it is filled.</summary>
    Public Sub ResetOutput(Of T)(ByRef record As T)
        record = Nothing
    End Sub

    ''' <summary>
    ''' Bland-Altman limits of agreement of n differences: mean +/- 1.96 standard deviations, the
    ''' mean from the sum in sums(1) and the deviation from the residuals(1..n) about it. The limits
    ''' are added to sums as sums(6) and sums(7) and, for a GroupSequential.FisherTypes.Record, go into its first and
    ''' second values with n as its count.
    ''' </summary>
    Public Sub ComputeLimitsOfAgreement(Of T As Structure)(ByVal n As Double, ByRef sums() As Double, ByVal residuals() As Double, ByRef record As T)
        Dim m As Integer = CInt(n)
        If m < 2 OrElse sums Is Nothing OrElse sums.Length < 2 OrElse residuals Is Nothing OrElse residuals.Length <= m Then Exit Sub
        Dim squares As Double = 0.0#
        For i As Integer = 1 To m
            squares += residuals(i) * residuals(i)
        Next
        Dim sd As Double = Math.Sqrt(squares / (m - 1))
        Dim mean As Double = sums(1) / m
        If sums.Length < 8 Then ReDim Preserve sums(7)
        sums(6) = mean - 1.96 * sd
        sums(7) = mean + 1.96 * sd
        ' The record's FirstValue, SecondValue and Count fields, where it has them, take the limits and n.
        Dim box As System.ValueType = record
        For Each item In {New KeyValuePair(Of String, Object)("FirstValue", sums(6)), New KeyValuePair(Of String, Object)("SecondValue", sums(7)), New KeyValuePair(Of String, Object)("Count", m)}
            Dim field As Reflection.FieldInfo = box.GetType().GetField(item.Key)
            If field IsNot Nothing Then field.SetValue(box, If(field.FieldType Is GetType(Object), item.Value, Convert.ChangeType(item.Value, field.FieldType)))
        Next
        record = DirectCast(box, T)
    End Sub

End Module

End Namespace

''' <summary>The sort of ArrayHelpers under another name (a class, so SortValues stays unambiguous).</summary>
Friend NotInheritable Class ArrayOps

    Private Sub New()
    End Sub

    Friend Shared Sub SortValues(Of T)(ByVal n As Integer, ByRef values() As T)
        ArrayHelpers.SortValues(n, values)
    End Sub

End Class
