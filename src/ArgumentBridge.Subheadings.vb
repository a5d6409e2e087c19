' Fills the AutoReport part of a HeType structure passed ByRef with report layout data: per-column
' justifications, report and table titles, four numbered subheading lists and a grid of column
' titles, and also measures text width and line counts for a column. Most public overloads only
' build a string and hand it to a few worker routines, so changes to a worker's rules apply to
' every overload that reaches it. The subheading lists and the column-title grid are 1-based, and
' each count field is incremented before its array is sized and written. CalculateColumnWidth
' temporarily switches the shared Globals.FontSettings.Font to the requested font and puts the
' saved name and size back before its final line count. Option Strict Off lets Object arguments
' flow implicitly into Trim, InStr and string concatenation.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module ArgumentBridge

    ''' <summary>
    ''' Each of these setters hands one array field of header.AutoReport to SetJustificationAt by
    ''' reference, so a ReDim there replaces the array inside the caller's structure.
    ''' </summary>
    Public Sub SetSubheading1Justification(ByVal column As Int32, ByVal justification As MatrixPrinter.ReportLayout, ByRef header As PanelObjects.HeType)
        SetJustificationAt(column, justification, header.AutoReport.Subheading1ColumnJustification)
    End Sub
    Public Sub SetFooter1Justification(ByVal column As Int32, ByVal justification As MatrixPrinter.ReportLayout, ByRef header As PanelObjects.HeType)
        SetJustificationAt(column, justification, header.AutoReport.Footer1ColumnJustification)
    End Sub
    Public Sub SetFooter2Justification(ByVal column As Int32, ByVal justification As MatrixPrinter.ReportLayout, ByRef header As PanelObjects.HeType)
        SetJustificationAt(column, justification, header.AutoReport.Footer2ColumnJustification)
    End Sub
    Public Sub SetFooter3Justification(ByVal column As Int32, ByVal justification As MatrixPrinter.ReportLayout, ByRef header As PanelObjects.HeType)
        SetJustificationAt(column, justification, header.AutoReport.Footer3ColumnJustification)
    End Sub
    Public Sub SetFooter4Justification(ByVal column As Int32, ByVal justification As MatrixPrinter.ReportLayout, ByRef header As PanelObjects.HeType)
        SetJustificationAt(column, justification, header.AutoReport.Footer4ColumnJustification)
    End Sub
    ''' <summary>
    ''' A null array is treated as having upper bound 0. ReDim Preserve keeps the existing entries
    ''' while the bound becomes MathHelper.Max2(index, upper).
    ''' </summary>
    Private Sub SetJustificationAt(ByVal index As Int32, ByVal value As Int32, ByRef justifications() As MatrixPrinter.ReportLayout)
        Dim upper As Int32
        ' An array that was never allocated gives no upper bound to read, so the zero from the
        ' null branch feeds the ReDim below.
        If IsNothing(justifications) Then
            upper = 0
        Else
            upper = justifications.GetUpperBound(0)
        End If
        ' The following assignment needs the new bound to be at least index. Arrays are never
        ' shrunk here: with bound 5, setting index 3 keeps bound 5, while setting index 7 on a
        ' null array leaves slots 0 to 6 at their default of 0.
        ReDim Preserve justifications(MathHelper.Max2(index, upper))
        justifications(index) = value
    End Sub
    ''' <summary>
    ''' Rebuilds the whole ColumnJustification array from the ruler's Style values; a ruler with no
    ''' items leaves the existing array untouched.
    ''' </summary>
    Public Sub SetColumnJustifications(ByRef ruler As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        Dim I As Int32
        If ruler.NumItems <= 0 Then Exit Sub
        ' ReDim without Preserve discards all earlier entries, and slots 0 and 1 are never written
        ' in the loop, so they stay at the default value 0.
        ReDim header.AutoReport.ColumnJustification(ruler.NumItems + 2)
        For I = 0 To ruler.NumItems
            header.AutoReport.ColumnJustification(I + 2) = CType(ruler.Style(I) - 1, MatrixPrinter.ReportLayout)
        Next
    End Sub
    ''' <summary>
    ''' Every call overwrites all three title fields, so an omitted tree title or add-text clears
    ''' whatever was stored before. Trim converts a Nothing title to an empty string.
    ''' </summary>
    Public Sub SetReportTitles(ByVal title As Object, ByRef header As PanelObjects.HeType, Optional ByVal treeTitle As String = "", Optional ByVal treeAddText As String = "")
        header.AutoReport.ReportTitle = Trim(title)
        header.AutoReport.TreeReportTitle = Trim(treeTitle)
        header.AutoReport.TreeReportTitleAddText = Trim(treeAddText)
    End Sub
    Public Sub SetReportSubTitle(ByVal subTitle As Object, ByRef header As PanelObjects.HeType)
        header.AutoReport.ReportSubTitle = Trim(subTitle)
    End Sub
    Public Sub SetTableSubTitle(ByVal subTitle As Object, ByRef header As PanelObjects.HeType)
        header.AutoReport.TableSubTitle = Trim(subTitle)
    End Sub
    ''' <summary>
    ''' These overloads all go through SetReportTitles, so any text they do not pass on ends up as
    ''' an empty string in the header.
    ''' </summary>
    Public Sub SetReportTitle(ByVal title As Object, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportTitles(title, header, "", "")
    End Sub
    Public Sub SetReportTitle(ByVal title As Object, ByVal treeTitle As String, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportTitles(title, header, treeTitle, "")
    End Sub
    Public Sub SetReportTitleAddText2(ByVal title As Object, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportTitles(title, header, "", "")
    End Sub
    Public Sub SetReportTitleAddText2(ByVal title As Object, ByVal addText As String, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportTitles(title, header, "", addText)
    End Sub
    Public Sub SetReportTitleAddText(ByVal title As Object, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportTitles(title, header, "", "")
    End Sub
    Public Sub SetReportTitleAddText(ByVal title As Object, ByVal addText As String, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportTitles(title, header, "", addText)
    End Sub
    Public Sub SetReportSubTitle(ByVal subTitle As Object, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetReportSubTitle(subTitle, header)
    End Sub
    Public Sub SetTableSubTitle(ByVal subTitle As Object, ByVal level As Int32, ByRef header As PanelObjects.HeType)
        SetTableSubTitle(subTitle, header)
    End Sub
    ''' <summary>
    ''' When text contains the delimiter from resource 102516, it is split into pieces and, for
    ''' exactly two pieces, rejoined with the string from resource 310744. The text is left as it is
    ''' when the first piece is blank or ends with the character from resource 117101.
    ''' </summary>
    Public Sub SplitSubheadingText(ByRef text)
        If InStr(text, StringTable.GetResourceString(102516)) Then
            Dim parts(0) As String
            Dim count As Int32
            count = SeriesSpecParser.GetColFromText(text, StringTable.GetResourceString(102516), parts)
            ' Any piece count other than two, such as a three-piece text from the three-argument
            ' overloads, falls through with text unchanged.
            If count = 2 Then
                If Trim(parts(1)) <> "" Then
                    If Right(parts(1), 1) <> StringTable.GetResourceString(117101) Then
                        text = parts(1) + StringTable.GetResourceString(310744) + parts(2)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Worker for the first subheading list; the second, third and fourth lists follow the same
    ''' steps with their own count, array and indent fields.
    ''' </summary>
    Public Sub AddFirstSubheading2(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        ' The count is raised before the write, so entries occupy indices 1 to NumSubheadings1 and
        ' index 0 is not filled here.
        header.AutoReport.NumSubheadings1 += 1
        DropoutTables.EnsureVectorSize(header.AutoReport.NumSubheadings1, header.AutoReport.Subheadings1, 5)
        ' Only the local copy of text is rewritten, and that rewritten value is what gets stored.
        SplitSubheadingText(text)
        header.AutoReport.Subheadings1(header.AutoReport.NumSubheadings1) = text
        ' There is a single wrap indent per list, so the value from the most recent add applies to
        ' the whole list.
        header.AutoReport.Subheading1WrapIndent = wrapIndent
    End Sub
    Public Sub AddSecondSubheading2(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        header.AutoReport.NumSubheadings2 += 1
        DropoutTables.EnsureVectorSize(header.AutoReport.NumSubheadings2, header.AutoReport.Subheadings2, 5)
        SplitSubheadingText(text)
        header.AutoReport.Subheadings2(header.AutoReport.NumSubheadings2) = text
        header.AutoReport.Subheading2WrapIndent = wrapIndent
    End Sub
    ''' <summary>
    ''' For the third and fourth lists the unsuffixed name is the worker and the name ending in 2
    ''' delegates to it, the reverse of the first and second lists.
    ''' </summary>
    Public Sub AddThirdSubheading(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        header.AutoReport.NumSubheadings3 += 1
        DropoutTables.EnsureVectorSize(header.AutoReport.NumSubheadings3, header.AutoReport.Subheadings3, 5)
        SplitSubheadingText(text)
        header.AutoReport.Subheadings3(header.AutoReport.NumSubheadings3) = text
        header.AutoReport.Subheading3WrapIndent = wrapIndent
    End Sub
    Public Sub AddFourthSubheading(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        header.AutoReport.NumSubheadings4 += 1
        DropoutTables.EnsureVectorSize(header.AutoReport.NumSubheadings4, header.AutoReport.Subheadings4, 5)
        SplitSubheadingText(text)
        header.AutoReport.Subheadings4(header.AutoReport.NumSubheadings4) = text
        header.AutoReport.Subheading4WrapIndent = wrapIndent
    End Sub

    Public Sub AddFirstSubheading(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFirstSubheading2(text, header, wrapIndent)
    End Sub

    ''' <summary>
    ''' The pieces are joined with the resource 102516 delimiter, so a two-piece subheading is then
    ''' rewritten by SplitSubheadingText into the resource 310744 form.
    ''' </summary>
    Public Sub AddFirstSubheading(ByVal text1 As Object, ByVal text2 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFirstSubheading2(text1 & StringTable.GetResourceString(102516) & text2, header, wrapIndent)
    End Sub

    Public Sub AddFirstSubheading(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFirstSubheading2(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, header, wrapIndent)
    End Sub

    Public Sub AddSecondSubheading(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddSecondSubheading2(text, header, wrapIndent)
    End Sub

    Public Sub AddSecondSubheading(ByVal text1 As Object, ByVal text2 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddSecondSubheading2(text1 & StringTable.GetResourceString(102516) & text2, header, wrapIndent)
    End Sub

    Public Sub AddSecondSubheading(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddSecondSubheading2(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, header, wrapIndent)
    End Sub

    Public Sub AddThirdSubheading2(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddThirdSubheading(text, header, wrapIndent)
    End Sub

    Public Sub AddThirdSubheading(ByVal text1 As Object, ByVal text2 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddThirdSubheading(text1 & StringTable.GetResourceString(102516) & text2, header, wrapIndent)
    End Sub

    Public Sub AddThirdSubheading(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddThirdSubheading(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, header, wrapIndent)
    End Sub

    Public Sub AddFourthSubheading2(ByVal text As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFourthSubheading(text, header, wrapIndent)
    End Sub

    Public Sub AddFourthSubheading(ByVal text1 As Object, ByVal text2 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFourthSubheading(text1 & StringTable.GetResourceString(102516) & text2, header, wrapIndent)
    End Sub

    Public Sub AddFourthSubheading(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFourthSubheading(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, header, wrapIndent)
    End Sub

    ''' <summary>
    ''' Inserts into the first list at a 1-based position instead of appending, using the same
    ''' count, sizing and split steps as AddFirstSubheading2.
    ''' </summary>
    Public Sub InsertFirstSubheading(ByVal text As Object, ByVal position As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        header.AutoReport.NumSubheadings1 += 1
        DropoutTables.EnsureVectorSize(header.AutoReport.NumSubheadings1, header.AutoReport.Subheadings1, 5)
        SplitSubheadingText(text)
        ' Entries from position onward move up one slot, working from the top so that none is
        ' overwritten. With the count going from 3 to 4 and position 2, slot 4 takes the old slot
        ' 3, slot 3 takes the old slot 2, and the text goes into slot 2.
        If header.AutoReport.NumSubheadings1 > position Then
            For X As Int32 = header.AutoReport.NumSubheadings1 To position + 1 Step -1
                header.AutoReport.Subheadings1(X) = header.AutoReport.Subheadings1(X - 1)
            Next
        End If
        header.AutoReport.Subheadings1(position) = text
        header.AutoReport.Subheading1WrapIndent = wrapIndent
    End Sub


    ''' <summary>
    ''' An Integer second argument matches this decimals overload exactly, so such a call reaches it
    ''' and not the two-text overload with Object parameters.
    ''' </summary>
    Public Sub AddFirstSubheading(ByVal value1 As Object, ByVal decimals1 As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFirstSubheading(FormatValue(value1, decimals1), header, wrapIndent)
    End Sub

    Public Sub AddFirstSubheading(ByVal value1 As Object, ByVal decimals1 As Int32, ByVal value2 As Object, ByVal decimals2 As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFirstSubheading(FormatValue(value1, decimals1), FormatValue(value2, decimals2), header, wrapIndent)
    End Sub

    Public Sub AddFirstSubheading(ByVal value1 As Object, ByVal decimals1 As Int32, ByVal value2 As Object, ByVal decimals2 As Int32, ByVal value3 As Object, ByVal decimals3 As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddFirstSubheading(FormatValue(value1, decimals1), FormatValue(value2, decimals2), FormatValue(value3, decimals3), header, wrapIndent)
    End Sub

    Public Sub AddSecondSubheading(ByVal value1 As Object, ByVal decimals1 As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddSecondSubheading(FormatValue(value1, decimals1), header, wrapIndent)
    End Sub

    Public Sub AddSecondSubheading(ByVal value1 As Object, ByVal decimals1 As Int32, ByVal value2 As Object, ByVal decimals2 As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddSecondSubheading(FormatValue(value1, decimals1), FormatValue(value2, decimals2), header, wrapIndent)
    End Sub

    Public Sub AddSecondSubheading(ByVal value1 As Object, ByVal decimals1 As Int32, ByVal value2 As Object, ByVal decimals2 As Int32, ByVal value3 As Object, ByVal decimals3 As Int32, ByRef header As PanelObjects.HeType, Optional ByVal wrapIndent As Int32 = 3)
        AddSecondSubheading(FormatValue(value1, decimals1), FormatValue(value2, decimals2), FormatValue(value3, decimals3), header, wrapIndent)
    End Sub

    ''' <summary>
    ''' Returns a column width for the 1-based items and adds their line usage to totalLength, then
    ''' rescales totalLength to the requested font. The rows, rowCount and rowMarks values come from
    ''' BuildTableRows.
    ''' </summary>
    Public Function CalculateColumnWidth(ByRef itemCount As Int32, ByRef items() As Object, ByRef rowCount As Int32, ByRef totalLength As Int32, ByRef rows() As Object, ByRef rowMarks(,) As String, ByRef ruler As PanelObjects.RulerType, ByVal fontName As String, ByVal fontSize As Int32, ByVal maxWidth As Single, ByVal justifications() As MatrixPrinter.ReportLayout, ByVal defaultJustification As MatrixPrinter.ReportLayout, ByVal rowOption As Int32) As Double
        CalculateColumnWidth = 0
        ' Returns 0 before the global font is touched, so nothing needs restoring on this path.
        If itemCount <= 0 Then Exit Function

        ' The global font is switched so that the measuring helpers work in the requested font;
        ' the saved values are put back near the end of the function.
        Dim oldSize As Int32 = Globals.FontSettings.Font.Size
        Dim oldFontName As String = Globals.FontSettings.Font.FontName
        Globals.FontSettings.Font.FontName = fontName
        Globals.FontSettings.Font.Size = fontSize

        Dim style As FontStyle
        Dim J, JJ As Int32
        Dim maxColWidth As Double
        Dim ColB As Boolean

        ' A single item holding the delimiter is enough to use the width from MeasureMaxTextWidth
        ' for the whole column in place of the widest row.
        Dim Wide As Boolean = False
        For J = 1 To itemCount
            If InStr(items(J), StringTable.GetResourceString(102516)) > 0 Then
                Wide = True
                Exit For
            End If
        Next
        maxColWidth = MeasureMaxTextWidth(items, maxWidth, justifications, defaultJustification, False, ruler)
        BuildTableRows(items, rowCount, rows, rowMarks, ruler, Nothing, rowOption, False, FontStyle.Regular)
        If Wide Then CalculateColumnWidth = maxColWidth
        style = FontStyle.Regular
        ColB = False
        ' Marks are scanned from column 1. Once any mark in a row matches resource 308381,
        ' ignoring case, ColB stays set, so that row and every later row are measured in bold.
        For J = 1 To rowCount
            For JJ = 1 To rowMarks.GetUpperBound(1)
                If ContainsIgnoreCase(rowMarks(J, JJ), StringTable.GetResourceString(308381)) Then
                    ColB = True
                    Exit For
                End If
            Next
            If ColB Then
                style = FontStyle.Bold
            End If
            ' totalLength is added to and never reset, so any value the caller passes in is part
            ' of the total.
            totalLength += MeasureColumnCount(rows(J), style)
            If Not Wide Then
                CalculateColumnWidth = Math.Max(MeasureTextWidth(rows(J), style), CalculateColumnWidth)
            End If
        Next
        ' The width is capped at half a unit below GetColumnWidth().
        CalculateColumnWidth = Math.Min(CalculateColumnWidth, GetColumnWidth() - .5)
        ' The restore happens before EstimateLineCount, which needs the caller's original font as
        ' its reference; restoring afterwards would give a height ratio of 1.
        Globals.FontSettings.Font.FontName = oldFontName
        Globals.FontSettings.Font.Size = oldSize
        Globals.CurrentFontSize = oldSize
        Globals.SecondaryOutputForm.textControl1.Selection.FontSize = oldSize * 20
        totalLength = EstimateLineCount(totalLength, fontName, fontSize)
    End Function


    ''' <summary>
    ''' Converts a line count measured in the global default font into the requested font by the
    ''' ratio of their heights for the sample string in resource 271078, rounding up.
    ''' </summary>
    Public Function EstimateLineCount(ByVal length As Int32, ByVal fontName As String, ByVal fontSize As Int32)
        Dim G As System.Drawing.Graphics = Globals.SecondaryOutputForm.CreateGraphics() 'Create some graphics for Font metrics
        Dim FDefault As System.Drawing.Font = New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, FontStyle.Regular)
        Dim FRep As System.Drawing.Font = New System.Drawing.Font(fontName, fontSize, FontStyle.Regular)
        ' Measure the string
        Dim M0, M1 As Double
        M0 = G.MeasureString(StringTable.GetResourceString(271078), FDefault).Height
        M1 = G.MeasureString(StringTable.GetResourceString(271078), FRep).Height
        ' For a length of 10 with a requested-font height of 14 and a default height of 12, 10 ×
        ' 14 / 12 = 11.67, which rounds up to 12.
        EstimateLineCount = Math.Ceiling(length * M1 / M0)
        FRep.Dispose()
        FDefault.Dispose()
        G.Dispose()
    End Function

    ''' <summary>
    ''' Appends one row of column titles. The array counts as 1-based when titles(0) is Nothing and
    ''' as 0-based otherwise, and trailing empty titles are dropped.
    ''' </summary>
    Public Sub AddColumnTitleRow(ByVal titles() As Object, ByRef header As PanelObjects.HeType, Optional ByVal enabled As Boolean = True)
        If titles Is Nothing Then Exit Sub
        Dim upper As Int32 = titles.GetUpperBound(0)
        Dim count, first As Int32
        Dim J As Int32
        If titles(0) IsNot Nothing Then
            first = 0
        Else
            first = 1
        End If
        ' CStr turns Nothing into an empty string, so trailing Nothing entries are trimmed too.
        ' With {Nothing, "A", "B", ""}, upper drops from 3 to 2, which gives a count of 2.
        For J = upper To first Step -1
            If CStr(titles(J)) <> "" Then Exit For
            upper -= 1
        Next
        If titles(0) IsNot Nothing Then
            count = upper + 1
        Else
            count = upper
        End If
        ' If every title is empty, no row is added and the column count stays the same.
        If count = 0 Then Exit Sub
        header.AutoReport.NumColumnTitleRows += 1
        ' NumColumns is set through MathHelper.Max2 from its current value and count.
        header.AutoReport.NumColumns = MathHelper.Max2(header.AutoReport.NumColumns, count)
        DropoutTables.EnsureStringArraySize(header.AutoReport.NumColumnTitleRows, header.AutoReport.NumColumns, header.AutoReport.ColumnTitles, 5, header.AutoReport.NumColumns)
        For J = first To upper
            ' The first kept title always goes into column 1 of the new row, whatever the array's
            ' base.
            header.AutoReport.ColumnTitles(header.AutoReport.NumColumnTitleRows, J + 1 - first) = Trim(titles(J))
        Next

    End Sub

    ''' <summary>
    ''' Appends one column of titles running down the rows. Unlike AddColumnTitleRow, trailing empty
    ''' entries are kept and count toward the row total.
    ''' </summary>
    Public Sub AddColumnTitleColumn(ByVal titles() As Object, ByRef header As PanelObjects.HeType)
        If titles Is Nothing Then Exit Sub
        Dim upper As Int32 = titles.GetUpperBound(0)
        Dim count, first As Int32
        Dim J As Int32
        If titles(0) IsNot Nothing Then
            first = 0
            count = upper + 1
        Else
            first = 1
            count = upper
        End If
        If count = 0 Then Exit Sub
        ' The row total only grows: for {Nothing, "A", "B"} the count is 2, so NumColumnTitleRows
        ' becomes at least 2 and the two titles fill rows 1 and 2 of the new column.
        header.AutoReport.NumColumnTitleRows = MathHelper.Max2(header.AutoReport.NumColumnTitleRows, count)
        header.AutoReport.NumColumns += 1
        DropoutTables.EnsureStringArraySize(header.AutoReport.NumColumnTitleRows, header.AutoReport.NumColumns, header.AutoReport.ColumnTitles, header.AutoReport.NumColumnTitleRows, 5)
        For J = first To upper
            header.AutoReport.ColumnTitles(J + 1 - first, header.AutoReport.NumColumns) = Trim(titles(J))
        Next
    End Sub

End Module
