' Turns one-based statement arrays into wrapped output rows for tables and reports, and also
' provides helpers for section markers, number affixes and text widths. BuildTableRows and
' AppendWrappedLines walk the statements from index 1 and pass each one through WrapText. They
' grow the output with ReDim Preserve and keep a running filledRows count. BuildTableRows also
' splits separator-joined columns and copies each source row's flags onto every line it yields.
' PrintReportSection wraps section text in bold and feeds it line by line to WriteSectionRow,
' changing header and Globals.Options2.LineMode as it goes, while FormatMarkedRows adjusts a ruler
' copy from marker text that ParseTypedValue reads fields from.
Partial Module ArgumentBridge
#Region "InsertTable"

    ''' <summary>
    ''' All arrays here are used from index 1, with slot 0 unused. A statement can expand into
    ''' several output rows, so filledRows runs ahead of the source index; e.g. if statement 1 wraps
    ''' to 3 lines, statement 2 starts at output row 4.
    ''' </summary>
    Public Sub BuildTableRows(ByVal statements As Object(), ByRef filledRows As Integer, ByRef rows As Object(), ByRef flags As String(,), _
            ByVal ruler As PanelObjects.RulerType, ByVal descriptions() As String, Optional ByVal indent As Integer = 0, Optional ByVal skipEmptyLines As Boolean = True, Optional ByVal textStyle As System.Drawing.FontStyle = FontStyle.Regular)

        'AdditionalLines: Number of additional Lines, which is necessary, for a wrapped Text
        'this wrapped Texts will be spread over some additional Lines
        'So we can replace the normal Text in the Rowarray by this Multilines
        '
        'filledRows returns the number of filled rows of rows()
        '
        'if skipEmptyLines is true, then only statements which are not empty will be copied

        Dim parts() As String, savedFlags(,) As String, lines() As String, wrapped() As String
        Dim line As Integer

        Dim count As Integer, part As Integer, NRowsOld As Integer, wrappedCount As Integer, NNewRows As Integer


        ' With only slot 0 present the bound is 0 and nothing is copied. descriptions is passed
        ' ByVal, so its resize below only changes the local array handed to WrapText.
        NNewRows = statements.GetUpperBound(0)

        'new length of descriptions()
        ReDim Preserve descriptions(NNewRows)
        ReDim lines(0)

        'we need it to keep the flags
        savedFlags = CType(flags.Clone(), String(,))

        ReDim parts(0)

        ReDim wrapped(0)

        ' The flags clone taken above is needed because output rows are written into flags at
        ' filledRows, which can overtake the source index after wrapping; reading savedFlags keeps
        ' later source rows' flags from being overwritten before they are copied.
        filledRows = 0
        'Now we copy the statements into rows()
        If NNewRows > 0 Then
            ' The loop end is fixed when the loop starts, so reusing NNewRows as the inner
            ' flag-column counter does not change how many statements are visited.
            For row = 1 To NNewRows

                'we ignore empty Lines
                If Len(Trim(CStr(statements(row)))) > 0 Or skipEmptyLines = False Then

                    'Now we test is it is a multiline
                    If InStr(CStr(statements(row)), StringTable.GetResourceString(102516)) > 0 Then
                        'this is a multiline Text

                        'first we calculate the needed number of Lines
                        NRowsOld = 1
                        'we call it NRowsOld - attention
                        count = SeriesSpecParser.SplitText(CStr(statements(row)), StringTable.GetResourceString(102516), parts)

                        For part = 1 To count
                            ' First pass only measures: every part is wrapped to find the tallest
                            ' one, so lines can be sized before joining. Parts after the first get
                            ' a negative offset from the tab starting their column, tab index
                            ' part-2, so part 3 uses TabPositions(1).
                            WrapText(parts(part), wrappedCount, wrapped, indent, textStyle, descriptions(row), If(part > 1, -DataFileUtils.ScaleMinutesToY(CInt(ruler.TabPositions(part - 2))), 0))

                            NRowsOld = MathHelper.Max(NRowsOld, wrappedCount)
                        Next part

                        'NewRows is the number of new rows
                        ReDim lines(NRowsOld)

                        ' Second pass wraps each part again and appends its lines into the freshly
                        ' cleared lines array, adding the separator after every part except the
                        ' last.
                        For part = 1 To count
                            WrapText(parts(part), wrappedCount, wrapped, indent, textStyle, descriptions(row), If(part > 1, -DataFileUtils.ScaleMinutesToY(CInt(ruler.TabPositions(part - 2))), 0))

                            For line = 1 To wrappedCount
                                lines(line) += wrapped(line) & If(part < count, StringTable.GetResourceString(102516), "")
                            Next line
                            For line = wrappedCount + 1 To NRowsOld
                                lines(line) += StringTable.GetResourceString(102516)
                            Next line
                        Next part
                    Else
                        'this statement has only one line
                        WrapText(CStr(statements(row)), NRowsOld, lines, indent, textStyle, StringTable.GetResourceString(71756), 0)
                    End If


                    ' rows keeps earlier entries through Preserve; ResizeStringArray gets the same
                    ' row bound and the current column bound of flags.
                    ReDim Preserve rows(filledRows + NRowsOld)
                    DropoutTables.ResizeStringArray(filledRows + NRowsOld, flags.GetUpperBound(1), flags)

                    For count = 1 To NRowsOld
                        filledRows = filledRows + 1 'number of filled rows of rows()

                        rows(filledRows) = lines(count)
                        ' Every line produced from one statement carries a copy of that
                        ' statement's flag columns, read from savedFlags at source index row.
                        For NNewRows = 1 To flags.GetUpperBound(1)
                            flags(filledRows, NNewRows) = savedFlags(row, NNewRows)
                        Next NNewRows
                    Next count

                End If
            Next row
        End If

    End Sub

    ''' <summary>
    ''' Single-column counterpart of BuildTableRows with no separator splitting and no flags,
    ''' wrapping each statement with the default description and no offset. If no statement is kept,
    ''' lines is left as passed while filledRows is 0.
    ''' </summary>
    Public Sub AppendWrappedLines(ByVal statements As Object(), ByRef filledRows As Integer, ByRef lines() As String, Optional ByVal indent As Integer = 0, Optional ByVal skipEmptyLines As Boolean = True, Optional ByVal textStyle As System.Drawing.FontStyle = FontStyle.Regular)

        'AdditionalLines: Number of additional Lines, which is necessary, for a wrapped Text
        'this wrapped Texts will be spread over some additional Lines
        'So we can replace the normal Text in the Rowarray by this Multilines

        'skipEmptyLines = true, then only statements which are not empty will be copied


        Dim lastIndex As Integer, wrappedCount As Integer, wrapped() As String


        lastIndex = statements.GetUpperBound(0)

        ReDim wrapped(0)

        filledRows = 0
        'Now we copy the statements row-wise into lines()
        If lastIndex > 0 Then
            For row = 1 To lastIndex

                'we ignore empty Lines
                If Len(Trim(CStr(statements(row)))) > 0 Or skipEmptyLines = False Then

                    WrapText(CStr(statements(row)), wrappedCount, wrapped, indent, textStyle, StringTable.GetResourceString(71756), 0)

                    ' The array is resized to exactly filledRows + wrappedCount, so after the last
                    ' kept statement its upper bound equals filledRows.
                    ReDim Preserve lines(filledRows + wrappedCount)
                    For line = 1 To wrappedCount
                        filledRows = filledRows + 1 'number of filled rows of lines()
                        lines(filledRows) = wrapped(line)
                    Next line
                End If
            Next row

        End If

    End Sub

    Public Sub PrintReportSection(ByVal textBefore As Object, ByVal textAfter As Object, ByVal responseText As String, ByVal sectionTitle As String, ByRef header As PanelObjects.HeType)
        'textBefore and textAfter are the strings to be inserted
        'sectionTitle is the sectiontitle
        Dim TextToPlace As String = CType(textBefore, String)

        ' The title goes into the printed text only in title mode 0, but it is added to the
        ' response string further down whenever it is non-empty, whatever the mode.
        If Globals.TitleMode = 0 And sectionTitle <> "" Then
            TextToPlace &= StringTable.GetResourceString(71072) & sectionTitle & StringTable.GetResourceString(39297)

        End If
        ' FirstSectionTitle is zeroed after every row written below, so once this method has
        ' written a row for this header, later calls add this extra text.
        If header.FirstSectionTitle = 0 Then
            TextToPlace &= StringTable.GetResourceString(308438)
        End If

        Dim ReponseString As String = responseText
        ' An empty responseText falls back to the raw textBefore, without the title or extra text
        ' that were added to TextToPlace.
        If ReponseString = "" Then
            ReponseString = CStr(textBefore)
        End If
        If sectionTitle <> "" Then
            ReponseString &= StringTable.GetResourceString(71072) & sectionTitle & StringTable.GetResourceString(39297)
        End If

        Dim rowValues() As Object, indents() As Integer, lines() As String, lineCount As Integer

        ' A one-element, one-based row with zero indent is reused for every line; only its value
        ' changes.
        ReDim rowValues(1)
        rowValues(1) = TextToPlace

        ReDim indents(1)
        indents(1) = 0

        ReDim lines(0)
        'Thus the new TextBeforeStatement is splitted into its crlf-containing lines
        WrapText(TextToPlace, lineCount, lines, 0, FontStyle.Bold, StringTable.GetResourceString(71756), 0)

        'printing the lines of the text before
        For FCounter = 1 To lineCount
            rowValues(1) = lines(FCounter)
            ' From the second line on, the global LineMode is set to 2 and not restored here, so
            ' it stays 2 for anything later, including the text-after lines.
            If FCounter >= 2 Then Globals.Options2.LineMode = 2
            WriteSectionRow(rowValues, ReponseString, indents, header)

            header.FirstSectionTitle = 0
        Next FCounter

        'Inserting of TextAfterStatement
        If textAfter <> "" Then
            WrapText(CStr(textAfter), lineCount, lines, 0, FontStyle.Bold, StringTable.GetResourceString(71756), 0)

            For FCounter = 1 To lineCount
                rowValues(1) = lines(FCounter)
                WriteSectionRow(rowValues, ReponseString, indents, header)
            Next FCounter
        End If

    End Sub

    ''' <summary>
    ''' value changes only when affixes were found and the remainder is numeric; if value is empty,
    ''' prefix and suffix keep whatever the caller passed.
    ''' </summary>
    Public Sub SplitNumberAffixes(ByRef value As Object, ByRef prefix As String, ByRef suffix As String, ByVal prefixes() As String, ByVal suffixes() As String)
        'splits the prefixes and suffixes from a number

        'prefix contains the characters coming before the number
        'suffix contains the characters coming behind the number

        Dim text As String, head As String, tail As String

        text = value

        If text <> "" Then
            prefix = ""
            suffix = ""
            Try
                ' Prefixes are tried in array order against the current remainder, so several can
                ' be stripped in turn; after each match, any run of the 71756 character right
                ' after it moves into prefix as well.
                For Each head In prefixes
                    If Left(text, head.Length) = head Then
                        prefix &= head
                        text = Right(text, text.Length - head.Length)
                        Do While Left(text, 1) = StringTable.GetResourceString(71756)
                            prefix &= StringTable.GetResourceString(71756)
                            text = Right(text, text.Length - 1)
                        Loop

                    End If
                Next

                ' Suffixes are matched at the end and prepended, so when several match, suffix
                ' keeps them in their left-to-right order.
                For Each tail In suffixes
                    'suffix
                    If Right(text, tail.Length) = tail Then
                        suffix = tail & suffix
                        text = Left(text, text.Length - tail.Length)
                        Do While Right(text, 1) = StringTable.GetResourceString(71756)
                            suffix = StringTable.GetResourceString(71756) & suffix
                            text = Left(text, text.Length - 1)

                        Loop
                    End If
                Next


                ' Example, assuming no 71756 padding: prefixes {"EUR"} and suffixes {"%"} on
                ' "EUR12%" give prefix "EUR", suffix "%" and value "12". A non-numeric remainder
                ' clears both affixes and leaves value untouched.
                If IsNumeric(text) Then
                    If prefix <> "" Or suffix <> "" Then
                        value = text
                    End If

                Else
                    prefix = ""
                    suffix = ""
                End If

            Catch ex As Exception
                prefix = ""
                suffix = ""

            End Try
        End If


    End Sub
