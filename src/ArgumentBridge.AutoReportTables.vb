' Collects table reports into the AutoReport record of a PanelObjects.HeType and submits them
' through a WriteTable overload that takes an AutoReportType. The shorter WriteTable overloads
' fill in Nothing, zero or default values and forward to the full overload, which copies its
' arguments into an AutoReportType. SetColumnFormats stages per-column decimal formats on
' reportInfo.AutoReport. ApplyAutoReport then copies that staged record, applies layout options,
' submits it and replaces it with an empty AutoReportType. PrintPaginatedTable extends the staged
' justification and spacing arrays, cuts a matrix into row bands and column bands that fit the
' page width, and submits each piece through WriteTableWithBottomInfo. Both ApplyAutoReport and
' PrintPaginatedTable reset reportInfo.AutoReport, so any staging calls must come before them.
Partial Module ArgumentBridge

    ''' <summary>
    ''' Submits whatever has been staged in reportInfo.AutoReport, such as formats set by
    ''' SetColumnFormats, after overlaying the given layout options, then starts a new empty record.
    ''' The default decimal format is not a parameter and is always set to Minus2.
    ''' </summary>
    Public Sub ApplyAutoReport(ByRef reportInfo As PanelObjects.HeType, Optional ByVal defaultJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Left, Optional ByVal keepTogether As Boolean = True, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, Optional ByVal tableSpacing As Single = 1.0F, Optional ByVal subheading1Spacing As Single = 0.25F, Optional ByVal footer1Spacing As Single = 0.5F, Optional ByVal linesPerBlock As Integer = 1, Optional ByVal definitionSpacing As Single = 0.5F, Optional ByVal footer2Spacing As Single = 0.5F, Optional ByVal footer3Spacing As Single = 0.5F, Optional ByVal footer4Spacing As Single = 0.5F, Optional ByVal subheading2Spacing As Single = 0.25F, Optional ByVal subheading3Spacing As Single = 0.25F, Optional ByVal subheading4Spacing As Single = 0.25F, Optional ByVal bottomInfo1Spacing As Single = 0.5F, Optional ByVal bottomInfo2Spacing As Single = 0.5F)
        'This finishes reporting for a given body of work

        Dim xreporttype = CType(reportInfo.AutoReport.Clone(), AutoReportType)
        ' The options are set on the clone rather than on reportInfo.AutoReport, which is replaced
        ' after submission anyway.
        xreporttype.DefaultAutoDecimalFormat = DecimalFormatKind.Minus2
        xreporttype.DefaultColumnJustification = defaultJustification
        xreporttype.KeepReportTogetherOnOnePage = keepTogether
        ' An empty tree title or add-text keeps whatever value the staged record already holds
        ' instead of blanking it.
        If treeTitle <> "" Then xreporttype.TreeReportTitle = treeTitle
        If treeTitleAddText <> "" Then xreporttype.TreeReportTitleAddText = treeTitleAddText
        xreporttype.ReportTitleType = titleType
        xreporttype.Precision = precision
        xreporttype.TableColumnSpacingMultFactor = tableSpacing
        xreporttype.Subheading1ColumnSpacingMultFactor = subheading1Spacing
        xreporttype.Subheading2ColumnSpacingMultFactor = subheading2Spacing
        xreporttype.Subheading3ColumnSpacingMultFactor = subheading3Spacing
        xreporttype.Subheading4ColumnSpacingMultFactor = subheading4Spacing
        xreporttype.BottomInfo1ColumnSpacingMultFactor = bottomInfo1Spacing
        xreporttype.BottomInfo2ColumnSpacingMultFactor = bottomInfo2Spacing
        xreporttype.Footer1ColumnSpacingMultFactor = footer1Spacing
        xreporttype.Footer2ColumnSpacingMultFactor = footer2Spacing
        xreporttype.Footer3ColumnSpacingMultFactor = footer3Spacing
        xreporttype.Footer4ColumnSpacingMultFactor = footer4Spacing
        xreporttype.LinesPerBlock = linesPerBlock
        xreporttype.DefinitionColumnSpacingMultFactor = definitionSpacing
        ' Tagged values in the submitted copy are marked to be left unformatted on every call
        ' through this path.
        xreporttype.DoNotFormatTaggedValues = True

        ' The record must be submitted before the reset below, because the reset discards the
        ' staged data.
        WriteTable(xreporttype, reportInfo)

        ' Clear the variables:
        reportInfo.AutoReport = New AutoReportType()

    End Sub

    ''' <summary>
    ''' Full form that every shorter WriteTable overload below forwards to. It maps each argument
    ''' one-to-one onto a new AutoReportType record. Fields it does not set, such as the bottom-info
    ''' sections, keep the defaults of a fresh record.
    ''' </summary>
    Public Sub WriteTable(ByVal reportTitle As String, ByVal columnTitles As Object(,), ByVal tableData As Object(,), ByVal columnJustification As MatrixPrinter.ReportLayout(), ByVal autoDecimalFormat() As Integer, ByVal subheadings() As String, ByVal subheadingWrapIndent As Integer, ByVal footers() As String, ByVal footerWrapIndent As Integer, ByRef reportInfo As PanelObjects.HeType, Optional ByVal defaultJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center, Optional ByVal defaultDecimalFormat As DecimalFormatKind = DecimalFormatKind.Minus1, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, Optional ByVal tableSpacing As Single = 1.0F, Optional ByVal subheadingSpacing As Single = 0.25F, Optional ByVal footerSpacing As Single = 0.5F, Optional ByVal tableSubTitle As String = "")
        'This subroutines adds a report to the auto report table.

        Dim AutoReport As AutoReportType
        AutoReport.ReportTitle = reportTitle
        AutoReport.ColumnTitles = columnTitles
        AutoReport.TableData = tableData
        AutoReport.ColumnJustification = columnJustification
        ' Converts the integer format codes to DecimalFormatKind values element by element. A
        ' Nothing argument stays Nothing, which is how the shorter overloads omit per-column
        ' formats.
        AutoReport.AutoDecimalFormat = CType(autoDecimalFormat, DecimalFormatKind())
        AutoReport.Subheadings1 = subheadings
        AutoReport.Subheading1WrapIndent = subheadingWrapIndent
        AutoReport.Footers1 = footers
        AutoReport.Footer1WrapIndent = footerWrapIndent
        AutoReport.DefaultColumnJustification = defaultJustification
        AutoReport.DefaultAutoDecimalFormat = defaultDecimalFormat
        AutoReport.TreeReportTitle = treeTitle
        AutoReport.TreeReportTitleAddText = treeTitleAddText
        AutoReport.ReportTitleType = titleType
        AutoReport.Precision = precision
        AutoReport.TableColumnSpacingMultFactor = tableSpacing
        AutoReport.Subheading1ColumnSpacingMultFactor = subheadingSpacing
        AutoReport.Footer1ColumnSpacingMultFactor = footerSpacing
        AutoReport.TableSubTitle = tableSubTitle

        ' Hands the filled record to the WriteTable overload that takes an AutoReportType, the
        ' same entry point that ApplyAutoReport and WriteTableWithBottomInfo use.
        WriteTable(AutoReport, reportInfo)

    End Sub

    ''' <summary>
    ''' Subheadings-only form: passes no per-column justification, formats or footers, and fixes the
    ''' subheading wrap indent at 3. For a different indent, use the overload below.
    ''' </summary>
    Public Sub WriteTable(ByVal reportTitle As String, ByVal columnTitles As Object(,), ByVal tableData As Object(,), ByVal subheadings() As String, ByRef reportInfo As PanelObjects.HeType, Optional ByVal defaultJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center, Optional ByVal defaultDecimalFormat As DecimalFormatKind = DecimalFormatKind.Minus1, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, Optional ByVal tableSpacing As Single = 1.0F, Optional ByVal subheadingSpacing As Single = 0.25F)
        ' This sub adds the report to the autoreporttype.
        WriteTable(reportTitle, columnTitles, tableData, Nothing, Nothing, subheadings, 3, Nothing, 0, reportInfo, defaultJustification, defaultDecimalFormat, treeTitle, treeTitleAddText, titleType, precision, tableSpacing, subheadingSpacing, 0.5!, "")
    End Sub

    ''' <summary>
    ''' Same as the previous overload, except that the caller chooses the subheading wrap indent.
    ''' </summary>
    Public Sub WriteTable(ByVal reportTitle As String, ByVal columnTitles As Object(,), ByVal tableData As Object(,), ByVal subheadings() As String, ByVal subheadingWrapIndent As Integer, ByRef reportInfo As PanelObjects.HeType, Optional ByVal defaultJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center, Optional ByVal defaultDecimalFormat As DecimalFormatKind = DecimalFormatKind.Minus1, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, Optional ByVal tableSpacing As Single = 1.0F, Optional ByVal subheadingSpacing As Single = 0.25F)
        ' This sub adds the report to the autoreporttype.
        WriteTable(reportTitle, columnTitles, tableData, Nothing, Nothing, subheadings, subheadingWrapIndent, Nothing, 0, reportInfo, defaultJustification, defaultDecimalFormat, treeTitle, treeTitleAddText, titleType, precision, tableSpacing, subheadingSpacing, 0.5!, "")
    End Sub

    ''' <summary>
    ''' Passes per-column justification and formats but no subheadings or footers. Subheading and
    ''' footer spacing use the full overload's defaults of 0.25 and 0.5.
    ''' </summary>
    Public Sub WriteTable(ByVal reportTitle As String, ByVal columnTitles As Object(,), ByVal tableData As Object(,), ByVal columnJustification() As MatrixPrinter.ReportLayout, ByVal autoDecimalFormat() As Integer, ByRef reportInfo As PanelObjects.HeType, Optional ByVal defaultJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center, Optional ByVal defaultDecimalFormat As DecimalFormatKind = DecimalFormatKind.Minus1, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, Optional ByVal tableSpacing As Single = 1.0F)
        ' This sub adds the report to the autoreporttype.
        ' Ignore the variable in subheaders
        WriteTable(reportTitle, columnTitles, tableData, columnJustification, autoDecimalFormat, Nothing, 0, Nothing, 0, reportInfo, defaultJustification, defaultDecimalFormat, treeTitle, treeTitleAddText, titleType, precision, tableSpacing, 0.25!, 0.5!, "")
    End Sub

    ''' <summary>
    ''' Plain table form: only the title, column titles and data are supplied, and every section
    ''' array is Nothing.
    ''' </summary>
    Public Sub WriteTable(ByVal reportTitle As String, ByVal columnTitles As Object(,), ByVal tableData As Object(,), ByRef reportInfo As PanelObjects.HeType, Optional ByVal defaultJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center, Optional ByVal defaultDecimalFormat As DecimalFormatKind = DecimalFormatKind.Minus1, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, Optional ByVal tableSpacing As Single = 1.0F)
        ' This sub adds the report to the autoreporttype.
        ' Ignore the variable in subheaders
        WriteTable(reportTitle, columnTitles, tableData, Nothing, Nothing, Nothing, 0, Nothing, 0, reportInfo, defaultJustification, defaultDecimalFormat, treeTitle, treeTitleAddText, titleType, precision, tableSpacing, 0.25!, 0.5!, "")
    End Sub
    ''' <summary>
    ''' Text-only report: no column titles or table data, just the title and subheading lines, with
    ''' every other option at the full overload's defaults.
    ''' </summary>
    Public Sub WriteTable(ByVal reportTitle As String, ByVal subheadings() As String, ByRef reportInfo As PanelObjects.HeType, Optional ByVal treeTitle As String = "", Optional ByVal treeTitleAddText As String = "", Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0)
        ' This sub adds the report strings to the autoreport list.
        ' Do not add column titles

        WriteTable(reportTitle, Nothing, Nothing, Nothing, Nothing, subheadings, 0, Nothing, 0, reportInfo, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Minus1, treeTitle, treeTitleAddText, titleType, Pass2023.Enums._Precision.Double, 1.0F, 0.25!, 0.5!, "")
    End Sub

    ''' <summary>
    ''' Builds a fresh record with fixed layout settings, including the bottom-info sections that
    ''' the WriteTable overloads cannot set. PrintPaginatedTable uses it to submit each page piece.
    ''' </summary>
    Public Sub WriteTableWithBottomInfo(ByVal src_mainreporttitle As String, ByVal col_titles As Object(,), ByVal tbl_dat As Object(,), ByVal col_just As MatrixPrinter.ReportLayout(), ByVal auto_dec_form As Integer(), ByVal subhead1 As Object(), ByVal subhead1wrapindent As Integer, ByVal foot1 As Object(), ByVal foot1wrapindent As Integer, ByVal bottom1 As Object(), ByVal bottom1wrapindent As Integer, ByVal bottom2 As Object(), ByVal bottom2wrapindent As Integer, ByRef src_reporttype As PanelObjects.HeType, Optional ByVal titleType As ReportTitleKind = ReportTitleKind.Kind0, Optional ByVal tableSubTitle As String = "")
        'This add's a new report to the overall table.  The assumptions are listed below:
        '  DefaultColumnJustification = Center
        '  Precision = Double
        '  TableColumnSpacingMultFactor = 1.0
        Dim xreporttype = New AutoReportType()
        xreporttype.ReportTitle = src_mainreporttitle
        xreporttype.TableSubTitle = tableSubTitle
        xreporttype.ColumnTitles = col_titles
        xreporttype.TableData = tbl_dat
        xreporttype.ColumnJustification = col_just
        ' As in the full WriteTable overload, a Nothing array passes through unchanged.
        ' PrintPaginatedTable relies on this when it passes no formats.
        xreporttype.AutoDecimalFormat = CType(auto_dec_form, DecimalFormatKind())
        xreporttype.Subheadings1 = subhead1
        xreporttype.Subheading1WrapIndent = subhead1wrapindent
        xreporttype.Footers1 = foot1
        xreporttype.Footer1WrapIndent = foot1wrapindent
        xreporttype.BottomInfo1 = bottom1
        xreporttype.BottomInfo1WrapIndent = bottom1wrapindent
        xreporttype.BottomInfo2 = bottom2
        xreporttype.BottomInfo2WrapIndent = bottom2wrapindent
        xreporttype.DefaultColumnJustification = MatrixPrinter.ReportLayout.Center
        ' The default decimal format here is Minus2, not the Minus1 default that the WriteTable
        ' overloads use.
        xreporttype.DefaultAutoDecimalFormat = DecimalFormatKind.Minus2
        xreporttype.TreeReportTitle = ""
        xreporttype.TreeReportTitleAddText = ""
        xreporttype.ReportTitleType = titleType
        xreporttype.Precision = Pass2023.Enums._Precision.Double
        xreporttype.TableColumnSpacingMultFactor = 1.0
        xreporttype.Subheading1ColumnSpacingMultFactor = 0.25
        xreporttype.Footer1ColumnSpacingMultFactor = 0.5
        xreporttype.BottomInfo1ColumnSpacingMultFactor = 0.5
        xreporttype.BottomInfo2ColumnSpacingMultFactor = 0.5
        xreporttype.KeepReportTogetherOnOnePage = True
        ' Marks the record as coming from this path, unlike records built by the WriteTable
        ' overloads, which leave this flag unset.
        xreporttype.FromMatPrint = True
        WriteTable(xreporttype, src_reporttype)
    End Sub

    ''' <summary>
    ''' Replaces the whole staged format array with a copy of formats, so later edits to the
    ''' caller's array do not reach the staged report. A Nothing formats argument fails on the Clone
    ''' call.
    ''' </summary>
    Public Sub SetColumnFormats(ByRef formats() As DecimalFormatKind, ByRef reportInfo As PanelObjects.HeType)

        ' clone the autodecimalformat because it changes on each column. 
        ' Changes to this clone should not affect any other autodecimalformat. 
        reportInfo.AutoReport.AutoDecimalFormat = CType(formats.Clone(), DecimalFormatKind())

    End Sub

    ''' <summary>
    ''' Sets formats on selected columns of the staged report, growing the format array when needed.
    ''' columns(k) receives formats(k), so formats needs at least as many entries as columns.
    ''' Example: with NumColumns 4, an existing upper bound of 3 and columns {2, 6}, xmaxcol becomes
    ''' 6 and the array grows to 0..6. Entries 4..6 get Minus3, then entry 2 gets formats(0) and
    ''' entry 6 gets formats(1).
    ''' </summary>
    Public Sub SetColumnFormats(ByVal columns() As Integer, ByVal formats() As DecimalFormatKind, ByRef reportInfo As PanelObjects.HeType)
        ' This assigns specific autodecimalformats to columns
        ' columns = List of columns to format
        ' formats = list of formats

        Dim xmaxcol As Integer
        Dim i2 As Integer
        Dim xsd As Integer
        Dim xed As Integer
        Dim xc As Integer
        Dim i1 As Integer

        ' Starting from NumColumns makes the array reach at least the report's column count, even
        ' when every requested column is lower.
        xmaxcol = reportInfo.AutoReport.NumColumns
        For i1 = 0 To columns.GetUpperBound(0)
            xmaxcol = MathHelper.Max(columns(i1), xmaxcol) 'finds the largest column variable called
        Next ' the variable xmaxcol is the largest column called in the autodecimalformat variable

        ' If a column is requested to be changed that doesn't exist yet, the variable is
        ' redimmed to hold the largest request.
        ' We then fill in the auto formats for all of the new columns.
        '
        If reportInfo.AutoReport.AutoDecimalFormat Is Nothing Then
            ' With no existing array, xsd is 0, so the fill loop starts at index 1 and index 0
            ' keeps the enum's zero value unless a column 0 is requested.
            xsd = 0
        Else
            xsd = reportInfo.AutoReport.AutoDecimalFormat.GetUpperBound(0)
        End If
        ' If xmaxcol is below the current upper bound, it is raised to that bound so ReDim Preserve
        ' keeps the trailing entries, and the fill loop below runs zero times.
        If xmaxcol < xsd Then xmaxcol = xsd
        ' Preserve keeps every existing format up to the old upper bound. Only the newly added
        ' slots need filling.
        ReDim Preserve reportInfo.AutoReport.AutoDecimalFormat(xmaxcol)
        xed = xmaxcol
        ' Only slots added by the ReDim are filled. Earlier formats, including ones set by
        ' previous calls, are left as they were.
        For i2 = CInt(xsd + 1) To xed
            reportInfo.AutoReport.AutoDecimalFormat(i2) = DecimalFormatKind.Minus3
        Next

        ' Finally this puts all of the autoformats as requested throughout
        ' We know which columns they go to from the variable columns
        ' We know what the formats are because passed formats
        '
        For xc = 0 To columns.GetUpperBound(0)
            ' Requested columns overwrite both old values and the Minus3 filler. If a column
            ' appears twice, its later entry wins.
            reportInfo.AutoReport.AutoDecimalFormat(columns(xc)) = formats(xc)
        Next

    End Sub

    ''' <summary>
    ''' Applies one format to every listed column by building a formats array of matching length and
    ''' delegating to the array overload.
    ''' </summary>
    Public Sub SetColumnFormats(ByVal columns() As Integer, ByVal format As DecimalFormatKind, ByRef reportInfo As PanelObjects.HeType)
        ' Redim the autodecimalformat variable to be tothe same size as the requested number of columns w/
        Dim x1(columns.GetUpperBound(0)) As DecimalFormatKind
        Dim i1 As Integer
        For i1 = 0 To columns.GetUpperBound(0)
            x1(i1) = format
        Next
        SetColumnFormats(columns, x1, reportInfo)
    End Sub

    ''' <summary>
    ''' Single-column convenience that wraps the column and format in one-element arrays for the
    ''' array overload.
    ''' </summary>
    Public Sub SetColumnFormats(ByVal column As Integer, ByVal format As DecimalFormatKind, ByRef reportInfo As PanelObjects.HeType)
        ' This sub allows for resetting a specific column header autodecimalformat.
        SetColumnFormats(New Integer() {column}, New DecimalFormatKind() {format}, reportInfo)
    End Sub

    ''' <summary>
    ''' Prints tableValues as a series of report tables, each at most MaxRows rows by MaxColumns
    ''' data columns and narrowed further until it fits the page width. Rows, columns, rowTitles and
    ''' columnTitles1/2 are read from index 1 up to matPrint.NumRows and matPrint.NumColumns, so
    ''' those arrays must reach those indices. Column 1 of each piece holds the row titles.
    ''' </summary>
    Public Sub PrintPaginatedTable(ByRef tableNumber As Integer, ByRef matPrint As MatrixPrinter.MatPrintType, ByRef tableValues As String(,), ByRef rowTitles As String(), ByRef columnTitles1 As String(), ByRef columnTitles2 As String(), ByRef reportInfo As PanelObjects.HeType, Optional ByVal justification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center)
        'This subroutine displays a table of data.  It uses the autoreporttype variable.

        Dim i, j As Integer
        Dim colNum, rowNum, numRows, numCols As Integer
        Dim bottom1Lines, bottom2Lines, footer1Lines As Integer
        Dim columnHeaders(,) As Object
        Dim tabledata(,) As Object
        Dim justs() As MatrixPrinter.ReportLayout
        Dim NumColsNeededForPrint As Integer

        ReDim columnHeaders(0, 0)
        colNum = 1
        rowNum = 0
        ' These initial sizes come from the bounds of tableValues and size the staged
        ' justification and spacing arrays below. The row and column loops later use
        ' matPrint.NumRows and NumColumns instead.
        numRows = tableValues.GetUpperBound(0)
        numCols = tableValues.GetUpperBound(1)
        ReDim tabledata(numRows, numCols + 1)


        ' Records how far per-column justifications were already staged, so that only slots beyond
        ' that point receive the default.
        If (reportInfo.AutoReport.ColumnJustification Is Nothing) = False Then
            NumColsNeededForPrint = reportInfo.AutoReport.ColumnJustification.GetUpperBound(0)
        Else
            NumColsNeededForPrint = 0
        End If

        reportInfo.AutoReport.DefaultColumnJustification = justification
        ' Grows the staged justification array so that every source column up to the table's
        ' column bound has an entry. Preserve keeps justifications that were set earlier.
        ReDim Preserve reportInfo.AutoReport.ColumnJustification(numCols + 1)
        ' Example: staged upper bound 3 and a table bound of 5 give slots 4..6 the default
        ' justification, and slots 0..3 keep their staged values.
        For i = NumColsNeededForPrint + 1 To numCols + 1
            reportInfo.AutoReport.ColumnJustification(i) = reportInfo.AutoReport.DefaultColumnJustification
        Next

        ' Fixed spacings are only extended, not filled, so new columns keep the Single default of
        ' zero.
        ReDim Preserve reportInfo.AutoReport.FixedColumnSpacings(numCols + 1)


        ' Caps each printed piece at 14 data columns before the width check below narrows it
        ' further.
        matPrint.MaxColumns = 14

        Dim bottom1Width As Double = 0
        Dim bottom1(0) As Object
        Dim bottom1Extra(0) As Object
        Dim bottom1Text(0, 0) As String
        Dim bottom1WrapIndent As Integer = 0
        Dim bottom1Start As Integer
        Dim bottom1End As Integer
        Dim bottom1Ruler As PanelObjects.RulerType
        ' The three CollectBottomLines calls with selectors 0, 1 and 2 gather the two bottom-info
        ' sections and the footer. Their line counts reduce the rows available per page.
        Call CollectBottomLines(True, 0, matPrint, bottom1Start, bottom1, bottom1End, bottom1Lines, bottom1Extra, bottom1Text, bottom1Ruler, bottom1Width, reportInfo, 0.5!, bottom1WrapIndent)

        Dim bottom2Width As Double = 0
        Dim bottom2(0) As Object
        Dim bottom2Extra(0) As Object
        Dim bottom2Text(0, 0) As String
        Dim bottom2WrapIndent As Integer = 0
        Dim bottom2Start As Integer
        Dim bottom2End As Integer
        Dim bottom2Ruler As PanelObjects.RulerType
        Call CollectBottomLines(True, 1, matPrint, bottom2Start, bottom2, bottom2End, bottom2Lines, bottom2Extra, bottom2Text, bottom2Ruler, bottom2Width, reportInfo, 0.5!, bottom2WrapIndent)

        Dim footer1Width As Double = 0
        Dim footer1(0) As Object
        Dim footer1Extra(0) As Object
        Dim footer1Text(0, 0) As String
        Dim footer1WrapIndent As Integer = 3
        Dim footer1Start As Integer
        Dim footer1End As Integer
        Dim footer1Ruler As PanelObjects.RulerType
        Call CollectBottomLines(True, 2, matPrint, footer1Start, footer1, footer1End, footer1Lines, footer1Extra, footer1Text, footer1Ruler, footer1Width, reportInfo, 0.5!, footer1WrapIndent)

        Dim x_maxblocks As Integer

        ' Counts the fixed lines on each page: one title line, one extra line when
        ' SkipBlankLineAfterTitle is 0, plus one line per header row. Example:
        ' SkipBlankLineAfterTitle 1 and two headers give 1 + 0 + 2 = 3.
        x_maxblocks = 1 + System.Math.Abs(matPrint.SkipBlankLineAfterTitle - 1) + matPrint.NumHeaders
        ' Adds the footer and bottom-info line counts. Continuing the example, three footer lines
        ' and no bottom lines give 6.
        x_maxblocks = x_maxblocks + (footer1Lines + bottom1Lines + bottom2Lines)

        ' Round the max number of rows desired so we have a block set that fits evenly
        matPrint.MaxRows = MatrixPrinter.ComputeRowsPerPage(1, 1, x_maxblocks)
        ' Takes one row off the computed page capacity and keeps at least one row per piece, so
        ' the Step in the row loop is never zero.
        matPrint.MaxRows = matPrint.MaxRows - 1
        If matPrint.MaxRows < 1 Then matPrint.MaxRows = 1
        Dim tablenum As Integer
        Dim xSectionSubTitle As String
        tablenum = 0
        xSectionSubTitle = matPrint.SectionSubTitle

        Dim toprow As Integer
        Dim bottomrow As Integer
        Dim leftcolumn As Integer
        Dim rightcolumn As Integer
        ' Each pass takes one band of up to MaxRows rows. Every band is printed across all of its
        ' column bands before the next band starts.
        For toprow = 1 To matPrint.NumRows Step matPrint.MaxRows
            If (toprow Mod 10 = 0) Then
                DataFileUtils.HandleExpiredTrial()
            End If
            ' Clips the last band, for example toprow 21 with MaxRows 10 and NumRows 25 gives
            ' bottomrow 25.
            bottomrow = toprow + matPrint.MaxRows - 1
            If bottomrow > matPrint.NumRows Then
                bottomrow = matPrint.NumRows
            End If

            leftcolumn = 1
            Do

                ' Starts each column band with as many columns as MaxColumns allows. The loop
                ' below removes columns from the right until the band fits.
                rightcolumn = leftcolumn + matPrint.MaxColumns - 1

                ' Now we need to check to see if the columns will fit on the paper.
                ' If not, then we will shorten the column set until it fits on the paper.
                Do
                    If (rightcolumn > matPrint.NumColumns) Then rightcolumn = matPrint.NumColumns
                    ' One more column than the data columns in the band, for the row-title column.
                    ' The arrays below are used from index 1, so index 0 stays empty.
                    numCols = rightcolumn - leftcolumn + 1 + 1
                    numRows = bottomrow - toprow + 1
                    ' Header and data arrays are rebuilt on every narrowing pass, because numCols
                    ' changes whenever a column is dropped.
                    ReDim columnHeaders(matPrint.NumHeaders, numCols)
                    ReDim tabledata(numRows, numCols)
                    rowNum = 0
                    For i = toprow To bottomrow
                        rowNum = rowNum + 1
                        tabledata(rowNum, 1) = rowTitles(i)
                    Next
                    ' With two header rows, both corner texts go above the row-title column.
                    ' Otherwise only the first header row is filled.
                    If matPrint.NumHeaders = 2 Then
                        columnHeaders(1, 1) = matPrint.CornerText1
                        columnHeaders(2, 1) = matPrint.CornerText2

                    Else
                        columnHeaders(1, 1) = matPrint.CornerText1
                    End If
                    colNum = 1
                    ' Source column i maps to piece column colNum, starting at 2. For example,
                    ' leftcolumn 15 lands in column 2 of the second column band.
                    For i = leftcolumn To rightcolumn
                        colNum = colNum + 1
                        If matPrint.NumHeaders = 2 Then
                            columnHeaders(1, colNum) = columnTitles1(i)
                            columnHeaders(2, colNum) = columnTitles2(i)
                        Else
                            columnHeaders(1, colNum) = columnTitles1(i)
                        End If
                        rowNum = 0
                        For j = toprow To bottomrow
                            rowNum = rowNum + 1
                            tabledata(rowNum, colNum) = tableValues(j, i)
                        Next
                    Next

                    ' Sized for the largest possible band. Justification and fixed spacing are
                    ' looked up by source column i, so each piece keeps the settings staged for
                    ' those columns.
                    ReDim justs(matPrint.MaxColumns + 1)
                    ' The row-title column is always left-justified, whatever the table default
                    ' is.
                    justs(1) = MatrixPrinter.ReportLayout.Left
                    Dim fs() As Single
                    ReDim fs(matPrint.MaxColumns + 1)
                    colNum = 1
                    For i = leftcolumn To rightcolumn
                        colNum = colNum + 1
                        justs(colNum) = reportInfo.AutoReport.ColumnJustification(i)
                        fs(colNum) = reportInfo.AutoReport.FixedColumnSpacings(i)
                    Next

                    Dim colWidths() As Single
                    Dim oRuler As PanelObjects.RulerType
                    Dim rulerScale As Single
                    Dim bg As Double = ComputeRulerExtent(numRows, numCols, columnHeaders, tabledata, Nothing, justs, reportInfo.AutoReport.DefaultColumnJustification, reportInfo.AutoReport.TableColumnSpacingMultFactor, fs, False, matPrint.BoldHeaders <> 0, colWidths, oRuler, rulerScale)
                    ' xr selects the ruler entry for the rightmost data column of the piece. For
                    ' example, three data columns give numCols 4 and xr 2.
                    Dim xr = System.Math.Max(0, numCols - 2)
                    Dim xCurrentToleratedTB As Double
                    xCurrentToleratedTB = 0.5
                    ' The allowed width is the page column width minus a half-inch tolerance,
                    ' converted to twips to match the ruler positions.
                    Dim xMaxWidth As Integer = CInt(MatrixPrinter.InchesToTwips(GetColumnWidth() - xCurrentToleratedTB))
                    Dim xr2 As Integer
                    ' For ruler style 2, the tab position alone is taken as the right edge. For
                    ' style 1, the width of the last column is added to that tab position.
                    Select Case oRuler.Style(xr)
                        Case 2
                            xr2 = CInt(oRuler.TabPositions(xr))
                        Case 1
                            xr2 = CInt(oRuler.TabPositions(xr) + colWidths(numCols - 1))
                    End Select
                    ' Stops narrowing when the right edge fits, or when only one data column is
                    ' left, so every piece prints at least one column even if it is too wide.
                    If xr2 <= xMaxWidth OrElse rightcolumn <= leftcolumn Then Exit Do
                    rightcolumn = rightcolumn - 1
                Loop While rightcolumn > leftcolumn

                tablenum = tablenum + 1
                ' An empty SectionSubTitle becomes "Section", and the running table number is
                ' appended. For example, the first piece reads "Section Table 1".
                xSectionSubTitle = Trim(If(matPrint.SectionSubTitle = "", "Section ", matPrint.SectionSubTitle))
                xSectionSubTitle = xSectionSubTitle & " Table " & CStr(tablenum)
                ' The title kind depends on where the piece sits. A single piece covering the
                ' whole table uses Kind0 with no subtitle. The first of several pieces uses Kind7,
                ' the last uses Kind10, and any other piece uses Kind8.
                If leftcolumn = 1 And toprow = 1 Then
                    ' Footers and bottom info are attached only to the piece that reaches both the
                    ' last column and the last row, so they print once, after the final piece.
                    If rightcolumn = matPrint.NumColumns And bottomrow = matPrint.NumRows Then
                        WriteTableWithBottomInfo(matPrint.SectionTitle, columnHeaders, tabledata, justs, Nothing, Nothing, 0, footer1, footer1WrapIndent, bottom1, bottom1WrapIndent, bottom2, bottom2WrapIndent, reportInfo, ReportTitleKind.Kind0)
                    Else
                        WriteTableWithBottomInfo(matPrint.SectionTitle, columnHeaders, tabledata, justs, Nothing, Nothing, 0, Nothing, 0, Nothing, 0, Nothing, 0, reportInfo, ReportTitleKind.Kind7, xSectionSubTitle)
                    End If
                Else
                    If rightcolumn = matPrint.NumColumns And bottomrow = matPrint.NumRows Then
                        WriteTableWithBottomInfo(matPrint.SectionTitle, columnHeaders, tabledata, justs, Nothing, Nothing, 0, footer1, footer1WrapIndent, bottom1, bottom1WrapIndent, bottom2, bottom2WrapIndent, reportInfo, ReportTitleKind.Kind10, xSectionSubTitle)
                    Else
                        WriteTableWithBottomInfo(matPrint.SectionTitle, columnHeaders, tabledata, justs, Nothing, Nothing, 0, Nothing, 0, Nothing, 0, Nothing, 0, reportInfo, ReportTitleKind.Kind8, xSectionSubTitle)
                    End If
                End If
                ' The next column band starts after the last column this piece kept, so columns
                ' dropped by the width check lead the following band.
                leftcolumn = rightcolumn + 1
            Loop While (rightcolumn <> matPrint.NumColumns)
        Next
        ' this resets the autoreport type for an arbitrary variable. 
        reportInfo.AutoReport = New AutoReportType()
    End Sub



End Module
