' Scales widths by the ratio of two font heights, and rearranges a report's column-title grid so
' that titles whose tag holds resource text 310957 and a column range get a cell of their own
' above the columns they cover. MergeColumnTitles drives this. It copies the titles into a grid
' twice as tall. For each qualifying cell, ParseColumnRange reads its column range,
' FindOverlappingSpan follows overlapping tagged spans upward, and FillSpanCells shifts cells up
' to open room. The highlight routines append column numbers to HighlightedColumns, resolving
' titles against the bottom title row, and do nothing while Globals.ReportEnabled is 0.
Partial Module ArgumentBridge

    ''' <summary>
    ''' Measures the same resource string in the regular base font and in the output-size font, then
    ''' scales width by the ratio of the two heights, rounding up. For example, width 100 with
    ''' heights 16 and 20 gives Ceiling(125) = 125. The graphics object and both fonts are disposed
    ''' before the result is computed.
    ''' </summary>
    Public Function ScaleWidthForFont(ByVal width As Integer) As Integer
        Dim outputFont, baseFont As Font
        Dim graphics As Graphics = Globals.SecondaryOutputForm.CreateGraphics()
        baseFont = New Font(Globals.FontSettings.Font.FontName, CSng(Globals.FontSettings.Font.Size), FontStyle.Regular)
        outputFont = New Font(Globals.FontSettings.Font.FontName, CSng(Globals.OutputFontSize), FontStyle.Regular)
        Dim outputHeight As Double
        Dim baseHeight As Double = graphics.MeasureString(StringTable.GetResourceString(271078), baseFont).Height
        outputHeight = graphics.MeasureString(StringTable.GetResourceString(271078), outputFont).Height
        graphics.Dispose()
        baseFont.Dispose()
        outputFont.Dispose()
        Return CInt(Math.Ceiling(width * outputHeight / baseHeight))
    End Function

    ''' <summary>
    ''' Does the same measurement and round-up scaling as ScaleWidthForFont, using the same form,
    ''' font settings and resource string.
    ''' </summary>
    Public Function ScaleWidthForFontAlt(ByVal width As Integer) As Integer
        Dim outputFont, baseFont As Font
        Dim graphics As Graphics = Globals.SecondaryOutputForm.CreateGraphics()
        baseFont = New Font(Globals.FontSettings.Font.FontName, CSng(Globals.FontSettings.Font.Size), FontStyle.Regular)
        outputFont = New Font(Globals.FontSettings.Font.FontName, CSng(Globals.OutputFontSize), FontStyle.Regular)
        Dim outputHeight As Double
        Dim baseHeight As Double = graphics.MeasureString(StringTable.GetResourceString(271078), baseFont).Height
        outputHeight = graphics.MeasureString(StringTable.GetResourceString(271078), outputFont).Height
        graphics.Dispose()
        baseFont.Dispose()
        outputFont.Dispose()
        Return CInt(Math.Ceiling(width * outputHeight / baseHeight))
    End Function

    ''' <summary>
    ''' Splits spec on resource separator 117101 and reads the second field, which is split again on
    ''' 39637. A single number n gives column to column+n-1, and two numbers give an explicit first
    ''' and last column. For example, column 3 with field 4 gives 3 to 6, and maxColumn 5 clamps the
    ''' last column to 5. Only lastColumn is clamped. With fewer than two fields nothing is written,
    ''' and non-numeric pieces leave the ByRef values as passed, though clamping still applies.
    ''' </summary>
    Public Sub ParseColumnRange(ByVal spec As String, ByVal column As Integer, ByRef firstColumn As Integer, ByRef lastColumn As Integer, ByVal maxColumn As Integer)
        Dim parts(0) As String
        Dim startColumn As Integer
        Dim numParts As Integer = SeriesSpecParser.SplitFields(spec, StringTable.GetResourceString(117101), parts)
        startColumn = column
        ' Fields are read from index 1, so parts(2) is the second field.
        If numParts >= 2 Then
            Dim rangeParts(0) As String
            Dim numRangeParts As Integer = SeriesSpecParser.SplitFields(parts(2), StringTable.GetResourceString(39637), rangeParts)
            If numRangeParts = 1 Then
                If IsNumeric(rangeParts(1)) Then
                    firstColumn = startColumn
                    lastColumn = firstColumn + CInt(rangeParts(1)) - 1
                End If
            ElseIf numRangeParts = 2 Then
                If IsNumeric(rangeParts(1)) And IsNumeric(rangeParts(2)) Then
                    firstColumn = CInt(rangeParts(1))
                    lastColumn = CInt(rangeParts(2))
                End If
            End If
            If lastColumn > maxColumn Then
                lastColumn = maxColumn
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans row from column 1 to the incoming lastColumn for the first tagged cell whose parsed
    ''' range shares a column with firstColumn..lastColumn. On a hit, both ByRef bounds become that
    ''' cell's whole range and True is returned; otherwise they stay unchanged. For example,
    ''' searching 4 to 6 with a span 2 to 5 at column 2 returns True and widens the range to 2 to 5.
    ''' Tagged cells that start right of lastColumn are never examined.
    ''' </summary>
    Public Function FindOverlappingSpan(ByVal row As Integer, ByRef firstColumn As Integer, ByRef lastColumn As Integer, ByRef cells(,) As Object, ByVal maxColumn As Integer) As Boolean
        Dim tag As String = Nothing
        Dim cell As Object
        Dim spanFirst, spanLast As Integer
        Dim found As Boolean
        For col As Integer = 1 To lastColumn
            cell = cells(row, col)
            If cell <> "" Then
                ExtractTaggedPrefix(cell, tag, False, False)
                If ContainsIgnoreCase(tag, StringTable.GetResourceString(310957)) Then
                    ParseColumnRange(tag, col, spanFirst, spanLast, maxColumn)
                    ' A single shared column is enough to count as overlap.
                    For spanCol As Integer = spanFirst To spanLast
                        If spanCol >= firstColumn And spanCol <= lastColumn Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then
                        Exit For
                    End If
                End If
            End If
        Next
        If found Then
            firstColumn = spanFirst
            lastColumn = spanLast
        End If
        Return found
    End Function

    ''' <summary>
    ''' Shifts rows 1 to lastRow up by one row within firstColumn..lastColumn, so row 1's content is
    ''' overwritten and lastRow ends blank. Ascending row order matters because each row copies from
    ''' the row below before that row is replaced. Columns keepFirst..keepLast are skipped unless
    ''' both are 0, which shifts every column; MergeColumnTitles uses this to avoid shifting columns
    ''' twice.
    ''' </summary>
    Public Sub FillSpanCells(ByVal lastRow As Integer, ByVal firstColumn As Integer, ByVal lastColumn As Integer, ByVal keepFirst As Integer, ByVal keepLast As Integer, ByRef cells(,) As Object)
        For cellRow As Integer = 1 To lastRow
            For cellCol As Integer = firstColumn To lastColumn
                ' And binds tighter than Or, so this reads: both keep bounds are zero, or the
                ' column lies outside the keep range.
                If keepFirst = 0 And keepLast = 0 Or cellCol < keepFirst Or cellCol > keepLast Then
                    If cellRow = lastRow Then
                        cells(cellRow, cellCol) = ""
                    Else
                        cells(cellRow, cellCol) = cells(cellRow + 1, cellCol)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds report.ColumnTitles so that each qualifying tagged title gains a cell above it,
    ''' with other titles over those columns pushed upward. Leading blank rows are then dropped and
    ''' NumColumnTitleRows is updated. Nothing changes when there are no title rows or no columns.
    ''' </summary>
    Public Sub MergeColumnTitles(ByRef report As AutoReportType)
        If report.NumColumnTitleRows = 0 Or report.NumColumns = 0 Then
            Exit Sub
        End If
        Dim tag As String = Nothing
        Dim cell As Object
        ' Twice the report's title rows: existing titles fill the bottom half, and the top half is
        ' free space that upward shifts can move into.
        Dim titles(report.NumColumnTitleRows * 2, report.NumColumns) As Object
        Dim canMove As Boolean
        Dim spanFirst, searchFirst, prevFirst, firstRow, spanLast, searchLast, prevLast As Integer
        Dim totalRows As Integer = report.NumColumnTitleRows * 2
        Dim overlaps As Boolean
        Dim row As Integer

        For titleRow As Integer = 1 To report.NumColumnTitleRows
            For col As Integer = 1 To report.NumColumns
                ' Report row titleRow lands at N + titleRow; with 3 title rows, row 1 goes to grid
                ' row 4.
                titles(report.NumColumnTitleRows + titleRow, col) = report.ColumnTitles(titleRow, col)
            Next
        Next

        ' Runs bottom-up, so the cell written above a processed title is visited next and must be
        ' screened out by the tag tests below.
        For titleRow As Integer = totalRows To 1 Step -1
            For col As Integer = 1 To report.NumColumns
                cell = titles(titleRow, col)
                If CStr(cell) <> "" Then
                    ExtractTaggedPrefix(cell, tag, False, False)
                    If ContainsIgnoreCase(tag, StringTable.GetResourceString(310957)) Then
                        ' Tags holding 310966 or 311460 are skipped. The copy written above a
                        ' processed title has 310957 replaced by 310966, so that copy is not
                        ' processed again.
                        If Not ContainsIgnoreCase(tag, StringTable.GetResourceString(310966)) Then
                            If Not ContainsIgnoreCase(tag, StringTable.GetResourceString(311460)) Then
                                ParseColumnRange(tag, col, spanFirst, spanLast, report.NumColumns)
                                searchFirst = spanFirst
                                searchLast = spanLast
                                row = titleRow - 1
                                ' Looks for a tagged span in the row above that overlaps this
                                ' title's columns before anything shifts; if one is found,
                                ' searchFirst and searchLast become its range.
                                overlaps = FindOverlappingSpan(row, searchFirst, searchLast, titles, report.NumColumns)
                                ' Opens blank cells in row titleRow-1 across this title's columns
                                ' by shifting everything above them up one row.
                                FillSpanCells(row, spanFirst, spanLast, 0, 0, titles)
                                ' Each overlapping span is followed one row higher. Its columns
                                ' outside those already shifted are shifted too, so the span moves
                                ' as a whole, and the covered range widens to it. For example, a
                                ' title over 3 to 4 overlapped by a span over 2 to 5 shifts
                                ' columns 3 and 4 first, then 2 and 5.
                                While overlaps
                                    prevFirst = searchFirst
                                    prevLast = searchLast
                                    overlaps = FindOverlappingSpan(row - 1, searchFirst, searchLast, titles, report.NumColumns)
                                    FillSpanCells(row, prevFirst, prevLast, spanFirst, spanLast, titles)
                                    spanFirst = prevFirst
                                    spanLast = prevLast
                                    row = row - 1
                                End While
                                ' The title keeps its own cell, with its tag wrapped in 117104 and
                                ' 311473.
                                titles(titleRow, col) = StringTable.GetResourceString(117104) & tag & StringTable.GetResourceString(311473)
                                ' The opened cell above receives the tag with 310957 replaced by
                                ' 310966, joined by 117107 to the cell value.
                                titles(titleRow - 1, col) = StringTable.GetResourceString(117104) & PlotDrawing.ReplaceText(tag, StringTable.GetResourceString(310957), StringTable.GetResourceString(310966)) & StringTable.GetResourceString(117107) & cell
                                searchFirst = spanFirst
                                searchLast = spanLast
                                ' Compacts downward from the row just above the title to the
                                ' highest row shifted. Any tagged span whose whole range is blank
                                ' in the row below drops one row, filling gaps left by the upward
                                ' shifts.
                                For moveRow As Integer = titleRow - 1 To row Step -1
                                    For moveCol As Integer = searchFirst To searchLast
                                        cell = titles(moveRow, moveCol)
                                        If CStr(cell) <> "" Then
                                            ExtractTaggedPrefix(cell, tag, False, False)
                                            If ContainsIgnoreCase(tag, StringTable.GetResourceString(310957)) Then
                                                canMove = True
                                                ParseColumnRange(tag, moveCol, spanFirst, spanLast, report.NumColumns)
                                                For checkCol As Integer = spanFirst To spanLast
                                                    ' A single non-blank cell below blocks the move.
                                                    If titles(moveRow + 1, checkCol) <> "" Then
                                                        canMove = False
                                                        Exit For
                                                    End If
                                                Next
                                                If canMove Then
                                                    For shiftCol As Integer = spanFirst To spanLast
                                                        titles(moveRow + 1, shiftCol) = titles(moveRow, shiftCol)
                                                        titles(moveRow, shiftCol) = ""
                                                    Next
                                                End If
                                            End If
                                        End If
                                    Next
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' Finds the first grid row holding any non-blank cell; all rows above it are discarded.
        For titleRow As Integer = 1 To totalRows
            For col As Integer = 1 To report.NumColumns
                If CStr(titles(titleRow, col)) <> "" Then
                    firstRow = titleRow
                    Exit For
                End If
            Next
            If firstRow > 0 Then
                Exit For
            End If
        Next

        ' For example, 2 title rows give a 4-row grid; if row 2 is the first row used, the report
        ' keeps 3 rows, grid rows 2 to 4.
        report.NumColumnTitleRows = totalRows - firstRow + 1
        ' A new array is allocated rather than resized, so every kept cell is copied from the grid
        ' below.
        report.ColumnTitles = New Object(report.NumColumnTitleRows, report.NumColumns) {}
        For titleRow As Integer = 1 To report.NumColumnTitleRows
            For col As Integer = 1 To report.NumColumns
                report.ColumnTitles(titleRow, col) = titles(firstRow + titleRow - 1, col)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Appends the given column numbers to HighlightedColumns, or adopts the passed array when none
    ''' exists yet. For example, an array with upper bound 2 plus two new columns is resized to
    ''' upper bound 4, and the new values land at 3 and 4.
    ''' </summary>
    Public Sub AddHighlightedColumns(ByVal columns() As Integer, ByRef he As PanelObjects.HeType)
        If Globals.ReportEnabled = 0 Then
            Exit Sub
        End If
        If he.AutoReport.HighlightedColumns IsNot Nothing Then
            Dim oldUpper As Integer = he.AutoReport.HighlightedColumns.GetUpperBound(0)
            Dim addCount As Integer = columns.GetUpperBound(0) + 1
            ' ReDim Preserve keeps the existing entries; new ones start right after the old upper
            ' bound.
            ReDim Preserve he.AutoReport.HighlightedColumns(oldUpper + addCount)
            For index As Integer = 1 To addCount
                he.AutoReport.HighlightedColumns(oldUpper + index) = columns(index - 1)
            Next
        Else
            he.AutoReport.HighlightedColumns = columns
        End If
    End Sub

    ''' <summary>
    ''' Wraps one column number in a one-element array so the array overload can append it.
    ''' </summary>
    Public Sub HighlightColumn(ByVal column As Integer, ByRef he As PanelObjects.HeType)
        If Globals.ReportEnabled = 0 Then
            Exit Sub
        End If
        Dim columns(0) As Integer
        columns(0) = column
        AddHighlightedColumns(columns, he)
    End Sub

    ''' <summary>
    ''' Resolves each title in turn to a column through HighlightColumn(String); a title that
    ''' matches no column adds nothing.
    ''' </summary>
    Public Sub AddHighlightedColumns(ByVal columnTitles() As String, ByRef he As PanelObjects.HeType)
        If Globals.ReportEnabled = 0 Then
            Exit Sub
        End If
        Dim columnTitle As String
        For Each columnTitle In columnTitles
            HighlightColumn(columnTitle, he)
        Next
    End Sub

    ''' <summary>
    ''' Compares the trimmed title with the trimmed text of each column's bottom title row (index
    ''' NumColumnTitleRows) and highlights only the first match.
    ''' </summary>
    Public Sub HighlightColumn(ByVal columnTitle As String, ByRef he As PanelObjects.HeType)
        If Globals.ReportEnabled = 0 Then
            Exit Sub
        End If
        For col As Integer = 1 To he.AutoReport.NumColumns
            If Trim(CStr(he.AutoReport.ColumnTitles(he.AutoReport.NumColumnTitleRows, col))) = Trim(columnTitle) Then
                HighlightColumn(col, he)
                Exit For
            End If
        Next
    End Sub

    <Serializable()>
    Partial Public Structure AutoReportType
        Implements ICloneable
        Public ReportTitle As String
        Public TreeReportTitle As String
        Public TreeReportTitleAddText As String
        Public ReportSubTitle As String
        Public NumSubheadings1 As Integer
        Public NumSubheadings2 As Integer
        Public NumSubheadings3 As Integer
        Public NumSubheadings4 As Integer
        Public NumBottomInfos1 As Integer
        Public NumBottomInfos2 As Integer
        Public NumFooters1 As Integer
        Public NumFooters2 As Integer
        Public NumFooters3 As Integer
        Public NumFooters4 As Integer
        Public NumDefinitions As Integer
        Public Subheadings1() As Object
        Public Subheadings2() As Object
        Public Subheadings3() As Object
        Public Subheadings4() As Object
        Public BottomInfo1() As Object
        Public BottomInfo2() As Object
        Public Footers1() As Object
        Public Footers2() As Object
        Public Footers3() As Object
        Public Footers4() As Object
        Public Definitions() As Object
        Public Subheading1WrapIndent As Integer
        Public Subheading2WrapIndent As Integer
        Public Subheading3WrapIndent As Integer
        Public Subheading4WrapIndent As Integer
        Public BottomInfo1WrapIndent As Integer
        Public BottomInfo2WrapIndent As Integer
        Public Footer1WrapIndent As Integer
        Public Footer2WrapIndent As Integer
        Public Footer3WrapIndent As Integer
        Public Footer4WrapIndent As Integer
        Public DefinitionWrapIndent As Integer
        Public TableColumnSpacingMultFactor As Single
        Public FixedColumnSpacings() As Single
        Public Subheading1ColumnSpacingMultFactor As Single
        Public Subheading2ColumnSpacingMultFactor As Single
        Public Subheading3ColumnSpacingMultFactor As Single
        Public Subheading4ColumnSpacingMultFactor As Single
        Public BottomInfo1ColumnSpacingMultFactor As Single
        Public BottomInfo2ColumnSpacingMultFactor As Single
        Public Footer1ColumnSpacingMultFactor As Single
        Public Footer2ColumnSpacingMultFactor As Single
        Public Footer3ColumnSpacingMultFactor As Single
        Public Footer4ColumnSpacingMultFactor As Single
        Public DefinitionColumnSpacingMultFactor As Single
        Public DefaultSubheading1ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultSubheading2ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultSubheading3ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultSubheading4ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultBottomInfo1ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultBottomInfo2ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultFooter1ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultFooter2ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultFooter3ColumnJustification As MatrixPrinter.ReportLayout
        Public DefaultFooter4ColumnJustification As MatrixPrinter.ReportLayout
        Public Subheading1ColumnJustification() As MatrixPrinter.ReportLayout
        Public Subheading2ColumnJustification() As MatrixPrinter.ReportLayout
        Public Subheading3ColumnJustification() As MatrixPrinter.ReportLayout
        Public Subheading4ColumnJustification() As MatrixPrinter.ReportLayout
        Public BottomInfo1ColumnJustification() As MatrixPrinter.ReportLayout
        Public BottomInfo2ColumnJustification() As MatrixPrinter.ReportLayout
        Public Footer1ColumnJustification() As MatrixPrinter.ReportLayout
        Public Footer2ColumnJustification() As MatrixPrinter.ReportLayout
        Public Footer3ColumnJustification() As MatrixPrinter.ReportLayout
        Public Footer4ColumnJustification() As MatrixPrinter.ReportLayout
        Public DefaultColumnJustification As MatrixPrinter.ReportLayout
        Public ColumnJustification() As MatrixPrinter.ReportLayout
        Public NumRows As Integer
        ''' <summary>
        ''' Number of table columns; the title and highlight code indexes columns from 1 to this
        ''' value.
        ''' </summary>
        Public NumColumns As Integer
        ''' <summary>
        ''' Row count of ColumnTitles, counted from 1. MergeColumnTitles reassigns it after
        ''' trimming, and its last row is the one highlight lookups match against.
        ''' </summary>
        Public NumColumnTitleRows As Integer
        ''' <summary>
        ''' Indexed (row, column) from 1; MergeColumnTitles replaces it with a new array sized to
        ''' the trimmed row count.
        ''' </summary>
        Public ColumnTitles(,) As Object
        Public TableData(,) As Object
        Public Precision As Pass2023.Enums._Precision
        Public ReportTitleType As ReportTitleKind
        Public DefaultAutoDecimalFormat As DecimalFormatKind
        Public AutoDecimalFormat() As DecimalFormatKind
        Public VariableDecimalsWithinColumns As Boolean
        Public LinesPerBlock As Integer
        Public DontRearrangeTitles As Boolean
        Public ConvertNumericStringsToDouble As Boolean
        Public KeepReportTogetherOnOnePage As Boolean
        Public LinesOnReportAdjustment As Integer
        Public DoNotFormatTaggedValues As Boolean
        Public NumExtraTableHorizontalLineSegments As Integer
        Public DontPrintFirstPageLine As Boolean
        Public DontPrintLastPageLine As Boolean
        ''' <summary>
        ''' Column numbers to highlight, stored from index 0. AddHighlightedColumns appends to it,
        ''' or adopts the caller's array when it is Nothing.
        ''' </summary>
        Public HighlightedColumns() As Integer
        Public TableSubTitle As String
        Public FromMatPrint As Boolean
        Public BlockSize As Integer
        Public TextHold As String
    End Structure
End Module
