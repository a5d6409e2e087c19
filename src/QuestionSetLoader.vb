Imports Pass2023.Enums

''' <summary>
''' Builds the input screen for one of nine procedure numbers (340 to 345 and 347 to 349). It calls
''' a PanelBuilder.PanelContext in a fixed order and stores the text each call returns in a numbered
''' slot of the items array. LoadQuestionSet, the module's only method, sets caption and lastIndex,
''' resizes items, and then lays out three panels in turn through ctx. The context's cursor and
''' state calls (SaveCursor, RestoreCursor, PushState, PopState, EndUpdate, BeginUpdate) therefore
''' depend on where they sit among the builder calls around them. Labels come from
''' StringTable.GetResourceString by number. Some cases also pass the whole items array to shared
''' PanelBuilder helpers, which must therefore run after the ReDim.
''' </summary>
Module QuestionSetLoader
    ''' <summary>
    ''' Fills in the screen for one procedure number. caption, lastIndex and items are outputs. Each
    ''' case sets the caption, picks lastIndex and reallocates items to lastIndex + 1 entries. It
    ''' then stores the text returned by each ctx builder call in a fixed slot. Slot numbers do not
    ''' follow build order; items(9) is built before items(8), for example. So a slot number says
    ''' nothing about where its control sits. A questionSet that matches no Case leaves caption,
    ''' lastIndex, items and ctx exactly as passed in, and no error is raised. Each case opens three
    ''' panels in turn with ctx.AddPanel. The first holds the summary and input fields, the second
    ''' the check boxes and report list, and the third the report options and combo boxes.
    ''' </summary>
    Public Sub LoadQuestionSet(ByRef questionSet As Integer, ByRef caption As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef ctx As PanelBuilder.PanelContext)
        ' Only case 348 assigns panelHeight and reads it back. Every other case leaves it at its
        ' default 0 and never uses it.
        Dim panelHeight As Integer
        ' itemA, itemB and itemC are read only by case 348's summary list. No other case touches
        ' them.
        Dim itemA, itemB, itemC As String
        ' These hold strings for case 348 only. listText is assigned twice there, first the raw
        ' joined summary text and then the FormatList result for the six options, so its first
        ' value is gone once items(1) has been built.
        Dim opt1, opt2, opt3, opt4, opt5, opt6, listText As String
        ' part1 to part5 and joined serve case 349's summary and its two list boxes, hrList serves
        ' case 349 and rateList serves case 347. part5 is set only for the five-entry list.
        Dim part1, part2, part3, part4, part5, joined, hrList, rateList As String
        ' Declared with Dim at procedure level, so each call starts it with every field at its
        ' default 0 before case 348 sets two of them.
        Dim compactSection As PanelBuilder.PassSectionWriter
        ' Used only by case 349, which sets a single field before passing it to ParseFieldValues.
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        ' Used only by case 349, which sets six caption fields before passing it to
        ' AddPlainButtons.
        Dim chartSection As PanelBuilder.PassSectionWriter
        ' The Case values are distinct, so their order here does not affect which branch runs.
        Select Case questionSet
            ' Case 348 pairs most of its first-panel value boxes with list boxes. Its second panel
            ' splits the report list into two columns, and its third panel sets three columns of
            ' report options above three columns of combo boxes.
            Case 348
                ' lastIndex = 200 gives 201 slots, 0 to 200. Slot 0 is never written and stays
                ' Nothing, and 200 is the highest slot written below. ReDim without Preserve
                ' discards whatever array the caller passed in. panelHeight is kept in a variable
                ' because the same 290 is reused later for the items(6) list box.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : panelHeight = 290 : ctx.AddPanel(235, panelHeight, 0, True)

                ' Three entries are joined with resource 39637 between each pair, giving itemA,
                ' sep, itemB, sep, itemC: five pieces. itemB is fetched first but is placed
                ' second.
                itemB = StringTable.GetResourceString(1044410) : itemA = StringTable.GetResourceString(1044447) : itemC = StringTable.GetResourceString(1044482) : listText = String.Concat(itemA, StringTable.GetResourceString(39637), itemB, StringTable.GetResourceString(39637), itemC)
                ' The trailing 230 is this summary's last argument. Cases 349, 347, 343, 342 and
                ' 341 pass 200, 240, 180, 180 and 180, while cases 345, 344 and 340 leave it out
                ' and call a shorter overload.
                items(1) = ctx.BuildSummary(1, 2208, ctx.FormatList(listText, ""), 230)

                ' The two labels differ only in their third argument, -3 and 17. This case passes
                ' 500 where the other cases pass 550.
                items(40) = ctx.AddLabel(StringTable.GetResourceString(1044513), 500, -3, 0, 1)
                ' The label pair goes into slots 40 and 41 here. Cases 349, 347 and 345 to 341
                ' keep their pair in slots 88 and 89, and case 340 builds no pair at all.
                items(41) = ctx.AddLabel(StringTable.GetResourceString(1044554), 500, 17, 0, 1)
                ' Heading 177716 appears in every case but 340, in a slot that changes per case:
                ' 120 here, 34 in 349, 131 in 345, and 134 in 347 and in 344 to 341.
                items(120) = ctx.AddHeading(StringTable.GetResourceString(177716))

                ' The 878214 list box lands in items(7) here and in cases 349, 347, 345 and 341,
                ' each time with its own pair of ids. Only case 341 passes a non-empty sixth
                ' argument (resource 1048515).
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1224, 3529, "", 150)

                ' items(122) is built before items(121), so these two headings appear in the
                ' opposite order to their slot numbers.
                items(122) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(121) = ctx.AddHeading(StringTable.GetResourceString(841678))
                ' The power and alpha boxes take the same range types and ids (1286/2747 and
                ' 311/1029) in every case. Only their slots differ: 9 and 8 here, 2 and 3 in case
                ' 349.
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' Heading 301357 also appears in case 349 (items(33)) and case 340 (items(293)).
                ' No other case uses it.
                items(123) = ctx.AddHeading(StringTable.GetResourceString(301357))
                ' This box shares its fourth argument 1794 with case 349's NGroup and N_GE3 boxes,
                ' but takes a different range type and fifth argument.
                items(10) = ctx.AddValueBox(_RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(2701), 1794, 3533)
                items(124) = ctx.AddSubHeading(StringTable.GetResourceString(878639))
                ' items(4), items(112) and the combo box items(45) all pass 339 as their fourth
                ' argument. Their fifth arguments are 3530, 3531 and 3546.
                items(4) = ctx.AddValueBox(_RangeType.GE0_Accrual, StringTable.GetResourceString(1044595), StringTable.GetResourceString(21503), 339, 3530)
                ' Slot 112 holds this value box in case 348, while cases 347 and 345 to 340 keep
                ' their divider in items(112). The divider here therefore uses items(46); storing
                ' it in 112 would replace this box's text.
                items(112) = ctx.AddValueBox(_RangeType.Times_FollowUp, StringTable.GetResourceString(1044632), StringTable.GetResourceString(9731), 339, 3531)
                items(125) = ctx.AddHeading(StringTable.GetResourceString(824698))
                items(110) = ctx.AddSubHeading(StringTable.GetResourceString(231975))
                ' The Survival tool button takes 605 here. Case 345 builds the same kind of button
                ' with 583 and stores it in items(90).
                items(102) = ctx.BuildToolButton(_ToolButton.Survival, 605)
                ' The six option strings are fetched in order and concatenated below in that same
                ' order, so their order here sets their order in the list.
                opt1 = StringTable.GetResourceString(1044673) : opt2 = StringTable.GetResourceString(1044728) : opt3 = StringTable.GetResourceString(1044783) : opt4 = StringTable.GetResourceString(1044838) : opt5 = StringTable.GetResourceString(1044893) : opt6 = StringTable.GetResourceString(1044942)
                ' The six option strings are concatenated back to back, with no resource 39637
                ' between them, unlike the summary list above.
                listText = ctx.FormatList(String.Concat(opt1, opt2, opt3, opt4, opt5, opt6), "")
                ' This list box takes panelHeight (290) as its size, so it follows the first
                ' panel's height. Changing panelHeight changes both. The trailing 0, 0 select a
                ' longer overload than the other list boxes in this case use.
                items(6) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 2, 2207, 3534, listText, panelHeight, 0, 0)

                ' The HR range type is used by items(30) and items(31), both with 938 as fourth
                ' argument. Only items(31) is followed by a matching list box.
                items(30) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(1044989), StringTable.GetResourceString(21503), 938, 3535)
                ' Each value box from here on is followed by a list box that reuses its label
                ' resource. The pairs are 1045044 for items(31)/(35), 1045154 for (33)/(39),
                ' 1045282 for (3)/(37) and 1045356 for (34)/(36).
                items(31) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(1045044), StringTable.GetResourceString(911985), 938, 3536)
                ' Each paired list box's fifth argument is one higher than its value box's: 3536
                ' and 3537 here, then 3541 and 3542, 3544 and 3545, and 3538 and 3539.
                items(35) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045044), 0, 2209, 3537, "", 120)
                ' items(32) and items(33) both take the Times range, but only items(33) is paired
                ' with a list box.
                items(32) = ctx.AddValueBox(_RangeType.Times, StringTable.GetResourceString(1045091), StringTable.GetResourceString(21503), 938, 3540)
                items(33) = ctx.AddValueBox(_RangeType.Times, StringTable.GetResourceString(1045154), StringTable.GetResourceString(871349), 938, 3541)
                items(39) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045154), 0, 2211, 3542, "", 120)
                ' items(2) and items(3) both use Prop01 with 346. In case 349 these two slots hold
                ' the power and alpha boxes instead, so a slot's meaning is set per case.
                items(2) = ctx.AddValueBox(_RangeType.Prop01, StringTable.GetResourceString(1045209), StringTable.GetResourceString(880020), 346, 3543)
                items(3) = ctx.AddValueBox(_RangeType.Prop01, StringTable.GetResourceString(1045282), StringTable.GetResourceString(1045347), 346, 3544)
                items(37) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045282), 0, 2212, 3545, "", 120)
                ' The 1225 fourth argument and the 880020 unit also appear in case 345's HR box
                ' items(95).
                items(34) = ctx.AddValueBox(_RangeType.RateRatio, StringTable.GetResourceString(1045356), StringTable.GetResourceString(880020), 1225, 3538)
                items(36) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045356), 0, 2210, 3539, "", 120)
                ' This is the only combo box built in a first panel in any case. It passes a sixth
                ' argument (120), while the third-panel combo boxes pass five.
                items(45) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045409), StringTable.GetResourceString(21503), 339, 3546, 120)
                items(111) = ctx.AddSubHeading(StringTable.GetResourceString(1045456))
                ' WeibullK closes the first panel. Its 3547 is the highest fifth argument in the
                ' 35xx run this case uses.
                items(42) = ctx.AddValueBox(_RangeType.WeibullK, StringTable.GetResourceString(1045553), StringTable.GetResourceString(21503), 2213, 3547)
                ' The second panel starts here. The check boxes, the divider, the report list and
                ' the report text box follow.
                ctx.AddPanel(90, 60)
                ' Heading 845779 opens the second panel in every case: slot 126 here, 35 in case
                ' 349, 296 in case 340 and 144 in the others.
                items(126) = ctx.AddHeading(StringTable.GetResourceString(845779))

                ' This check box is built with the same arguments (847154, 1, 1032) and stored in
                ' items(11) in every case.
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 equals the slot that the divider two lines down is stored in.
                ' Every other case passes 112 and stores its divider in items(112). Change the
                ' argument and the slot together.
                items(28) = ctx.AddNumberedCheckBox(46)
                ' The divider is the one control added between EndUpdate and BeginUpdate. Every
                ' case repeats this same three-step order. Keep EndUpdate and BeginUpdate paired
                ' around it when moving it.
                ctx.EndUpdate()
                items(46) = ctx.AddDivider()
                ctx.BeginUpdate()
                ' The first check box goes to items(161) here. Case 349 uses 10, case 340 uses
                ' 162, and cases 347 and 345 to 341 use 179.
                items(161) = ctx.AddFirstCheckBox()
                ' The third check box sits in items(90) here and in cases 349 and 340. Case 345
                ' uses 91 and the remaining cases use 94.
                items(90) = ctx.AddThirdCheckBox()
                ' The extra check box always goes into the top slot, items(lastIndex): 200 here,
                ' 344 in case 349 and 309 in case 340. If lastIndex changes, this slot must move
                ' with it. If it does not, the ReDim either leaves the box below the top or is too
                ' small and the assignment throws IndexOutOfRangeException.
                items(200) = ctx.AddExtraCheckBox()
                ' The second check box is stored in items(47) in every case.
                items(47) = ctx.AddSecondCheckBox()
                ' The report heading's slot varies: 127 here, 38 in case 349, 300 in case 340 and
                ' 143 in the other cases.
                items(127) = ctx.AddReportHeading()
                ' The cursor is saved so the second column of report items can start from this
                ' same point. RestoreCursor below returns here before SetPosition(235, 65, 60)
                ' places that column.
                ctx.SaveCursor()
                ' The 60 passed here comes back as the third argument of SetPosition(235, 65, 60)
                ' below, so both report columns use 60 in that position.
                ctx.SetSize(60, 60)

                ' Every report item in every case passes 3361 and 2331 after its second argument,
                ' and every third-panel report option passes 3361 and 2332. Only the label and the
                ' second argument change.
                items(131) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(132) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' items(133) passes 1 as its second argument; every other report item in the
                ' module passes 5.
                items(133) = ctx.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                items(134) = ctx.AddListItem(StringTable.GetResourceString(1045610), 5, 3361, 2331, 0, 0, 0)
                items(135) = ctx.AddListItem(StringTable.GetResourceString(877883), 5, 3361, 2331, 0, 0, 0)
                ' PushState(True) here and PopState(True) after the second column bracket the move
                ' to that column. The five items between them make up the second column.
                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetPosition(235, 65, 60)
                ' items(136) to items(140) form the second column. Several of their labels come
                ' back in the third panel's option columns.
                items(136) = ctx.AddListItem(StringTable.GetResourceString(1045625), 5, 3361, 2331, 0, 0, 0)
                items(137) = ctx.AddListItem(StringTable.GetResourceString(1045640), 5, 3361, 2331, 0, 0, 0)
                ' items(140) is built before items(138) and items(139), another place where the
                ' slot number does not follow build order.
                items(140) = ctx.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, 0, 0, 0)
                items(138) = ctx.AddListItem(StringTable.GetResourceString(1045655), 5, 3361, 2331, 0, 0, 0)
                items(139) = ctx.AddListItem(StringTable.GetResourceString(1045660), 5, 3361, 2331, 0, 0, 0)
                ctx.PopState(True)

                ' A heading from resource 846160 comes just before the text box in every case.
                items(129) = ctx.AddHeading(StringTable.GetResourceString(846160))

                ' Cases 348 and 349 build this box with BuildControl and two resources. The other
                ' cases call BuildTextControl with 846192, an empty string and 1034. All of them
                ' end with 510, 0, 80.
                items(13) = ctx.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' compactSection is a structure, because its fields are assigned without New. So
                ' every field not set here is still 0 when it is handed to AddCompactButtons.
                compactSection.CaptionId32 = 86
                compactSection.CaptionId31 = 14
                ' The whole items array is handed to the builder, so this call has to come after
                ' the ReDim at the top of the case. A later ReDim would give the remaining lines a
                ' fresh array.
                PanelBuilder.AddCompactButtons(2226, compactSection, items, ctx, 200)
                ' The third panel starts here, holding the report options and the combo boxes.
                ctx.AddPanel(110, 160, 0)

                ' The upper row (report options) uses upperTop = 60 and the lower row (combo
                ' boxes) uses lowerTop = 130. Both rows share wGroupText (62), colW1 (70) and
                ' colW2 (44), so a change to any of these alters both rows.
                Dim upperTop As Integer = 60 : Dim lowerTop As Integer = 130 : Dim wGroupText As Integer = 62
                Dim colW1 As Integer = 70 : Dim colW2 As Integer = 44

                Dim c1Right, c2Right As Integer
                ' c1Right and c2Right feed the first argument of SetPosition for the second and
                ' third columns of both rows. Moving either value shifts the matching column in
                ' the upper and the lower row at once.
                c1Right = 235 : c2Right = 430
                ' The options heading goes to items(18) in every case. The combo heading that
                ' follows uses items(19) with 846438 everywhere except here, where 1045667 goes to
                ' items(130).
                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ' With the constants above this is SetSize(62, 60).
                ctx.SetSize(wGroupText, upperTop)

                ' Nine list options fill slots 91 to 99 in three columns of three, built in slot
                ' order.
                items(91) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(92) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' items(93) passes 5, while items(133), the report item with the same label
                ' 881258, passes 1.
                items(93) = ctx.AddListOption(StringTable.GetResourceString(881258), 5, 3361, 2332, 0, 0, 0)

                ctx.PushState(True)
                ctx.RestoreCursor()
                ' With the constants above, this is SetPosition(215, 64, 60). That is 20 less in
                ' the first argument and 20 more in the second than the lower row's
                ' SetPosition(235, 44, 130).
                ctx.SetPosition(c1Right - 20, colW2 + 20, upperTop)
                ' The second upper column reuses labels 1045610, 1045625 and 1045640 from report
                ' items 134, 136 and 137.
                items(94) = ctx.AddListOption(StringTable.GetResourceString(1045610), 5, 3361, 2332, 0, 0, 0)
                items(95) = ctx.AddListOption(StringTable.GetResourceString(1045625), 5, 3361, 2332, 0, 0, 0)
                items(96) = ctx.AddListOption(StringTable.GetResourceString(1045640), 5, 3361, 2332, 0, 0, 0)
                ' This is the second RestoreCursor with no SaveCursor since the one at the start
                ' of this block. Both return to that same saved point, so all three upper columns
                ' start from one cursor.
                ctx.RestoreCursor()
                ' This evaluates to SetPosition(430, 70, 60), the third upper column.
                ctx.SetPosition(c2Right, colW1, upperTop)

                ' The third upper column mixes two report-list labels (1045655 and 877883) with
                ' 877458, which appears nowhere else in this case.
                items(97) = ctx.AddListOption(StringTable.GetResourceString(1045655), 5, 3361, 2332, 0, 0, 0)
                items(98) = ctx.AddListOption(StringTable.GetResourceString(877458), 5, 3361, 2332, 0, 0, 0)
                items(99) = ctx.AddListOption(StringTable.GetResourceString(877883), 5, 3361, 2332, 0, 0, 0)
                ' Closes the PushState opened before the second upper column.
                ctx.PopState(True)

                items(130) = ctx.AddHeading(StringTable.GetResourceString(1045667))
                ' The lower group saves a new cursor after its own heading. Its RestoreCursor
                ' calls return to this point, not to the one saved for the upper group.
                ctx.SaveCursor()
                ' With the constants above this is SetSize(62, 130). The 130 comes back in both
                ' lower-column SetPosition calls.
                ctx.SetSize(wGroupText, lowerTop)
                ' The combo boxes in this case pass 2774 as the last argument, where the other
                ' cases pass 1132.
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(518126), 1401, 2774)
                ' Labels 841709 and 841731 match the power and alpha value boxes. In every case
                ' except 340, the combo boxes with these labels take 397 and 395.
                items(158) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 2774)
                items(157) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 2774)
                ' The 14668 and 74384 pair appears in every case except 345 and 340. Its fourth
                ' argument is 2225 here, 1853 in case 349 and 2171 elsewhere.
                items(155) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2225, 2774)
                items(166) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(881258), StringTable.GetResourceString(264510), 1848, 2774)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045771), StringTable.GetResourceString(1045778), 2216, 2774)

                ctx.PushState(True)
                ctx.RestoreCursor()

                ' This evaluates to SetPosition(235, 44, 130), the second lower column.
                ctx.SetPosition(c1Right, colW2, lowerTop)

                ' The second lower column holds six combo boxes, like the first, with fourth
                ' arguments between 2217 and 2224.
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045783), StringTable.GetResourceString(1045790), 2217, 2774)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877883), StringTable.GetResourceString(1045795), 2218, 2774)
                items(165) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045655), StringTable.GetResourceString(1045800), 2224, 2774)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(941922), StringTable.GetResourceString(1045803), 2219, 2774)
                items(160) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2220, 2774)
                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045808), StringTable.GetResourceString(1045815), 2221, 2774)
                ctx.RestoreCursor()

                ' This evaluates to SetPosition(430, 70, 130), the third lower column. It shares
                ' its first two arguments with the third upper column.
                ctx.SetPosition(c2Right, colW1, lowerTop)

                items(163) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2222, 2774)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045820), StringTable.GetResourceString(1045827), 2215, 2774)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877691), StringTable.GetResourceString(317404), 2214, 2774)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045660), StringTable.GetResourceString(1045832), 2223, 2774)
                ' items(167) and items(168) are the two highest combo slots. Their fourth
                ' arguments 1414 and 1415 fall outside the 22xx run the other third-column boxes
                ' use.
                items(167) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045837), StringTable.GetResourceString(1045854), 1414, 2774)
                items(168) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045859), StringTable.GetResourceString(1045876), 1415, 2774)


            ' Case 349 writes slots up to 344 and builds two groups of NGroup, Ratio_Alloc and
            ' Percent value boxes. Each group follows its own list box labeled 942138.
            Case 349
                ' lastIndex = 344 because the extra check box is stored in items(344), the highest
                ' slot in this case. The summary list here joins three entries with resource 39637
                ' between them. This AddPanel call has three arguments, where case 348 passes
                ' four.
                caption = StringTable.GetResourceString(878039) : lastIndex = 344 : ReDim items(lastIndex) : ctx.AddPanel(235, 270, True) : part1 = StringTable.GetResourceString(1045881) : part2 = StringTable.GetResourceString(1045906) : part3 = StringTable.GetResourceString(1045943) : joined = String.Concat(part1, StringTable.GetResourceString(39637), part2, StringTable.GetResourceString(39637), part3)
                ' At this point joined holds the three-entry text. It is overwritten twice further
                ' down, after this summary has already been built from it.
                items(1) = ctx.BuildSummary(1, 2203, ctx.FormatList(joined, ""), 200)

                ' These label resources and the 550 argument are shared with cases 347 and 345.
                ' Cases 344 to 341 use 867337 and 867364 instead.
                items(88) = ctx.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                ' The first-group heading goes to items(34) here, while case 348 uses slot 34 for
                ' a RateRatio value box.
                items(34) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' Two list boxes sit under this heading. The second label, 940899, comes back in
                ' cases 344 to 341 at items(10), with 2179 and 3503.
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 478, 3527, "", 110)
                items(48) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2204, 3528, "", 190)

                ' Headings 247586 and 841678 are built in slot order here (31 then 32), unlike in
                ' case 348.
                items(31) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(32) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(2) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(33) = ctx.AddHeading(StringTable.GetResourceString(301357))

                ' Four entries with resource 39637 between each pair give seven pieces: part1,
                ' sep, part2, sep, part3, sep, part4.
                part1 = StringTable.GetResourceString(919854) : part2 = StringTable.GetResourceString(919903) : part3 = StringTable.GetResourceString(919942) : part4 = StringTable.GetResourceString(919983) : joined = String.Concat(part1, StringTable.GetResourceString(39637), part2, StringTable.GetResourceString(39637), part3, StringTable.GetResourceString(39637), part4)
                ' The four-entry text goes in directly, without FormatList, while the summary
                ' above wraps its list in FormatList. The trailing 325 matches the second list box
                ' below.
                items(313) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, joined, 325)

                ' items(106), items(317) and items(117) all use NGroup with 1794 and unit 2701.
                ' Only their labels and fifth arguments (3282, 1064, 3284) differ.
                items(106) = ctx.AddValueBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = ctx.AddValueBox(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = ctx.AddValueBox(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Ratio_Alloc takes 1795, one above the NGroup boxes' 1794, and pairs it with the
                ' 89550 unit.
                items(118) = ctx.AddValueBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                ' N_GE3 shares 1794 and unit 2701 with the NGroup boxes, while the Percent box
                ' uses 1877 and 2696.
                items(329) = ctx.AddValueBox(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = ctx.AddValueBox(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' part1 to part4 are reassigned here. The previous joined string was already
                ' passed to items(313), and strings are immutable, so that list box keeps its four
                ' entries. This list has five entries and four separators, nine pieces in all.
                part1 = StringTable.GetResourceString(920022) : part2 = StringTable.GetResourceString(920061) : part3 = StringTable.GetResourceString(920090) : part4 = StringTable.GetResourceString(920119) : part5 = StringTable.GetResourceString(920148) : joined = String.Concat(part1, StringTable.GetResourceString(39637), part2, StringTable.GetResourceString(39637), part3, StringTable.GetResourceString(39637), part4, StringTable.GetResourceString(39637), part5)
                ' It shares its label with items(313) but has its own ids (1785 and 3262) and five
                ' entries instead of four.
                items(323) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, joined, 325)
                ' This second group reuses the labels of items(317), (117), (118) and (330) but
                ' stores into new slots: 320, 321, 322 and 328.
                items(320) = ctx.AddValueBox(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                ' items(321) repeats items(117)'s fifth argument 3284, and items(320) repeats
                ' items(317)'s 1064. items(322) and items(328) move to 3285 and 3287, from 3283
                ' and 3289.
                items(321) = ctx.AddValueBox(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = ctx.AddValueBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = ctx.AddValueBox(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                ' Heading 824698 appears in every case except 340.
                items(50) = ctx.AddHeading(StringTable.GetResourceString(824698))
                hrList = ctx.FormatList(StringTable.GetResourceString(1045964), "")
                ' This has the same label, range type, 938 and 3519 as case 347's items(119). Only
                ' the unit resource differs: 21503 here, 89543 there.
                items(119) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 938, 3519)

                ' This matches case 347's items(3) in every argument. Only the slot differs.
                items(123) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942220), 0, 2199, 3521, "", 120)
                ' hrList is formatted before the value boxes above so it is ready by this point.
                ' It is the only list box here whose entries come from a single resource string.
                items(124) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1046011), 0, 2191, 3522, hrList, 250)
                ' items(122), items(120) and items(121) use the same fifth arguments (3520, 3523,
                ' 3524) as case 347's items(118), items(120) and items(121), with different unit
                ' resources.
                items(122) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(942220), StringTable.GetResourceString(1046086), 938, 3520)
                items(120) = ctx.AddValueBox(_RangeType.RateDiff, StringTable.GetResourceString(1046117), StringTable.GetResourceString(315857), 938, 3523)
                items(121) = ctx.AddValueBox(_RangeType.RateRatio, StringTable.GetResourceString(942275), StringTable.GetResourceString(1046086), 938, 3524)

                ' The spacer pair adds 10 and then -10, so the net offset is 10 - 10 = 0. The
                ' second label is pulled back by the same amount the first was pushed down. Change
                ' both spacers together.
                items(40) = ctx.BuildVertSpacer(10)
                items(305) = ctx.AddLabel(StringTable.GetResourceString(1046194))
                items(306) = ctx.BuildVertSpacer(-10)
                items(307) = ctx.AddLabel(StringTable.GetResourceString(941400))

                ' The second panel starts here, holding the check boxes, the divider and the
                ' report list.
                ctx.AddPanel(90, 60)
                ' The second-panel heading sits in items(35) here.
                items(35) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' This case also passes 46 and stores its divider in items(46), as case 348 does,
                ' unlike the cases that use 112.
                items(28) = ctx.AddNumberedCheckBox(46)
                ctx.EndUpdate()
                items(46) = ctx.AddDivider()
                ctx.BeginUpdate()

                ' fieldIndexes is a structure, so FifthCode is the only field with a value. All
                ' its other fields are 0 when it is passed to ParseFieldValues.
                fieldIndexes.FifthCode = 110
                ' This call sits after the divider and before the first, third, extra and second
                ' check boxes. Case 340 calls the overload without fieldIndexes at the same point.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, ctx)

                ' The first check box sits in items(10) here. In case 348 that slot holds the
                ' N_GE2 value box.
                items(10) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(344) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                ' items(38) holds the report heading here, but cases 347 and 345 to 341 use
                ' items(38) for the 247586 heading.
                items(38) = ctx.AddReportHeading()
                ctx.SaveCursor()
                ' SetSize(130, 60) is not followed by a RestoreCursor or SetPosition, so all six
                ' report items below are built in one run.
                ctx.SetSize(130, 60)

                ' items(20) holds the first report item in every case except 348, whose report
                ' list starts at items(131).
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = ctx.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                ' The 842078 label here is the same one the two Percent value boxes use.
                items(331) = ctx.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(1046321), 5, 3361, 2331, 0, 0, 0)
                items(43) = ctx.AddListItem(StringTable.GetResourceString(942485), 5, 3361, 2331, 0, 0, 0)
                items(39) = ctx.AddHeading(StringTable.GetResourceString(846160))

                items(13) = ctx.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Only these six caption fields of the chartSection structure are set; all the
                ' others stay 0. Fields 27 to 30 take the values 66 to 69 in order.
                chartSection.CaptionId15 = 59
                chartSection.CaptionId16 = 65
                chartSection.CaptionId27 = 66
                chartSection.CaptionId28 = 67
                chartSection.CaptionId29 = 68
                chartSection.CaptionId30 = 69
                ' chartSection and items go to the builder together. items must already be sized
                ' by the ReDim at the top of this case, which it is, with 345 slots.
                PanelBuilder.AddPlainButtons(2206, chartSection, items, ctx, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The third panel starts here, holding the report options and the combo boxes.
                ctx.AddPanel(170, 150, True)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ' SetSize(125, 60) sets the options group. Cases 344 to 341 pass 70 and case 347
                ' passes 120 at this point.
                ctx.SetSize(125, 60)
                ' items(21) holds the first report option in every case except 348, whose options
                ' start at items(91).
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' These six options use the same labels, in the same order, as the six report
                ' items above.
                items(339) = ctx.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = ctx.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)
                items(311) = ctx.AddListOption(StringTable.GetResourceString(1046321), 5, 3361, 2332, 0, 0, 0)
                items(312) = ctx.AddListOption(StringTable.GetResourceString(942485), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' SetSize(70, 140). The 140 comes back as the third argument of SetPosition(300,
                ' 40, 140) below.
                ctx.SetSize(70, 140)

                ' Seven combo boxes make up the first column, with 397 and 395 for the power and
                ' alpha labels as in the other cases.
                items(56) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(58) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(336) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                ' items(41) and items(42) reuse the NGroup labels 842014 and 842021 with 1457 and
                ' 1458. Case 347 pairs the same labels with 2177 and 2178.
                items(41) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                ' Goes back to a saved cursor before SetPosition(300, 40, 140) places the second
                ' column of combo boxes.
                ctx.RestoreCursor()
                ctx.SetPosition(300, 40, 140)

                ' Four combo boxes make up the second column, with fourth arguments 2029, 2030,
                ' 2309 and 2031.
                items(51) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2029, 1132)
                items(52) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2030, 1132)
                items(55) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2309, 1132)
                items(53) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(942575), StringTable.GetResourceString(942582), 2031, 1132)

            ' Case 347 builds no joined summary list and no second report column. Its first panel
            ' ends with the CR_CV1 and CR_CV2 value boxes.
            Case 347
                ' lastIndex = 200. The extra check box in items(200) is the highest slot written
                ' in this case.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : ctx.AddPanel(250, 270, True)
                ' The summary text is a single resource passed through FormatList, with 2190 and a
                ' trailing 240.
                items(1) = ctx.BuildSummary(1, 2190, ctx.FormatList(StringTable.GetResourceString(1046378), ""), 240)

                items(88) = ctx.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(134) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' Case 345 builds this list box with the same 1510 but 2760 instead of 3516.
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 3516, "", 110)
                items(38) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(132) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' Heading 1046459 appears only in this case. Cases 345 to 341 store 1047298 in
                ' items(133) at this point.
                items(133) = ctx.AddHeading(StringTable.GetResourceString(1046459))

                ' Both IntegerRange2To500 boxes take 513 and 514 with fifth arguments 3517 and
                ' 3518. Cases 345 to 341 keep 513 and 514 but pass 177 and 178.
                items(117) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1046582), StringTable.GetResourceString(988616), 513, 3517)
                items(4) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1046651), StringTable.GetResourceString(1046710), 514, 3518)
                items(137) = ctx.AddHeading(StringTable.GetResourceString(824698))
                items(100) = ctx.AddSubHeading(StringTable.GetResourceString(942173))

                ' rateList is read only by the items(2) list box three lines down.
                rateList = ctx.FormatList(StringTable.GetResourceString(1046733), "")
                ' Same label, range type and ids as case 349's items(119). Only the unit 89543
                ' differs.
                items(119) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(941052), StringTable.GetResourceString(89543), 938, 3519)
                ' items(3) is this list box here, while cases 344, 343 and 342 store a value box
                ' in slot 3.
                items(3) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942220), 0, 2199, 3521, "", 120)
                ' Unlike the list box just above, this one passes no size argument.
                items(2) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1046011), 0, 2191, 3522, rateList)
                items(118) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(942220), StringTable.GetResourceString(892473), 938, 3520)
                items(120) = ctx.AddValueBox(_RangeType.RateDiff, StringTable.GetResourceString(1046117), StringTable.GetResourceString(89529), 938, 3523)
                ' The RateRatio box here takes unit 871349, where case 349 passes 1046086.
                items(121) = ctx.AddValueBox(_RangeType.RateRatio, StringTable.GetResourceString(942275), StringTable.GetResourceString(871349), 938, 3524)
                ' Same spacer pair as in case 349: +10 before the first label and -10 before the
                ' second, a net offset of 0.
                items(74) = ctx.BuildVertSpacer(10)
                items(75) = ctx.AddLabel(StringTable.GetResourceString(1046194))
                items(76) = ctx.BuildVertSpacer(-10)
                items(77) = ctx.AddLabel(StringTable.GetResourceString(941400))

                ' Sub-heading 1046780 introduces the CR_CV1 and CR_CV2 boxes. Both use 510 as
                ' fourth argument, with 3525 and 3526 as fifth.
                items(101) = ctx.AddSubHeading(StringTable.GetResourceString(1046780))
                items(6) = ctx.AddValueBox(_RangeType.CR_CV1, StringTable.GetResourceString(1046905), StringTable.GetResourceString(957853), 510, 3525)
                items(86) = ctx.AddValueBox(_RangeType.CR_CV2, StringTable.GetResourceString(1046966), StringTable.GetResourceString(322462), 510, 3526)

                ' This second AddPanel passes 125, 60. Cases 348 and 349 pass 90, 60, cases 345 to
                ' 341 pass 80, 60 and case 340 passes 185, 60.
                ctx.AddPanel(125, 60)
                items(144) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()
                ' The check boxes use slots 179, 94, 200 and 47, the same as cases 344, 343, 342
                ' and 341.
                items(179) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                ' No SetSize follows the report heading here or in cases 345 to 341, unlike cases
                ' 348, 349 and 340.
                items(143) = ctx.AddReportHeading()

                ' The six report items fill slots 20, 22, 90, 40, 41 and 46. Cases 348, 349 and
                ' 340 use slot 90 for the third check box instead.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(90) = ctx.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(40) = ctx.AddListItem(StringTable.GetResourceString(1047027), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(942485), 5, 3361, 2331, 0, 0, 0)
                ' items(46) holds a report item here and in cases 345 to 341, while cases 348 and
                ' 349 store the divider there.
                items(46) = ctx.AddListItem(StringTable.GetResourceString(1047062), 5, 3361, 2331, 0, 0, 0)
                items(142) = ctx.AddHeading(StringTable.GetResourceString(846160))

                ' In all cases that use BuildTextControl, this text box passes 1034, 510, 0, 80.
                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' Receives the items array sized at the top of this case. The last argument is 150
                ' here, against 200 for the compact buttons in case 348.
                PanelBuilder.AddSmallButtons(2192, items, ctx, 150)
                ' This third AddPanel passes only 170, 150, as do cases 345 to 341.
                ctx.AddPanel(170, 150)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ' SetSize(120, 60) sets the options group. Case 345 passes 80 and cases 344 to 341
                ' pass 70.
                ctx.SetSize(120, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(91) = ctx.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                ' items(44) uses 1046321, while the matching report item items(40) uses 1047027.
                ' The other five options copy the report item labels in the same order.
                items(44) = ctx.AddListOption(StringTable.GetResourceString(1046321), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(942485), 5, 3361, 2332, 0, 0, 0)
                items(43) = ctx.AddListOption(StringTable.GetResourceString(1047062), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' SetSize(70, 140). The 140 comes back in SetPosition(300, 50, 140) below.
                ctx.SetSize(70, 140)

                ' The first column holds seven combo boxes. 975102 is the same label as report
                ' item items(90) and option items(91).
                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047075), StringTable.GetResourceString(1047082), 2201, 1132)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2202, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                ctx.RestoreCursor()
                ' Goes back to a saved cursor before SetPosition(300, 50, 140) places the second
                ' column of combo boxes.
                ctx.SetPosition(300, 50, 140)

                ' The six combo boxes in this column take fourth arguments 2193 to 2198, one each,
                ' not in slot order.
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2193, 1132)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2194, 1132)
                items(165) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(3428), 2197, 1132)
                items(166) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(942575), StringTable.GetResourceString(942582), 2198, 1132)
                items(160) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047087), StringTable.GetResourceString(322462), 2195, 1132)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047098), StringTable.GetResourceString(1047109), 2196, 1132)



            ' Case 345 builds one Survival tool button and three list boxes that all share the
            ' fifth argument 3512, among Prop01 and HR value boxes.
            Case 345
                ' lastIndex = 200 again, with the extra check box in items(200). This is the only
                ' case here that passes 2 as the first argument of BuildSummary.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : ctx.AddPanel(240, 270, 0, True)
                ' BuildSummary takes 2 here, 2183, and no trailing size argument.
                items(1) = ctx.BuildSummary(2, 2183, ctx.FormatList(StringTable.GetResourceString(1047116), ""))
                items(88) = ctx.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)
                items(131) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' Case 347 builds this list box with the same 1510 but 3516 instead of 2760.
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 2760, "", 110)
                items(38) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(132) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' Heading 1047298 sits in items(133) in cases 345 to 341.
                items(133) = ctx.AddHeading(StringTable.GetResourceString(1047298))
                items(135) = ctx.AddSubHeading(StringTable.GetResourceString(1047397))
                ' Labels 1047432 and 1047508, with ids 513/177 and 514/178, recur in cases 344 to
                ' 341 with other unit resources.
                items(117) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047432), StringTable.GetResourceString(1047481), 513, 177)
                items(4) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047508), StringTable.GetResourceString(1047561), 514, 178)
                items(136) = ctx.AddSubHeading(StringTable.GetResourceString(1047568))
                ' These two keyed value boxes appear with identical arguments in cases 344, 343,
                ' 342 and 341, always in items(163) and items(128).
                items(163) = ctx.AddKeyedValueBox(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1047607), StringTable.GetResourceString(317154), 880, 216, StringTable.GetResourceString(276833), 0)
                items(128) = ctx.AddKeyedValueBox(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1047656), StringTable.GetResourceString(322201), 881, 217, StringTable.GetResourceString(178762), 0)
                items(137) = ctx.AddHeading(StringTable.GetResourceString(824698))
                ' items(90) holds this tool button in case 345, not a check box or report item as
                ' in other cases.
                items(90) = ctx.BuildToolButton(_ToolButton.Survival, 583)
                ' items(92) and items(94) use Prop01 with 346 and fifth arguments 3511 and 3513.
                ' The three list boxes between them all pass 3512.
                items(92) = ctx.AddValueBox(_RangeType.Prop01, StringTable.GetResourceString(1014952), StringTable.GetResourceString(880020), 346, 3511)
                ' items(96) and items(97) pass an empty list and no size argument. Their labels
                ' 1015148 and 1047709 are reused by items(94) and items(95) below.
                items(96) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1015148), 0, 2189, 3512, "")
                items(97) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1047709), 0, 2188, 3512, "")
                ' items(93) passes resource 1047833 directly as its list argument, without going
                ' through FormatList.
                items(93) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1047766), 0, 2186, 3512, StringTable.GetResourceString(1047833))
                items(94) = ctx.AddValueBox(_RangeType.Prop01, StringTable.GetResourceString(1015148), StringTable.GetResourceString(892473), 346, 3513)
                ' This HR box uses 1225 and unit 880020, the same pair as case 348's RateRatio box
                ' items(34).
                items(95) = ctx.AddValueBox(_RangeType.HR, StringTable.GetResourceString(1047709), StringTable.GetResourceString(880020), 1225, 3514)
                ' Cases 344 to 341 use the same range type and label in items(6) with fifth
                ' argument 3502 instead of 3515.
                items(6) = ctx.AddValueBox(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(89536), 510, 3515)

                ' The second panel opens with 80, 60, as in cases 344 to 341.
                ctx.AddPanel(80, 60)
                items(144) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()
                items(179) = ctx.AddFirstCheckBox()
                ' items(90) already holds the tool button in this case, so the third check box is
                ' stored in items(91). Writing it to 90 would replace the button's entry.
                items(91) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(143) = ctx.AddReportHeading()

                ' The six report items fill slots 20, 22, 46, 40, 41 and 42.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(1047917), 5, 3361, 2331, 0, 0, 0)
                items(40) = ctx.AddListItem(StringTable.GetResourceString(877883), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(1047932), 5, 3361, 2331, 0, 0, 0)
                items(42) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = ctx.AddHeading(StringTable.GetResourceString(846160))

                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' The last argument 150 is shared by cases 347 and 344 to 341. Case 340 passes
                ' 200.
                PanelBuilder.AddSmallButtons(2184, items, ctx, 150)
                ctx.AddPanel(170, 150)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ' groupWidth (80) is shared by the report-options column and both combo-box
                ' columns. The second combo column gets groupWidth - 30 = 50, so changing
                ' groupWidth moves all three.
                Dim groupWidth As Integer = 80
                ctx.SetSize(groupWidth, 60)
                ' The six options fill slots 21, 39, 43, 44, 45 and 48. Their labels copy the
                ' report items' except the last: 1047968 here where items(42) uses 1047951.
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(43) = ctx.AddListOption(StringTable.GetResourceString(1047917), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(877883), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(1047932), 5, 3361, 2332, 0, 0, 0)
                items(48) = ctx.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' SetSize(80, 100). The 100 comes back as the third argument of SetPosition(270,
                ' 50, 100).
                ctx.SetSize(groupWidth, 100)

                ' The first combo column holds slots 162, 161, 150, 151, 152 and 164.
                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877691), StringTable.GetResourceString(317404), 430, 1132)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877819), StringTable.GetResourceString(322692), 431, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877883), StringTable.GetResourceString(1045795), 2185, 1132)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)
                ctx.RestoreCursor()
                ' This evaluates to SetPosition(270, 50, 100). Its second argument is derived from
                ' groupWidth, so it follows any change to it.
                ctx.SetPosition(270, groupWidth - 30, 100)
                ' items(153) and items(154) repeat case 347's 842014 and 842021 combo boxes, with
                ' 2177 and 2178.
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)

            ' Case 344 is the only case with GT0 and LT0_LL value boxes, stored in items(3) and
            ' items(7). Like 343 to 341, it builds two StdDev tool buttons.
            Case 344
                ' lastIndex = 200, with the extra check box in items(200) as the highest slot.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : ctx.AddPanel(200, 270, 0, True)
                ' Cases 343 and 342 build the same summary (2165, resource 1048002) but add a
                ' trailing 180.
                items(1) = ctx.BuildSummary(1, 2165, ctx.FormatList(StringTable.GetResourceString(1048002), ""))
                ' Label resources 867337 and 867364 are shared by cases 344 to 341.
                items(88) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(134) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' This list box recurs with identical arguments in cases 343, 342 and 341 at
                ' items(10).
                items(10) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2179, 3503, "", 250)
                items(38) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(132) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = ctx.AddHeading(StringTable.GetResourceString(1047298))
                ' Sub-heading 869298 recurs at items(135) in cases 343, 342 and 341.
                items(135) = ctx.AddSubHeading(StringTable.GetResourceString(869298))
                ' This case builds two StdDev tool buttons, one stored in items(33) for the
                ' sample-size section and one in items(180) for the effect section.
                items(33) = ctx.BuildToolButton(_ToolButton.StdDev)
                ' The unit resources here (1048057 and 912019) recur in cases 343 to 341. Case 345
                ' uses 1047481 and 1047561.
                items(117) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047432), StringTable.GetResourceString(1048057), 513, 177)
                items(4) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047508), StringTable.GetResourceString(912019), 514, 178)
                items(136) = ctx.AddSubHeading(StringTable.GetResourceString(969193))
                items(163) = ctx.AddKeyedValueBox(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1047607), StringTable.GetResourceString(317154), 880, 216, StringTable.GetResourceString(276833), 0)
                items(128) = ctx.AddKeyedValueBox(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1047656), StringTable.GetResourceString(322201), 881, 217, StringTable.GetResourceString(178762), 0)
                ' Sub-heading 1048078 and the CoverageRange box labeled 1048161 (514, 2847) recur
                ' in cases 343 to 341 at items(35) and items(34).
                items(35) = ctx.AddSubHeading(StringTable.GetResourceString(1048078))
                items(34) = ctx.AddValueBox(_RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847)
                items(137) = ctx.AddHeading(StringTable.GetResourceString(824698))
                items(180) = ctx.BuildToolButton(_ToolButton.StdDev)
                ' items(3) takes GT0 with 361 and 2291, and items(7) takes LT0_LL with 611 and
                ' 2292. Neither range type appears in any other case.
                items(3) = ctx.AddValueBox(_RangeType.GT0, StringTable.GetResourceString(918535), StringTable.GetResourceString(21503), 361, 2291)
                items(7) = ctx.AddValueBox(_RangeType.LT0_LL, StringTable.GetResourceString(918594), StringTable.GetResourceString(315581), 611, 2292)
                ' The Unbounded box passes 3507 here and in case 343. Case 342 passes 3508 and
                ' case 341 passes 3500.
                items(118) = ctx.AddValueBox(_RangeType.Unbounded, StringTable.GetResourceString(1048204), StringTable.GetResourceString(2675), 938, 3507)
                ' StdDevRange with 336 and 3501, and Corr_GE0_LT1_Small with 510 and 3502, recur
                ' in cases 343 to 341 with other unit resources.
                items(2) = ctx.AddValueBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 336, 3501)
                items(6) = ctx.AddValueBox(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(1048265), 510, 3502)

                ctx.AddPanel(80, 60)
                items(144) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()
                ' The check boxes use slots 179, 94, 200 and 47, as in cases 347, 343, 342 and
                ' 341.
                items(179) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(143) = ctx.AddReportHeading()

                ' This case has seven report items, in slots 20, 22, 46, 40, 41, 90 and 42.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                items(40) = ctx.AddListItem(StringTable.GetResourceString(1048274), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                ' items(90) holds a report item here, since the third check box sits in items(94).
                items(90) = ctx.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(42) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = ctx.AddHeading(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The first argument 2181 is the only difference from the AddSmallButtons calls in
                ' cases 343, 342 and 341, which pass 2180, 2182 and 2170.
                PanelBuilder.AddSmallButtons(2181, items, ctx, 150)
                ctx.AddPanel(170, 150)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ' SetSize(70, 60) for the options, the same in cases 343, 342 and 341.
                ctx.SetSize(70, 60)
                ' The seven options copy the report item labels in order except the last,
                ' described below.
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(43) = ctx.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(1048274), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(91) = ctx.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                ' items(48) uses 1047968, while the matching report item items(42) uses 1047951.
                ' Case 343 does the same and case 342 uses 1047951.
                items(48) = ctx.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' SetSize(70, 130). SetPosition below passes 100 as its third argument.
                ctx.SetSize(70, 130)

                ' The first combo column holds nine boxes: 162, 161, 165, 166 and 150 to 154.
                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Only this case builds the pair 920620/921141 with 391 and 920652/921089 with
                ' 392, in items(165) and items(166).
                items(165) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920620), StringTable.GetResourceString(921141), 391, 1132)
                items(166) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920652), StringTable.GetResourceString(921089), 392, 1132)
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                ctx.RestoreCursor()
                ctx.SetPosition(270, 70, 100)
                ' The second combo column holds seven boxes: 155 to 160 and 164.
                items(155) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)
                ' items(160) uses 900651, the same label as report item items(46) and option
                ' items(43).
                items(160) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(900651), StringTable.GetResourceString(1048298), 2169, 1132)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)

            ' Case 343 follows case 344's layout closely. It adds a 846788 list box in items(7)
            ' and builds one GT0_NIM box in items(3) in place of the GT0 and LT0_LL pair.
            Case 343
                ' lastIndex = 200, with the extra check box in items(200) as the highest slot.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : ctx.AddPanel(220, 270, 0, True)
                ' This summary matches case 344's except for the trailing 180.
                items(1) = ctx.BuildSummary(1, 2165, ctx.FormatList(StringTable.GetResourceString(1048002), ""), 180)
                items(88) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(134) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' Case 342 builds this list box with 3322, 3504 and 160.
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 3323, 3505, "", 150)
                items(10) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2179, 3503, "", 250)
                items(38) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(132) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The alpha box's unit is 883338 here and in case 342, while the other cases use
                ' 841744.
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(133) = ctx.AddHeading(StringTable.GetResourceString(1047298))
                items(135) = ctx.AddSubHeading(StringTable.GetResourceString(869298))
                items(33) = ctx.BuildToolButton(_ToolButton.StdDev)
                items(117) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047432), StringTable.GetResourceString(1048057), 513, 177)
                items(4) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047508), StringTable.GetResourceString(912019), 514, 178)
                items(34) = ctx.AddValueBox(_RangeType.CoverageRange, StringTable.GetResourceString(1048303), StringTable.GetResourceString(905528), 514, 2847)
                items(136) = ctx.AddSubHeading(StringTable.GetResourceString(969193))
                items(163) = ctx.AddKeyedValueBox(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1047607), StringTable.GetResourceString(317154), 880, 216, StringTable.GetResourceString(276833), 0)
                items(128) = ctx.AddKeyedValueBox(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1047656), StringTable.GetResourceString(322201), 881, 217, StringTable.GetResourceString(178762), 0)
                items(35) = ctx.AddSubHeading(StringTable.GetResourceString(1048078))
                items(34) = ctx.AddValueBox(_RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847)
                items(137) = ctx.AddHeading(StringTable.GetResourceString(824698))
                items(180) = ctx.BuildToolButton(_ToolButton.StdDev)
                ' GT0_NIM passes 162 and 3506 here. Case 342 uses label 846955 and 2298.
                items(3) = ctx.AddValueBox(_RangeType.GT0_NIM, StringTable.GetResourceString(921400), StringTable.GetResourceString(21503), 162, 3506)
                ' The Unbounded box takes unit 9731 here, while case 344 uses 2675.
                items(118) = ctx.AddValueBox(_RangeType.Unbounded, StringTable.GetResourceString(1048204), StringTable.GetResourceString(9731), 938, 3507)
                items(2) = ctx.AddValueBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 336, 3501)
                items(6) = ctx.AddValueBox(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(974092), 510, 3502)
                ' The second panel opens with 80, 60, as in cases 345, 344, 342 and 341.
                ctx.AddPanel(80, 60)
                items(144) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()
                items(179) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(143) = ctx.AddReportHeading()

                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                ' items(40) uses 1048400. The other report items match case 344's labels.
                items(40) = ctx.AddListItem(StringTable.GetResourceString(1048400), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(90) = ctx.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(42) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = ctx.AddHeading(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The first argument 2180 is specific to this case.
                PanelBuilder.AddSmallButtons(2180, items, ctx, 150)
                ctx.AddPanel(170, 150)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ctx.SetSize(70, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(43) = ctx.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                ' items(44) repeats report item items(40)'s label 1048400.
                items(44) = ctx.AddListOption(StringTable.GetResourceString(1048400), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(91) = ctx.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(48) = ctx.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(70, 130)

                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' This case builds one combo box (921659, 1399) where case 344 builds two, so slot
                ' 166 is not written here.
                items(165) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(921659), StringTable.GetResourceString(921681), 1399, 1132)
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                ctx.RestoreCursor()
                ' Same SetPosition(270, 70, 100) as cases 344, 342 and 341.
                ctx.SetPosition(270, 70, 100)
                items(155) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)
                items(160) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(900651), StringTable.GetResourceString(1048298), 2169, 1132)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)


            ' Case 342 closely follows case 343. It differs in the ids and trailing size of the
            ' 846788 list box, the GT0_NIM box's label and fifth argument, the Unbounded box's
            ' unit and fifth argument, and a few labels.
            Case 342
                ' lastIndex = 200, with the extra check box in items(200) as the highest slot.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : ctx.AddPanel(220, 270, 0, True)
                items(1) = ctx.BuildSummary(1, 2165, ctx.FormatList(StringTable.GetResourceString(1048002), ""), 180)
                items(88) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(134) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' This list box passes 3322, 3504 and 160, against 3323, 3505 and 150 in case 343.
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(846788), 0, 3322, 3504, "", 160)
                items(10) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2179, 3503, "", 250)
                items(38) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(132) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(133) = ctx.AddHeading(StringTable.GetResourceString(1047298))
                items(135) = ctx.AddSubHeading(StringTable.GetResourceString(869298))
                items(33) = ctx.BuildToolButton(_ToolButton.StdDev)
                items(117) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047432), StringTable.GetResourceString(1048057), 513, 177)
                items(4) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047508), StringTable.GetResourceString(912019), 514, 178)
                items(34) = ctx.AddValueBox(_RangeType.CoverageRange, StringTable.GetResourceString(1048303), StringTable.GetResourceString(905528), 514, 2847)
                items(136) = ctx.AddSubHeading(StringTable.GetResourceString(969193))
                items(163) = ctx.AddKeyedValueBox(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1047607), StringTable.GetResourceString(317154), 880, 216, StringTable.GetResourceString(276833), 0)
                items(128) = ctx.AddKeyedValueBox(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1047656), StringTable.GetResourceString(322201), 881, 217, StringTable.GetResourceString(178762), 0)
                items(35) = ctx.AddSubHeading(StringTable.GetResourceString(1048078))
                items(34) = ctx.AddValueBox(_RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847)
                items(137) = ctx.AddHeading(StringTable.GetResourceString(824698))
                items(180) = ctx.BuildToolButton(_ToolButton.StdDev)
                ' GT0_NIM here takes label 846955 and fifth argument 2298, against 921400 and 3506
                ' in case 343.
                items(3) = ctx.AddValueBox(_RangeType.GT0_NIM, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 162, 2298)
                ' Unit 21503 and fifth argument 3508 are specific to this case's Unbounded box.
                items(118) = ctx.AddValueBox(_RangeType.Unbounded, StringTable.GetResourceString(1048204), StringTable.GetResourceString(21503), 938, 3508)
                items(2) = ctx.AddValueBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 336, 3501)
                items(6) = ctx.AddValueBox(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(974092), 510, 3502)
                ctx.AddPanel(80, 60)
                items(144) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()
                items(179) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(143) = ctx.AddReportHeading()

                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                ' items(40) uses 1048413, and option items(44) below repeats it.
                items(40) = ctx.AddListItem(StringTable.GetResourceString(1048413), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(90) = ctx.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(42) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = ctx.AddHeading(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The first argument 2182 is specific to this case.
                PanelBuilder.AddSmallButtons(2182, items, ctx, 150)
                ctx.AddPanel(170, 150)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ctx.SetSize(70, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(43) = ctx.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(1048413), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(91) = ctx.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                ' items(48) uses 1047951, the same label as report item items(42), whereas cases
                ' 344 and 343 use 1047968.
                items(48) = ctx.AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(70, 130)

                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' items(165) takes 922799/922808 with 1482. As in case 343, slot 166 is not
                ' written.
                items(165) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(922799), StringTable.GetResourceString(922808), 1482, 1132)
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                ctx.RestoreCursor()
                ctx.SetPosition(270, 70, 100)
                items(155) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)
                items(160) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(900651), StringTable.GetResourceString(1048298), 2169, 1132)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)


            ' Case 341 builds no items(3) value box and follows the Unbounded box with a list box
            ' in items(119). Its combo group uses SetSize(70, 100).
            Case 341
                ' lastIndex = 200, with the extra check box in items(200) as the highest slot.
                caption = StringTable.GetResourceString(878039) : lastIndex = 200 : ReDim items(lastIndex) : ctx.AddPanel(205, 270, 0, True)
                ' The summary here uses resource 1048428, where cases 344 to 342 use 1048002.
                items(1) = ctx.BuildSummary(1, 2165, ctx.FormatList(StringTable.GetResourceString(1048428), ""), 180)
                items(88) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(134) = ctx.AddHeading(StringTable.GetResourceString(177716))
                ' This is the only 878214 list box with a non-empty list argument: resource
                ' 1048515, passed without FormatList, with 2166, 2846 and 175.
                items(7) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 2166, 2846, StringTable.GetResourceString(1048515), 175)
                items(10) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 2179, 3503, "", 250)
                items(38) = ctx.AddHeading(StringTable.GetResourceString(247586))
                items(132) = ctx.AddHeading(StringTable.GetResourceString(841678))
                items(9) = ctx.AddValueBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddValueBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = ctx.AddHeading(StringTable.GetResourceString(1047298))
                items(135) = ctx.AddSubHeading(StringTable.GetResourceString(869298))
                items(33) = ctx.BuildToolButton(_ToolButton.StdDev)
                items(117) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047432), StringTable.GetResourceString(1048057), 513, 177)
                items(4) = ctx.AddValueBox(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1047508), StringTable.GetResourceString(912019), 514, 178)
                items(136) = ctx.AddSubHeading(StringTable.GetResourceString(969193))
                items(163) = ctx.AddKeyedValueBox(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1047607), StringTable.GetResourceString(317154), 880, 216, StringTable.GetResourceString(276833), 0)
                items(128) = ctx.AddKeyedValueBox(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1047656), StringTable.GetResourceString(322201), 881, 217, StringTable.GetResourceString(178762), 0)
                items(35) = ctx.AddSubHeading(StringTable.GetResourceString(1048078))
                items(34) = ctx.AddValueBox(_RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847)
                items(137) = ctx.AddHeading(StringTable.GetResourceString(824698))
                items(180) = ctx.BuildToolButton(_ToolButton.StdDev)
                ' The Unbounded box here passes 3500, against 3507 or 3508 in cases 344 to 342.
                items(118) = ctx.AddValueBox(_RangeType.Unbounded, StringTable.GetResourceString(1048204), StringTable.GetResourceString(21503), 938, 3500)
                ' This list box reuses the label of the items(118) value box just above it. It is
                ' the one list box in this case that passes 1 as its third argument.
                items(119) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 3266, "", 105)
                items(2) = ctx.AddValueBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 336, 3501)
                items(6) = ctx.AddValueBox(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(974092), 510, 3502)
                ctx.AddPanel(80, 60)
                items(144) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()
                items(179) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(143) = ctx.AddReportHeading()

                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                ' Labels 1048538 and 1048559 come back in options items(44) and items(45) and in
                ' combo boxes items(150) and items(151).
                items(40) = ctx.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                items(90) = ctx.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(42) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = ctx.AddHeading(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The first argument 2170 is specific to this case.
                PanelBuilder.AddSmallButtons(2170, items, ctx, 150)
                ctx.AddPanel(170, 150)

                items(18) = ctx.AddOptionsHeading()
                ctx.SaveCursor()
                ctx.SetSize(70, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(43) = ctx.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                items(91) = ctx.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(48) = ctx.AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' SetSize(70, 100). The 100 matches the third argument of SetPosition(270, 70,
                ' 100) below.
                ctx.SetSize(70, 100)

                items(162) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Combo boxes 150 and 151 take the 1048538 and 1048559 labels, where cases 344 to
                ' 342 use 920682 and 903577.
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                ctx.RestoreCursor()
                ctx.SetPosition(270, 70, 100)
                items(155) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                items(159) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)
                items(160) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(900651), StringTable.GetResourceString(1048298), 2169, 1132)
                items(164) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)

            ' Case 340 builds no label pair, no power or alpha boxes and no tool buttons. Its
            ' first panel alternates headings in slots 289 to 293 and 304 with percentage value
            ' boxes.
            Case 340
                ' lastIndex = 309 because the extra check box is stored in items(309), the highest
                ' slot in this case. AddPanel follows on its own line with three arguments.
                caption = StringTable.GetResourceString(878039) : lastIndex = 309 : ReDim items(lastIndex)
                ' AddPanel(190, 270, True) takes three arguments, as in case 349.
                ctx.AddPanel(190, 270, True)
                ' The summary passes 2155 and no trailing size argument.
                items(1) = ctx.BuildSummary(1, 2155, ctx.FormatList(StringTable.GetResourceString(1048574), ""))

                ' items(304) is built first, and the headings below follow the slot order 291,
                ' 290, 292, 289, 293.
                items(304) = ctx.AddHeading(StringTable.GetResourceString(1048611))

                ' This list box passes 2154, 2854 and 230 and is stored in items(306).
                items(306) = ctx.BuildListBox(_ButtonType.ListBox2, StringTable.GetResourceString(921375), 0, 2154, 2854, "", 230)
                items(291) = ctx.AddHeading(StringTable.GetResourceString(1048646))

                ' The five value boxes in this panel take fifth arguments 2849 to 2853, one each,
                ' not in build order.
                items(8) = ctx.AddValueBox(_RangeType.Pcnt_GT0_LT100_Large, StringTable.GetResourceString(1048721), StringTable.GetResourceString(25349), 2162, 2850)

                items(290) = ctx.AddHeading(StringTable.GetResourceString(1048776))

                ' items(8) and items(9) share the range type, the 2162 fourth argument and the
                ' 25349 unit.
                items(9) = ctx.AddValueBox(_RangeType.Pcnt_GT0_LT100_Large, StringTable.GetResourceString(1048906), StringTable.GetResourceString(25349), 2162, 2851)

                items(292) = ctx.AddHeading(StringTable.GetResourceString(1048961))

                ' items(3) also takes 2162 and 25349 but uses the CL_GT0_LT100_Large range type.
                items(3) = ctx.AddValueBox(_RangeType.CL_GT0_LT100_Large, StringTable.GetResourceString(1049117), StringTable.GetResourceString(25349), 2162, 2853)

                items(289) = ctx.AddHeading(StringTable.GetResourceString(1049174))

                ' Only this box uses the Small variant and the fourth argument 2163.
                items(10) = ctx.AddValueBox(_RangeType.Pcnt_GT0_LT100_Small, StringTable.GetResourceString(1049344), StringTable.GetResourceString(318727), 2163, 2849)

                items(293) = ctx.AddHeading(StringTable.GetResourceString(301357))

                ' Label 202540 is also used by case 348's N_GE2 box and by this case's items(153)
                ' combo box.
                items(5) = ctx.AddValueBox(_RangeType.N_GE4_100s, StringTable.GetResourceString(202540), StringTable.GetResourceString(317225), 309, 2852)
                ' The second panel opens with 185, 60, the widest first argument among the second
                ' panels.
                ctx.AddPanel(185, 60)

                ' The second-panel heading sits in items(296) here.
                items(296) = ctx.AddHeading(StringTable.GetResourceString(845779))

                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 equals the slot of the divider built two lines down.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddDivider()
                ctx.BeginUpdate()

                ' This overload takes no PassFieldIndexes. Like case 349, it runs after the
                ' divider and before the four check boxes.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRate, items, ctx)

                ' The first check box goes to items(162), so none of this case's combo boxes uses
                ' slot 162.
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(309) = ctx.AddExtraCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                ' The report heading sits in items(300), with the neighboring heading items(301)
                ' just below the report items.
                items(300) = ctx.AddReportHeading()
                ' SetSize(145, 60) has no SaveCursor before it. The third panel's options pass the
                ' same 145, 60.
                ctx.SetSize(145, 60)

                ' This case has three report items, in slots 20, 22 and 26.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                ' items(22) uses 1049399, while the matching option items(29) uses 1049463.
                items(22) = ctx.AddListItem(StringTable.GetResourceString(1049399), 5, 3361, 2331, 0, 0, 0)
                items(26) = ctx.AddListItem(StringTable.GetResourceString(1049430), 5, 3361, 2331, 0, 0, 0)
                items(301) = ctx.AddHeading(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The last argument is 200 here, where cases 347 and 345 to 341 pass 150.
                PanelBuilder.AddSmallButtons(2156, items, ctx, 200)
                ' The third panel opens with 170, 160, where cases 347 and 345 to 341 pass 170,
                ' 150.
                ctx.AddPanel(170, 160)

                items(18) = ctx.AddOptionsHeading()
                ' No SaveCursor precedes this SetSize, unlike the options groups in the other
                ' cases except 348.
                ctx.SetSize(145, 60)
                ' The three options fill slots 21, 29 and 30.
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(1049463), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(1049430), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeading(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' SetSize(120, 140). The 140 comes back as the third argument of SetPosition(305,
                ' 165, 140) below.
                ctx.SetSize(120, 140)

                ' The first combo column holds three boxes, 150, 153 and 152, with fourth
                ' arguments 2158, 1506 and 2157.
                items(150) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1049498), 2158, 1132)
                items(153) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(1049535), 2157, 1132)

                ctx.RestoreCursor()

                ' This evaluates to the second column of combo boxes at SetPosition(305, 165,
                ' 140), reached from the cursor saved after the options heading.
                ctx.SetPosition(305, 165, 140)

                ' The second column holds 151, 154 and 156, with fourth arguments 2159 to 2161, so
                ' slot 155 is not written in this case. items(151) reuses label 1049430 from
                ' report item items(26).
                items(151) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1049430), StringTable.GetResourceString(1049540), 2159, 1132)

                items(154) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1049547), StringTable.GetResourceString(1049580), 2160, 1132)
                items(156) = ctx.BuildComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1049585), StringTable.GetResourceString(922643), 2161, 1132)

        End Select
    End Sub
End Module
