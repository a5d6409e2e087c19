Imports Pass2023.Enums

''' <summary>
''' Lays out one input screen chosen by the code in ss by calling the builder d in a fixed order and
''' storing the value each call returns in a numbered slot of the string array w. Every recognised
''' code runs the same sequence. A first panel holds power, alpha, two list-box buttons with their
''' numeric ranges, and a block of ratio and correlation fields. A smaller panel follows with check
''' boxes and a pass-around screen built between EndUpdate and BeginUpdate, then list items, a text
''' box, plain buttons, and a last panel with list options and two columns of combo boxes. The seven
''' cases differ only in whether a few slots are filled and in some resource IDs and numeric
''' arguments. Slots are written by fixed index rather than appended, so a control keeps the same
''' position in w in every case that builds it.
''' </summary>
Module PageLayouts6
    ''' <summary>
    ''' All parameters are ByRef. sc, u and w come back replaced whenever a case matches, and d
    ''' carries builder state from one call to the next, so the order of calls inside a case is part
    ''' of the layout. When ss is none of 590, 591, 592, 593, 594, 598 or 599, no branch runs: sc, u
    ''' and w keep whatever the caller passed in, and d is not touched.
    ''' </summary>
    Public Sub BuildLayout(ByRef ss As Integer, ByRef sc As String, ByRef u As Integer, ByRef w() As String, ByRef d As PanelBuilder.PanelContext)

        ' The listed codes are not contiguous: 595, 596 and 597 have no Case and fall through
        ' exactly like any other unmatched value.
        Select Case ss

            ' Case 590 builds the w(302)/w(14) pair but leaves w(2), w(307), w(314) and w(151) as
            ' Nothing. It is the only case that opens the second combo-box column with w(159); the
            ' comments on the other cases describe how they depart from it.
            Case 590

                ' Every case assigns this same resource, so the caption returned in sc is
                ' identical for all seven screens and cannot be used to tell them apart.
                sc = StringTable.GetResourceString(878039)
                ' u is handed back as the upper bound of w, and 342 matches the highest index
                ' written anywhere below, w(342) from ColumnStats.
                u = 342
                ' VB sizes arrays by upper bound, so ReDim w(342) gives 343 slots, indices 0
                ' through 342; an assignment to w(343) or above would throw
                ' IndexOutOfRangeException. Without Preserve the old contents are dropped, and
                ' because w is ByRef the caller's variable now refers to this fresh array of
                ' Nothing entries. Slots a case never writes, such as w(0) in every case or w(2)
                ' here, stay Nothing.
                ReDim w(u)

                ' The first panel is opened with the True flag. The only later AddPanel call that
                ' omits this argument is AddPanel(185, 60), and the last panel passes True again.
                Call d.AddPanel(235, 270, True)

                ' r1 and r2 are the two entries of the list that feeds the summary control w(1).
                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                ' Entries are joined with resource 39637 as the separator, so two entries give one
                ' separator. The same separator builds the four-entry and five-entry lists below,
                ' which need three and four separators.
                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                ' The joined string first goes through FormatList with an empty second argument.
                ' BuildSummary receives FormatList's result, not r, along with 1, 3006 and 160.
                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                ' w(88) and w(89) are built with identical arguments except their text and the
                ' third value: -3 for the first and 17 for the second. Those two numbers are the
                ' only placement difference between them.
                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                ' The heading w(302) and the ListBox2 button w(14) after it are built only in
                ' cases 590, 591, 594 and 598; in 592, 593 and 599 both slots remain Nothing.
                w(302) = d.Functions(StringTable.GetResourceString(977105))

                ' Unlike the later ListBox2 buttons, w(14) gets an empty item string and a
                ' trailing 240. Its fourth and fifth arguments, 3051 and 4264 here, differ in each
                ' case that builds it (3042/4246, 3056/4273, 3053/4269), while the label resource
                ' and the 0 stay the same.
                w(14) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3051, 4264, "", 240)
                ' Resource 277655, given to this heading, is also the second argument of the
                ' w(159) combo box further down, so editing that string changes both places.
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                ' The power range shares its label resource 841709 with the list item w(20), the
                ' list option w(21) and the combo box w(159). Its numeric pair 1286, 2747 is used
                ' by no other call in the method.
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Likewise, the alpha label 841731 is reused for w(308), w(310) and w(155), so all
                ' four controls show the same text.
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                ' w(293) is the heading built just before the first list-box button and its group
                ' of size and allocation ranges.
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                ' w0 to w3 are the four entries for w(313). They are only temporaries and are
                ' reassigned before w(323).
                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                ' r is reused. This assignment replaces the two-entry list from above, which is no
                ' longer needed once w(1) exists, with four entries joined by three separators.
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                ' w(313) and w(323) share the ListBox2 type, the label resource 1115978, the 0 and
                ' the trailing 340. They differ in the numeric pair, 3022/4201 here against
                ' 3021/4202, and in the list they receive.
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                ' The ranges in this first group mostly share 1794 and second resource 2701. Each
                ' final argument (4203, 4210, 4205, 4204, 4208, 4209) is distinct within the
                ' group.
                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                ' w(317) uses label resource 1116070 and final argument 4210, and w(320) in the
                ' second group repeats both exactly.
                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                ' w(117) likewise has the same arguments as w(321) further down: label 1116129 and
                ' final value 4205.
                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                ' The allocation range switches to Ratio_Alloc with 1795 and second resource
                ' 89550, instead of the 1794/2701 pair used by the NGroup fields around it.
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                ' N_GE3 is a separate range type from NGroup, although it keeps the same 1794 and
                ' 2701 arguments and only its final 4208 differs.
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                ' The two percent fields, this one and w(328), are the only ones passed 1877 and
                ' resource 2696.
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                ' w0 to w3 are overwritten and w4 is added, giving five entries for the second
                ' list-box button.
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                ' Five entries joined by four separators replace the four-entry list in r, which
                ' w(313) has already consumed.
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                ' w(323) is built after the first group of ranges. In call order, the second group
                ' follows this button just as the first group follows w(313).
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                ' w(320) and w(321) are built with exactly the same arguments as w(317) and
                ' w(117), label resources and final values included; only the slots they are
                ' stored in tell them apart.
                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                ' w(322) takes final argument 4206, where w(118) in the first group takes 4204.
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                ' w(328) takes 4207 against 4209 for w(330). This second group has no N_GE3
                ' counterpart to w(329).
                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                ' w(4) uses the IntegerRange2To100 type with resource 9731. It follows both
                ' list-box groups and keeps the 1794 value they share.
                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                ' The text heading w(294) is 1117716 only in case 590. Cases 591 to 593 use
                ' 1118191, and cases 594, 598 and 599 use 1118282.
                w(294) = d.Text(StringTable.GetResourceString(1117716))
                ' In case 590 no w(2) comes before w(5). The final argument of w(5) differs in
                ' every case (4265 here; 4260, 4266, 4268, 4274, 4271 and 4276 in the others),
                ' while 1115631 and 959 are constant.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4265)
                ' w(297) is 1117805 in cases 590 to 593 and 1118353 in 594, 598 and 599. This
                ' follows the same split as the label of w(3) just below.
                w(297) = d.Text(StringTable.GetResourceString(1117805))
                ' w(3) is the only ratio field passed 961 rather than 959 or 960. Its label
                ' 1117854 and final 4261 belong to cases 590 to 593, while the other three use
                ' 1118382 and 4272.
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)

                ' The block under w(298) is the same in every case apart from the second resource
                ' of w(7), w(30) and w(31).
                w(298) = d.Text(StringTable.GetResourceString(825446))
                ' w(7) and w(30) take final arguments 4263 and 4262 in all cases. Their second
                ' resource is 89543 here, 937544 in 593 and 89536 in 599.
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
                ' w(295) heads the single correlation field that closes the first panel.
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                ' w(31) is the only field with Corr_LE_Abs1. Its second resource is 89543 here and
                ' in most cases, and 867734 in 593 and 599.
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4244)
                ' A second, smaller panel starts here. It is opened without the third argument
                ' passed to the other two AddPanel calls.
                Call d.AddPanel(185, 60)

                ' w(296) heads the first check box, which is added with 1 and 1032.
                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 144 is the same number as the slot w(144) that PassAround_Screen
                ' fills two calls later.
                w(28) = d.AddNumberedCheckBox(144)
                ' PassAround_Screen is the one call in each case placed after EndUpdate and before
                ' BeginUpdate. Moving it across either of those lines changes the state d is in
                ' when it runs.
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                ' No EndUpdate follows this BeginUpdate in the method, so every case ends with
                ' BeginUpdate as the last update call made on d.
                Call d.BeginUpdate()

                ' ParseFieldValues receives w as it stands: slots written above, including w(144),
                ' are filled, and those for the controls below are still Nothing, so moving this
                ' call changes what it sees. Every case passes TwoGroupN, so the procedure type
                ' never varies with ss.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                ' The three check boxes are created in the order first, third, second, with
                ' ColumnStats between the third and the second.
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                ' w(342) is the top slot allowed by u, so nothing after this could use a larger
                ' index without raising u as well.
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                ' w(300) heads the list items that follow.
                w(300) = d.Functions_Worksheet()

                ' SaveCursor before SetSize is paired with the RestoreCursor after the first
                ' column. The list items, the list options and the combo boxes each follow this
                ' save, size, add, restore, position pattern.
                Call d.SaveCursor()
                ' SetSize(65, 60) is shared by the list-item and list-option blocks; the combo
                ' boxes later use SetSize(70, 140).
                Call d.SetSize(65, 60)

                ' Every list item is built with 5, 3361, 2331 and three zeros, so only the label
                ' resource changes. Several labels, such as 841709, 868819 and 883124, are also
                ' combo-box labels below. In case 590 the first column has four items because the
                ' 870509 item, stored in w(307) elsewhere, is not built.
                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                ' RestoreCursor returns to the point saved before the first column, and
                ' SetPosition then starts the second. Its last argument, 60, is the same value as
                ' the second argument of the SetSize above, just as 140 is in the combo-box block.
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                ' The second column always holds five items: 846370, 1116406, 1118131 (1118431 in
                ' 594, 598 and 599), 1118142 and 1118153.
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                w(324) = d.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                ' w(301) heads a single TextBox2 control.
                w(301) = d.Functions(StringTable.GetResourceString(846160))

                ' BuildControl takes two resources here, 846181 and 846192, together with 510, 0
                ' and 80.
                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddPlainButtons receives w and d themselves rather than returning a slot, along
                ' with 150 and PassSectionKind.Code1. Its first argument is 3052 in case 590, 3046
                ' in 591 to 593, 3057 in 594, and 3054 in 598 and 599.
                Call PanelBuilder.AddPlainButtons(3052, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The third and last panel opens with True, like the first.
                Call d.AddPanel(170, 150, True)
                ' w(290) is the only Scores call in a case, made before the list options.
                w(290) = d.Scores()

                ' The list options copy the list items one for one: same labels in the same order
                ' and the same column break, with 2332 in place of 2331. The item/option slot
                ' pairs are w(20)/w(21), w(308)/w(310), w(307)/w(314), w(316)/w(315),
                ' w(327)/w(319), w(145)/w(339), w(331)/w(340), w(324)/w(311), w(325)/w(312) and
                ' w(326)/w(318). Every case keeps both blocks in step.
                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' As with the items, the cursor is restored and moved to 210, 140, 60 for a second
                ' column of five options.
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                w(311) = d.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                ' w(19) heads the combo boxes. The save and restore around their first column
                ' follow the same pattern, with SetSize(70, 140) instead.
                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                ' Every combo box is ComboBox2 with a trailing 1132, and each takes a label
                ' resource, a second resource and its own number. The numbers in this column,
                ' 3034, 1853, 406, 407, 1856, 3023 and 395, are the same in every case.
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                ' In case 590 the first combo column ends with w(155), giving seven controls; the
                ' other cases add w(159) after it to make eight.
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                Call d.RestoreCursor()
                ' SetPosition(300, 60, 140) swaps the last two values relative to the list
                ' columns' SetPosition(210, 140, 60), matching the swap from SetSize(65, 60) to
                ' SetSize(70, 140).
                Call d.SetPosition(300, 60, 140)
                ' Only case 590 opens the second combo column with w(159). The other cases put it
                ' at the end of the first column and, except 594, open this column with w(151)
                ' instead.
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                ' w(152) uses 1118131, 1118164 and 3047 here and in 591 to 593, and 1118431,
                ' 1118442 and 3055 in 594, 598 and 599.
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                ' The combo box w(153) is built last in every case, with 975102, 178762 and 3013
                ' identical across all seven.
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 591 matches 590 except in these points. w(14) gets 3042/4246 and w(294) uses
            ' 1118191. w(2) is added as a Ratio_GT0 field, and w(5) ends with 4260. The 870509
            ' controls w(307), w(314) and w(151) are built, w(159) moves into the first combo
            ' column, and AddPlainButtons gets 3046.
            Case 591

                ' Each case sets the same caption and bound and replaces w with a fresh 343-slot
                ' array before any control is built.
                sc = StringTable.GetResourceString(878039)
                u = 342
                ReDim w(u)

                Call d.AddPanel(235, 270, True)

                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                w(302) = d.Functions(StringTable.GetResourceString(977105))

                ' This case's w(14) numeric pair is 3042, 4246; the rest of its arguments match
                ' case 590.
                w(14) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3042, 4246, "", 240)
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                ' Heading 1118191 is shared with cases 592 and 593.
                w(294) = d.Text(StringTable.GetResourceString(1118191))
                ' w(2) here is Ratio_GT0 with 1115881, 990384, 960 and 4259. Case 598 uses the
                ' same type and resources with 4270, while 592 and 599 use Ratio_GT1 and 593 uses
                ' Ratio_LT1. Its 960 sets it apart from the 959 of w(5).
                w(2) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4259)
                ' w(5) ends with 4260 in this case and otherwise matches 590.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4260)
                w(297) = d.Text(StringTable.GetResourceString(1117805))
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)

                w(298) = d.Text(StringTable.GetResourceString(825446))
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4244)
                Call d.AddPanel(185, 60)

                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                w(28) = d.AddNumberedCheckBox(144)
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                Call d.BeginUpdate()

                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                w(300) = d.Functions_Worksheet()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' w(307) is the 870509 item that is absent in 590 and 594. It sits between the
                ' alpha and 868819 items, making the first column five long.
                w(307) = d.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                w(324) = d.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                w(301) = d.Functions(StringTable.GetResourceString(846160))

                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddPlainButtons gets 3046, the value shared with 592 and 593.
                Call PanelBuilder.AddPlainButtons(3046, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                Call d.AddPanel(170, 150, True)
                w(290) = d.Scores()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' w(314) is the option matching item w(307), in the same position in its column.
                w(314) = d.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                w(311) = d.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Here w(159) ends the first combo column, which is eight controls long, instead
                ' of starting the second.
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Call d.RestoreCursor()
                Call d.SetPosition(300, 60, 140)
                ' w(151) uses 870509, 1073082 and 3016 and opens a second column of seven
                ' controls.
                w(151) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 592 drops w(302) and w(14) entirely, uses Ratio_GT1 for w(2) and second
            ' resource 21503 for w(5), and otherwise follows 591, including the 870509 controls
            ' and the 3046 plain-button argument.
            Case 592

                sc = StringTable.GetResourceString(878039)
                u = 342
                ReDim w(u)

                Call d.AddPanel(235, 270, True)

                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                ' Without w(302) and w(14), the first Functions call here is w(303), so d receives
                ' two fewer calls than in 591 before the power range.
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                ' Same heading resource as cases 591 and 593.
                w(294) = d.Text(StringTable.GetResourceString(1118191))
                ' Ratio_GT1 with 1115686, 871349, 960 and 4253; case 599 uses the same settings
                ' with 4275.
                w(2) = d.Ranges(_RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(871349), 960, 4253)
                ' w(5) here takes second resource 21503, where most cases pass 89543; only this
                ' case and 599 use it. The final argument is 4266.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(21503), 959, 4266)
                w(297) = d.Text(StringTable.GetResourceString(1117805))
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)

                w(298) = d.Text(StringTable.GetResourceString(825446))
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4244)
                Call d.AddPanel(185, 60)

                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                w(28) = d.AddNumberedCheckBox(144)
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                Call d.BeginUpdate()

                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                w(300) = d.Functions_Worksheet()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The 870509 item is present, as in every case except 590 and 594.
                w(307) = d.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                w(324) = d.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                w(301) = d.Functions(StringTable.GetResourceString(846160))

                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 3046, as in cases 591 and 593.
                Call PanelBuilder.AddPlainButtons(3046, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                Call d.AddPanel(170, 150, True)
                w(290) = d.Scores()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' Option w(314) pairs with item w(307), as in 591.
                w(314) = d.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                w(311) = d.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' w(159) ends the first combo column, as in 591.
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Call d.RestoreCursor()
                Call d.SetPosition(300, 60, 140)
                ' w(151) opens the second combo column with the 870509 label.
                w(151) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 593 follows 592's layout, again without w(302) and w(14). It uses Ratio_LT1 for
            ' w(2) and different second resources for w(7), w(30) and w(31).
            Case 593

                sc = StringTable.GetResourceString(878039)
                u = 342
                ReDim w(u)

                Call d.AddPanel(235, 270, True)

                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                ' As in 592, no w(302) or w(14) is built before this heading.
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                w(294) = d.Text(StringTable.GetResourceString(1118191))
                ' This is the only Ratio_LT1 field in the method, with 1115759, 911985, 960 and
                ' 4267.
                w(2) = d.Ranges(_RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(911985), 960, 4267)
                ' w(5) keeps 89543 here and ends with 4268.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4268)
                w(297) = d.Text(StringTable.GetResourceString(1117805))
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)

                w(298) = d.Text(StringTable.GetResourceString(825446))
                ' w(7) and w(30) take second resource 937544, which is found only in this case.
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(937544), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(937544), 959, 4262)
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                ' w(31) takes 867734, a resource shared with case 599.
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(867734), 959, 4244)
                Call d.AddPanel(185, 60)

                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                w(28) = d.AddNumberedCheckBox(144)
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                Call d.BeginUpdate()

                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                w(300) = d.Functions_Worksheet()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' w(307) is built as in 591 and 592.
                w(307) = d.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                w(324) = d.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                w(301) = d.Functions(StringTable.GetResourceString(846160))

                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 3046 again; cases after this one use other values.
                Call PanelBuilder.AddPlainButtons(3046, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                Call d.AddPanel(170, 150, True)
                w(290) = d.Scores()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' w(314) pairs with w(307), as in 591.
                w(314) = d.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                w(311) = d.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' w(159) ends the first combo column.
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Call d.RestoreCursor()
                Call d.SetPosition(300, 60, 140)
                ' w(151) opens the second column with the 870509 label.
                w(151) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 594 is the only case after 590 that builds no 870509 controls, so w(307),
            ' w(314) and w(151) stay Nothing. It also switches to the 1118282/1118353/1118382 text
            ' set and to 1118431 for w(324), w(311) and w(152), and gives AddPlainButtons 3057.
            Case 594

                sc = StringTable.GetResourceString(878039)
                u = 342
                ReDim w(u)

                Call d.AddPanel(235, 270, True)

                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                w(302) = d.Functions(StringTable.GetResourceString(977105))
                ' w(14) numeric pair 3056, 4273.
                w(14) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3056, 4273, "", 240)
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                ' Heading 1118282 is shared with cases 598 and 599.
                w(294) = d.Text(StringTable.GetResourceString(1118282))
                ' As in 590, no w(2) comes before w(5); here w(5) ends with 4274.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4274)
                ' w(297) is 1118353, and w(3) below takes label 1118382 with final 4272; cases
                ' 594, 598 and 599 share these values.
                w(297) = d.Text(StringTable.GetResourceString(1118353))
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

                w(298) = d.Text(StringTable.GetResourceString(825446))
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4244)
                Call d.AddPanel(185, 60)

                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                w(28) = d.AddNumberedCheckBox(144)
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                Call d.BeginUpdate()

                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                w(300) = d.Functions_Worksheet()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                ' Only four items come before the column break, because the 870509 item is not
                ' built here.
                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                ' w(324) uses 1118431 from this case on, in place of 1118131.
                w(324) = d.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                w(301) = d.Functions(StringTable.GetResourceString(846160))

                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 3057 appears only in this case.
                Call PanelBuilder.AddPlainButtons(3057, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                Call d.AddPanel(170, 150, True)
                w(290) = d.Scores()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                ' The options mirror the four-item first column, with no w(314).
                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                ' Option w(311) switches to 1118431 together with its item w(324).
                w(311) = d.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' w(159) ends the first column even though, unlike 591 to 593, there is no w(151)
                ' to start the second.
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Call d.RestoreCursor()
                Call d.SetPosition(300, 60, 140)
                ' The second column here starts with w(160) and holds six combo boxes.
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                ' w(152) uses 1118431, 1118442 and 3055 instead of 1118131, 1118164 and 3047.
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 598 combines 591's w(2) settings (Ratio_GT0, 1115881, 990384) with 594's text
            ' and 1118431 resources. It restores the 870509 controls and gives w(14) 3053/4269 and
            ' AddPlainButtons 3054.
            Case 598

                sc = StringTable.GetResourceString(878039)
                u = 342
                ReDim w(u)

                Call d.AddPanel(235, 270, True)

                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                w(302) = d.Functions(StringTable.GetResourceString(977105))
                ' w(14) numeric pair 3053, 4269.
                w(14) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3053, 4269, "", 240)
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                w(294) = d.Text(StringTable.GetResourceString(1118282))
                ' The same as 591's w(2) apart from the final 4270.
                w(2) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4270)
                ' w(5) ends with 4271.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4271)
                w(297) = d.Text(StringTable.GetResourceString(1118353))
                ' w(3) takes 1118382 and 4272, as in 594 and 599.
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

                w(298) = d.Text(StringTable.GetResourceString(825446))
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4244)
                Call d.AddPanel(185, 60)

                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                w(28) = d.AddNumberedCheckBox(144)
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                Call d.BeginUpdate()

                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                w(300) = d.Functions_Worksheet()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The 870509 item is present again, unlike in 594.
                w(307) = d.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                w(324) = d.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                w(301) = d.Functions(StringTable.GetResourceString(846160))

                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 3054, shared with case 599.
                Call PanelBuilder.AddPlainButtons(3054, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                Call d.AddPanel(170, 150, True)
                w(290) = d.Scores()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' Option w(314) pairs with item w(307).
                w(314) = d.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                w(311) = d.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Call d.RestoreCursor()
                Call d.SetPosition(300, 60, 140)
                ' w(151) opens the second combo column, which has seven controls here against six
                ' in 594.
                w(151) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                ' w(152) uses the 1118431, 1118442, 3055 set, as in 594.
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 599 takes 592's w(2) and w(5) settings (Ratio_GT1, resource 21503) and its lack
            ' of w(302)/w(14), plus the 594/598 text and 1118431 resources. It has its own second
            ' resources, 89536 for w(7) and w(30) and 867734 for w(31), and gives AddPlainButtons
            ' 3054 as in 598.
            Case 599

                sc = StringTable.GetResourceString(878039)
                u = 342
                ReDim w(u)

                Call d.AddPanel(235, 270, True)

                Dim r1 As String = StringTable.GetResourceString(1116519)
                Dim r2 As String = StringTable.GetResourceString(1116546)

                Dim r As String = r1 & StringTable.GetResourceString(39637) & r2

                w(1) = d.BuildSummary(1, 3006, d.FormatList(r, ""), 160)

                w(88) = d.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                w(89) = d.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                ' No w(302) or w(14) is built, as in 592 and 593.
                w(303) = d.Functions(StringTable.GetResourceString(277655))
                w(304) = d.Functions(StringTable.GetResourceString(247586))
                w(292) = d.Functions(StringTable.GetResourceString(841678))
                w(9) = d.Ranges(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                w(8) = d.Ranges(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                w(293) = d.Functions(StringTable.GetResourceString(301357))

                Dim w0 As String = StringTable.GetResourceString(919854)
                Dim w1 As String = StringTable.GetResourceString(933600)
                Dim w2 As String = StringTable.GetResourceString(933635)
                Dim w3 As String = StringTable.GetResourceString(933672)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3
                w(313) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, r, 340)

                w(6) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)

                w(317) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)

                w(117) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(118) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                w(329) = d.Ranges(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                w(330) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
                w0 = StringTable.GetResourceString(920022)
                w1 = StringTable.GetResourceString(920061)
                w2 = StringTable.GetResourceString(920090)
                w3 = StringTable.GetResourceString(920119)
                Dim w4 As String = StringTable.GetResourceString(920148)
                r = w0 & StringTable.GetResourceString(39637) & w1 & StringTable.GetResourceString(39637) & w2 & StringTable.GetResourceString(39637) & w3 & StringTable.GetResourceString(39637) & w4
                w(323) = d.Button(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, r, 340)

                w(320) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                w(321) = d.Ranges(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                w(322) = d.Ranges(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)

                w(328) = d.Ranges(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                w(4) = d.Ranges(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
                w(305) = d.Functions(StringTable.GetResourceString(824698))
                w(294) = d.Text(StringTable.GetResourceString(1118282))
                ' Ratio_GT1 with the 592 resources and final value 4275.
                w(2) = d.Ranges(_RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(871349), 960, 4275)
                ' Resource 21503 again, with final 4276, the last of the seven distinct w(5)
                ' values.
                w(5) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(21503), 959, 4276)
                w(297) = d.Text(StringTable.GetResourceString(1118353))
                w(3) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

                w(298) = d.Text(StringTable.GetResourceString(825446))
                ' 89536 as the second resource of w(7) and w(30) appears only in this case.
                w(7) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89536), 959, 4263)
                w(30) = d.Ranges(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89536), 959, 4262)
                w(295) = d.Text(StringTable.GetResourceString(1118005))
                ' 867734 is shared with case 593.
                w(31) = d.Ranges(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(867734), 959, 4244)
                Call d.AddPanel(185, 60)

                w(296) = d.Functions(StringTable.GetResourceString(845779))
                w(11) = d.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                w(28) = d.AddNumberedCheckBox(144)
                Call d.EndUpdate()
                w(144) = d.PassAround_Screen()

                Call d.BeginUpdate()

                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, w, d)
                w(161) = d.AddFirstCheckBox()
                w(90) = d.AddThirdCheckBox()
                w(342) = d.ColumnStats()
                w(47) = d.AddSecondCheckBox()
                w(300) = d.Functions_Worksheet()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(20) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                w(308) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The 870509 item is present, giving a five-item first column.
                w(307) = d.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                w(316) = d.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                w(327) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(145) = d.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                w(331) = d.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                w(324) = d.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                w(325) = d.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                w(326) = d.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

                w(301) = d.Functions(StringTable.GetResourceString(846160))

                w(13) = d.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 3054, as in 598.
                Call PanelBuilder.AddPlainButtons(3054, w, d, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                Call d.AddPanel(170, 150, True)
                w(290) = d.Scores()

                Call d.SaveCursor()
                Call d.SetSize(65, 60)

                w(21) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                w(310) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                w(314) = d.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                w(315) = d.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                w(319) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                Call d.RestoreCursor()
                Call d.SetPosition(210, 140, 60)
                w(339) = d.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                w(340) = d.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                w(311) = d.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
                w(312) = d.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                w(318) = d.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

                w(19) = d.Functions(StringTable.GetResourceString(846438))
                Call d.SaveCursor()
                Call d.SetSize(70, 140)
                w(150) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                w(336) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                w(157) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                w(158) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                w(337) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                w(338) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                w(155) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                w(159) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                Call d.RestoreCursor()
                Call d.SetPosition(300, 60, 140)
                ' w(151) opens the second combo column with the 870509 label.
                w(151) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                w(160) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
                w(152) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
                w(154) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                w(156) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                w(162) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
                ' w(153) closes the last case. Because w was sized to 342 up front and filled by
                ' fixed index, no count or trimming follows.
                w(153) = d.ComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

        End Select

    End Sub

End Module
