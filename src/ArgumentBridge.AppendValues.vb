' Packs a fixed list of cell values into a one-based Object array and hands it, with the report,
' note and options, to AddRowValues, which adds it as one row. The AppendValues overloads take 13
' to 21 values and store them unchanged. The AppendNumberedValues overloads take one to nine value
' and decimals pairs and run each value through FormatValue first. AppendReportText builds a row
' over several calls instead: it gathers formatted values in report.AutoReport.TextHold, joined by
' the separator from resource 168140. From index 2 on it splits that text back into fields, adds
' them as a row and empties TextHold. In every path slot 0 of the array stays Nothing, so fields
' start at index 1.
Partial Module ArgumentBridge

    ''' <summary>
    ''' This is the thirteen-value form. The array's upper bound of 13 gives 14 slots, so value1
    ''' through value13 sit at the index matching their parameter number. report is passed straight
    ''' through to AddRowValues, and note and options default to an empty string and 0.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(13) {}
        ' A new Object array already holds Nothing in slot 0, so this line only makes the
        ' one-based layout explicit.
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        ' The highest filled index, 13, equals the number of values supplied, and the same holds
        ' for every AppendValues overload below.
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the fourteen-value form, built the same way, with value14 going into slot 14 of a
    ''' 15-slot array.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(14) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the fifteen-value form; the array has 16 slots, and slots 1 to 15 take the values in
    ''' parameter order.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(15) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the sixteen-value form; the upper bound of 16 keeps value16 at index 16.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, value16 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(16) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        values(16) = value16
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the seventeen-value form, with an 18-slot array whose slot 0 stays empty.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, value16 As Object, value17 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(17) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        values(16) = value16
        values(17) = value17
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the eighteen-value form; the values are stored as given, with no formatting, unlike
    ''' the AppendNumberedValues overloads.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, value16 As Object, value17 As Object, value18 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(18) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        values(16) = value16
        values(17) = value17
        values(18) = value18
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the nineteen-value form, with the array sized to upper bound 19.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, value16 As Object, value17 As Object, value18 As Object, value19 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(19) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        values(16) = value16
        values(17) = value17
        values(18) = value18
        values(19) = value19
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the twenty-value form; slots 1 to 20 take value1 to value20.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, value16 As Object, value17 As Object, value18 As Object, value19 As Object, value20 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(20) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        values(16) = value16
        values(17) = value17
        values(18) = value18
        values(19) = value19
        values(20) = value20
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the twenty-one-value form and the widest AppendValues overload, with a 22-slot
    ''' array.
    ''' </summary>
    Public Sub AppendValues(value1 As Object, value2 As Object, value3 As Object, value4 As Object, value5 As Object, value6 As Object, value7 As Object, value8 As Object, value9 As Object, value10 As Object, value11 As Object, value12 As Object, value13 As Object, value14 As Object, value15 As Object, value16 As Object, value17 As Object, value18 As Object, value19 As Object, value20 As Object, value21 As Object, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(21) {}
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        values(9) = value9
        values(10) = value10
        values(11) = value11
        values(12) = value12
        values(13) = value13
        values(14) = value14
        values(15) = value15
        values(16) = value16
        values(17) = value17
        values(18) = value18
        values(19) = value19
        values(20) = value20
        values(21) = value21
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' Builds one row across several calls, keeping the partial text in report.AutoReport.TextHold.
    ''' Index 0 replaces whatever TextHold held with the formatted value. Index 1 appends the
    ''' separator and the value, and any other index appends the same way, then flushes from 2
    ''' upward. For example, calls with index 0, 1 and 2 leave TextHold as A, then A+sep+B, then
    ''' A+sep+B+sep+C, and the third call splits that text and adds it as a row. A negative index
    ''' reaches Case Else and appends but never flushes.
    ''' </summary>
    Public Sub AppendReportText(ByRef index As Integer, ByRef value As Object, ByRef decimals As Integer, ByRef report As PanelObjects.HeType)
        Select Case index
            Case 0
                report.AutoReport.TextHold = FormatValue(value, decimals)
            Case 1
                ' Resource 168140 is used both to join here and to split below, so the two must
                ' keep using the same key for fields to come back apart.
                report.AutoReport.TextHold = report.AutoReport.TextHold & StringTable.GetResourceString(168140) & FormatValue(value, decimals)
            Case Else
                report.AutoReport.TextHold = report.AutoReport.TextHold & StringTable.GetResourceString(168140) & FormatValue(value, decimals)
        End Select
        ' The flush runs on every call with index 2 or more, not only the first. After it TextHold
        ' is empty, so a following call with index 3 produces text that begins with the separator.
        If index >= 2 Then
            Dim parts(0) As String
            ' SplitFields is handed this one-element array, and the loop below reads parts(1)
            ' through parts(count). The code therefore relies on SplitFields sizing parts and
            ' storing fields from index 1.
            Dim count As Integer = SeriesSpecParser.SplitFields(report.AutoReport.TextHold, StringTable.GetResourceString(168140), parts)
            ' If the split yields no fields, no row is added, but TextHold is still cleared below.
            If count > 0 Then
                ' An upper bound of count gives count+1 slots, matching the one-based layout of
                ' the other methods. For three fields, rowValues(1) to rowValues(3) are filled and
                ' rowValues(0) stays Nothing.
                Dim rowValues(count) As Object
                For i As Integer = 1 To count
                    rowValues(i) = parts(i)
                Next
                ' The flushed row always goes out with an empty note and options 0, since this
                ' method takes neither.
                AddRowValues(rowValues, report, "", 0)
            End If
            ' Clearing here, outside the count test, means the next call starts from empty text
            ' whether or not a row was added.
            report.AutoReport.TextHold = ""
        End If
    End Sub

    ''' <summary>
    ''' This is the single-value numbered form. FormatValue(value1, decimals1) is stored in place of
    ''' the raw value. It has no options parameter, so 0 is always passed on.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, ByRef report As PanelObjects.HeType, Optional note$ = "")
        Dim values = New Object(1) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        AddRowValues(values, report, note, 0)
    End Sub

    ''' <summary>
    ''' This is the two-value form. Each value is formatted with its own decimals argument, so the
    ''' two fields can use different settings.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(2) {}
        values(0) = Nothing
        ' Formatting happens here, in parameter order, before AddRowValues runs. AddRowValues
        ' therefore receives the formatted results, not the original objects.
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the three-value form; slots 1 to 3 hold FormatValue results and slot 0 stays
    ''' Nothing.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(3) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the four-value form; each decimalsN applies only to the valueN beside it.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, value4 As Object, decimals4%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(4) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        values(4) = FormatValue(value4, decimals4)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the five-value form, with a 6-slot array and the formatted values at indexes 1 to 5.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, value4 As Object, decimals4%, value5 As Object, decimals5%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(5) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        values(4) = FormatValue(value4, decimals4)
        values(5) = FormatValue(value5, decimals5)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the six-value form; note and options are forwarded unchanged, as in the other
    ''' multi-value overloads.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, value4 As Object, decimals4%, value5 As Object, decimals5%, value6 As Object, decimals6%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(6) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        values(4) = FormatValue(value4, decimals4)
        values(5) = FormatValue(value5, decimals5)
        values(6) = FormatValue(value6, decimals6)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the seven-value form, built the same way with upper bound 7.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, value4 As Object, decimals4%, value5 As Object, decimals5%, value6 As Object, decimals6%, value7 As Object, decimals7%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(7) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        values(4) = FormatValue(value4, decimals4)
        values(5) = FormatValue(value5, decimals5)
        values(6) = FormatValue(value6, decimals6)
        values(7) = FormatValue(value7, decimals7)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the eight-value form; value8 formatted with decimals8 lands in slot 8.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, value4 As Object, decimals4%, value5 As Object, decimals5%, value6 As Object, decimals6%, value7 As Object, decimals7%, value8 As Object, decimals8%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(8) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        values(4) = FormatValue(value4, decimals4)
        values(5) = FormatValue(value5, decimals5)
        values(6) = FormatValue(value6, decimals6)
        values(7) = FormatValue(value7, decimals7)
        values(8) = FormatValue(value8, decimals8)
        AddRowValues(values, report, note, options)
    End Sub

    ''' <summary>
    ''' This is the nine-value form and the widest numbered overload. Callers with more formatted
    ''' fields must format the values themselves and use an AppendValues overload.
    ''' </summary>
    Public Sub AppendNumberedValues(value1 As Object, decimals1%, value2 As Object, decimals2%, value3 As Object, decimals3%, value4 As Object, decimals4%, value5 As Object, decimals5%, value6 As Object, decimals6%, value7 As Object, decimals7%, value8 As Object, decimals8%, value9 As Object, decimals9%, ByRef report As PanelObjects.HeType, Optional note$ = "", Optional options As Integer = 0)
        Dim values = New Object(9) {}
        values(0) = Nothing
        values(1) = FormatValue(value1, decimals1)
        values(2) = FormatValue(value2, decimals2)
        values(3) = FormatValue(value3, decimals3)
        values(4) = FormatValue(value4, decimals4)
        values(5) = FormatValue(value5, decimals5)
        values(6) = FormatValue(value6, decimals6)
        values(7) = FormatValue(value7, decimals7)
        values(8) = FormatValue(value8, decimals8)
        values(9) = FormatValue(value9, decimals9)
        AddRowValues(values, report, note, options)
    End Sub

End Module
