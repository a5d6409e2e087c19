' Builds rows of a report table held in report.AutoReport, either from loose values or from cells
' picked out of a title table. AddRowValues does the actual work: it trims empty trailing cells,
' can move an overlong first cell onto a row of its own, grows TableData and writes one formatted
' row at NumRows. The AddRow overloads pack their arguments into a 1-based array whose slot 0 is
' Nothing and pass it to AddRowValues. AppendTextHold gathers formatted values into the TextHold
' string across several calls and, on the closing call, splits it and hands the pieces to
' AddColumnTitleRow. AppendNonEmptyFields reads one row of cells across selected columns of a
' title array and forwards them to InvokeLateCall or InvokeWithArguments as a flat argument list.
Partial Module ArgumentBridge
    ''' <summary>
    ''' Reads cell T(row) from each title array titles.A(columns(i)), in the order given by columns,
    ''' and forwards all of them only if at least one is non-empty. Each cell is followed by a 0
    ''' argument, and report always comes last.
    ''' </summary>
    Public Sub AppendNonEmptyFields(ByVal row As Integer, ByVal columns() As Integer, ByVal titles As StatisticsModule.TitleArrayType, ByRef report As PanelObjects.HeType)
        Dim upper, i As Integer
        Dim allEmpty As Boolean
        ' An empty columns array gives upper = -1, so the loop below never runs, allEmpty stays
        ' True and the method returns without any call.
        upper = columns.GetUpperBound(0)
        allEmpty = True
        ' The scan stops at the first non-empty cell. Empty cells that come before or after it are
        ' still forwarded, so column positions in the call are kept.
        For i = 0 To upper
            If titles.A(columns(i)).T(row) <> "" Then
                allEmpty = False
                Exit For
            End If
        Next i
        If allEmpty Then Exit Sub
        ' The case is chosen by upper bound, which is one less than the column count. For example,
        ' three columns give upper = 2 and a call with three text/0 pairs. Above 21 no case
        ' matches and nothing is forwarded.
        Select Case upper
            Case Is = 0
                InvokeLateCall(titles.A(columns(0)).T(row), 0, report)
            Case Is = 1
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, report)
            Case Is = 2
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, report)
            Case Is = 3
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, report)
            Case Is = 4
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, report)
            Case Is = 5
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, report)
            Case Is = 6
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, report)
            Case Is = 7
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, report)
            Case Is = 8
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, report)
            Case Is = 9
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, report)
            Case Is = 10
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, report)
            Case Is = 11
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, report)
            Case Is = 12
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, report)
            Case Is = 13
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, report)
            Case Is = 14
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, report)
            Case Is = 15
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, report)
            Case Is = 16
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, titles.A(columns(16)).T(row), 0, report)
            Case Is = 17
                InvokeLateCall(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, titles.A(columns(16)).T(row), 0, titles.A(columns(17)).T(row), 0, report)
            Case Is = 18
                ' From 19 columns (upper = 18) through 22 columns (upper = 21) the same argument
                ' pattern goes to InvokeWithArguments instead of InvokeLateCall.
                InvokeWithArguments(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, titles.A(columns(16)).T(row), 0, titles.A(columns(17)).T(row), 0, titles.A(columns(18)).T(row), 0, report)
            Case Is = 19
                InvokeWithArguments(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, titles.A(columns(16)).T(row), 0, titles.A(columns(17)).T(row), 0, titles.A(columns(18)).T(row), 0, titles.A(columns(19)).T(row), 0, report)
            Case Is = 20
                InvokeWithArguments(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, titles.A(columns(16)).T(row), 0, titles.A(columns(17)).T(row), 0, titles.A(columns(18)).T(row), 0, titles.A(columns(19)).T(row), 0, titles.A(columns(20)).T(row), 0, report)
            Case Is = 21
                InvokeWithArguments(titles.A(columns(0)).T(row), 0, titles.A(columns(1)).T(row), 0, titles.A(columns(2)).T(row), 0, titles.A(columns(3)).T(row), 0, titles.A(columns(4)).T(row), 0, titles.A(columns(5)).T(row), 0, titles.A(columns(6)).T(row), 0, titles.A(columns(7)).T(row), 0, titles.A(columns(8)).T(row), 0, titles.A(columns(9)).T(row), 0, titles.A(columns(10)).T(row), 0, titles.A(columns(11)).T(row), 0, titles.A(columns(12)).T(row), 0, titles.A(columns(13)).T(row), 0, titles.A(columns(14)).T(row), 0, titles.A(columns(15)).T(row), 0, titles.A(columns(16)).T(row), 0, titles.A(columns(17)).T(row), 0, titles.A(columns(18)).T(row), 0, titles.A(columns(19)).T(row), 0, titles.A(columns(20)).T(row), 0, titles.A(columns(21)).T(row), 0, report)
        End Select
        Return
    End Sub
    ''' <summary>
    ''' Collects formatted values in report.AutoReport.TextHold over a series of calls. Mode 0
    ''' starts a new string, mode 1 appends, and mode 2 or more appends and then flushes the
    ''' collected values as a column-title row. Only mode is read, never assigned, even though every
    ''' parameter is ByRef.
    ''' </summary>
    Public Sub AppendTextHold(ByRef mode As Integer, ByRef value As Object, ByRef places As Integer, ByRef report As PanelObjects.HeType)
        ' Example: calls with mode 0, 1 and 2 for values a, b and c build FormatValue(a), the
        ' separator, FormatValue(b), the separator, FormatValue(c), and the last call then flushes
        ' the whole string.
        Select Case mode
            Case Is = 0
                report.AutoReport.TextHold = FormatValue(value, places)
            Case Is = 1
                report.AutoReport.TextHold = report.AutoReport.TextHold & StringTable.GetResourceString(168140) & FormatValue(value, places)
            ' Negative modes land here as well. They append like mode 1 but fail the mode >= 2
            ' test below, so they never flush.
            Case Else
                report.AutoReport.TextHold = report.AutoReport.TextHold & StringTable.GetResourceString(168140) & FormatValue(value, places)
        End Select
        ' The flush runs only after the current value has been appended, so the final value is
        ' part of the title row.
        If mode >= 2 Then
            Dim i, count As Integer
            Dim parts() As String
            Dim items() As Object
            i = 0
            ReDim parts(i)
            ' The same resource string 168140 used as the separator above is used to split
            ' TextHold. SplitFields fills parts and returns the field count, and the loop below
            ' reads parts(1) through parts(count).
            count = SeriesSpecParser.SplitFields(report.AutoReport.TextHold, StringTable.GetResourceString(168140), parts)
            If count > 0 Then
                ' items gets count + 1 slots with slot 0 left Nothing. This matches the 1-based
                ' layout that AddRowValues expects from the AddRow overloads.
                ReDim items(count)
                For i = 1 To count
                    items(i) = parts(i)
                Next i
                AddColumnTitleRow(items, report, True)
            End If
            ' TextHold is cleared even when the split yields no fields, so the next mode 0 or mode
            ' 1 call starts from an empty string.
            report.AutoReport.TextHold = ""
        End If
        Return
    End Sub
    ''' <summary>
    ''' Appends one row to report.AutoReport.TableData. If values(0) is Nothing, the array is
    ''' treated as 1-based and slot 0 is ignored; otherwise cells start at index 0. Cells are stored
    ''' in table columns 1..count whichever base is used. A positive width makes the first cell go
    ''' onto its own preceding row when its text is too long.
    ''' </summary>
    Public Sub AddRowValues(ByVal values() As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim count, k, last, first, m As Integer
        Dim item As Object
        Dim tag As String
        ' A Nothing array adds no row at all, not even the empty row from AddTableRow.
        If values Is Nothing Then Exit Sub
        last = values.GetUpperBound(0)
        ' Slot 0 acts as a marker. Any non-Nothing value there, even an empty string, makes it a
        ' real cell.
        If values(0) IsNot Nothing Then first = 0 Else first = 1
        ' Trims trailing empty cells by lowering last. Emptiness is judged on the text left after
        ' ExtractTaggedPrefix has processed a separate copy, while the cells written later are
        ' FormatCell of the original elements.
        For k = last To first Step -1
            item = values(k)
            ExtractTaggedPrefix(item, tag, False, True)
            If CStr(item) <> "" Then Exit For
            last = last - 1
        Next k
        ' count is the number of kept cells. For example, a 1-based array (Nothing, "x", "y", "")
        ' trims last from 3 to 2, so count = 2. A 0-based all-empty array ends with last = -1 and
        ' count = 0.
        If values(0) IsNot Nothing Then count = last + 1 Else count = last
        If count > 0 Then
            If width > 0 Then
                item = values(first)
                ExtractTaggedPrefix(item, tag, False, True)
                ' The width limit scales with GetColumnWidth() relative to 7.5. For example, width
                ' 40 with a column width of 6 gives CInt(40 * 0.8) = 32 characters.
                width = CInt(width * (GetColumnWidth() / 7.5)) 'Scale according to the page size
                ' Only the first kept cell is measured, after its tagged prefix has been removed.
                ' The other cells are never wrapped.
                If CStr(item).Length > width Then
                    Dim v(1) As Object
                    v(0) = Nothing
                    ' The long cell becomes a one-cell, 1-based row formatted with resource string
                    ' 310749 instead of formatText. The recursive call passes width 0, so it
                    ' cannot recurse again.
                    v(1) = FormatCell(values(first), StringTable.GetResourceString(310749))
                    AddRowValues(v, report, formatText, 0)
                    ' This blanks the element in the caller's array object. The current row keeps
                    ' its count columns, with an empty first cell written after the long-text row.
                    values(first) = ""
                End If
            End If
            ' Rows are 1-based, because the counter is raised before any cell is written at index
            ' NumRows.
            report.AutoReport.NumRows = report.AutoReport.NumRows + 1
            ' NumColumns only grows. It keeps the widest row seen so far, so a narrower row leaves
            ' the remaining columns of its own row unset.
            report.AutoReport.NumColumns = MathHelper.MaxValue(report.AutoReport.NumColumns, count)
            ' Called before writing so that TableData covers index NumRows and NumColumns. The
            ' same NumColumns value is passed twice, and 100 goes in between.
            DropoutTables.EnsureObjectArraySize(report.AutoReport.NumRows, report.AutoReport.NumColumns, report.AutoReport.TableData, 100, report.AutoReport.NumColumns)
            For m = first To last
                ' m + 1 - first maps either base to table column 1. For example, a 1-based cell at
                ' m = 1 and a 0-based cell at m = 0 both land in column 1.
                report.AutoReport.TableData(report.AutoReport.NumRows, m + 1 - first) = FormatCell(values(m), formatText)
            Next m
        Else
            ' A row whose cells are all empty, once trimmed, goes to AddTableRow instead of
            ' writing cells, and NumRows is not raised here.
            AddTableRow(report)
        End If
        Return
    End Sub
    ''' <summary>
    ''' Single-value form of the row builders. Like the other overloads, it puts value1 in slot 1
    ''' and leaves slot 0 Nothing, so AddRowValues starts at index 1.
    ''' </summary>
    Public Sub AddRow(ByVal value1 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "")
        Dim values(1) As Object
        values(0) = Nothing
        values(1) = value1
        ' This overload has no width parameter and always passes 0, so a long single value is
        ' never moved onto a separate row.
        AddRowValues(values, report, formatText, 0)
        Return
    End Sub
    ''' <summary>
    ''' From two values up, width is passed through. A positive width lets AddRowValues put an
    ''' overlong value1 on its own row before the rest of the row.
    ''' </summary>
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(2) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        ' Because the array's base is set by slot 0 being Nothing, trailing empty values among
        ' value1..value2 are trimmed, and a row with only empty values becomes a call to
        ' AddTableRow.
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(3) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(4) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        ' The same packing runs for every overload: valueN goes to slot N, so the cells appear in
        ' argument order in table columns 1 to N, less any trailing empty ones.
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(5) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(6) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByVal value7 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(7) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByVal value7 As Object, ByVal value8 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(8) As Object
        values(0) = Nothing
        values(1) = value1
        values(2) = value2
        values(3) = value3
        values(4) = value4
        values(5) = value5
        values(6) = value6
        values(7) = value7
        values(8) = value8
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByVal value7 As Object, ByVal value8 As Object, ByVal value9 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(9) As Object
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
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByVal value7 As Object, ByVal value8 As Object, ByVal value9 As Object, ByVal value10 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(10) As Object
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
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByVal value7 As Object, ByVal value8 As Object, ByVal value9 As Object, ByVal value10 As Object, ByVal value11 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(11) As Object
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
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
    ''' <summary>
    ''' Twelve values is the widest overload. Wider rows have to be built as an array and passed to
    ''' AddRowValues directly, using either a 1-based array with slot 0 Nothing or a 0-based one.
    ''' </summary>
    Public Sub AddRow(ByVal value1 As Object, ByVal value2 As Object, ByVal value3 As Object, ByVal value4 As Object, ByVal value5 As Object, ByVal value6 As Object, ByVal value7 As Object, ByVal value8 As Object, ByVal value9 As Object, ByVal value10 As Object, ByVal value11 As Object, ByVal value12 As Object, ByRef report As PanelObjects.HeType, Optional ByVal formatText As String = "", Optional ByVal width As Integer = 0)
        Dim values(12) As Object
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
        ' The trimming, the optional first-cell wrap and the column growth all happen inside
        ' AddRowValues, so this overload adds at most two rows: the moved long first cell, then
        ' the row itself.
        AddRowValues(values, report, formatText, width)
        Return
    End Sub
End Module