#End Region


    ''' <summary>
    ''' Scans one row of texts for section markers and adjusts a ruler copy from them. Blank columns
    ''' around the markers get the 311100 filler, and 310957 markers become 311109 when
    ''' removeMarkers is set. Returns the number of marker hits, counting a column twice if it holds
    ''' both markers.
    ''' </summary>
    Private Function FormatMarkedRows( _
            ByVal rowIndex As Integer, _
            ByVal lastColumn As Integer, _
            ByRef values(,) As Object, _
            ByRef texts(,) As String, _
            ByRef columnWidths() As Single, _
            ByRef spacing As Single, _
            ByRef ruler As PanelObjects.RulerType, _
            ByRef header As PanelObjects.HeType, _
            ByVal useTabStops As Boolean, _
            Optional ByVal removeMarkers As Boolean = True _
        ) As Integer

        ' Sized for two entries per column because one column can be recorded once for each
        ' marker.
        Dim SectionHeaders(2 * lastColumn) As Integer, NSectionHeaders As Integer = 0

        'Fill SectionHeaders with the columns which contain a Section Title
        For col = 1 To lastColumn
            If texts(rowIndex, col) <> "" Then
                If ContainsIgnoreCase(texts(rowIndex, col), StringTable.GetResourceString(311109)) Then
                    NSectionHeaders = NSectionHeaders + 1
                    SectionHeaders(NSectionHeaders) = col
                End If

                If ContainsIgnoreCase(texts(rowIndex, col), StringTable.GetResourceString(310957)) Then
                    NSectionHeaders = NSectionHeaders + 1
                    SectionHeaders(NSectionHeaders) = col
                End If
            End If

        Next col

        If NSectionHeaders >= 1 Then

            ' All changes go to this clone; ruler itself is replaced at the end only when
            ' useTabStops is False.
            Dim LService2 As PanelObjects.RulerType = ruler.Clone()

            Dim ML As Integer

            For ML = 1 To NSectionHeaders
                ' Column c maps to tab index c-2, so column 1 has no tab and is skipped.
                If SectionHeaders(ML) >= 2 Then

                    If ContainsIgnoreCase(texts(rowIndex, SectionHeaders(ML)), StringTable.GetResourceString(311414)) Then
                        ' Style toggles between 1 and 2, and the shift applies only from the
                        ' matching state, so a repeated marker does not move the tab twice.
                        ' Example: columnWidths(c-1)=120 and a parsed value of 5 move the tab
                        ' right by 25; the 311425 branch moves it back by the same amount.
                        If LService2.Style(SectionHeaders(ML) - 2) = 1 Then

                            Dim ImportantText As Single
                            ' Type 4 reads the fourth field of the marker as a Single, or 0 when
                            ' it is missing or not numeric.
                            ImportantText = CSng(ParseTypedValue(4, texts(rowIndex, SectionHeaders(ML))))

                            LService2.TabPositions(SectionHeaders(ML) - 2) += columnWidths(SectionHeaders(ML) - 1) - 100 + ImportantText
                            LService2.Style(SectionHeaders(ML) - 2) = 2

                        End If
                    ElseIf ContainsIgnoreCase(texts(rowIndex, SectionHeaders(ML)), StringTable.GetResourceString(311425)) Then
                        If LService2.Style(SectionHeaders(ML) - 2) = 2 Then

                            Dim UnimportantText As Single
                            UnimportantText = CSng(ParseTypedValue(4, texts(rowIndex, SectionHeaders(ML))))
                            LService2.TabPositions(SectionHeaders(ML) - 2) -= columnWidths(SectionHeaders(ML) - 1) - 100 + UnimportantText
                            LService2.Style(SectionHeaders(ML) - 2) = 1
                        End If
                    End If
                End If
            Next ML

            ' MNext walks SectionHeaders in step with the columns: blanks before each recorded
            ' column become filler, and after the last one blanks are filled until the first
            ' non-blank column ends the loop.
            Dim MNext As Integer = 1
            For ML = 1 To lastColumn

                If ML < SectionHeaders(MNext) Then
                    If values(rowIndex, ML) = "" And texts(rowIndex, ML) = "" Then texts(rowIndex, ML) = StringTable.GetResourceString(311100)

                ElseIf ML = SectionHeaders(MNext) Then
                    If MNext < NSectionHeaders Then
                        MNext = MNext + 1
                    End If

                ElseIf ML > SectionHeaders(MNext) Then
                    If values(rowIndex, ML) = "" And texts(rowIndex, ML) = "" Then
                        texts(rowIndex, ML) = StringTable.GetResourceString(311100)
                    Else
                        Exit For
                    End If
                End If
            Next ML

            Dim DRVTop As Single = 0.0F
            Dim HeightOfSection As Integer = 0
            ' Right to left, each filler column takes the tab position and style of the nearest
            ' non-filler column to its right; fillers at the far right get 0 and 0. Example:
            ' column 5 real, column 4 filler sets TabPositions(2) to TabPositions(3).
            For ML = lastColumn To 2 Step -1
                If texts(rowIndex, ML) = StringTable.GetResourceString(311100) Then
                    If ML >= 2 Then
                        LService2.TabPositions(ML - 2) = DRVTop
                        LService2.Style(ML - 2) = HeightOfSection
                    End If
                Else
                    DRVTop = LService2.TabPositions(ML - 2)
                    HeightOfSection = LService2.Style(ML - 2)

                End If
            Next ML

            If removeMarkers = True Then

                Dim LayoutText As String

                For ML = 1 To lastColumn
                    If texts(rowIndex, ML) <> "" Then
                        If ContainsIgnoreCase(texts(rowIndex, ML), StringTable.GetResourceString(310957)) Then
                            Dim TestCol As Integer = ML
                            Dim UnimportantIndex As Integer = 0
                            ' LayoutText is produced from the marker text, column widths, spacing
                            ' and the header's fixed spacings, working on the same ruler clone.
                            ComputeSectionLayout(texts(rowIndex, ML), columnWidths, spacing, header.AutoReport.FixedColumnSpacings, LayoutText, TestCol, UnimportantIndex, LService2)

                            Dim strARR1(0) As String
                            Dim LOrd0 As Integer = SeriesSpecParser.SplitText(texts(rowIndex, ML), StringTable.GetResourceString(168140), strARR1)

                            ' With more than one 168140-separated piece, everything after the
                            ' first piece is replaced by LayoutText.
                            If LOrd0 > 1 Then
                                texts(rowIndex, ML) = strARR1(1) & StringTable.GetResourceString(168140) & LayoutText
                            End If

                            ' The marker is found in an upper-cased copy, but the four characters
                            ' are taken from the real text, so Replace, which compares
                            ' case-sensitively by default, matches them whatever their casing.
                            Dim LOrd1 As Integer = InStr(UCase(texts(rowIndex, ML)), StringTable.GetResourceString(310957))
                            Dim LOrd2 As String = Mid(texts(rowIndex, ML), LOrd1, 4)

                            texts(rowIndex, ML) = Replace(texts(rowIndex, ML), LOrd2, StringTable.GetResourceString(311109))

                        End If
                    End If
                Next ML
            End If


            ' With tab stops the clone goes to ApplyTabStops and ruler stays unchanged; otherwise
            ' ruler is overwritten with a copy of the clone.
            If useTabStops = True Then
                Call ApplyTabStops(LService2, header)
            Else
                'Not for Pre/Singleline
                ruler = LService2.Clone()

            End If

        End If

        Return NSectionHeaders
    End Function

    ''' <summary>
    ''' Splits the statement on 168140 and then splits the first segment on 86663. The first piece
    ''' holding the 311109 marker is split on 117101, and the field at position valueType is
    ''' converted. valueType is both the result type and the field number, so type 4 reads field 4
    ''' as a Single; any other type leaves result as Nothing.
    ''' </summary>
    Private Function ParseTypedValue(ByVal valueType As Integer, ByVal statement As String) As Object
        'extracts the value of a parameter from the statement
        'sets zero or empty string to function



        Dim result As Object
        Select Case valueType
            Case 2
                'as Integer
                result = 0
            Case 3
                'as String
                result = ""
            Case 4
                'as Single
                result = 0.0F
        End Select


        Dim parts() As String, count As Integer
        ' parts is reused as the output of every split, so after the next split it holds only
        ' pieces of the first segment.
        count = SeriesSpecParser.SplitText(statement, StringTable.GetResourceString(168140), parts)

        'removes Statementcode
        count = SeriesSpecParser.SplitText(parts(1), StringTable.GetResourceString(86663), parts)

        Dim index As Integer
        For index = 1 To count
            If ContainsIgnoreCase(parts(index), StringTable.GetResourceString(311109)) Then
                count = SeriesSpecParser.SplitText(parts(index), StringTable.GetResourceString(117101), parts)
                ' Too few fields, or a non-numeric field for types 2 and 4, keeps the default
                ' chosen above; only the first marker piece is examined.
                If count < valueType Then Exit For
                Select Case valueType
                    Case 2
                        If IsNumeric(parts(valueType)) Then
                            result = CInt(parts(valueType))
                        End If
                    Case 3
                        result = parts(valueType)
                    Case 4
                        If IsNumeric(parts(valueType)) Then
                            result = CSng(parts(valueType))
                        End If
                End Select
                Exit For

            End If
        Next index

        Return result

    End Function

    ''' <summary>
    ''' Measures the string with the configured font and the given style, divides by the column
    ''' width in device units and rounds up, with a minimum of 1. Example: width 250 against a
    ''' column of 100 gives 3; an empty string gives 1.
    ''' </summary>
    Public Function MeasureColumnCount(ByVal InputString As String, ByVal StyleAddition As System.Drawing.FontStyle) As Integer

        Dim Format1 As Font, G1 As Graphics, TextBreadth As Single, BiggestLine As Integer
        BiggestLine = DataFileUtils.ScaleYToDevice(GetColumnWidth() + 0.5)
        G1 = Globals.SecondaryOutputForm.CreateGraphics
        Format1 = New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, StyleAddition)

        TextBreadth = G1.MeasureString(InputString, Format1).Width
        ' Font and graphics are created per call, so both are disposed right after the single
        ' measurement.
        Format1.Dispose()
        G1.Dispose()

        Return MathHelper.Max(1, CInt(Math.Ceiling(TextBreadth / BiggestLine)))

    End Function
    ''' <summary>
    ''' Scales 375 by font size over 10 and clamps to 50..375. Example: size 8 gives 300, size 12
    ''' gives 450 clamped to 375, size 1 gives 37.5 raised to 50.
    ''' </summary>
    Public Function GetClampedWidth() As Single

        Dim PageLengthLZ1 As Single
        PageLengthLZ1 = 375 * (Globals.FontSettings.Font.Size / 10)
        If PageLengthLZ1 > 375 Then PageLengthLZ1 = 375
        If PageLengthLZ1 < 50 Then PageLengthLZ1 = 50

        Return PageLengthLZ1
    End Function

End Module
