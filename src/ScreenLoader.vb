' Fills in a screen definition for one of three screen ids. BuildScreen picks a branch by id, sets
' the title and the control count, sizes the controls array, and then makes a fixed sequence of
' panel, label, input, check box, list and combo calls on the passed PanelBuilder.PanelContext.
' Each returned string is stored at a fixed slot of the array. Ids 747 and 748 build nearly the
' same layout, while 749 builds a larger one with joined item lists. All results go back through
' ByRef parameters, and the calls on panel run in a set order that includes EndUpdate/BeginUpdate
' brackets and size changes between groups.
Imports Pass2023
Module ScreenLoader

    ''' <summary>
    ''' Every parameter is ByRef, but only title, controlCount, controls and panel are written;
    ''' screenId is only read. An id other than 747, 748 or 749 matches no Case, so the outputs keep
    ''' whatever the caller passed and controls is not resized.
    ''' </summary>
    Sub BuildScreen(ByRef screenId As Integer, ByRef title As String, ByRef controlCount As Integer, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)
        Select Case screenId
            ' Cases 747 and 748 fill the same slots with the same calls. 748 differs only in the
            ' summary list, a few second string ids, and an extra Int_0to100 input in slot 4.
            Case 747
                title = StringTable.GetResourceString(878039)
                ' controlCount is the highest slot index used, not the number of controls built:
                ' slot 292 is filled below, while most indices in between stay Nothing.
                controlCount = 292

                ' ReDim without Preserve drops the caller's old array contents. An upper bound of
                ' 292 gives slots 0 to 292, so controls(292) is in range and slot 0 is never
                ' written.
                ReDim controls(controlCount)
                ' The True third argument appears on the opening panel of each case and on the
                ' options panel of 749, but not on the other panels.
                panel.AddPanel(220, 270, True)

                ' Slot 1 holds the summary built from a formatted list; the list string id here is
                ' one of the values that differ from case 748.
                controls(1) = panel.BuildSummary(0, 3865, panel.FormatList(StringTable.GetResourceString(1166032), ""), 180)

                controls(219) = panel.AddLabel(StringTable.GetResourceString(1054214))
                ' The input calls pass a _RangeType, two resource strings and two numeric ids.
                ' This one also takes a further string and a trailing 0.
                controls(161) = panel.AddDefaultedInput(Enums._RangeType.Int_10toInf, StringTable.GetResourceString(1054231), StringTable.GetResourceString(1166051), 477, 4973, StringTable.GetResourceString(271094), 0)

                controls(216) = panel.AddLabel(StringTable.GetResourceString(301357))
                controls(6) = panel.AddInput(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(1054258), StringTable.GetResourceString(1166074), 309, 3707)
                controls(39) = panel.AddLabel(StringTable.GetResourceString(1054291))
                controls(2) = panel.AddInput(Enums._RangeType.PropGT0LTp1, StringTable.GetResourceString(1054380), StringTable.GetResourceString(1044000), 2409, 3708)
                controls(8) = panel.AddInput(Enums._RangeType.PropGT0LTp2, StringTable.GetResourceString(1054451), StringTable.GetResourceString(841744), 311, 3709)

                controls(38) = panel.AddLabel(StringTable.GetResourceString(1054500))
                controls(3) = panel.AddInput(Enums._RangeType.PropGT0LTp3, StringTable.GetResourceString(1054585), StringTable.GetResourceString(89529), 2408, 3710)

                ' The captions 1054451 and 1054681 used by slots 8 and 9 come back later as list
                ' items in slots 40 and 20 and as list options in slots 42 and 21.
                controls(9) = panel.AddInput(Enums._RangeType.PropGT0LTp3, StringTable.GetResourceString(1054681), StringTable.GetResourceString(906933), 2407, 3711)

                controls(218) = panel.AddLabel(StringTable.GetResourceString(1054728))
                controls(160) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054769), StringTable.GetResourceString(277044), 2325, 3712, 110)

                ' A second, smaller panel at 90 by 60 holds the check box group.
                panel.AddPanel(90, 60)
                controls(221) = panel.AddLabel(StringTable.GetResourceString(845779))
                controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 is the same number as the slot that AddGroupCheckBox fills two
                ' steps below.
                controls(28) = panel.AddNumberedCheckBox(46)

                ' EndUpdate and BeginUpdate bracket only the group check box, so it is the one
                ' control created between them; keep these three calls in this order.
                panel.EndUpdate()

                controls(46) = panel.AddGroupCheckBox()

                panel.BeginUpdate()

                ' The five check boxes are created First, Third, Fourth, Second, Fifth and land in
                ' slots 176, 90, 292, 47 and 225, so slot numbers do not follow creation order;
                ' the Fourth takes the top slot 292.
                controls(176) = panel.AddFirstCheckBox()

                controls(90) = panel.AddThirdCheckBox()

                controls(292) = panel.AddFourthCheckBox()

                controls(47) = panel.AddSecondCheckBox()

                controls(225) = panel.AddFifthCheckBox()

                panel.SetWidth(160)

                ' The three list items pass identical arguments (5, 3361, 2331 and three zeros)
                ' and differ only in caption; the options block later repeats the same captions
                ' with AddListOption and 2332.
                controls(20) = panel.AddListItem(StringTable.GetResourceString(1054681), 5, 3361, 2331, 0, 0, 0)
                controls(40) = panel.AddListItem(StringTable.GetResourceString(1054451), 5, 3361, 2331, 0, 0, 0)
                controls(41) = panel.AddListItem(StringTable.GetResourceString(1054812), 5, 3361, 2331, 0, 0, 0)

                controls(224) = panel.AddLabel(StringTable.GetResourceString(846160))
                ' Slot 13 is built from a TextBox2 with two strings and 510, 0, 80; case 749 fills
                ' the same slot with BuildLinkedControl instead.
                controls(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' The writer's two caption fields are set to 56 and 57 before it is passed to
                ' AddSmallButtons, together with the same controls array and panel.
                Dim tableWriter As PanelBuilder.PassSectionWriter
                tableWriter.CaptionId29 = 56
                tableWriter.CaptionId30 = 57

                PanelBuilder.AddSmallButtons(2410, tableWriter, controls, panel, 160)

                panel.AddPanel(170, 150)
                ' The options panel is kept in slot 18, and the options that follow reuse the list
                ' item captions from above.
                controls(18) = panel.AddOptionsPanel()

                panel.SetSize(160, 60)

                controls(21) = panel.AddListOption(StringTable.GetResourceString(1054681), 5, 3361, 2332, 0, 0, 0)
                controls(42) = panel.AddListOption(StringTable.GetResourceString(1054451), 5, 3361, 2332, 0, 0, 0)
                controls(43) = panel.AddListOption(StringTable.GetResourceString(1054812), 5, 3361, 2332, 0, 0, 0)
                controls(19) = panel.AddLabel(StringTable.GetResourceString(846438))

                ' SaveCursor comes just before the size change and the block of seven ComboBox2
                ' controls.
                panel.SaveCursor()

                panel.SetSize(120, 140)
                ' The combos fill slots 151 to 157, created in the order 154, 156, 155, 153, 157,
                ' 151, 152, each with a pair of string ids.
                controls(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054831), StringTable.GetResourceString(1054862))
                controls(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054895), StringTable.GetResourceString(1054926))
                controls(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054959), StringTable.GetResourceString(1054982))
                controls(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055001), StringTable.GetResourceString(895889))
                controls(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1166091), StringTable.GetResourceString(1072601))
                controls(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055024), StringTable.GetResourceString(1055051))
                controls(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055060), StringTable.GetResourceString(1055087))

            ' Same title, count and call order as 747; only the strings noted below and the slot 4
            ' input differ.
            Case 748
                title = StringTable.GetResourceString(878039)
                controlCount = 292

                ReDim controls(controlCount)
                panel.AddPanel(220, 270, True)

                ' Only the list string id 1166114 differs from the 747 summary.
                controls(1) = panel.BuildSummary(0, 3865, panel.FormatList(StringTable.GetResourceString(1166114), ""), 180)

                controls(219) = panel.AddLabel(StringTable.GetResourceString(1054214))
                ' The second string is 2715 where 747 passes 1166051.
                controls(161) = panel.AddDefaultedInput(Enums._RangeType.Int_10toInf, StringTable.GetResourceString(1054231), StringTable.GetResourceString(2715), 477, 4973, StringTable.GetResourceString(271094), 0)

                controls(216) = panel.AddLabel(StringTable.GetResourceString(301357))
                ' Second string 317204 replaces 747's 1166074.
                controls(6) = panel.AddInput(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(1054258), StringTable.GetResourceString(317204), 309, 3707)

                ' Slot 4 exists only in this case. It is added after the slot 6 input and before
                ' the label in slot 39, so it joins that group.
                controls(4) = panel.AddInput(Enums._RangeType.Int_0to100, StringTable.GetResourceString(1055198), StringTable.GetResourceString(9731), 2421, 3713)

                controls(39) = panel.AddLabel(StringTable.GetResourceString(1054291))
                ' Second string 974092 replaces 747's 1044000.
                controls(2) = panel.AddInput(Enums._RangeType.PropGT0LTp1, StringTable.GetResourceString(1054380), StringTable.GetResourceString(974092), 2409, 3708)
                controls(8) = panel.AddInput(Enums._RangeType.PropGT0LTp2, StringTable.GetResourceString(1054451), StringTable.GetResourceString(841744), 311, 3709)

                controls(38) = panel.AddLabel(StringTable.GetResourceString(1054500))
                ' Second string 1054652 replaces 89529. From here to the end of this case the
                ' calls match 747 argument for argument, including a writer with captions 56 and
                ' 57.
                controls(3) = panel.AddInput(Enums._RangeType.PropGT0LTp3, StringTable.GetResourceString(1054585), StringTable.GetResourceString(1054652), 2408, 3710)
                controls(9) = panel.AddInput(Enums._RangeType.PropGT0LTp3, StringTable.GetResourceString(1054681), StringTable.GetResourceString(906933), 2407, 3711)

                controls(218) = panel.AddLabel(StringTable.GetResourceString(1054728))
                controls(160) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054769), StringTable.GetResourceString(277044), 2325, 3712, 110)

                panel.AddPanel(90, 60)
                controls(221) = panel.AddLabel(StringTable.GetResourceString(845779))
                controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' Same pairing as 747: 46 here and slot 46 for the group check box after
                ' EndUpdate.
                controls(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                controls(46) = panel.AddGroupCheckBox()

                panel.BeginUpdate()

                controls(176) = panel.AddFirstCheckBox()

                controls(90) = panel.AddThirdCheckBox()

                controls(292) = panel.AddFourthCheckBox()

                controls(47) = panel.AddSecondCheckBox()

                controls(225) = panel.AddFifthCheckBox()

                panel.SetWidth(160)

                controls(20) = panel.AddListItem(StringTable.GetResourceString(1054681), 5, 3361, 2331, 0, 0, 0)
                controls(40) = panel.AddListItem(StringTable.GetResourceString(1054451), 5, 3361, 2331, 0, 0, 0)
                controls(41) = panel.AddListItem(StringTable.GetResourceString(1054812), 5, 3361, 2331, 0, 0, 0)

                controls(224) = panel.AddLabel(StringTable.GetResourceString(846160))
                controls(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                Dim tableWriter2 As PanelBuilder.PassSectionWriter
                tableWriter2.CaptionId29 = 56
                tableWriter2.CaptionId30 = 57

                PanelBuilder.AddSmallButtons(2410, tableWriter2, controls, panel, 160)

                panel.AddPanel(170, 150)
                controls(18) = panel.AddOptionsPanel()

                panel.SetSize(160, 60)

                controls(21) = panel.AddListOption(StringTable.GetResourceString(1054681), 5, 3361, 2332, 0, 0, 0)
                controls(42) = panel.AddListOption(StringTable.GetResourceString(1054451), 5, 3361, 2332, 0, 0, 0)
                controls(43) = panel.AddListOption(StringTable.GetResourceString(1054812), 5, 3361, 2332, 0, 0, 0)
                controls(19) = panel.AddLabel(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(120, 140)
                controls(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054831), StringTable.GetResourceString(1054862))
                controls(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054895), StringTable.GetResourceString(1054926))
                controls(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054959), StringTable.GetResourceString(1054982))
                controls(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055001), StringTable.GetResourceString(895889))
                controls(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1166091), StringTable.GetResourceString(1072601))
                controls(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055024), StringTable.GetResourceString(1055051))
                controls(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1055060), StringTable.GetResourceString(1055087))

            ' Case 749 uses 342 slots and its own layout: a narrower opening panel, joined item
            ' lists, two groups of numeric inputs, a ParseFieldValues step and plain buttons.
            Case 749
                title = StringTable.GetResourceString(878039)
                controlCount = 342

                ' An upper bound of 342 keeps slots 341 and 342, filled near the end, in range.
                ReDim controls(controlCount)
                panel.AddPanel(160, 270, True)

                ' The five item locals are reused. fifthItem first feeds the summary list, then
                ' all five are reassigned before each list control.
                Dim itemList As String
                Dim firstItem As String
                Dim secondItem As String
                Dim thirdItem As String
                Dim fourthItem As String

                Dim fifthItem As String = StringTable.GetResourceString(1063492)
                Dim titlePrefix As String = StringTable.GetResourceString(1063527)
                ' Items are joined with resource string 39637 placed between them. Here the list
                ' is titlePrefix, that string, then fifthItem: two entries.
                itemList = titlePrefix & StringTable.GetResourceString(39637) & fifthItem

                ' The summary passes 3887 and a last argument of 110, where 747 and 748 pass 3865
                ' and 180.
                controls(1) = panel.BuildSummary(0, 3887, panel.FormatList(itemList, ""), 110)
                controls(302) = panel.AddLabel(StringTable.GetResourceString(977105))


                ' Slot 7 gets the literal "CTL526" as its item string rather than a joined list,
                ' and 1 as its third argument where the later list controls pass 0.
                controls(7) = panel.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 5486, "CTL526", 110)

                controls(303) = panel.AddLabel(StringTable.GetResourceString(277655))
                ' Labels 303 and 304 use string ids 277655 and 247586, which the combos in slots
                ' 159 and 155 also pass as their second string.
                controls(304) = panel.AddLabel(StringTable.GetResourceString(247586))

                controls(292) = panel.AddLabel(StringTable.GetResourceString(841678))
                ' The captions 841709 and 841731 reappear in list items 20 and 308, options 21 and
                ' 310, and combos 159 and 155.
                controls(9) = panel.AddInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                controls(8) = panel.AddInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                controls(293) = panel.AddLabel(StringTable.GetResourceString(301357))

                firstItem = StringTable.GetResourceString(919854)
                secondItem = StringTable.GetResourceString(933600)
                thirdItem = StringTable.GetResourceString(933635)
                fourthItem = StringTable.GetResourceString(933672)

                ' Four items give three separators: first, sep, second, sep, third, sep, fourth.
                itemList = firstItem & StringTable.GetResourceString(39637) & secondItem & StringTable.GetResourceString(39637) & thirdItem & StringTable.GetResourceString(39637) & fourthItem

                ' Slot 313 passes 1781 and 3261, while slot 323 below passes 1785 and 3262, with
                ' the same caption 942138 and last argument 325.
                controls(313) = panel.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, itemList, 325)

                ' The first input group is slots 6, 317, 117, 118, 329 and 330. The NGroup inputs
                ' pass 1794, Ratio_Alloc passes 1795 and Percent passes 1877.
                controls(6) = panel.AddInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                controls(317) = panel.AddInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                controls(117) = panel.AddInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                controls(118) = panel.AddInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                controls(329) = panel.AddInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                controls(330) = panel.AddInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                firstItem = StringTable.GetResourceString(920022)
                secondItem = StringTable.GetResourceString(920061)
                thirdItem = StringTable.GetResourceString(920090)
                fourthItem = StringTable.GetResourceString(920119)
                fifthItem = StringTable.GetResourceString(920148)

                ' Five items give four separators between them.
                itemList = firstItem & StringTable.GetResourceString(39637) & secondItem & StringTable.GetResourceString(39637) & thirdItem & StringTable.GetResourceString(39637) & fourthItem & StringTable.GetResourceString(39637) & fifthItem

                controls(323) = panel.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, itemList, 325)

                ' The second group repeats the captions and first ids of slots 317, 117, 118 and
                ' 330 but has no N_GE3 entry. It passes 3285 and 3287 where the first group passed
                ' 3283 and 3289, and it passes 1064 and 3284 again.
                controls(320) = panel.AddInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                controls(321) = panel.AddInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                controls(322) = panel.AddInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                controls(328) = panel.AddInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                controls(294) = panel.AddLabel(StringTable.GetResourceString(824698))
                ' Slot 5 is the only PropHalfto1 input, listed under the label in slot 294.
                controls(5) = panel.AddInput(Enums._RangeType.PropHalfto1, StringTable.GetResourceString(1166125), StringTable.GetResourceString(892473), 1793, 4993)

                panel.AddPanel(185, 60)
                controls(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 144 passed here matches slot 144, which the group check box fills after
                ' EndUpdate, just as 46 does in the other cases.
                controls(28) = panel.AddNumberedCheckBox(144)

                panel.EndUpdate()

                controls(144) = panel.AddGroupCheckBox()

                panel.BeginUpdate()
                ' ParseFieldValues runs right after BeginUpdate and before the five check boxes,
                ' so the array it receives holds only the slots filled so far. Only this case
                ' calls it, and it passes TwoGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, controls, panel)

                ' The check boxes land in 161, 90, 341, 47 and 300. Slot 161 holds a defaulted
                ' input in 747 and 748, so a slot's meaning depends on the case.
                controls(161) = panel.AddFirstCheckBox()

                controls(90) = panel.AddThirdCheckBox()

                controls(341) = panel.AddFourthCheckBox()

                controls(47) = panel.AddSecondCheckBox()

                controls(300) = panel.AddFifthCheckBox()

                panel.SetSize(120, 60)
                ' Six list items follow, the first in top slot 342. The last two pass 3 and 2
                ' where the others pass 5.
                controls(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                controls(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                controls(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                controls(22) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, 0, 0, 0)

                controls(145) = panel.AddListItem(StringTable.GetResourceString(846370), 3, 3361, 2331, 0, 0, 0)
                controls(331) = panel.AddListItem(StringTable.GetResourceString(846405), 2, 3361, 2331, 0, 0, 0)

                controls(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                ' Slot 13 comes from BuildLinkedControl with an empty second string and an extra
                ' 1034 ahead of the 510, 0, 80 that the other cases pass to BuildControl.
                controls(13) = panel.BuildLinkedControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)


                ' Buttons come from AddPlainButtons with section kind Code1 and no writer, passing
                ' 3886 and 150 where the other cases pass 2410 and 160.
                PanelBuilder.AddPlainButtons(3886, controls, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)
                ' Unlike 747 and 748, the options panel is opened with True and stored in slot
                ' 290.
                controls(290) = panel.AddOptionsPanel()

                panel.SetSize(120, 60)

                ' The five options match list items 20, 308, 22, 145 and 331 by caption, but all
                ' pass 5, including where those last two list items passed 3 and 2.
                controls(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                controls(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                controls(311) = panel.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, 0, 0, 0)
                controls(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                controls(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                controls(19) = panel.AddLabel(StringTable.GetResourceString(846438))

                ' This SaveCursor pairs with the RestoreCursor below, and the first five combos
                ' are built between them at size 70 by 140.
                panel.SaveCursor()

                panel.SetSize(70, 140)

                ' Each combo in this case passes 1132 as its last argument; the fourth argument
                ' differs per combo.
                controls(150) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1166176), 3888, 1132)
                controls(159) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                controls(155) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)

                controls(154) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 3885, 1132)
                controls(153) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                ' After RestoreCursor, SetPosition(300, 40, 140) is called before the last four
                ' combos. Three of them reuse captions 842014, 842021 and 842028 from the grouped
                ' inputs.
                panel.RestoreCursor()
                panel.SetPosition(300, 40, 140)
                controls(151) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                controls(157) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                controls(158) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                ' Slot 152 is the last one filled. In this case every slot from 150 to 159 is used
                ' except 156.
                controls(152) = panel.AddOptionCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
        End Select
    End Sub


End Module
