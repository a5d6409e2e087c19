' Turns report values into text and passes them to lower-level writers. The FormatValue overloads
' render one value as a string, with blanks for null, empty, non-numeric or excluded values.
' ApplyStyleSection builds up a running text for a cell style and decides when to write it as a
' section. ForwardByArgCount and WrapText split a row, or long text, into Dispatch calls. The
' WriteField, WriteTitle and WriteLabel helpers wrap a single value into one-element arrays for
' the row writers. Because text is passed to ApplyStyleSection by reference, a Single-style call
' only adds to text, which a later call writes out and clears.
Partial Module ArgumentBridge

#Region "Word stuff"

    ''' <summary>
    ''' Builds the running text in the caller's text variable, which is passed by reference. Single
    ''' only appends to it. Every other style writes it through WriteSection and resets it to "".
    ''' The three FontEntry locals get the same bold, italic, size and colour settings from report.
    ''' Styles not named in the Select change nothing.
    ''' </summary>
    Public Sub ApplyStyleSection(
     ByVal style As MatrixPrinter.CellStyle,
     ByRef text As String, ByRef value As Object,
     ByRef decimals As Integer,
     ByRef report As PanelObjects.HeType)

        Dim trimmed As String
        Dim firstStyle, sectStyle, tableStyle As PanelObjects.FontEntry
        ' zColor is never assigned, so it holds the default Color; it is used only to test whether
        ' report.Color was ever set.
        Dim zColor As Color

        Select Case style

            Case MatrixPrinter.CellStyle.[Single]  'Spread cell

                ' Nothing is written here, so the text grows across calls until a later style
                ' flushes it.
                text = text & FormatValue(value, decimals) & StringTable.GetResourceString(102516)

            Case MatrixPrinter.CellStyle.[Double]  'First

                firstStyle.FontInfo.Bold = report.Bold
                firstStyle.FontInfo.Italics = report.Italics
                firstStyle.FontInfo.Size = Globals.FontSettings.Font.Size
                If report.Color = zColor Then
                    firstStyle.Color = Color.FromArgb(Globals.DefaultTextColor)
                Else
                    firstStyle.Color = report.Color
                End If
                text = text & FormatValue(value, decimals)
                ' The trim removes surrounding spaces, and the two Replace calls strip both
                ' resource strings. This tests whether the text holds anything beyond padding and
                ' separators; if not, a blank line is written in place of an empty paragraph.
                trimmed = Trim(text)
                trimmed = Replace(trimmed, StringTable.GetResourceString(102516), "")
                trimmed = Replace(trimmed, StringTable.GetResourceString(71756), "")
                If trimmed = "" Then
                    text = ""
                    WriteEmptyLine(report)
                Else
                    text = text & StringTable.GetResourceString(308431)
                    ' True starts a new paragraph, unlike the None, Quad and Triple cases, which
                    ' pass False.
                    WriteSection(text, firstStyle, True)
                    text = ""
                End If

            Case MatrixPrinter.CellStyle.None, MatrixPrinter.CellStyle.Quad 'Sect or char first

                sectStyle.FontInfo.Bold = report.Bold
                sectStyle.FontInfo.Italics = report.Italics
                sectStyle.FontInfo.Size = Globals.FontSettings.Font.Size
                If report.Color = zColor Then
                    sectStyle.Color = Color.FromArgb(Globals.DefaultTextColor)
                Else
                    sectStyle.Color = report.Color
                End If
                ' Only None appends resource string 102516 after the value; Quad adds the value
                ' alone.
                text = text & FormatValue(value, decimals) & If(style = MatrixPrinter.CellStyle.None, StringTable.GetResourceString(102516), "")
                WriteSection(text, sectStyle, False)
                text = ""

            Case MatrixPrinter.CellStyle.Triple 'Table

                tableStyle.FontInfo.Bold = report.Bold
                tableStyle.FontInfo.Italics = report.Italics
                tableStyle.FontInfo.Size = Globals.FontSettings.Font.Size
                If report.Color = zColor Then
                    tableStyle.Color = Color.FromArgb(Globals.DefaultTextColor)
                Else
                    tableStyle.Color = report.Color
                End If
                ' Writes the accumulated text as it is; the value and decimals arguments are
                ' ignored in this style.
                WriteSection(text, tableStyle, False)
                text = ""

        End Select

    End Sub

    Public Sub WriteSection(ByVal text As String, ByVal style As PanelObjects.FontEntry, ByVal newParagraph As Boolean)
        AppendFormattedText(text, style, newParagraph)
    End Sub

    Public Sub WriteSectionDeferred(ByVal text As String, ByVal style As PanelObjects.FontEntry, ByVal newParagraph As Boolean)
        AppendFormattedText2(text, style, newParagraph)
    End Sub

    ''' <summary>
    ''' Strings pass through unchanged, null and empty give "", and non-numeric values give "". A
    ''' value equal to -1.7E+308 also gives "". With decimals = 2, a number below 1.0E+31 is
    ''' narrowed to Single before formatting, and anything larger returns the text of 9.999E+32. For
    ''' example, 5.0E+31 gives that fixed text, while 12.5 is formatted as a Single.
    ''' </summary>
    Public Function FormatValue(ByVal value As Object, ByVal decimals As Integer) As String
        Select Case VarType(value)
            Case VariantType.String
                Return CStr(value)
            Case VariantType.Null
                Return ""
            Case VariantType.Empty
                Return ""
            Case Else
                If IsNumeric(value) Then
                    If value <> -1.7E+308 Then
                        Select Case decimals   'Decimal places
                            Case 2
                                If value < 1.0E+31 Then
                                    Return Format(CSng(value), "")
                                Else
                                    Return CStr(9.999E+32)
                                End If
                            Case Else
                                Return Format(value, "")
                        End Select
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
        End Select
    End Function

    ''' <summary>
    ''' Works like the decimals overload, except that decimals come from style.Decimals and the
    ''' value that gives "" is zero (the uninitialised zero), not -1.7E+308. So a numeric 0 prints
    ''' as blank.
    ''' </summary>
    Public Function FormatValue(ByVal value As Object, ByVal style As PanelObjects.FontEntry) As String
        Select Case VarType(value)
            Case VariantType.String
                Return CStr(value)
            Case VariantType.Null
                Return ""
            Case VariantType.Empty
                Return ""
            Case Else
                Dim zero As Double
                If IsNumeric(value) Then
                    If value <> zero Then
                        Select Case style.Decimals   'Decimal places
                            Case 2
                                If value < 1.0E+31 Then
                                    Return Format(CSng(value), "")
                                Else
                                    Return CStr(9.999E+32)
                                End If
                            Case Else
                                Return Format(value, "")
                        End Select
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
        End Select
    End Function

    ''' <summary>
    ''' Same as the FontEntry overload, except that formatText is applied only when style.Decimals
    ''' is not 2. The 2-decimal branch still formats with "".
    ''' </summary>
    Public Function FormatValue(ByVal value As Object, ByVal style As PanelObjects.FontEntry, ByVal formatText As String) As String
        Select Case VarType(value)
            Case VariantType.String
                Return CStr(value)
            Case VariantType.Null
                Return ""
            Case VariantType.Empty
                Return ""
            Case Else
                Dim zero As Double
                If IsNumeric(value) Then
                    If value <> zero Then
                        Select Case style.Decimals   'Decimal places
                            Case 2
                                If value < 1.0E+31 Then
                                    Return Format(CSng(value), "")
                                Else
                                    Return CStr(9.999E+32)
                                End If

                            Case Else
                                Return Format(value, formatText)
                        End Select
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
        End Select
    End Function

    ''' <summary>
    ''' Passes values(1) through values(count) to Dispatch as label/value pairs. The label is passed
    ''' with 0 decimals, and each later value gets the same decimals. Only counts from 2 to 9 are
    ''' handled; any other count writes nothing. If the label is longer than maxLength, it is first
    ''' written alone on its own line through WriteField, and the row is sent with an empty label.
    ''' Count 9 goes to InvokeLateMember instead of Dispatch.
    ''' </summary>
    Public Sub ForwardByArgCount(ByRef count As Integer, ByRef maxLength As Integer, ByRef values() As Object, ByRef decimals As Integer, ByRef report As PanelObjects.HeType)

        Select Case count

            Case 2

                If Len(values(1)) > maxLength Then
                    ' The literal 0 is an Integer, so this call resolves to the WriteField
                    ' overload that takes decimals, not the one that takes FontEntry.
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, report)
                End If

            Case 3

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, values(3), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, values(3), decimals, report)
                End If

            Case 4

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, values(3), decimals, values(4), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, values(3), decimals, values(4), decimals, report)
                End If

            Case 5

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, report)
                End If

            Case 6

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, report)
                End If

            Case 7

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, values(7), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, values(7), decimals, report)
                End If

            Case 8

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    Dispatch("", 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, values(7), decimals, values(8), decimals, report)
                Else
                    Dispatch(values(1), 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, values(7), decimals, values(8), decimals, report)
                End If

            Case 9

                If Len(values(1)) > maxLength Then
                    WriteField(values(1), 0, report)
                    InvokeLateMember("", 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, values(7), decimals, values(8), decimals, values(9), decimals, report)
                Else
                    InvokeLateMember(values(1), 0, values(2), decimals, values(3), decimals, values(4), decimals, values(5), decimals, values(6), decimals, values(7), decimals, values(8), decimals, values(9), decimals, report)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Writes the label values(1) with the text values(2), splitting the text at separator into
    ''' several rows when it is wider than width. The parts array is read from index 1, so SplitText
    ''' must fill it 1-based. The label goes only with the first row; later rows get an empty label.
    ''' </summary>
    Public Sub WrapText(ByRef width As Integer, ByRef values() As Object, ByRef separator As String, ByRef report As PanelObjects.HeType)

        Dim parts() As String
        Dim lCtr As Integer
        Dim lArrLen As Integer
        Dim lSplitLen As Integer
        ' Only indexes 1 and 2 are used: the label and the current chunk.
        Dim zData(2) As Object '--little fix for spacing in table cells

        lArrLen = Len(values(2))
        lSplitLen = SeriesSpecParser.SplitText(CStr(values(2)), separator, parts)
        ' Text that fits, or that has no separator to split at, is sent unchanged in one row.
        If lArrLen <= width Or lSplitLen = 1 Then
            Dispatch(values(1), 0, values(2), 0, report)
        Else
            zData(1) = values(1)
            ' The first part and its separator always start the first chunk, even when they alone
            ' exceed width.
            Dim zTemp As String = parts(1) & separator
            For lCtr = 2 To lSplitLen
                Dim xTemp As String = zTemp & parts(lCtr)
                If lCtr < lSplitLen Then xTemp = zTemp & parts(lCtr) & separator
                ' Example with width 10, separator "," and text "aaaa,bbbb,cccc": adding "bbbb,"
                ' gives length 10, which still fits. Adding "cccc" gives 14, so "aaaa,bbbb," is
                ' sent with the label, and a new chunk starts with resource string 86675 followed
                ' by "cccc".
                If Len(xTemp) > width Then
                    zData(2) = zTemp
                    Dispatch(zData(1), 0, zData(2), 0, report)
                    zData(1) = ""
                    zTemp = StringTable.GetResourceString(86675) & parts(lCtr)
                    If lCtr < lSplitLen Then
                        zTemp = zTemp & separator
                    End If
                Else
                    zTemp = xTemp
                End If
                ' The last part is always sent here, whether it was appended to the current chunk
                ' or started a new one.
                If lCtr = lSplitLen Then
                    zData(2) = zTemp
                    Dispatch(zData(1), 0, zData(2), 0, report)
                End If
            Next
        End If

    End Sub

    Public Sub Flush(ByVal report As PanelObjects.HeType)
        WriteEmptyLine(report)
    End Sub

    ''' <summary>
    ''' Wraps one value and its style in arrays of length 2. Only index 1 is filled, which matches
    ''' the 1-based layout WriteFieldLine reads.
    ''' </summary>
    Public Sub WriteField(ByVal value As Object, ByVal style As PanelObjects.FontEntry, ByVal report As PanelObjects.HeType)
        Dim data(1) As Object
        data(1) = value
        Dim styles(1) As PanelObjects.FontEntry
        styles(1) = style
        WriteFieldLine(data, styles, report)
    End Sub

    Public Sub WriteField(ByVal value As Object, ByVal decimals As Integer, ByVal report As PanelObjects.HeType)
        Dim data(1) As Object
        data(1) = value
        Dim decimalList(1) As Integer
        decimalList(1) = decimals
        WriteFieldLine(data, decimalList, report)
    End Sub

    ''' <summary>
    ''' Same packing as WriteField, but the row goes to WriteRedFieldLine.
    ''' </summary>
    Public Sub WriteSpacedField(ByVal value As Object, ByVal decimals As Integer, ByVal report As PanelObjects.HeType)
        Dim data(1) As Object
        data(1) = value
        Dim decimalList(1) As Integer
        decimalList(1) = decimals
        WriteRedFieldLine(data, decimalList, report)
    End Sub

    ''' <summary>
    ''' report is passed by reference, so resetting FirstSectionTitle after the row is seen by the
    ''' caller's next section call.
    ''' </summary>
    Public Sub WriteTitle(ByVal value As Object, ByVal decimals As Integer, ByRef report As PanelObjects.HeType)
        Dim data(1) As Object
        data(1) = value
        Dim decimalList(1) As Integer
        decimalList(1) = decimals
        WriteSectionRow(data, "", decimalList, report)
        report.FirstSectionTitle = 0
    End Sub

    Public Sub WriteTitle(ByVal value As Object, ByVal suffix As String, ByVal decimals As Integer, ByRef report As PanelObjects.HeType)
        Dim data(1) As Object
        data(1) = value
        Dim decimalList(1) As Integer
        decimalList(1) = decimals
        WriteSectionRow(data, suffix, decimalList, report)
        report.FirstSectionTitle = 0
    End Sub

    Public Sub WriteLabel(ByVal value As Object, ByVal decimals As Integer, ByRef report As PanelObjects.HeType)
        WriteLabel(value, "", decimals, report)
    End Sub

    Public Sub WriteHeading2(ByVal value As Object, ByVal decimals As Integer, ByRef report As PanelObjects.HeType)
        AppendSectionPrefix(value, "", decimals, report)
    End Sub

    ''' <summary>
    ''' When suffix is non-empty, it is wrapped in two resource strings and appended to the value to
    ''' form labelText. labelText is always passed as the second argument of WriteSectionRow. The
    ''' data cell itself gets labelText only when Globals.TitleMode is 0; otherwise it keeps the raw
    ''' value.
    ''' </summary>
    Public Sub WriteLabel(ByVal value As Object, ByVal suffix As String, ByVal decimals As Integer, ByRef report As PanelObjects.HeType)
        Dim data(1) As Object
        data(1) = value

        Dim valueText As String
        ' Relies on an implicit conversion from Object to String, so value must be convertible to
        ' text.
        valueText = value
        Dim suffixText As String
        Select Case suffix
            Case ""
                suffixText = ""
            Case Else
                suffixText = StringTable.GetResourceString(71072) & suffix & StringTable.GetResourceString(39297)
        End Select

        Dim labelText As String
        labelText = valueText & suffixText
        If Globals.TitleMode = 0 Then
            data(1) = labelText
        End If

        Dim decimalList(1) As Integer
        decimalList(1) = decimals
        WriteSectionRow(data, labelText, decimalList, report)
        report.FirstSectionTitle = 0
    End Sub

#End Region

End Module
