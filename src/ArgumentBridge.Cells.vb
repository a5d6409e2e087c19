Partial Module ArgumentBridge

    ''' <summary>
    ''' What a report cell holds: a number is written in formatText when one is given; text, tagged
    ''' cells and numbers without a format stay as they are for the writer.
    ''' </summary>
    Public Function FormatCell(ByVal value As Object, ByVal formatText As String) As Object
        If formatText = "" OrElse value Is Nothing OrElse TypeOf value Is String OrElse Not IsNumeric(value) Then Return value
        Return NumberFormatter.FormatValue(value, formatText)
    End Function

    ''' <summary>
    ''' Writes the fractional numbers of matrix rows 1..rowUpper, columns 1..colUpper in the
    ''' decimal format of their column (of their row when transposed): Zero to Ten give that many
    ''' decimals, the automatic kinds leave the number to the writer, and Minus3 or a column
    ''' without an entry takes defaultFormat. Missing values (-1.7E+308) become blank; text and
    ''' whole numbers are kept.
    ''' </summary>
    Public Sub FormatMatrixValues(ByVal rowUpper As Integer, ByVal colUpper As Integer, ByVal formats() As DecimalFormatKind, ByVal defaultFormat As DecimalFormatKind, ByVal transposed As Boolean, ByRef matrix(,) As Object)
        For i As Integer = 1 To rowUpper
            For j As Integer = 1 To colUpper
                Dim v As Object = matrix(i, j)
                If TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                    Dim k As Integer = If(transposed, i, j)
                    Dim kind As DecimalFormatKind = defaultFormat
                    If formats IsNot Nothing AndAlso k <= formats.GetUpperBound(0) AndAlso formats(k) <> DecimalFormatKind.Minus3 Then kind = formats(k)
                    If CDbl(v) = -1.7E+308 Then
                        matrix(i, j) = ""
                    ElseIf kind >= DecimalFormatKind.Zero Then
                        matrix(i, j) = NumberFormatter.FormatValue(v, CInt(kind))
                    End If
                End If
            Next
        Next
    End Sub
    Public Sub PrepareGridValues(ByVal rowUpper As Integer, ByVal colUpper As Integer, ByVal formats() As DecimalFormatKind, ByVal defaultFormat As DecimalFormatKind, ByVal transposed As Boolean, ByRef matrix(,) As Object)
        FormatMatrixValues(rowUpper, colUpper, formats, defaultFormat, transposed, matrix)
    End Sub

    ''' <summary>
    ''' Adds text as a table row of one cell that the writer wraps at delimiter with continuation
    ''' lines indented by wrapIndent: the cell carries the wrap tag that ExpandReportRows and
    ''' ParseTypedValue read (marker, indent, delimiter), plus the bold tag when bold. level is
    ''' not used, as in SetReportTitle.
    ''' </summary>
    Public Sub AddReportLine(ByVal text As Object, ByVal level As Integer, ByRef he As PanelObjects.HeType, ByVal bold As Boolean, ByVal formatText As String, ByVal delimiter As String, ByVal wrapIndent As Integer)
        Dim sep As String = StringTable.GetResourceString(117101)
        Dim tag As String = StringTable.GetResourceString(311109) & sep & CStr(wrapIndent) & sep & delimiter
        If bold Then tag &= StringTable.GetResourceString(86663) & StringTable.GetResourceString(308381)
        AddRow(WrapWithMarkers(tag) & CStr(text), he, formatText)
    End Sub

End Module
