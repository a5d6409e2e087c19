''' <summary>
''' Builds the control layout for two procedure variants. It drives a PanelBuilder.PanelContext
''' through a fixed sequence of calls and stores each returned string in a fixed slot of the
''' caller's fields array. The single Sub picks a branch on procedureId, sets macroCode and
''' lastField, sizes the array, then adds captions, ranges, lists, check boxes and combo boxes in
''' order, reading every caption through StringTable.GetResourceString. The panel carries state from
''' one call to the next: saved cursors that later groups return to, pushed states popped after each
''' run of list groups, and an EndUpdate/BeginUpdate pair around BuildModeList.
''' PanelBuilder.ParseFieldValues and PanelBuilder.AddPlainButtons also receive the array partway
''' through, so where they sit in the sequence decides which slots are already filled when they run.
''' </summary>
Module LayoutBuilder12
    ''' <summary>
    ''' Fills fields for procedure 678 or 679 and sets macroCode and lastField for the caller. Any
    ''' other procedureId matches no Case, so all ByRef outputs keep what the caller passed in and
    ''' the panel is not touched.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef macroCode As String, ByRef lastField As Integer, ByRef fields As String(), ByRef panel As PanelBuilder.PanelContext)
        ' procedureId is ByRef but is only read, never assigned, so the caller's variable comes
        ' back with the value it went in with. Both branches set macroCode and lastField to the
        ' same values, so those two outputs alone do not tell 678 from 679.
        Select Case procedureId
            ' The 678 and 679 branches match line for line except in a few places: the file-list
            ' ids and caption at fields(7), the ratio captions and ids at fields(2), (14) and (3),
            ' the extra range at fields(146), and the caption of fields(311). Any change to the
            ' shared lines must be made in both branches.
            Case 678
                ' This is assigned before the array is resized and before any panel call. For a
                ' caller that passed a plain variable, macroCode already holds this resource if a
                ' later call in the branch throws.
                macroCode = StringTable.GetResourceString(878039)
                ' lastField is the upper bound, not the count. ReDim fields(344) gives indices 0
                ' to 344, which is 345 slots, and 344 is the highest index assigned below. A field
                ' above 344 needs this raised, or its assignment throws IndexOutOfRangeException.
                lastField = 344
                ' ReDim without Preserve drops whatever the caller's array held, and every slot
                ' starts as Nothing. Slots not assigned below, such as 0, stay Nothing unless a
                ' helper that receives the array fills them.
                ReDim fields(lastField)
                ' This is the first of three AddPanel calls in the branch. The first and third
                ' pass True as a third argument. The second, AddPanel(190, 60), passes only two.
                panel.AddPanel(215, 270, True)
                ' The six caption locals are declared inside the Case block, so their scope ends
                ' at the next Case. The 679 branch declares its own six under the same names,
                ' which VB allows because each Case body is a separate block.
                Dim caption1 As String
                Dim caption2 As String
                Dim caption3 As String
                Dim caption4 As String
                Dim caption5 As String
                Dim caption6 As String
                caption1 = StringTable.GetResourceString(945861)
                caption2 = StringTable.GetResourceString(953247)
                caption3 = StringTable.GetResourceString(953278)
                caption4 = StringTable.GetResourceString(945909)
                caption5 = StringTable.GetResourceString(953301)
                caption6 = StringTable.GetResourceString(945884)
                ' Resource 39637 is placed between entries here and in the later item lists. Of
                ' the six captions read above, only caption4 and caption6 go into this list.
                Dim items As String = caption4 & StringTable.GetResourceString(39637) & caption6
                ' FormatList receives the joined string, and its return value, not items itself,
                ' becomes the third argument of BuildSummary. fields(1) stores what BuildSummary
                ' returns.
                fields(1) = panel.BuildSummary(0, 3545, _
                    panel.FormatList(items, ""), 120)
                ' The two labels share 450 as the second argument and 0, 1 as the last two. They
                ' differ only in caption and in the third argument, -3 here against 17 for
                ' fields(89).
                fields(88) = panel.AddLabel(StringTable.GetResourceString(1138563), 450, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(1138602), 450, 17, 0, 1)
                fields(302) = panel.AddCaption(StringTable.GetResourceString(177716))
                ' This call passes seven arguments ending in 240. The BuildFileList call for
                ' fields(10) passes six, with no trailing number.
                fields(7) = panel.BuildFileList(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(846788), 0, 3552, 4614, _
                    StringTable.GetResourceString(1138661), 240)
                fields(38) = panel.AddCaption(StringTable.GetResourceString(247586))
                fields(39) = panel.AddCaption(StringTable.GetResourceString(277655))
                fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
                ' Slot numbers do not follow call order: fields(9) is filled before fields(8), and
                ' the same holds throughout both branches. The captions of this Power range
                ' (841709) and the Alpha range below (841731) are read again for list items
                ' fields(20) and (308) and list options fields(21) and (310).
                fields(9) = panel.BuildRange(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.BuildRange(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
                ' These four reads replace caption1 to caption4 for the next list. caption5 and
                ' caption6 keep their earlier values at this point.
                caption1 = StringTable.GetResourceString(919854)
                caption2 = StringTable.GetResourceString(933600)
                caption3 = StringTable.GetResourceString(933635)
                caption4 = StringTable.GetResourceString(933672)
                ' The caption variables are reused, and this list takes the four values read just
                ' above.
                items = caption1 & StringTable.GetResourceString(39637) & caption2 & StringTable.GetResourceString(39637) & caption3 & StringTable.GetResourceString(39637) & _
                    caption4
                ' The prefix from resource 841932 is joined straight onto the item string, with no
                ' separator between the prefix and the first entry.
                fields(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & items, 325)

                ' These group-size ranges repeat as a second set at fields(320), (321), (322) and
                ' (328) with the same captions. The pairs (317)/(320) and (117)/(321) also share
                ' their last id, while (118)/(322) and (330)/(328) differ in it.
                fields(6) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' The only Ratio_Alloc ranges are this one and fields(322). Both use 89550 as the
                ' second caption and 1795 as the fourth argument, where the count ranges around
                ' them use 2701 and 1794.
                fields(118) = _
                panel.BuildRange(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                ' fields(329) and fields(6) have no twin in the second set of group ranges below.
                ' N_GE3 still passes 2701 and 1794, the same second caption and fourth argument as
                ' the NGroup ranges.
                fields(329) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                ' The Percent ranges, here and at fields(328), pass 2696 and 1877 rather than the
                ' 2701 and 1794 of the count ranges.
                fields(330) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                caption1 = StringTable.GetResourceString(920022)
                caption3 = StringTable.GetResourceString(920090)
                caption4 = StringTable.GetResourceString(920119)
                caption5 = StringTable.GetResourceString(920148)
                ' This list is built from caption1, caption3, caption4 and caption5 as read just
                ' above. caption2 is not part of it.
                items = caption1 & StringTable.GetResourceString(39637) & caption3 & StringTable.GetResourceString(39637) & caption4 & StringTable.GetResourceString(39637) & _
                    caption5
                ' This is built like fields(313): same control type, same 841932 prefix before the
                ' items and the same trailing 325. It has its own caption, 842243, and the
                ' four-entry list just joined.
                fields(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & items, 325)
                fields(320) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' This caption and the file list at fields(10) that follows are identical in both
                ' branches, unlike the file list at fields(7).
                fields(294) = panel.AddCaption(StringTable.GetResourceString(824698))
                fields(10) = panel.BuildFileList(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(940899), 0, 3550, 4609, StringTable.GetResourceString(1138674))

                ' AddGroupCaption is called twice, here before the three ratio ranges and at
                ' fields(307) before the two COV ranges. Each group caption comes directly ahead
                ' of its own ranges.
                fields(306) = panel.AddGroupCaption(StringTable.GetResourceString(1138691))

                ' Ratio_LT1 and Ratio_GT1 share 1016 as the fourth argument and take last ids 4611
                ' and 4612. The Ratio_GT0 range below passes 959 and 273 instead.
                fields(2) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1138714), StringTable.GetResourceString(911985), 1016, 4611)
                fields(14) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1138781), StringTable.GetResourceString(990352), 1016, 4612)
                fields(3) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1138848), StringTable.GetResourceString(1138913), 959, 273)

                ' Even the spacer takes a slot: fields(40) holds whatever BuildVertSpacer returns,
                ' like any control slot.
                fields(40) = panel.BuildVertSpacer(10)
                ' fields(305) is a label given only a caption, unlike the labels at fields(88) and
                ' (89), which pass four numbers after theirs.
                fields(305) = panel.AddLabel(StringTable.GetResourceString(1138936))
                fields(307) = panel.AddGroupCaption(StringTable.GetResourceString(1139059))
                ' Both COV ranges pass 962. They differ in second caption (89543 and 21503) and in
                ' last id (4613 and 4610). These two lines are the same in the 679 branch.
                fields(4) = panel.BuildRange(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(1139092), StringTable.GetResourceString(89543), 962, 4613)
                fields(5) = panel.BuildRange(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(1139157), StringTable.GetResourceString(21503), 962, 4610)

                ' This is the only AddPanel call with two arguments. The caption, check box,
                ' numbered check box and mode list that follow all come before ParseFieldValues
                ' runs.
                panel.AddPanel(190, 60)
                fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
                ' AddCheckBox takes a caption plus 1 and 1032. The check boxes added after
                ' ParseFieldValues take no arguments at all.
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 144 matches the index of fields(144), assigned three lines below.
                ' Keep the two equal when renumbering.
                fields(28) = panel.AddNumberedCheckBox(144)

                ' BuildModeList is the only call placed between EndUpdate and BeginUpdate. Keep
                ' that pairing if it moves.
                panel.EndUpdate()
                fields(144) = panel.BuildModeList()

                panel.BeginUpdate()

                ' ParseFieldValues gets the array as filled up to this point. Slots assigned after
                ' this call, such as 170, 90 and the list items, are still Nothing when it runs.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                ' The four argument-free check boxes are called in the order First, Third, Extra,
                ' Second and stored in slots 170, 90, 341 and 47. Both branches keep this order.
                fields(170) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddExtraCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddOptionsControl()
                ' The three groups of list items are laid out from this saved cursor. Each later
                ' group calls RestoreCursor and then SetPosition with its own offset, 196, 40 and
                ' then 360, 120.
                panel.SaveCursor()
                ' The second size value, 60, equals the last argument of both SetPosition calls in
                ' this block. The combo section pairs SetSize(70, 140) with SetPosition(300, 120,
                ' 140) the same way.
                panel.SetSize(60, 60)
                ' Every list item in this block passes the same trailing arguments 5, 3361, 2331,
                ' 0, 0, 0. The list options on the later panel use 2332 in place of 2331.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), _
                    5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), _
                    5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1139200), _
                    5, 3361, 2331, 0, 0, 0)

                ' Paired with PopState(True) after the third group. Keep the two together when
                ' adding or removing groups.
                panel.PushState(True)
                ' RestoreCursor runs after PushState, so the pushed state covers the second and
                ' third groups but not the first.
                panel.RestoreCursor()
                panel.SetPosition(196, 40, 60)

                ' Captions 1123994 and 1139215 in this group reappear as the second text of combo
                ' boxes fields(153) and fields(154). 868819 reappears as the caption of list
                ' option fields(343).
                fields(46) = panel.AddListItem(StringTable.GetResourceString(868819), _
                    5, 3361, 2331, 0, 0, 0)
                fields(309) = panel.AddListItem(StringTable.GetResourceString(1123994), _
                    5, 3361, 2331, 0, 0, 0)
                fields(344) = panel.AddListItem(StringTable.GetResourceString(1139215), _
                    5, 3361, 2331, 0, 0, 0)
                ' No SaveCursor runs between the groups, so this RestoreCursor refers back to the
                ' same SaveCursor call as the one before the second group.
                panel.RestoreCursor()
                panel.SetPosition(360, 120, 60)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                panel.PopState(True)
                ' This caption comes directly before the TextBox2 control at fields(13), the only
                ' TextBox2 in either branch.
                fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))

                ' TextBox2 takes six arguments: 510, 0 and 80 after its two texts. The ListBox2
                ' controls pass one number, 325, and the combo boxes pass none.
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons receives fields and so may fill slots of its own. Check its
                ' indices before using a free slot here.
                PanelBuilder.AddPlainButtons(3553, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' This is the third and last panel in the branch. It is opened only after
                ' AddPlainButtons has returned, and the grid, list options and combo boxes all
                ' follow it.
                panel.AddPanel(170, 150, True)
                ' BuildGrid takes no arguments. Its result fills fields(18) before the cursor is
                ' saved for the list options.
                fields(18) = panel.BuildGrid()
                ' Both RestoreCursor calls among the list options refer back to this SaveCursor.
                ' The earlier one served the list items.
                panel.SaveCursor()
                panel.SetSize(60, 60)
                ' These options mirror the list items above with 2332 in place of 2331. The third
                ' group here has two entries, not three, and its second caption differs.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), _
                5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), _
                5, 3361, 2332, 0, 0, 0)
                fields(311) = panel.AddListOption(StringTable.GetResourceString(1139200), _
                5, 3361, 2332, 0, 0, 0)
                ' This sits between the first and second option groups, as PushState(True) does
                ' for the list items, and is closed by PopState(True) after the third group.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 40, 60)

                fields(343) = panel.AddListOption(StringTable.GetResourceString(868819), _
                5, 3361, 2332, 0, 0, 0)
                fields(312) = panel.AddListOption(StringTable.GetResourceString(1123994), _
                5, 3361, 2332, 0, 0, 0)
                fields(314) = panel.AddListOption(StringTable.GetResourceString(1139215), _
                5, 3361, 2332, 0, 0, 0)
                panel.RestoreCursor()
                ' The offset is 365, 117 here, against 360, 120 for the matching list items.
                panel.SetPosition(365, 117, 60)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
                panel.SaveCursor()

                ' The combo boxes form two columns from this saved cursor. The second starts at
                ' SetPosition(300, 120, 140).
                panel.SetSize(70, 140)

                ' Several combo boxes reuse a range caption as their second text argument: 157
                ' uses 842014, 158 uses 842021, 337 uses 842028, 155 uses 841731 and 159 uses
                ' 841709. These are the same resources that caption fields(317), (117), (118), (8)
                ' and (9).
                fields(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                fields(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                fields(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                fields(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                ' fields(336) and fields(338) use second texts, 14668 and 846694, that no other
                ' call in the branch reads.
                fields(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

                ' This is the sixth and last entry of the first column. Each column holds six
                ' combo boxes, and the second begins after RestoreCursor below.
                fields(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139220), StringTable.GetResourceString(1139215))

                ' This refers back to the SaveCursor taken after the fields(19) caption, the third
                ' SaveCursor in the branch.
                panel.RestoreCursor()
                panel.SetPosition(300, 120, 140)

                fields(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                fields(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' fields(151), (156) and (152) take second texts 1139268, 1139300 and 869671,
                ' which no other call in the branch reads.
                fields(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139243), StringTable.GetResourceString(1139268))
                fields(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139275), StringTable.GetResourceString(1139300))
                fields(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
                ' This is the last call of the 678 branch. The twelve combo boxes fill slots 151
                ' to 159 and 336 to 338, and nothing in the Sub reads the array after this.
                fields(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139307), StringTable.GetResourceString(1123994))

            ' Variant 679. The note on 678 lists where the two branches differ.
            Case 679
                ' This reads the same resource as the 678 branch. lastField and the array size
                ' below match it too, so both branches hand back arrays whose highest index is
                ' 344.
                macroCode = StringTable.GetResourceString(878039)
                lastField = 344
                ReDim fields(lastField)
                ' This is the same first panel call as in 678. From here to fields(306) the two
                ' branches differ only in the fields(7) file list.
                panel.AddPanel(215, 270, True)
                ' These are declared again for this Case block and are separate variables from the
                ' 678 captions of the same names.
                Dim caption1 As String
                Dim caption2 As String
                Dim caption3 As String
                Dim caption4 As String
                Dim caption5 As String
                Dim caption6 As String
                caption1 = StringTable.GetResourceString(945861)
                caption2 = StringTable.GetResourceString(953247)
                caption3 = StringTable.GetResourceString(953278)
                caption4 = StringTable.GetResourceString(945909)
                caption5 = StringTable.GetResourceString(953301)
                caption6 = StringTable.GetResourceString(945884)
                Dim items As String = caption4 & StringTable.GetResourceString(39637) & caption6
                fields(1) = panel.BuildSummary(0, 3545, _
                    panel.FormatList(items, ""), 120)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(1138563), 450, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(1138602), 450, 17, 0, 1)
                fields(302) = panel.AddCaption(StringTable.GetResourceString(177716))
                ' 679 uses ids 3554 and 4615 and caption 1139330 here, where 678 uses 3552, 4614
                ' and 1138661.
                fields(7) = panel.BuildFileList(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(846788), 0, 3554, 4615, _
                    StringTable.GetResourceString(1139330), 240)
                fields(38) = panel.AddCaption(StringTable.GetResourceString(247586))
                fields(39) = panel.AddCaption(StringTable.GetResourceString(277655))
                fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
                fields(9) = panel.BuildRange(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.BuildRange(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
                caption1 = StringTable.GetResourceString(919854)
                caption2 = StringTable.GetResourceString(933600)
                caption3 = StringTable.GetResourceString(933635)
                caption4 = StringTable.GetResourceString(933672)
                items = caption1 & StringTable.GetResourceString(39637) & caption2 & StringTable.GetResourceString(39637) & caption3 & StringTable.GetResourceString(39637) & _
                    caption4
                ' From fields(313) to fields(328), every call repeats the 678 calls exactly, last
                ' ids included.
                fields(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & items, 325)

                fields(6) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = _
                panel.BuildRange(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                fields(329) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                caption1 = StringTable.GetResourceString(920022)
                caption3 = StringTable.GetResourceString(920090)
                caption4 = StringTable.GetResourceString(920119)
                caption5 = StringTable.GetResourceString(920148)
                items = caption1 & StringTable.GetResourceString(39637) & caption3 & StringTable.GetResourceString(39637) & caption4 & StringTable.GetResourceString(39637) & _
                    caption5
                fields(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & items, 325)
                fields(320) = panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = _
                    panel.BuildRange(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(294) = panel.AddCaption(StringTable.GetResourceString(824698))
                ' fields(10) keeps ids 3550 and 4609 in this branch too, though fields(7) uses
                ' 3554 and 4615 here.
                fields(10) = panel.BuildFileList(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(940899), 0, 3550, 4609, StringTable.GetResourceString(1138674))

                fields(306) = panel.AddGroupCaption(StringTable.GetResourceString(1138691))

                ' From here 679 takes its own captions and ids 4616 to 4619. It splits the single
                ' Ratio_GT0 range of 678 into Ratio_GT0RB at fields(3) and Ratio_GT0RW at
                ' fields(146), both captioned 1138848.
                fields(2) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1139359), StringTable.GetResourceString(911985), 1016, 4616)
                fields(14) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1139418), StringTable.GetResourceString(990352), 1016, 4617)
                ' Ratio_GT0RB keeps the 959 of the 678 Ratio_GT0 range. It replaces that range's
                ' second caption 1138913 with 1139477 and its id 273 with 4618.
                fields(3) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_GT0RB, StringTable.GetResourceString(1138848), StringTable.GetResourceString(1139477), 959, 4618)
                ' fields(146) is assigned only in this branch. After the 678 branch it stays
                ' Nothing, so code reading slot 146 gets a control for 679 and Nothing for 678.
                fields(146) = panel.BuildRange(Pass2023.Enums._RangeType.Ratio_GT0RW, StringTable.GetResourceString(1138848), StringTable.GetResourceString(320847), 959, 4619)
                fields(40) = panel.BuildVertSpacer(10)
                fields(305) = panel.AddLabel(StringTable.GetResourceString(1138936))
                fields(307) = panel.AddGroupCaption(StringTable.GetResourceString(1139059))
                ' The spacer, label, group caption and the two COV ranges here match 678 call for
                ' call, ids 4613 and 4610 included.
                fields(4) = panel.BuildRange(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(1139092), StringTable.GetResourceString(89543), 962, 4613)
                fields(5) = panel.BuildRange(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(1139157), StringTable.GetResourceString(21503), 962, 4610)

                ' This is the second panel, again without a third argument. From here to the end
                ' of the branch every call matches 678 except the caption of fields(311).
                panel.AddPanel(190, 60)
                fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                fields(28) = panel.AddNumberedCheckBox(144)

                panel.EndUpdate()
                fields(144) = panel.BuildModeList()

                panel.BeginUpdate()

                ' This receives TwoGroupN here as in 678, so the procedure type passed does not
                ' tell the branches apart. In this branch the array it receives also holds
                ' fields(146), which 678 leaves Nothing.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                fields(170) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddExtraCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddOptionsControl()
                panel.SaveCursor()
                panel.SetSize(60, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), _
                    5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), _
                    5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1139200), _
                    5, 3361, 2331, 0, 0, 0)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 40, 60)

                fields(46) = panel.AddListItem(StringTable.GetResourceString(868819), _
                    5, 3361, 2331, 0, 0, 0)
                fields(309) = panel.AddListItem(StringTable.GetResourceString(1123994), _
                    5, 3361, 2331, 0, 0, 0)
                fields(344) = panel.AddListItem(StringTable.GetResourceString(1139215), _
                    5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(360, 120, 60)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                panel.PopState(True)
                fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))

                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' This is called with 3553, 150 and Code1 and at the same point in the sequence as
                ' in 678, after fields(13) and before the third panel.
                PanelBuilder.AddPlainButtons(3553, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                fields(18) = panel.BuildGrid()
                panel.SaveCursor()
                panel.SetSize(60, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), _
                5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), _
                5, 3361, 2332, 0, 0, 0)
                ' The only list option whose caption differs from 678, which uses 1139200 here.
                fields(311) = panel.AddListOption(StringTable.GetResourceString(1139500), _
                5, 3361, 2332, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 40, 60)

                fields(343) = panel.AddListOption(StringTable.GetResourceString(868819), _
                5, 3361, 2332, 0, 0, 0)
                fields(312) = panel.AddListOption(StringTable.GetResourceString(1123994), _
                5, 3361, 2332, 0, 0, 0)
                fields(314) = panel.AddListOption(StringTable.GetResourceString(1139215), _
                5, 3361, 2332, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(365, 117, 60)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
                panel.SaveCursor()

                panel.SetSize(70, 140)

                ' The twelve combo boxes, their captions, second texts and the two-column split at
                ' SetPosition(300, 120, 140) match 678 call for call.
                fields(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                fields(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                fields(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                fields(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                fields(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

                fields(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139220), StringTable.GetResourceString(1139215))

                panel.RestoreCursor()
                panel.SetPosition(300, 120, 140)

                fields(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                fields(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                fields(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139243), StringTable.GetResourceString(1139268))
                fields(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139275), StringTable.GetResourceString(1139300))
                fields(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
                ' This is the last call of the 679 branch and of the Sub. Each of the two
                ' PushState(True) calls in the branch has been matched by a PopState(True) before
                ' this point.
                fields(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139307), StringTable.GetResourceString(1123994))

        End Select

    End Sub

End Module
