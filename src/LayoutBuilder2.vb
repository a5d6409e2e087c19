Imports Pass2023

Partial Module LayoutBuilder2

    ''' <summary>
    ''' Every parameter is ByRef. procedureId is only read, while panelTitle, itemCount and items
    ''' are replaced by the matched branch and seen by the caller on return. The Select Case has no
    ''' Case Else, so an identifier other than 380 to 386, 388, 389 or 595 returns with all outputs
    ''' exactly as passed in and no calls made on panel. Slot numbers are fixed per branch, so any
    ''' code that reads items afterwards must use the indexes written here.
    ''' </summary>
    Public Sub FillPageRows(ByRef procedureId As Integer, ByRef panelTitle As String, ByRef itemCount As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' String work variables shared by all branches. joinedText and part1 to part7 are
        ' overwritten several times within one branch, so each join reads only the parts loaded
        ' just above it. The list variables, fullList, groupList and secondValue are filled only
        ' in branch 383.
        Dim joinedText, part1, part2, part3, part4, part5, part6, part7, secondValue, fullList, groupList, listD, listC, listA, listB As String
        ' Integer work variables: panelHeight, comboWidth, listWidth, comboTop, rowIndex and the
        ' four loop indexes are set in branch 383, and labelLeft in branch 384.
        Dim panelHeight, rowSpacing, comboTop, comboWidth, listWidth, indexA, indexB, indexC, indexD, rowIndex, labelLeft As Int32
        ' Field code holder passed to the ParseFieldValues overload that takes field codes, which
        ' only branch 385 calls.
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        ' Left offsets for the label rows in branches 385 and 386.
        Dim oddsLabelLeft, probitLabelLeft As Integer
        ' Each Case builds one complete layout. Identifiers 388 and 595 share one branch and split
        ' on procedureId inside it, so an edit in that branch affects both identifiers unless it
        ' is placed inside one of those inner tests.
        Select Case procedureId
            ' Branch 380 passes OneGroupN to ParseFieldValues and uses a three-section panel. The
            ' first section holds the summary, list, range and tool controls. The second holds the
            ' check boxes, list items and text control. The third holds the adjustment option, the
            ' list options and two combo runs of seven and six controls.
            Case 380
                ' Title resource 878039 is shared by every branch except 383, which uses its own
                ' title.
                panelTitle = StringTable.GetResourceString(878039)
                ' itemCount is the upper bound given to ReDim, so items gets 308 slots, numbered 0
                ' to 307. Slot 307, the second sub-heading below, is the highest one written, so
                ' lowering this count would make that assignment throw IndexOutOfRangeException.
                itemCount = 307
                ' ReDim without Preserve replaces whatever array the caller passed in. Every slot
                ' starts as Nothing, and slots this branch never assigns, including slot 0 and the
                ' gaps between used indexes, stay Nothing.
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(200, 270, True)
                '**************************************************************************************************************************************************************************
                items(1) = panel.BuildSummary(1, 2262, panel.FormatList(StringTable.GetResourceString(1056761), ""), 240)
                ' Slot numbers follow the role of a control rather than the order of creation:
                ' this heading goes to 302 while the controls around it take low indexes. The
                ' index, not the call position, is what identifies each control in the array.
                items(302) = panel.AddHeading(StringTable.GetResourceString(177716))
                ' This call is the same as the one in branch 381 except for the third argument,
                ' which is 3 here and 1 there.
                items(6) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(921375), 3, 1008, 2101, "", 380)
                items(3) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 3585, "", 100)
                ' Headings 247586 and 277655 are created back to back with no control between
                ' them. Branches 388/595 and 389 create the same pair in other slots (303/304 and
                ' 291/295) and in the opposite order.
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                ' The Power and Alpha range controls recur in every branch. Power passes 1286 with
                ' 2747 everywhere except branch 383, where it passes 3598. Alpha passes 311 with
                ' 1130 in branches 380 and 381, 1029 in 382 and later, and 3641 in 383.
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' The N_GE2 range kind appears only in branches 380 and 381; the later branches
                ' use N_GE3 or NGroup for their sample-size ranges.
                items(7) = panel.BuildRangeControl(Enums._RangeType.N_GE2, StringTable.GetResourceString(900310), StringTable.GetResourceString(322057), 309, 2102)
                items(294) = panel.AddHeading(StringTable.GetResourceString(824698))
                items(306) = panel.AddSubHeading(StringTable.GetResourceString(918653))
                ' This Unbounded range sits between sub-headings 306 and 307, so it is the only
                ' control under the first sub-heading.
                items(4) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(1056850), StringTable.GetResourceString(320447), 163, 3586)
                items(307) = panel.AddSubHeading(StringTable.GetResourceString(819895))
                ' The standard deviation tool button is placed just ahead of the list and
                ' StdDevRange controls. Branches 388/595 and 389 place the same button in slot 123
                ' ahead of their StdDevRange controls.
                items(10) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                ' The initial list content goes through FormatList with an empty second argument,
                ' the same way the summary text in slot 1 does.
                items(66) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(921498), 0, 2261, 3587, panel.FormatList(StringTable.GetResourceString(921555), ""), 320)
                items(5) = panel.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(921570), StringTable.GetResourceString(170700), 958, 3588)
                items(67) = panel.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(921611), StringTable.GetResourceString(21503), 349, 3589)
                ' The Corr_GE0_LT1 range kind appears only in this branch.
                items(68) = panel.BuildRangeControl(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(904320), StringTable.GetResourceString(89536), 461, 3590)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(250, 60)
                '**************************************************************************************************************************************************************************
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                ' Check box 847154 with arguments 1 and 1032 opens the second section in every
                ' branch except 383, which creates two different check boxes with the same
                ' arguments.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' In every branch, the number passed here equals the slot filled by the next
                ' control creation: 46 here, with items(46) assigned two lines below. The two
                ' numbers have to change together.
                items(28) = panel.AddNumberedCheckBox(46)
                ' The method never calls BeginUpdate before its first control, so it starts in
                ' whatever update state the caller leaves the panel in. Each EndUpdate here is
                ' followed by exactly one control creation and then a BeginUpdate, which puts the
                ' panel back into that state before the next call.
                panel.EndUpdate()
                ' This control fills the slot numbered by the AddNumberedCheckBox call above;
                ' branches 382, 388/595 and 389 use slot 144 for the same control.
                items(46) = panel.AddFormatControl()
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(162) = panel.AddFirstCheckBox()
                ' ParseFieldValues runs after the second section's update pair and before the five
                ' special check boxes. Every branch except 383 calls it at this point. The five
                ' AddFirst, AddThird, AddExtra, AddSecond and AddLast calls come in the same order
                ' in every branch, but their slots differ: 162, 94, 305, 47 and 300 here.
                items(94) = panel.AddThirdCheckBox()
                items(305) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                panel.SetSize(90, 60)
                '**************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' AddListItem and the later AddListOption calls differ only in the fourth
                ' argument, 2331 for items and 2332 for options. In this branch the five option
                ' calls repeat the five item texts in the same order.
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(90) = panel.AddListItem(StringTable.GetResourceString(1056871), 5, 3361, 2331, 0, 0, 0)
                items(91) = panel.AddListItem(StringTable.GetResourceString(1056888), 5, 3361, 2331, 0, 0, 0)
                items(92) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' This text box is built with BuildControl in branches 380, 381, 382 and 389.
                ' Branches 383 to 386 and 388/595 use BuildTextControl with a different argument
                ' layout, taking 846192 as the first text plus an extra 1034.
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddSmallButtons(2263, items, panel, 150)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150)
                '**************************************************************************************************************************************************************************
                items(18) = panel.AddAdjustmentOption()
                '**************************************************************************************************************************************************************************
                panel.SetSize(88, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The option texts repeat the list item texts above one for one, so adding a text
                ' to one of the two lists leaves the other list unchanged unless it is added there
                ' as well.
                items(95) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption(StringTable.GetResourceString(1056871), 5, 3361, 2332, 0, 0, 0)
                items(97) = panel.AddListOption(StringTable.GetResourceString(1056888), 5, 3361, 2332, 0, 0, 0)
                items(98) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' Heading 846438 opens the combo runs in every branch that has them, except
                ' 388/595, which uses 988145 for this heading.
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' SaveCursor records the panel position before the first combo run. RestoreCursor
                ' below returns to that point, and SetPosition then moves it, so the second run
                ' starts from the saved point moved by SetPosition rather than from wherever the
                ' first run ended.
                panel.SaveCursor()
                panel.SetSize(88, 140)
                ' Every combo in branches 380 and 381 passes 1132 as its last argument, and the
                ' second-to-last argument differs for each combo. Later branches use the shorter
                ' BuildControl form, which takes only the two texts.
                items(156) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 485, 1132)
                items(158) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(160) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' The second-to-last arguments 2264 to 2267 run consecutively for the four combos
                ' from here to slot 155.
                items(152) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1056871), StringTable.GetResourceString(1056909), 2264, 1132)
                items(153) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921686), StringTable.GetResourceString(921693), 2265, 1132)
                items(154) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921698), StringTable.GetResourceString(921705), 2266, 1132)
                items(155) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 2267, 1132)
                panel.RestoreCursor()
                ' The first value, 325 here, is 300 in branch 381; the third value, 140, matches
                ' the second value given to SetSize before the first run.
                panel.SetPosition(325, 47, 140)
                ' The second combo run uses consecutive codes 2268 to 2273, and its texts and
                ' codes are the same in branches 380 and 381.
                items(140) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(921710), 2268, 1132)
                items(141) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921725), StringTable.GetResourceString(921734), 2269, 1132)
                items(142) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921741), StringTable.GetResourceString(921750), 2270, 1132)
                items(143) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921757), StringTable.GetResourceString(921766), 2271, 1132)
                items(144) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921773), StringTable.GetResourceString(921782), 2272, 1132)
                items(145) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921789), StringTable.GetResourceString(921798), 2273, 1132)
            ' Branch 381 follows branch 380 step for step but changes the content. The first
            ' section uses Ratio_NE1 and COV ranges in place of the standard deviation block, the
            ' second section is 80 high instead of 250, and the first combo run has five controls
            ' instead of seven.
            Case 381
                panelTitle = StringTable.GetResourceString(878039)
                ' The count stays at 307, so items again has slots 0 to 307, and slot 307 is
                ' written by the second sub-heading.
                itemCount = 307
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(203, 270, True)
                '**************************************************************************************************************************************************************************
                items(1) = panel.BuildSummary(3, 2280, panel.FormatList(StringTable.GetResourceString(1056761), ""), 240)
                items(302) = panel.AddHeading(StringTable.GetResourceString(177716))
                ' The same list call as in branch 380, with 1 as the third argument instead of 3.
                items(6) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(921375), 1, 1008, 2101, "", 380)
                items(3) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 3585, "", 100)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(7) = panel.BuildRangeControl(Enums._RangeType.N_GE2, StringTable.GetResourceString(900310), StringTable.GetResourceString(322057), 309, 2102)
                items(294) = panel.AddHeading(StringTable.GetResourceString(824698))
                items(306) = panel.AddSubHeading(StringTable.GetResourceString(922543))
                ' Ratio_NE1 occurs only here. It sits under sub-heading 306, and the COV range
                ' below sits under sub-heading 307.
                items(4) = panel.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1056924), StringTable.GetResourceString(867905), 191, 3597)
                items(307) = panel.AddSubHeading(StringTable.GetResourceString(921992))
                ' Branch 382 builds the same COV range with 3595 instead of 3594.
                items(5) = panel.BuildRangeControl(Enums._RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 3594)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(80, 60)
                '**************************************************************************************************************************************************************************
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument is 46 again, matching items(46) two lines below.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddFormatControl()
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(163) = panel.AddFirstCheckBox()
                ' The first special check box goes to slot 163 here but to slot 162 in branch 380;
                ' the other four slots match.
                items(94) = panel.AddThirdCheckBox()
                items(305) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Four list items, with the four option calls below repeating the same texts in
                ' the same order.
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Texts 868819 and 900651 also appear as the first texts of combos 152 and 153
                ' further down.
                items(90) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                items(91) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddSmallButtons(2281, items, panel, 150)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150)
                '**************************************************************************************************************************************************************************
                items(18) = panel.AddAdjustmentOption()
                '**************************************************************************************************************************************************************************
                panel.SetSize(90, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(95) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                items(97) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                ' SetSize values here (90) differ from branch 380 (88), so the list options and
                ' first combo run are sized differently between the two branches.
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(90, 140)
                ' The second-to-last argument is 401 here and 485 in branch 380.
                items(156) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)
                ' Text 841731 lands in slot 154 here but in slot 158 in branch 380, so the same
                ' control does not keep the same index across branches.
                items(154) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(157) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(152) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 964, 1132)
                items(153) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900651), StringTable.GetResourceString(205269), 965, 1132)
                panel.RestoreCursor()
                ' SetPosition starts the second run at 300 rather than the 325 used in branch 380.
                panel.SetPosition(300, 47, 140)
                items(140) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(921710), 2268, 1132)
                items(141) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921725), StringTable.GetResourceString(921734), 2269, 1132)
                items(142) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921741), StringTable.GetResourceString(921750), 2270, 1132)
                items(143) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921757), StringTable.GetResourceString(921766), 2271, 1132)
                items(144) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921773), StringTable.GetResourceString(921782), 2272, 1132)
                items(145) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921789), StringTable.GetResourceString(921798), 2273, 1132)
            ' Branch 382 has a larger count and a two-group layout. It passes TwoGroupN to
            ' ParseFieldValues, uses AddPlainButtons, and holds two groups of a list control
            ' followed by range controls, each list built from joined resource strings.
            Case 382
                panelTitle = StringTable.GetResourceString(878039)
                ' A count of 342 gives slots 0 to 342; slot 342, the second list item below, is
                ' the highest one written.
                itemCount = 342
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(201, 270, True)
                '**************************************************************************************************************************************************************************
                part1 = StringTable.GetResourceString(948323)
                part2 = StringTable.GetResourceString(948354)
                part3 = StringTable.GetResourceString(976976)
                part4 = StringTable.GetResourceString(977023)
                part5 = StringTable.GetResourceString(977064)
                part6 = StringTable.GetResourceString(965688)
                ' The join puts separator resource 39637 between consecutive parts but not at
                ' either end. Six parts give part1, sep, part2, sep, part3, sep, part4, sep,
                ' part5, sep, part6, which is five separators.
                joinedText = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5 + StringTable.GetResourceString(39637) + part6
                ' This summary uses 5 as its first argument and 120 as its width, against 1 to 3
                ' and 150 to 240 in the other branches.
                items(1) = panel.BuildSummary(5, 2282, panel.FormatList(joinedText, ""), 120)
                items(302) = panel.AddHeading(StringTable.GetResourceString(977105))
                items(7) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1056951), StringTable.GetResourceString(878214), 190)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Alpha passes 1029 here, as in every later branch except 383.
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                ' This four-part join, resources 919854 to 933672, is the same as the one in
                ' branches 388/595 and 389.
                joinedText = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4
                ' The second text is prefix 841932 concatenated with the joined list. & and + both
                ' concatenate here because every operand is a String.
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joinedText, 325)
                ' Every NGroup and N_GE3 range passes 1794, Ratio_Alloc passes 1795 and Percent
                ' passes 1877. Only the last argument tells the six ranges of this group apart.
                items(6) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                ' This third join reads part1, part3, part4 and part5, which gives four parts.
                ' part2 still holds the value loaded for the previous join but is not read here.
                ' Branches 388/595 and 389 load 920061 into part2 and join five parts for the same
                ' control.
                part1 = StringTable.GetResourceString(920022)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                joinedText = part1 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & joinedText, 325)
                ' The second group repeats 1064 and 3284 from the first group, but uses 3285 and
                ' 3287 where the first used 3283 and 3289.
                items(320) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(306) = panel.AddHeading(StringTable.GetResourceString(1056974))
                ' FC0 occurs only in this branch. The list control in slot 326 just after it takes
                ' this range's label, 1056999, as its second text.
                items(2) = panel.BuildRangeControl(Enums._RangeType.FC0, StringTable.GetResourceString(1056999), StringTable.GetResourceString(89550), 973, 3600)
                panel.EndUpdate()
                items(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1057046), StringTable.GetResourceString(1056999), 120)
                panel.BeginUpdate()
                ' In the same way, FC1's label 1057069 is reused as the second text of list
                ' control 327.
                items(3) = panel.BuildRangeControl(Enums._RangeType.FC1, StringTable.GetResourceString(1057069), StringTable.GetResourceString(871349), 974, 3599)
                panel.EndUpdate()
                items(327) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1057116), StringTable.GetResourceString(1057069), 120)
                panel.BeginUpdate()
                ' A vertical spacer of 10 separates the FC block from the label and COV heading
                ' that follow.
                items(40) = panel.BuildVertSpacer(10)
                items(305) = panel.AddLabel(StringTable.GetResourceString(1057139))
                items(307) = panel.AddHeading(StringTable.GetResourceString(900514))
                items(4) = panel.BuildRangeControl(Enums._RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 3595)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(120, 60)
                '**************************************************************************************************************************************************************************
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 144 here matches items(144), the format control assigned two lines below.
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddFormatControl()
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(161) = panel.AddFirstCheckBox()
                ' The special check boxes use slots 161, 90, 341, 47 and 300 in this branch, and
                ' branches 388/595 and 389 use the same five slots.
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                panel.SetSize(120, 60)
                '**************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Eight list items against six list options below. The item and option sets share
                ' some texts but differ in count and content, so the two lists are not one-to-one
                ' in this branch.
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1057230), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                ' Slot 46 holds a list item here, while in branch 380 it holds the format control.
                ' Slot meanings are per branch.
                items(46) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' Same text box call as in branches 380 and 381.
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddPlainButtons(2283, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150, True)
                '**************************************************************************************************************************************************************************
                items(18) = panel.AddAdjustmentOption()
                panel.SaveCursor()
                '**************************************************************************************************************************************************************************
                panel.SetSize(120, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' Six list options. 846405 appears here but not among the list items above, and
                ' 920511, 903597 and 920478 appear among the items but not here.
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1057230), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(120, 140)
                ' This branch builds its combos with BuildControl and two texts only, without the
                ' per-combo code and the 1132 argument used in branches 380 and 381.
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                items(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(977180))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(977209))
                items(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' The second combo run starts at 325 with 60 as the middle value; branches 384 to
                ' 386 pass 110 or 90 there.
                panel.SetPosition(325, 60, 140)
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1057249), StringTable.GetResourceString(1057276))
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1057285), StringTable.GetResourceString(1057312))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))
            ' Branch 383 uses its own title, a smaller count, and only two panel sections, with no
            ' ParseFieldValues, button or adjustment calls. Its list controls carry value lists
            ' built here from resource strings and negated numbers, and FillVariableRow adds
            ' twenty rows.
            Case 383
                panelTitle = StringTable.GetResourceString(957412)
                ' A count of 160 gives slots 0 to 160. The highest slot written directly in this
                ' branch is 139; FillVariableRow also receives items.
                itemCount = 160
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panelHeight = 180
                ' The height is kept in a variable because it is reused: it sizes the first
                ' section, is passed as the last argument to several list and range controls, and
                ' sets the combo top below.
                panel.AddPanel(panelHeight, 270, True)
                ' This summary uses the five-argument form, with resource 1057321 passed directly
                ' instead of through FormatList.
                items(1) = panel.BuildSummary(0, 2541, 3655, StringTable.GetResourceString(1057321), 150)
                items(7) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(38) = panel.AddHeading(StringTable.GetResourceString(841678))
                ' Power passes 3598 here instead of the 2747 used by the other branches, and Alpha
                ' below passes 3641.
                items(5) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(920511), StringTable.GetResourceString(918124), 1286, 3598)
                items(4) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(1057360), StringTable.GetResourceString(841744), 311, 3641)
                items(39) = panel.AddHeading(StringTable.GetResourceString(1057387))
                ' Two Prop01 ranges share 336 and differ only in labels and in the last argument
                ' (3642 and 3643).
                items(2) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1057458), StringTable.GetResourceString(841744), 336, 3642)
                items(3) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1057499), StringTable.GetResourceString(1057540), 336, 3643)
                listA = StringTable.GetResourceString(1057549)
                For indexA = 111 To 130
                    ' Each pass appends the separator resource 71756, the negated index and the
                    ' separator again. indexA.ToString is parsed back by CDbl and negated, so the
                    ' first pass appends sep & "-111" & sep and the last appends sep & "-130" &
                    ' sep, giving twenty wrapped values.
                    listA &= StringTable.GetResourceString(71756) & (-CDbl(indexA.ToString)) & StringTable.GetResourceString(71756)
                Next
                ' listB wraps -141 to -160 the same way; it is used only inside groupList.
                listB = StringTable.GetResourceString(1057562)
                For indexB = 141 To 160
                    listB &= StringTable.GetResourceString(71756) & (-CDbl(indexB.ToString)) & StringTable.GetResourceString(71756)
                Next
                ' listC wraps -51 to -70, and listD below wraps -81 to -100.
                listC = StringTable.GetResourceString(1057575)
                For indexC = 51 To 70
                    listC &= StringTable.GetResourceString(71756) & (-CDbl(indexC.ToString)) & StringTable.GetResourceString(71756)
                Next
                listD = StringTable.GetResourceString(1057586)
                For indexD = 81 To 100
                    listD &= StringTable.GetResourceString(71756) & (-CDbl(indexD.ToString)) & StringTable.GetResourceString(71756)
                Next
                ' fullList is five segments, each opened by its own resource string and followed
                ' by a set of lists: C, D, A; then C, D; then C, D, A; then C, A; then D, A. listB
                ' never appears in it.
                fullList = StringTable.GetResourceString(1057597) & listC & listD & listA & StringTable.GetResourceString(1057616) & listC & listD & StringTable.GetResourceString(1057633) & listC &
                    listD & listA & StringTable.GetResourceString(1057658) & listC & listA & StringTable.GetResourceString(1057675) & listD & listA
                ' The result is used only as the list content of the list control in slot 26.
                secondValue = ComposeSecondValue()
                ' groupList is listB wrapped between resources 1057700 and 1057709. It feeds the
                ' list control in slot 6.
                groupList = StringTable.GetResourceString(1057700) & listB & StringTable.GetResourceString(1057709)
                items(40) = panel.AddHeading(StringTable.GetResourceString(1057716))
                ' comboWidth is shared by the three combos in slots 9 to 11, and listWidth by the
                ' list controls in slots 8 and 6.
                comboWidth = 80
                listWidth = 335
                ' The extended list form takes two more values after the width, here 0 and the
                ' section height of 180.
                items(26) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1057729), 1, 2536, 3644, secondValue, 60, 0, panelHeight)
                items(25) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(8) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1057764), 0, 2543, 3651, StringTable.GetResourceString(1057817), listWidth, 0, panelHeight)
                rowSpacing = 15
                ' comboTop is 180 below the panel's BaseTop. The first two combos share this top,
                ' and the third is placed at comboTop + 140, which is BaseTop + 320.
                comboTop = panel.BaseTop + panelHeight
                items(9) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975074), StringTable.GetResourceString(2681), 2544, 3654, "", comboWidth, comboTop, 35)
                items(10) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(9089), 2545, 3652, "", comboWidth, comboTop, 35)
                panel.EndUpdate()
                ' The third combo is the one built between EndUpdate and BeginUpdate, and it is
                ' the only combo placed at the lower top.
                items(11) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(25162), 2546, 3653, "", comboWidth, comboTop + 140, 35)
                panel.BeginUpdate()
                items(6) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1057860), 0, 2542, 3656, groupList, listWidth, 0, panelHeight)
                ' The full list gets the widest control, 400 against 335 for the other two lists.
                items(31) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1057911), 0, 2537, 3645, fullList, 400, 0, panelHeight)
                items(45) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(1057960), StringTable.GetResourceString(2681), 351, 3646, "", 0, 0, panelHeight)
                items(47) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(2696), 1936, 3647, "", 0, 0, panelHeight)
                ' FillVariableRow is called once for each row index from 1 to 20 with the same
                ' items array and panel. Each call runs after all first-section controls above, so
                ' whatever it adds comes after them in the panel.
                For rowIndex = 1 To 20
                    FillVariableRow(rowIndex, items, panel)
                Next
                '**************************************************************************************************************************************************************************
                panel.AddPanel(70, 60)
                '**************************************************************************************************************************************************************************
                items(34) = panel.AddHeading(StringTable.GetResourceString(845779))
                ' Two check boxes with the same 1 and 1032 arguments replace the single 847154
                ' check box that the other branches use.
                items(21) = panel.AddCheckBox(StringTable.GetResourceString(1058007), 1, 1032)
                items(19) = panel.AddCheckBox(StringTable.GetResourceString(1058060), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(23)
                panel.EndUpdate()
                ' The combo with empty first text and trailing 0, 235, 3 appears here in slot 23
                ' and in slot 46 in branches 384 to 386, each time between EndUpdate and
                ' BeginUpdate.
                items(23) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                items(33) = panel.AddFirstCheckBox()
                ' Special check boxes in this branch take slots 33, 75, 139, 22 and 35, none of
                ' which match the other branches.
                items(75) = panel.AddThirdCheckBox()
                items(139) = panel.AddExtraCheckBox()
                items(22) = panel.AddSecondCheckBox()
                items(35) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(18) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(17) = panel.AddListItem(StringTable.GetResourceString(1058109), 5, 3361, 2331, 0, 0, 0)
                ' These two list items pass 1 as the second argument where every other list item
                ' in the method passes 5.
                items(16) = panel.AddListItem(StringTable.GetResourceString(877439), 1, 3361, 2331, 0, 0, 0)
                items(15) = panel.AddListItem(StringTable.GetResourceString(1058124), 1, 3361, 2331, 0, 0, 0)
                items(36) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' The branch ends after this text control, with no button call and no third
                ' section.
                items(24) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
            ' Branch 384 adds a two-column label block beside the summary, an odds ratio tool, a
            ' List_42 control, an R2_GE0 range and a Percent range, and otherwise follows the
            ' one-group pattern of branch 380.
            Case 384
                panelTitle = StringTable.GetResourceString(878039)
                ' A count of 306 gives slots 0 to 306; slot 306 is written by the extra check box.
                itemCount = 306
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(160, 270, True)
                '**************************************************************************************************************************************************************************
                items(1) = panel.BuildSummary(2, 2561, panel.FormatList(StringTable.GetResourceString(1058133), ""), 160)
                ' The labels sit at left 485 and 485 + 95 = 580, each column with one row at -3
                ' and one at 17, so the two rows are 20 apart.
                labelLeft = 485
                items(31) = panel.AddLabel(StringTable.GetResourceString(1058230), labelLeft, -3, 0, 1)
                items(32) = panel.AddLabel(StringTable.GetResourceString(1053505), labelLeft, 17, 0, 1)
                items(34) = panel.AddLabel(StringTable.GetResourceString(1058253), labelLeft + 95, -3, 0, 1)
                items(35) = panel.AddLabel(StringTable.GetResourceString(1058268), labelLeft + 95, 17, 0, 1)
                items(99) = panel.AddHeading(StringTable.GetResourceString(177716))
                ' The same list call, with 1, 446, 1135 and width 110, appears in branches 385 and
                ' 386.
                items(7) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 1135, "", 110)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(90) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(91) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(6) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1027)
                ' This heading passes 570 as a second argument; branches 385 and 386 pass 570 to
                ' their sub-headings instead.
                items(94) = panel.AddHeading(StringTable.GetResourceString(994650), 570)
                items(2) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1058281), StringTable.GetResourceString(841744), 346, 3657)
                items(93) = panel.AddHeading(StringTable.GetResourceString(1058328))
                items(144) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                items(5) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1058363), StringTable.GetResourceString(1058386), 110)
                items(3) = panel.BuildRangeControl(Enums._RangeType.R2_GE0, StringTable.GetResourceString(1058431), StringTable.GetResourceString(994964), 346, 3658)
                ' The Ratio_GT0 range with 1058478, 444 and 3659 is built between EndUpdate and
                ' BeginUpdate here, while branch 385 builds the same call inside the update block,
                ' and branch 386 passes 3666 instead.
                panel.EndUpdate()
                items(10) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1058478), StringTable.GetResourceString(867905), 444, 3659)
                panel.BeginUpdate()
                items(95) = panel.AddHeading(StringTable.GetResourceString(1058523))
                ' The Percent range with 2563 and 3660 recurs in branches 385 and 386 in the same
                ' slot, 143.
                items(143) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(1058554), StringTable.GetResourceString(2696), 2563, 3660)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(90, 60)
                '**************************************************************************************************************************************************************************
                items(96) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 46 matches the combo assigned to items(46) two lines below.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(161) = panel.AddFirstCheckBox()
                items(92) = panel.AddThirdCheckBox()
                items(306) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(97) = panel.AddLastCheckBox()
                '***************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' 841731 leads the list items here, whereas branches 380 to 382 start with 841709.
                items(160) = panel.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1058109), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)
                items(98) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddSmallButtons(2547, items, panel, 150)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150)
                '**************************************************************************************************************************************************************************
                items(18) = panel.AddAdjustmentOption()
                '**************************************************************************************************************************************************************************
                panel.SetSize(90, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' Five options; 989261, 1058109 and 877439 repeat list item texts from above, in
                ' slots 164 to 166.
                items(149) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(164) = panel.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                items(165) = panel.AddListOption(StringTable.GetResourceString(1058109), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                ' The first combo run is sized 115 wide in branches 384 to 386, against 88 to 120
                ' in the earlier branches.
                panel.SetSize(115, 140)
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(995246), StringTable.GetResourceString(846552))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                panel.RestoreCursor()
                ' The middle value 110 here is 90 in branches 385 and 386.
                panel.SetPosition(325, 110, 140)
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943700), StringTable.GetResourceString(995285))
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(995316))
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1058593), StringTable.GetResourceString(1058622))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1058633), StringTable.GetResourceString(1058658))
            ' Branch 385 extends 384 with a wider label block, three Ratio_GT0 ranges each under
            ' its own sub-heading, and a second Percent range. It passes explicit field codes to
            ' ParseFieldValues.
            Case 385
                panelTitle = StringTable.GetResourceString(878039)
                ' A count of 170 gives slots 0 to 170; slot 170 is written by the extra check box.
                itemCount = 170
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(190, 270, True)
                '**************************************************************************************************************************************************************************
                items(1) = panel.BuildSummary(2, 2556, panel.FormatList(StringTable.GetResourceString(1058681), ""), 150)
                ' Labels sit at 400, 485 and 400 + 190 = 590. The first column has only the -3
                ' row, while the other two columns also have a row at 17.
                oddsLabelLeft = 400
                items(31) = panel.AddLabel(StringTable.GetResourceString(1058230), oddsLabelLeft, -3, 0, 1)
                items(32) = panel.AddLabel(StringTable.GetResourceString(1053505), oddsLabelLeft + 85, -3, 0, 1)
                items(33) = panel.AddLabel(StringTable.GetResourceString(1058792), oddsLabelLeft + 85, 17, 0, 1)
                items(34) = panel.AddLabel(StringTable.GetResourceString(1058253), oddsLabelLeft + 190, -3, 0, 1)
                items(35) = panel.AddLabel(StringTable.GetResourceString(1058268), oddsLabelLeft + 190, 17, 0, 1)
                items(100) = panel.AddHeading(StringTable.GetResourceString(177716))
                items(7) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 1135, "", 110)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(102) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(103) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(6) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1027)
                items(67) = panel.AddHeading(StringTable.GetResourceString(994650))
                ' This Prop01 call, with 1058821 and 3664, is the same in branch 386.
                items(2) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1058821), StringTable.GetResourceString(841744), 346, 3664)
                items(104) = panel.AddHeading(StringTable.GetResourceString(869850))
                items(144) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' Each Ratio_GT0 range below is preceded by its own sub-heading with 570 as the
                ' second argument.
                items(101) = panel.AddSubHeading(StringTable.GetResourceString(1058882), 570)
                items(10) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1058478), StringTable.GetResourceString(867905), 444, 3659)
                items(105) = panel.AddSubHeading(StringTable.GetResourceString(1058905), 570)
                items(29) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1058974), StringTable.GetResourceString(871349), 444, 3661)
                items(106) = panel.AddSubHeading(StringTable.GetResourceString(1059019), 570)
                items(30) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1059064), StringTable.GetResourceString(871349), 444, 3662)
                items(107) = panel.AddHeading(StringTable.GetResourceString(1059109))
                items(143) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(1058554), StringTable.GetResourceString(2696), 2563, 3660)
                ' The two Percent ranges share 2563 and differ in label and last argument (3660
                ' and 3663).
                items(142) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(1059132), StringTable.GetResourceString(2696), 2563, 3663)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(75, 60)
                '**************************************************************************************************************************************************************************
                items(77) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' Again 46, matching the combo in slot 46 built between the update pair.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                fieldIndexes.FirstCode = 85
                ' Together with FirstCode set just above, the three codes 85, 86 and 87 are the
                ' only fields assigned before the call. Branch 385 is the only caller of the
                ' ParseFieldValues overload that takes fieldIndexes ahead of items.
                fieldIndexes.ThirdCode = 86
                fieldIndexes.SixthCode = 87
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fieldIndexes, items, panel)
                '**************************************************************************************************************************************************************************
                items(161) = panel.AddFirstCheckBox()
                ' Special check box slots here are 161, 90, 170, 47 and 78.
                items(90) = panel.AddThirdCheckBox()
                items(170) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(78) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Text 1058622 also appears as the second text of combo 159 and as list option
                ' 164.
                items(160) = panel.AddListItem(StringTable.GetResourceString(1058622), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(943723), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)
                items(79) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' Same BuildTextControl call as in branches 383, 384 and 386.
                items(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddSmallButtons(2548, items, panel, 150)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150)
                '**************************************************************************************************************************************************************************
                items(18) = panel.AddAdjustmentOption()
                '*************************************************************************************************************************************************************************
                panel.SetSize(75, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The options repeat four list item texts from above plus 841709, which is also
                ' the fourth list item.
                items(149) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(164) = panel.AddListOption(StringTable.GetResourceString(1058622), 5, 3361, 2332, 0, 0, 0)
                items(165) = panel.AddListOption(StringTable.GetResourceString(943723), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(115, 140)
                ' The first run holds five combos here; branch 386 adds a sixth, slot 167.
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059171), StringTable.GetResourceString(846552))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059224), StringTable.GetResourceString(995285))
                panel.RestoreCursor()
                ' The second run starts at 325 with 90, as in branch 386.
                panel.SetPosition(325, 90, 140)
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1058593), StringTable.GetResourceString(1058622))
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059249), StringTable.GetResourceString(1059278))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059289), StringTable.GetResourceString(1059318))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1058633), StringTable.GetResourceString(1058658))
                items(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059329), StringTable.GetResourceString(1059354))
            ' Branch 386 mirrors 385 but uses a four-argument AddPanel with -1 before True, has
            ' four Ratio_GT0 ranges, puts its headings in slots 48 to 69 and 106, and adds combo
            ' 167. It calls the plain ParseFieldValues overload.
            Case 386
                panelTitle = StringTable.GetResourceString(878039)
                ' A count of 170 again, with slot 170 written by the extra check box.
                itemCount = 170
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(231, 270, -1, True)
                '**************************************************************************************************************************************************************************
                items(1) = panel.BuildSummary(2, 2557, panel.FormatList(StringTable.GetResourceString(1059377), ""), 150)
                ' The same label layout as in branch 385: columns at 400, 485 and 590.
                probitLabelLeft = 400
                items(31) = panel.AddLabel(StringTable.GetResourceString(1058230), probitLabelLeft, -3, 0, 1)
                items(32) = panel.AddLabel(StringTable.GetResourceString(1053505), probitLabelLeft + 85, -3, 0, 1)
                items(33) = panel.AddLabel(StringTable.GetResourceString(1058792), probitLabelLeft + 85, 17, 0, 1)
                items(34) = panel.AddLabel(StringTable.GetResourceString(1058253), probitLabelLeft + 190, -3, 0, 1)
                items(35) = panel.AddLabel(StringTable.GetResourceString(1058268), probitLabelLeft + 190, 17, 0, 1)
                items(66) = panel.AddHeading(StringTable.GetResourceString(177716))
                items(7) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 1135, "", 110)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(67) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(68) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(6) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1027)
                items(69) = panel.AddHeading(StringTable.GetResourceString(994650))
                items(2) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1058821), StringTable.GetResourceString(841744), 346, 3664)
                items(65) = panel.AddHeading(StringTable.GetResourceString(869850))
                items(144) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                items(48) = panel.AddSubHeading(StringTable.GetResourceString(1059478), 570)
                ' This first Ratio_GT0 range, with 1059545 and 3665, occurs only here.
                items(36) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1059545), StringTable.GetResourceString(867905), 444, 3665)
                items(49) = panel.AddSubHeading(StringTable.GetResourceString(1059616), 570)
                ' Slot 10 uses 3666 here against 3659 in branches 384 and 385. Slots 29 and 30
                ' keep 385's 3661 and 3662.
                items(10) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1058478), StringTable.GetResourceString(867905), 444, 3666)
                items(29) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1058974), StringTable.GetResourceString(871349), 444, 3661)
                items(106) = panel.AddSubHeading(StringTable.GetResourceString(1059687), 570)
                items(30) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1059064), StringTable.GetResourceString(871349), 444, 3662)
                items(56) = panel.AddHeading(StringTable.GetResourceString(1059109))
                items(143) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(1058554), StringTable.GetResourceString(2696), 2563, 3660)
                items(142) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(1059132), StringTable.GetResourceString(2696), 2563, 3663)
                '*************************************************************************************************************************************************************************
                panel.AddPanel(90, 60)
                '**************************************************************************************************************************************************************************
                items(59) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 46 matches the combo in slot 46 built between the update pair.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.BuildComboControl(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(170) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                ' The last special check box uses slot 58 here, against 78 in branch 385.
                items(58) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                items(20) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Text 989261 follows branch 384 here, while branch 385 uses 1058622 in this slot.
                items(160) = panel.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(943723), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)
                items(57) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddSmallButtons(2559, items, panel, 150)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150)
                '**************************************************************************************************************************************************************************
                items(18) = panel.AddAdjustmentOption()
                '**************************************************************************************************************************************************************************
                panel.SetSize(90, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The five options match branch 385's option slots but with 989261 in slot 164.
                items(149) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(164) = panel.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                items(165) = panel.AddListOption(StringTable.GetResourceString(943723), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(115, 140)
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059171), StringTable.GetResourceString(846552))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059224), StringTable.GetResourceString(995285))
                ' Combo 167 exists only in this branch, so slot 167 stays Nothing in branch 385.
                items(167) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059754), StringTable.GetResourceString(1059785))
                panel.RestoreCursor()
                ' The second run starts at 325 with 90, as in branch 385.
                panel.SetPosition(325, 90, 140)
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1058593), StringTable.GetResourceString(1058622))
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059249), StringTable.GetResourceString(1059278))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059289), StringTable.GetResourceString(1059318))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1058633), StringTable.GetResourceString(1058658))
                items(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1059329), StringTable.GetResourceString(1059354))
            ' Branch for 388 and 595 is a two-group layout like 382 but with an Unbounded and
            ' StdDevRange block. Two inner tests on procedureId choose one heading text and add
            ' slots 10 and 150 only for 595.
            Case 388, 595
                panelTitle = StringTable.GetResourceString(878039)
                ' A count of 342 gives slots 0 to 342, as in branch 382.
                itemCount = 342
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(160, 270, True)
                '**************************************************************************************************************************************************************************
                part1 = StringTable.GetResourceString(1059798)
                part4 = StringTable.GetResourceString(1059829)
                part5 = StringTable.GetResourceString(1059872)
                part6 = StringTable.GetResourceString(1059915)
                ' The parts are joined as part5, part6, part1, part4, so the order of the text is
                ' 1059872, 1059915, 1059798, 1059829 rather than the order they were loaded.
                joinedText = part5 + StringTable.GetResourceString(39637) + part6 + StringTable.GetResourceString(39637) + part1 + StringTable.GetResourceString(39637) + part4
                ' The same summary call is used in branch 389.
                items(1) = panel.BuildSummary(1, 2373, panel.FormatList(joinedText, ""), 230)
                ' 388 takes heading 977105, as branches 382 and 389 do; 595 takes 177716, as
                ' branches 380, 381 and 384 do.
                Select Case procedureId
                    Case 388
                        items(302) = panel.AddHeading(StringTable.GetResourceString(977105))
                    Case 595
                        items(302) = panel.AddHeading(StringTable.GetResourceString(177716))
                End Select
                items(7) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 218, "", 110)
                ' This list control is created only for 595. For 388, slot 10 keeps the Nothing it
                ' got from the ReDim.
                If procedureId = 595 Then
                    items(10) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(936580), StringTable.GetResourceString(922947), 150)
                End If
                ' Headings 277655 and 247586 go to slots 303 and 304 here, the reverse of the
                ' creation order used in the earlier branches.
                items(303) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(304) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                ' Same four-part join and list setup as in branch 382.
                joinedText = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joinedText, 325)
                items(6) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                ' Five parts this time, 920022 to 920148, which gives four separators.
                joinedText = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joinedText, 325)
                items(320) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddHeading(StringTable.GetResourceString(824698))
                ' Branch 389 builds this list with 610 and initial content 1060294 instead of 609
                ' and 1059954.
                items(31) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2372, 609, StringTable.GetResourceString(1059954), 110)
                items(295) = panel.AddSubHeading(StringTable.GetResourceString(118263))
                items(2) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(921225), StringTable.GetResourceString(21503), 1772, 2156)
                panel.EndUpdate()
                ' The list control's second text, 921225, repeats the label of the Unbounded range
                ' in slot 2 just above. Combo 151 further down repeats it too.
                items(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972774), StringTable.GetResourceString(921225), 110)
                panel.BeginUpdate()
                items(3) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(910529), StringTable.GetResourceString(2675), 1773, 2157)
                items(297) = panel.AddSubHeading(StringTable.GetResourceString(1060041))
                ' Slot 5's label 920682 is reused by list 325 below and by combo 160.
                items(5) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(920682), StringTable.GetResourceString(21503), 1793, 2155)
                panel.EndUpdate()
                items(325) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1060080), StringTable.GetResourceString(920682), 110)
                panel.BeginUpdate()
                items(305) = panel.AddSubHeading(StringTable.GetResourceString(819895))
                items(123) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                ' Branch 389 follows this with a second StdDevRange in slot 112.
                items(4) = panel.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(903577), StringTable.GetResourceString(21503), 1773, 3274)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(185, 60)
                '**************************************************************************************************************************************************************************
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 144 matches the format control in slot 144.
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddFormatControl()
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                panel.SetSize(135, 60)
                '**************************************************************************************************************************************************************************
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                ' Slot 342 is created before slot 20 here, while branch 382 creates 20 first.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1060101), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' BuildTextControl here, where branch 389 uses BuildControl.
                items(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddPlainButtons(1822, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150, True)
                '**************************************************************************************************************************************************************************
                items(290) = panel.AddAdjustmentOption()
                '**************************************************************************************************************************************************************************
                panel.SetSize(135, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The adjustment option above goes to slot 290 in branches 388/595 and 389, but to
                ' slot 18 everywhere else.
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1060101), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(988145))
                panel.SaveCursor()
                ' This combo run is sized 80 wide, and 70 in branch 389.
                panel.SetSize(80, 140)
                ' Only 595 gets combo 150. For 388, slot 150 stays Nothing, and the first run
                ' starts at slot 336.
                Select Case procedureId
                    Case 595
                        items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(946016), StringTable.GetResourceString(846552))
                End Select
                items(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' The second run starts at 300 with 60, as in branch 389.
                panel.SetPosition(300, 60, 140)
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' The combos in slots 153, 160, 151 and 152 reuse the range labels 903577, 920682,
                ' 921225 and 910529 from the first section as their second texts.
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920687), StringTable.GetResourceString(903577))
                items(160) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))
                panel.EndUpdate()
                ' As in branch 389, combo 151 is the one built between EndUpdate and BeginUpdate.
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975184), StringTable.GetResourceString(921225))
                panel.BeginUpdate()
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910506), StringTable.GetResourceString(910529))
            ' Branch 389 repeats the 388/595 layout with its own summary parts, heading slots 291
            ' and 295, a different list setup in slot 31, two StdDevRange ranges, and a six-combo
            ' first run without slot 150.
            Case 389
                panelTitle = StringTable.GetResourceString(878039)
                ' A count of 342 gives slots 0 to 342.
                itemCount = 342
                ReDim items(itemCount)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(160, 270, True)
                '**************************************************************************************************************************************************************************
                part1 = StringTable.GetResourceString(1060138)
                part5 = StringTable.GetResourceString(1060169)
                part6 = StringTable.GetResourceString(1060212)
                part7 = StringTable.GetResourceString(1060255)
                ' Joined as part6, part7, part1, part5, so the text order is 1060212, 1060255,
                ' 1060138, 1060169.
                joinedText = part6 + StringTable.GetResourceString(39637) + part7 + StringTable.GetResourceString(39637) + part1 + StringTable.GetResourceString(39637) + part5
                items(1) = panel.BuildSummary(1, 2373, panel.FormatList(joinedText, ""), 230)
                items(302) = panel.AddHeading(StringTable.GetResourceString(977105))
                items(7) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 218, "", 110)
                items(291) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(295) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                joinedText = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joinedText, 325)
                items(6) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                joinedText = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joinedText, 325)
                items(320) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddHeading(StringTable.GetResourceString(824698))
                ' 610 and 1060294 here, against 609 and 1059954 in branch 388/595.
                items(31) = panel.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2372, 610, StringTable.GetResourceString(1060294), 110)
                items(298) = panel.AddSubHeading(StringTable.GetResourceString(118263))
                items(2) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(921225), StringTable.GetResourceString(21503), 1772, 2156)
                panel.EndUpdate()
                ' The width is 105 here, against 110 for the same list in branch 388/595.
                items(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972774), StringTable.GetResourceString(921225), 105)
                panel.BeginUpdate()
                items(3) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(910529), StringTable.GetResourceString(2675), 1773, 2157)
                items(297) = panel.AddSubHeading(StringTable.GetResourceString(1060041))
                items(5) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(920682), StringTable.GetResourceString(21503), 1793, 2155)
                panel.EndUpdate()
                items(325) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1060080), StringTable.GetResourceString(920682), 110)
                panel.BeginUpdate()
                ' Sub-heading 909433 replaces 819895, and two StdDevRange ranges follow in slots 4
                ' and 112.
                items(305) = panel.AddSubHeading(StringTable.GetResourceString(909433))
                items(123) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                items(4) = panel.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(910580), StringTable.GetResourceString(21503), 1773, 3278)
                ' The labels of slots 4 and 112, 910580 and 910610, are reused as the second texts
                ' of combos 153 and 154.
                items(112) = panel.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(910610), StringTable.GetResourceString(21503), 1773, 3279)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(185, 60)
                '**************************************************************************************************************************************************************************
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 144 matches the format control in slot 144.
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddFormatControl()
                panel.BeginUpdate()
                '**************************************************************************************************************************************************************************
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                '**************************************************************************************************************************************************************************
                items(161) = panel.AddFirstCheckBox()
                ' Same special check box slots as in branches 382 and 388/595.
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                '**************************************************************************************************************************************************************************
                panel.SetSize(140, 60)
                '**************************************************************************************************************************************************************************
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1060101), 5, 3361, 2331, 0, 0, 0)
                ' 910272 replaces the 202501 used by branch 388/595 in this slot and in option
                ' 312.
                items(309) = panel.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' BuildControl text box, as in branches 380 to 382.
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                '**************************************************************************************************************************************************************************
                PanelBuilder.AddPlainButtons(1851, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                '**************************************************************************************************************************************************************************
                panel.AddPanel(170, 150, True)
                '**************************************************************************************************************************************************************************
                items(290) = panel.AddAdjustmentOption()
                '**************************************************************************************************************************************************************************
                panel.SetSize(135, 60)
                '**************************************************************************************************************************************************************************
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' Six options, with the same slots as branch 388/595.
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1060101), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                ' The first run holds six combos, from slot 336 to slot 155, sized 70 wide.
                panel.SetSize(70, 140)
                items(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                panel.RestoreCursor()
                ' The second run starts at 300 with 60.
                panel.SetPosition(300, 60, 140)
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' These two combos pair with the StdDevRange ranges in slots 4 and 112 through
                ' their second texts.
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910557), StringTable.GetResourceString(910580))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910587), StringTable.GetResourceString(910610))
                items(160) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))
                panel.EndUpdate()
                ' Combo 151 is built between EndUpdate and BeginUpdate, and its second text
                ' repeats range 2's label, 921225.
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975184), StringTable.GetResourceString(921225))
                panel.BeginUpdate()
                ' The last combo reuses range 3's label, 910529, as in branch 388/595.
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910506), StringTable.GetResourceString(910529))
        End Select
    End Sub

End Module
