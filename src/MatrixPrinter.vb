Imports Microsoft.VisualBasic.CompilerServices

Partial Module MatrixPrinter

    ''' <summary>
    ''' Maps a (row, col) position of a symmetric matrix to a 1-based page and an in-page offset for
    ''' packed triangle storage of 32000 slots per page. The larger index picks the triangle row, so
    ''' (r, c) and (c, r) give the same slot. Example: row 3, col 2 gives index (9 − 3) \ 2 + 2 = 5,
    ''' then page 0, offset 6, returned page 1; an index of 40000 gives offset 40001 − 32000 = 8001
    ''' on returned page 2. All four arguments are ByRef, but only page and offset are written.
    ''' </summary>
    Public Sub GetPageAndOffset(ByRef row As Integer, ByRef col As Integer, ByRef page As Integer, ByRef offset As Integer)
        Dim index As Integer
        If row >= col Then
            ' row * row − row is always even, so the integer division is exact and counts the
            ' slots taken by earlier triangle rows.
            index = (row * row - row) \ 2 + col
        Else
            index = (col * col - col) \ 2 + row
        End If
        ' Int floors the quotient, so offsets run from 1 to 32000 within a page: index 31999 gives
        ' offset 32000 on page 1, and index 32000 gives offset 1 on page 2.
        page = CInt(Int(index / 32000.0#))
        offset = index + 1 - page * 32000
        page = page + 1
    End Sub


    ''' <summary>
    ''' Same mapping as GetPageAndOffset, except that any result beyond the first page has its
    ''' offset forced to 32000. Example: index 40000 returns page 2 with offset 32000 instead of
    ''' 8001.
    ''' </summary>
    Public Sub GetClampedPageAndOffset(ByRef row As Integer, ByRef col As Integer, ByRef page As Integer, ByRef offset As Integer)
        Dim index As Integer
        If row >= col Then
            index = (row * row - row) \ 2 + col
        Else
            index = (col * col - col) \ 2 + row
        End If
        page = CInt(Int(index / 32000.0#))
        offset = index + 1 - page * 32000
        page = page + 1
        If page > 1 Then
            offset = 32000
        End If
    End Sub


    ''' <summary>
    ''' Copies the leading block of A into a freshly sized B by taking the diagonal and then each
    ''' pair (i, j), (j, i) above it. Each entry is copied from its own position and nothing is
    ''' mirrored, so an asymmetric A stays asymmetric in B.
    ''' </summary>
    Public Sub CopySymmetric(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double)
        Dim i, j As Integer
        ' ReDim discards whatever B held and zero-fills it, so entries outside the copied range
        ' read 0.
        ReDim B(nra, nca)
        For i = 1 To nra
            B(i, i) = A(i, i)
            For j = i + 1 To nca
                B(i, j) = A(i, j)
                B(j, i) = A(j, i)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Copies the rectangle of rows firstRow to lastRow and columns firstCol to lastCol from A into
    ''' B. B is not resized, so it must already be large enough. When clearSmall is nonzero, entries
    ''' of A below Globals.Tolerance2 in magnitude are set to 0 in A itself before copying, so the
    ''' source matrix changes too. Example: if the tolerance were 1e-10, a value of 3e-12 would
    ''' become 0 in both arrays.
    ''' </summary>
    Public Sub CopyMatrixBlock(ByRef firstRow As Integer, ByRef lastRow As Integer, ByRef firstCol As Integer, ByRef lastCol As Integer, ByRef A(,) As Double, ByRef B(,) As Double, ByRef clearSmall As Integer)
        Dim i, j As Integer
        If clearSmall = 0 Then
            For i = firstRow To lastRow
                ' The HandleExpiredTrial call is keyed on the absolute row index, so it fires on
                ' rows 500, 1000 and so on, not on every 500th row copied.
                If i Mod 500 = 0 Then DataFileUtils.HandleExpiredTrial()
                For j = firstCol To lastCol
                    B(i, j) = A(i, j)
                Next
            Next
        Else
            For i = firstRow To lastRow
                If i Mod 500 = 0 Then DataFileUtils.HandleExpiredTrial()
                For j = firstCol To lastCol
                    If Math.Abs(A(i, j)) < Globals.Tolerance2 Then A(i, j) = 0.0#
                    B(i, j) = A(i, j)
                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' Resets printType to a deep copy of an all-default MatPrintType, so no array or ruler from a
    ''' previous use survives. It then gives ColFormat slots 0 to 10, so per-column formats can be
    ''' assigned without further sizing.
    ''' </summary>
    Public Sub LoadPrintDefaults(ByRef printType As MatPrintType)
        Dim blank As MatPrintType
        printType = CType(DataFileUtils.DeepClone(blank), MatPrintType)
        ReDim printType.ColFormat(10)
    End Sub


    ''' <summary>
    ''' Writes a numeric matrix as a paged report. Rows are taken in blocks of printType.MaxRows and
    ''' columns in blocks of printType.MaxColumns, and each block gets its own title, header lines,
    ''' data lines and footers through ArgumentBridge. Both block sizes must be positive, since a
    ''' For step of 0 never advances. printType.MatFormat chooses how data is addressed (0 means
    ''' packed pages through GetPageAndOffset, any other value plain (row, col)), while the separate
    ''' matFormat argument chooses how values are rendered. Cells holding −1.7E+308 are treated as
    ''' missing and passed on as DBNull.
    ''' </summary>
    Public Sub PrintMatrix(ByRef matFormat As Integer, ByRef printType As MatPrintType, ByRef data(,) As Double, ByRef rowLabels() As String, ByRef colHeads1() As String, ByRef colHeads2() As String, ByRef header As PanelObjects.HeType)
        Dim colIndex, j, lastCol, lastRow, firstCol, firstRow, justify, row As Integer
        Dim dataCol As Integer, dataRow As Integer
        Dim ruler As PanelObjects.RulerType
        Dim cellValue As Object
        ReDim ruler.TabPositions(20)
        ReDim ruler.Style(20)
        ruler.NumItems = 2
        ruler.TabPositions(1) = 3300.0F
        ruler.Style(1) = 2
        ruler.TabPositions(2) = 5555.0F
        ruler.Style(2) = 1
        header.FirstSectionTitle = 1
        ' Example: NumRows 25 with MaxRows 10 gives blocks starting at rows 1, 11 and 21, and the
        ' check below trims the last block to end at row 25.
        For firstRow = 1 To printType.NumRows Step printType.MaxRows ' For each set of rows on page
            If firstRow Mod 10 = 0 Then DataFileUtils.HandleExpiredTrial()
            lastRow = firstRow + printType.MaxRows - 1 ' Find last row to print.
            If lastRow > printType.NumRows Then lastRow = printType.NumRows
            For firstCol = 1 To printType.NumColumns Step printType.MaxColumns ' For each set of columns on page
                lastCol = firstCol + printType.MaxColumns - 1 ' Find last column to print.
                If lastCol > printType.NumColumns Then lastCol = printType.NumColumns

                ' Title and ruler are rewritten for every row/column block, so a wide matrix
                ' repeats its section title over each column slice.
                header.TitleRuler = printType.LabelRuler
                header.PageTitle = printType.Page
                ArgumentBridge.BuildHeaderRuler(header, 0)
                ArgumentBridge.ApplyTabStops(printType.LabelRuler, header)
                ArgumentBridge.ApplyTextStyles(header, 1, 1)
                ArgumentBridge.WriteTitle(printType.SectionTitle, 0, header)
                ArgumentBridge.WriteEmptyLine(header)
                ArgumentBridge.ApplyTextStyles(header, 0, 0)
                ArgumentBridge.ApplyTabStops(printType.LabelRuler, header)

                ' With one header line, colHeads1 is printed with underline and bold applied
                ' together. With two header lines, the first line is bold only and just the second
                ' is underlined; the second line uses CornerText2, FixedColumnLabel2 and
                ' colHeads2. Any other NumHeaders value prints no header line.
                If printType.NumHeaders = 1 Then
                    header.Underline = printType.UnderlineHeaders
                    header.Bold = printType.BoldHeaders
                    ArgumentBridge.FormatListItem(0, printType.CornerText1, 0, header)
                    If printType.FixedColumn <> 0 Then
                        ArgumentBridge.FormatListItem(1, printType.FixedColumnLabel1, 0, header)
                    End If
                    ' Headers are indexed by the absolute column j, so colHeads1 must cover
                    ' columns 1 to NumColumns. The last column in the block is passed justify 2
                    ' and the others 1, matching how data cells are sent below.
                    For j = firstCol To lastCol
                        If j = lastCol Then
                            justify = 2
                        Else
                            justify = 1
                        End If
                        ArgumentBridge.FormatListItem(justify, colHeads1(j), 0, header)
                    Next j
                    header.Underline = 0
                    header.Bold = 0
                ElseIf printType.NumHeaders = 2 Then
                    header.Underline = 0
                    header.Bold = printType.BoldHeaders
                    ArgumentBridge.FormatListItem(0, printType.CornerText1, 0, header)
                    If printType.FixedColumn <> 0 Then
                        ArgumentBridge.FormatListItem(1, printType.FixedColumnLabel1, 0, header)
                    End If
                    For j = firstCol To lastCol
                        If j = lastCol Then
                            justify = 2
                        Else
                            justify = 1
                        End If
                        ArgumentBridge.FormatListItem(justify, colHeads1(j), 0, header)
                    Next j
                    header.Underline = printType.UnderlineHeaders
                    ArgumentBridge.FormatListItem(0, printType.CornerText2, 0, header)
                    If printType.FixedColumn <> 0 Then
                        ArgumentBridge.FormatListItem(1, printType.FixedColumnLabel2, 0, header)
                    End If
                    For j = firstCol To lastCol
                        If j = lastCol Then
                            justify = 2
                        Else
                            justify = 1
                        End If
                        ArgumentBridge.FormatListItem(justify, colHeads2(j), 0, header)
                    Next j
                    header.Underline = 0
                    header.Bold = 0
                End If
                ' Switching to DataRuler here means header lines use the label tab stops and data
                ' lines use the data tab stops.
                ArgumentBridge.ApplyTabStops(printType.DataRuler, header)
                For row = firstRow To lastRow ' Now we loop on all lines to be printed at this time.
                    If row Mod 10 = 0 Then DataFileUtils.HandleExpiredTrial()
                    ' colIndex restarts at 0 for every row, so ColFormat is looked up by position
                    ' within the current column block (1, 2, ...) rather than by absolute column
                    ' number.
                    colIndex = 0
                    ArgumentBridge.FormatListItem(0, rowLabels(row), 0, header)
                    ' When FixedColumn is nonzero, data column 1 is printed after the row label on
                    ' every page, and the paged columns are read from j + FixedColumn. With
                    ' FixedColumn 1, block column j = 1 shows data column 2.
                    If printType.FixedColumn <> 0 Then
                        If printType.MatFormat = 0 Then
                            GetPageAndOffset(row, 1, dataRow, dataCol)
                        Else
                            dataRow = row
                            dataCol = 1
                        End If
                        cellValue = data(dataRow, dataCol)
                        If cellValue = -1.7E+308 Then cellValue = DBNull.Value
                        If printType.FixedColumnFormat > "" Then
                            ArgumentBridge.FormatListItem(1, NumberFormatter.FormatValue(cellValue, printType.FixedColumnFormat), printType.DoubleLines, header)
                        Else
                            ArgumentBridge.FormatListItem(1, cellValue, printType.DoubleLines, header)
                        End If
                    End If
                    For j = firstCol To lastCol
                        colIndex += 1
                        If printType.MatFormat = 0 Then
                            ' In packed format the (row, column) pair becomes (page, offset), and
                            ' these are used directly as the two array indices. The first
                            ' dimension of data must therefore reach the page count and the second
                            ' the largest offset used.
                            GetPageAndOffset(row, j + printType.FixedColumn, dataRow, dataCol)
                        Else
                            dataRow = row
                            dataCol = j + printType.FixedColumn
                        End If
                        If j = lastCol Then
                            justify = 2
                        Else
                            justify = 1
                        End If

                        cellValue = data(dataRow, dataCol)
                        If cellValue = -1.7E+308 Then cellValue = DBNull.Value

                        ' Case 0 prints every value, using its column format when one is set. Case
                        ' 1 does the same for missing and non-negative values, but passes a
                        ' negative value late-bound through a Math member named by a resource
                        ' string, formats the result and appends a resource suffix. Any other
                        ' matFormat value prints nothing for the cell, although the row label
                        ' still appears.
                        Select Case matFormat
                            Case 0
                                If printType.ColFormat(colIndex) > "" Then
                                    ArgumentBridge.FormatListItem(justify, NumberFormatter.FormatValue(cellValue, printType.ColFormat(colIndex)), printType.DoubleLines, header)
                                Else
                                    ArgumentBridge.FormatListItem(justify, cellValue, printType.DoubleLines, header)
                                End If
                            Case 1
                                ' The sentinel is tested on the raw array value because cellValue
                                ' has already become DBNull for missing cells.
                                If data(dataRow, dataCol) = -1.7E+308 Or data(dataRow, dataCol) >= 0.0# Then
                                    If printType.ColFormat(colIndex) > "" Then
                                        ArgumentBridge.FormatListItem(justify, NumberFormatter.FormatValue(cellValue, printType.ColFormat(colIndex)), printType.DoubleLines, header)
                                    Else
                                        ArgumentBridge.FormatListItem(justify, cellValue, printType.DoubleLines, header)
                                    End If
                                Else
                                    If printType.ColFormat(colIndex) > "" Then
                                        ' LateGet with copyBack lets the called member write its
                                        ' argument back; if it does, cellValue takes the new
                                        ' value, but only lateResult is formatted.
                                        Dim lateArgs() As Object = New Object() {cellValue}
                                        Dim copyBack() As Boolean = New Boolean() {True}
                                        Dim lateResult As Object = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), lateArgs, Nothing, Nothing, copyBack)
                                        If copyBack(0) Then cellValue = lateArgs(0)
                                        ArgumentBridge.FormatListItem(justify, NumberFormatter.FormatValue(lateResult, printType.ColFormat(colIndex)) & StringTable.GetResourceString(81221), printType.DoubleLines, header)
                                    Else
                                        ' Without a column format, the unformatted value is joined
                                        ' to the same suffix.
                                        ArgumentBridge.FormatListItem(justify, cellValue & StringTable.GetResourceString(81221), printType.DoubleLines, header)
                                    End If
                                End If
                        End Select
                    Next j
                Next row ' next line on the page
                ' Footers print after every block, each only when it is non-empty; Footer5 and
                ' Footer6 are not written here.
                If printType.Footer1 > "" Then ArgumentBridge.WriteField(printType.Footer1, 0, header)
                If printType.Footer2 > "" Then ArgumentBridge.WriteField(printType.Footer2, 0, header)
                If printType.Footer3 > "" Then ArgumentBridge.WriteField(printType.Footer3, 0, header)
                If printType.Footer4 > "" Then ArgumentBridge.WriteField(printType.Footer4, 0, header)
            Next firstCol
        Next firstRow
    End Sub


    ''' <summary>
    ''' Returns how many lines fit on a page: the usable height (Globals.Options2.Height minus
    ''' margin, reserved space and header height) divided by lineHeight, floored, minus one line,
    ''' and never below 0. Example: height 15000, margin 1000, reserved 2000, header 1000 and
    ''' lineHeight 250 give 11000 / 250 = 44, so 43 rows. lineHeight must be nonzero.
    ''' </summary>
    Public Function ComputeRowsPerPage(ByRef reserved As Integer, ByRef lineHeight As Integer, ByRef headerHeight As Integer) As Integer
        Dim rows As Integer
        rows = CInt(Int((Globals.Options2.Height - Globals.Options2.Margin - reserved - headerHeight) / lineHeight) - 1)
        If rows < 0 Then rows = 0
        Return rows
    End Function


    ''' <summary>
    ''' Prints a grid of objects as a one-section table. It fills a MatPrintSpec from the arguments,
    ''' lets BuildPrintType turn it into print settings and a layout grid, and then releases the
    ''' spec's arrays. cells is read from index 1 in both dimensions, and its upper bounds give the
    ''' row and column counts. A Nothing rowLabels makes BuildPrintType take the first data column
    ''' as row labels, and a Nothing or empty columnLabels hides the column headers.
    ''' </summary>
    Public Sub PrintMatrix(ByVal title As String,
                           ByVal rowLabels() As Object,
                           ByVal columnLabels() As Object,
                           ByVal cells(,) As Object,
                           ByVal cornerCount As Integer,
                           ByVal cornerTexts() As Object,
                           ByRef header As PanelObjects.HeType,
                           Optional ByVal treeTitle As String = "",
                           Optional ByVal headerFlag As Boolean = False,
                           Optional ByVal justify As ReportLayout = ReportLayout.Left,
                           Optional ByVal widthMode As ColumnWidthMode = ColumnWidthMode.Automatic,
                           Optional ByVal customWidths As String = "",
                           Optional ByVal ignoreWidths As Boolean = False,
                           Optional ByVal showInTree As Boolean = True)
        Dim spec As MatPrintSpec
        Dim numCols As Integer
        Dim numRows As Integer = cells.GetUpperBound(0)
        numCols = cells.GetUpperBound(1)
        ' PrepareGridValues receives the cells before anything is copied, so whatever it does to
        ' them is what the spec clones below.
        ArgumentBridge.PrepareGridValues(numRows, numCols, Nothing, ArgumentBridge.DecimalFormatKind.Minus1, False, cells)
        spec.SectionTitle2 = title
        spec.SectionTreeTitle = treeTitle
        spec.HiddenFromTree = Not showInTree
        ' ReportLayout is stored as its integer value; BuildPrintType later adds 1 to it.
        spec.ColumnJustify = CInt(justify)
        spec.ColumnWidthType2 = widthMode
        spec.BoldColumnLabels2 = True
        spec.BoldHeaders2 = True
        ' CInt(True) is −1 in Visual Basic, so these integer flags hold −1 or 0, and
        ' BuildPrintType tests HeaderFlag only against 0.
        spec.IgnoreColumnWidths = CInt(ignoreWidths)
        spec.HeaderFlag = CInt(headerFlag)
        If spec.ColumnWidthType2 = ColumnWidthMode.Custom Then
            spec.CustomWidthSpec = customWidths
        End If
        ' SetDimensions allocates RowLabelValues, ColumnLabels and one section sized to the grid;
        ' the assignments below replace some of these fresh arrays with copies of the caller's.
        spec.SetDimensions(1, numRows, numCols)
        If rowLabels IsNot Nothing Then
            ' Array.Clone gives the spec its own array, so BuildPrintType can rearrange entries
            ' without reordering the caller's array.
            spec.RowLabelValues = CType(rowLabels.Clone(), Object())
        Else
            spec.RowLabelValues = Nothing
        End If
        If columnLabels IsNot Nothing Then
            If columnLabels.Length > 0 Then
                spec.HideColumnHeaders2 = 0
                spec.ColumnLabels = CType(columnLabels.Clone(), Object())
            Else
                spec.HideColumnHeaders2 = 1
            End If
        Else
            spec.HideColumnHeaders2 = 1
        End If
        ' Cloning cells matters because BuildPrintType may shift columns left when it takes row
        ' labels from the first column.
        spec.Sections(1).Cells = CType(cells.Clone(), Object(,))
        spec.CornerTextCount = cornerCount
        ' CornerTextCount decides how many entries BuildPrintType reads from CornerTexts, starting
        ' at index 1.
        spec.CornerTexts = CType(cornerTexts, String())
        BuildPrintType(spec, header)
        ' Resetting to zero sizes drops the large arrays held by the spec once printing has
        ' finished.
        spec.SetDimensions(0, 0, 0)
    End Sub


    ''' <summary>
    ''' Converts a MatPrintSpec into a MatPrintType and MatPrintExtraType pair plus a cell grid, and
    ''' calls PrintMatrixGrid with them. spec arrives ByVal, so changes to its scalar fields
    ''' (SectionCount, NumColumns2) and a newly allocated RowLabelValues stay local. Element writes
    ''' into arrays it shares with the caller, such as shifting cells left, are visible to the
    ''' caller.
    ''' </summary>
    Public Sub BuildPrintType(ByVal spec As MatPrintSpec, ByRef header As PanelObjects.HeType)
        Dim extra As MatPrintExtraType
        Dim printType As MatPrintType
        Dim widthTexts() As String
        Dim grid(0, 0) As Object
        Dim i, j, widthCount As Integer
        ' Starting from LoadPrintDefaults means every field not set below keeps its default, such
        ' as MaxRows, FixedColumn and the ColFormat entries.
        LoadPrintDefaults(printType)
        ' At least one section is assumed. RowsPerCell is the number of grid lines per data row:
        ' one per section, plus one when double spacing. Example: two sections with DoubleSpace2
        ' set give 3.
        spec.SectionCount = MathHelper.MaxOf(1, spec.SectionCount)
        printType.RowsPerCell = spec.SectionCount
        If spec.DoubleSpace2 Then
            printType.RowsPerCell += 1
        End If
        printType.DoubleSpace = Math.Abs(CInt(spec.DoubleSpace2))
        ' SkipTotal is 0 when totals are shown and 1 otherwise; it also decides whether the label
        ' ruler gets a tab for the total column.
        If spec.ShowTotal Then
            printType.SkipTotal = 0
        Else
            printType.SkipTotal = 1
        End If
        printType.HideColumnHeaders = spec.HideColumnHeaders2
        ' A nonzero HeaderFlag forces two header lines. Otherwise HeaderStyle 0 or 1 gives one
        ' line and any other value gives two. FillPrintGrid reads NumHeaders to decide whether to
        ' split each column label into two parts.
        If spec.HeaderFlag = 0 Then
            Select Case spec.HeaderStyle
                Case 0, 1
                    printType.NumHeaders = 1
                Case Else
                    printType.NumHeaders = 2
            End Select
        Else
            printType.NumHeaders = 2
        End If
        ' Without row labels, a single-section table takes its first column as labels: the corner
        ' title becomes the first column label, data and column labels shift one column left, and
        ' NumColumns2 drops by one. Example: columns Name, A, B become labels from Name with data
        ' columns A and B. The last column keeps its old values but falls outside the reduced
        ' count. With several sections, rows are instead numbered 1 to NumRows2 under a resource
        ' corner title.
        If spec.RowLabelValues Is Nothing Then
            ReDim spec.RowLabelValues(spec.NumRows2)
            If spec.SectionCount = 1 Then
                ' With no columns there is nothing to take labels from, so the freshly sized label
                ' array keeps its empty entries.
                If spec.NumColumns2 > 0 Then
                    ' The first data column becomes the row labels
                    spec.CornerTitle = CStr(spec.ColumnLabels(1))
                    For i = 1 To spec.NumRows2
                        spec.RowLabelValues(i) = spec.Sections(1).Cells(i, 1)
                    Next i
                    For i = 1 To spec.NumRows2
                        For j = 1 To spec.NumColumns2 - 1
                            spec.Sections(1).Cells(i, j) = spec.Sections(1).Cells(i, j + 1)
                        Next j
                    Next i
                    For j = 1 To spec.NumColumns2 - 1
                        spec.ColumnLabels(j) = spec.ColumnLabels(j + 1)
                    Next j
                    spec.NumColumns2 -= 1
                End If
            Else
                spec.CornerTitle = StringTable.GetResourceString(168453)
                For i = 1 To spec.NumRows2
                    spec.RowLabelValues(i) = i
                Next i
            End If
        End If
        ' The grid is filled after the label shift, so FillSectionCells already sees the reduced
        ' column count.
        FillSectionCells(spec, grid, printType)
        ' extra.RowLabels gets one entry per section, copied from RowLabels2 starting at index 1.
        ' NumRowLabels 0 means no extra label column, which the ruler count and Style(0) below
        ' depend on.
        If spec.RowLabels2 IsNot Nothing Then
            extra.NumRowLabels = spec.SectionCount
            ReDim extra.RowLabels(extra.NumRowLabels)
            For i = 1 To extra.NumRowLabels
                extra.RowLabels(i) = spec.RowLabels2(i)
            Next i
        Else
            extra.NumRowLabels = 0
            ReDim extra.RowLabels(extra.NumRowLabels)
        End If
        printType.NumRows = spec.NumRows2
        printType.NumColumns = spec.NumColumns2
        ' Boolean-to-Integer conversion gives −1 for True, so these print flags hold −1 or 0.
        printType.BoldHeaders = CInt(spec.BoldHeaders2)
        printType.UnderlineHeaders = CInt(spec.UnderlineHeaders2)
        printType.BoldColumnLabels = CInt(spec.BoldColumnLabels2)
        printType.BoldRowLabels = CInt(spec.BoldRowLabels2)
        ' In the PrintMatrix above, a nonzero MatFormat means plain (row, col) addressing.
        ' DoubleLines is set to 1 unconditionally for grid output.
        printType.UnderlineNextToLast = 1
        printType.MatFormat = 1
        printType.DoubleLines = 1
        printType.SectionTitle = spec.SectionTitle2
        printType.SectionTreeTitleAdd = spec.SectionTreeTitle
        extra.NotInTree = spec.HiddenFromTree
        printType.SectionSubTitle = spec.SectionSubTitle2
        ' Corner texts and footers are read from index 1, and each is copied only when the count
        ' reaches it, so at most five corner texts and four footers are taken.
        If spec.CornerTextCount >= 1 Then printType.CornerText1 = spec.CornerTexts(1)
        If spec.CornerTextCount >= 2 Then printType.CornerText2 = spec.CornerTexts(2)
        If spec.CornerTextCount >= 3 Then printType.CornerText3 = spec.CornerTexts(3)
        If spec.CornerTextCount >= 4 Then printType.CornerText4 = spec.CornerTexts(4)
        If spec.CornerTextCount >= 5 Then printType.CornerText5 = spec.CornerTexts(5)
        If spec.FooterCount >= 1 Then printType.Footer1 = spec.Footers(1)
        If spec.FooterCount >= 2 Then printType.Footer2 = spec.Footers(2)
        If spec.FooterCount >= 3 Then printType.Footer3 = spec.Footers(3)
        If spec.FooterCount >= 4 Then printType.Footer4 = spec.Footers(4)
        ' ReportLayout Left, Center and Right (0, 1, 2) become 1, 2 and 3, and Inherit (−1)
        ' becomes 0.
        extra.ColumnJustifyType = spec.ColumnJustify + 1
        extra.ColumnWidthType = CInt(spec.ColumnWidthType2)
        printType.IgnoreColumnHeaderWidths = spec.IgnoreColumnWidths
        ' The custom width list is split by SplitItems into 1-based texts. Each is read as a
        ' number of inches, its sign is dropped, and the result is stored in twips. Example: "1.5"
        ' becomes 2160.
        If spec.ColumnWidthType2 = ColumnWidthMode.Custom Then
            widthCount = SeriesSpecParser.SplitItems(spec.CustomWidthSpec, widthTexts)
            ReDim extra.CustomColumnWidths(widthCount)
            For i = 1 To widthCount
                extra.CustomColumnWidths(i) = CSng(InchesToTwips(Math.Abs(MathHelper.ParseNumber(widthTexts(i)))))
            Next i
        End If
        ' The tab count passes 13 and the number of columns, plus one for a row-label column and
        ' one for a total column, to MathHelper.LimitOf; this is the same computation as
        ' MatPrintType.ApplyLabelRuler.
        printType.LabelRuler.NumItems = MathHelper.LimitOf(13, printType.NumColumns + If(extra.NumRowLabels > 0, 1, 0) + If(printType.SkipTotal <> 0, 0, 1))
        ReDim printType.LabelRuler.TabPositions(printType.LabelRuler.NumItems)
        ReDim printType.LabelRuler.Style(printType.LabelRuler.NumItems)
        ' Style(0) is fixed at 1 when there are extra row labels, and otherwise follows the column
        ' justification like the other tabs. Tab positions are left at 0 here.
        If extra.NumRowLabels = 0 Then
            printType.LabelRuler.Style(0) = extra.ColumnJustifyType
        Else
            printType.LabelRuler.Style(0) = 1
        End If
        For i = 1 To printType.LabelRuler.NumItems
            printType.LabelRuler.Style(i) = extra.ColumnJustifyType
        Next i
        ' The page title comes from header, so PrintMatrixGrid receives the caller's current page
        ' settings.
        printType.Page = header.PageTitle
        PrintMatrixGrid(printType, extra, grid, header)
    End Sub


    ''' <summary>
    ''' Fills the shared grid one section at a time, passing each section's RowHeadings as row
    ''' totals, ColumnHeadings as column totals and Label as the grand total. Section 1 must come
    ''' first because FillPrintGrid allocates the grid only for section 1.
    ''' </summary>
    Friend Sub FillSectionCells(ByVal spec As MatPrintSpec, ByRef grid(,) As Object, ByRef printType As MatPrintType)
        Dim section As Integer
        For section = 1 To spec.SectionCount
            FillPrintGrid(section, spec.NumRows2, spec.NumColumns2, spec.Sections(section).Cells, spec.ShowTotal, spec.Sections(section).RowHeadings, spec.Sections(section).ColumnHeadings, spec.Sections(section).Label, spec.CornerTitle, spec.RowLabelValues, spec.ColumnHeading2, spec.ColumnLabels, grid, printType)
        Next section
    End Sub


    Friend Sub FillPrintGrid(ByVal section As Integer, ByVal numRows As Integer, ByVal numCols As Integer, ByVal cells(,) As Object, ByVal showTotal As Boolean, ByVal rowTotals() As Object, ByVal columnTotals() As Object, ByVal grandTotal As Object, ByVal cornerTitle As String, ByVal rowLabels() As Object, ByVal columnHeading As String, ByVal columnLabels() As Object, ByRef grid(,) As Object, ByRef printType As MatPrintType)
        Dim rowCount As Integer = numRows + 1 + If(showTotal, 1, 0)
        Dim lastCol As Integer = numCols + If(showTotal, 1, 0)
        Dim lastRow As Integer = printType.RowsPerCell * rowCount
        Dim label As Object, upper As Object = Nothing, lower As Object = Nothing
        Dim cornerLabel As Object, cornerUpper As Object = Nothing, cornerLower As Object = Nothing
        Dim i, j As Integer
        If section = 1 Then
            ' ReDim clears the grid, so calling this again with section 1 discards the sections
            ' already placed.
            ReDim grid(lastRow, lastCol)
            printType.ColumnHeading = columnHeading
            If printType.NumHeaders = 2 Then
                For j = 1 To numCols
                    label = columnLabels(j)
                    NumberFormatter.SplitLabel(label, upper, lower)
                    grid(1, j) = upper
                    grid(0, j) = lower
                Next j
            Else
                For j = 1 To numCols
                    grid(1, j) = columnLabels(j)
                Next j
            End If
            If showTotal Then
                grid(1, numCols + 1) = StringTable.GetResourceString(103608)
            End If
            If printType.NumHeaders = 2 Then
                cornerLabel = cornerTitle
                NumberFormatter.SplitLabel(cornerLabel, cornerUpper, cornerLower)
                grid(1, 0) = cornerUpper
                grid(0, 0) = cornerLower
            Else
                grid(1, 0) = cornerTitle
            End If
            For i = 1 To numRows
                ' The label sits on the first line of its row group, the line section 1 uses;
                ' other sections' lines get no label.
                grid(i + 1 + (printType.RowsPerCell - 1) * (i - 1), 0) = rowLabels(i)
            Next i
            If showTotal Then
                ' The total label shares the first total line, numRows × RowsPerCell + 2, with
                ' section 1's column totals.
                grid(numRows * printType.RowsPerCell + 1 + 1, 0) = StringTable.GetResourceString(103608)
            End If
        End If
        For i = 1 To numRows
            For j = 1 To numCols
                ' Same offset formula as the labels, with section in place of 1: i + section +
                ' (RowsPerCell − 1)(i − 1).
                grid(i + section + (printType.RowsPerCell - 1) * (i - 1), j) = cells(i, j)
            Next j
        Next i
        If showTotal Then
            For i = 1 To numRows
                grid(i + section + (printType.RowsPerCell - 1) * (i - 1), numCols + 1) = rowTotals(i)
            Next i
            For j = 1 To numCols
                grid(numRows * printType.RowsPerCell + section + 1, j) = columnTotals(j)
            Next j
            grid(numRows * printType.RowsPerCell + section + 1, numCols + 1) = grandTotal
        End If
    End Sub


    ''' <summary>
    ''' Works out the horizontal extent of columns first to last from the tab stops in source and
    ''' the measured widths. A tab of style 0 or 1 marks a column's left edge and style 2 its right
    ''' edge. target gets one centred tab (style 3) at the midpoint, and the span width is returned.
    ''' Example without row labels: tab 0 at 1000 with style 1 and tab 2 at 5000 with style 2 give
    ''' edges 1000 and 5000, a tab at 3000 and a return of 4000. Any other style leaves that edge at
    ''' 0.
    ''' </summary>
    Public Function ComputeRulerSpan(ByVal first As Integer, ByVal last As Integer, ByVal widths() As Single, ByRef rowLabelCount As Integer, ByRef source As PanelObjects.RulerType, ByRef target As PanelObjects.RulerType, ByRef printType As MatPrintType) As Double
        target.NumItems = 2
        ReDim target.TabPositions(2)
        ReDim target.Style(2)
        Dim rightEdge As Single
        Dim firstTab, firstWidth, lastTab, lastWidth As Integer
        ' Tab indexes count from the first printed column, while width indexes use the absolute
        ' column; a row-label column shifts both by one.
        If rowLabelCount > 0 Then
            firstTab = 1
            lastTab = firstTab + last - first
            firstWidth = first + 1
            lastWidth = last + 1
        Else
            firstTab = 0
            lastTab = firstTab + last - first
            firstWidth = first
            lastWidth = last
        End If
        Dim leftEdge As Single
        Select Case source.Style(firstTab)
            Case 0, 1
                leftEdge = source.TabPositions(firstTab)
            Case 2
                leftEdge = source.TabPositions(firstTab) - widths(firstWidth)
        End Select
        Select Case source.Style(lastTab)
            Case 0, 1
                rightEdge = source.TabPositions(lastTab) + widths(lastWidth)
            Case 2
                rightEdge = source.TabPositions(lastTab)
        End Select
        target.TabPositions(0) = (leftEdge + rightEdge) / 2.0F
        target.Style(0) = 3
        Return rightEdge - leftEdge
    End Function


    ''' <summary>
    ''' Returns GetInchOffset converted to twips at 1440 per inch.
    ''' </summary>
    Public Function GetTwipOffset(ByVal addHalf As Boolean) As Single
        Return CSng(InchesToTwips(GetInchOffset(addHalf)))
    End Function


    ''' <summary>
    ''' Takes the column width from ArgumentBridge, subtracts one inch, and adds half an inch when
    ''' addHalf is set. Example: a width of 3 gives 2, or 2.5 with addHalf.
    ''' </summary>
    Public Function GetInchOffset(ByVal addHalf As Boolean) As Single
        Dim offset As Single = CSng(ArgumentBridge.GetColumnWidth() - 1.0#)
        If addHalf Then
            offset = CSng(offset + 0.5)
        End If
        Return offset
    End Function


    ''' <summary>
    ''' A twip is 1/1440 inch, so 1.5 inches give 2160 twips.
    ''' </summary>
    Public Function InchesToTwips(ByVal inches As Double) As Double
        Return inches * 1440.0#
    End Function


    Public Function TwipsToInches(ByVal twips As Double) As Double
        Return twips / 1440.0#
    End Function


    Public Sub MeasureColumnWidths(ByRef widths() As Single,
                                   ByRef cells(,) As Object,
                                   ByRef rowLabelCount As Integer,
                                   ByRef rowLabels() As String,
                                   ByRef cornerTitle1 As String,
                                   ByRef cornerTitle2 As String,
                                   Optional ByVal boldRowLabels As Boolean = True,
                                   Optional ByVal boldColumnHeadings As Boolean = True,
                                   Optional ByVal boldCorner As Boolean = True,
                                   Optional ByVal hideHeadings As Boolean = False)
        Dim width As Single
        Dim regularFont As Font
        Dim canvas As Graphics
        Dim boldFont As Font
        Dim lastCol As Integer
        Dim lastRow As Integer = cells.GetUpperBound(0)
        lastCol = cells.GetUpperBound(1)
        Dim table(lastRow, lastCol) As Object
        canvas = Globals.SecondaryOutputForm.CreateGraphics()
        Try
        boldFont = New Font(Globals.FontSettings.Font.FontName, CSng(Globals.FontSettings.Font.Size), FontStyle.Bold)
        regularFont = New Font(Globals.FontSettings.Font.FontName, CSng(Globals.FontSettings.Font.Size), FontStyle.Regular)
        Dim i, j As Integer
        If rowLabelCount > 0 Then
            ' moves row labels into column 1 and shifts the data one column right
            lastCol += 1
            ReDim table(lastRow, lastCol)
            For j = lastCol - 1 To 1 Step -1
                For i = 0 To lastRow
                    table(i, j + 1) = cells(i, j)
                Next i
            Next j
            For i = 0 To lastRow
                table(i, 0) = cells(i, 0)
            Next i
            For i = 1 To rowLabelCount
                ' Label i goes on line i + 1, the same line FillPrintGrid uses for row i when
                ' RowsPerCell is 1.
                table(i + 1, 1) = rowLabels(i)
            Next i
            table(0, 1) = cornerTitle1
            table(1, 1) = cornerTitle2
        Else
            For j = 0 To lastCol
                For i = 0 To lastRow
                    table(i, j) = cells(i, j)
                Next i
            Next j
        End If
        ' ReDim zeroes the widths, so each column's running maximum starts at 0 and an empty
        ' column ends at 0.
        ReDim widths(lastCol)
        For j = 0 To lastCol
            For i = 0 To lastRow
                If table(i, j) IsNot Nothing Then
                    width = 0.0F
                    If (i = 0 Or i = 1) And j = 0 Then
                        ' corner
                        If Not hideHeadings Then
                            If boldCorner Then
                                width = canvas.MeasureString(CStr(table(i, j)), boldFont).Width
                            Else
                                width = canvas.MeasureString(CStr(table(i, j)), regularFont).Width
                            End If
                        End If
                    ElseIf i = 0 Or i = 1 Then
                        ' column heading
                        If Not hideHeadings Then
                            If boldColumnHeadings Then
                                width = canvas.MeasureString(CStr(table(i, j)), boldFont).Width
                            Else
                                width = canvas.MeasureString(CStr(table(i, j)), regularFont).Width
                            End If
                        End If
                    ElseIf j = 0 Then
                        ' row label
                        If boldRowLabels Then
                            width = canvas.MeasureString(CStr(table(i, j)), boldFont).Width
                        Else
                            width = canvas.MeasureString(CStr(table(i, j)), regularFont).Width
                        End If
                    Else
                        ' data
                        width = canvas.MeasureString(CStr(table(i, j)), regularFont).Width
                    End If
                    If width > widths(j) Then widths(j) = width
                End If
            Next i
            ' MeasureString returns sizes in the Graphics page units. The column maximum is
            ' truncated to an integer, passed through DataFileUtils.UnscaleYFromDevice, and the
            ' result is converted from inches to twips.
            widths(j) = CSng(InchesToTwips(DataFileUtils.UnscaleYFromDevice(CInt(widths(j)))))
        Next j ' next column
        ' Only the label column's width is handed to AdjustIndentOffset.
        ArgumentBridge.AdjustIndentOffset(widths(0))
        Finally
            If boldFont IsNot Nothing Then boldFont.Dispose()
            If regularFont IsNot Nothing Then regularFont.Dispose()
            canvas.Dispose()
        End Try
        ' Shrinking the local table releases the copy as soon as measuring ends.
        ReDim table(0, 0)
    End Sub


    Public Function IsEmptyLine(ByVal index As Integer, ByRef table(,) As Object, ByVal first As Integer, ByVal last As Integer, ByVal rowOrCol As Integer) As Boolean
        Dim text As String
        Dim i As Integer
        IsEmptyLine = True
        If rowOrCol = 0 Then
            text = CStr(table(index, 0))
        Else
            text = CStr(table(0, index))
        End If
        If text <> "" Then
            IsEmptyLine = False
        End If
        For i = first To last
            If rowOrCol = 0 Then
                text = CStr(table(index, i))
            Else
                text = CStr(table(i, index))
            End If
            If text <> "" Then
                IsEmptyLine = False
                Exit For
            End If
        Next i
    End Function


    ''' <summary>
    ''' With nxy 0, computes C = A·B for A of nra × nca and B of nca × ncb. With any other nxy,
    ''' computes C = Aᵀ·B for A of nra × nca and B of nra × ncb, giving nca × ncb. C is resized
    ''' first, and ReDim's zero fill is what lets the += sums start from 0.
    ''' </summary>
    Public Sub MultiplyMatrices(ByRef nxy As Integer, ByRef nra As Integer, ByRef nca As Integer, ByRef ncb As Integer, ByRef a(,) As Double, ByRef b(,) As Double, ByRef c(,) As Double)
        Dim i, j, k, r, s As Integer
        If nxy = 0 Then ' XY
            ReDim c(nra, ncb)
            For i = 1 To nra
                For j = 1 To ncb
                    For k = 1 To nca
                        c(i, j) += a(i, k) * b(k, j)
                    Next
                Next
            Next
        Else ' YX
            ReDim c(nca, ncb)
            For r = 1 To nca
                For s = 1 To ncb
                    For k = 1 To nra
                        c(r, s) += a(k, r) * b(k, s)
                    Next
                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' Gives the same products as MultiplyMatrices, but sums each entry in a local variable and
    ''' fills C column by column, so each entry of C is written once.
    ''' </summary>
    Public Sub MultiplyMatricesAccumulate(ByRef nxy As Integer, ByRef nra As Integer, ByRef nca As Integer, ByRef ncb As Integer, ByRef a(,) As Double, ByRef b(,) As Double, ByRef c(,) As Double)
        Dim sum As Double
        Dim i, j, k, r, s As Integer
        If nxy = 0 Then ' XY
            ReDim c(nra, ncb)
            For j = 1 To ncb
                For i = 1 To nra
                    sum = 0.0#
                    For k = 1 To nca
                        sum = sum + a(i, k) * b(k, j)
                    Next
                    c(i, j) = sum
                Next
            Next
        Else ' YX
            ReDim c(nca, ncb)
            For s = 1 To ncb
                For r = 1 To nca
                    sum = 0.0#
                    For k = 1 To nra
                        sum = sum + a(k, r) * b(k, s)
                    Next
                    c(r, s) = sum
                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' Computes C = Aᵀ·Bᵀ·A for A of nra × nca and B of nra × nra, each entry as the double sum of
    ''' A(k,i)·B(l,k)·A(l,j). Only entries with j ≥ i are summed and then mirrored, so C equals that
    ''' product when the product is symmetric, as it is for a symmetric B. nxy = −1 negates the
    ''' result. Terms with A(k,i) = 0 are skipped because their whole inner sum would be 0.
    ''' </summary>
    Public Sub SandwichProduct(ByRef nxy As Integer, ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double, ByRef C(,) As Double)
        Dim sum, aik As Double
        Dim i, j, k, l As Integer
        ReDim C(nca, nca)
        For i = 1 To nca
            For j = i To nca
                sum = 0.0#
                For k = 1 To nra
                    aik = A(k, i) ' brings A(k,i) to outer loop
                    If aik <> 0.0# Then
                        For l = 1 To nra
                            sum += aik * A(l, j) * B(l, k)
                        Next
                    End If
                Next
                If nxy = -1 Then
                    C(i, j) = -sum
                Else
                    C(i, j) = sum
                End If
                C(j, i) = C(i, j)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Same computation as SandwichProduct, with a HandleExpiredTrial call for each outer row when
    ''' nca exceeds 10.
    ''' </summary>
    Public Sub SandwichProductChecked(ByRef nxy As Integer, ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double, ByRef C(,) As Double, ByRef Pb As Pass2023.PanelFrm)
        Dim sum, bik As Double
        Dim i, j, k, l As Integer
        ReDim C(nca, nca)
        For i = 1 To nca
            If nca > 10 Then DataFileUtils.HandleExpiredTrial()
            For j = i To nca
                sum = 0.0#
                For k = 1 To nra
                    bik = A(k, i) ' brings A(k,i) to outer loop
                    If bik <> 0.0# Then
                        For l = 1 To nra
                            sum += bik * A(l, j) * B(l, k)
                        Next
                    End If
                Next
                If nxy = -1 Then
                    C(i, j) = -sum
                Else
                    C(i, j) = sum
                End If
                C(j, i) = C(i, j)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Computes C = A·B·Aᵀ for A of nra × nca and B of nca × nca, each entry as the double sum of
    ''' A(i,k)·B(k,l)·A(j,l). Every entry is computed and none is mirrored, so a nonsymmetric B is
    ''' handled.
    ''' </summary>
    Public Sub MultiplyByTranspose(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double, ByRef C(,) As Double)
        Dim sum, Aij As Double
        Dim i, j, k, l As Integer
        ReDim C(nra, nra)
        For i = 1 To nra
            For j = 1 To nra
                sum = 0.0#
                For k = 1 To nca
                    Aij = A(i, k) ' brings A(i,k) to outer loop
                    For l = 1 To nca
                        sum += Aij * A(j, l) * B(k, l)
                    Next
                Next
                C(i, j) = sum
            Next
        Next
    End Sub


    ''' <summary>
    ''' Same product as MultiplyByTranspose, skipping each k where A(i,k) is 0, which changes no
    ''' sum.
    ''' </summary>
    Public Sub MultiplyByTransposeSkipZero(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double, ByRef C(,) As Double)
        Dim sum, Aij As Double
        Dim i, j, k, l As Integer
        ReDim C(nra, nra)
        For i = 1 To nra
            For j = 1 To nra
                sum = 0.0#
                For k = 1 To nca
                    Aij = A(i, k) ' brings A(i,k) to outer loop
                    If Aij <> 0.0# Then
                        For l = 1 To nca
                            sum += Aij * A(j, l) * B(k, l)
                        Next
                    End If
                Next
                C(i, j) = sum
            Next
        Next
    End Sub


    ''' <summary>
    ''' Computes B = A·Aᵀ (nra × nra) by accumulating into the zero-filled B; every entry is summed
    ''' even though the result is symmetric.
    ''' </summary>
    Public Sub GramMatrix(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double)
        Dim i, j, k As Integer
        ReDim B(nra, nra)
        For i = 1 To nra
            For j = 1 To nra
                For k = 1 To nca
                    B(i, j) += A(i, k) * A(j, k)
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' Computes B = Aᵀ·A (nca × nca); each pair with i ≤ j is summed once and written to both (i,
    ''' j) and (j, i).
    ''' </summary>
    Public Sub TransposeGram(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double)
        Dim i, j, k As Integer
        Dim sum As Double
        ReDim B(nca, nca)
        For i = 1 To nca
            For j = i To nca
                sum = 0.0#
                For k = 1 To nra
                    sum += A(k, j) * A(k, i)
                Next
                B(j, i) = sum
                B(i, j) = sum
            Next
        Next
    End Sub


    ''' <summary>
    ''' nra is a mode here, not a row count. Mode 0 gives C = A·B with A of nca × ncb and B of
    ''' length ncb. Mode 1 gives C = Aᵀ·B with A of nca × ncb and B of length nca. Mode 2 gives C(1)
    ''' = Bᵀ·A·B. Each mode first lists B's nonzero indices in kp and then sums only over those.
    ''' Example: B = (0, 2, 0, 3) gives kp = (2, 4) and jp = 2. Any other mode leaves C as passed.
    ''' </summary>
    Public Sub MultiplySparseVector(ByRef nra As Integer, ByRef nca As Integer, ByRef ncb As Integer, ByRef A(,) As Double, ByRef B() As Double, ByRef C() As Double)
        Dim i, j, k, kp(), l, jp As Integer
        Dim sum As Double
        Select Case nra
            Case 0
                ReDim C(nca)
                ReDim kp(ncb)
                jp = 0
                For k = 1 To ncb
                    ' Using a Double as a condition treats any nonzero value as True, so only
                    ' exact zeros are dropped.
                    If B(k) Then jp += 1 : kp(jp) = k
                Next
                For i = 1 To nca
                    sum = 0.0#
                    For j = 1 To jp
                        k = kp(j)
                        sum += A(i, k) * B(k)
                    Next
                    C(i) = sum
                Next
            Case 1
                ReDim C(ncb)
                ReDim kp(nca)
                jp = 0
                For k = 1 To nca
                    If B(k) Then jp += 1 : kp(jp) = k
                Next
                For i = 1 To ncb
                    sum = 0.0#
                    For j = 1 To jp
                        k = kp(j)
                        sum += A(k, i) * B(k)
                    Next
                    C(i) = sum
                Next
            Case 2
                ReDim C(1)
                ReDim kp(nca)
                jp = 0
                For k = 1 To nca
                    If B(k) Then jp += 1 : kp(jp) = k
                Next
                sum = 0.0#
                For i = 1 To jp
                    j = kp(i)
                    For k = 1 To jp
                        l = kp(k)
                        sum += B(j) * B(l) * A(j, l)
                    Next
                Next
                C(1) = sum
        End Select
    End Sub


    ''' <summary>
    ''' Sums B(k)·B(l)·C(k, l) over the nonzero entries of B, giving Bᵀ·C·B for an nra-element
    ''' vector; nra below 1 gives 0.
    ''' </summary>
    Public Sub QuadraticFormSparse(ByRef nra As Integer, ByRef B() As Double, ByRef C(,) As Double, ByRef sum As Double)
        Dim i, j, k, l, jp As Integer
        sum = 0.0#
        If nra < 1 Then sum = 0.0# : Exit Sub
        Dim vekt(nra) As Integer
        jp = 0
        For i = 1 To nra
            If B(i) Then jp += 1 : vekt(jp) = i
        Next
        For j = 1 To jp
            k = vekt(j)
            For i = 1 To jp
                l = vekt(i)
                sum = sum + B(k) * B(l) * C(k, l)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Sums B(i)·C(i) for i from 1 to nra; an nra of 0 or less gives 0.
    ''' </summary>
    Public Sub DotProduct(ByRef nra As Integer, ByRef B() As Double, ByRef C() As Double, ByRef sum As Double)
        Dim i As Integer
        sum = 0.0#
        For i = 1 To nra
            sum = sum + B(i) * C(i)
        Next
    End Sub


    ''' <summary>
    ''' Computes Bᵀ·C⁻¹·B. The leading nra × nra block of C is copied into D, D is inverted in place
    ''' by InvertWithDeterminant at tolerance Globals.Tolerance2, and B(i)·B(j)·D(i, j) is summed; C
    ''' itself is left unchanged. A pivot at or below the tolerance zeroes its row and column of D,
    ''' so that index contributes nothing. The determinant is not returned.
    ''' </summary>
    Public Sub QuadraticFormInverse(ByRef nra As Integer, ByRef B() As Double, ByRef C(,) As Double, ByRef sum As Double)
        Dim i, j As Integer, D(,), determ As Double
        sum = 0.0#
        If nra < 1 Then sum = 0.0# : Exit Sub
        ReDim D(nra, nra)
        For i = 1 To nra
            For j = 1 To nra
                D(i, j) = C(i, j)
            Next
        Next
        InvertWithDeterminant(D, nra, determ, Globals.Tolerance2)
        For i = 1 To nra
            For j = 1 To nra
                sum = sum + B(i) * B(j) * D(i, j)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Builds C = B ⊗ A. Row i of B with row k of A gives output row (i − 1)·nra + k, and columns
    ''' follow the same pattern with j and l, so block (i, j) is B(i, j) times A. Example: with nra
    ''' = 2, output row 4 pairs B row 2 with A row 2. The output sizes are returned through nrc and
    ''' ncc.
    ''' </summary>
    Public Sub KroneckerProduct(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef nrb As Integer, ByRef ncb As Integer, ByRef B(,) As Double, ByRef nrc As Integer, ByRef ncc As Integer, ByRef C(,) As Double)
        nrc = nra * nrb
        ncc = nca * ncb
        ReDim C(nrc, ncc)
        Dim col As Integer
        Dim row As Integer = 0
        Dim i, j, k, l As Integer
        For i = 1 To nrb
            For k = 1 To nra
                row += 1
                col = 0
                For j = 1 To ncb
                    For l = 1 To nca
                        col += 1
                        C(row, col) = A(k, l) * B(i, j)
                    Next
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' Same product as KroneckerProduct, but when B(i, j) is 0 the block is skipped and col jumps
    ''' by nca, leaving the zeros from ReDim.
    ''' </summary>
    Public Sub KroneckerProductSparse(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef nrb As Integer, ByRef ncb As Integer, ByRef B(,) As Double, ByRef nrc As Integer, ByRef ncc As Integer, ByRef C(,) As Double)
        nrc = nra * nrb
        ncc = nca * ncb
        ReDim C(nrc, ncc)
        Dim bij As Double
        Dim col As Integer
        Dim row As Integer = 0
        Dim i, j, k, l As Integer
        For i = 1 To nrb
            For k = 1 To nra
                row += 1
                col = 0
                For j = 1 To ncb
                    bij = B(i, j)
                    If bij <> 0.0# Then
                        For l = 1 To nca
                            col += 1
                            C(row, col) = A(k, l) * bij
                        Next
                    Else
                        col += nca
                    End If
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' Builds for each row a line of every entry, formatted with format and followed by a resource
    ''' separator; the line restarts empty for each row.
    ''' </summary>
    Public Sub FormatMatrixRows(ByVal title As String, ByVal format As String, ByVal nra As Integer, ByVal nca As Integer, ByVal A(,) As Double)
        Dim line As String
        Dim i, j As Integer
        For i = 1 To nra
            line = ""
            For j = 1 To nca
                line = line & NumberFormatter.FormatValue(A(i, j), format) & StringTable.GetResourceString(271815)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Inverts the n × n matrix A in place by Gauss–Jordan elimination along the diagonal, with no
    ''' row exchanges, and returns the product of the pivots in determ. A pivot must be strictly
    ''' greater than toler, so negative pivots are rejected too. A rejected index sets determ to 0
    ''' and zeroes its row and column, giving an inverse over the remaining indices. Example:
    ''' diag(4, 2) becomes diag(0.25, 0.5) with determ 8.
    ''' </summary>
    Public Sub InvertWithDeterminant(ByRef A(,) As Double, ByRef n As Integer, ByRef determ As Double, ByRef toler As Double)
        Dim pivot, factor As Double
        Dim i, j, k As Integer
        determ = 1.0#
        For i = 1 To n
            If i Mod 20 = 0 Then DataFileUtils.HandleExpiredTrial()
            pivot = A(i, i)
            If pivot > toler Then
                determ = determ * pivot
                ' Setting the diagonal to 1 before dividing the row leaves 1/pivot there, so the
                ' inverse builds up in the same array. Example: a pivot of 4 leaves 0.25.
                A(i, i) = 1.0#
                For k = 1 To n
                    A(i, k) = A(i, k) / pivot
                Next
                For j = 1 To n
                    If j <> i Then
                        factor = A(j, i)
                        ' Zeroing A(j, i) before the row update turns it into −factor/pivot, the
                        ' entry the inverse needs in that column.
                        A(j, i) = 0.0#
                        For k = 1 To n
                            A(j, k) = A(j, k) - A(i, k) * factor
                        Next
                    End If
                Next
            Else
                ' Once determ is 0, later accepted pivots still multiply it, so it stays 0.
                determ = 0.0#
                For k = 1 To n
                    A(i, k) = 0.0#
                    A(k, i) = 0.0#
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Copies the n × n block of A into B and inverts B, counting in numZero the pivots rejected as
    ''' too small; A is only read. Mode 0 runs a full in-place Gauss–Jordan elimination. Any other
    ''' mode inverts only the diagonal entries and leaves the off-diagonal copy as it is. determ is
    ''' the product of the accepted pivots, and ComputeRank relies on numZero.
    ''' </summary>
    Public Sub InvertAndRank(ByRef mode As Integer, ByRef A(,) As Double, ByRef B(,) As Double, ByRef n As Integer, ByRef determ As Double, ByRef numZero As Integer, ByRef toler As Double)
        Dim limit, pivot, factor As Double
        Dim i, j, k As Integer
        ReDim B(n, n)
        CopyMatrixBlock(1, n, 1, n, A, B, 0)
        numZero = 0
        determ = 1.0#
        If mode = 0 Then
            For i = 1 To n
                If i Mod 100 = 0 Then DataFileUtils.HandleExpiredTrial()
                pivot = B(i, i)
                ' The threshold is relative to the original diagonal A(i, i): toler itself when
                ' that diagonal is below toler, otherwise toler times it. The current pivot in B
                ' is compared by absolute value. Example: toler 1e-12 and A(i, i) = 5 give a limit
                ' of 5e-12, so an eliminated pivot of 1e-13 is rejected.
                If A(i, i) < toler Then
                    limit = toler
                Else
                    limit = toler * A(i, i)
                End If
                If Math.Abs(pivot) > limit Then
                    determ = determ * pivot
                    B(i, i) = 1.0#
                    For j = 1 To n
                        B(i, j) = B(i, j) / pivot
                    Next
                    For j = 1 To n
                        If j <> i Then
                            factor = B(j, i)
                            ' Rows whose entry in column i is already 0 need no update, so they
                            ' are skipped.
                            If factor <> 0.0# Then
                                B(j, i) = 0.0#
                                For k = 1 To n
                                    B(j, k) = B(j, k) - B(i, k) * factor
                                Next
                            End If
                        End If
                    Next
                Else
                    ' A rejected index has its row and column of B cleared, so it drops out of
                    ' later steps and out of the inverse.
                    numZero += 1
                    For j = 1 To n
                        B(i, j) = 0.0#
                        B(j, i) = 0.0#
                    Next
                End If
            Next
        Else
            For i = 1 To n
                pivot = B(i, i)
                If A(i, i) < toler Then
                    limit = toler
                Else
                    limit = toler * A(i, i)
                End If
                If Math.Abs(pivot) > limit Then
                    determ = determ * pivot
                    ' In this mode an accepted diagonal becomes its reciprocal, and a rejected one
                    ' keeps its copied value.
                    B(i, i) = 1.0# / B(i, i)
                Else
                    numZero += 1
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Sums the diagonal from 1 to nca and returns it boxed as a Double; an nca below 1 gives 0.
    ''' </summary>
    Public Function ComputeTrace(ByRef nca As Integer, ByRef a(,) As Double) As Object
        Dim trace As Double
        Dim i As Integer
        If nca < 1 Then
            trace = 0.0#
        Else
            trace = a(1, 1)
            For i = 2 To nca
                trace += a(i, i)
            Next i
        End If
        Return trace
    End Function


    ''' <summary>
    ''' Forms the full product A·B with MultiplyMatricesAccumulate and then takes its trace, which
    ''' costs n³ work; TraceOfProduct gets the same value from n² products.
    ''' </summary>
    Public Function ComputeTraceOfProduct(ByRef nca As Integer, ByRef a(,) As Double, ByRef b(,) As Double) As Object
        Dim e(0, 0) As Double
        MultiplyMatricesAccumulate(0, nca, nca, nca, a, b, e)
        Return ComputeTrace(nca, e)
    End Function


    Public Function TraceOfProduct(ByRef nra As Integer, ByRef A(,) As Double, ByRef B(,) As Double) As Double
        ' Computes the trace of the product of matrices A and B
        Dim sum As Double, i, j As Integer
        sum = 0.0#
        ' Each term pairs A(j, i) with B(i, j), so only the diagonal of A·B is summed.
        For j = 1 To nra
            For i = 1 To nra
                sum += A(j, i) * B(i, j)
            Next i
        Next j

        Return sum
    End Function


    Public Sub Transpose(ByRef nra As Integer, ByRef nca As Integer, ByRef A(,) As Double, ByRef B(,) As Double)
        ' Transposes matrix A into matrix B
        ' nra         Rows of A (and columns of B)
        ' nca         Columns of A (and rows of B)
        Dim i, j As Integer
        ReDim B(nca, nra)
        For i = 1 To nra
            For j = 1 To nca
                B(j, i) = A(i, j)
            Next j
        Next i
    End Sub


    Public Sub NormalizeRows(ByRef nra As Integer, ByRef nT() As Integer, ByRef A(,) As Double)
        ' Sorts the first nT(i) elements of each row i of A
        Dim nM As Integer
        Dim k As Integer
        Dim vekt() As Double
        Dim i, j As Integer
        nM = nT(1)
        For i = 2 To nra
            If nM < nT(i) Then nM = nT(i)
        Next i
        ' Each row is sorted through a 1-based copy of its first nT(i) values, so entries beyond
        ' nT(i) stay where they are; the order comes from ArrayHelpers.SortValues.
        For i = 1 To nra
            k = nT(i)
            ReDim vekt(k)
            For j = 1 To k
                vekt(j) = A(i, j)
            Next j
            ArrayHelpers.SortValues(k, vekt)
            For j = 1 To k
                A(i, j) = vekt(j)
            Next j
        Next i
    End Sub


    ''' <summary>
    ''' Adds A times B into C over the nca × ncb block, so C must already be sized and hold its
    ''' values. The factors 1 and −1 are handled as plain addition and subtraction. Example: A =
    ''' 0.5, B(1,1) = 4 and C(1,1) = 1 give 3.
    ''' </summary>
    Public Sub AddScaled(ByRef nca As Integer, ByRef ncb As Integer, ByRef A As Double, ByRef B(,) As Double, ByRef C(,) As Double)
        Dim i, j As Integer
        If A = 1.0# Then
            For i = 1 To nca
                For j = 1 To ncb
                    C(i, j) = C(i, j) + B(i, j)
                Next
            Next
        ElseIf A = -1.0# Then
            For i = 1 To nca
                For j = 1 To ncb
                    C(i, j) = C(i, j) - B(i, j)
                Next
            Next
        Else
            For i = 1 To nca
                For j = 1 To ncb
                    C(i, j) = C(i, j) + A * B(i, j)
                Next
            Next
        End If
    End Sub


    ''' <summary>
    ''' Returns the rank as n minus the pivots InvertAndRank rejects at tolerance 1e-12. A square B
    ''' with nyx 0 is tested directly; otherwise the nra × nra Gram matrix B·Bᵀ is tested, which has
    ''' the same rank as B. Example: a 3 × 3 matrix whose third row is the sum of the other two
    ''' would have one pivot rejected, giving 2.
    ''' </summary>
    Public Function ComputeRank(ByRef nyx As Integer, ByRef nra As Integer, ByRef nca As Integer, ByRef B(,) As Double) As Integer
        Dim tol, determ As Double
        Dim rank As Integer
        Dim A(0, 0) As Double
        Dim C(0, 0) As Double
        tol = 0.000000000001
        If nyx = 0 And nra = nca Then
            ' rank first receives the rejected-pivot count and is then turned into the rank.
            InvertAndRank(0, B, C, nra, determ, rank, tol)
            rank = nra - rank
        Else
            GramMatrix(nra, nca, B, A)
            InvertAndRank(0, A, C, nra, determ, rank, tol)
            rank = nra - rank
        End If
        Return rank
    End Function


    ''' <summary>
    ''' Eigen-decomposes a symmetric n × n matrix: values receive the eigenvalues in descending
    ''' order, and the columns of vectors the matching eigenvectors. Householder reduction
    ''' (ReduceToTridiagonal) and implicit-shift QL iteration (SolveEigenvalues, up to 200
    ''' iterations per eigenvalue) do the work, and a selection sort then orders the results. Mode 0
    ''' reads source as packed pages through GetPageAndOffset and expects values and vectors to be
    ''' sized already. Other modes copy a full matrix and size those arrays here.
    ''' </summary>
    Public Sub EigenDecompose(ByRef n As Integer, ByRef mode As Integer, ByRef source(,) As Double, ByRef values() As Double, ByRef vectors(,) As Double)
        Dim offDiag(n) As Double
        Dim offset As Integer, page As Integer, best As Integer
        Dim maxIter As Integer = 200
        DataFileUtils.HandleExpiredTrial()
        Dim largest As Double
        Dim i, j, r As Integer
        If mode = 0 Then
            For i = 1 To n
                offDiag(i) = 0.0#
                For j = 1 To n
                    GetPageAndOffset(i, j, page, offset)
                    ' page and offset index source directly, so its first dimension is the page
                    ' and its second the offset; both triangles of vectors are filled from the
                    ' same packed slot.
                    vectors(i, j) = source(page, offset)
                Next
            Next
        Else
            ReDim vectors(n, n)
            ReDim values(n)
            For i = 1 To n
                offDiag(i) = 0.0#
                For j = 1 To n
                    vectors(i, j) = source(i, j)
                Next
            Next
        End If
        ' The order is fixed: ReduceToTridiagonal leaves the transform in vectors and the
        ' tridiagonal entries in values and offDiag, which SolveEigenvalues then iterates on.
        ReduceToTridiagonal(n, values, vectors, offDiag)
        SolveEigenvalues(n, maxIter, values, vectors, offDiag)
        DataFileUtils.HandleExpiredTrial()
        ' Sort eigenvalues in descending order
        For i = 1 To n - 1
            If i Mod 50 = 0 Then DataFileUtils.HandleExpiredTrial()
            best = i
            largest = values(i)
            For j = i + 1 To n
                ' Using >= picks the last of several equal largest values. Each swap moves the
                ' whole eigenvector column together with its value.
                If values(j) >= largest Then
                    best = j
                    largest = values(j)
                End If
            Next
            If best <> i Then
                values(best) = values(i)
                values(i) = largest
                For r = 1 To n
                    MathHelper.Swap(vectors(r, i), vectors(r, best))
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Finds the eigenvalues of a symmetric tridiagonal matrix by QL iteration with implicit
    ''' shifts. It starts from the diagonal in diag and the subdiagonal in offDiag (entry i coupling
    ''' i − 1 and i), and applies every rotation to the columns of vectors. On return diag holds the
    ''' eigenvalues, unsorted. If an eigenvalue needs more than maxIter iterations, the method
    ''' returns at once, leaving that value and later ones as they are. An n of 1 or less does
    ''' nothing.
    ''' </summary>
    Public Sub SolveEigenvalues(ByRef n As Integer, ByRef maxIter As Integer, ByRef diag() As Double, ByRef vectors(,) As Double, ByRef offDiag() As Double)
        If n > 1 Then
            Dim b, c, dd, f, g, sign As Double
            Dim i, ip, k, l, m, iter, found, again As Integer
            Dim p, r, s As Double
            ' Shifting offDiag down by one makes entry i couple i and i + 1, with the last entry
            ' set to 0, which the split search below expects.
            For i = 2 To n
                offDiag(i - 1) = offDiag(i)
            Next
            offDiag(n) = 0.0#
            For l = 1 To n
                If l Mod 4 = 0 Then DataFileUtils.HandleExpiredTrial()
                iter = 0
                Do
                    found = -1
                    For m = l To n - 1
                        dd = Math.Abs(diag(m)) + Math.Abs(diag(m + 1))
                        ' An off-diagonal entry counts as negligible when adding it to dd does not
                        ' change dd in floating point. This splits the matrix at m without a
                        ' tolerance constant.
                        If Math.Abs(offDiag(m)) + dd = dd Then
                            found = 0
                            Exit For
                        End If
                    Next
                    ' Without a split the block runs to n. m = l means diag(l) has converged, and
                    ' the loop moves on to the next l.
                    If found <> 0 Then m = n
                    If m <> l Then
                        If iter = maxIter Then Exit Sub
                        iter += 1
                        ' The shift comes from the leading 2 × 2 block. The sign of r is matched
                        ' to g so the denominator cannot cancel to zero, and a g of exactly 0
                        ' takes sign +1.
                        g = (diag(l + 1) - diag(l)) / (2.0# * offDiag(l))
                        r = Math.Sqrt(g * g + 1.0#)
                        sign = Math.Sign(g)
                        If sign = 0.0# Then sign = 1.0#
                        g = diag(m) - diag(l) + offDiag(l) / (g + Math.Abs(r) * sign)
                        s = 1.0#
                        c = 1.0#
                        p = 0.0#
                        For i = m - 1 To l Step -1
                            ip = i + 1
                            f = s * offDiag(i)
                            b = c * offDiag(i)
                            ' Each plane rotation divides by the larger of |f| and |g|, which
                            ' keeps the ratio at most 1 and avoids overflow when it is squared.
                            If Math.Abs(f) >= Math.Abs(g) Then
                                c = g / f
                                r = Math.Sqrt(c * c + 1.0#)
                                offDiag(ip) = f * r
                                s = 1.0# / r
                                c *= s
                            Else
                                s = f / g
                                r = Math.Sqrt(s * s + 1.0#)
                                offDiag(ip) = g * r
                                c = 1.0# / r
                                s *= c
                            End If
                            g = diag(ip) - p
                            r = (diag(i) - g) * s + 2.0# * c * b
                            p = s * r
                            diag(ip) = g + p
                            g = c * r - b
                            ' The same rotation is applied to columns i and ip of vectors, so
                            ' vectors accumulates the product of all rotations. Starting from
                            ' ReduceToTridiagonal's transform, this yields the eigenvectors of the
                            ' original matrix.
                            For k = 1 To n
                                f = vectors(k, ip)
                                vectors(k, ip) = s * vectors(k, i) + c * f
                                vectors(k, i) = c * vectors(k, i) - s * f
                            Next
                        Next
                        diag(l) = diag(l) - p
                        offDiag(l) = g
                        offDiag(m) = 0.0#
                        again = -1
                    Else
                        again = 0
                    End If
                Loop While again <> 0
            Next
        End If
    End Sub


    ''' <summary>
    ''' Reduces the symmetric matrix in A to tridiagonal form by Householder reflections, working
    ''' from the last row up, and then overwrites A with the orthogonal matrix of the accumulated
    ''' reflections. On return diag holds the diagonal and offDiag the subdiagonal (offDiag(i)
    ''' couples i − 1 and i, and offDiag(1) = 0), ready for SolveEigenvalues.
    ''' </summary>
    Public Sub ReduceToTridiagonal(ByRef n As Integer, ByRef diag() As Double, ByRef A(,) As Double, ByRef offDiag() As Double)
        Dim f, h, hh, sign As Double
        Dim g As Double
        Dim i, j, k, l As Integer
        Dim scale As Double
        If n > 1 Then
            For i = n To 2 Step -1
                If i Mod 4 = 0 Then DataFileUtils.HandleExpiredTrial()
                l = i - 1
                h = 0.0#
                scale = 0.0#
                If l > 1 Then
                    ' Scaling the row by the sum of its absolute values keeps the squared sum h
                    ' from overflowing or underflowing. A scale below Globals.Tolerance2 skips the
                    ' reflection and takes A(i, l) directly as the subdiagonal entry.
                    For k = 1 To l
                        scale += Math.Abs(A(i, k))
                    Next
                    If Math.Abs(scale) < Globals.Tolerance2 Then
                        offDiag(i) = A(i, l)
                    Else
                        For k = 1 To l
                            A(i, k) = A(i, k) / scale
                            h += A(i, k) * A(i, k)
                        Next
                        f = A(i, l)
                        sign = Math.Sign(f)
                        If sign = 0.0# Then sign = 1.0#
                        ' g takes the sign opposite to f, so f − g adds magnitudes instead of
                        ' cancelling; an f of exactly 0 takes sign +1.
                        g = -Math.Sqrt(h) * sign
                        offDiag(i) = scale * g
                        h -= f * g
                        A(i, l) = f - g
                        f = 0.0#
                        If h <> 0.0# Then
                            For j = 1 To l
                                ' The reflection vector divided by h is kept in column i above the
                                ' diagonal, where the accumulation phase below reads it back.
                                A(j, i) = A(i, j) / h
                                g = 0.0#
                                For k = 1 To j
                                    g += A(j, k) * A(i, k)
                                Next
                                If l > j Then
                                    For k = j + 1 To l
                                        g += A(k, j) * A(i, k)
                                    Next
                                End If
                                offDiag(j) = g / h
                                f += offDiag(j) * A(i, j)
                            Next
                            hh = f / (h + h)
                            For j = 1 To l
                                f = A(i, j)
                                g = offDiag(j) - hh * f
                                offDiag(j) = g
                                For k = 1 To j
                                    A(j, k) = A(j, k) - f * offDiag(k) - g * A(i, k)
                                Next
                            Next
                        End If
                    End If
                Else
                    offDiag(i) = A(i, l)
                End If
                ' diag(i) temporarily holds h. The second phase applies reflection i only when
                ' this is nonzero, and then replaces it with the real diagonal entry.
                diag(i) = h
            Next
        End If
        ' Row 1 has no reflection and no subdiagonal entry, so diag(1) and offDiag(1) are zeroed
        ' before accumulation.
        diag(1) = 0.0#
        offDiag(1) = 0.0#
        For i = 1 To n
            l = i - 1
            If diag(i) <> 0.0# Then
                For j = 1 To l
                    g = 0.0#
                    For k = 1 To l
                        g += A(i, k) * A(k, j)
                    Next
                    For k = 1 To l
                        A(k, j) = A(k, j) - g * A(k, i)
                    Next
                Next
            End If
            diag(i) = A(i, i)
            A(i, i) = 1.0#
            If l >= 1 Then
                For j = 1 To l
                    A(i, j) = 0.0#
                    A(j, i) = 0.0#
                Next
            End If
        Next
        DataFileUtils.HandleExpiredTrial()
    End Sub


    ''' <summary>
    ''' A matrix with its column and row counts in NC and Nr; Clone gives X its own copy of the
    ''' array.
    ''' </summary>
    <Serializable>
    Public Structure MatrixType
        Implements ICloneable

        Public NC As Integer
        Public Nr As Integer
        Public X(,) As Double

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim copy As MatrixType
            copy.NC = NC
            copy.Nr = Nr
            If X IsNot Nothing Then
                copy.X = CType(X.Clone(), Double(,))
            End If
            Return copy
        End Function
    End Structure


    ''' <summary>
    ''' Print settings that BuildPrintType keeps apart from MatPrintType: the justification code
    ''' (ReportLayout + 1), the width mode, custom widths in twips, row labels and whether the
    ''' section stays out of the tree. Clone copies each field and gives each array its own copy.
    ''' </summary>
    <Serializable>
    Public Structure MatPrintExtraType
        Implements ICloneable

        Public ColumnJustifyType As Integer
        Public ColumnWidthType As Integer
        Public CustomColumnWidths() As Single
        Public RowLabelPrintFlag As Integer
        Public NumRowLabels As Integer
        Public Procedure As Integer
        Public RowLabels() As String
        Public RowLabelsTitle1 As String
        Public RowLabelsTitle0 As String
        Public NotInTree As Boolean

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim copy As MatPrintExtraType
            copy.ColumnJustifyType = ColumnJustifyType
            copy.ColumnWidthType = ColumnWidthType
            copy.NumRowLabels = NumRowLabels
            copy.Procedure = Procedure
            copy.RowLabelPrintFlag = RowLabelPrintFlag
            If CustomColumnWidths IsNot Nothing Then
                copy.CustomColumnWidths = CType(CustomColumnWidths.Clone(), Single())
            End If
            If RowLabels IsNot Nothing Then
                copy.RowLabels = CType(RowLabels.Clone(), String())
            End If
            copy.RowLabelsTitle1 = RowLabelsTitle1
            copy.RowLabelsTitle0 = RowLabelsTitle0
            copy.NotInTree = NotInTree
            Return copy
        End Function
    End Structure


    ''' <summary>
    ''' Settings for one printed matrix section, filled by BuildPrintType or the caller and read by
    ''' PrintMatrix. Integer flags hold 0 for off, and −1 or 1 for on depending on where they were
    ''' set. Clone copies each field, gives arrays their own copies, and clones both rulers and
    ''' Page.
    ''' </summary>
    <Serializable>
    Public Structure MatPrintType
        Implements ICloneable

        Public BoldHeaders As Integer
        Public BoldRowLabels As Integer
        Public BoldColumnLabels As Integer
        Public CFlag As Integer
        Public ColFormat() As String
        Public ColHead() As String
        Public ColumnHeading As String
        Public CornerText1 As String
        Public CornerText2 As String
        Public CornerText3 As String
        Public CornerText4 As String
        Public CornerText5 As String
        Public DataRuler As PanelObjects.RulerType
        ''' <summary>
        ''' Passed as the third argument of each data item that PrintMatrix writes.
        ''' </summary>
        Public DoubleLines As Integer
        Public DoubleSpace As Integer
        Public FixedColumn As Integer
        Public FixedColumnFormat As String
        Public FixedColumnLabel1 As String
        Public FixedColumnLabel2 As String
        Public Footer1 As String
        Public Footer2 As String
        Public Footer3 As String
        Public Footer4 As String
        Public Footer5 As String
        Public Footer6 As String
        Public BottomInfo1_1 As String
        Public BottomInfo1_2 As String
        Public BottomInfo1_3 As String
        Public BottomInfo1_4 As String
        Public BottomInfo1_5 As String
        Public BottomInfo1_6 As String
        Public BottomInfo2_1 As String
        Public BottomInfo2_2 As String
        Public BottomInfo2_3 As String
        Public BottomInfo2_4 As String
        Public BottomInfo2_5 As String
        Public BottomInfo2_6 As String
        Public LabelRuler As PanelObjects.RulerType
        ''' <summary>
        ''' 0 means packed pages addressed through GetPageAndOffset; any other value means plain
        ''' (row, col) indexing.
        ''' </summary>
        Public MatFormat As Integer
        Public MaxColumns As Integer
        Public MaxRows As Integer
        Public NumColumns As Integer
        Public NumHeaders As Integer
        Public NumRows As Integer
        Public Page As PanelObjects.PageTitleType
        Public PrintedTitle As Integer
        ''' <summary>
        ''' Grid lines per data row: one per section, plus one when double spacing.
        ''' </summary>
        Public RowsPerCell As Integer
        Public SectionTitle As String
        Public SectionSubTitle As String
        Public SectionTreeTitleAdd As String
        ''' <summary>
        ''' 0 means totals are present and take a tab in the label ruler.
        ''' </summary>
        Public SkipTotal As Integer
        Public SkipRowTotal As Integer
        Public SkipColumnTotal As Integer
        Public SkipBlankLineAfterTitle As Integer
        Public SwitchRC As Integer
        Public UnderlineHeaders As Integer
        Public UnderlineNextToLast As Integer
        Public AddSectionToTree As Boolean
        Public HideColumnHeaders As Integer
        Public IgnoreColumnHeaderWidths As Integer

        Friend Function Clone() As Object Implements ICloneable.Clone
            Dim copy As MatPrintType
            copy.BoldHeaders = BoldHeaders
            copy.BoldRowLabels = BoldRowLabels
            copy.BoldColumnLabels = BoldColumnLabels
            copy.CFlag = CFlag
            If ColFormat IsNot Nothing Then
                copy.ColFormat = CType(ColFormat.Clone(), String())
            End If
            If ColHead IsNot Nothing Then
                copy.ColHead = CType(ColHead.Clone(), String())
            End If
            copy.ColumnHeading = ColumnHeading
            copy.CornerText1 = CornerText1
            copy.CornerText2 = CornerText2
            copy.CornerText3 = CornerText3
            copy.CornerText4 = CornerText4
            copy.CornerText5 = CornerText5
            copy.DataRuler = CType(DataRuler.Clone(), PanelObjects.RulerType)
            copy.DoubleLines = DoubleLines
            copy.DoubleSpace = DoubleSpace
            copy.FixedColumn = FixedColumn
            copy.FixedColumnFormat = FixedColumnFormat
            copy.FixedColumnLabel1 = FixedColumnLabel1
            copy.FixedColumnLabel2 = FixedColumnLabel2
            copy.Footer1 = Footer1
            copy.Footer2 = Footer2
            copy.Footer3 = Footer3
            copy.Footer4 = Footer4
            copy.Footer5 = Footer5
            copy.Footer6 = Footer6
            copy.BottomInfo1_1 = BottomInfo1_1
            copy.BottomInfo1_2 = BottomInfo1_2
            copy.BottomInfo1_3 = BottomInfo1_3
            copy.BottomInfo1_4 = BottomInfo1_4
            copy.BottomInfo1_5 = BottomInfo1_5
            copy.BottomInfo1_6 = BottomInfo1_6
            copy.BottomInfo2_1 = BottomInfo2_1
            copy.BottomInfo2_2 = BottomInfo2_2
            copy.BottomInfo2_3 = BottomInfo2_3
            copy.BottomInfo2_4 = BottomInfo2_4
            copy.BottomInfo2_5 = BottomInfo2_5
            copy.BottomInfo2_6 = BottomInfo2_6
            copy.LabelRuler = CType(LabelRuler.Clone(), PanelObjects.RulerType)
            copy.MatFormat = MatFormat
            copy.MaxColumns = MaxColumns
            copy.MaxRows = MaxRows
            copy.NumColumns = NumColumns
            copy.NumHeaders = NumHeaders
            copy.NumRows = NumRows
            copy.Page = CType(Page.Clone(), PanelObjects.PageTitleType)
            copy.PrintedTitle = PrintedTitle
            copy.RowsPerCell = RowsPerCell
            copy.SectionTitle = SectionTitle
            copy.SectionSubTitle = SectionSubTitle
            copy.SectionTreeTitleAdd = SectionTreeTitleAdd
            copy.AddSectionToTree = AddSectionToTree
            copy.SkipBlankLineAfterTitle = SkipBlankLineAfterTitle
            copy.SkipTotal = SkipTotal
            copy.SkipRowTotal = SkipRowTotal
            copy.SkipColumnTotal = SkipColumnTotal
            copy.SwitchRC = SwitchRC
            copy.UnderlineHeaders = UnderlineHeaders
            copy.UnderlineNextToLast = UnderlineNextToLast
            copy.HideColumnHeaders = HideColumnHeaders
            copy.IgnoreColumnHeaderWidths = IgnoreColumnHeaderWidths
            Return copy
        End Function

        ''' <summary>
        ''' Recomputes the label ruler from extra the same way BuildPrintType does inline. The tab
        ''' count comes from MathHelper.LimitOf with 13, Style(0) is fixed at 1 when there are extra
        ''' row labels, every other tab gets the column justification, and positions are left at 0.
        ''' </summary>
        Friend Sub ApplyLabelRuler(ByVal extra As MatPrintExtraType)
            Dim i As Integer
            LabelRuler.NumItems = MathHelper.LimitOf(13, NumColumns + If(extra.NumRowLabels <= 0, 0, 1) + If(SkipTotal <> 0, 0, 1))
            ReDim LabelRuler.TabPositions(LabelRuler.NumItems)
            ReDim LabelRuler.Style(LabelRuler.NumItems)
            If extra.NumRowLabels = 0 Then
                LabelRuler.Style(0) = extra.ColumnJustifyType
            Else
                LabelRuler.Style(0) = 1
            End If
            For i = 1 To LabelRuler.NumItems
                LabelRuler.Style(i) = extra.ColumnJustifyType
            Next i
        End Sub
    End Structure


    ''' <summary>
    ''' Describes a table before layout: sizes, labels, per-section cells and totals, and formatting
    ''' flags. The loops that read its arrays start at index 1.
    ''' </summary>
    Public Structure MatPrintSpec
        Public SectionCount As Integer
        Public NumRows2 As Integer
        Public NumColumns2 As Integer
        Public ColumnHeading2 As String
        Public ColumnLabels() As Object
        Public BoldColumnLabels2 As Boolean
        Public CornerTitle As String
        Public RowLabelValues() As Object
        Public TotalsIncluded As Boolean
        Public RowLabels2() As String
        Public BoldRowLabels2 As Boolean
        Public ShowTotal As Boolean
        Public Sections() As SectionData
        Public BoldHeaders2 As Boolean
        Public UnderlineHeaders2 As Boolean
        Public DoubleSpace2 As Boolean
        Public HeaderFlag As Integer
        Public HideColumnHeaders2 As Integer
        Public IgnoreColumnWidths As Integer
        Public HeaderStyle As Integer
        Public ColumnJustify As Integer
        Public ColumnWidthType2 As ColumnWidthMode
        Public CustomWidthSpec As String
        Public HiddenFromTree As Boolean
        Public SectionTitle2 As String
        Public SectionTreeTitle As String
        Public SectionSubTitle2 As String
        Public CornerTextCount As Integer
        Public CornerTexts() As String
        Public FooterCount As Integer
        Public Footers() As String

        ''' <summary>
        ''' Sets all the bold flags together and always turns on underlined headers, whatever the
        ''' arguments.
        ''' </summary>
        Public Sub SetFlags(Optional ByVal bold As Boolean = True, Optional ByVal showTotals As Boolean = True)
            BoldHeaders2 = bold
            UnderlineHeaders2 = True
            BoldColumnLabels2 = bold
            BoldRowLabels2 = bold
            ShowTotal = showTotals
        End Sub

        ''' <summary>
        ''' Reallocates every array for the given sizes, discarding earlier contents. Arrays are
        ''' 0-based with one spare slot, so 1-based indexes fit. SetDimensions(0, 0, 0) leaves
        ''' single-slot arrays and no section data.
        ''' </summary>
        Public Sub SetDimensions(ByVal numSections As Integer, ByVal numRows As Integer, ByVal numColumns As Integer)
            Dim i As Integer
            SectionCount = numSections
            NumRows2 = numRows
            NumColumns2 = numColumns
            ReDim RowLabelValues(NumRows2)
            ReDim ColumnLabels(NumColumns2)
            ReDim Sections(SectionCount)
            For i = 1 To SectionCount
                ReDim Sections(i).Cells(NumRows2, NumColumns2)
                ReDim Sections(i).RowHeadings(NumRows2)
                ReDim Sections(i).ColumnHeadings(NumColumns2)
            Next i
        End Sub
    End Structure


    ''' <summary>
    ''' PrintMatrix stores this in MatPrintSpec.ColumnJustify, and BuildPrintType shifts it by 1,
    ''' giving codes 0 to 3.
    ''' </summary>
    Public Enum ReportLayout As Integer
        Inherit = -1
        Left = 0
        Center = 1
        Right = 2
    End Enum


    Public Enum CellStyle As Integer
        None = 0
        [Single] = 1
        [Double] = 2
        Triple = 3
        Quad = 4
    End Enum


    ''' <summary>
    ''' Custom is the only mode for which CustomWidthSpec is read.
    ''' </summary>
    Public Enum ColumnWidthMode As Integer
        Automatic = 0
        Fixed = 1
        Custom = 2
    End Enum


    ''' <summary>
    ''' Per-section data read by FillSectionCells: Cells holds the values, RowHeadings the row
    ''' totals, ColumnHeadings the column totals and Label the grand total.
    ''' </summary>
    Public Structure SectionData
        Public Cells(,) As Object
        Public RowHeadings() As Object
        Public ColumnHeadings() As Object
        Public Label As Object
    End Structure

End Module
