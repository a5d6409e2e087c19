' Fills a caller's slot array with panel controls for one of three procedure codes (22, 23 or 24).
' Each control is built through one shared PanelBuilder.PanelContext, and its text is looked up by
' numeric id from StringTable. The three branches make the same sequence of calls and differ in a
' handful of sizes, ids, range types and resource strings, so a layout change in one branch
' usually has to be repeated in the other two. All results go back through ByRef parameters: the
' caption, the slot count, the resized array and the panel. Each control is written to a fixed
' slot index, not the next free one, so slot numbers do not follow call order.
Imports Pass2023

Module RowTableBuilder
    ''' <summary>
    ''' Only procedure is read. Caption, itemCount and items are replaced only when procedure is 22,
    ''' 23 or 24. For any other value no Case matches, so the caller's caption, count and array come
    ''' back as passed and panel receives no calls.
    ''' </summary>
    Public Sub BuildRows(ByRef procedure As Integer, ByRef caption As String, ByRef itemCount As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Scratch strings are reused within a branch to assemble multi-part list text. Combined is
        ' rebuilt before each use, and part5 is only needed for the five-part list.
        Dim combined, part1, part2, part3, part4, part5 As String

        ' Each Case runs the whole layout top to bottom, and the order of calls on panel is the
        ' order controls are added. Moving a call therefore moves its control, even though its
        ' slot index stays the same.
        Select Case procedure
            Case 22
                caption = StringTable.GetResourceString(878039)
                ' 342 is the highest slot index this branch writes (items(342) is a list item
                ' further down), so the count also serves as the upper bound for ReDim.
                itemCount = 342
                ' ReDim without Preserve drops whatever array the caller passed and creates
                ' indices 0 through 342, 343 slots in all. Slot 0 and every index not assigned
                ' below stay Nothing, so the array is sparse.
                ReDim items(itemCount)
                ' Opens the first panel before any control is built. The first argument is 280
                ' here, 252 in case 23 and 247 in case 24; 270 and True are the same in all
                ' branches.
                panel.AddPanel(280, 270, True)
                part1 = StringTable.GetResourceString(1020974)
                part2 = StringTable.GetResourceString(240032)
                ' Joins two looked-up strings with resource 39637 between them. The same separator
                ' id joins every multi-part list in this module, so parts A and B give A + sep +
                ' B.
                combined = part1 + StringTable.GetResourceString(39637) + part2
                ' Slot 1 holds the summary built from the formatted list. The second argument is
                ' 1997 here and 1998 and 1999 in the other branches; the last is 295 here against
                ' 270 in both others.
                items(1) = panel.BuildSummary(1, 1997, panel.FormatList(combined, ""), 295)
                ' A label is built in its own slot (309) just before the control it precedes
                ' (308). These pairs recur throughout, and the two slot numbers of a pair need not
                ' be adjacent.
                items(309) = panel.AddLabel(StringTable.GetResourceString(1022779))
                ' Slot 308's label id (1023996) differs in each branch, while its second text id
                ' 1022855 and the 240 are shared.
                items(308) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1023996), StringTable.GetResourceString(1022855), 240)
                items(302) = panel.AddLabel(StringTable.GetResourceString(1017482))
                items(7) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1023193), StringTable.GetResourceString(1022202), 120)
                items(292) = panel.AddLabel(StringTable.GetResourceString(1012526))
                ' Range controls take a range type, a label id, a second text id and two numbers.
                ' The first number is shared among related controls (518 for CL here, 1794 for
                ' every NGroup and N_GE3 control). The last changes per control and often per
                ' branch: 2976 here, 2984 in case 23 and 2988 in case 24.
                items(8) = panel.BuildRangeControl(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2976)
                items(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                ' Four parts give three separators: A + sep + B + sep + C + sep + D.
                combined = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4
                ' The list text is resource 841932 followed directly by the four-part string, with
                ' no separator between them. Slot 323 below builds its list the same way from five
                ' parts.
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + combined, 325)
                ' Six range controls follow this list box (slots 6, 317, 117, 118, 329, 330). The
                ' group after slot 323 reuses the label ids of four of them but writes to
                ' different slots.
                items(6) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Slots 317 and 320 share label 842014 and the value 1064, which is identical in
                ' both groups and all branches, unlike the 32xx values of their neighbours.
                items(317) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Ratio_Alloc passes 1795, one above the NGroup value. Its last argument is 3283
                ' here and 3285 in the matching slot 322, so the two groups do not share it.
                items(118) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                ' N_GE3 appears only in this first group. The second group has no counterpart,
                ' which is why it holds four range controls to this group's six.
                items(329) = panel.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                ' Percent passes 1877 with second text 2696. Its trailing value is 3289 here and
                ' 3287 in the matching slot 328 of the second group.
                items(330) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                ' Five parts joined with four separators, built the same way as the four-part list
                ' above.
                combined = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5
                ' Uses the same 841932 prefix, ListBox2 type and 325 as slot 313, but a different
                ' label id (920177) and the five-part list.
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + combined, 325)
                items(320) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddLabel(StringTable.GetResourceString(967014))
                ' Slot 9 is the first range control that differs by branch: Prop01 with 1563 and
                ' 2977 here, Ratio_Diff with 1581 and 2985 in the other two.
                items(9) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89536), 1563, 2977)
                ' The single BuildRangeControl for slot 307 is the only call between EndUpdate and
                ' BeginUpdate. The same bracketing surrounds slot 144 below and appears in every
                ' branch, so a call added inside the pair falls into the same window.
                panel.EndUpdate()
                items(307) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024019), StringTable.GetResourceString(89529), 1563, 2978)
                panel.BeginUpdate()
                items(305) = panel.AddLabel(StringTable.GetResourceString(1024112))
                items(310) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' Only the two middle numbers of this option control change by branch: 2333 and
                ' 3180 here, 2339/3181 in case 23 and 2340/3182 in case 24. The list box type,
                ' label ids and 110 stay the same.
                items(31) = panel.BuildOptionControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 3180, StringTable.GetResourceString(1024181), 110)
                ' Slot 4's range type separates the branches most clearly: PDiff_Full_LEP5 here,
                ' Ratio_Diff in case 23 and Ratio_GT0 in case 24. Each comes with its own label,
                ' second text and trailing numbers.
                items(4) = panel.BuildRangeControl(Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(1024192), StringTable.GetResourceString(2675), 1577, 2982)
                ' Slots 5 and 112 are built identically in all three branches. Both are Prop01 yet
                ' pass 1563 and 1576, so the first number is not fixed by range type alone.
                items(5) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024279), StringTable.GetResourceString(89543), 1563, 2979)
                items(112) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024328), StringTable.GetResourceString(89543), 1576, 2980)
                ' Second panel, with 185 and 60 in every branch and without the third argument
                ' given to the first AddPanel call.
                panel.AddPanel(185, 60)
                items(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 144 is the slot that AddOptionRow fills two lines later.
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                ' Slot 144 is built between EndUpdate and BeginUpdate, just as slot 307 is above.
                items(144) = panel.AddOptionRow()
                panel.BeginUpdate()
                ' ParseFieldValues receives the array itself, so it can see every slot filled so
                ' far (including 1, 11, 28 and 144) but none of the check boxes built after it.
                ' All three branches pass TwoGroupNAlt.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, items, panel)
                ' The five check boxes fill slots 161, 90, 341, 47 and 300 in this call order,
                ' which is the same in every branch.
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                ' SetSize gets 230 here and in case 24 and 200 in case 23, ahead of the six list
                ' items.
                panel.SetSize(230, 60)
                ' Every list item passes the same trailing arguments 5, 3361, 2331, 0, 0, 0 and
                ' differs only in its text id. The list options further down use 2332 in that
                ' position instead.
                items(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                ' Slot 22's text id (1024377) is one of the few list entries that changes per
                ' branch; the other five list items use the same ids in all three cases.
                items(22) = panel.AddListItem(StringTable.GetResourceString(1024377), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1022542), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1020547), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                ' The text box for slot 13 passes two extra numbers (0, 80) after 510, unlike the
                ' other BuildControl calls in this method.
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons receives the slot array and the panel along with 1578. That
                ' first number is 1582 in case 23 and 1587 in case 24, while 160 and
                ' PassSectionKind.Code1 are common to all branches.
                PanelBuilder.AddPlainButtons(1578, items, panel, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' Third panel, with a first argument of 125 here, 150 in case 23 and 140 in case
                ' 24.
                panel.AddPanel(125, 60)
                items(18) = panel.AddListHeader()
                ' Slot 21 reuses text id 1012633, the same id as slot 20's list item above.
                items(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' SaveCursor and RestoreCursor bracket the first column of five combo boxes. After
                ' RestoreCursor, SetPosition sets up the second column of five.
                panel.SaveCursor()
                ' SetSize gets 70, 120 here and in case 23, while case 24 passes 70, 140.
                panel.SetSize(70, 120)
                items(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                ' Combo slots 157, 158 and 337 use as their second text the ids 842014, 842021 and
                ' 842028, the same ids that label the range controls in slots 317, 117 and 118.
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' SetPosition gets 240, 170, 120 here. The other branches pass 300 first, and case
                ' 24 also passes 140 third, matching its SetSize.
                panel.SetPosition(240, 170, 120)
                ' Second combo column. Slots 152, 154 and 155 use the same ids in every branch;
                ' slot 153 changes both ids and slot 159 changes its label id per branch.
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(984748), StringTable.GetResourceString(1024452))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(984773), StringTable.GetResourceString(1024489))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1024526), StringTable.GetResourceString(1024561))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1024614), StringTable.GetResourceString(1021903))
            ' Same call sequence as case 22; only the values noted below differ.
            Case 23
                caption = StringTable.GetResourceString(878039)
                itemCount = 342
                ReDim items(itemCount)
                ' First argument 252 instead of 280.
                panel.AddPanel(252, 270, True)
                part1 = StringTable.GetResourceString(1020974)
                part2 = StringTable.GetResourceString(240032)
                combined = part1 + StringTable.GetResourceString(39637) + part2
                ' Passes 1998 and 270 instead of 1997 and 295.
                items(1) = panel.BuildSummary(1, 1998, panel.FormatList(combined, ""), 270)
                items(309) = panel.AddLabel(StringTable.GetResourceString(1022779))
                ' Slot 308 gets label id 1024655; second text 1022855 is unchanged.
                items(308) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1024655), StringTable.GetResourceString(1022855), 240)
                items(302) = panel.AddLabel(StringTable.GetResourceString(1017482))
                items(7) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1023193), StringTable.GetResourceString(1022202), 120)
                items(292) = panel.AddLabel(StringTable.GetResourceString(1012526))
                ' Trailing value 2984 instead of 2976.
                items(8) = panel.BuildRangeControl(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2984)
                items(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                combined = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + combined, 325)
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
                combined = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + combined, 325)
                items(320) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddLabel(StringTable.GetResourceString(967014))
                ' Slot 9 becomes Ratio_Diff with 1581 and 2985. Case 24 uses exactly these values
                ' for slot 9.
                items(9) = panel.BuildRangeControl(Enums._RangeType.Ratio_Diff, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89536), 1581, 2985)
                panel.EndUpdate()
                ' Slot 307 uses label 1022253 and 2986 and stays bracketed by EndUpdate and
                ' BeginUpdate.
                items(307) = panel.BuildRangeControl(Enums._RangeType.Ratio_Diff, StringTable.GetResourceString(1022253), StringTable.GetResourceString(89529), 1581, 2986)
                panel.BeginUpdate()
                items(305) = panel.AddLabel(StringTable.GetResourceString(1024678))
                items(310) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' Middle numbers 2339 and 3181.
                items(31) = panel.BuildOptionControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2339, 3181, StringTable.GetResourceString(1024181), 110)
                ' Slot 4 is Ratio_Diff with second text 21503 and 1580, 2983. Case 24 keeps 21503
                ' and 1580 but switches to Ratio_GT0 and 2990.
                items(4) = panel.BuildRangeControl(Enums._RangeType.Ratio_Diff, StringTable.GetResourceString(1024733), StringTable.GetResourceString(21503), 1580, 2983)
                items(5) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024279), StringTable.GetResourceString(89543), 1563, 2979)
                items(112) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024328), StringTable.GetResourceString(89543), 1576, 2980)
                panel.AddPanel(185, 60)
                items(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddOptionRow()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, items, panel)
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                ' SetSize width argument 200, the only branch not using 230.
                panel.SetSize(200, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1024806), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1022542), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1020547), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons first argument 1582.
                PanelBuilder.AddPlainButtons(1582, items, panel, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' Third panel first argument 150.
                panel.AddPanel(150, 60)
                items(18) = panel.AddListHeader()
                items(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(1024871), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 120)
                items(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' First argument 300; the third stays 120 to match SetSize(70, 120) above.
                panel.SetPosition(300, 170, 120)
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(984748), StringTable.GetResourceString(1024452))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(984773), StringTable.GetResourceString(1024489))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1024918), StringTable.GetResourceString(1024949))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1022719), StringTable.GetResourceString(1021903))
            ' Third variant, sharing most values with case 23 except where noted.
            Case 24
                caption = StringTable.GetResourceString(878039)
                itemCount = 342
                ReDim items(itemCount)
                ' First argument 247.
                panel.AddPanel(247, 270, True)
                part1 = StringTable.GetResourceString(1020974)
                part2 = StringTable.GetResourceString(240032)
                combined = part1 + StringTable.GetResourceString(39637) + part2
                ' Passes 1999 and 270.
                items(1) = panel.BuildSummary(1, 1999, panel.FormatList(combined, ""), 270)
                items(309) = panel.AddLabel(StringTable.GetResourceString(1022779))
                items(308) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1025000), StringTable.GetResourceString(1022855), 240)
                items(302) = panel.AddLabel(StringTable.GetResourceString(1017482))
                items(7) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1023193), StringTable.GetResourceString(1022202), 120)
                items(292) = panel.AddLabel(StringTable.GetResourceString(1012526))
                ' Trailing value 2988.
                items(8) = panel.BuildRangeControl(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2988)
                items(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                combined = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + combined, 325)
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
                combined = part1 + StringTable.GetResourceString(39637) + part2 + StringTable.GetResourceString(39637) + part3 + StringTable.GetResourceString(39637) + part4 + StringTable.GetResourceString(39637) + part5
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + combined, 325)
                items(320) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddLabel(StringTable.GetResourceString(967014))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Ratio_Diff, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89536), 1581, 2985)
                panel.EndUpdate()
                ' Slot 307 uses label 1025023 and 2989, still between EndUpdate and BeginUpdate.
                items(307) = panel.BuildRangeControl(Enums._RangeType.Ratio_Diff, StringTable.GetResourceString(1025023), StringTable.GetResourceString(89529), 1581, 2989)
                panel.BeginUpdate()
                items(305) = panel.AddLabel(StringTable.GetResourceString(1025100))
                items(310) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' Middle numbers 2340 and 3182.
                items(31) = panel.BuildOptionControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2340, 3182, StringTable.GetResourceString(1024181), 110)
                ' Ratio_GT0 with label 1025165 and 2990. The same id 1025165 is the second text of
                ' combo slot 153 below, so the two read the same only while both keep that id.
                items(4) = panel.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1025165), StringTable.GetResourceString(21503), 1580, 2990)
                items(5) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024279), StringTable.GetResourceString(89543), 1563, 2979)
                items(112) = panel.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(1024328), StringTable.GetResourceString(89543), 1576, 2980)
                panel.AddPanel(185, 60)
                items(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddOptionRow()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, items, panel)
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()
                ' 230 as in case 22, not 200 as in case 23.
                panel.SetSize(230, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1025204), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1022542), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1020547), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddLabel(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons first argument 1587.
                PanelBuilder.AddPlainButtons(1587, items, panel, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' Third panel first argument 140.
                panel.AddPanel(140, 60)
                items(18) = panel.AddListHeader()
                items(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(1025279), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                ' This is the only branch passing 140 as the second argument; SetPosition's third
                ' argument below matches it.
                panel.SetSize(70, 140)
                items(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' Passes 300, 170, 140, so the second column's last value matches the 140 passed
                ' to SetSize above.
                panel.SetPosition(300, 170, 140)
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(984748), StringTable.GetResourceString(1024452))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(984773), StringTable.GetResourceString(1024489))
                ' Slot 153 reuses 1025165, the label id of slot 4's range control.
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1025320), StringTable.GetResourceString(1025165))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                ' Last call in the method; every branch finishes with slot 159, and nothing runs
                ' after End Select.
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1025345), StringTable.GetResourceString(1021903))
        End Select
    End Sub
End Module
