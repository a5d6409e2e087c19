' Builds the rows of an input table on a PanelBuilder.PanelContext, choosing one row-building
' routine per layout index and running it once per row. BuildTables fixes, for each row, which
' slots of the shared controls array receive that row's controls, and it inserts a checkbox into
' slot 107 between rows 5 and 6. BuildEntries is the row builder for layout 8. It reads its
' defaults from values(0..3) and labels(0..3), lays the row out on fixed column positions, adds
' column titles before the first row, and writes each new control back into controls. Rows must be
' built in ascending order, because only row 1 adds the titles.
Partial Module LayoutBuilder5
    ''' <summary>
    ''' layoutIndex picks the row builder, and any value outside 0 to 8 adds nothing. Every row
    ''' builder receives the same values, labels, controls and panel, so all rows write into one
    ''' shared controls array.
    ''' </summary>
    Public Sub BuildTables(layoutIndex As Integer, ByRef values() As Integer, ByRef labels() As String, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Each case passes the same per-row slot numbers: row 1 uses 141/194/142/4/84, row 2 uses
        ' 65/195/143/167/85, and so on up to row 11. Builders that take a further argument receive
        ' 170 to 179 for rows 1 to 10 and 181 for row 11.
        Select Case layoutIndex
            Case 0

                ' Cases 0 to 4, 7 and 8 build rows 1 to 11 in order, so row 1, which may set up
                ' the table's titles, comes before all the other rows.
                BuildUnboundedLayout(1, values, labels, 141, 194, 142, 4, 84, controls, panel)
                BuildUnboundedLayout(2, values, labels, 65, 195, 143, 167, 85, controls, panel)
                BuildUnboundedLayout(3, values, labels, 66, 196, 144, 180, 86, controls, panel)
                BuildUnboundedLayout(4, values, labels, 67, 197, 73, 182, 87, controls, panel)
                BuildUnboundedLayout(5, values, labels, 68, 198, 74, 184, 88, controls, panel)
                ' The same checkbox is inserted after row 5 in every case, so it always sits
                ' between rows 5 and 6 and always takes controls slot 107.
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                ' Its caption ends with the formatted file list followed by resource 312094, the
                ' same closing string BuildEntries puts after its own formatted lists.
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                BuildUnboundedLayout(6, values, labels, 69, 199, 75, 186, 89, controls, panel)
                BuildUnboundedLayout(7, values, labels, 123, 200, 77, 206, 98, controls, panel)
                BuildUnboundedLayout(8, values, labels, 124, 201, 78, 207, 99, controls, panel)
                BuildUnboundedLayout(9, values, labels, 125, 202, 79, 208, 147, controls, panel)
                BuildUnboundedLayout(10, values, labels, 126, 204, 145, 209, 148, controls, panel)
                BuildUnboundedLayout(11, values, labels, 127, 205, 146, 210, 149, controls, panel)
            Case 1

                BuildPositiveCorrelationLayout(1, values, labels, 141, 194, 142, 4, 84, controls, panel)
                BuildPositiveCorrelationLayout(2, values, labels, 65, 195, 143, 167, 85, controls, panel)
                BuildPositiveCorrelationLayout(3, values, labels, 66, 196, 144, 180, 86, controls, panel)
                BuildPositiveCorrelationLayout(4, values, labels, 67, 197, 73, 182, 87, controls, panel)
                BuildPositiveCorrelationLayout(5, values, labels, 68, 198, 74, 184, 88, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                BuildPositiveCorrelationLayout(6, values, labels, 69, 199, 75, 186, 89, controls, panel)
                BuildPositiveCorrelationLayout(7, values, labels, 123, 200, 77, 206, 98, controls, panel)
                BuildPositiveCorrelationLayout(8, values, labels, 124, 201, 78, 207, 99, controls, panel)
                BuildPositiveCorrelationLayout(9, values, labels, 125, 202, 79, 208, 147, controls, panel)
                BuildPositiveCorrelationLayout(10, values, labels, 126, 204, 145, 209, 148, controls, panel)
                BuildPositiveCorrelationLayout(11, values, labels, 127, 205, 146, 210, 149, controls, panel)
            Case 2

                ' Range-section builders take one more slot than the plain layouts, from the 170
                ' to 181 series.
                AddUnboundedRangeSection(1, values, labels, 141, 194, 142, 4, 84, 170, controls, panel)
                AddUnboundedRangeSection(2, values, labels, 65, 195, 143, 167, 85, 171, controls, panel)
                AddUnboundedRangeSection(3, values, labels, 66, 196, 144, 180, 86, 172, controls, panel)
                AddUnboundedRangeSection(4, values, labels, 67, 197, 73, 182, 87, 173, controls, panel)
                AddUnboundedRangeSection(5, values, labels, 68, 198, 74, 184, 88, 174, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                AddUnboundedRangeSection(6, values, labels, 69, 199, 75, 186, 89, 175, controls, panel)
                AddUnboundedRangeSection(7, values, labels, 123, 200, 77, 206, 98, 176, controls, panel)
                AddUnboundedRangeSection(8, values, labels, 124, 201, 78, 207, 99, 177, controls, panel)
                AddUnboundedRangeSection(9, values, labels, 125, 202, 79, 208, 147, 178, controls, panel)
                AddUnboundedRangeSection(10, values, labels, 126, 204, 145, 209, 148, 179, controls, panel)
                AddUnboundedRangeSection(11, values, labels, 127, 205, 146, 210, 149, 181, controls, panel)
            Case 3

                ' This uses the same slot numbers as case 2, so layouts 2 and 3 fill identical
                ' controls slots and differ only in the builder that runs.
                AddHrNo1RangeSection(1, values, labels, 141, 194, 142, 4, 84, 170, controls, panel)
                AddHrNo1RangeSection(2, values, labels, 65, 195, 143, 167, 85, 171, controls, panel)
                AddHrNo1RangeSection(3, values, labels, 66, 196, 144, 180, 86, 172, controls, panel)
                AddHrNo1RangeSection(4, values, labels, 67, 197, 73, 182, 87, 173, controls, panel)
                AddHrNo1RangeSection(5, values, labels, 68, 198, 74, 184, 88, 174, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                AddHrNo1RangeSection(6, values, labels, 69, 199, 75, 186, 89, 175, controls, panel)
                AddHrNo1RangeSection(7, values, labels, 123, 200, 77, 206, 98, 176, controls, panel)
                AddHrNo1RangeSection(8, values, labels, 124, 201, 78, 207, 99, 177, controls, panel)
                AddHrNo1RangeSection(9, values, labels, 125, 202, 79, 208, 147, 178, controls, panel)
                AddHrNo1RangeSection(10, values, labels, 126, 204, 145, 209, 148, 179, controls, panel)
                AddHrNo1RangeSection(11, values, labels, 127, 205, 146, 210, 149, 181, controls, panel)
            Case 4

                ' This uses the same argument list as cases 0 and 1, with no slot from the 170
                ' series.
                AddCorrelationSection(1, values, labels, 141, 194, 142, 4, 84, controls, panel)
                AddCorrelationSection(2, values, labels, 65, 195, 143, 167, 85, controls, panel)
                AddCorrelationSection(3, values, labels, 66, 196, 144, 180, 86, controls, panel)
                AddCorrelationSection(4, values, labels, 67, 197, 73, 182, 87, controls, panel)
                AddCorrelationSection(5, values, labels, 68, 198, 74, 184, 88, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                AddCorrelationSection(6, values, labels, 69, 199, 75, 186, 89, controls, panel)
                AddCorrelationSection(7, values, labels, 123, 200, 77, 206, 98, controls, panel)
                AddCorrelationSection(8, values, labels, 124, 201, 78, 207, 99, controls, panel)
                AddCorrelationSection(9, values, labels, 125, 202, 79, 208, 147, controls, panel)
                AddCorrelationSection(10, values, labels, 126, 204, 145, 209, 148, controls, panel)
                AddCorrelationSection(11, values, labels, 127, 205, 146, 210, 149, controls, panel)
            Case 5

                ' Layouts 5 and 6 start at row 2, so row 1's slots 141/194/142/4/84 are not filled
                ' by these cases.
                BuildPrimaryMenu(2, values, labels, 65, 195, 143, 167, 85, 171, 260, 270, 280, controls, panel)
                BuildPrimaryMenu(3, values, labels, 66, 196, 144, 180, 86, 172, 261, 271, 281, controls, panel)
                BuildPrimaryMenu(4, values, labels, 67, 197, 73, 182, 87, 173, 262, 272, 282, controls, panel)
                BuildPrimaryMenu(5, values, labels, 68, 198, 74, 184, 88, 174, 263, 273, 283, controls, panel)
                BuildPrimaryMenu(6, values, labels, 69, 199, 75, 186, 89, 175, 264, 274, 284, controls, panel)
                ' Layouts 5 and 6 use resource 1225361 and the value 5601 here, where the other
                ' cases use 1225322 and 3693.
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225361), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 5601, fileList & StringTable.GetResourceString(312094), 0)
                BuildPrimaryMenu(7, values, labels, 123, 200, 77, 206, 98, 176, 265, 275, 285, controls, panel)
                BuildPrimaryMenu(8, values, labels, 124, 201, 78, 207, 99, 177, 266, 276, 286, controls, panel)
                BuildPrimaryMenu(9, values, labels, 125, 202, 79, 208, 147, 178, 267, 277, 287, controls, panel)
                BuildPrimaryMenu(10, values, labels, 126, 204, 145, 209, 148, 179, 268, 278, 288, controls, panel)
                BuildPrimaryMenu(11, values, labels, 127, 205, 146, 210, 149, 181, 269, 279, 289, controls, panel)
            Case 6

                ' Each row passes two slot numbers from the 280 to 299 series. The first number of
                ' each pair matches the third extra number that case 5 passes for the same row.
                BuildSecondaryMenu(2, values, labels, 65, 195, 143, 167, 85, 280, 290, controls, panel)
                BuildSecondaryMenu(3, values, labels, 66, 196, 144, 180, 86, 281, 291, controls, panel)
                BuildSecondaryMenu(4, values, labels, 67, 197, 73, 182, 87, 282, 292, controls, panel)
                BuildSecondaryMenu(5, values, labels, 68, 198, 74, 184, 88, 283, 293, controls, panel)
                BuildSecondaryMenu(6, values, labels, 69, 199, 75, 186, 89, 284, 294, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225361), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 5601, fileList & StringTable.GetResourceString(312094), 0)
                BuildSecondaryMenu(7, values, labels, 123, 200, 77, 206, 98, 285, 295, controls, panel)
                BuildSecondaryMenu(8, values, labels, 124, 201, 78, 207, 99, 286, 296, controls, panel)
                BuildSecondaryMenu(9, values, labels, 125, 202, 79, 208, 147, 287, 297, controls, panel)
                BuildSecondaryMenu(10, values, labels, 126, 204, 145, 209, 148, 288, 298, controls, panel)
                BuildSecondaryMenu(11, values, labels, 127, 205, 146, 210, 149, 289, 299, controls, panel)
            Case 7

                ' This has the same arguments as cases 2, 3 and 8, with only the builder changed.
                BuildCorrelationLayout(1, values, labels, 141, 194, 142, 4, 84, 170, controls, panel)
                BuildCorrelationLayout(2, values, labels, 65, 195, 143, 167, 85, 171, controls, panel)
                BuildCorrelationLayout(3, values, labels, 66, 196, 144, 180, 86, 172, controls, panel)
                BuildCorrelationLayout(4, values, labels, 67, 197, 73, 182, 87, 173, controls, panel)
                BuildCorrelationLayout(5, values, labels, 68, 198, 74, 184, 88, 174, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                BuildCorrelationLayout(6, values, labels, 69, 199, 75, 186, 89, 175, controls, panel)
                BuildCorrelationLayout(7, values, labels, 123, 200, 77, 206, 98, 176, controls, panel)
                BuildCorrelationLayout(8, values, labels, 124, 201, 78, 207, 99, 177, controls, panel)
                BuildCorrelationLayout(9, values, labels, 125, 202, 79, 208, 147, 178, controls, panel)
                BuildCorrelationLayout(10, values, labels, 126, 204, 145, 209, 148, 179, controls, panel)
                BuildCorrelationLayout(11, values, labels, 127, 205, 146, 210, 149, 181, controls, panel)
            Case 8
                ' Row 1 is built first, so BuildEntries adds the column titles before any data
                ' row.
                BuildEntries(1, values, labels, 141, 194, 142, 4, 84, 170, controls, panel)
                BuildEntries(2, values, labels, 65, 195, 143, 167, 85, 171, controls, panel)
                BuildEntries(3, values, labels, 66, 196, 144, 180, 86, 172, controls, panel)
                BuildEntries(4, values, labels, 67, 197, 73, 182, 87, 173, controls, panel)
                BuildEntries(5, values, labels, 68, 198, 74, 184, 88, 174, controls, panel)
                Dim fileList As String = panel.FormatList(StringTable.GetResourceString(1225322), "")
                controls(107) = panel.AddCheckBox(StringTable.GetResourceString(234179), 0, 3693, fileList & StringTable.GetResourceString(312094), 0)
                BuildEntries(6, values, labels, 69, 199, 75, 186, 89, 175, controls, panel)
                BuildEntries(7, values, labels, 123, 200, 77, 206, 98, 176, controls, panel)
                BuildEntries(8, values, labels, 124, 201, 78, 207, 99, 177, controls, panel)
                BuildEntries(9, values, labels, 125, 202, 79, 208, 147, 178, controls, panel)
                BuildEntries(10, values, labels, 126, 204, 145, 209, 148, 179, controls, panel)
                BuildEntries(11, values, labels, 127, 205, 146, 210, 149, 181, controls, panel)
        End Select
    End Sub
    ''' <summary>
    ''' Adds one row of controls: a header cell, an unbounded range control and three ComboBox2
    ''' buttons. Each new control is stored in controls at the slot given by headerIndex,
    ''' rangeIndex, comboIndex1, comboIndex2 and comboIndex3, and rowNumber must be between 1 and 11
    ''' to index ld.
    ''' </summary>
    Private Sub BuildEntries(rowNumber As Integer, values() As Integer, labels() As String, comboIndex1 As Integer, comboIndex2 As Integer, headerIndex As Integer, rangeIndex As Integer,
 spareIndex As Integer, comboIndex3 As Integer, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim firstText As String
        Dim secondText As String
        Dim otherText As String
        Dim lastText As String
        Dim lb As String
        Dim ld As String()
        Dim lc As String
        Dim lp As Integer
        Dim ldo, lduong As Integer
        Dim ltamduong, lrange, ltam, ltam_1, ltam_2, lLeft, ltamduong_2, lto, ltam_3, lt, ltam_4 As Integer
        Dim firstValue As Integer
        Dim rangeValue1, rangeValue2 As Integer
        Dim lastValue As Integer
        ' values(0) supplies the header button's value, values(1) and values(2) supply the range
        ' start for row 1 and for later rows, and values(3) supplies the third combo's value. Both
        ' arrays need at least four entries or these reads throw.
        firstValue = values(0)
        rangeValue1 = values(1)
        rangeValue2 = values(2)
        lastValue = values(3)
        firstText = labels(0)
        secondText = labels(1)
        otherText = labels(2)
        lastText = labels(3)
        ' These fixed numbers produce every column position below. They are reused for the title
        ' labels, so the titles and the row controls line up.
        ldo = 3
        lduong = 70
        ltamduong = 100
        lrange = 250
        ltam_4 = 60
        ltam = 35
        ltam_1 = ltam
        ' Worked example: ltam_1 = 35, ltam_2 = 35 + 70 - 4 = 101, ltamduong_2 = 101 + 60 + 10 =
        ' 171, lLeft = 171 + 250 + 5 = 426, lt = 426 + 100 + 5 = 531.
        ltam_2 = ltam_1 + lduong - 4
        ltamduong_2 = ltam_2 + ltam_4 + 10
        lLeft = ltamduong_2 + lrange + 5
        ltam_3 = lLeft
        lt = lLeft + ltamduong + 5
        ' With the numbers above, lLeft (426) is already below lt (531) when this call runs.
        MathHelper.OrderPair(lLeft, lt)
        ' ltam_3 is copied from lLeft again after the call, so the first two combos use whatever
        ' value lLeft holds once MathHelper.OrderPair returns.
        ltam_3 = lLeft
        lp = 50
        ' Row 1 shows labels(0), row 2 shows labels(1), and every later row shows labels(2) in its
        ' range control.
        Select Case rowNumber
            Case 1
                lb = firstText
            Case 2
                lb = secondText
            Case Else
                lb = otherText
        End Select
        ' The two rows of column titles are added only once, while building row 1. Their x
        ' positions (35, 101, 168, 426 three times, and 531) match the row controls below.
        If rowNumber = 1 Then
            controls(220) = panel.AddTitleLabel("", ltam)
            panel.EndUpdate()
            controls(221) = panel.AddTitleLabel(StringTable.GetResourceString(301338), ltam_2)
            controls(222) = panel.AddTitleLabel("", ltamduong_2 - 3)
            controls(223) = panel.AddTitleLabel(StringTable.GetResourceString(301338), lLeft)
            controls(224) = panel.AddTitleLabel(StringTable.GetResourceString(1220086), lLeft)
            controls(225) = panel.AddTitleLabel(StringTable.GetResourceString(1220086), lLeft)
            controls(226) = panel.AddTitleLabel(StringTable.GetResourceString(302865), lt)
            ' Every EndUpdate in this routine is later followed by a BeginUpdate, and the routine
            ' ends on BeginUpdate, so later rows find the panel in the same state.
            panel.BeginUpdate()
            ' The second title row fills slots 211 to 218. Slots 215 to 217 all receive the same
            ' text at lLeft.
            controls(211) = panel.AddTitleLabel(StringTable.GetResourceString(977679), ltam)
            panel.EndUpdate()
            controls(212) = panel.AddTitleLabel(StringTable.GetResourceString(9798), ltam_2)
            controls(213) = panel.AddTitleLabel(StringTable.GetResourceString(202608), ltamduong_2 - 3)
            controls(214) = panel.AddTitleLabel(StringTable.GetResourceString(974826), lLeft)
            controls(215) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), lLeft)
            controls(217) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), lLeft)
            controls(216) = panel.AddTitleLabel(StringTable.GetResourceString(1225398), lLeft)
            controls(218) = panel.AddTitleLabel(StringTable.GetResourceString(1225421), lt)
            panel.BeginUpdate()
        End If
        Dim lm As String
        Dim lh As String
        ' Entry 0 is blank, so ld(rowNumber) lines up with row numbers 1 to 11. A rowNumber of 12
        ' or more would run past the array.
        ld = New String() {"", StringTable.GetResourceString(247496), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ' Rows 1 to 3 get resource 21503 as lh, and rows 4 and up get 2675. Only rows 2 and up use
        ' lh, in the header button.
        If rowNumber <= 3 Then lh = StringTable.GetResourceString(21503)
        If rowNumber > 3 Then lh = StringTable.GetResourceString(2675)
        ' Row 1's header is a plain label rather than a button. Its lm equals ld(1), so row 1's
        ' control names carry no row prefix.
        If rowNumber = 1 Then
            controls(headerIndex) = panel.AddLabel(ld(1), ltam_1, 0)
            panel.EndUpdate()
            ' Slot 76 gets a second label at 35 + 70 = 105, the right edge of the header column.
            controls(76) = panel.AddLabel(StringTable.GetResourceString(21503), ltam_1 + lduong, 0)
            lm = StringTable.GetResourceString(247496)
        Else
            ' For rows 2 and up, lm is a prefix plus that row's ld entry, which makes this row's
            ' control names below differ from those of other rows.
            lm = StringTable.GetResourceString(1225448) & ld(rowNumber)
            ' lc joins this row's four slot numbers, rangeIndex, comboIndex1, comboIndex2 and
            ' comboIndex3, with separator 71756 and passes them to FormatList. For row 2 that
            ' means 167, 65, 195 and 171. The result is wrapped between resources 912292 and
            ' 312094.
            lc = StringTable.GetResourceString(912292) & panel.FormatList(rangeIndex.ToString & StringTable.GetResourceString(71756) & comboIndex1.ToString & StringTable.GetResourceString(71756) & comboIndex2.ToString & StringTable.GetResourceString(71756) & comboIndex3.ToString, "") & StringTable.GetResourceString(312094)
            ' The header button is placed at x 35, with the 60 and 70 layout values. It starts
            ' from values(0) and carries lc, so it refers to the other controls of its own row.
            controls(headerIndex) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & lm & StringTable.GetResourceString(1225457) & ld(rowNumber), lh, 75, firstValue, lc, ltam_4, ltam_1, lduong)
            panel.EndUpdate()
        End If
        ' Only row 1 starts its range from values(1). All other rows share values(2).
        If rowNumber = 1 Then
            lto = rangeValue1
        Else
            lto = rangeValue2
        End If
        ' The range control sits at x 171 with 250 as its size, so it ends at 421, just before the
        ' combo column at 426.
        controls(rangeIndex) = panel.AddRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(311974) & lm & StringTable.GetResourceString(1225500), lb, 893, lto, "", lrange, ltamduong_2, 1)
        ' The first two combos both go to ltam_3 (426) with size 100. Their names differ only by
        ' suffix resource, 1225519 versus 1225566.
        controls(comboIndex1) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & lm & StringTable.GetResourceString(1225519), StringTable.GetResourceString(21503), 1934, 5638, "", ltamduong, ltam_3, ldo)
        controls(comboIndex2) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & lm & StringTable.GetResourceString(1225566), StringTable.GetResourceString(2681), 1938, 5641, "", ltamduong, ltam_3, ldo)
        ' The third combo sits at lt (531) and takes labels(3) and values(3), where the other two
        ' use fixed text and numbers.
        controls(comboIndex3) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & lm & StringTable.GetResourceString(1225613), lastText, 1937, lastValue, "", ltamduong, lt, ldo)
        ' This reopens the update bracket closed at the header step, matching the state left by
        ' the title block on row 1.
        panel.BeginUpdate()
    End Sub
End Module
