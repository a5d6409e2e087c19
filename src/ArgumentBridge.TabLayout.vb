' Converts loose tab-stop arguments into a PanelObjects.RulerType, applies that ruler to the
' paragraph format of the secondary output form's text control, and drives a sample report of
' several tables through the WriteTable overloads. The Set and Apply methods fill the ruler from
' 0-based slots 0 to 13. The Read methods copy values into 1-based slots after ResetRuler.
' ApplyTabStops consumes a ruler and raises Options2.PendingOutput, which BreakPageIfNeeded checks
' before writing a page break and clearing the layout flags. The column justification helpers grow
' AutoReport.ColumnJustification on demand, and each overload funnels into the array version.
Partial Friend Module ArgumentBridge
    ''' <summary>
    ''' Builds a ruler from twelve stops given in inches. NumItems is forced to 13 whatever the
    ''' caller passes, and both arrays are redimensioned to 14 entries (0 to 13). Stops land at
    ''' indices 0 to 11, and the last two slots hold position 0 with style 1. For example, tab1 =
    ''' 1.25 becomes 0.75 after the shift and is stored as 1080 twips.
    ''' </summary>
    Public Sub SetTabLayout(ByRef ruler As PanelObjects.RulerType, ByVal itemCount As Long, ByVal indent As Double, ByVal tab1 As Double, ByVal tab2 As Double, ByVal tab3 As Double, ByVal tab4 As Double, ByVal tab5 As Double, ByVal tab6 As Double, ByVal tab7 As Double, ByVal tab8 As Double, ByVal tab9 As Double, ByVal tab10 As Double, ByVal tab11 As Double, ByVal tab12 As Double, ByVal indentStyle As Integer, ByVal style1 As Integer, ByVal style2 As Integer, ByVal style3 As Integer, ByVal style4 As Integer, ByVal style5 As Integer, ByVal style6 As Integer, ByVal style7 As Integer, ByVal style8 As Integer, ByVal style9 As Integer, ByVal style10 As Integer, ByVal style11 As Integer, ByVal style12 As Integer)
        ' The Long argument is overwritten here, so NumItems is always 13. With the inclusive loop
        ' in ApplyTabStops, that covers all 14 slots.
        itemCount = 13

        ' A value above 0.5 is moved half an inch toward zero, while 0.5 or less is kept. For
        ' example, 0.4 stays 0.4 (576 twips), but 0.6 becomes 0.1 (144 twips).
        If indent > 0.5 Then indent = indent - 0.5
        If tab1 > 0.5 Then tab1 = tab1 - 0.5
        If tab2 > 0.5 Then tab2 = tab2 - 0.5
        If tab3 > 0.5 Then tab3 = tab3 - 0.5
        If tab4 > 0.5 Then tab4 = tab4 - 0.5
        If tab5 > 0.5 Then tab5 = tab5 - 0.5
        If tab6 > 0.5 Then tab6 = tab6 - 0.5
        If tab7 > 0.5 Then tab7 = tab7 - 0.5
        If tab8 > 0.5 Then tab8 = tab8 - 0.5
        If tab9 > 0.5 Then tab9 = tab9 - 0.5
        If tab10 > 0.5 Then tab10 = tab10 - 0.5
        If tab11 > 0.5 Then tab11 = tab11 - 0.5
        If tab12 > 0.5 Then tab12 = tab12 - 0.5

        ruler.NumItems = CInt(itemCount)
        ' ReDim without Preserve discards any previous positions, so the ruler holds only what
        ' this call writes.
        ReDim ruler.TabPositions(CInt(itemCount))
        ' Each inch value is multiplied by 1440 twips per inch and rounded by CInt, which rounds
        ' halves to the nearest even integer.
        ruler.TabPositions(0) = CInt(tab1 * 1440)
        ruler.TabPositions(1) = CInt(tab2 * 1440)
        ruler.TabPositions(2) = CInt(tab3 * 1440)
        ruler.TabPositions(3) = CInt(tab4 * 1440)
        ruler.TabPositions(4) = CInt(tab5 * 1440)
        ruler.TabPositions(5) = CInt(tab6 * 1440)
        ruler.TabPositions(6) = CInt(tab7 * 1440)
        ruler.TabPositions(7) = CInt(tab8 * 1440)
        ruler.TabPositions(8) = CInt(tab9 * 1440)
        ruler.TabPositions(9) = CInt(tab10 * 1440)
        ruler.TabPositions(10) = CInt(tab11 * 1440)
        ruler.TabPositions(11) = CInt(tab12 * 1440)
        ' The two unused slots are filled with zero so ApplyTabStops, which reads up to NumItems,
        ' never sees leftover data.
        ruler.TabPositions(12) = 0
        ruler.TabPositions(13) = 0
        ReDim ruler.Style(CInt(itemCount))
        ' The caller's style codes are stored one higher, so a caller value of 0 becomes 1 in the
        ' ruler. That stored value is later cast straight to TXTextControl.TabType.
        ruler.Style(0) = style1 + 1
        ruler.Style(1) = style2 + 1
        ruler.Style(2) = style3 + 1
        ruler.Style(3) = style4 + 1
        ruler.Style(4) = style5 + 1
        ruler.Style(5) = style6 + 1
        ruler.Style(6) = style7 + 1
        ruler.Style(7) = style8 + 1
        ruler.Style(8) = style9 + 1
        ruler.Style(9) = style10 + 1
        ruler.Style(10) = style11 + 1
        ruler.Style(11) = style12 + 1
        ' Padding slots use style 1, which matches a caller style of 0 after the offset.
        ruler.Style(12) = 1
        ruler.Style(13) = 1
    End Sub
    ''' <summary>
    ''' Works like SetTabLayout but takes thirteen stops, filling slots 0 to 12. Only slot 13 is
    ''' padded, with position 0 and style 1.
    ''' </summary>
    Public Sub SetRulerTabs13(ByRef ruler As PanelObjects.RulerType, ByVal itemCount As Long, ByVal indent As Double, ByVal tab1 As Double, ByVal tab2 As Double, ByVal tab3 As Double, ByVal tab4 As Double, ByVal tab5 As Double, ByVal tab6 As Double, ByVal tab7 As Double, ByVal tab8 As Double, ByVal tab9 As Double, ByVal tab10 As Double, ByVal tab11 As Double, ByVal tab12 As Double, ByVal tab13 As Double, ByVal indentStyle As Integer, ByVal style1 As Integer, ByVal style2 As Integer, ByVal style3 As Integer, ByVal style4 As Integer, ByVal style5 As Integer, ByVal style6 As Integer, ByVal style7 As Integer, ByVal style8 As Integer, ByVal style9 As Integer, ByVal style10 As Integer, ByVal style11 As Integer, ByVal style12 As Integer, ByVal style13 As Integer)
        itemCount = 13

        If indent > 0.5 Then indent = indent - 0.5
        If tab1 > 0.5 Then tab1 = tab1 - 0.5
        If tab2 > 0.5 Then tab2 = tab2 - 0.5
        If tab3 > 0.5 Then tab3 = tab3 - 0.5
        If tab4 > 0.5 Then tab4 = tab4 - 0.5
        If tab5 > 0.5 Then tab5 = tab5 - 0.5
        If tab6 > 0.5 Then tab6 = tab6 - 0.5
        If tab7 > 0.5 Then tab7 = tab7 - 0.5
        If tab8 > 0.5 Then tab8 = tab8 - 0.5
        If tab9 > 0.5 Then tab9 = tab9 - 0.5
        If tab10 > 0.5 Then tab10 = tab10 - 0.5
        If tab11 > 0.5 Then tab11 = tab11 - 0.5
        If tab12 > 0.5 Then tab12 = tab12 - 0.5
        If tab13 > 0.5 Then tab13 = tab13 - 0.5

        ruler.NumItems = CInt(itemCount)
        ReDim ruler.TabPositions(CInt(itemCount))
        ruler.TabPositions(0) = CInt(tab1 * 1440)
        ruler.TabPositions(1) = CInt(tab2 * 1440)
        ruler.TabPositions(2) = CInt(tab3 * 1440)
        ruler.TabPositions(3) = CInt(tab4 * 1440)
        ruler.TabPositions(4) = CInt(tab5 * 1440)
        ruler.TabPositions(5) = CInt(tab6 * 1440)
        ruler.TabPositions(6) = CInt(tab7 * 1440)
        ruler.TabPositions(7) = CInt(tab8 * 1440)
        ruler.TabPositions(8) = CInt(tab9 * 1440)
        ruler.TabPositions(9) = CInt(tab10 * 1440)
        ruler.TabPositions(10) = CInt(tab11 * 1440)
        ruler.TabPositions(11) = CInt(tab12 * 1440)
        ruler.TabPositions(12) = CInt(tab13 * 1440)
        ' The one remaining slot of the 14-entry array is zeroed, here and in its style below.
        ruler.TabPositions(13) = 0
        ReDim ruler.Style(CInt(itemCount))
        ruler.Style(0) = style1 + 1
        ruler.Style(1) = style2 + 1
        ruler.Style(2) = style3 + 1
        ruler.Style(3) = style4 + 1
        ruler.Style(4) = style5 + 1
        ruler.Style(5) = style6 + 1
        ruler.Style(6) = style7 + 1
        ruler.Style(7) = style8 + 1
        ruler.Style(8) = style9 + 1
        ruler.Style(9) = style10 + 1
        ruler.Style(10) = style11 + 1
        ruler.Style(11) = style12 + 1
        ruler.Style(12) = style13 + 1
        ruler.Style(13) = 1
    End Sub
    ''' <summary>
    ''' Resets the ruler and then copies the given values into it unchanged. NumItems takes
    ''' itemCount as passed, and positions and styles go to 1-based slots 1 to 14. Unlike the Set
    ''' methods, nothing is shifted by 0.5, converted to twips, or offset by one in style.
    ''' </summary>
    Public Sub ReadTabLayout(ByRef ruler As PanelObjects.RulerType, ByRef itemCount As Integer, ByRef tab1 As Single, ByRef tab2 As Single, ByRef tab3 As Single, ByRef tab4 As Single, ByRef tab5 As Single, ByRef tab6 As Single, ByRef tab7 As Single, ByRef tab8 As Single, ByRef tab9 As Single, ByRef tab10 As Single, ByRef tab11 As Single, ByRef tab12 As Single, ByRef tab13 As Single, ByRef tab14 As Single, ByRef style1 As Integer, ByRef style2 As Integer, ByRef style3 As Integer, ByRef style4 As Integer, ByRef style5 As Integer, ByRef style6 As Integer, ByRef style7 As Integer, ByRef style8 As Integer, ByRef style9 As Integer, ByRef style10 As Integer, ByRef style11 As Integer, ByRef style12 As Integer, ByRef style13 As Integer, ByRef style14 As Integer)
        ' ResetRuler runs first, so any slot not written below keeps whatever ResetRuler leaves
        ' there.
        ResetRuler(ruler)

        ruler.NumItems = itemCount
        ruler.TabPositions(1) = tab1
        ruler.TabPositions(2) = tab2
        ruler.TabPositions(3) = tab3
        ruler.TabPositions(4) = tab4
        ruler.TabPositions(5) = tab5
        ruler.TabPositions(6) = tab6
        ruler.TabPositions(7) = tab7
        ruler.TabPositions(8) = tab8
        ruler.TabPositions(9) = tab9
        ruler.TabPositions(10) = tab10
        ruler.TabPositions(11) = tab11
        ruler.TabPositions(12) = tab12
        ruler.TabPositions(13) = tab13
        ruler.TabPositions(14) = tab14

        ruler.Style(1) = style1
        ruler.Style(2) = style2
        ruler.Style(3) = style3
        ruler.Style(4) = style4
        ruler.Style(5) = style5
        ruler.Style(6) = style6
        ruler.Style(7) = style7
        ruler.Style(8) = style8
        ruler.Style(9) = style9
        ruler.Style(10) = style10
        ruler.Style(11) = style11
        ruler.Style(12) = style12
        ruler.Style(13) = style13
        ruler.Style(14) = style14
    End Sub
    ''' <summary>
    ''' Works like SetTabLayout but takes fourteen stops, filling every slot from 0 to 13. No
    ''' padding entries are needed.
    ''' </summary>
    Public Sub ApplyRulerStops(ByRef ruler As PanelObjects.RulerType, ByVal itemCount As Long, ByVal indent As Double, ByVal tab1 As Double, ByVal tab2 As Double, ByVal tab3 As Double, ByVal tab4 As Double, ByVal tab5 As Double, ByVal tab6 As Double, ByVal tab7 As Double, ByVal tab8 As Double, ByVal tab9 As Double, ByVal tab10 As Double, ByVal tab11 As Double, ByVal tab12 As Double, ByVal tab13 As Double, ByVal tab14 As Double, ByVal indentStyle As Integer, ByVal style1 As Integer, ByVal style2 As Integer, ByVal style3 As Integer, ByVal style4 As Integer, ByVal style5 As Integer, ByVal style6 As Integer, ByVal style7 As Integer, ByVal style8 As Integer, ByVal style9 As Integer, ByVal style10 As Integer, ByVal style11 As Integer, ByVal style12 As Integer, ByVal style13 As Integer, ByVal style14 As Integer)
        itemCount = 13

        If indent > 0.5 Then indent = indent - 0.5
        If tab1 > 0.5 Then tab1 = tab1 - 0.5
        If tab2 > 0.5 Then tab2 = tab2 - 0.5
        If tab3 > 0.5 Then tab3 = tab3 - 0.5
        If tab4 > 0.5 Then tab4 = tab4 - 0.5
        If tab5 > 0.5 Then tab5 = tab5 - 0.5
        If tab6 > 0.5 Then tab6 = tab6 - 0.5
        If tab7 > 0.5 Then tab7 = tab7 - 0.5
        If tab8 > 0.5 Then tab8 = tab8 - 0.5
        If tab9 > 0.5 Then tab9 = tab9 - 0.5
        If tab10 > 0.5 Then tab10 = tab10 - 0.5
        If tab11 > 0.5 Then tab11 = tab11 - 0.5
        If tab12 > 0.5 Then tab12 = tab12 - 0.5
        If tab13 > 0.5 Then tab13 = tab13 - 0.5
        If tab14 > 0.5 Then tab14 = tab14 - 0.5

        ' NumItems is 13 and the arrays hold 14 entries, so every slot below is written.
        ruler.NumItems = CInt(itemCount)
        ReDim ruler.TabPositions(CInt(itemCount))
        ruler.TabPositions(0) = CInt(tab1 * 1440)
        ruler.TabPositions(1) = CInt(tab2 * 1440)
        ruler.TabPositions(2) = CInt(tab3 * 1440)
        ruler.TabPositions(3) = CInt(tab4 * 1440)
        ruler.TabPositions(4) = CInt(tab5 * 1440)
        ruler.TabPositions(5) = CInt(tab6 * 1440)
        ruler.TabPositions(6) = CInt(tab7 * 1440)
        ruler.TabPositions(7) = CInt(tab8 * 1440)
        ruler.TabPositions(8) = CInt(tab9 * 1440)
        ruler.TabPositions(9) = CInt(tab10 * 1440)
        ruler.TabPositions(10) = CInt(tab11 * 1440)
        ruler.TabPositions(11) = CInt(tab12 * 1440)
        ruler.TabPositions(12) = CInt(tab13 * 1440)
        ruler.TabPositions(13) = CInt(tab14 * 1440)
        ReDim ruler.Style(CInt(itemCount))
        ruler.Style(0) = style1 + 1
        ruler.Style(1) = style2 + 1
        ruler.Style(2) = style3 + 1
        ruler.Style(3) = style4 + 1
        ruler.Style(4) = style5 + 1
        ruler.Style(5) = style6 + 1
        ruler.Style(6) = style7 + 1
        ruler.Style(7) = style8 + 1
        ruler.Style(8) = style9 + 1
        ruler.Style(9) = style10 + 1
        ruler.Style(10) = style11 + 1
        ruler.Style(11) = style12 + 1
        ruler.Style(12) = style13 + 1
        ruler.Style(13) = style14 + 1
    End Sub
    ''' <summary>
    ''' Works like ReadTabLayout with fifteen stops, copying positions and styles unchanged into
    ''' slots 1 to 15 after ResetRuler.
    ''' </summary>
    Public Sub ReadTabLayoutWide(ByRef ruler As PanelObjects.RulerType, ByRef itemCount As Integer, ByRef tab1 As Single, ByRef tab2 As Single, ByRef tab3 As Single, ByRef tab4 As Single, ByRef tab5 As Single, ByRef tab6 As Single, ByRef tab7 As Single, ByRef tab8 As Single, ByRef tab9 As Single, ByRef tab10 As Single, ByRef tab11 As Single, ByRef tab12 As Single, ByRef tab13 As Single, ByRef tab14 As Single, ByRef tab15 As Single, ByRef style1 As Integer, ByRef style2 As Integer, ByRef style3 As Integer, ByRef style4 As Integer, ByRef style5 As Integer, ByRef style6 As Integer, ByRef style7 As Integer, ByRef style8 As Integer, ByRef style9 As Integer, ByRef style10 As Integer, ByRef style11 As Integer, ByRef style12 As Integer, ByRef style13 As Integer, ByRef style14 As Integer, ByRef style15 As Integer)
        ResetRuler(ruler)

        ruler.NumItems = itemCount
        ruler.TabPositions(1) = tab1
        ruler.TabPositions(2) = tab2
        ruler.TabPositions(3) = tab3
        ruler.TabPositions(4) = tab4
        ruler.TabPositions(5) = tab5
        ruler.TabPositions(6) = tab6
        ruler.TabPositions(7) = tab7
        ruler.TabPositions(8) = tab8
        ruler.TabPositions(9) = tab9
        ruler.TabPositions(10) = tab10
        ruler.TabPositions(11) = tab11
        ruler.TabPositions(12) = tab12
        ruler.TabPositions(13) = tab13
        ruler.TabPositions(14) = tab14
        ruler.TabPositions(15) = tab15

        ruler.Style(1) = style1
        ruler.Style(2) = style2
        ruler.Style(3) = style3
        ruler.Style(4) = style4
        ruler.Style(5) = style5
        ruler.Style(6) = style6
        ruler.Style(7) = style7
        ruler.Style(8) = style8
        ruler.Style(9) = style9
        ruler.Style(10) = style10
        ruler.Style(11) = style11
        ruler.Style(12) = style12
        ruler.Style(13) = style13
        ruler.Style(14) = style14
        ruler.Style(15) = style15
    End Sub
    ''' <summary>
    ''' Pushes the ruler's stops onto the current selection's paragraph format. Every position is
    ''' capped at the width from GetColumnWidth after MatrixPrinter.InchesToTwips. For example, with
    ''' a cap of 8640 a stored 9000 becomes 8640, while 7200 passes through unchanged.
    ''' </summary>
    Public Sub ApplyTabStops(ByRef ruler As PanelObjects.RulerType, ByVal header As PanelObjects.HeType)
        ' A ruler with no items leaves the paragraph format untouched, and PendingOutput is not
        ' raised either.
        If ruler.NumItems <= 0 Then Exit Sub

        Dim maxPosition As Double = MatrixPrinter.InchesToTwips(GetColumnWidth())
        ' This -1 flag is what later lets BreakPageIfNeeded write a page break.
        Globals.Options2.PendingOutput = -1

        Dim positions() As Integer
        ' Both local arrays have a fixed 14 entries, so NumItems must be 13 or less for the loop
        ' to stay in range. Slots past NumItems stay 0 in both arrays.
        Dim stopTypes(13) As TXTextControl.TabType
        ReDim positions(13)
        Dim index As Integer
        ' The bound is inclusive, so NumItems = 13 visits slots 0 to 13. The ruler's arrays must
        ' also hold at least NumItems + 1 entries.
        For index = 0 To ruler.NumItems
            ' The stored style number is cast directly to TXTextControl.TabType, which is why the
            ' Set methods add one to the caller's style.
            stopTypes(index) = CType(ruler.Style(index), TXTextControl.TabType)
            positions(index) = CInt(Math.Min(ruler.TabPositions(index), maxPosition))
        Next

        With Globals.SecondaryOutputForm.textControl1.Selection.ParagraphFormat
            ' Copies are assigned, so the paragraph format gets its own arrays rather than these
            ' locals.
            .TabTypes = CType(stopTypes.Clone(), TXTextControl.TabType())
            .TabPositions = CType(positions.Clone(), Integer())
        End With
    End Sub
    ''' <summary>
    ''' Writes a page break on the secondary output form only when all three conditions hold:
    ''' PendingOutput is -1, LayoutPrimary is -1, and PageBreaks is nonzero.
    ''' </summary>
    Public Sub BreakPageIfNeeded(ByVal header As PanelObjects.HeType)

        If Globals.Options2.PendingOutput = -1 Then
            If Globals.Options2.LayoutPrimary = -1 AndAlso Globals.PageBreaks <> 0 Then

                Globals.SecondaryOutputForm.WritePageBreak()

                ' Clearing PendingOutput means a second call does nothing until ApplyTabStops
                ' raises the flag again. PageBroken is set to -1 to record that a break was
                ' written.
                Globals.Options2.PendingOutput = 0
                Globals.Options2.LayoutPrimary = 0
                Globals.Options2.LayoutTertiary = 0
                Globals.Options2.PageBroken = -1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds a demonstration report on the secondary output form. It fills a label grid and a
    ''' value grid, then writes seven tables through different WriteTable overloads, varying layout,
    ''' decimal format, precision, justification, headers and notes.
    ''' </summary>
    Public Sub BuildSampleReport()
        Dim report As PanelObjects.HeType
        AdjustPageText(Globals.SecondaryOutputForm)
        ResetDocument(report)
        ' Fixed layout flags are set before any table is written. LayoutPrimary = -1 is one of the
        ' conditions BreakPageIfNeeded requires.
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = StringTable.GetResourceString(308463)

        Dim rowLabels(,) As Object
        Dim rowLabelsCopy(,) As Object
        Dim justification() As MatrixPrinter.ReportLayout
        Dim noteLines() As String
        Dim lastColumn, lastRowLabel, lastRow As Integer
        ' The value grid covers rows 0 to 8 and columns 0 to 6, but the fill loops start at 1. Row
        ' 0 and column 0 stay Nothing, as do row 0 and column 0 of rowLabels.
        Dim values(8, 6) As Object
        Dim modified(0, 0) As Object
        ReDim rowLabels(4, 6)
        ReDim rowLabelsCopy(0, 0)
        ' Bounds are read from the arrays themselves: lastRow = 8, lastColumn = 6 and lastRowLabel
        ' = 4. The justification array is sized to match the value columns.
        lastRow = values.GetUpperBound(0)
        lastColumn = values.GetUpperBound(1)
        lastRowLabel = rowLabels.GetUpperBound(0)
        ReDim justification(lastColumn)
        Dim headerLines(0) As String
        ReDim noteLines(0)

        ' A runtime error anywhere below jumps to L0. Any remaining tables are skipped, but
        ' EnableEditing(True) still runs.
        On Error GoTo L0

        Dim row, column, valueRow, valueColumn, labelRow, justIndex, clearColumn As Integer
        ' RandomSource is seeded with a fixed value before any draws. Values are drawn row by row,
        ' left to right, so changing the loop order changes which number lands in which cell.
        Dim seed As Single = -10
        RandomSource.SetSeed(seed)

        ' Label rows 1 to 4 and columns 1 to 6 get a resource prefix joined with the row and
        ' column numbers.
        For row = 1 To lastRowLabel
            For column = 1 To lastColumn
                rowLabels(row, column) = StringTable.GetResourceString(308512) & row & StringTable.GetResourceString(74466) & column
                ' Column 3 labels get an extra resource prefix in front of the combined label.
                If column = 3 Then
                    rowLabels(row, column) = StringTable.GetResourceString(308525) & rowLabels(row, column)
                End If
            Next
        Next

        ' In each value row, column 1 holds a text label with the row number and column 2 holds a
        ' formatted string. Columns 3 to 6 hold raw numbers from NextUniform.
        For valueRow = 1 To lastRow
            For valueColumn = 1 To lastColumn
                If valueColumn = 1 Then
                    values(valueRow, valueColumn) = StringTable.GetResourceString(308536) & valueRow
                ElseIf valueColumn = 2 Then
                    ' The draw is scaled by 100 and turned into a string with NumberFormats(2), so
                    ' this column holds text rather than a number.
                    values(valueRow, valueColumn) = Format(RandomSource.NextUniform() * 100, Globals.NumberFormats(2))
                Else
                    values(valueRow, valueColumn) = RandomSource.NextUniform()
                End If
            Next
        Next

        ' This first table uses centered layout, DecimalFormatKind.Minus1, Double precision and a
        ' final argument of 1.0.
        WriteTable(StringTable.GetResourceString(308545), rowLabels, values, report, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Minus1, "", "", ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F)
        ' Same grids as the first table, but with DecimalFormatKind.Three, a resource string in
        ' the second text argument, and 0.5 as the final argument.
        WriteTable(StringTable.GetResourceString(308666), rowLabels, values, report, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Three, "", StringTable.GetResourceString(308806), ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 0.5F)
        ' Left layout, ReportTitleKind.Kind2 and Single precision, using the same grids as before.
        WriteTable(StringTable.GetResourceString(308861), rowLabels, values, report, MatrixPrinter.ReportLayout.Left, DecimalFormatKind.Minus1, "", "", ReportTitleKind.Kind2, Pass2023.Enums._Precision.Single, 1.0F)

        ' Array.Clone is shallow, but these edits replace whole cells, so values keeps its
        ' original contents for the later tables.
        modified = CType(values.Clone(), Object(,))
        For labelRow = 1 To lastRow
            modified(labelRow, 1) = StringTable.GetResourceString(308999) & modified(labelRow, 1)
        Next
        ' Columns 2 to 6 alternate between Center for even indices and Left for odd ones. Indices
        ' 0 and 1 keep the enum's default value.
        For justIndex = 2 To lastColumn
            If justIndex Mod 2 = 0 Then
                justification(justIndex) = MatrixPrinter.ReportLayout.Center
            Else
                justification(justIndex) = MatrixPrinter.ReportLayout.Left
            End If
        Next
        ' This overload also takes the per-column justification array and Nothing for the
        ' following argument.
        WriteTable(StringTable.GetResourceString(309012), rowLabels, modified, justification, Nothing, report, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Minus1, "", "", ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 3.0F)

        ' A fresh clone starts from the untouched values, so the modified labels from the previous
        ' table do not carry over.
        modified = CType(values.Clone(), Object(,))
        For clearColumn = 1 To lastColumn
            modified(4, clearColumn) = ""
        Next
        modified(5, 1) = StringTable.GetResourceString(309192)
        modified(2, 2) = StringTable.GetResourceString(309352) & modified(2, 2)
        modified(6, 6) = StringTable.GetResourceString(309399) & modified(6, 6)
        ' The header array gets four entries, the first empty. It is reused unchanged by the next
        ' table.
        headerLines = New String() {"", StringTable.GetResourceString(309438), StringTable.GetResourceString(309766), StringTable.GetResourceString(309799)}
        WriteTable(StringTable.GetResourceString(309834), rowLabels, modified, headerLines, 3, report, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Minus1, "", "", ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F)

        ' A new clone is taken again, so the blanked row 4 and edited cells above do not appear in
        ' this table.
        modified = CType(values.Clone(), Object(,))
        noteLines = New String() {"", StringTable.GetResourceString(309994), StringTable.GetResourceString(310310), StringTable.GetResourceString(310339)}
        ' This widest overload passes the header lines, the note lines and three trailing spacing
        ' values, plus an empty final string.
        WriteTable(StringTable.GetResourceString(310398), rowLabels, modified, Nothing, Nothing, headerLines, 3, noteLines, 0, report, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Minus1, "", "", ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, "")

        ' Only the copy of the label grid is altered here: two label cells are blanked and three
        ' are replaced. The original rowLabels is left unchanged.
        rowLabelsCopy = CType(rowLabels.Clone(), Object(,))
        rowLabelsCopy(1, 1) = ""
        rowLabelsCopy(2, 1) = ""
        rowLabelsCopy(1, 2) = StringTable.GetResourceString(310530)
        rowLabelsCopy(2, 2) = StringTable.GetResourceString(310583)
        rowLabelsCopy(2, 5) = StringTable.GetResourceString(310624)
        WriteTable(StringTable.GetResourceString(310665), rowLabelsCopy, values, report, MatrixPrinter.ReportLayout.Center, DecimalFormatKind.Minus1, "", "", ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F)

' Both normal completion and any error jump arrive here, so editing is re-enabled on every path.
L0:
        EnableEditing(True)
    End Sub
    ''' <summary>
    ''' Returns the text placed between two resource strings, which serve as the opening and closing
    ''' markers.
    ''' </summary>
    Public Function WrapWithMarkers(ByVal text As String) As String
        Return StringTable.GetResourceString(117104) & text & StringTable.GetResourceString(117107)
    End Function
    Public Sub SetColumnJustification(ByVal justification() As MatrixPrinter.ReportLayout, ByRef report As PanelObjects.HeType)
        ' A copy is stored, so later changes to the caller's array do not reach the report.
        report.AutoReport.ColumnJustification = CType(justification.Clone(), MatrixPrinter.ReportLayout())
    End Sub
    ''' <summary>
    ''' Sets justification for chosen column indices, growing the array as needed. Entries pair by
    ''' position, so justification needs at least as many entries as columns, and a repeated column
    ''' takes the later value. For example, with NumColumns = 4, columns {2, 7} and an old upper
    ''' bound of 5, the array grows to 0..7, slots 6 and 7 get Inherit, and then slots 2 and 7 are
    ''' set.
    ''' </summary>
    Public Sub SetColumnJustificationAt(ByVal columns() As Integer, ByVal justification() As MatrixPrinter.ReportLayout, ByRef report As PanelObjects.HeType)
        Dim lastColumn As Integer = report.AutoReport.NumColumns
        Dim previousLast, index, fillIndex, setIndex As Integer

        ' The new upper bound is the largest of NumColumns and every requested column index, so
        ' each write below stays in range.
        For index = 0 To columns.GetUpperBound(0)
            lastColumn = MathHelper.Max2(columns(index), lastColumn)
        Next

        ' When no array exists yet, previousLast is 0. As a result, slot 0 of the new array is
        ' never filled with Inherit and keeps the enum's default value.
        If report.AutoReport.ColumnJustification Is Nothing Then
            previousLast = 0
        Else
            previousLast = report.AutoReport.ColumnJustification.GetUpperBound(0)
        End If

        ' Preserve keeps the existing entries. If lastColumn is below the old upper bound, it is
        ' raised to that bound so no entries are dropped.
        If lastColumn < previousLast Then lastColumn = previousLast
        ReDim Preserve report.AutoReport.ColumnJustification(lastColumn)

        ' Only newly added slots are set to Inherit, so existing justifications survive the
        ' resize.
        For fillIndex = previousLast + 1 To lastColumn
            report.AutoReport.ColumnJustification(fillIndex) = MatrixPrinter.ReportLayout.Inherit
        Next

        ' Explicit settings are written last, so they override the Inherit fill.
        For setIndex = 0 To columns.GetUpperBound(0)
            report.AutoReport.ColumnJustification(columns(setIndex)) = justification(setIndex)
        Next
    End Sub
    ''' <summary>
    ''' Applies one justification to every listed column by building a matching array and passing it
    ''' to the array overload.
    ''' </summary>
    Public Sub SetColumnJustificationAt(ByVal columns() As Integer, ByVal justification As MatrixPrinter.ReportLayout, ByRef report As PanelObjects.HeType)
        Dim justifications(columns.GetUpperBound(0)) As MatrixPrinter.ReportLayout
        Dim index As Integer

        For index = 0 To columns.GetUpperBound(0)
            justifications(index) = justification
        Next

        SetColumnJustificationAt(columns, justifications, report)
    End Sub
    ''' <summary>
    ''' Wraps a single column and justification in one-element arrays so the same growth and
    ''' Inherit-fill rules apply.
    ''' </summary>
    Public Sub SetSingleColumnJustification(ByVal column As Integer, ByVal justification As MatrixPrinter.ReportLayout, ByRef report As PanelObjects.HeType)
        SetColumnJustificationAt(New Integer() {column}, New MatrixPrinter.ReportLayout() {justification}, report)
    End Sub
End Module
