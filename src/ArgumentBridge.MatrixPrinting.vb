' Prints a two-dimensional object matrix as a paginated table report, with optional bottom-info
' blocks and a footer under the final page. PrintMatrix picks a number format for each column,
' formats the matrix, and fills header.AutoReport with per-column justifications and spacings. It
' then hands off to PrintReport, which cuts the table into row blocks and column blocks that fit
' the page. PrintReport calls BuildColumnHeading for each block, and uses CollectBottomLines to
' measure the three bottom-line sets. Both printing routines end by replacing header.AutoReport
' with a fresh AutoReportType, so column settings do not carry over into the next report.
Imports GroupSequential.MatrixPrinter
Imports GroupSequential.PanelObjects

Partial Module ArgumentBridge
#Region "Table Print"
    ''' <summary>
    ''' Entry point: converts ColFormat entries into per-column formats, formats the matrix, and
    ''' extends header.AutoReport to cover colUpper + 1 columns before printing. The justification
    ''' argument only becomes the default, so it applies only to newly added justification slots.
    ''' </summary>
    Public Sub PrintMatrix(ByRef printSpec As MatPrintType, ByRef matrix As Object(,), ByRef header As HeType,
             Optional ByVal justification As ReportLayout = ReportLayout.Left)

        Dim colFormats() As DecimalFormatKind
        Dim col, formatIndex, jusCol As Integer, oldJusUpper, rowUpper, colUpper, formatUpper As Integer
        rowUpper = matrix.GetUpperBound(0)
        colUpper = matrix.GetUpperBound(1)
        ReDim colFormats(colUpper)
        formatUpper = printSpec.ColFormat.GetUpperBound(0)
        For col = 1 To colUpper
            ' The format list is reused cyclically with Mod. For example, with formatUpper = 3,
            ' column 5 gives 5 Mod 4 = 1 and takes ColFormat(1). Any index that does not fit
            ' within formatUpper falls back to Minus2.
            formatIndex = MathHelper.Max2(col Mod (formatUpper + 1), 1) : If formatIndex <= formatUpper Then
                If IsNumeric(printSpec.ColFormat(formatIndex)) Then
                    ' Accepts only entries that round-trip unchanged through CInt and CStr. For
                    ' example, "2" is used as format 2, but "2.5" becomes "2" after the round
                    ' trip, fails the comparison, and gets Minus2.
                    If CStr(CInt(printSpec.ColFormat(formatIndex))) = printSpec.ColFormat(formatIndex) Then
                        colFormats(col) = CInt(printSpec.ColFormat(formatIndex))
                    Else
                        colFormats(col) = DecimalFormatKind.Minus2
                    End If
                Else
                    colFormats(col) = DecimalFormatKind.Minus2
                End If
            Else
                colFormats(col) = DecimalFormatKind.Minus2
            End If
        Next col

        ' Formats the matrix values using the per-column kinds, with Minus2 as the fallback kind.
        ' This must run before PrintReport, because PrintReport copies the cells through
        ' FormatValue.
        FormatMatrixValues(rowUpper, colUpper, colFormats, DecimalFormatKind.Minus2, False, matrix)

        ' With no existing array, oldJusUpper is 0, so the fill below starts at index 1 and leaves
        ' slot 0 at its default value.
        If header.AutoReport.ColumnJustification Is Nothing Then
            oldJusUpper = 0
        Else
            oldJusUpper = header.AutoReport.ColumnJustification.GetUpperBound(0)
        End If
        header.AutoReport.DefaultColumnJustification = justification
        ' ReDim Preserve keeps justifications already set for the lower columns. Only the slots
        ' added after the old upper bound receive the new default. If the old array was longer, it
        ' is cut to colUpper + 1 and the loop does not run.
        ReDim Preserve header.AutoReport.ColumnJustification(colUpper + 1)
        For jusCol = oldJusUpper + 1 To colUpper + 1
            header.AutoReport.ColumnJustification(jusCol) = header.AutoReport.DefaultColumnJustification
        Next jusCol
        ' Sized to match ColumnJustification, because PrintReport indexes both arrays by matrix
        ' column. Newly added slots stay 0.
        ReDim Preserve header.AutoReport.FixedColumnSpacings(colUpper + 1)
        ' Caps how many data columns a page may start with. PrintReport then drops further columns
        ' if the table is still too wide.
        printSpec.MaxColumns = 14
        PrintReport(printSpec, matrix, header)
        ' Resets so that justifications and spacings set for this matrix do not affect later
        ' reports.
        header.AutoReport = New AutoReportType 'empty autoreport
    End Sub

    ''' <summary>
    ''' Lays the matrix out page by page. Rows are split into blocks of rowsPerPage. Inside each row
    ''' block, columns are split into blocks that fit the page width. Each block becomes one call to
    ''' WriteTableWithBottomInfo, and only the last block gets the footer and bottom-info lines.
    ''' </summary>
    Private Sub PrintReport(ByRef printSpec As MatPrintType, ByRef matrix As Object(,), ByRef header As HeType)
        Dim linesUsed1, linesUsed2, footerLinesUsed As Integer
        Dim wrapped1(), lines1() As Object
        Dim ruler1 As RulerType
        Dim textGrid1(,) As String
        Dim width1 As Double
        Dim maxLines1 As Integer
        Dim wrapped2(), lines2() As Object
        Dim ruler2 As RulerType
        Dim textGrid2(,) As String
        Dim width2 As Double
        Dim maxLines2 As Integer
        Dim dataCol As Integer
        Dim headings(,) As Object
        Dim lastCol, lastRow, firstCol, firstRow, usedLines As Integer
        Dim footerRuler As RulerType
        Dim footerWrapped(), footerLines() As Object
        Dim footerWidth As Double
        Dim footerText(,) As String
        Dim footerMaxLines, rowsPerPage, numCols, numRows As Integer
        Dim lineWidth1, count1, lineWidth2, count2, footerLineWidth, footerCount As Integer
        Dim headingSpan As Integer
        Dim dataRow As Integer
        Dim sectionTitle As String
        Dim sectionPage As Integer
        Dim cells(,) As Object

        headings = New Object(0, 0) {}
        cells = New Object(0, 0) {}
        dataCol = 1
        dataRow = 0
        width1 = 0
        lines1 = New Object(0) {}
        wrapped1 = New Object(0) {}
        textGrid1 = New String(0, 0) {}
        maxLines1 = 0
        ' Measures bottom-info set 0, then set 1, then the footer set. Their linesUsed counts
        ' reduce the rows available per page, and their lines arrays are passed to the final
        ' block's writer.
        CollectBottomLines(True, 0, printSpec, count1, lines1, lineWidth1, linesUsed1, wrapped1, textGrid1, ruler1, width1, header, 0.5F, maxLines1)
        width2 = 0
        lines2 = New Object(0) {}
        wrapped2 = New Object(0) {}
        textGrid2 = New String(0, 0) {}
        maxLines2 = 0
        CollectBottomLines(True, 1, printSpec, count2, lines2, lineWidth2, linesUsed2, wrapped2, textGrid2, ruler2, width2, header, 0.5F, maxLines2)
        footerWidth = 0
        footerLines = New Object(0) {}
        footerWrapped = New Object(0) {}
        footerText = New String(0, 0) {}
        footerMaxLines = 3
        CollectBottomLines(True, 2, printSpec, footerCount, footerLines, footerLineWidth, footerLinesUsed, footerWrapped, footerText, footerRuler, footerWidth, header, 0.5F, footerMaxLines)
        'totals last line & col head, skip blank line, headers
        usedLines = 1 + Math.Abs(printSpec.SkipBlankLineAfterTitle - 1) + printSpec.NumHeaders
        usedLines += footerLinesUsed + linesUsed1 + linesUsed2
        ' Reserves the column-heading row. Under the same condition, topRows becomes 1 and
        ' headings gets an extra row.
        If printSpec.CFlag <> 0 Or (printSpec.CFlag = 0 And printSpec.ColumnHeading <> "") Then usedLines += 1
        If Globals.Options2.LayoutSecondary = 0 Then 'not batch
            header.TitleRuler = printSpec.LabelRuler
            header.PageTitle = printSpec.Page
            BuildHeaderRuler(header, 0)
        End If
        Dim spanTotal, spanUsed As Integer,
                rulerExtent As Single,
                justifications() As ReportLayout,
                topRows As Integer,
                labelWidths() As Single, spacings() As Single,
                lastTab As Integer,
                tableRuler As RulerType,
                tableWidth As Integer, pageWidth As Integer,
                margin As Double,
                rowStyles(,) As String,
                extent As Double,
                rowIndex As Integer, hdIndex As Integer, colIndex As Integer
        Dim firstLine As Integer = 1

        ' If all rows do not fit on one page, two more lines are given up. The result is floored
        ' at 1, so the For loop below always advances.
        rowsPerPage = MatrixPrinter.ComputeRowsPerPage(firstLine, printSpec.RowsPerCell, usedLines) - 1 'no skip line after hd
        If rowsPerPage < printSpec.NumRows Then rowsPerPage = rowsPerPage - 2 'total last line col hd
        If rowsPerPage < 1 Then rowsPerPage = 1
        spanTotal = 0
        spanUsed = 0
        headingSpan = 0
        ' Counts printed blocks across both loops and numbers the section subtitles. spanTotal and
        ' spanUsed are zeroed only here, so BuildColumnHeading spreads one span across successive
        ' blocks.
        sectionPage = 0
        sectionTitle = printSpec.SectionSubTitle
        For firstRow = 1 To printSpec.NumRows Step rowsPerPage
            DataFileUtils.HandleExpiredTrial()
            lastRow = firstRow + rowsPerPage - 1
            If lastRow > printSpec.NumRows Then lastRow = printSpec.NumRows
            firstCol = 1
            Do
                lastCol = firstCol + printSpec.MaxColumns - 1
                ' Rebuilds the block for firstCol..lastCol, measures its width, and drops the last
                ' column until the table fits or only one column is left.
                Do
                    If lastCol > printSpec.NumColumns Then lastCol = printSpec.NumColumns
                    ' The extra + 1 is the row-label column. Data occupy columns 2..numCols in
                    ' headings and cells.
                    numCols = lastCol - firstCol + 1 + 1
                    numRows = lastRow - firstRow + 1
                    headings = New Object(printSpec.NumHeaders + If(printSpec.CFlag = 0 And printSpec.ColumnHeading <> "" Or printSpec.CFlag > 0, 1, 0), numCols) {}
                    cells = New Object(numRows, numCols) {}
                    topRows = 0
                    If printSpec.CFlag = 0 And printSpec.ColumnHeading <> "" Or printSpec.CFlag > 0 Then topRows += 1
                    dataRow = 0
                    ' Row labels come from matrix column 0, or from row 0 when SwitchRC is set.
                    ' Data start at matrix index 2, because rowIndex 1 reads index rowIndex + 1.
                    For rowIndex = firstRow To lastRow
                        dataRow += 1
                        If printSpec.SwitchRC = 0 Then
                            cells(dataRow, 1) = matrix(rowIndex + 1, 0)
                        Else
                            cells(dataRow, 1) = matrix(0, rowIndex + 1)
                        End If
                    Next rowIndex
                    '
                    If printSpec.NumHeaders = 1 Then
                        ' With a single header, the heading comes from matrix index 1. Index 0 is
                        ' not read as a header.
                        For hdIndex = 1 To printSpec.NumHeaders
                            If printSpec.SwitchRC = 0 Then
                                headings(topRows + hdIndex, 1) = matrix(hdIndex, 0)
                            Else
                                headings(topRows + hdIndex, 1) = matrix(0, hdIndex)
                            End If
                        Next hdIndex
                    Else
                        ' With several headers, indices 0..NumHeaders-1 are read. These sit at or
                        ' below index 1, so they never overlap the data, which start at index 2.
                        For hdIndex = 1 To printSpec.NumHeaders
                            If printSpec.SwitchRC = 0 Then
                                headings(topRows + hdIndex, 1) = matrix(hdIndex - 1, 0)
                            Else
                                headings(topRows + hdIndex, 1) = matrix(0, hdIndex - 1)
                            End If
                        Next hdIndex
                    End If
                    dataCol = 1

                    For colIndex = firstCol To lastCol
                        dataCol += 1
                        If printSpec.NumHeaders = 1 Then
                            For hdIndex = 1 To printSpec.NumHeaders
                                If printSpec.SwitchRC = 0 Then
                                    headings(topRows + hdIndex, dataCol) = matrix(hdIndex, colIndex)
                                Else
                                    headings(topRows + hdIndex, dataCol) = matrix(colIndex, hdIndex)
                                End If
                            Next
                        Else
                            For hdIndex = 1 To printSpec.NumHeaders
                                If printSpec.SwitchRC = 0 Then
                                    headings(topRows + hdIndex, dataCol) = matrix(hdIndex - 1, colIndex)
                                Else
                                    headings(topRows + hdIndex, dataCol) = matrix(colIndex, hdIndex - 1)
                                End If
                            Next
                        End If
                        dataRow = 0
                        For rowIndex = firstRow To lastRow
                            dataRow += 1
                            If printSpec.SwitchRC = 0 Then
                                ' Every data cell passes through FormatValue. Row labels in column
                                ' 1 do not.
                                cells(dataRow, dataCol) = FormatValue(matrix(rowIndex + 1, colIndex), printSpec.DoubleLines)
                            Else
                                cells(dataRow, dataCol) = FormatValue(matrix(colIndex, rowIndex + 1), printSpec.DoubleLines)
                            End If
                        Next rowIndex
                    Next colIndex
                    '
                    justifications = New ReportLayout(printSpec.MaxColumns + 1) {}
                    ' Slot 1 is the label column. Each data slot takes the entry stored for its
                    ' matrix column, which PrintMatrix sized to colUpper + 1.
                    justifications(1) = ReportLayout.Left
                    spacings = New Single(printSpec.MaxColumns + 1) {}
                    dataCol = 1
                    For colIndex = firstCol To lastCol
                        dataCol += 1
                        justifications(dataCol) = header.AutoReport.ColumnJustification(colIndex)
                        spacings(dataCol) = header.AutoReport.FixedColumnSpacings(colIndex)
                    Next colIndex
                    rowStyles = New String(0, 0) {}
                    ' The bold style string is passed to the width measurement only when row
                    ' labels are bold. Otherwise rowStyles is Nothing.
                    If printSpec.BoldRowLabels <> 0 Then
                        rowStyles = New String(numRows, numCols) {}
                        For rowIndex = 1 To numRows
                            rowStyles(rowIndex, 1) = StringTable.GetResourceString(308381) 'bold row labels
                        Next rowIndex
                    Else
                        rowStyles = Nothing
                    End If
                    extent = 0
                    extent = ComputeRulerExtent(numRows, numCols, headings, cells, rowStyles, justifications, header.AutoReport.DefaultColumnJustification, header.AutoReport.TableColumnSpacingMultFactor, spacings, False, printSpec.BoldHeaders <> 0, labelWidths, tableRuler, rulerExtent)
                    ' The tab position of the last data column marks the table's right edge.
                    lastTab = Math.Max(0, numCols - 2)
                    margin = 0.5
                    ' The printable width in twips: the column width minus a half-inch margin.
                    pageWidth = CInt(MatrixPrinter.InchesToTwips(GetColumnWidth() - margin))
                    ' A style value of 2 takes the tab position as the right edge. A style value
                    ' of 1 adds the last label's width to it. For any other style, tableWidth
                    ' keeps its value from the previous pass.
                    Select Case tableRuler.Style(lastTab) - 1
                        Case 1
                            tableWidth = CInt(tableRuler.TabPositions(lastTab))
                        Case 0
                            tableWidth = CInt(tableRuler.TabPositions(lastTab) + labelWidths(numCols - 1))
                    End Select
                    ' Stops shrinking once the table fits, or when only one data column is left.
                    ' Without the second test, a single column too wide for the page would never
                    ' end the loop.
                    If tableWidth <= pageWidth OrElse lastCol <= firstCol Then
                        Exit Do
                    End If
                    lastCol = lastCol - 1 ' reduce column
                Loop
                ' The prefix is added only after the width loop, so the width measurement did not
                ' include it.
                If printSpec.BoldRowLabels <> 0 Then
                    dataRow = 0
                    For rowIndex = firstRow To lastRow
                        dataRow += 1
                        cells(dataRow, 1) = StringTable.GetResourceString(308999) & cells(dataRow, 1)
                    Next rowIndex
                End If

                ' With CFlag = 0, a non-empty ColumnHeading becomes a single cell at headings(1,
                ' 2). With CFlag set, ColHead entries fill row 1 starting from column 1.
                If printSpec.CFlag = 0 Then
                    If printSpec.ColumnHeading <> "" Then
                        BuildColumnHeading(spanTotal, numCols, headingSpan, spanUsed, headings(1, 2), printSpec)
                    End If
                Else
                    For colIndex = 1 To printSpec.ColHead.GetUpperBound(0)
                        headings(1, colIndex) = printSpec.ColHead(colIndex)
                    Next
                End If

                sectionPage += 1
                ' Falls back to a resource string when SectionSubTitle is empty, then appends a
                ' separator and the block number. For example, the third block ends in "3".
                sectionTitle = Trim(If(printSpec.SectionSubTitle = "", StringTable.GetResourceString(281155), printSpec.SectionSubTitle))
                sectionTitle = sectionTitle & StringTable.GetResourceString(71756) & CStr(sectionPage)
                ' A single block that holds the whole table uses Kind0 with no subtitle. A first
                ' block that is not the last uses Kind7, and a middle block uses Kind8; both carry
                ' a subtitle but no bottom lines. A later block that is the last uses Kind10 and
                ' carries all bottom lines.
                If firstCol = 1 And firstRow = 1 Then
                    If lastCol = printSpec.NumColumns And lastRow = printSpec.NumRows Then
                        WriteTableWithBottomInfo(printSpec.SectionTitle, headings, cells, justifications, Nothing, Nothing, 0, footerLines, footerMaxLines, lines1, maxLines1, lines2, maxLines2, header, ReportTitleKind.Kind0, "")
                    Else
                        WriteTableWithBottomInfo(printSpec.SectionTitle, headings, cells, justifications, Nothing, Nothing, 0, Nothing, 0, Nothing, 0, Nothing, 0, header, ReportTitleKind.Kind7, sectionTitle)
                    End If
                Else ' print section page with no header
                    If lastCol = printSpec.NumColumns And lastRow = printSpec.NumRows Then
                        WriteTableWithBottomInfo(printSpec.SectionTitle, headings, cells, justifications, Nothing, Nothing, 0, footerLines, footerMaxLines, lines1, maxLines1, lines2, maxLines2, header, ReportTitleKind.Kind10, sectionTitle)
                    Else
                        WriteTableWithBottomInfo(printSpec.SectionTitle, headings, cells, justifications, Nothing, Nothing, 0, Nothing, 0, Nothing, 0, Nothing, 0, header, ReportTitleKind.Kind8, sectionTitle)
                    End If
                End If
                ' The loop ends when a block reaches NumColumns. Rows are in the outer loop, so
                ' the final block is the one ending at both NumRows and NumColumns.
                firstCol = lastCol + 1
            Loop Until lastCol = printSpec.NumColumns
        Next firstRow
        header.AutoReport = New AutoReportType 'empty autoreport
    End Sub

    ''' <summary>
    ''' Builds the column-heading text for one page block. spanTotal and spanUsed are owned by the
    ''' caller and carried across calls, so a tagged span is shared out over successive pages.
    ''' pageColumns includes the label column.
    ''' </summary>
    Public Sub BuildColumnHeading(ByRef spanTotal As Integer,
    ByRef pageColumns As Integer, ByRef spanCount As Integer, ByRef spanUsed As Integer, ByRef heading As String, ByRef printSpec As MatPrintType)

        Dim headingText As String = printSpec.ColumnHeading,
                           tagText As String,
                           parts() As String, items() As String,
                           partCount As Integer, itemCount As Integer, itemIndex As Integer,
                           rangeStart As Integer,
                        rangeEnd As Integer, valueParts() As String,
                        valueCount As Integer
        ' Splits a tagged prefix off headingText into tagText. Only that tag decides which branch
        ' below is taken.
        ExtractTaggedPrefix(headingText, tagText, True, True)
        If ContainsIgnoreCase(tagText, StringTable.GetResourceString(310957)) Then
            ReDim parts(0)
            ' parts(1) holds the span items and parts(2) holds the heading text that is appended
            ' at the end. The items are joined again with the same separator that split them.
            partCount = SeriesSpecParser.SplitText(tagText, StringTable.GetResourceString(168140), parts)
            ReDim items(0)
            itemCount = SeriesSpecParser.SplitText(parts(1), StringTable.GetResourceString(86663), items)
            tagText = ""
            For itemIndex = 1 To itemCount
                If tagText <> "" Then
                    tagText += StringTable.GetResourceString(86663)
                End If
                If ContainsIgnoreCase(items(itemIndex), StringTable.GetResourceString(310957)) Then
                    ' The total span is measured once, against all NumColumns, on the first call
                    ' that finds it still 0.
                    If spanTotal = 0 Then
                        ParseColumnRange(items(itemIndex), 1, rangeStart, rangeEnd, printSpec.NumColumns)
                        spanTotal = rangeEnd - rangeStart + 1
                    End If
                    ' The span for this page is then measured against pageColumns.
                    ParseColumnRange(items(itemIndex), 2, rangeStart, rangeEnd, pageColumns)
                    spanCount = rangeEnd - rangeStart + 1
                    ' Clips so the spans never exceed the total. For example, with spanTotal 10,
                    ' spanUsed 8 and 5 columns found on this page, spanCount becomes 2 and
                    ' spanUsed reaches 10.
                    If spanUsed + spanCount > spanTotal Then spanCount = spanTotal - spanUsed
                    If spanCount > 0 Then
                        spanUsed = spanUsed + spanCount
                        ReDim valueParts(0)
                        valueCount = SeriesSpecParser.SplitText(items(itemIndex), StringTable.GetResourceString(117101), valueParts)
                        tagText = tagText & valueParts(1) & StringTable.GetResourceString(117101) & CStr(spanCount)
                    Else
                        ' Once the span is used up, the page gets an empty heading, and nothing
                        ' else in tagText is kept.
                        heading = ""
                        Exit Sub
                    End If
                Else
                    tagText += items(itemIndex)
                End If
            Next
            ' Each span item is rewritten as its first part plus the clipped count, and the page
            ' heading is built from the rebuilt items.
            heading = StringTable.GetResourceString(117104) & tagText & StringTable.GetResourceString(117107) & parts(2)
        Else
            ' pageColumns - 1 is the number of data columns on this page, because the label column
            ' is excluded.
            heading = StringTable.GetResourceString(311168) & CStr(pageColumns - 1) & StringTable.GetResourceString(117107) & printSpec.ColumnHeading
        End If
    End Sub

    ''' <summary>
    ''' Gathers one set of up to six bottom lines and measures it. infoSet 0 or 1 selects
    ''' BottomInfo1 or BottomInfo2, and infoSet 2 selects the footers. Other values collect no
    ''' lines. Results come back through ByRef: totalWidth, lineWidth, linesUsed, wrappedLines,
    ''' textGrid and ruler.
    ''' </summary>
    Public Sub CollectBottomLines(ByVal keepLines As Boolean, ByVal infoSet As Integer,
            ByRef printSpec As MatPrintType, ByRef lineCount As Integer, ByRef lines() As Object, ByRef lineWidth As Integer, ByRef linesUsed As Integer,
            ByRef wrappedLines() As Object, ByRef textGrid(,) As String,
            ByRef ruler As RulerType, ByRef totalWidth As Double, ByRef header As HeType,
            Optional fraction As Single = 0.5F,
            Optional maxLines As Integer = 3)
        '
        'maxLines = number of lines used by set
        lineCount = 0
        ReDim lines(6)
        Dim fontSize As Integer, savedLines() As Object, lineIndex As Integer
        ReDim savedLines(0)
        Select Case infoSet
            Case 0
                fontSize = Globals.FontSettings.Font.Size
                ' Blank and whitespace-only entries are skipped and the rest are packed from index
                ' 1. For example, if only _2 and _5 are set, they land in lines(1) and lines(2).
                If Trim(printSpec.BottomInfo1_1) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo1_1
                If Trim(printSpec.BottomInfo1_2) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo1_2
                If Trim(printSpec.BottomInfo1_3) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo1_3
                If Trim(printSpec.BottomInfo1_4) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo1_4
                If Trim(printSpec.BottomInfo1_5) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo1_5
                If Trim(printSpec.BottomInfo1_6) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo1_6
            Case 1
                fontSize = Globals.FontSettings.Font.Size
                If Trim(printSpec.BottomInfo2_1) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo2_1
                If Trim(printSpec.BottomInfo2_2) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo2_2
                If Trim(printSpec.BottomInfo2_3) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo2_3
                If Trim(printSpec.BottomInfo2_4) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo2_4
                If Trim(printSpec.BottomInfo2_5) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo2_5
                If Trim(printSpec.BottomInfo2_6) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.BottomInfo2_6
            Case 2
                ' The footer set uses its own font size. All three sets use the main font name.
                fontSize = Globals.FooterFontSize
                If Trim(printSpec.Footer1) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.Footer1
                If Trim(printSpec.Footer2) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.Footer2
                If Trim(printSpec.Footer3) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.Footer3
                If Trim(printSpec.Footer4) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.Footer4
                If Trim(printSpec.Footer5) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.Footer5
                If Trim(printSpec.Footer6) <> "" Then lineCount = lineCount + 1 : lines(lineCount) = printSpec.Footer6
        End Select
        ' Trims lines so its upper bound equals the number of kept lines. Index 0 is unused.
        ReDim Preserve lines(lineCount)
        ' The text is copied here and restored after measuring, so the caller receives lines
        ' exactly as read from printSpec, whatever the two calls below leave in it.
        If keepLines Then
            ReDim savedLines(lineCount)
            For lineIndex = 1 To lineCount
                savedLines(lineIndex) = lines(lineIndex)
            Next lineIndex
        End If
        PrepareInfoLines(lineCount, lines, textGrid)
        totalWidth = CalculateColumnWidth(lineCount, lines, lineWidth, linesUsed, wrappedLines, textGrid, ruler, Globals.FontSettings.Font.FontName, fontSize, fraction, Nothing, ReportLayout.Left, maxLines)
        If keepLines Then
            For lineIndex = 1 To lineCount
                lines(lineIndex) = savedLines(lineIndex)
            Next lineIndex
        End If
    End Sub
#End Region

#Region "Column Spacings"
    ''' <summary>
    ''' Sets fixed spacings for the listed column indices, where widths(j) belongs to columns(j).
    ''' Later duplicates overwrite earlier ones.
    ''' </summary>
    Public Sub SetColumnSpacings(ByVal columns() As Integer, ByVal widths() As Single, ByRef header As HeType)
        Dim num As Integer
        Dim i, j As Integer 'count variables
        num = header.AutoReport.NumColumns
        For i = 0 To columns.GetUpperBound(0)
            num = MathHelper.Max2(columns(i), num)
        Next i
        ' Preserve keeps spacings already set for columns not in the list, beyond num too.
        If header.AutoReport.FixedColumnSpacings IsNot Nothing Then num = MathHelper.Max2(header.AutoReport.FixedColumnSpacings.GetUpperBound(0), num)
        ' Never shrinks the array. For example, with NumColumns 5, columns {3, 8} and an existing
        ' upper bound of 6, the size becomes 8: slots 0..6 keep their values, slot 7 is 0, and
        ' slots 3 and 8 are set.
        ReDim Preserve header.AutoReport.FixedColumnSpacings(num)
        For j = 0 To columns.GetUpperBound(0)
            header.AutoReport.FixedColumnSpacings(columns(j)) = widths(j)
        Next j
    End Sub
    ''' <summary>
    ''' Applies one width to every listed column by building a matching widths array and delegating
    ''' to the overload above.
    ''' </summary>
    Public Sub SetColumnSpacings(ByVal columns() As Integer, ByVal width As Single, ByRef header As HeType)
        Dim spacings() As Single
        Dim i As Integer 'count variable
        ReDim spacings(columns.GetUpperBound(0))
        For i = 0 To columns.GetUpperBound(0)
            spacings(i) = width
        Next i
        SetColumnSpacings(columns, spacings, header)
    End Sub

#End Region

End Module
