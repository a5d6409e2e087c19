' Builds the control layout for procedure pages 300 through 304 by calling
' PanelBuilder.PanelContext methods in a fixed top-to-bottom order and storing each returned
' string in a numbered slot of the controls array. PopulateLayout is the entry point: it sets the
' page name and array size, then fills the sections, calling BuildStageList once for one list's
' items and AddStageRow twenty times for a repeated row of dropdowns. Procedure 300 takes a
' shorter path in several Select Case branches, while 301–304 share one fuller layout. No slot is
' assigned twice by this file's own statements on either path, and every slot lies between 0 and
' 237.
Imports Pass2023.Enums

Module FormLayout3

  ''' <summary>
  ''' Adds one numbered stage row: a wide dropdown stored at boundaryIndex, then three narrow
  ''' dropdowns at firstIndex, secondIndex and thirdIndex. All four captions start with the same
  ''' resource string followed by the stage number. The caller supplies the indices, so the row
  ''' never chooses its own slots. Every EndUpdate here is matched by a BeginUpdate before the sub
  ''' returns, which leaves the panel's bracketing balanced for the next call.
  ''' </summary>
  Private Sub AddStageRow(firstIndex As Integer, secondIndex As Integer, boundaryIndex As Integer, stage As Integer, thirdIndex As Integer, listName As String, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)
    Dim stageText As String
    Dim boundaryHeight As Integer = 34
    Dim stageHeight As Integer = 3
    Dim baseLeft, columnLeft, boundaryLeft, stageLeft, captionLeft, spacing, limitId As Integer
    Dim stageWidth As Integer = 80
    Dim boundaryWidth As Integer = 450
    ' With baseLeft 45, the boundary dropdown sits at left 50 and the header caption at 80. The
    ' stage column starts at 45 + 450 + 42 = 537, just past the 450-wide boundary dropdown.
    baseLeft = 45 : boundaryLeft = baseLeft + 5 : captionLeft = baseLeft + 35 : columnLeft = baseLeft + boundaryWidth + 42 : stageLeft = columnLeft : spacing = 50 : limitId = 3405
    stageText = stage.ToString()
    ' Only the first row writes the five header labels into slots 61, 60, 41, 62 and 53. Later
    ' rows reuse these headers, so they must not write those slots again.
    If stage = 1 Then
      ' The first label is added before EndUpdate and the other four after it. This is the same
      ' lead-control-then-bracket pattern the rows below use.
      controls(61) = panel.AddTitleLabel(StringTable.GetResourceString(895876), baseLeft - 10) : panel.EndUpdate()
      controls(60) = panel.AddTitleLabel(StringTable.GetResourceString(1036542), captionLeft)
      controls(41) = panel.AddTitleLabel(StringTable.GetResourceString(895889), columnLeft)
      controls(62) = panel.AddTitleLabel(StringTable.GetResourceString(1026386), columnLeft)
      controls(53) = panel.AddTitleLabel(StringTable.GetResourceString(1026409), columnLeft)
      panel.BeginUpdate()
    End If
    ' The stage number appears twice in this caption. For stage 3 the caption is the prefix
    ' resource, then "3", then the middle resource, then "3" again. The list to choose from comes
    ' from the caller, which is how stage 2 gets a different list from the other stages.
    controls(boundaryIndex) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & stageText & StringTable.GetResourceString(1036588) & stageText, listName, 893, 3401, "", boundaryWidth, boundaryLeft, boundaryHeight)
    ' All three stage dropdowns share width 80, left 537 and the same last argument, and only
    ' their captions and ids differ. The first one takes its id from limitId (3405), while the
    ' other two use literal ids.
    panel.EndUpdate() : controls(firstIndex) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & stageText & StringTable.GetResourceString(1026461), StringTable.GetResourceString(21503), 1934, limitId, "", stageWidth, stageLeft, stageHeight) : controls(secondIndex) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & stageText & StringTable.GetResourceString(896017), StringTable.GetResourceString(2681), 1938, 3409, "", stageWidth, stageLeft, stageHeight) : controls(thirdIndex) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1036569) & stageText & StringTable.GetResourceString(1026492), StringTable.GetResourceString(2686), 1937, 3408, "", stageWidth, stageLeft, stageHeight) : panel.BeginUpdate()
  End Sub

  ''' <summary>
  ''' Returns the item list for the stage list box as eighteen entries in descending length. Each
  ''' entry is a prefix of the one before it: entry k joins piece1 through piece(18 − k + 1). The
  ''' entries are joined by one separator resource and closed by a different terminator resource.
  ''' </summary>
  Private Function BuildStageList() As String
    Dim piece1, piece2, piece3, piece4, piece5, piece6, piece7, piece8, piece9, piece10, piece11, piece12, piece13, piece14, piece15, piece16, piece17, piece18 As String
    Dim list1, list2, list3, list4, list5, list6, list7, list8, list9, list10, list11, list12, list13, list14, list15, list16, list17, list18 As String
    BuildStageList = ""
    ' The pieces are fetched from piece18 down to piece1, but piece1 is always the leading part of
    ' every entry. Swapping the assignments would change every entry.
    piece18 = StringTable.GetResourceString(1036635) : piece17 = StringTable.GetResourceString(1036684) : piece16 = StringTable.GetResourceString(1036733) : piece15 = StringTable.GetResourceString(1036782) : piece14 = StringTable.GetResourceString(1036831) : piece13 = StringTable.GetResourceString(1036880) : piece12 = StringTable.GetResourceString(1036929) : piece11 = StringTable.GetResourceString(1036978) : piece10 = StringTable.GetResourceString(1037027) : piece9 = StringTable.GetResourceString(1037076) : piece8 = StringTable.GetResourceString(1037125) : piece7 = StringTable.GetResourceString(1037174) : piece6 = StringTable.GetResourceString(1037223) : piece5 = StringTable.GetResourceString(1037272) : piece4 = StringTable.GetResourceString(1037321) : piece3 = StringTable.GetResourceString(1037372) : piece2 = StringTable.GetResourceString(1037423) : piece1 = StringTable.GetResourceString(1037474)
    ' list18 holds all eighteen pieces and list1 holds piece1 only. For example, list3 = piece1 &
    ' piece2 & piece3.
    list18 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16 & piece17 & piece18
    list17 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16 & piece17
    list16 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15 & piece16
    list15 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12 & piece13 & piece14 & piece15
    list14 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12 & piece13 & piece14
    list13 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12 & piece13
    list12 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11 & piece12
    list11 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10 & piece11
    list10 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9 & piece10
    list9 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8 & piece9
    list8 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7 & piece8
    list7 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6 & piece7
    list6 = piece1 & piece2 & piece3 & piece4 & piece5 & piece6
    list5 = piece1 & piece2 & piece3 & piece4 & piece5
    list4 = piece1 & piece2 & piece3 & piece4
    list3 = piece1 & piece2 & piece3
    list2 = piece1 & piece2
    list1 = piece1
    BuildStageList = list18 & StringTable.GetResourceString(39637) & list17 & StringTable.GetResourceString(39637) & list16 & StringTable.GetResourceString(39637) & list15 & StringTable.GetResourceString(39637) & list14 & StringTable.GetResourceString(39637) & list13 & StringTable.GetResourceString(39637) & list12 & StringTable.GetResourceString(39637) & list11 & StringTable.GetResourceString(39637) & list10 & StringTable.GetResourceString(39637) & list9 & StringTable.GetResourceString(39637) & list8 & StringTable.GetResourceString(39637) & list7 & StringTable.GetResourceString(39637) & list6 & StringTable.GetResourceString(39637) & list5 & StringTable.GetResourceString(39637) & list4 & StringTable.GetResourceString(39637) & list3 & StringTable.GetResourceString(39637) & list2 & StringTable.GetResourceString(39637) & list1 & StringTable.GetResourceString(312094)
  End Function

  ''' <summary>
  ''' Lays out the page only when procedureId is between 300 and 304. For any other value, nothing
  ''' is assigned: pageName, controlCount, controls and panel are left as they were. procedureId is
  ''' passed ByRef but is only read.
  ''' </summary>
  Public Sub PopulateLayout(ByRef procedureId As Integer, ByRef pageName As String, ByRef controlCount As Integer, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)
    Dim labelGap, labelHeight, innerWidth, columnWidth, comboLeft, stageWidth, comboWidth As Integer, itemName, stageList, spendingList, listPartC, listPartB, listPartA, boundaryList, itemList As String
    Dim indent, rowGap, listSpan, headerOffset, comboHeight, cellGap, headerHeight, leftMargin, captionLeft, fieldLeft, firstLeft, secondLeft, thirdLeft, fourthLeft, rowSpacing, panelWidth, topMargin, headingsId, detailWidth, firstListWidth, firstInputWidth, secondListWidth, secondInputWidth, panelHeight, labelWidth As Integer
    Dim summaryName As String
    Dim fieldIndexes As PanelBuilder.PassFieldIndexes
    Dim sectionWriter As PanelBuilder.PassSectionWriter
    Select Case procedureId
      Case 300 To 304
        ' Procedure 300 gets one title resource, and 301 through 304 share another.
        pageName = If(procedureId = 300, StringTable.GetResourceString(1037525), StringTable.GetResourceString(1037652))
        ' ReDim without Preserve discards anything the caller had in controls and creates slots 0
        ' through 237. Every index used below must therefore stay at or below 237.
        controlCount = 237 : ReDim controls(controlCount) : panel.AddPanel(125, 270, -2, True) : headerOffset = 60
        Select Case procedureId
          ' For 300, only the section header goes into slot 38. The other procedures also fill
          ' slots 1, 48 and 9 with a summary, a second header and a table link.
          Case 300 : controls(38) = panel.AddSectionHeader(StringTable.GetResourceString(1037755))
          Case Else : summaryName = StringTable.GetResourceString(1037798) : controls(1) = panel.BuildSummary(1, 944, 2003, summaryName, 120) : controls(38) = panel.AddSectionHeader(StringTable.GetResourceString(1037755)) : controls(48) = panel.AddSectionHeader(StringTable.GetResourceString(1037837)) : controls(9) = panel.AddTableLink(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747)
        End Select
        controls(8) = panel.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 1029)
        controls(163) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(841615), StringTable.GetResourceString(2740), 888, 2004, 110)
        controls(39) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 110)
        controls(49) = panel.AddSectionHeader(StringTable.GetResourceString(1037896))
        ' The stage list from BuildStageList feeds only the list box in slot 42.
        stageList = BuildStageList()
        listSpan = 125
        controls(42) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(66241), 1, 1922, 3099, stageList, 50, 0, listSpan)
        listPartA = StringTable.GetResourceString(1037983)
        listPartB = StringTable.GetResourceString(1038147)
        listPartC = StringTable.GetResourceString(1038319)
        ' Each of the two lists below is built in two steps, from the three shared parts placed in
        ' different orders. Here the tail of the spending list is built first.
        spendingList = StringTable.GetResourceString(1038523) & listPartA & listPartC & listPartB & StringTable.GetResourceString(1031096) & listPartB & listPartC & StringTable.GetResourceString(1038550) & listPartA & listPartC & StringTable.GetResourceString(1038575)
        spendingList = listPartA & StringTable.GetResourceString(1038588) & listPartC & listPartB & StringTable.GetResourceString(1031220) & spendingList
        ' The spending list box in slot 30 exists only for procedures 301–304. Procedure 300
        ' leaves that slot empty.
        Select Case procedureId : Case 300 : Case Else : controls(30) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1932, 3397, spendingList, 170, 0, listSpan) : End Select
        boundaryList = StringTable.GetResourceString(1038609) & listPartA & listPartC & listPartB & StringTable.GetResourceString(1031096) & listPartC & listPartB & StringTable.GetResourceString(1038648) & listPartC & listPartA & StringTable.GetResourceString(1038681) & listPartB & listPartA & StringTable.GetResourceString(1038716)
        boundaryList = listPartB & listPartA & StringTable.GetResourceString(1038588) & listPartC & StringTable.GetResourceString(1031220) & boundaryList
        controls(31) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1933, 3398, boundaryList, 300, 0, listSpan)
        ' Slots 5 and 6 use the same range type, id 351 and second resource, and differ only in
        ' caption and last id. Slot 7 uses a different range type.
        controls(5) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(1038753), StringTable.GetResourceString(2681), 351, 3406, "", 300, 0, listSpan)
        controls(6) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(1038786), StringTable.GetResourceString(2681), 351, 3404, "", 300, 0, listSpan)
        controls(7) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(1038817), StringTable.GetResourceString(2701), 1936, 3407, "", 300, 0, listSpan)
        labelWidth = 80 : topMargin = 45 : headerHeight = 30 : panelHeight = 185 : panelWidth = 170 : labelGap = 32
        indent = 5 : leftMargin = 45 : fieldLeft = leftMargin + indent : captionLeft = leftMargin + 32 : rowSpacing = 50 : columnWidth = 165 : labelHeight = 30 : innerWidth = columnWidth - labelGap - 10
        rowGap = 3 : stageWidth = 80
        comboWidth = 450
        ' This sets the starting position for the stage-row section that follows.
        panel.SetPosition(45, 105, 200)
        controls(40) = panel.AddSectionHeader(StringTable.GetResourceString(1038848)) : headingsId = 2058
        AddStageRow(64, 194, 4, 1, 84, StringTable.GetResourceString(1038881), controls, panel)
        ' Stage 2 is the only row given a different list resource from the others.
        AddStageRow(65, 195, 167, 2, 85, StringTable.GetResourceString(1038908), controls, panel)
        AddStageRow(66, 196, 180, 3, 86, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(67, 197, 182, 4, 87, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(68, 198, 184, 5, 88, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(69, 199, 186, 6, 89, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(70, 200, 188, 7, 90, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(71, 201, 190, 8, 91, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(72, 202, 192, 9, 92, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(73, 204, 205, 10, 93, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(74, 206, 207, 11, 94, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(75, 208, 209, 12, 95, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(76, 210, 211, 13, 96, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(77, 212, 213, 14, 97, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(78, 214, 215, 15, 98, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(79, 216, 217, 16, 99, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(80, 218, 219, 17, 100, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(81, 220, 221, 18, 101, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(82, 222, 223, 19, 102, StringTable.GetResourceString(1038881), controls, panel)
        AddStageRow(83, 224, 225, 20, 103, StringTable.GetResourceString(1038881), controls, panel)
        controls(52) = panel.AddSectionEnd(StringTable.GetResourceString(1038935))
        panel.SaveCursor()
        panel.SetSize(105, 200)
        firstListWidth = 45 : firstInputWidth = 230 : secondListWidth = 45 : secondInputWidth = 230 : firstLeft = 35 : secondLeft = 90 : thirdLeft = 340 : fourthLeft = 395 : cellGap = 3
        ' The left column's header pair sits at lefts 35 and 90, matching the list and input
        ' widths of 45 and 230 below.
        controls(44) = panel.AddTitleLabel(StringTable.GetResourceString(237004), firstLeft) : panel.EndUpdate() : controls(43) = panel.AddTitleLabel(StringTable.GetResourceString(842861), secondLeft) : panel.BeginUpdate()
        ' Each grid line is a 45-wide list box followed, after EndUpdate, by a 230-wide range
        ' input. The two are bracketed like the stage rows. All list boxes share id 3399 and all
        ' inputs share 3400.
        controls(160) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039016), 0, 1927, 3399, "", firstListWidth, firstLeft, cellGap) : panel.EndUpdate() : controls(161) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 308, 3400, "", firstInputWidth, secondLeft, cellGap) : panel.BeginUpdate()
        controls(172) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039063), 0, 1928, 3399, "", firstListWidth, firstLeft, cellGap) : panel.EndUpdate() : controls(3) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(9731), 308, 3400, "", firstInputWidth, secondLeft, cellGap) : panel.BeginUpdate()
        controls(169) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039110), 0, 1929, 3399, "", firstListWidth, firstLeft, cellGap) : panel.EndUpdate() : controls(164) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(9731), 308, 3400, "", firstInputWidth, secondLeft, cellGap) : panel.BeginUpdate()
        panel.RestoreCursor()
        ' The right column repeats the left column's layout at lefts 340 and 395. Its inputs use
        ' 307 where the left column's use 308.
        panel.SetPosition(3, 356, firstListWidth) : controls(45) = panel.AddTitleLabel(StringTable.GetResourceString(237004), thirdLeft) : panel.EndUpdate() : controls(104) = panel.AddTitleLabel(StringTable.GetResourceString(842861), fourthLeft) : panel.BeginUpdate()
        controls(170) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039157), 0, 1930, 3399, "", secondListWidth, thirdLeft, cellGap) : panel.EndUpdate() : controls(165) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(9731), 307, 3400, "", secondInputWidth, fourthLeft, cellGap) : panel.BeginUpdate()
        controls(171) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039204), 0, 1931, 3399, "", secondListWidth, thirdLeft, cellGap) : panel.EndUpdate() : controls(152) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1039251), StringTable.GetResourceString(9731), 307, 3400, "", secondInputWidth, fourthLeft, cellGap) : panel.BeginUpdate()
        controls(168) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039306), 0, 1926, 3399, "", secondListWidth, thirdLeft, cellGap) : panel.EndUpdate() : controls(162) = panel.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1039353), StringTable.GetResourceString(21503), 307, 3400, "", secondInputWidth, fourthLeft, cellGap) : panel.BeginUpdate()
        ' These twelve indices are the grid controls in the order they were created, each list
        ' followed by its input. Adding or moving a grid control requires updating this array too.
        panel.AddRow(New Integer() {160, 161, 172, 3, 169, 164, 170, 165, 171, 152, 168, 162})
        comboHeight = 35 : detailWidth = 245 : comboWidth = 450 : comboLeft = 50 : comboHeight = 34
        controls(193) = panel.AddSectionHeader(StringTable.GetResourceString(1039408))
        itemName = StringTable.GetResourceString(1039441)
        ' The same item name is joined with three different resource suffixes to form the three
        ' entries.
        itemList = itemName & StringTable.GetResourceString(1031220) & itemName & StringTable.GetResourceString(1039659) & itemName & StringTable.GetResourceString(1039676)
        controls(106) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1039693), 0, 1935, 3403, itemList, 390, 35, 180)
        controls(107) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1039750), StringTable.GetResourceString(1038881), 892, 3402, "", 390, 35, 180)
        ' These two title labels reuse the header resources from the first stage row, at lefts 35
        ' and 80.
        controls(63) = panel.AddTitleLabel(StringTable.GetResourceString(895876), 35)
        panel.EndUpdate()
        controls(105) = panel.AddTitleLabel(StringTable.GetResourceString(1036542), 80)
        panel.BeginUpdate()
        ' Twenty dropdowns follow, one for each stage row. They share list, ids, width 450, left
        ' 50 and height 34, so they line up with the boundary dropdowns above. Their slots are 2,
        ' 166, the odd numbers 179–191, and 226–236, which continue after 225, the last stage-row
        ' slot.
        controls(2) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1039803), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(166) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1039872), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(179) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1039941), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(181) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040010), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(183) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040079), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(185) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040148), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(187) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040217), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(189) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040286), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(191) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040355), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(226) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040424), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(227) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040497), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(228) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040570), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(229) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040643), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(230) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040716), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(231) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040789), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(232) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040862), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(233) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1040935), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(234) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1041008), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(235) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1041081), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        controls(236) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(1041154), StringTable.GetResourceString(1038881), 892, 3402, "", comboWidth, comboLeft, comboHeight)
        ' This starts a new panel section holding a single dropdown in slot 153.
        panel.AddPanel(180, 120) : controls(50) = panel.AddSectionHeader(StringTable.GetResourceString(845523))
        controls(153) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(845589), StringTable.GetResourceString(1041227), 904, 2025, "", 100, 0, 173)
        panel.AddPanel(170, 60) : controls(55) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
        ' Slot 46 gets the same checkbox on both paths, while the other checkbox slots differ.
        Select Case procedureId
          Case 300 : controls(173) = panel.AddCheckBox(StringTable.GetResourceString(911357), 1, 1032) : controls(46) = panel.AddCheckBox(StringTable.GetResourceString(1041246), 1, 1032)
          Case Else : controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964)) : controls(178) = panel.AddCheckBox(StringTable.GetResourceString(1041285), 1, 1032) : controls(46) = panel.AddCheckBox(StringTable.GetResourceString(1041246), 1, 1032) : controls(28) = panel.AddNumberedCheckBox(112)
            panel.EndUpdate() : controls(112) = panel.AddTopicControl()
            ' The three field codes name slots 135, 136 and 137 for ParseFieldValues. These slots
            ' are not assigned anywhere else in this file.
            panel.BeginUpdate() : fieldIndexes.FirstCode = 135 : fieldIndexes.ThirdCode = 136 : fieldIndexes.SixthCode = 137 : PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, controls, panel)
        End Select
        ' The five checkboxes are created in the order first, third, fourth, second, fifth. Their
        ' slots are 203, 140, 177, 47 and 56.
        controls(203) = panel.AddFirstCheckBox()
        controls(140) = panel.AddThirdCheckBox()
        controls(177) = panel.AddFourthCheckBox()
        controls(47) = panel.AddSecondCheckBox()
        controls(56) = panel.AddFifthCheckBox()
        ' All seven list items share ids 3361 and 2331. Slot 33 alone passes 2 instead of 5.
        controls(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0) : controls(32) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0) : controls(33) = panel.AddListItem(StringTable.GetResourceString(1041384), 2, 3361, 2331, 0, 0, 0) : controls(22) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0) : controls(34) = panel.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0) : controls(35) = panel.AddListItem(StringTable.GetResourceString(1041401), 5, 3361, 2331, 0, 0, 0) : controls(36) = panel.AddListItem(StringTable.GetResourceString(1041448), 5, 3361, 2331, 0, 0, 0)
        controls(57) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
        controls(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
        Select Case procedureId
          ' Procedure 300 builds this section inline: a new panel, headers in slots 58 and 59, a
          ' plot button, two labels and two list boxes sharing id 1939. The label in slot 27 is
          ' positioned at panel.BaseTop + panel.OffsetBase − 3.
          Case 300 : panel.AddPanel(170, 195) : controls(58) = panel.AddSectionHeader(StringTable.GetResourceString(903657)) : controls(174) = panel.AddCheckBox(StringTable.GetResourceString(943655), 1, 1032) : controls(17) = panel.BuildPlotButton() : panel.EndUpdate() : controls(25) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166) : panel.BeginUpdate() : controls(59) = panel.AddSectionHeader(StringTable.GetResourceString(313433)) : controls(15) = panel.AddLabel(StringTable.GetResourceString(887493)) : panel.EndUpdate() : controls(27) = panel.AddLabel(StringTable.GetResourceString(887542), panel.BaseTop + panel.OffsetBase - 3) : panel.BeginUpdate() : controls(23) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(887608), 0, 1939, 1043) : controls(24) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(887684), 0, 1939, 1044)
          ' Instead of building the section inline, the other procedures fill a caption map from
          ' sectionWriter fields to slots, then pass it to AddSmallButtons with the same id 1939
          ' and height 195 used by the 300 branch. Slots 58 and 59 are therefore headers on both
          ' paths.
          Case Else : sectionWriter.CaptionId15 = 58 : sectionWriter.CaptionId27 = 59 : sectionWriter.CaptionId28 = 108 : sectionWriter.CaptionId30 = 109 : sectionWriter.CaptionId12 = 110 : sectionWriter.CaptionId13 = 111 : sectionWriter.CaptionId22 = 113 : sectionWriter.CaptionId23 = 114 : sectionWriter.CaptionId24 = 115 : sectionWriter.CaptionId17 = 116 : sectionWriter.CaptionId18 = 117 : sectionWriter.CaptionId19 = 118 : sectionWriter.CaptionId06 = 119 : sectionWriter.CaptionId07 = 120 : sectionWriter.CaptionId08 = 121 : sectionWriter.CaptionId09 = 122 : PanelBuilder.AddSmallButtons(1939, sectionWriter, controls, panel, 195)
        End Select
        panel.AddPanel(170, 150) : controls(18) = panel.AddOutputControl()
        panel.SetSize(90, 60)
        controls(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0) : controls(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
        panel.SaveCursor()
        panel.SetSize(145, 140)
        ' The four closing dropdowns share last id 1132. Slot 154 reuses the caption of slots 8
        ' and 32, and slot 157 reuses the caption of slot 20.
        controls(150) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(265336), 942, 1132)
        controls(237) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 147, 1132)
        controls(154) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
        controls(157) = panel.AddDropDown(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
    End Select
  End Sub
End Module
