Partial Module ArgumentBridge

    ''' <summary>
    ''' Writes one auto report into the output: the title with its tree entry (PrintReportSection;
    ''' none on the continued pages Kind8 and Kind10), the table subtitle, subheadings 1 to 4, the
    ''' table (bold column titles and the rows on tab stops measured from the cells, between rules
    ''' unless DontPrintFirstPageLine / DontPrintLastPageLine), then footers 1 to 4, bottom notes 1
    ''' and 2 and the definitions. Cell tags are taken off as ExtractTaggedPrefix does; numbers get
    ''' FormatMatrixValues' fixed decimals, the others the general form (through Single for Single
    ''' precision); wrap-tagged cells are spread over rows (ExpandReportRows); highlighted columns
    ''' print bold.
    ''' </summary>
    Public Sub WriteTable(ByVal report As AutoReportType, ByRef he As PanelObjects.HeType)
        ' The run's first output starts the page with its title, as PrintReport does.
        If Globals.Options2.LayoutSecondary = 0 Then BuildHeaderRuler(he, 0)
        If report.ReportTitle <> "" AndAlso report.ReportTitleType <> ReportTitleKind.Kind8 AndAlso report.ReportTitleType <> ReportTitleKind.Kind10 Then
            PrintReportSection(report.ReportTitle, report.ReportSubTitle, report.TreeReportTitle, report.TreeReportTitleAddText, he)
        End If
        If report.TableSubTitle <> "" Then WriteField(report.TableSubTitle, ReportStyle(he, True), he)
        WriteInfoLines(report.Subheadings1, report.NumSubheadings1, report.Subheading1ColumnSpacingMultFactor, report.Subheading1ColumnJustification, report.DefaultSubheading1ColumnJustification, False, he)
        WriteInfoLines(report.Subheadings2, report.NumSubheadings2, report.Subheading2ColumnSpacingMultFactor, report.Subheading2ColumnJustification, report.DefaultSubheading2ColumnJustification, False, he)
        WriteInfoLines(report.Subheadings3, report.NumSubheadings3, report.Subheading3ColumnSpacingMultFactor, report.Subheading3ColumnJustification, report.DefaultSubheading3ColumnJustification, False, he)
        WriteInfoLines(report.Subheadings4, report.NumSubheadings4, report.Subheading4ColumnSpacingMultFactor, report.Subheading4ColumnJustification, report.DefaultSubheading4ColumnJustification, False, he)

        Dim nRows As Integer = If(report.TableData Is Nothing, 0, If(report.NumRows > 0, Math.Min(report.NumRows, report.TableData.GetUpperBound(0)), report.TableData.GetUpperBound(0)))
        Dim nCols As Integer = Math.Max(report.NumColumns, If(report.TableData Is Nothing, 0, report.TableData.GetUpperBound(1)))
        If report.ColumnTitles Is Nothing Then
            report.NumColumnTitleRows = 0
        Else
            nCols = Math.Max(nCols, report.ColumnTitles.GetUpperBound(1))
            If report.NumColumnTitleRows = 0 Then report.NumColumnTitleRows = report.ColumnTitles.GetUpperBound(0)
        End If
        If nCols > 0 AndAlso (nRows > 0 OrElse report.NumColumnTitleRows > 0) Then
            Dim r, c As Integer, v As Object, tag As String = ""
            report.NumColumns = nCols
            If report.NumColumnTitleRows > 0 Then
                Dim given(,) As Object = report.ColumnTitles
                report.ColumnTitles = New Object(report.NumColumnTitleRows, nCols) {}
                For r = 1 To Math.Min(report.NumColumnTitleRows, given.GetUpperBound(0))
                    For c = 1 To Math.Min(nCols, given.GetUpperBound(1)) : report.ColumnTitles(r, c) = given(r, c) : Next
                Next
            End If
            MergeColumnTitles(report)
            Dim nTitles As Integer = report.NumColumnTitleRows
            Dim titles(nTitles, nCols) As Object, titleTags(nTitles, nCols) As String
            Dim cells(,) As Object = New Object(nRows, nCols) {}, cellTags(,) As String = New String(nRows, nCols) {}
            For r = 1 To nTitles
                For c = 1 To nCols
                    v = report.ColumnTitles(r, c) : ExtractTaggedPrefix(v, tag)
                    titles(r, c) = CStr(v) : titleTags(r, c) = tag
                Next
            Next
            For r = 1 To nRows
                For c = 1 To Math.Min(nCols, report.TableData.GetUpperBound(1))
                    v = report.TableData(r, c)
                    If TypeOf v Is String Then
                        ExtractTaggedPrefix(v, tag) : cellTags(r, c) = tag
                        If report.ConvertNumericStringsToDouble AndAlso tag = "" AndAlso IsNumeric(v) Then v = CDbl(v)
                    End If
                    cells(r, c) = v
                Next
            Next
            FormatMatrixValues(nRows, nCols, report.AutoDecimalFormat, report.DefaultAutoDecimalFormat, report.VariableDecimalsWithinColumns, cells)
            For r = 1 To nRows
                For c = 1 To nCols
                    v = cells(r, c)
                    If Not (v Is Nothing OrElse TypeOf v Is String) AndAlso IsNumeric(v) Then
                        cells(r, c) = If(CDbl(v) = -1.7E+308, "", Format(If(report.Precision = Pass2023.Enums._Precision.Single, CSng(v), v), ""))
                    End If
                    If IsHighlighted(report, c) Then cellTags(r, c) = StringTable.GetResourceString(308381) & If(cellTags(r, c) <> "", StringTable.GetResourceString(86663) & cellTags(r, c), "")
                Next
            Next

            Dim spacings() As Single = Nothing
            If report.FixedColumnSpacings IsNot Nothing Then
                ReDim spacings(nCols)
                For c = 0 To Math.Min(nCols, report.FixedColumnSpacings.GetUpperBound(0)) : spacings(c) = report.FixedColumnSpacings(c) : Next
            End If
            Dim widths() As Single = Nothing, ruler As PanelObjects.RulerType, gap As Single
            Dim tableWidth As Double = ComputeRulerExtent(nRows, nCols, titles, cells, cellTags, report.ColumnJustification, report.DefaultColumnJustification, report.TableColumnSpacingMultFactor, spacings, True, True, widths, ruler, gap)
            ExpandReportRows(1, nCols, cells, cellTags, nRows, widths, gap, ruler, he)

            If Not report.DontPrintFirstPageLine Then WriteFittedText(ParagraphStyles.Level3, tableWidth, he)
            For r = 1 To nTitles
                WriteTableRow(r, nCols, titles, titleTags, widths, gap, ruler, True, he)
            Next
            If nTitles > 0 Then WriteFittedText(ParagraphStyles.Level4, tableWidth, he)
            For r = 1 To nRows
                WriteTableRow(r, nCols, cells, cellTags, widths, gap, ruler, False, he)
                If report.LinesPerBlock > 1 AndAlso r Mod report.LinesPerBlock = 0 AndAlso r < nRows Then WriteEmptyLine(he)
            Next
            If Not report.DontPrintLastPageLine Then WriteFittedText(ParagraphStyles.Level3, tableWidth, he)
        End If

        WriteInfoLines(report.Footers1, report.NumFooters1, report.Footer1ColumnSpacingMultFactor, report.Footer1ColumnJustification, report.DefaultFooter1ColumnJustification, True, he)
        WriteInfoLines(report.Footers2, report.NumFooters2, report.Footer2ColumnSpacingMultFactor, report.Footer2ColumnJustification, report.DefaultFooter2ColumnJustification, True, he)
        WriteInfoLines(report.Footers3, report.NumFooters3, report.Footer3ColumnSpacingMultFactor, report.Footer3ColumnJustification, report.DefaultFooter3ColumnJustification, True, he)
        WriteInfoLines(report.Footers4, report.NumFooters4, report.Footer4ColumnSpacingMultFactor, report.Footer4ColumnJustification, report.DefaultFooter4ColumnJustification, True, he)
        WriteInfoLines(report.BottomInfo1, report.NumBottomInfos1, report.BottomInfo1ColumnSpacingMultFactor, report.BottomInfo1ColumnJustification, report.DefaultBottomInfo1ColumnJustification, False, he)
        WriteInfoLines(report.BottomInfo2, report.NumBottomInfos2, report.BottomInfo2ColumnSpacingMultFactor, report.BottomInfo2ColumnJustification, report.DefaultBottomInfo2ColumnJustification, False, he)
        WriteInfoLines(report.Definitions, report.NumDefinitions, report.DefinitionColumnSpacingMultFactor, Nothing, MatrixPrinter.ReportLayout.Left, False, he)
        WriteEmptyLine(he)
    End Sub

    Private Function IsHighlighted(ByRef report As AutoReportType, ByVal column As Integer) As Boolean
        If report.HighlightedColumns Is Nothing Then Return False
        Return Array.IndexOf(report.HighlightedColumns, column) >= 0
    End Function

    ''' <summary>The report font, bold when asked or when the report is; its colour or the text colour.</summary>
    Private Function ReportStyle(ByRef he As PanelObjects.HeType, ByVal bold As Boolean, Optional ByVal size As Single = 0) As PanelObjects.FontEntry
        Dim style As PanelObjects.FontEntry
        style.FontInfo.FontName = Globals.FontSettings.Font.FontName
        style.FontInfo.Size = If(size > 0, size, Globals.FontSettings.Font.Size)
        style.FontInfo.Bold = If(bold, 1, he.Bold)
        style.FontInfo.Italics = he.Italics
        style.Color = If(he.Color = Nothing, Color.FromArgb(Globals.defTextColor), he.Color)
        Return style
    End Function

    ''' <summary>
    ''' One table row on tab stops: marked section cells adjust the stops (FormatMarkedRows), else the
    ''' table ruler is applied. Each cell's tag (ApplyFormatTags) gives its style and, for wrapped
    ''' and spanning cells, its text; titles are bold.
    ''' </summary>
    Private Sub WriteTableRow(ByVal row As Integer, ByVal nCols As Integer, ByRef values(,) As Object, ByRef tags(,) As String, ByRef widths() As Single, ByVal gap As Single, ByVal ruler As PanelObjects.RulerType, ByVal bold As Boolean, ByRef he As PanelObjects.HeType)
        If FormatMarkedRows(row, nCols, values, tags, widths, gap, ruler, he, True) = 0 Then ApplyTabStops(ruler, he)
        Dim texts(nCols) As String, styles(nCols) As PanelObjects.FontEntry, last As Integer = 1
        For c As Integer = 1 To nCols
            Dim value As Object = values(row, c), format As String = tags(row, c)
            Dim cellHe As PanelObjects.HeType = CType(he.Clone(), PanelObjects.HeType)
            If format <> "" Then ApplyFormatTags(value, format, cellHe, True)
            texts(c) = CStr(value)
            styles(c) = ReportStyle(cellHe, bold OrElse cellHe.Bold <> 0)
            If texts(c) <> "" Then last = c
        Next
        For c As Integer = 1 To last
            AppendFormattedText(texts(c) & If(c < last, StringTable.GetResourceString(102516), StringTable.GetResourceString(154864)), styles(c), c = last)
        Next
    End Sub

    ''' <summary>
    ''' Writes subheading, footer, note or definition lines (1 to count, or to the array's end when
    ''' count is 0): wrapped and laid on tab stops by CalculateColumnWidth, bold where tagged.
    ''' Footers use the footer font size.
    ''' </summary>
    Private Sub WriteInfoLines(ByVal items() As Object, ByVal count As Integer, ByVal spacing As Single, ByVal justifications() As MatrixPrinter.ReportLayout, ByVal defaultJustification As MatrixPrinter.ReportLayout, ByVal footer As Boolean, ByRef he As PanelObjects.HeType)
        If items Is Nothing Then Exit Sub
        If count <= 0 OrElse count > items.GetUpperBound(0) Then count = items.GetUpperBound(0)
        If count <= 0 Then Exit Sub
        Dim lines(count) As Object, marks(,) As String = Nothing, rows() As Object = Nothing
        Dim rowCount, used As Integer, ruler As PanelObjects.RulerType
        For i As Integer = 1 To count : lines(i) = CStr(items(i)) : Next
        PrepareInfoLines(count, lines, marks)
        Dim size As Integer = CInt(If(footer AndAlso Globals.FooterFontSize > 0, Globals.FooterFontSize, Globals.FontSettings.Font.Size))
        CalculateColumnWidth(count, lines, rowCount, used, rows, marks, ruler, Globals.FontSettings.Font.FontName, size, spacing, justifications, defaultJustification, 0)
        ApplyTabStops(ruler, he)
        For i As Integer = 1 To rowCount
            AppendFormattedText(CStr(rows(i)) & StringTable.GetResourceString(154864), ReportStyle(he, ContainsIgnoreCase(marks(i, 1), StringTable.GetResourceString(308381)), size), True)
        Next
    End Sub

    ''' <summary>
    ''' Takes the leading tag off each of lines(1..count) and keeps it in marks(i, 1), the row marks
    ''' CalculateColumnWidth reads (bold and the like).
    ''' </summary>
    Public Sub PrepareInfoLines(ByVal count As Integer, ByRef lines() As Object, ByRef marks(,) As String)
        ReDim marks(count, 1)
        Dim v As Object, tag As String = ""
        For i As Integer = 1 To count
            v = lines(i)
            ExtractTaggedPrefix(v, tag, False, False)
            lines(i) = v : marks(i, 1) = tag
        Next
    End Sub

    ''' <summary>
    ''' Lays a spanning cell over its columns: the span is read from the tag part of formatText
    ''' (ParseColumnRange), the tab stop of column is set centred between the span's left and right
    ''' edges (widths in twips, index 0 for column 1), lastColumn returns the span's last column and
    ''' layoutText the text after the tag part.
    ''' </summary>
    Private Sub ComputeSectionLayout(ByVal formatText As String, ByRef widths() As Single, ByRef gap As Single, ByRef fixedSpacings() As Single, ByRef layoutText As String, ByRef column As Integer, ByRef lastColumn As Integer, ByRef ruler As PanelObjects.RulerType)
        Dim parts(0) As String
        Dim n As Integer = SeriesSpecParser.SplitText(formatText, StringTable.GetResourceString(168140), parts)
        layoutText = ""
        For i As Integer = 2 To n
            layoutText &= If(i > 2, StringTable.GetResourceString(168140), "") & parts(i)
        Next
        Dim first As Integer = column
        lastColumn = column
        If n >= 1 Then ParseColumnRange(parts(1), column, first, lastColumn, widths.GetUpperBound(0) + 1)
        If column < 2 OrElse first < 1 OrElse lastColumn < first Then Exit Sub
        Dim center As Single = (ColumnLeft(first, widths, ruler) + ColumnLeft(lastColumn, widths, ruler) + widths(lastColumn - 1)) / 2
        ruler.TabPositions(column - 2) = center
        ruler.Style(column - 2) = MatrixPrinter.ReportLayout.Center + 1
    End Sub

    ''' <summary>Left edge in twips of a column: 0 for column 1, else from its tab stop and alignment.</summary>
    Private Function ColumnLeft(ByVal column As Integer, ByRef widths() As Single, ByRef ruler As PanelObjects.RulerType) As Single
        If column < 2 Then Return 0
        Select Case ruler.Style(column - 2) - 1
            Case MatrixPrinter.ReportLayout.Center : Return ruler.TabPositions(column - 2) - widths(column - 1) / 2
            Case MatrixPrinter.ReportLayout.Right : Return ruler.TabPositions(column - 2) - widths(column - 1)
            Case Else : Return ruler.TabPositions(column - 2)
        End Select
    End Function

End Module
