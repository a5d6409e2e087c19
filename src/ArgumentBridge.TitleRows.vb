' Gathers column titles passed as separate arguments into one Object array and hands that array,
' with the caller's ReportLocn, to AddColumnTitleRow as a single title row. Every overload follows
' the same path: it sizes an array whose upper bound equals the title count, leaves slot 0 as
' Nothing, copies the titles into slots 1 through N in argument order, and then makes one call
' with True as the third argument. The overloads differ in how many titles they take and in
' whether each title is followed by an Integer width parameter. The two LateCall overloads build
' the same array shape with an array literal instead of indexed assignments. Option Strict Off
' lets late-bound values compile as arguments and allows implicit narrowing conversions, such as
' an Object argument passed where a width expects Integer.
Option Strict Off
Option Explicit On

Partial Module ArgumentBridge

    ''' <summary>
    ''' Takes 22 titles with no widths. Its 23 parameters match the count of the 11-pair overload
    ''' further down, so the compiler tells the two apart only by parameter types: Object in every
    ''' position here, Integer at positions 2, 4 and so on up to 22 there. A title that is a value
    ''' type, such as a number, is boxed when it enters its Object parameter.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Value2 As Object, ByVal Value3 As Object,
                              ByVal Value4 As Object, ByVal Value5 As Object, ByVal Value6 As Object,
                              ByVal Value7 As Object, ByVal Value8 As Object, ByVal Value9 As Object,
                              ByVal Value10 As Object, ByVal Value11 As Object, ByVal Value12 As Object,
                              ByVal Value13 As Object, ByVal Value14 As Object, ByVal Value15 As Object,
                              ByVal Value16 As Object, ByVal Value17 As Object, ByVal Value18 As Object,
                              ByVal Value19 As Object, ByVal Value20 As Object, ByVal Value21 As Object,
                              ByVal Value22 As Object,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' An upper bound of 22 gives 23 slots, 0 through 22. This lets each title's index equal
        ' its position in the argument list, with slot 0 left over.
        Dim Values(22) As Object
        ' Slot 0 is set to Nothing explicitly, so the first title always sits at index 1 rather
        ' than 0, and AddColumnTitleRow receives that empty leading slot as part of the array.
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        Values(15) = Value15
        Values(16) = Value16
        Values(17) = Value17
        Values(18) = Value18
        Values(19) = Value19
        Values(20) = Value20
        Values(21) = Value21
        Values(22) = Value22
        ' The whole row is sent in one call. ReportLocn is forwarded as this method received it,
        ' and True is the same third argument that every overload in this file passes.
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Largest form without widths, at 23 titles. Its 24 parameters match no other overload's
    ''' count, because the paired forms all have an odd count (two per pair plus ReportLocn).
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Value2 As Object, ByVal Value3 As Object,
                              ByVal Value4 As Object, ByVal Value5 As Object, ByVal Value6 As Object,
                              ByVal Value7 As Object, ByVal Value8 As Object, ByVal Value9 As Object,
                              ByVal Value10 As Object, ByVal Value11 As Object, ByVal Value12 As Object,
                              ByVal Value13 As Object, ByVal Value14 As Object, ByVal Value15 As Object,
                              ByVal Value16 As Object, ByVal Value17 As Object, ByVal Value18 As Object,
                              ByVal Value19 As Object, ByVal Value20 As Object, ByVal Value21 As Object,
                              ByVal Value22 As Object, ByVal Value23 As Object,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' An upper bound of 23 gives slots 0 to 23, so Value23 lands in Values(23) and the array
        ' is one slot longer than in the 22-title form.
        Dim Values(23) As Object
        ' Keeps the same leading empty slot as every other overload, so AddColumnTitleRow sees one
        ' consistent array layout whichever overload was called.
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        Values(15) = Value15
        Values(16) = Value16
        Values(17) = Value17
        Values(18) = Value18
        Values(19) = Value19
        Values(20) = Value20
        Values(21) = Value21
        Values(22) = Value22
        Values(23) = Value23
        ' Passes the 24-slot array and ReportLocn on, again with True.
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Smallest title-and-width form: one Object title, one Integer width, then ReportLocn, for
    ''' three parameters in all.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' An upper bound of 1 gives two slots: index 0 for Nothing and index 1 for Value1.
        Dim Values(1) As Object
        Values(0) = Nothing
        Values(1) = Value1
        ' Sends the two-slot array as a one-column title row.
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Two title and width pairs. The parameter count is 2 × 2 + 1 = 5, and no other overload has
    ''' that count.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Values(2) gives slots 0 to 2. Value1 and Value2 keep their argument order at indexes 1
        ' and 2.
        Dim Values(2) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        ' Same single call as the other overloads, with a three-slot array.
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Three pairs, for seven parameters. Titles are read from the odd positions of the argument
    ''' list, 1, 3 and 5.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' With titles "A", "B" and "C", the array built here becomes {Nothing, "A", "B", "C"}:
        ' four slots from an upper bound of 3.
        Dim Values(3) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        ' AddColumnTitleRow gets the four-slot array, and the caller's ReportLocn is handed on as
        ' received.
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Four pairs, for nine parameters. The pattern holds for every paired overload: N pairs give
    ''' 2N + 1 parameters and an array with upper bound N.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 4: slots 0 to 4, with titles at 1 to 4.
        Dim Values(4) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Five pairs, for eleven parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 5 gives six slots, and the fifth title lands at index 5.
        Dim Values(5) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Six pairs, for thirteen parameters. The titles come from argument positions 1, 3, 5, 7, 9
    ''' and 11.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 6: slots 0 to 6.
        Dim Values(6) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Seven pairs, for fifteen parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 7 gives eight slots, one more than the title count because of the empty slot
        ' 0.
        Dim Values(7) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Eight pairs, for seventeen parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 8: slots 0 to 8, with Value8 at index 8.
        Dim Values(8) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Nine pairs, for nineteen parameters. It takes the same nine titles as the first LateCall
    ''' overload but has a different name and a different parameter list.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 9 gives ten slots, the same shape the nine-title LateCall builds with its
        ' array literal.
        Dim Values(9) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Ten pairs, for twenty-one parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 10: slots 0 to 10.
        Dim Values(10) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Eleven pairs, for twenty-three parameters, the same count as the 22-value overload at the
    ''' top. Only the Integer types at the even positions separate the two signatures.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 11 gives twelve slots, with the eleventh title at index 11.
        Dim Values(11) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Twelve pairs, for twenty-five parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 12: slots 0 to 12.
        Dim Values(12) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Thirteen pairs, for twenty-seven parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByVal Value13 As Object, ByVal Width13 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 13 gives fourteen slots.
        Dim Values(13) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Fourteen pairs, for twenty-nine parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByVal Value13 As Object, ByVal Width13 As Integer,
                              ByVal Value14 As Object, ByVal Width14 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 14: slots 0 to 14, with Value14 at index 14.
        Dim Values(14) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Fifteen pairs, for thirty-one parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByVal Value13 As Object, ByVal Width13 As Integer,
                              ByVal Value14 As Object, ByVal Width14 As Integer,
                              ByVal Value15 As Object, ByVal Width15 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 15 gives sixteen slots.
        Dim Values(15) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        Values(15) = Value15
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Sixteen pairs, for thirty-three parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByVal Value13 As Object, ByVal Width13 As Integer,
                              ByVal Value14 As Object, ByVal Width14 As Integer,
                              ByVal Value15 As Object, ByVal Width15 As Integer,
                              ByVal Value16 As Object, ByVal Width16 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 16: slots 0 to 16.
        Dim Values(16) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        Values(15) = Value15
        Values(16) = Value16
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Seventeen pairs, for thirty-five parameters.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByVal Value13 As Object, ByVal Width13 As Integer,
                              ByVal Value14 As Object, ByVal Width14 As Integer,
                              ByVal Value15 As Object, ByVal Width15 As Integer,
                              ByVal Value16 As Object, ByVal Width16 As Integer,
                              ByVal Value17 As Object, ByVal Width17 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 17 gives eighteen slots, with titles at indexes 1 to 17.
        Dim Values(17) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        Values(15) = Value15
        Values(16) = Value16
        Values(17) = Value17
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>
    ''' Largest paired form, at eighteen pairs and thirty-seven parameters. A row of more than
    ''' eighteen titles can only go through the 22- or 23-value overloads, and only when it has
    ''' exactly that many titles.
    ''' </summary>
    Public Sub InvokeLateCall(ByVal Value1 As Object, ByVal Width1 As Integer,
                              ByVal Value2 As Object, ByVal Width2 As Integer,
                              ByVal Value3 As Object, ByVal Width3 As Integer,
                              ByVal Value4 As Object, ByVal Width4 As Integer,
                              ByVal Value5 As Object, ByVal Width5 As Integer,
                              ByVal Value6 As Object, ByVal Width6 As Integer,
                              ByVal Value7 As Object, ByVal Width7 As Integer,
                              ByVal Value8 As Object, ByVal Width8 As Integer,
                              ByVal Value9 As Object, ByVal Width9 As Integer,
                              ByVal Value10 As Object, ByVal Width10 As Integer,
                              ByVal Value11 As Object, ByVal Width11 As Integer,
                              ByVal Value12 As Object, ByVal Width12 As Integer,
                              ByVal Value13 As Object, ByVal Width13 As Integer,
                              ByVal Value14 As Object, ByVal Width14 As Integer,
                              ByVal Value15 As Object, ByVal Width15 As Integer,
                              ByVal Value16 As Object, ByVal Width16 As Integer,
                              ByVal Value17 As Object, ByVal Width17 As Integer,
                              ByVal Value18 As Object, ByVal Width18 As Integer,
                              ByRef ReportLocn As PanelObjects.HeType)
        ' Upper bound 18: slots 0 to 18.
        Dim Values(18) As Object
        Values(0) = Nothing
        Values(1) = Value1
        Values(2) = Value2
        Values(3) = Value3
        Values(4) = Value4
        Values(5) = Value5
        Values(6) = Value6
        Values(7) = Value7
        Values(8) = Value8
        Values(9) = Value9
        Values(10) = Value10
        Values(11) = Value11
        Values(12) = Value12
        Values(13) = Value13
        Values(14) = Value14
        Values(15) = Value15
        Values(16) = Value16
        Values(17) = Value17
        Values(18) = Value18
        ' Sends the nineteen-slot array, the longest built by any paired overload, with True as
        ' the third argument.
        AddColumnTitleRow(Values, ReportLocn, True)
    End Sub

    ''' <summary>Nine titles with no widths, added as one title row (as the 22-value InvokeLateCall).</summary>
    Public Sub LateCall(ByVal Value1 As Object, ByVal Value2 As Object, ByVal Value3 As Object,
                        ByVal Value4 As Object, ByVal Value5 As Object, ByVal Value6 As Object,
                        ByVal Value7 As Object, ByVal Value8 As Object, ByVal Value9 As Object,
                        ByRef ReportLocn As PanelObjects.HeType)
        ' The array literal has ten elements, Nothing followed by the nine titles. That gives it
        ' upper bound 9, the same layout the indexed assignments above produce, in a single
        ' expression.
        AddColumnTitleRow(New Object() {Nothing, Value1, Value2, Value3, Value4, Value5, Value6, Value7, Value8, Value9}, ReportLocn, True)
    End Sub

    ''' <summary>Ten titles with no widths, added as one title row.</summary>
    Public Sub LateCall(ByVal Value1 As Object, ByVal Value2 As Object, ByVal Value3 As Object,
                        ByVal Value4 As Object, ByVal Value5 As Object, ByVal Value6 As Object,
                        ByVal Value7 As Object, ByVal Value8 As Object, ByVal Value9 As Object,
                        ByVal Value10 As Object, ByRef ReportLocn As PanelObjects.HeType)
        ' Eleven elements: the leading Nothing plus ten titles, for upper bound 10. The ReportLocn
        ' and True arguments are handled the same way as in every other overload.
        AddColumnTitleRow(New Object() {Nothing, Value1, Value2, Value3, Value4, Value5, Value6, Value7, Value8, Value9, Value10}, ReportLocn, True)
    End Sub

End Module
