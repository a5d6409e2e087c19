' Splits marked report cells that are too wide into several physical rows, measures text and
' column widths, and draws horizontal rule lines in the secondary output form's text control.
' ExpandReportRows works on each logical row in turn. It re-tabs a copy of the row with
' FormatMarkedRows on a cloned ruler to find the room up to the next tab stop, wraps the cell
' text, then splices the extra rows into the caller's ByRef values and formats arrays.
' WriteFittedText first makes a cheap estimate of the rule's length with GDI, then refines it
' through MeasureLastLineWidth, which overwrites the document's last line on every call. The font
' helpers swap Globals.FontSettings for one write and restore the size on both the globals and the
' selection.
Option Explicit On
Imports TXTextControl

Partial Module ArgumentBridge

    ''' <summary>
    ''' Rows and columns are 1-based and r is the row count. On return r also counts the inserted
    ''' continuation rows. Mode 0 selects the text-marker variant (ctext True); mode 1 selects the
    ''' other marker and also tags the first cell of an expanded row with the row count.
    ''' </summary>
    Public Sub ExpandReportRows( _
                ByVal mode As Integer, _
                ByVal colCount As Integer, _
                ByRef values(,) As Object, _
                ByRef formats(,) As String, _
                ByRef r As Integer, _
                ByRef widths() As Single, _
                ByRef gap As Single, _
                ByRef ruler As PanelObjects.RulerType, _
                ByRef hetag As PanelObjects.HeType)

        ' A table with no rows, or no value array, is left as it is.
        If r = 0 OrElse values Is Nothing Then
            Exit Sub
        End If

        Dim ctext As Boolean
        Dim nb, n As Integer
        Dim nopt As Integer = 0
        Dim ck As String
        Dim extraText(0, 0) As String

        ' ck is the marker a cell format must contain for that cell to be considered for wrapping.
        Select Case mode
            Case 0
                ck = StringTable.GetResourceString(311434)
                ctext = True
            Case 1
                ck = StringTable.GetResourceString(311109)
                ctext = False
        End Select
        Dim col As Integer
        Dim textStyle As System.Drawing.FontStyle
        Dim he As PanelObjects.HeType
        Dim hspace As Single
        Dim cellFormat As String
        Dim cellValue As Object
        Dim lines() As String
        Dim c0 As Integer
        Dim clink As String
        Dim nextLayout As MatrixPrinter.ReportLayout
        Dim a1 As Integer, t6 As Single, ta1 As Integer
        Dim formatsRow(,) As String
        Dim valuesRow(,) As Object
        Dim rulerCopy As PanelObjects.RulerType
        Dim tabLayout As MatrixPrinter.ReportLayout
        Dim t3 As Single
        Dim tabCol, scanCol As Integer
        Dim nr As Integer
        Dim row2, col2 As Integer

        ' nopt is the current row. It is also advanced past any rows inserted below it, so newly
        ' created continuation rows are never wrapped again.
        Do
            nopt = nopt + 1
            nb = 1
            nr = 1
            ' extraText(line, col) holds the wrapped lines of each column for this row only. It is
            ' rebuilt for every row and grows later if a cell needs more lines.
            ReDim extraText(1, colCount)

            For col = 1 To colCount

                ' A cell is wrapped only if its format has marker ck and lacks the marker fetched
                ' from resource 311445.
                If ContainsIgnoreCase(formats(nopt, col), ck) Then

                    If Not ContainsIgnoreCase(formats(nopt, col), StringTable.GetResourceString(311445)) Then

                        ReDim lines(0)

                        textStyle = System.Drawing.FontStyle.Regular
                        If ContainsIgnoreCase(formats(nopt, col), StringTable.GetResourceString(308381)) Then
                            textStyle = System.Drawing.FontStyle.Bold
                        End If
                        cellFormat = formats(nopt, col)

                        ' The tag state is cloned so the changes ApplyFormatTags makes for this
                        ' cell do not leak into hetag for later cells. In this method cellValue is
                        ' assigned only by this call.
                        he = CType(hetag.Clone(), PanelObjects.HeType)
                        ApplyFormatTags(cellValue, cellFormat, he, ctext)

                        If Not cellValue Is Nothing Then
                            c0 = CInt(ParseTypedValue(2, cellFormat))
                            clink = CStr(ParseTypedValue(3, cellFormat))
                            ' The last column has no tab to its right, so hspace 0 sends it to the
                            ' indent-based wrap below.
                            If col = colCount Then
                                hspace = 0
                            Else
                                ' The row is copied into one-row arrays and laid out on a cloned
                                ' ruler. This yields the tab stops this row alone would use,
                                ' without disturbing the caller's ruler or table.
                                ReDim valuesRow(1, colCount)
                                ReDim formatsRow(1, colCount)
                                For a1 = 1 To colCount
                                    valuesRow(1, a1) = values(nopt, a1)
                                    formatsRow(1, a1) = formats(nopt, a1)
                                Next
                                rulerCopy = CType(ruler.Clone(), PanelObjects.RulerType)
                                ta1 = FormatMarkedRows(1, colCount, valuesRow, formatsRow, widths, gap, rulerCopy, hetag, False, Not ctext)
                                ' Column c's tab stop is TabPositions(c - 2). Column 1 has no tab
                                ' and is treated as left-aligned at 0. The Style value minus 1
                                ' maps onto ReportLayout.
                                If col > 1 Then
                                    t6 = rulerCopy.TabPositions(col - 2) : tabLayout = CType(rulerCopy.Style(col - 2) - 1, MatrixPrinter.ReportLayout)
                                Else
                                    t6 = 0 : tabLayout = MatrixPrinter.ReportLayout.Left
                                End If
                                tabCol = 0 : t3 = 0
                                ' A left-aligned cell can grow rightwards up to the first later
                                ' column whose tab stop is set and differs from its own.
                                If tabLayout = MatrixPrinter.ReportLayout.Left Then
                                    For scanCol = col + 1 To colCount
                                        If rulerCopy.TabPositions(scanCol - 2) <> 0 And rulerCopy.TabPositions(scanCol - 2) <> t6 Then
                                            tabCol = scanCol : t3 = rulerCopy.TabPositions(scanCol - 2)
                                            nextLayout = CType(rulerCopy.Style(scanCol - 2) - 1, MatrixPrinter.ReportLayout)
                                            Exit For
                                        End If
                                    Next
                                    If tabCol = 0 Then
                                        hspace = 0
                                    ElseIf nextLayout = MatrixPrinter.ReportLayout.Left Then
                                        ' For example, with t6 = 1440, t3 = 4320 and gap = 144, a
                                        ' left-aligned neighbour gives 4320 - 1440 - 72 = 2808
                                        ' before ScaleMinutesToY. Any other neighbour alignment
                                        ' gives the full 2880.
                                        hspace = DataFileUtils.ScaleMinutesToY(CInt(t3 - t6 - gap / 2))
                                    Else
                                        hspace = DataFileUtils.ScaleMinutesToY(CInt(t3 - t6))
                                    End If
                                Else
                                    ' A right- or center-aligned cell grows leftwards, so the scan
                                    ' runs back towards column 2 looking for a differing tab stop.
                                    For scanCol = col - 1 To 2 Step -1
                                        If rulerCopy.TabPositions(scanCol - 2) <> 0 And rulerCopy.TabPositions(scanCol - 2) <> t6 Then
                                            tabCol = scanCol : t3 = rulerCopy.TabPositions(scanCol - 2)
                                            nextLayout = CType(rulerCopy.Style(scanCol - 2) - 1, MatrixPrinter.ReportLayout)
                                            Exit For
                                        End If
                                    Next
                                    ' With no earlier stop, the space reaches back to the margin.
                                    ' If the first cell has a value, the space instead reaches
                                    ' back only to the end of column 1, widths(0) plus half a gap.
                                    If tabCol = 0 Then
                                        Dim firstValue As Object = valuesRow(1, 1)
                                        Dim firstFormat As String = formatsRow(1, 1)
                                        ApplyFormatTags(firstValue, firstFormat, he, False)
                                        If firstValue Is Nothing Then
                                            hspace = DataFileUtils.ScaleMinutesToY(CInt(t6))
                                        Else
                                            hspace = DataFileUtils.ScaleMinutesToY(CInt(t6 - widths(0) - gap / 2))
                                        End If
                                    ElseIf nextLayout = MatrixPrinter.ReportLayout.Center Then
                                        hspace = DataFileUtils.ScaleMinutesToY(CInt(t6 - t3 - gap / 2))
                                    Else
                                        hspace = DataFileUtils.ScaleMinutesToY(CInt(t6 - t3))
                                    End If
                                End If
                            End If

                            ' With a positive width the text is wrapped to it. Otherwise it is
                            ' wrapped with a negative indent equal to the column's tab position (0
                            ' for column 1).
                            If hspace > 0 Then
                                WrapTextToWidth(CStr(cellValue), hspace, nb, lines, c0, textStyle, clink)
                            Else
                                WrapTextWithIndent(CStr(cellValue), nb, lines, c0, textStyle, clink, If(col > 1, -DataFileUtils.ScaleMinutesToY(CInt(ruler.TabPositions(col - 2))), 0))
                            End If
                            ' nb is the number of lines the wrap produced. nr tracks the largest
                            ' count over all columns of the row, and extraText is enlarged to
                            ' match.
                            If nb > 1 Then
                                If nb > nr Then
                                    nr = nb
                                    DropoutTables.ResizeStringArray(nr, colCount, extraText)
                                End If
                                ' Each stored line keeps the cell's full format, joined to the
                                ' text by the separator from resource 168140.
                                For n = 1 To nb
                                    extraText(n, col) = cellFormat & StringTable.GetResourceString(168140) & lines(n)
                                Next
                            End If
                        End If
                    End If
                End If
            Next

            ' For example, with r = 5, nopt = 2 and nr = 3, the arrays grow to 7 rows. Rows 5..3
            ' move to 7..5, rows 3 and 4 are filled in, r becomes 7 and nopt becomes 4.
            If nr > 1 Then
                ta1 = r + nr - 1
                DropoutTables.ResizeObjectArray(ta1, colCount, values)
                DropoutTables.ResizeStringArray(ta1, colCount, formats)
                ' The copy runs bottom-up so each row is moved before its target slot is
                ' overwritten.
                For a1 = r To nopt + 1 Step -1
                    For col2 = 1 To colCount
                        values(a1 + nr - 1, col2) = values(a1, col2)
                        formats(a1 + nr - 1, col2) = formats(a1, col2)
                    Next
                Next
                ' In the new rows, a cell keeps the original row's value and format only when that
                ' value equals the resource 117110 string. Every other cell starts empty.
                For row2 = 2 To nr
                    For col2 = 1 To colCount
                        If values(nopt, col2) = StringTable.GetResourceString(117110) Then
                            values(nopt + row2 - 1, col2) = values(nopt, col2)
                            formats(nopt + row2 - 1, col2) = formats(nopt, col2)
                        Else
                            values(nopt + row2 - 1, col2) = ""
                            formats(nopt + row2 - 1, col2) = ""
                        End If
                    Next
                Next
                ' In mode 1 the first cell's format is prefixed with the resource 310847 marker
                ' followed by the number of physical rows.
                If Not ctext Then formats(nopt, 1) = StringTable.GetResourceString(310847) & nr & formats(nopt, 1)
                ' Wrapped lines replace formats only where a column produced text. A column that
                ' fitted on one line keeps its format in row nopt.
                For row2 = 1 To nr
                    For col2 = 1 To colCount
                        If extraText(row2, col2) <> "" Then formats(nopt + row2 - 1, col2) = extraText(row2, col2)
                    Next
                Next
                r = ta1
                nopt = nopt + (nr - 1)
            End If
        Loop While nopt < r

    End Sub

    ''' <summary>
    ''' Widens width, in inches, to fit the widest marked text in column col. It acts only on column
    ''' 1 or on columns whose ruler style is 1; other columns keep their width.
    ''' </summary>
    Public Sub MeasureColumnWidth( _
            ByVal rowCount As Integer, _
            ByVal col As Integer, _
            ByRef width As Double, _
            ByRef ruler As PanelObjects.RulerType, _
            ByRef formats(,) As String, _
            ByRef hetag As PanelObjects.HeType)

        Dim bk0 As Boolean
        Dim tmax, okcec As Double
        Dim boldFont, regularFont As Font
        Dim tlp2 As String
        Dim tw0 As Single
        Dim g As Graphics
        Dim t2 As String
        Dim nopt As Integer

        Try

            bk0 = False

            If col >= 2 Then
                Select Case True
                    Case ruler.Style(col - 2) = 1
                        bk0 = True
                End Select
            ElseIf col = 1 Then
                bk0 = True
            End If

            okcec = width

            ' Both fonts are built from the global font settings so the measurement matches what
            ' gets written.
            If bk0 Then
                g = Globals.SecondaryOutputForm.CreateGraphics()
                regularFont = New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, FontStyle.Regular)
                boldFont = New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, FontStyle.Bold)

                For nopt = 1 To rowCount
                    t2 = formats(nopt, col)

                    Dim c2 As Object = tlp2 : ApplyFormatTags(c2, t2, hetag, False) : tlp2 = CStr(c2)

                    ' Only cells carrying the resource 311109 marker count toward the width. Cells
                    ' with the resource 308381 marker are measured in bold.
                    If (ContainsIgnoreCase(t2, StringTable.GetResourceString(311109))) Then

                        If ContainsIgnoreCase(t2, StringTable.GetResourceString(308381)) Then
                            tw0 = g.MeasureString(tlp2, boldFont).Width
                        Else
                            tw0 = g.MeasureString(tlp2, regularFont).Width
                        End If
                        tmax = Math.Max(tmax, tw0)

                    End If

                Next

                If tmax > 0 Then
                    ' The column's tab position plus the measured text width, first converted to
                    ' twips, is then converted back to inches.
                    width = If(col > 1, ruler.TabPositions(col - 2), 0) + MatrixPrinter.InchesToTwips(DataFileUtils.UnscaleYFromDevice(CInt(tmax)))
                    width = MatrixPrinter.TwipsToInches(width)
                    width = Math.Min(width, GetColumnWidth() - 0.5)
                    ' The result is capped at half an inch less than the column width, and it
                    ' never shrinks below the width passed in.
                    width = Math.Max(okcec, width)
                End If

            End If

        Catch ex As Exception
            ' On any exception the column takes the widest allowed value, half an inch less than
            ' the column width.
            width = GetColumnWidth() - 0.5
        Finally
            If g IsNot Nothing Then g.Dispose()
            If regularFont IsNot Nothing Then regularFont.Dispose()
            If boldFont IsNot Nothing Then boldFont.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' ExtractTaggedPrefix strips the tag prefix before measuring, so only the visible text counts.
    ''' The GDI width is converted back with UnscaleYFromDevice.
    ''' </summary>
    Public Function MeasureTextWidth _
    (ByVal value As Object, ByVal style As System.Drawing.FontStyle) _
    As Double
        Dim result As Double = 0
        Dim g As System.Drawing.Graphics = Globals.SecondaryOutputForm.CreateGraphics()
        Dim prefix As String

        Dim font As New System.Drawing.Font(Globals.FontSettings.Font.FontName, Globals.FontSettings.Font.Size, style)
        Dim text As Object = value
        ExtractTaggedPrefix(text, prefix, True, True)
        result = DataFileUtils.UnscaleYFromDevice(CInt(g.MeasureString(CStr(text), font).Width))
        font.Dispose()
        g.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Writes a rule made of repeated resource 281170 strings. Level1 and Level2 rules span the
    ''' column; Level3 and Level4 rules span width. Level2 and Level4 use half of fs as their line
    ''' size.
    ''' </summary>
    Public Sub WriteFittedText _
    (ByVal lineStyle As ParagraphStyles, _
     ByVal width As Double, _
     ByVal he As PanelObjects.HeType, Optional ByVal fs As Integer = 0)

        ' Nothing is drawn while a non-interactive print is running.
        If (Globals.nNonInteractivePrint > 0) Then Exit Sub

        Dim ntf As Integer = Globals.FontSettings.Font.Size
        Dim wasBold As Integer = CInt(Globals.SecondaryOutputForm.textControl1.Selection.Bold)
        If fs = 0 Then fs = ntf

        Dim lineSize As Integer
        ' Sizes are in points with a floor of 5. The multiplication by 20 converts them to twips
        ' for the text control.
        Select Case lineStyle
            Case ParagraphStyles.Level1, ParagraphStyles.Level3
                lineSize = MathHelper.Max2(ntf, 5)
            Case ParagraphStyles.Level2, ParagraphStyles.Level4
                lineSize = MathHelper.Max2(CInt(fs / 2), 5)
        End Select
        lineSize = lineSize * 20

        ' A width of 0 turns a partial rule (Level3 or Level4) into the matching full-column rule.
        If width = 0 Then
            Select Case lineStyle
                Case ParagraphStyles.Level3
                    lineStyle = ParagraphStyles.Level1
                Case ParagraphStyles.Level4
                    lineStyle = ParagraphStyles.Level2
            End Select
        ElseIf Globals.LicenseStatus.LicenseKind = LicenseModel.myLicense.Test AndAlso Globals.ShowDetails = 1 Then
            width = width - 0.09375
        End If

        If width > GetColumnWidth() Then width = GetColumnWidth()

        Dim x1 As Double = DataFileUtils.ScaleYToDevice(GetColumnWidth() - 0.25)
        Dim x2 As Double = DataFileUtils.ScaleYToDevice(width - 0.25)
        Dim limit As Double
        Dim targetWidth As Integer

        ' limit is in device units and feeds the GDI estimate. targetWidth is in twips (1440 per
        ' inch). For example, a 6.5 inch column gives Level1 a target of at least 8640 twips,
        ' while width 3 gives Level3 a target of 4320.
        Select Case lineStyle
            Case ParagraphStyles.Level1, ParagraphStyles.Level2
                limit = x1
                targetWidth = CInt((GetColumnWidth() - 0.5) * 1440)
                If targetWidth < CInt(width * 1440) Then targetWidth = CInt(width * 1440)
            Case ParagraphStyles.Level3, ParagraphStyles.Level4
                limit = x2
                targetWidth = CInt(width * 1440)
        End Select

        Dim ncs As String = StringTable.GetResourceString(281170)
        Dim nch As String = ncs
        Dim w As Integer
        Dim n As Integer = 0, cw As Integer = 0
        ApplyTextStyles(he, n, cw)
        Globals.SecondaryOutputForm.textControl1.Selection.Bold = False
        Globals.SecondaryOutputForm.textControl1.Selection.ForeColor = System.Drawing.Color.FromArgb(Globals.lColor)

        Dim g As Graphics

        g = Globals.SecondaryOutputForm.CreateGraphics()
        Dim lineFont As New System.Drawing.Font(Globals.FontSettings.Font.FontName, CSng(lineSize / 20), FontStyle.Regular)
        Dim stringSize As Single
        ' The string grows until GDI reports it reaches limit. This gives a starting length that
        ' needs few adjustments in the text control.
        Do
            nch = nch & ncs
            stringSize = g.MeasureString(nch, lineFont).Width
        Loop Until stringSize >= limit
        lineFont.Dispose()
        g.Dispose()

        ' Each call replaces the last line's text and measures it there. The loops therefore
        ' converge on the width as the text control lays it out.
        w = MeasureLastLineWidth(nch, lineSize)
        If w < targetWidth Then
            Do
                nch = nch & ncs
                w = MeasureLastLineWidth(nch, lineSize)
            Loop While w < targetWidth
        ElseIf w > targetWidth Then
            Do
                nch = Left(nch, nch.Length - 1)
                w = MeasureLastLineWidth(nch, lineSize)
            Loop While w >= targetWidth
            nch = nch & ncs
        End If

        ' Partial rules are lengthened by the configured number of extra segments.
        Select Case lineStyle
            Case ParagraphStyles.Level3, ParagraphStyles.Level4
                For nix As Integer = 1 To he.AutoReport.NumExtraTableHorizontalLineSegments
                    nch = nch & ncs
                Next
        End Select

        ' This call leaves the finished rule, followed by the resource 154864 string, on the last
        ' line.
        w = MeasureLastLineWidth(nch & StringTable.GetResourceString(154864), lineSize)

        ' LayoutTertiary is advanced and LineColumn reset after the line is written.
        Globals.Options2.LayoutTertiary = Globals.Options2.LayoutTertiary + 1 : Globals.Options2.LineColumn = 0

        ' The font size and bold state are restored from the values captured on entry. The colour
        ' falls back to the global text colour when he has none.
        Globals.FontSettings.Font.Size = ntf
        Globals.CurrentFontSize = ntf
        Globals.CurrentColor = System.Drawing.Color.FromArgb(Globals.lColor)
        Globals.SecondaryOutputForm.textControl1.Selection.FontSize = ntf * 20
        Globals.SecondaryOutputForm.textControl1.Selection.Bold = CBool(wasBold)

        If he.Color = Nothing Then
            Globals.SecondaryOutputForm.textControl1.Selection.ForeColor = System.Drawing.Color.FromArgb(Globals.lTextColor)
        Else
            Globals.SecondaryOutputForm.textControl1.Selection.ForeColor = he.Color
        End If

    End Sub

    ''' <summary>
    ''' The empty line is written at size fs. The previous size is then restored on the settings, on
    ''' CurrentFontSize and on the selection (in twips).
    ''' </summary>
    Public Sub WriteWithFontSize _
        (ByVal fs As Single, ByVal he As PanelObjects.HeType)

        Dim _in As Integer = Globals.FontSettings.Font.Size
        Globals.FontSettings.Font.Size = CInt(fs)
        WriteEmptyLine(he)
        Globals.FontSettings.Font.Size = _in
        Globals.CurrentFontSize = _in
        Globals.SecondaryOutputForm.textControl1.Selection.FontSize = _in * 20

    End Sub


    ''' <summary>
    ''' Unlike WriteWithFontSize, the new size stays in Globals.FontSettings after the call returns.
    ''' </summary>
    Public Sub SetFontSize _
        (ByVal fs As Single, ByRef he As PanelObjects.HeType)

        Dim _in As Integer = Globals.FontSettings.Font.Size
        Globals.FontSettings.Font.Size = CInt(fs)

    End Sub


    ''' <summary>
    ''' The font name and size are swapped only for the WriteField call, then restored along with
    ''' the selection size.
    ''' </summary>
    Public Sub WriteWithFont _
        (ByVal _txt As String, ByVal ffname As String, ByVal fc As Integer, ByRef he As PanelObjects.HeType)

        Dim _in As Integer
        Dim _ffn As String
        _in = Globals.FontSettings.Font.Size
        _ffn = Globals.FontSettings.Font.FontName
        Globals.FontSettings.Font.FontName = ffname
        Globals.FontSettings.Font.Size = fc
        WriteField(_txt, 0, he)
        Globals.FontSettings.Font.FontName = _ffn
        Globals.FontSettings.Font.Size = _in
        Globals.CurrentFontSize = _in
        Globals.SecondaryOutputForm.textControl1.Selection.FontSize = _in * 20

    End Sub


    Public Sub ProcessWithFontMode _
        (ByVal ba As MatrixPrinter.CellStyle, ByRef text As String, ByVal value As Object, _
                                   ByVal ffn As String, ByVal fs As Integer, ByRef he As PanelObjects.HeType)

        Dim _fs As Integer
        Dim _ffn As String
        ' Cells with the Single style are written in the current font. Every other style is
        ' written in ffn at size fs, and the previous font is restored afterwards.
        If Not ba = MatrixPrinter.CellStyle.[Single] Then
            _fs = Globals.FontSettings.Font.Size
            _ffn = Globals.FontSettings.Font.FontName
            Globals.FontSettings.Font.FontName = ffn
            Globals.FontSettings.Font.Size = fs
            ApplyStyleSection(ba, text, value, 0, he)
            Globals.FontSettings.Font.FontName = _ffn
            Globals.FontSettings.Font.Size = _fs
            Globals.CurrentFontSize = _fs
            Globals.SecondaryOutputForm.textControl1.Selection.FontSize = _fs * 20
        Else
            ApplyStyleSection(ba, text, value, 0, he)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the text of the control's last line with txt at size fs (twips) and returns the
    ''' bounds width of that line. WriteFittedText compares this value against its twip targets.
    ''' </summary>
    Public Function MeasureLastLineWidth _
        (ByVal txt As String, ByVal fs As Integer) As Integer

        ' Lines is indexed from 1 here, so Lines(Count) is the last line. Selecting its whole
        ' length makes each call overwrite the previous attempt instead of appending to it.
        Globals.SecondaryOutputForm.textControl1.Selection.Start = Globals.SecondaryOutputForm.textControl1.Lines(Globals.SecondaryOutputForm.textControl1.Lines.Count).Start
        Globals.SecondaryOutputForm.textControl1.Selection.Length = Globals.SecondaryOutputForm.textControl1.Lines(Globals.SecondaryOutputForm.textControl1.Lines.Count).Length
        Globals.SecondaryOutputForm.textControl1.Selection.FontSize = fs
        Globals.SecondaryOutputForm.textControl1.Selection.Text = txt

        Dim bounds As Rectangle
        bounds = Globals.SecondaryOutputForm.textControl1.Lines(Globals.SecondaryOutputForm.textControl1.Lines.Count).TextBounds

        Return bounds.Width
    End Function

End Module
