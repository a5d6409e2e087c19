' Builds a row of column titles from a string array and a list of integer positions, and passes it
' on with a heading that travels ByRef through every layer here. FormatHeadingsByList spreads an
' index array into positional arguments for FormatHeadingsByIndex. FormatHeadingsByIndex counts
' how many positions were given by finding the first -1. It then looks each position up in titles
' and passes the titles on as value/option pairs, each with option 0. Rows of up to 18 titles go
' to InvokeLateCall. Rows of 19 to 21 titles go to the InvokeWithArguments overloads, which pack
' the values into an Object array and call AddColumnTitleRow.
Partial Module ArgumentBridge

    ''' <summary>
    ''' FormatHeadingsByIndex reaches this overload when it counts exactly 19 columns; Visual Basic
    ''' picks it by the number of value/option pairs plus the trailing heading.
    ''' </summary>
    Public Sub InvokeWithArguments(ByVal value1 As Object, ByVal option1 As Integer, ByVal value2 As Object, ByVal option2 As Integer, ByVal value3 As Object, ByVal option3 As Integer, ByVal value4 As Object, ByVal option4 As Integer, ByVal value5 As Object, ByVal option5 As Integer, ByVal value6 As Object, ByVal option6 As Integer, ByVal value7 As Object, ByVal option7 As Integer, ByVal value8 As Object, ByVal option8 As Integer, ByVal value9 As Object, ByVal option9 As Integer, ByVal value10 As Object, ByVal option10 As Integer, ByVal value11 As Object, ByVal option11 As Integer, ByVal value12 As Object, ByVal option12 As Integer, ByVal value13 As Object, ByVal option13 As Integer, ByVal value14 As Object, ByVal option14 As Integer, ByVal value15 As Object, ByVal option15 As Integer, ByVal value16 As Object, ByVal option16 As Integer, ByVal value17 As Object, ByVal option17 As Integer, ByVal value18 As Object, ByVal option18 As Integer, ByVal value19 As Object, ByVal option19 As Integer, ByRef heading As PanelObjects.HeType)
        ' Dim args(19) gives an upper bound of 19, so the array has 20 elements: slot 0 plus one
        ' slot for each of the 19 values.
        Dim args(19) As Object
        ' Setting slot 0 to Nothing keeps every valueN at args(N), so value7 lands in args(7) and
        ' the last value sits at the array's upper bound.
        args(0) = Nothing
        args(1) = value1
        args(2) = value2
        args(3) = value3
        args(4) = value4
        args(5) = value5
        args(6) = value6
        args(7) = value7
        args(8) = value8
        args(9) = value9
        args(10) = value10
        args(11) = value11
        args(12) = value12
        args(13) = value13
        args(14) = value14
        args(15) = value15
        args(16) = value16
        args(17) = value17
        args(18) = value18
        args(19) = value19
        ' Each of the four overloads makes this same call with True as the third argument, and
        ' forwards heading as it was received rather than as a copy.
        AddColumnTitleRow(args, heading, True)
    End Sub
    ''' <summary>
    ''' Same packing for 20 values, reached when FormatHeadingsByIndex counts 20 columns; args(20)
    ''' gives 21 slots, with slot 0 again Nothing.
    ''' </summary>
    Public Sub InvokeWithArguments(ByVal value1 As Object, ByVal option1 As Integer, ByVal value2 As Object, ByVal option2 As Integer, ByVal value3 As Object, ByVal option3 As Integer, ByVal value4 As Object, ByVal option4 As Integer, ByVal value5 As Object, ByVal option5 As Integer, ByVal value6 As Object, ByVal option6 As Integer, ByVal value7 As Object, ByVal option7 As Integer, ByVal value8 As Object, ByVal option8 As Integer, ByVal value9 As Object, ByVal option9 As Integer, ByVal value10 As Object, ByVal option10 As Integer, ByVal value11 As Object, ByVal option11 As Integer, ByVal value12 As Object, ByVal option12 As Integer, ByVal value13 As Object, ByVal option13 As Integer, ByVal value14 As Object, ByVal option14 As Integer, ByVal value15 As Object, ByVal option15 As Integer, ByVal value16 As Object, ByVal option16 As Integer, ByVal value17 As Object, ByVal option17 As Integer, ByVal value18 As Object, ByVal option18 As Integer, ByVal value19 As Object, ByVal option19 As Integer, ByVal value20 As Object, ByVal option20 As Integer, ByRef heading As PanelObjects.HeType)
        Dim args(20) As Object
        args(0) = Nothing
        args(1) = value1
        args(2) = value2
        args(3) = value3
        args(4) = value4
        args(5) = value5
        args(6) = value6
        args(7) = value7
        args(8) = value8
        args(9) = value9
        args(10) = value10
        args(11) = value11
        args(12) = value12
        args(13) = value13
        args(14) = value14
        args(15) = value15
        args(16) = value16
        args(17) = value17
        args(18) = value18
        args(19) = value19
        args(20) = value20
        AddColumnTitleRow(args, heading, True)
    End Sub
    ''' <summary>
    ''' Same packing for 21 values, the largest row FormatHeadingsByIndex builds; args(21) holds 22
    ''' elements, so value21 is at args(21).
    ''' </summary>
    Public Sub InvokeWithArguments(ByVal value1 As Object, ByVal option1 As Integer, ByVal value2 As Object, ByVal option2 As Integer, ByVal value3 As Object, ByVal option3 As Integer, ByVal value4 As Object, ByVal option4 As Integer, ByVal value5 As Object, ByVal option5 As Integer, ByVal value6 As Object, ByVal option6 As Integer, ByVal value7 As Object, ByVal option7 As Integer, ByVal value8 As Object, ByVal option8 As Integer, ByVal value9 As Object, ByVal option9 As Integer, ByVal value10 As Object, ByVal option10 As Integer, ByVal value11 As Object, ByVal option11 As Integer, ByVal value12 As Object, ByVal option12 As Integer, ByVal value13 As Object, ByVal option13 As Integer, ByVal value14 As Object, ByVal option14 As Integer, ByVal value15 As Object, ByVal option15 As Integer, ByVal value16 As Object, ByVal option16 As Integer, ByVal value17 As Object, ByVal option17 As Integer, ByVal value18 As Object, ByVal option18 As Integer, ByVal value19 As Object, ByVal option19 As Integer, ByVal value20 As Object, ByVal option20 As Integer, ByVal value21 As Object, ByVal option21 As Integer, ByRef heading As PanelObjects.HeType)
        Dim args(21) As Object
        args(0) = Nothing
        args(1) = value1
        args(2) = value2
        args(3) = value3
        args(4) = value4
        args(5) = value5
        args(6) = value6
        args(7) = value7
        args(8) = value8
        args(9) = value9
        args(10) = value10
        args(11) = value11
        args(12) = value12
        args(13) = value13
        args(14) = value14
        args(15) = value15
        args(16) = value16
        args(17) = value17
        args(18) = value18
        args(19) = value19
        args(20) = value20
        args(21) = value21
        AddColumnTitleRow(args, heading, True)
    End Sub
    ''' <summary>
    ''' Same packing for 22 values: args(22) has 23 slots, with slot 0 Nothing and value1 to value22
    ''' at args(1) to args(22).
    ''' </summary>
    Public Sub InvokeWithArguments(ByVal value1 As Object, ByVal option1 As Integer, ByVal value2 As Object, ByVal option2 As Integer, ByVal value3 As Object, ByVal option3 As Integer, ByVal value4 As Object, ByVal option4 As Integer, ByVal value5 As Object, ByVal option5 As Integer, ByVal value6 As Object, ByVal option6 As Integer, ByVal value7 As Object, ByVal option7 As Integer, ByVal value8 As Object, ByVal option8 As Integer, ByVal value9 As Object, ByVal option9 As Integer, ByVal value10 As Object, ByVal option10 As Integer, ByVal value11 As Object, ByVal option11 As Integer, ByVal value12 As Object, ByVal option12 As Integer, ByVal value13 As Object, ByVal option13 As Integer, ByVal value14 As Object, ByVal option14 As Integer, ByVal value15 As Object, ByVal option15 As Integer, ByVal value16 As Object, ByVal option16 As Integer, ByVal value17 As Object, ByVal option17 As Integer, ByVal value18 As Object, ByVal option18 As Integer, ByVal value19 As Object, ByVal option19 As Integer, ByVal value20 As Object, ByVal option20 As Integer, ByVal value21 As Object, ByVal option21 As Integer, ByVal value22 As Object, ByVal option22 As Integer, ByRef heading As PanelObjects.HeType)
        Dim args(22) As Object
        args(0) = Nothing
        args(1) = value1
        args(2) = value2
        args(3) = value3
        args(4) = value4
        args(5) = value5
        args(6) = value6
        args(7) = value7
        args(8) = value8
        args(9) = value9
        args(10) = value10
        args(11) = value11
        args(12) = value12
        args(13) = value13
        args(14) = value14
        args(15) = value15
        args(16) = value16
        args(17) = value17
        args(18) = value18
        args(19) = value19
        args(20) = value20
        args(21) = value21
        args(22) = value22
        AddColumnTitleRow(args, heading, True)
    End Sub

    ''' <summary>
    ''' index1 is required, and index2 to index22 default to -1. The number of columns is the count
    ''' of indices before the first -1. Titles are taken in argument order, so column order follows
    ''' the order of the indices, and repeating an index repeats its title. Each title is followed
    ''' by 0 in the call that is built.
    ''' </summary>
    Public Sub FormatHeadingsByIndex(ByRef heading As PanelObjects.HeType, ByVal titles() As String, ByVal index1 As Integer, Optional ByVal index2 As Integer = -1, Optional ByVal index3 As Integer = -1, Optional ByVal index4 As Integer = -1, Optional ByVal index5 As Integer = -1, Optional ByVal index6 As Integer = -1, Optional ByVal index7 As Integer = -1, Optional ByVal index8 As Integer = -1, Optional ByVal index9 As Integer = -1, Optional ByVal index10 As Integer = -1, Optional ByVal index11 As Integer = -1, Optional ByVal index12 As Integer = -1, Optional ByVal index13 As Integer = -1, Optional ByVal index14 As Integer = -1, Optional ByVal index15 As Integer = -1, Optional ByVal index16 As Integer = -1, Optional ByVal index17 As Integer = -1, Optional ByVal index18 As Integer = -1, Optional ByVal index19 As Integer = -1, Optional ByVal index20 As Integer = -1, Optional ByVal index21 As Integer = -1, Optional ByVal index22 As Integer = -1)
        Dim noIndex As Integer
        ' The starting value of 4 never reaches the Select below, because every branch of the If
        ' chain assigns columnCount.
        Dim columnCount As Integer = 4
        ' The sentinel matches the Optional defaults, so an omitted index and an explicit -1 count
        ' the same. The first -1 ends the row and any indices after it are ignored: (2, 5, -1, 7)
        ' gives columnCount 2, so only titles(2) and titles(5) are used.
        noIndex = -1
        ' Testing starts at index2, so index1 is always counted even when it is -1. In that case
        ' titles(-1) raises IndexOutOfRangeException when the Select looks it up.
        If index2 = noIndex Then
            columnCount = 1
        ElseIf index3 = noIndex Then
            columnCount = 2
        ElseIf index4 = noIndex Then
            columnCount = 3
        ElseIf index5 = noIndex Then
            columnCount = 4
        ElseIf index6 = noIndex Then
            columnCount = 5
        ElseIf index7 = noIndex Then
            columnCount = 6
        ElseIf index8 = noIndex Then
            columnCount = 7
        ElseIf index9 = noIndex Then
            columnCount = 8
        ElseIf index10 = noIndex Then
            columnCount = 9
        ElseIf index11 = noIndex Then
            columnCount = 10
        ElseIf index12 = noIndex Then
            columnCount = 11
        ElseIf index13 = noIndex Then
            columnCount = 12
        ElseIf index14 = noIndex Then
            columnCount = 13
        ElseIf index15 = noIndex Then
            columnCount = 14
        ElseIf index16 = noIndex Then
            columnCount = 15
        ElseIf index17 = noIndex Then
            columnCount = 16
        ElseIf index18 = noIndex Then
            columnCount = 17
        ElseIf index19 = noIndex Then
            columnCount = 18
        ElseIf index20 = noIndex Then
            columnCount = 19
        ElseIf index21 = noIndex Then
            columnCount = 20
        ElseIf index22 = noIndex Then
            ' A -1 in index22 means 21 indices were supplied.
            columnCount = 21
        Else
            columnCount = 21
        End If
        ' Every case builds an argument list with exactly columnCount titles, each followed by the
        ' Integer 0, and puts heading last. All lookups into titles happen while the arguments are
        ' evaluated. An index outside the array's bounds therefore raises IndexOutOfRangeException
        ' before any call runs, and a titles array of Nothing raises NullReferenceException.
        Select Case columnCount
            Case 1
                ' Cases 1 to 18 all go to InvokeLateCall, each with its own number of title/0
                ' pairs.
                InvokeLateCall(titles(index1), 0, heading)
            Case 2
                InvokeLateCall(titles(index1), 0, titles(index2), 0, heading)
            Case 3
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, heading)
            Case 4
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, heading)
            Case 5
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, heading)
            Case 6
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, heading)
            Case 7
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, heading)
            Case 8
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, heading)
            Case 9
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, heading)
            Case 10
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, heading)
            Case 11
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, heading)
            Case 12
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, heading)
            Case 13
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, heading)
            Case 14
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, heading)
            Case 15
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, heading)
            Case 16
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, titles(index16), 0, heading)
            Case 17
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, titles(index16), 0, titles(index17), 0, heading)
            Case 18
                InvokeLateCall(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, titles(index16), 0, titles(index17), 0, titles(index18), 0, heading)
            Case 19
                ' Cases 19 to 21 go to the InvokeWithArguments overload in this module with the
                ' same number of pairs, here the 19-pair version whose array has upper bound 19.
                InvokeWithArguments(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, titles(index16), 0, titles(index17), 0, titles(index18), 0, titles(index19), 0, heading)
            Case 20
                ' The 20-pair overload is chosen purely by argument count; titles(index20) ends up
                ' in args(20).
                InvokeWithArguments(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, titles(index16), 0, titles(index17), 0, titles(index18), 0, titles(index19), 0, titles(index20), 0, heading)
            Case 21
                ' The 21-pair call is the widest dispatch: titles(index21) ends up at args(21)
                ' inside the overload.
                InvokeWithArguments(titles(index1), 0, titles(index2), 0, titles(index3), 0, titles(index4), 0, titles(index5), 0, titles(index6), 0, titles(index7), 0, titles(index8), 0, titles(index9), 0, titles(index10), 0, titles(index11), 0, titles(index12), 0, titles(index13), 0, titles(index14), 0, titles(index15), 0, titles(index16), 0, titles(index17), 0, titles(index18), 0, titles(index19), 0, titles(index20), 0, titles(index21), 0, heading)
        End Select
    End Sub

    ''' <summary>
    ''' indices(k) is passed as index(k+1), and the index parameters that are not supplied keep
    ''' their -1 default. This makes the array's length the column count, unless an element inside
    ''' the array is itself -1. Such an element ends the row at that point in FormatHeadingsByIndex.
    ''' </summary>
    Public Sub FormatHeadingsByList(ByRef heading As PanelObjects.HeType, ByVal titles() As String, ByVal indices() As Integer)
        ' For an Integer() array, Count returns its Length; a Nothing array makes Count throw
        ' ArgumentNullException. A length of 0, or more than 21, matches no Case, so the method
        ' returns and this code never passes heading on.
        Select Case System.Linq.Enumerable.Count(Of Integer)(indices)
            Case 1
                ' Example: indices {4, 0, 2} has count 3, so Case 3 calls
                ' FormatHeadingsByIndex(heading, titles, 4, 0, 2). There index4 keeps its -1
                ' default, columnCount becomes 3, and InvokeLateCall receives titles(4), titles(0)
                ' and titles(2) in that order.
                FormatHeadingsByIndex(heading, titles, indices(0))
            Case 2
                ' With two elements, index3 stays -1, so FormatHeadingsByIndex counts exactly two
                ' columns.
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1))
            Case 3
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2))
            Case 4
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3))
            Case 5
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4))
            Case 6
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5))
            Case 7
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6))
            Case 8
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7))
            Case 9
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8))
            Case 10
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9))
            Case 11
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10))
            Case 12
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11))
            Case 13
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12))
            Case 14
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13))
            Case 15
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14))
            Case 16
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14), indices(15))
            Case 17
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14), indices(15), indices(16))
            Case 18
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14), indices(15), indices(16), indices(17))
            Case 19
                ' From here on, a full array of 19 to 21 positions is sent on by
                ' FormatHeadingsByIndex to the InvokeWithArguments overload of matching size.
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14), indices(15), indices(16), indices(17), indices(18))
            Case 20
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14), indices(15), indices(16), indices(17), indices(18), indices(19))
            Case 21
                ' 21 is the largest array handled; a 22-element array matches no Case and is
                ' ignored.
                FormatHeadingsByIndex(heading, titles, indices(0), indices(1), indices(2), indices(3), indices(4), indices(5), indices(6), indices(7), indices(8), indices(9), indices(10), indices(11), indices(12), indices(13), indices(14), indices(15), indices(16), indices(17), indices(18), indices(19), indices(20))
        End Select
    End Sub

End Module
