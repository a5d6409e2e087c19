''' <summary>
''' Fills one screen's layout. screenId picks one of five Case groups: 359 alone, then 223 to 225,
''' 217 to 219, 220 to 222 and 226 to 228. Each group sets the title and maxIndex, reallocates specs
''' and stores each panel builder result in a numbered slot. Controls reach the shared PanelContext
''' in call order, so statement order is layout order. Nested Select blocks on the same screenId
''' swap in per-screen labels, slots and numbers. The partly filled array is passed to
''' ParseFieldValues and then to AddPlainButtons, so each sees only the slots set before its call.
''' </summary>
Module ScreenBuilder
    ''' <summary>
    ''' Fills the title, the highest slot index and the spec array for one screen, chosen by
    ''' screenId. All outputs are ByRef, and screenId is read but never changed. There is no
    ''' Case Else, so an id that matches no Case leaves screenTitle, maxIndex and specs exactly
    ''' as the caller passed them.
    ''' </summary>
    Public Sub BuildScreen(ByRef screenId As Integer, ByRef screenTitle As String, ByRef maxIndex As Integer, ByRef specs() As String, ByRef panel As PanelBuilder.PanelContext)
        ' firstPart through fifthPart are shared by every join in this method. Each join reads
        ' only the parts assigned just before it (three, four or five), so no value left over
        ' from an earlier join ends up in a later list.
        Dim joined As String
        Dim firstPart As String
        Dim secondPart As String
        Dim thirdPart As String
        Dim fourthPart As String
        ' fifthPart is assigned and read only just before the five-part join for specs(323) in
        ' each group. The three-part summary joins and the four-part join for specs(313) never
        ' touch it, so it stays Nothing until that point in every branch.
        Dim fifthPart As String
        ' One Case per screen group. Screens in the same group share most of their controls
        ' and differ only in nested Select Case blocks on the same screenId.
        Select Case screenId
            ' Screen 359 is the one Case with a single id and no nested Select, so every value in
            ' it is a literal. It builds four pairs of a range input and a list box, with the list
            ' boxes in 326, 327, 332 and 333. Other screens build at most two such pairs. It is
            ' also the only branch that fills slots 5, 156 and 183.
            Case 359
                ' Every group uses the same title id, 900830. Screens are told apart by their
                ' controls, not by their titles.
                screenTitle = StringTable.GetResourceString(900830)
                ' maxIndex is assigned before the ReDim because ReDim reads it. The caller gets it
                ' back through ByRef as the upper bound of the new array. 342 is the lowest value
                ' this branch's writes allow. The other groups use 350 or 345.
                maxIndex = 342
                ' ReDim without Preserve discards the array the caller passed and makes a
                ' fresh one with maxIndex + 1 slots, all Nothing. With maxIndex 342 that is
                ' slots 0 to 342. The highest slot this branch writes is 342, so an index
                ' above maxIndex would throw IndexOutOfRangeException. Slot 0 is never written
                ' and stays Nothing.
                ReDim specs(maxIndex)
                ' Opens the first panel before any control is built. The second value, 270, is the
                ' same in the first AddPanel of every group, and the first value ranges from 180
                ' to 254 by screen. Only this call (-1) and screen 226 (-2) pass an extra number
                ' before True.
                panel.AddPanel(195, 270, -1, True)
                ' The three summary parts here use ids that no other group uses. In the other
                ' groups the third part follows the screen's position in its group: 955045 for the
                ' first screen, 955070 for the second and 955091 for the third.
                firstPart = StringTable.GetResourceString(953889)
                secondPart = StringTable.GetResourceString(953940)
                thirdPart = StringTable.GetResourceString(953985)
                ' The parts are joined with string 39637 between each pair: part, separator,
                ' part, separator, part. That is three parts and two separators. FormatList,
                ' with an empty second argument, then turns the joined text into the summary's
                ' list.
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                ' FormatList runs first and its result becomes the third argument, so the summary
                ' receives the formatted list rather than joined itself. The first argument is 1
                ' in every BuildSummary call, the same as the slot the result is stored in. 3960
                ' and the final 205 appear only here. The other summaries pass 3961, 1980, 1981 or
                ' 1976 together with 150, 160 or 180.
                specs(1) = panel.BuildSummary(1, 3960, panel.FormatList(joined, ""), 205)
                ' Slots 88 and 89 get two labels built with the same 550, 0 and 1, differing only
                ' in -3 against 17 in the third argument. The text in slot 88 is 867337 in every
                ' group. Slot 89 uses 867364 here and 868885 in all the other groups.
                specs(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                specs(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                specs(218) = panel.AddGroupTitle(StringTable.GetResourceString(942722))
                ' Every group builds specs(30) with the same arguments except the last. That value
                ' is 180 here and in 217 to 219, 223 to 225 and 226 to 228, but 170 in 220 to 222.
                specs(30) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 180)
                ' This subtitle and the three controls after it (slots 170, 174 and 175) are built
                ' with identical arguments in all five groups. Those three controls end with 0 and
                ' 280, a pair no other control in the method passes.
                specs(304) = panel.AddSubTitle(StringTable.GetResourceString(954069))
                specs(170) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
                specs(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)
                specs(175) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)
                ' In every group this title comes just before the specs(7) and specs(143)
                ' controls. In groups that do not build slot 7 at this point, specs(143) follows
                ' it directly.
                specs(294) = panel.AddGroupTitle(StringTable.GetResourceString(177716))
                ' On this screen specs(7) is a choice control with an empty list text. Screens
                ' 217 to 219 and 223 to 225 build a plain list box into the same slot.
                specs(7) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3168, "", 110)
                ' specs(143) passes label 841463 as its third argument in every group. Only
                ' the first label and the width change: 180 here and 230 elsewhere.
                specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954265), StringTable.GetResourceString(841463), 180)
                ' Two group titles are added back to back with no control between them, 247586
                ' then 841678. All five groups keep them in this order.
                specs(38) = panel.AddGroupTitle(StringTable.GetResourceString(247586))
                specs(292) = panel.AddGroupTitle(StringTable.GetResourceString(841678))
                ' specs(9) is identical in every group. specs(8) on the next line differs only in
                ' its third argument and its last one. The third argument is 841744 here and in
                ' 220 to 222 and 226 to 228, and 883338 in 217 to 219 and 223 to 225. The last
                ' argument is 1130 in 226 to 228 and 1029 elsewhere.
                specs(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                specs(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                specs(293) = panel.AddGroupTitle(StringTable.GetResourceString(301357))
                ' These four parts, and the five parts further down, are the same ids in every
                ' group. The prefix, first labels and 325 are also shared, so specs(313) and
                ' specs(323) get the same list text on every screen.
                firstPart = StringTable.GetResourceString(939312)
                secondPart = StringTable.GetResourceString(939357)
                thirdPart = StringTable.GetResourceString(933635)
                fourthPart = StringTable.GetResourceString(939388)
                ' Four parts with three separators between them. String 841932 is put in front
                ' of the result before it becomes the list text of specs(313).
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart
                ' Concatenation binds before the call, so BuildControl gets one string: the text
                ' of 841932 followed directly by firstPart, with no separator between the prefix
                ' and the first part.
                specs(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joined, 325)
                ' The six range controls from here to specs(330) are identical in all five groups.
                ' specs(6), specs(317), specs(117) and specs(329) all pass 2701 and 1794. specs(4)
                ' pairs 89550 with 1795, and specs(330) pairs 2696 with 1877.
                specs(6) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                specs(317) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(117) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(4) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                specs(329) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                specs(330) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                firstPart = StringTable.GetResourceString(920022)
                secondPart = StringTable.GetResourceString(920061)
                thirdPart = StringTable.GetResourceString(920090)
                fourthPart = StringTable.GetResourceString(920119)
                fifthPart = StringTable.GetResourceString(920148)
                ' Five parts with four separators. This list is also prefixed with 841932 and
                ' feeds specs(323), which has the same width (325) as specs(313).
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart & StringTable.GetResourceString(39637) & fifthPart
                specs(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joined, 325)
                ' Slots 320 to 328 repeat the controls that follow specs(313). Slot 320 has
                ' the same arguments as 317, and 321 the same as 117. Slot 322 matches 4
                ' except for its last argument (3285 against 3283), and 328 matches 330 except
                ' for 3287 against 3289. The N_GE3 control in 329 has no counterpart in this
                ' set.
                specs(320) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(321) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(322) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                specs(328) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' The block from this group title to the tool button is identical in every group.
                ' In the other groups the screen-specific effect inputs come next, inside a nested
                ' Select. Here they follow directly.
                specs(296) = panel.AddGroupTitle(StringTable.GetResourceString(824698))
                specs(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' Here specs(31) passes its list text straight from 954286, with 110 as the last
                ' value. Screens 217, 220, 223 and 226 pass a FormatList result and 190 instead.
                ' Screens 218, 219, 221, 222, 224, 225, 227 and 228 leave slot 31 unset.
                specs(31) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2326, 5204, StringTable.GetResourceString(954286), 110)
                ' Prop01 with 835 as the fourth argument is the same pairing that specs(3) and
                ' specs(145) use in screens 217, 223 and 226. Only screen 220's specs(145)
                ' differs, with 902.
                specs(3) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(911985), 835, 3174)
                ' specs(326) is the only control built between this EndUpdate and the
                ' BeginUpdate two lines down. The same bracket is repeated around each paired
                ' list box below, and each EndUpdate is matched by the BeginUpdate after it.
                panel.EndUpdate()
                ' The third argument repeats label id 867679 from the range control in
                ' specs(3) just above, which ties this list box to that input. Each later list
                ' box in this branch does the same with the range control before it: 954664,
                ' 867796 and 867848.
                specs(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 110)
                panel.BeginUpdate()
                ' specs(118) uses the same range type and fourth argument, 493, as specs(161) in
                ' screens 217 and 223. Like each range input in this run, it is built between a
                ' BeginUpdate and the next EndUpdate.
                specs(118) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(954664), StringTable.GetResourceString(841744), 493, 5203)
                panel.EndUpdate()
                ' Label 905363 is also the first label of specs(241) in screen 220. There it is
                ' paired with a PDiff_Full_LEP5 input.
                specs(327) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(954664), 110)
                panel.BeginUpdate()
                ' specs(123) and specs(128) below are both Ratio_NE1 with 444 here, as they are in
                ' screens 221 and 222. In screens 218, 219, 224 and 225 the same slots hold
                ' Ratio_GT0 inputs with 252.
                specs(123) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871232), 444, 1959)
                panel.EndUpdate()
                ' 905918 is also the first label of specs(240) in screen 221, and 954719 below is
                ' the first label of specs(240) in screen 222. Each of those is paired with a
                ' ratio input in the same way.
                specs(332) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 110)
                panel.BeginUpdate()
                specs(128) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867848), StringTable.GetResourceString(871349), 444, 1960)
                panel.EndUpdate()
                specs(333) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(867848), 110)
                panel.BeginUpdate()
                ' specs(2) is the last input in every group, with label 867912 and 89543 as
                ' its third argument. Only the final argument differs: 3179 here, and 3187 or
                ' 5201 elsewhere.
                specs(2) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)
                ' The spacer height is 5 here and in screens 219 and 225. It is 10 in the other
                ' screens that build slot 40. Screens 226 to 228 build no spacer at all.
                specs(40) = panel.BuildVertSpacer(5)
                ' Four title labels and one plain label follow the spacer. Slot 173 is a title
                ' label only here. Screens 217 to 225 store a plain AddLabel in it, and 226 to 228
                ' leave it unset.
                specs(180) = panel.AddTitleLabel(StringTable.GetResourceString(954742))
                specs(173) = panel.AddTitleLabel(StringTable.GetResourceString(868062))
                specs(181) = panel.AddTitleLabel(StringTable.GetResourceString(868153))
                specs(183) = panel.AddTitleLabel(StringTable.GetResourceString(868244))
                specs(182) = panel.AddLabel(StringTable.GetResourceString(868390))
                ' This second panel call passes True as a third argument. The matching AddPanel in
                ' the other groups passes only two values: (180, 60), or (160, 60) in 226 to 228.
                panel.AddPanel(180, 60, True)
                specs(297) = panel.AddGroupTitle(StringTable.GetResourceString(845779))
                ' The three checkboxes share 1032 as their last number. In every group specs(11)
                ' passes 1 in the middle and the other two pass 0. The extra string 889938 on
                ' specs(142) is passed only in this branch.
                specs(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                specs(14) = panel.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                specs(142) = panel.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032, StringTable.GetResourceString(889938))
                ' BaseTop is read when this line runs, so the value passed (BaseTop + 20)
                ' depends on the panel's state at this point. Moving the line can change it.
                specs(5) = panel.AddCheckBox(StringTable.GetResourceString(954843), 1, 1961, panel.BaseTop + 20)
                ' The 112 passed here is the same index the report button is stored under two
                ' lines below.
                specs(28) = panel.AddNumberedCheckBox(112)
                ' The report button is the one control built between this EndUpdate and the
                ' BeginUpdate that follows.
                panel.EndUpdate()
                specs(112) = panel.BuildReportButton()
                panel.BeginUpdate()
                ' ParseFieldValues gets the array as it stands at this point. Slots assigned
                ' after this line are still Nothing when it runs: the four checkboxes, the
                ' list items, the plot controls and the option controls. Moving the call
                ' earlier or later changes which entries it can see.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, specs, panel)
                ' The slot for the first checkbox depends on the group: 176 here, 179 for
                ' screens 217 to 225, and 182 for 226 to 228. In screen 226, slot 179 already
                ' holds a range control, so these numbers cannot be swapped freely between
                ' groups.
                specs(176) = panel.AddFirstCheckBox()
                ' The calls run in the order first, third, fourth, second. The controls reach
                ' the panel in that order, so swapping these lines changes their order.
                specs(90) = panel.AddThirdCheckBox()
                ' The fourth checkbox goes to slot 341 here, 350 in screens 217 to 225 and 335
                ' in 226 to 228. In screen 226, slot 341 holds a subtitle instead.
                specs(341) = panel.AddFourthCheckBox()
                specs(47) = panel.AddSecondCheckBox()
                ' In every group BuildListHeader directly follows the four checkbox calls. It is
                ' followed by seven AddListItem calls.
                specs(301) = panel.BuildListHeader()
                ' Every list item passes 5, 3361, 2331, 0, 0, 0. The list options further down
                ' pass the same values except 2332 in the fourth place. Three label ids appear
                ' in both sets: 841709 and 841731 (the Power and Alpha labels) and 846370.
                specs(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                specs(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                specs(22) = panel.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                specs(46) = panel.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0)
                ' Slot 145 holds this list item only here. Screens 217, 220, 223 and 226 store a
                ' Prop01 range control in 145. Every other screen stores the 846370 item in 344,
                ' or in 345 for 226 to 228.
                specs(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                specs(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                specs(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                specs(302) = panel.AddGroupTitle(StringTable.GetResourceString(846160))
                ' specs(13) is the only TextBox2 control in the method, and every group builds it
                ' with the same arguments.
                specs(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    ' Only CaptionId29 and CaptionId30 are set before the writer is passed to
                    ' AddPlainButtons, and every group sets them to 56 and 57.
                    .CaptionId29 = 56
                    .CaptionId30 = 57
                End With
                ' This branch passes 3957 directly, while the other groups choose the value
                ' per screen through plotCaptionId. Width 150 and kind Code1 are the same in
                ' every group. AddPlainButtons also receives specs, so it sees the entries
                ' filled above.
                PanelBuilder.AddPlainButtons(3957, sectionWriter, specs, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' A new panel starts before the plot options. Everything from specs(299) to
                ' the plot checkbox is added after it.
                panel.AddPanel(170, 150)
                specs(299) = panel.AddGroupTitle(StringTable.GetResourceString(903657))
                ' specs(10) passes 1033, one above the 1032 of the checkboxes in the previous
                ' panel. This line is the same in all groups.
                specs(10) = panel.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                specs(54) = panel.BuildPlotButton()
                ' Only the checkbox in slot 55 sits outside the update pair. The plot button
                ' above and the option header below are both inside it.
                panel.EndUpdate()
                ' specs(55) passes 1045 and a fourth number, 166, where the other checkboxes pass
                ' 1032 or 1033 and no fourth number. The call is identical in every group.
                specs(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                ' The option header and the list options start on their own panel, created
                ' with 117 and 60 in every group.
                panel.AddPanel(117, 60)
                ' Six list options follow the header, one fewer than the seven list items. Labels
                ' 900033, 954947 and 846405 appear only among the options.
                specs(18) = panel.BuildOptionHeader()
                specs(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                specs(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                specs(311) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                specs(312) = panel.AddListOption(StringTable.GetResourceString(954947), 5, 3361, 2332, 0, 0, 0)
                specs(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                specs(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                ' Group title 846438 is added before SaveCursor, so it comes ahead of the first
                ' block of combo boxes rather than inside it.
                specs(19) = panel.AddGroupTitle(StringTable.GetResourceString(846438))
                ' SaveCursor here and RestoreCursor after the seven combo boxes enclose the
                ' first block of combo boxes. Controls added between the two belong to that
                ' block. Controls added after the following SetPosition belong to the second
                ' block.
                panel.SaveCursor()
                ' Only this branch passes 75 to SetSize; every other group passes 70. The 140 here
                ' equals the last argument of every SetPosition call in the method.
                panel.SetSize(75, 140)
                ' The third argument of each combo box reuses the label id of a parameter
                ' control above. 841709 and 841731 are the Power and Alpha labels. 842014,
                ' 842021 and 842028 are the labels of specs(317), specs(117) and specs(4).
                specs(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                specs(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                ' Labels 14668 for specs(336) and 846694 for specs(338) belong to no control built
                ' above. The other five combo boxes in this block each reuse the label of such a
                ' control.
                specs(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                specs(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                specs(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                specs(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                specs(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' The second block starts after this SetPosition. This branch passes 300 and
                ' 45. The other groups pass 310 with 40, 45 or 50, or 325 with 60.
                panel.SetPosition(300, 45, 140)
                ' The second block here fills 151, 156, 158, 159 and 152. Slot 156 is used only in
                ' this branch. Slot 150, which every other group fills first in this block, stays
                ' Nothing here.
                specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
                specs(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954972), StringTable.GetResourceString(910419))
                ' The third arguments 868819 and 868853 used here reappear in specs(151) of the
                ' second and third screen of each later group: 218, 221, 224 and 227, and 219,
                ' 222, 225 and 228.
                specs(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868794), StringTable.GetResourceString(868819))
                specs(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868826), StringTable.GetResourceString(868853))
                specs(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
            ' Screens 223, 224 and 225 share this branch. Their differences sit in the nested
            ' Select blocks: the panel and summary, specs(7) and specs(143), the effect
            ' inputs, the plot caption and the second block of combo boxes.
            Case 223, 224, 225
                screenTitle = StringTable.GetResourceString(900830)
                maxIndex = 350
                ' The fourth checkbox of this group is stored in slot 350, the highest index
                ' written in this branch, so maxIndex cannot be lower than 350.
                ReDim specs(maxIndex)
                ' This nested Select names exactly the three ids of the outer Case, so one branch
                ' always runs. The first panel and specs(1) are therefore set for each screen.
                Select Case screenId
                    Case 223
                        panel.AddPanel(220, 270, True)
                        firstPart = StringTable.GetResourceString(954997)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955045)
                        ' The joins of these three screens differ only in thirdPart. Their list
                        ' texts share the first two parts and both separators.
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        ' The summary passes 3961, 1980 or 1981 depending on the screen.
                        ' Screens 217 to 219 and 220 to 222 use the same three values, and 226
                        ' to 228 use 1976, 1980 and 1981.
                        specs(1) = panel.BuildSummary(1, 3961, panel.FormatList(joined, ""), 160)
                    ' Screen 224's summary passes 1980 with a last value of 150. Screens 218, 221
                    ' and 227 use the same pair.
                    Case 224
                        ' 180 is the smallest first value passed to any opening AddPanel in the
                        ' method. Screens 223 and 225 pass 220.
                        panel.AddPanel(180, 270, True)
                        firstPart = StringTable.GetResourceString(954997)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955070)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1980, panel.FormatList(joined, ""), 150)
                    ' Screen 225 passes 1981 with 150. Screens 219, 222 and 228 use the same pair.
                    Case 225
                        panel.AddPanel(220, 270, True)
                        firstPart = StringTable.GetResourceString(954997)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955091)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1981, panel.FormatList(joined, ""), 150)
                End Select
                specs(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                specs(89) = panel.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                specs(218) = panel.AddGroupTitle(StringTable.GetResourceString(942722))
                specs(30) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 180)
                specs(304) = panel.AddSubTitle(StringTable.GetResourceString(954069))
                specs(170) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
                specs(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)
                specs(175) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)
                specs(294) = panel.AddGroupTitle(StringTable.GetResourceString(177716))
                ' Both specs(7) and specs(143) are plain ListBox2 controls here. Their third
                ' arguments are 906614 and 841463 and their last values 180 and 230 on all three
                ' screens, so only the first label changes per screen.
                Select Case screenId
                    Case 223
                        ' Screen 223's first label for specs(7), 955112, is used nowhere else.
                        ' Screen 225's 955200 is shared with screen 219.
                        specs(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955112), StringTable.GetResourceString(906614), 180)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955135), StringTable.GetResourceString(841463), 230)
                    Case 224
                        specs(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955156), StringTable.GetResourceString(906614), 180)
                        ' Screen 224's label 955179 for specs(143) is used nowhere else. The other
                        ' screens take 955135, 955569 or 955223 according to their position in the
                        ' group.
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955179), StringTable.GetResourceString(841463), 230)
                    Case 225
                        specs(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955200), StringTable.GetResourceString(906614), 180)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955223), StringTable.GetResourceString(841463), 230)
                End Select
                specs(38) = panel.AddGroupTitle(StringTable.GetResourceString(247586))
                specs(292) = panel.AddGroupTitle(StringTable.GetResourceString(841678))
                specs(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                specs(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                specs(293) = panel.AddGroupTitle(StringTable.GetResourceString(301357))
                firstPart = StringTable.GetResourceString(939312)
                secondPart = StringTable.GetResourceString(939357)
                thirdPart = StringTable.GetResourceString(933635)
                fourthPart = StringTable.GetResourceString(939388)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart
                specs(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joined, 325)
                specs(6) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                specs(317) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(117) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(4) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                specs(329) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                specs(330) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                firstPart = StringTable.GetResourceString(920022)
                secondPart = StringTable.GetResourceString(920061)
                thirdPart = StringTable.GetResourceString(920090)
                fourthPart = StringTable.GetResourceString(920119)
                fifthPart = StringTable.GetResourceString(920148)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart & StringTable.GetResourceString(39637) & fifthPart
                specs(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joined, 325)
                specs(320) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(321) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(322) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                specs(328) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                specs(296) = panel.AddGroupTitle(StringTable.GetResourceString(824698))
                specs(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' listText is assigned and read only in the 223 branch below. For screens 224 and
                ' 225 it is never set and never read.
                Dim listText As String
                ' The effect inputs use different slots on each screen. Screen 223 uses 161,
                ' 118, 145 and 3; 224 uses 162 and 123; 225 uses 163 and 128. Slots a screen
                ' does not use stay Nothing. Slot 307 holds the subtitle on all three screens,
                ' and only 225 also fills 172.
                Select Case screenId
                    Case 223
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(869298))
                        ' Screen 223 builds the same list text (from 955242) and the same
                        ' specs(31) as screen 217. Both pass 0, 3952, 5161 and 190.
                        listText = panel.FormatList(StringTable.GetResourceString(955242), "")
                        specs(31) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3952, 5161, listText, 190)
                        ' Screen 223's four effect inputs have the same range types and fourth
                        ' arguments as screen 217's, but different final arguments and third
                        ' arguments. For example, specs(161) passes 869240 and 5208 here, against
                        ' 841744 and 5197 in 217.
                        specs(161) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(955285), StringTable.GetResourceString(869240), 493, 5208)
                        ' Here specs(118) is PDiff_Full_LEP5 with 249. Screen 359 stores a
                        ' PDiff_Full_LEP5_NE0 input with 493 in the same slot.
                        specs(118) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(909310), StringTable.GetResourceString(2675), 249, 5209)
                        specs(145) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869337), StringTable.GetResourceString(869406), 835, 307)
                        specs(3) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(89543), 835, 308)
                        ' Screen 223 ends its block with spacer 10 and a plain label in 173 with
                        ' text 955350. Screen 217 uses the same pair.
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(955350))
                    Case 224
                        ' The extra 570 goes only to the slot-307 subtitle of the second and third
                        ' screens of each group: 218, 219, 221, 222, 224, 225, 227 and 228. The
                        ' first screens build their subtitles without it.
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(230367), 570)
                        ' Screens 224 and 225 give the first ratio input Ratio_NE1 and the
                        ' second Ratio_GT0. Screens 221 and 222 reverse these two types.
                        specs(162) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(869616), StringTable.GetResourceString(906942), 444, 312)
                        ' This Ratio_GT0 input passes 252, while its Ratio_NE1 partner above
                        ' passes 444. Its final value, 1981, is the same as in specs(123) of
                        ' screen 227.
                        specs(123) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 252, 1981)
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(869708))
                    Case 225
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(869850), 570)
                        ' Screen 225 uses the same range types and the same third and fourth
                        ' arguments as screen 224. It stores them in slots 163 and 128 instead of
                        ' 162 and 123, with different labels and final values.
                        specs(163) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(869873), StringTable.GetResourceString(906942), 444, 314)
                        specs(128) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869940), StringTable.GetResourceString(89550), 252, 1983)
                        ' Screen 225 uses the smaller spacer of 5 and adds a title label in slot
                        ' 172 before the label in 173. Screen 219 has the same structure.
                        specs(40) = panel.BuildVertSpacer(5)
                        specs(172) = panel.AddTitleLabel(StringTable.GetResourceString(869989))
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(870102))
                End Select
                ' Slot 343 takes subtitle 870215 in screens 217 to 225. Screens 226 to 228 use 343
                ' for a per-screen subtitle inside their nested Select instead.
                specs(343) = panel.AddSubTitle(StringTable.GetResourceString(870215))
                specs(2) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                ' The second panel is opened with (180, 60) and no True, as in screens 217 to 222.
                panel.AddPanel(180, 60)
                specs(297) = panel.AddGroupTitle(StringTable.GetResourceString(845779))
                specs(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                specs(14) = panel.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                specs(142) = panel.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                specs(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                specs(112) = panel.BuildReportButton()
                panel.BeginUpdate()
                ' At this call the filled effect slots differ by screen: 161, 118, 145 and 3 for
                ' 223, 162 and 123 for 224, and 163 and 128 for 225. ParseFieldValues therefore
                ' receives a different set of filled entries on each screen.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, specs, panel)
                specs(179) = panel.AddFirstCheckBox()
                specs(90) = panel.AddThirdCheckBox()
                specs(350) = panel.AddFourthCheckBox()
                specs(47) = panel.AddSecondCheckBox()
                specs(301) = panel.BuildListHeader()
                specs(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                specs(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                specs(22) = panel.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                specs(46) = panel.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0)
                specs(344) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                specs(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                specs(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                specs(302) = panel.AddGroupTitle(StringTable.GetResourceString(846160))
                specs(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' In Visual Basic each Case block is its own scope. That is why sectionWriter,
                ' listText and plotCaptionId can be declared again in every branch without a
                ' clash.
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId29 = 56
                    .CaptionId30 = 57
                End With
                ' plotCaptionId is an Integer local, so it starts at 0. The nested Select
                ' covers all three ids of the outer Case, so it is always set before
                ' AddPlainButtons. An id added to the outer Case list without a matching
                ' branch here would pass 0.
                Dim plotCaptionId As Integer
                Select Case screenId
                    Case 223
                        ' Plot caption ids 3954, 1990 and 1991 are shared with screens 217 to
                        ' 219. Screen 220 uses 3959, and screens 226 to 228 use 2342, 1995 and
                        ' 1996.
                        plotCaptionId = 3954
                    Case 224
                        plotCaptionId = 1990
                    Case 225
                        plotCaptionId = 1991
                End Select
                ' AddPlainButtons reads plotCaptionId, so it has to stay after the Select that
                ' sets it. The writer and the other arguments are the same for all three screens.
                PanelBuilder.AddPlainButtons(plotCaptionId, sectionWriter, specs, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150)
                specs(299) = panel.AddGroupTitle(StringTable.GetResourceString(903657))
                specs(10) = panel.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                specs(54) = panel.BuildPlotButton()
                panel.EndUpdate()
                specs(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                panel.AddPanel(117, 60)
                specs(18) = panel.BuildOptionHeader()
                specs(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                specs(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                specs(311) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                specs(312) = panel.AddListOption(StringTable.GetResourceString(954947), 5, 3361, 2332, 0, 0, 0)
                specs(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                specs(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                specs(19) = panel.AddGroupTitle(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                specs(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                specs(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                specs(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                specs(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                specs(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                specs(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                specs(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' Here SetPosition is inside the nested Select, so each screen gets its own
                ' start: 310 with 50, 40 or 45. Each screen's SetPosition is called before its
                ' specs(150) is built.
                Select Case screenId
                    Case 223
                        panel.SetPosition(310, 50, 140)
                        ' Screen 223's second block is identical to screen 220's: the same four
                        ' combo boxes in slots 150, 151, 158 and 159, with the same labels.
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(955496), StringTable.GetResourceString(910387))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(955521), StringTable.GetResourceString(910419))
                        specs(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        specs(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 224
                        ' Screen 224 builds only slots 150 and 151, so 158 and 159 stay Nothing.
                        ' Its two controls match those of screens 218 and 221.
                        panel.SetPosition(310, 40, 140)
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                    Case 225
                        ' Screen 225's two combo boxes match those of screens 219 and 222.
                        panel.SetPosition(310, 45, 140)
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870541), StringTable.GetResourceString(870568))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870577), StringTable.GetResourceString(868853))
                End Select
                ' specs(152) is built for every screen after that screen's own combo boxes, so
                ' it is always the last control in the second block.
                specs(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
            ' Same layout as screens 223 to 225, except that the panel size and SetPosition
            ' are the same for all three screens here. Several label ids and last arguments in
            ' the nested blocks also differ.
            Case 217, 218, 219
                screenTitle = StringTable.GetResourceString(900830)
                maxIndex = 350
                ' As in the 223 to 225 branch, slot 350 (the fourth checkbox) is the highest
                ' index written, so maxIndex stays at 350.
                ReDim specs(maxIndex)
                ' One AddPanel call covers all three screens here. In the 223 to 225 branch,
                ' screen 224 passes 180 instead of 220.
                panel.AddPanel(220, 270, True)
                ' The three summaries here match screens 223, 224 and 225 argument for argument.
                ' Only the opening AddPanel differs, since this group opens one panel for all
                ' three screens.
                Select Case screenId
                    Case 217
                        firstPart = StringTable.GetResourceString(954997)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955045)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 3961, panel.FormatList(joined, ""), 160)
                    Case 218
                        firstPart = StringTable.GetResourceString(954997)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955070)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1980, panel.FormatList(joined, ""), 150)
                    Case 219
                        firstPart = StringTable.GetResourceString(954997)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955091)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1981, panel.FormatList(joined, ""), 150)
                End Select
                specs(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                specs(89) = panel.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                specs(218) = panel.AddGroupTitle(StringTable.GetResourceString(942722))
                specs(30) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 180)
                specs(304) = panel.AddSubTitle(StringTable.GetResourceString(954069))
                specs(170) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
                specs(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)
                specs(175) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)
                specs(294) = panel.AddGroupTitle(StringTable.GetResourceString(177716))
                Select Case screenId
                    Case 217
                        ' Screen 217's first label for specs(7), 955546, and screen 218's, 906661,
                        ' are used nowhere else. Screen 219 builds the same specs(7) and
                        ' specs(143) as screen 225.
                        specs(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955546), StringTable.GetResourceString(906614), 180)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955135), StringTable.GetResourceString(841463), 230)
                    Case 218
                        specs(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(906661), StringTable.GetResourceString(906614), 180)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955569), StringTable.GetResourceString(841463), 230)
                    Case 219
                        specs(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955200), StringTable.GetResourceString(906614), 180)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955223), StringTable.GetResourceString(841463), 230)
                End Select
                specs(38) = panel.AddGroupTitle(StringTable.GetResourceString(247586))
                specs(292) = panel.AddGroupTitle(StringTable.GetResourceString(841678))
                specs(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                specs(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                specs(293) = panel.AddGroupTitle(StringTable.GetResourceString(301357))
                firstPart = StringTable.GetResourceString(939312)
                secondPart = StringTable.GetResourceString(939357)
                thirdPart = StringTable.GetResourceString(933635)
                fourthPart = StringTable.GetResourceString(939388)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart
                specs(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joined, 325)
                specs(6) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                specs(317) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(117) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(4) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                specs(329) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                specs(330) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                firstPart = StringTable.GetResourceString(920022)
                secondPart = StringTable.GetResourceString(920061)
                thirdPart = StringTable.GetResourceString(920090)
                fourthPart = StringTable.GetResourceString(920119)
                fifthPart = StringTable.GetResourceString(920148)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart & StringTable.GetResourceString(39637) & fifthPart
                specs(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joined, 325)
                specs(320) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(321) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(322) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                specs(328) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                specs(296) = panel.AddGroupTitle(StringTable.GetResourceString(824698))
                specs(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                Dim listText As String
                ' As in the 223 to 225 group, only the first screen fills slots 31, 161, 118, 145
                ' and 3, and listText is read only in that branch.
                Select Case screenId
                    Case 217
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(869298))
                        listText = panel.FormatList(StringTable.GetResourceString(955242), "")
                        specs(31) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3952, 5161, listText, 190)
                        ' Screen 217's effect inputs share their range types and fourth arguments
                        ' with screen 223. Their third arguments differ, and so do their final
                        ' arguments, which run from 5197 to 5200 here.
                        specs(161) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(955588), StringTable.GetResourceString(841744), 493, 5197)
                        specs(118) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(909310), StringTable.GetResourceString(89529), 249, 5198)
                        specs(145) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(906796), StringTable.GetResourceString(871115), 835, 5199)
                        specs(3) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(892473), 835, 5200)
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(955350))
                    Case 218
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(230367), 570)
                        ' Screen 218's ratio inputs pass 871232 and 871349 as third arguments, the
                        ' pair that screens 221 and 222 also use. Screen 224 passes 906942 and
                        ' 89550 instead. The final arguments 2258 to 2261 run across screens 218
                        ' and 219.
                        specs(162) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(906886), StringTable.GetResourceString(871232), 444, 2258)
                        specs(123) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(871349), 252, 2259)
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(869708))
                    Case 219
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(869850), 570)
                        ' Screen 219 differs from 218 in its slots (163 and 128), its first labels
                        ' (955645 and 869940) and its final values (2260 and 2261).
                        specs(163) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(955645), StringTable.GetResourceString(871232), 444, 2260)
                        specs(128) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869940), StringTable.GetResourceString(871349), 252, 2261)
                        specs(40) = panel.BuildVertSpacer(5)
                        specs(172) = panel.AddTitleLabel(StringTable.GetResourceString(869989))
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(870102))
                End Select
                specs(343) = panel.AddSubTitle(StringTable.GetResourceString(870215))
                specs(2) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 5201)
                panel.AddPanel(180, 60)
                specs(297) = panel.AddGroupTitle(StringTable.GetResourceString(845779))
                specs(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                specs(14) = panel.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                specs(142) = panel.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                specs(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                specs(112) = panel.BuildReportButton()
                panel.BeginUpdate()
                ' The call and its position are the same as in the other groups. What it receives
                ' depends on the per-screen inputs set in the nested Select above.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, specs, panel)
                specs(179) = panel.AddFirstCheckBox()
                specs(90) = panel.AddThirdCheckBox()
                specs(350) = panel.AddFourthCheckBox()
                specs(47) = panel.AddSecondCheckBox()
                specs(301) = panel.BuildListHeader()
                specs(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                specs(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                specs(22) = panel.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                specs(46) = panel.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0)
                specs(344) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                specs(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                specs(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                specs(302) = panel.AddGroupTitle(StringTable.GetResourceString(846160))
                specs(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId29 = 56
                    .CaptionId30 = 57
                End With
                Dim plotCaptionId As Integer
                Select Case screenId
                    ' The plot caption ids match those of screens 223, 224 and 225, screen for
                    ' screen.
                    Case 217
                        plotCaptionId = 3954
                    Case 218
                        plotCaptionId = 1990
                    Case 219
                        plotCaptionId = 1991
                End Select
                PanelBuilder.AddPlainButtons(plotCaptionId, sectionWriter, specs, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150)
                specs(299) = panel.AddGroupTitle(StringTable.GetResourceString(903657))
                specs(10) = panel.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                specs(54) = panel.BuildPlotButton()
                panel.EndUpdate()
                specs(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                panel.AddPanel(117, 60)
                specs(18) = panel.BuildOptionHeader()
                specs(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                specs(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                specs(311) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                specs(312) = panel.AddListOption(StringTable.GetResourceString(954947), 5, 3361, 2332, 0, 0, 0)
                specs(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                specs(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                specs(19) = panel.AddGroupTitle(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                specs(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                specs(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                specs(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                specs(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                specs(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                specs(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                specs(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' SetPosition is called once for all three screens here, before the nested
                ' Select, unlike the 223 to 225 branch.
                panel.SetPosition(310, 50, 140)
                ' Screen 217 differs from 223 and 220 only in its first two combo boxes, with
                ' labels 955704 and 955729 where those screens use 955496 and 955521. Screens 218
                ' and 219 match 224 and 225.
                Select Case screenId
                    Case 217
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(955704), StringTable.GetResourceString(910387))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(955729), StringTable.GetResourceString(910419))
                        specs(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        specs(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 218
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                    Case 219
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870541), StringTable.GetResourceString(870568))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870577), StringTable.GetResourceString(868853))
                End Select
                specs(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
            ' Screens 220 to 222 build specs(7) with BuildChoiceControl and store a list box
            ' paired with an effect input in slot 240, and for screen 220 also in slot 241.
            Case 220, 221, 222
                screenTitle = StringTable.GetResourceString(900830)
                maxIndex = 350
                ' Slot 350 is again the highest index written here (the fourth checkbox),
                ' which is why maxIndex is 350.
                ReDim specs(maxIndex)
                ' Each screen opens its first panel with its own first value: 215, 205 or 219.
                ' Screen 220 has its own first two summary parts, while 221 and 222 share 955834
                ' and 955861.
                Select Case screenId
                    Case 220
                        panel.AddPanel(215, 270, True)
                        firstPart = StringTable.GetResourceString(955754)
                        secondPart = StringTable.GetResourceString(955789)
                        thirdPart = StringTable.GetResourceString(955045)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        ' Screen 220's summary uses 3961 with 160, as do screens 217 and 223.
                        specs(1) = panel.BuildSummary(1, 3961, panel.FormatList(joined, ""), 160)
                    Case 221
                        panel.AddPanel(205, 270, True)
                        firstPart = StringTable.GetResourceString(955834)
                        secondPart = StringTable.GetResourceString(955861)
                        thirdPart = StringTable.GetResourceString(955070)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1980, panel.FormatList(joined, ""), 150)
                    Case 222
                        panel.AddPanel(219, 270, True)
                        firstPart = StringTable.GetResourceString(955834)
                        secondPart = StringTable.GetResourceString(955861)
                        thirdPart = StringTable.GetResourceString(955091)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1981, panel.FormatList(joined, ""), 150)
                End Select
                specs(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                specs(89) = panel.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                specs(218) = panel.AddGroupTitle(StringTable.GetResourceString(942722))
                specs(30) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 170)
                specs(304) = panel.AddSubTitle(StringTable.GetResourceString(954069))
                specs(170) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
                specs(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)
                specs(175) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)
                specs(294) = panel.AddGroupTitle(StringTable.GetResourceString(177716))
                ' Here specs(7) is built with BuildChoiceControl and passes 2 where screen 359
                ' passes 1. Screens 221 and 222 differ only in 930 against 931 and 3192 against
                ' 3193.
                Select Case screenId
                    Case 220
                        ' Here specs(7) is a choice control with its own list text per screen.
                        ' Screens 221 and 222 share list 907229.
                        specs(7) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 3958, 5205, StringTable.GetResourceString(907186), 230)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955135), StringTable.GetResourceString(841463), 230)
                    Case 221
                        specs(7) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 930, 3192, StringTable.GetResourceString(907229), 230)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955569), StringTable.GetResourceString(841463), 230)
                    Case 222
                        specs(7) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 931, 3193, StringTable.GetResourceString(907229), 230)
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955223), StringTable.GetResourceString(841463), 230)
                End Select
                specs(38) = panel.AddGroupTitle(StringTable.GetResourceString(247586))
                specs(292) = panel.AddGroupTitle(StringTable.GetResourceString(841678))
                specs(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                specs(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                specs(293) = panel.AddGroupTitle(StringTable.GetResourceString(301357))
                firstPart = StringTable.GetResourceString(939312)
                secondPart = StringTable.GetResourceString(939357)
                thirdPart = StringTable.GetResourceString(933635)
                fourthPart = StringTable.GetResourceString(939388)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart
                specs(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joined, 325)
                specs(6) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                specs(317) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(117) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(4) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                specs(329) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                specs(330) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                firstPart = StringTable.GetResourceString(920022)
                secondPart = StringTable.GetResourceString(920061)
                thirdPart = StringTable.GetResourceString(920090)
                fourthPart = StringTable.GetResourceString(920119)
                fifthPart = StringTable.GetResourceString(920148)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart & StringTable.GetResourceString(39637) & fifthPart
                specs(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joined, 325)
                specs(320) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(321) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(322) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                specs(328) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                specs(296) = panel.AddGroupTitle(StringTable.GetResourceString(824698))
                specs(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' listText is assigned only for screen 220 and read only there.
                Dim listText As String
                ' Screen 220 builds two paired list boxes (in 241 and 240), while 221 and 222
                ' build one each (in 240). Each pairing is enclosed by an EndUpdate before and a
                ' BeginUpdate after, as in screen 359.
                Select Case screenId
                    Case 220
                        ' The list text here comes from 955898, which is used only on this screen.
                        ' Screens 217 and 223 use 955242.
                        listText = panel.FormatList(StringTable.GetResourceString(955898), "")
                        ' Screen 220 puts its subtitle in slot 306, while 221 and 222 use 307.
                        specs(306) = panel.AddSubTitle(StringTable.GetResourceString(869298))
                        ' specs(31) passes 3951 and 5156 here. Screen 226 passes 3951 and 5164,
                        ' and screens 217 and 223 pass 3952 and 5161.
                        specs(31) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3951, 5156, listText, 190)
                        ' Both inputs here are PDiff_Full_LEP5 with 493. Screens 217 and 223 give
                        ' specs(161) the PDiff_Full_LEP5_NE0 type and give specs(118) 249.
                        specs(161) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(955989), StringTable.GetResourceString(841744), 493, 5206)
                        specs(118) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(956052), StringTable.GetResourceString(906933), 493, 5207)
                        ' The third argument repeats label id 956052 from specs(118) just
                        ' above, which pairs the two. specs(240) further down is paired the
                        ' same way with specs(3) through 871124.
                        panel.EndUpdate()
                        specs(241) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(956052), 115)
                        panel.BeginUpdate()
                        ' 902 as the fourth argument of a Prop01 input appears only here. Every
                        ' other Prop01 input in the method passes 835, except specs(2), which
                        ' passes 336.
                        specs(145) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(871056), StringTable.GetResourceString(871115), 902, 3189)
                        specs(3) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(871124), StringTable.GetResourceString(911985), 835, 3190)
                        panel.EndUpdate()
                        ' Both paired list boxes of screen 220 pass 115, as do those of 221 and
                        ' 222. Screens 359 and 226 to 228 pass 110 or 105.
                        specs(240) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(871124), 115)
                        panel.BeginUpdate()
                        ' Screen 220 ends with spacer 10 and plain labels in both 172 and 173.
                        ' Screens 219 and 225 use a title label for 172.
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(172) = panel.AddLabel(StringTable.GetResourceString(956115))
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(956257))
                    Case 221
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(230367), 570)
                        ' Both ratio inputs here pass 444. In screens 218 and 224 the Ratio_GT0
                        ' input passes 252.
                        specs(162) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871183), StringTable.GetResourceString(871232), 444, 1967)
                        specs(123) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(871239), StringTable.GetResourceString(871349), 444, 1970)
                        ' In screens 221 and 222, slot 240 is paired with the ratio input just
                        ' above it (label 871239 here, 871356 in 222), not with specs(3) as in
                        ' screen 220.
                        panel.EndUpdate()
                        specs(240) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(871239), 115)
                        panel.BeginUpdate()
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(956389))
                    Case 222
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(869850), 570)
                        ' Screen 222 repeats screen 221's structure with slots 163 and 128 and
                        ' final values 1968 and 1971, each one above 221's 1967 and 1970.
                        specs(163) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871288), StringTable.GetResourceString(871232), 444, 1968)
                        specs(128) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(871356), StringTable.GetResourceString(871349), 444, 1971)
                        panel.EndUpdate()
                        specs(240) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(871356), 115)
                        panel.BeginUpdate()
                        specs(40) = panel.BuildVertSpacer(10)
                        specs(173) = panel.AddLabel(StringTable.GetResourceString(956510))
                End Select
                specs(343) = panel.AddSubTitle(StringTable.GetResourceString(870215))
                specs(2) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                panel.AddPanel(180, 60)
                specs(297) = panel.AddGroupTitle(StringTable.GetResourceString(845779))
                specs(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                specs(14) = panel.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                specs(142) = panel.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                specs(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                specs(112) = panel.BuildReportButton()
                panel.BeginUpdate()
                ' Screens 220 to 222 reach this call with slot 240 already set, and screen 220
                ' also with slot 241. The paired list boxes are therefore among the entries
                ' ParseFieldValues receives.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, specs, panel)
                specs(179) = panel.AddFirstCheckBox()
                specs(90) = panel.AddThirdCheckBox()
                specs(350) = panel.AddFourthCheckBox()
                specs(47) = panel.AddSecondCheckBox()
                specs(301) = panel.BuildListHeader()
                specs(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                specs(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                specs(22) = panel.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                specs(46) = panel.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0)
                specs(344) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                specs(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                specs(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                specs(302) = panel.AddGroupTitle(StringTable.GetResourceString(846160))
                specs(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId29 = 56
                    .CaptionId30 = 57
                End With
                Dim plotCaptionId As Integer
                Select Case screenId
                    Case 220
                        plotCaptionId = 3959
                    Case 221
                        plotCaptionId = 1990
                    Case 222
                        plotCaptionId = 1991
                End Select
                PanelBuilder.AddPlainButtons(plotCaptionId, sectionWriter, specs, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150)
                specs(299) = panel.AddGroupTitle(StringTable.GetResourceString(903657))
                specs(10) = panel.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                specs(54) = panel.BuildPlotButton()
                panel.EndUpdate()
                specs(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                panel.AddPanel(117, 60)
                specs(18) = panel.BuildOptionHeader()
                specs(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                specs(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                specs(311) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                specs(312) = panel.AddListOption(StringTable.GetResourceString(954947), 5, 3361, 2332, 0, 0, 0)
                specs(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                specs(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                specs(19) = panel.AddGroupTitle(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                specs(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                specs(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                specs(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                specs(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                specs(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                specs(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                specs(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' One SetPosition(310, 50, 140) serves all three screens, with the values the 217
                ' to 219 group also uses. Screens 224 and 225 pass 40 and 45 instead of 50.
                panel.SetPosition(310, 50, 140)
                Select Case screenId
                    Case 220
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(955496), StringTable.GetResourceString(910387))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(955521), StringTable.GetResourceString(910419))
                        specs(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        specs(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 221
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                    Case 222
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870541), StringTable.GetResourceString(870568))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870577), StringTable.GetResourceString(868853))
                End Select
                specs(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
            ' This group needs maxIndex 345 because of its list-item slot. Screen 226 passes
            ' an extra -2 to AddPanel that the other two screens do not.
            Case 226, 227, 228
                screenTitle = StringTable.GetResourceString(900830)
                maxIndex = 345
                ' This group's last list item goes in slot 345 (specs(345) further down),
                ' which is the highest index written here. A maxIndex below 345 would make
                ' that assignment throw.
                ReDim specs(maxIndex)
                Select Case screenId
                    Case 226
                        ' Screen 226 opens its first panel with 240 and an extra -2. Screens 227
                        ' and 228 pass 220 and 254 with no extra value.
                        panel.AddPanel(240, 270, -2, True)
                        firstPart = StringTable.GetResourceString(956684)
                        ' Screens 226 and 227 use 955016 as the second part, like 217 to 219 and
                        ' 223 to 225, while 228 uses 956711. All three screens share 956684 as the
                        ' first part.
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955045)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        ' The pair 1976 and 180 appears only for screen 226. Screens 227 and 228
                        ' use the 1980/150 and 1981/150 pairs of the second and third screens in
                        ' the other groups.
                        specs(1) = panel.BuildSummary(1, 1976, panel.FormatList(joined, ""), 180)
                    Case 227
                        panel.AddPanel(220, 270, True)
                        firstPart = StringTable.GetResourceString(956684)
                        secondPart = StringTable.GetResourceString(955016)
                        thirdPart = StringTable.GetResourceString(955070)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1980, panel.FormatList(joined, ""), 150)
                    Case 228
                        panel.AddPanel(254, 270, True)
                        firstPart = StringTable.GetResourceString(956684)
                        secondPart = StringTable.GetResourceString(956711)
                        thirdPart = StringTable.GetResourceString(955091)
                        joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart
                        specs(1) = panel.BuildSummary(1, 1981, panel.FormatList(joined, ""), 150)
                End Select
                specs(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                specs(89) = panel.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                specs(218) = panel.AddGroupTitle(StringTable.GetResourceString(942722))
                specs(30) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 180)
                specs(304) = panel.AddSubTitle(StringTable.GetResourceString(954069))
                specs(170) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
                specs(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)
                specs(175) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)
                specs(294) = panel.AddGroupTitle(StringTable.GetResourceString(177716))
                ' Only specs(143) is set in this block. Slot 7 is filled later, with a range
                ' control, and only for screen 226. In 227 and 228 it stays Nothing.
                Select Case screenId
                    Case 226
                        ' specs(143) uses the same three labels as screens 220 to 222, in screen
                        ' order.
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955135), StringTable.GetResourceString(841463), 230)
                    Case 227
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955569), StringTable.GetResourceString(841463), 230)
                    Case 228
                        specs(143) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(955223), StringTable.GetResourceString(841463), 230)
                End Select
                specs(38) = panel.AddGroupTitle(StringTable.GetResourceString(247586))
                specs(292) = panel.AddGroupTitle(StringTable.GetResourceString(841678))
                specs(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Only this group passes 1130 as the last argument of the Alpha input. All the
                ' others pass 1029.
                specs(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                specs(293) = panel.AddGroupTitle(StringTable.GetResourceString(301357))
                firstPart = StringTable.GetResourceString(939312)
                secondPart = StringTable.GetResourceString(939357)
                thirdPart = StringTable.GetResourceString(933635)
                fourthPart = StringTable.GetResourceString(939388)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart
                specs(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joined, 325)
                specs(6) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                specs(317) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(117) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(4) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                specs(329) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                specs(330) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                firstPart = StringTable.GetResourceString(920022)
                secondPart = StringTable.GetResourceString(920061)
                thirdPart = StringTable.GetResourceString(920090)
                fourthPart = StringTable.GetResourceString(920119)
                fifthPart = StringTable.GetResourceString(920148)
                joined = firstPart & StringTable.GetResourceString(39637) & secondPart & StringTable.GetResourceString(39637) & thirdPart & StringTable.GetResourceString(39637) & fourthPart & StringTable.GetResourceString(39637) & fifthPart
                specs(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joined, 325)
                specs(320) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                specs(321) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                specs(322) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                specs(328) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                specs(296) = panel.AddGroupTitle(StringTable.GetResourceString(824698))
                specs(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                Dim listText As String
                ' Screen 226 fills the most slots here: 31, 306, 161, 7, 343, 118, 326, 307, 145,
                ' 179, 341, 3 and 327. Screens 227 and 228 each fill 307, a Ratio_GT1 input, a
                ' second range control, 343, a Ratio_GT0 input and the list box in 326.
                Select Case screenId
                    Case 226
                        listText = panel.FormatList(StringTable.GetResourceString(956748), "")
                        specs(31) = panel.BuildChoiceControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3951, 5164, listText, 190)
                        specs(306) = panel.AddSubTitle(StringTable.GetResourceString(905087))
                        ' specs(161) and specs(7) share the final value 1985 and differ in their
                        ' fourth arguments, 867 and 868. specs(145) and specs(179) below both pass
                        ' 1986.
                        specs(161) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Pos_LTEP5, StringTable.GetResourceString(905158), StringTable.GetResourceString(956884), 867, 1985)
                        ' Slot 7 holds a list box in the other groups, but here it holds a
                        ' range control, and only for screen 226.
                        specs(7) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Neg_D0U, StringTable.GetResourceString(905231), StringTable.GetResourceString(319955), 868, 1985)
                        ' This subtitle goes into 343 in the middle of screen 226's inputs,
                        ' between specs(7) and specs(118).
                        specs(343) = panel.AddSubTitle(StringTable.GetResourceString(905304))
                        ' specs(118) passes 493 and 1976. 1976 is also the second argument of this
                        ' screen's summary.
                        specs(118) = panel.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869251), StringTable.GetResourceString(2675), 493, 1976)
                        panel.EndUpdate()
                        ' The third argument repeats label 869251 from specs(118), which pairs
                        ' this list box with that input. specs(327) is paired with specs(3)
                        ' through 869415.
                        specs(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(956901), StringTable.GetResourceString(869251), 105)
                        panel.BeginUpdate()
                        ' A second subtitle goes into 307 before the two Prop01 inputs in 145 and
                        ' 179.
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(905386))
                        specs(145) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(905453), StringTable.GetResourceString(905528), 835, 1986)
                        ' Slot 179 holds this range control. This group stores its first
                        ' checkbox in 182, which none of its three screens fills earlier.
                        specs(179) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(905537), StringTable.GetResourceString(869406), 835, 1986)
                        specs(341) = panel.AddSubTitle(StringTable.GetResourceString(905612))
                        specs(3) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(871115), 835, 1979)
                        panel.EndUpdate()
                        ' specs(327) passes 110, while its partner list box in specs(326) above
                        ' passes 105.
                        specs(327) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(956924), StringTable.GetResourceString(869415), 110)
                        panel.BeginUpdate()
                    Case 227
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(905690), 570)
                        ' The Ratio_GT1 input here passes 869 and the range control in 180 passes
                        ' 870, both with 1987. Screen 228 uses 869 and 871 with 1988.
                        specs(162) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(905747), StringTable.GetResourceString(871349), 869, 1987)
                        ' In this group slots 180 (screen 227) and 181 (screen 228) hold range
                        ' controls. In screen 359 the same slots hold title labels.
                        specs(180) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_LT1_R0U, StringTable.GetResourceString(905810), StringTable.GetResourceString(320362), 870, 1987)
                        specs(343) = panel.AddSubTitle(StringTable.GetResourceString(905873))
                        ' specs(123) uses label 869671, 89550 and 1981, like screen 224's
                        ' specs(123), but passes 444 where 224 passes 252.
                        specs(123) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 444, 1981)
                        panel.EndUpdate()
                        ' This list box is paired with specs(123) through label 869671, and in
                        ' screen 228 with specs(128) through 869940. All of them use slot 326.
                        specs(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(956947), StringTable.GetResourceString(869671), 110)
                        panel.BeginUpdate()
                    Case 228
                        specs(307) = panel.AddSubTitle(StringTable.GetResourceString(956970), 570)
                        specs(163) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(957037), StringTable.GetResourceString(871349), 869, 1988)
                        specs(181) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_LT1_OR0U, StringTable.GetResourceString(957112), StringTable.GetResourceString(320375), 871, 1988)
                        specs(343) = panel.AddSubTitle(StringTable.GetResourceString(957187))
                        ' specs(128) matches screen 225's specs(128) except for 444 instead of
                        ' 252.
                        specs(128) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869940), StringTable.GetResourceString(89550), 444, 1983)
                        panel.EndUpdate()
                        specs(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(957242), StringTable.GetResourceString(869940), 110)
                        panel.BeginUpdate()
                End Select
                ' Slot 344 holds this subtitle in this group. The list item that screens 217
                ' to 225 keep in slot 344 is stored in 345 here.
                specs(344) = panel.AddSubTitle(StringTable.GetResourceString(870215))
                specs(2) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                ' This group's second panel starts with 160, where the other groups use 180.
                panel.AddPanel(160, 60)
                specs(297) = panel.AddGroupTitle(StringTable.GetResourceString(845779))
                specs(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                specs(14) = panel.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                specs(142) = panel.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                specs(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                specs(112) = panel.BuildReportButton()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, specs, panel)
                specs(182) = panel.AddFirstCheckBox()
                specs(90) = panel.AddThirdCheckBox()
                ' Slot 335 for the fourth checkbox lies below the 345 list-item slot, so here the
                ' checkbox does not set the group's maxIndex.
                specs(335) = panel.AddFourthCheckBox()
                specs(47) = panel.AddSecondCheckBox()
                specs(301) = panel.BuildListHeader()
                specs(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                specs(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' This group uses label 957265 for this row, where the other groups use
                ' 906064.
                specs(22) = panel.AddListItem(StringTable.GetResourceString(957265), 5, 3361, 2331, 0, 0, 0)
                specs(46) = panel.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0)
                specs(345) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                specs(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                specs(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                specs(302) = panel.AddGroupTitle(StringTable.GetResourceString(846160))
                specs(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId29 = 56
                    .CaptionId30 = 57
                End With
                Dim plotCaptionId As Integer
                Select Case screenId
                    Case 226
                        plotCaptionId = 2342
                    Case 227
                        plotCaptionId = 1995
                    Case 228
                        plotCaptionId = 1996
                End Select
                PanelBuilder.AddPlainButtons(plotCaptionId, sectionWriter, specs, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150)
                specs(299) = panel.AddGroupTitle(StringTable.GetResourceString(903657))
                specs(10) = panel.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                specs(54) = panel.BuildPlotButton()
                panel.EndUpdate()
                specs(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                panel.AddPanel(117, 60)
                specs(18) = panel.BuildOptionHeader()
                specs(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                specs(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                specs(311) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                ' Label 957316 replaces the 954947 that the other groups use for this option.
                specs(312) = panel.AddListOption(StringTable.GetResourceString(957316), 5, 3361, 2332, 0, 0, 0)
                specs(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                specs(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                specs(19) = panel.AddGroupTitle(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                specs(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                specs(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                specs(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                specs(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                specs(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                specs(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                specs(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' One SetPosition covers all three screens here, at 325 and 60, the largest
                ' values passed to SetPosition in any group.
                panel.SetPosition(325, 60, 140)
                Select Case screenId
                    Case 226
                        ' Screen 226 uses its own labels for 150, 151 and 158. Only its specs(159)
                        ' matches that of screens 217, 220 and 223.
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906256), StringTable.GetResourceString(906285))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906296), StringTable.GetResourceString(868787))
                        specs(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906321), StringTable.GetResourceString(906352))
                        specs(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 227
                        ' Screens 227 and 228 build only 150 and 151, with first labels of their
                        ' own. Their third arguments for 151, 868819 and 868853, match the second
                        ' and third screens of the other groups.
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906365), StringTable.GetResourceString(906394))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906405), StringTable.GetResourceString(868819))
                    Case 228
                        specs(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(957341), StringTable.GetResourceString(957372))
                        specs(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(957385), StringTable.GetResourceString(868853))
                End Select
                ' This is the last statement of every branch. specs(152) is built with the same
                ' arguments in all five groups, after each screen's own combo boxes.
                specs(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
        End Select
    End Sub
End Module
