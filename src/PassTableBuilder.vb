''' <summary>
''' Builds the input panel for five related procedures and records each control it creates in a
''' string table indexed by fixed slot numbers. For the chosen procedureId, BuildRangeTable looks up
''' every label through StringTable.GetResourceString and joins multi-item lists with one separator
''' resource. It passes them to PanelContext methods and stores each returned string in its slot.
''' The five Case branches run the same sequence of calls and differ only in a few arguments and in
''' which optional slots they fill. Call order matters: AddPanel is called three times per branch at
''' the same points, and ParseFieldValues and AddPlainButtons see the table only as filled so far.
''' The cursor and update calls must also stay paired.
''' </summary>
Module PassTableBuilder
    ''' <summary>
    ''' Fills the control table for one of the procedure variants 562 to 566 and hands back title,
    ''' lastIndex and fields through the ByRef arguments. Each slot number is the same control in
    ''' every variant. A slot that a variant never assigns stays Nothing, so code that reads the
    ''' table has to allow for gaps.
    ''' </summary>
    Public Sub BuildRangeTable(ByRef procedureId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef fields As String(), ByRef panel As PanelBuilder.PanelContext)
' listText is rebuilt three times per branch, for the summary list, the four-item list and the
' five-item list. Each value is read only by the panel call right after its join. The earlier
' value is simply overwritten, so each join has to stay directly before the control that reads it.
Dim listText As String
' text1 to text6 hold list items for a short time. text1 is reused: it is the last item of the
' summary list, and after being reassigned it becomes the first item of the four-item list and
' then of the five-item list.
Dim text1 As String
' text2 and text3 hold the second and third items of the four-item and five-item lists and are not
' part of the summary list.
Dim text2 As String
Dim text3 As String
' text4 is the fourth item of both the four-item and the five-item list, and it is reassigned
' before each of those joins.
Dim text4 As String
' text5 is the first item of the summary list and the last item of the five-item list.
Dim text5 As String
' text6 is read only in the summary list, where it sits between text5 and text1.
Dim text6 As String
' There is no Case Else. For any other procedureId, title, lastIndex and fields keep the values
' the caller passed in, and nothing is added to the panel.
Select Case procedureId
' 562 fills the most slots. It is the only branch with two report items (307 and 22), both
' matching options (314 and 311), both combo boxes 151 and 152, and three ratio boxes in slots 2,
' 3 and 5. It leaves 14 and 302 as Nothing, because only 566 fills those. procedureId is passed
' ByRef but is only read, never assigned.
Case 562
    ' Every branch sets title from the same resource 878039, so the title alone cannot tell which
    ' variant was built.
    title = StringTable.GetResourceString(878039)
    ' lastIndex is 342 in every branch and goes back to the caller through ByRef. With the array
    ' sized from it, fields.Length is 342 + 1 = 343, so a caller can walk 0 to lastIndex
    ' inclusive. The caller's fields variable ends up pointing at the new array, and any array it
    ' held before is not written by this method.
    lastIndex = 342
    ' lastIndex is the upper bound, not a count. New String(342) gives 343 slots, 0 through 342,
    ' and slot 342 is written further down. Lowering it below the highest slot used throws
    ' IndexOutOfRangeException. Slot 0 is never filled. A new array is made on every call, so no
    ' values from an earlier variant carry over.
    fields = New String(lastIndex) {}
    ' Only the first argument of this panel changes between variants: 200 here, 230 in 563, and
    ' 210 in 564 to 566. The later panel calls use the same numbers in every case.
    panel.AddPanel(200, 270, True)
    ' The summary strings are fetched the same way in all five branches, and the BuildSummary call
    ' below has the same arguments in each, so slot 1 gets the same control every time.
    text1 = StringTable.GetResourceString(1063430)
    text4 = StringTable.GetResourceString(1059829)
    text5 = StringTable.GetResourceString(1059872)
    text6 = StringTable.GetResourceString(1059915)
    ' The three strings are joined with separator resource 39637 in the order text5, text6, text1.
    ' FormatList receives that order, so reordering this line reorders the summary items.
    listText = text5 & StringTable.GetResourceString(39637) & text6 & StringTable.GetResourceString(39637) & text1
    ' FormatList runs first because it is an argument, so BuildSummary receives the already
    ' formatted list text, and slot 1 holds what BuildSummary returns. The 1, 3006 and 160
    ' arguments are the same in every branch.
    fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(listText, ""), 160)
    ' The labels in slots 88 and 89 differ only in their text and their third argument (-3 and
    ' 17). The 540, 0 and 1 are shared, and both calls are the same in all branches.
    fields(88) = panel.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
    fields(89) = panel.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
    ' Captions 303 and 304 use resources 277655 and 247586, which also appear as the second label
    ' of combo boxes 159 and 155 below. Editing either string changes both places.
    fields(303) = panel.AddCaption(StringTable.GetResourceString(277655))
    fields(304) = panel.AddCaption(StringTable.GetResourceString(247586))
    ' Caption 292 is created right before the power and alpha boxes in every branch. In 566,
    ' caption 302 and list box 14 are created between the labels in slots 88 and 89 and caption
    ' 303, so code that counts on creation order sees two more controls there in that branch.
    fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
    ' The power and alpha boxes fill slots 9 and 8 in every variant. Power always ends with 2747.
    ' The last alpha argument is 4180 in 562 to 564, 4194 in 565 and 4199 in 566.
    fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
    ' The power label 841709 and the alpha label 841731 are reused as the text of report items 20
    ' and 308, options 21 and 310, and combo boxes 159 and 155. A change to either resource shows
    ' up in all four places.
    fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)
    ' Caption 293 is the last panel call before list box 313 in every branch.
    fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
    ' These four resources make up the items of list box 313 and are the same in every branch.
    text1 = StringTable.GetResourceString(919854)
    text2 = StringTable.GetResourceString(933600)
    text3 = StringTable.GetResourceString(933635)
    text4 = StringTable.GetResourceString(933672)
    ' This uses the same separator resource 39637 as the other lists in this method. The four
    ' items keep the order text1 to text4.
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4
    ' Two list boxes each lead their own set of range boxes: 313 (four items) and 323 (five
    ' items). Slots 317/320 and 117/321 share labels and ids 4210 and 4205, but they are separate
    ' slots, so each set keeps its own value. The allocation boxes differ by id: 118 uses 4204 and
    ' 322 uses 4206.
    fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, listText, 340)
    ' Box 6 (id 4203) and box 329 (N_GE3, id 4208) exist only in the set led by 313. The set led
    ' by 323 has no counterpart for them, so it has four range boxes against six here.
    fields(6) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
    ' Every NGroup box and the N_GE3 box pass unit resource 2701 and fourth argument 1794. The
    ' IntegerRange2To100 box in slot 4 also passes 1794, but with unit 9731.
    fields(317) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(117) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    ' Both Ratio_Alloc boxes, 118 here and 322 in the second set, pass label 1116188, unit 89550
    ' and fourth argument 1795.
    fields(118) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
    ' Box 329 is the only N_GE3 box in the method, and every branch creates it with the same
    ' arguments.
    fields(329) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
    ' The percent boxes pass unit 2696 and fourth argument 1877. Slot 330 here ends with 4209, and
    ' its twin in the second set, slot 328, ends with 4207.
    fields(330) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
    ' These five resources make up the items of list box 323 and are the same in every branch.
    text1 = StringTable.GetResourceString(920022)
    text2 = StringTable.GetResourceString(920061)
    text3 = StringTable.GetResourceString(920090)
    text4 = StringTable.GetResourceString(920119)
    text5 = StringTable.GetResourceString(920148)
    ' The five-item list for slot 323 is joined the same way, text1 to text5 in order.
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4 & StringTable.GetResourceString(39637) & text5
    ' List boxes 323 and 313 share label resource 1115978, third argument 0 and last argument 340.
    ' They differ in the pair 3021/4202 here against 3022/4201 for 313, and in their item lists.
    fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, listText, 340)
    fields(320) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(321) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(322) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
    ' Box 328 closes the second set. Its label 1116251 and unit 2696 match box 330 in the first
    ' set.
    fields(328) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)
    ' Slot 4 is built the same way in all branches and is created after both list sets rather than
    ' among either set's boxes.
    fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
    ' Caption 305 and note 294 are created right before the ratio boxes, in that order, in every
    ' branch.
    fields(305) = panel.AddCaption(StringTable.GetResourceString(824698))
    fields(294) = panel.AddNote(StringTable.GetResourceString(1116347))
    ' In 562, slots 2 and 3 take Ratio_GT1_RU and Ratio_LT1_RL and slot 5 takes Ratio_GT0. The
    ' other variants use less of this block. 563 puts Ratio_GT1 in slot 2, 564 puts Ratio_LT1, 566
    ' puts Ratio_GT0, and 565 fills only slot 5, with Ratio_GT0_NE1. Slot 3 is Nothing in every
    ' variant except 562.
    fields(2) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(9731), 960, 4186)
    ' Slot 3 uses label 918065, unit 320342 and fourth argument 961, and none of these appears
    ' anywhere else in the method. The ratio boxes in slots 2 and 5 pass 960 and 959 for that
    ' argument in every branch that creates them.
    fields(3) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(320342), 961, 4187)
    ' Slot 5 keeps label 1115631 and fourth argument 959 in all branches. Its unit is 89550 in 562
    ' and 563, 89543 in 564 and 566, and 911985 in 565.
    fields(5) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89550), 959, 4188)
    ' The second AddPanel call passes only two arguments, while the first and third also pass
    ' True. All three calls come at the same points in every branch.
    panel.AddPanel(185, 60)
    fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
    ' Checkbox 11 passes label 847154 with 1 and 1032 in every branch. It is the last control
    ' created before the numbered checkbox that refers to slot 144.
    fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
    ' The 144 passed here is the slot that AddSeparator fills two lines below. If either number
    ' changes, the other has to change with it.
    fields(28) = panel.AddNumberedCheckBox(144)
    ' Every variant repeats EndUpdate, AddSeparator and BeginUpdate together and in this order, so
    ' the separator in slot 144 is the one control added between the two calls. Keep the three
    ' lines as a unit.
    panel.EndUpdate()
    fields(144) = panel.AddSeparator()
    panel.BeginUpdate()
    ' ParseFieldValues sees the table as it is at this point. Slots 161, 90, 341, 47, 300 and
    ' everything assigned after them are still Nothing when it runs. A value it must see has to be
    ' assigned above this line.
    PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
    ' The calls here run in the order First, Third, Extra, Second, which follows neither the
    ' method names nor the slot numbers. Slot numbers impose no order of their own, so only the
    ' order of these lines sets the order in which the panel receives these controls.
    fields(161) = panel.AddFirstCheckBox()
    fields(90) = panel.AddThirdCheckBox()
    fields(341) = panel.AddExtraCheckBox()
    fields(47) = panel.AddSecondCheckBox()
    ' The spacer in slot 300 is followed by SetSize(140, 60). The same call comes right before the
    ' options after AddGroupHeader, so both lists are preceded by the same size call.
    fields(300) = panel.AddSpacer()
    panel.SetSize(140, 60)
    ' These list items (kind 2331) pair by label with the list options (kind 2332) below: 20 with
    ' 21, 308 with 310, 307 with 314, 22 with 311, 316 with 315, 145 with 339, and 331 with 340.
    ' Slot 342 appears only in this first list. Adding or removing a label in one list leaves the
    ' other list unchanged.
    fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
    ' Every report item passes 5, 3361, 2331 and three zeros, and only the label resource and the
    ' slot change. A new item needs a new label and a slot that no other line writes, not above
    ' lastIndex.
    fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
    fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
    ' 562 is the only variant that fills both slot 307 (resource 1073290) and slot 22 (resource
    ' 1073283), together with options 314 and 311 and combo boxes 151 and 152. 563, 564 and 566
    ' give slot 307 resource 870509 and leave 22, 311 and 152 as Nothing. 565 also leaves 307, 314
    ' and 151 as Nothing.
    fields(307) = panel.AddListItem(StringTable.GetResourceString(1073290), 5, 3361, 2331, 0, 0, 0)
    fields(22) = panel.AddListItem(StringTable.GetResourceString(1073283), 5, 3361, 2331, 0, 0, 0)
    ' Item 316 (label 868819) pairs with option 315 and combo box 160, which reuse the same label
    ' in every branch.
    fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
    ' Items 145 and 331 pair with options 339 and 340 by label. No combo box reuses labels 846370
    ' or 1116406.
    fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
    fields(331) = panel.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
    ' Caption 301 leads into text box 13 and then the plain buttons, so slot 13 is already set in
    ' the table when AddPlainButtons receives it.
    fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))
    ' The text box in slot 13 is created the same way in all five variants and just before the
    ' AddPlainButtons call.
    fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
    ' The first argument to AddPlainButtons is chosen per variant: 3014 in 562, 3017 in 563, 3018
    ' in 564 and 566, and 3019 in 565.
    PanelBuilder.AddPlainButtons(3014, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
    ' The third AddPanel call follows the buttons and is followed at once by the group header in
    ' slot 290 and the options list.
    panel.AddPanel(170, 150, True)
    fields(290) = panel.AddGroupHeader()
    panel.SetSize(140, 60)
    ' Every option passes 5, 3361, 2332 and three zeros. Options differ from the report items only
    ' in the 2332 and in being added through AddListOption.
    fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
    fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
    fields(314) = panel.AddListOption(StringTable.GetResourceString(1073290), 5, 3361, 2332, 0, 0, 0)
    fields(311) = panel.AddListOption(StringTable.GetResourceString(1073283), 5, 3361, 2332, 0, 0, 0)
    fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
    fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
    ' In every branch the options list is one entry shorter than the report items list, because
    ' slot 342 has no option. In 562 that is eight items against seven options.
    fields(340) = panel.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
    ' Caption 19 precedes all combo boxes. Every combo box is ComboBox2 with last argument 1132,
    ' so only the slot, the two labels and the fourth argument differ among them.
    fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
    ' SaveCursor and RestoreCursor must stay balanced around the first six combo boxes (150, 336,
    ' 157, 158, 337, 338). SetPosition(300, 60, 140) comes after the restore, so the remaining
    ' combo boxes are placed from that point and not from where the sixth one ended.
    panel.SaveCursor()
    ' In every branch SetSize(70, 140) comes between SaveCursor and the first combo box. No
    ' SetSize call follows RestoreCursor before the later combo boxes.
    panel.SetSize(70, 140)
    ' Combos 150 (3012), 336 (1853), 157 (406), 158 (407) and 337 (1856) are the same in every
    ' branch. Only 338 changes, and only in its first label: 1116445 in 562 to 564 and 846694 in
    ' 565 and 566.
    fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
    fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
    fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
    fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
    fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
    fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116445), StringTable.GetResourceString(247317), 3023, 1132)
    panel.RestoreCursor()
    panel.SetPosition(300, 60, 140)
    ' Combos 155 and 159 keep fourth arguments 395 and 397 in every branch, so only the combos
    ' after them vary.
    fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
    fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
    ' Combo boxes 151 and 152 match report slots 307 and 22 by label. Their ids are 3009 and 3010
    ' here. Combo 151 uses 3015 in 563 and 3016 in 564 and 566.
    fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 3009, 1132)
    ' Combo 152 exists only in 562, so slot 152 is Nothing in the other four branches.
    fields(152) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 3010, 1132)
    ' Combos 160 (3011) and 153 (3013) close the table in every branch with the same arguments.
    ' Label 975102 on combo 153 is used nowhere else in the method.
    fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
    fields(153) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
' 563 is one of the three branches (with 564 and 566) that have a single report item at slot 307,
' labelled 870509, so slots 22, 311 and 152 stay Nothing.
Case 563
    ' 563 repeats the 562 layout with these differences: a 230 first panel argument, one ratio box
    ' in slot 2 with id 4189, slot 307 relabelled to 870509, no slot 22, 311 or 152, button
    ' argument 3017, and combo 151 id 3015.
    title = StringTable.GetResourceString(878039)
    lastIndex = 342
    fields = New String(lastIndex) {}
    ' The first argument 230 is used only by this branch. 562 passes 200, and 564 to 566 pass 210.
    panel.AddPanel(230, 270, True)
    text1 = StringTable.GetResourceString(1063430)
    text4 = StringTable.GetResourceString(1059829)
    text5 = StringTable.GetResourceString(1059872)
    text6 = StringTable.GetResourceString(1059915)
    listText = text5 & StringTable.GetResourceString(39637) & text6 & StringTable.GetResourceString(39637) & text1
    fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(listText, ""), 160)
    fields(88) = panel.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
    fields(89) = panel.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
    fields(303) = panel.AddCaption(StringTable.GetResourceString(277655))
    fields(304) = panel.AddCaption(StringTable.GetResourceString(247586))
    fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
    fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
    fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)
    fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
    text1 = StringTable.GetResourceString(919854)
    text2 = StringTable.GetResourceString(933600)
    text3 = StringTable.GetResourceString(933635)
    text4 = StringTable.GetResourceString(933672)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4
    fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, listText, 340)
    fields(6) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
    fields(317) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(117) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(118) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
    fields(329) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
    fields(330) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
    text1 = StringTable.GetResourceString(920022)
    text2 = StringTable.GetResourceString(920061)
    text3 = StringTable.GetResourceString(920090)
    text4 = StringTable.GetResourceString(920119)
    text5 = StringTable.GetResourceString(920148)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4 & StringTable.GetResourceString(39637) & text5
    fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, listText, 340)
    fields(320) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(321) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(322) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
    fields(328) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)
    fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
    fields(305) = panel.AddCaption(StringTable.GetResourceString(824698))
    fields(294) = panel.AddNote(StringTable.GetResourceString(1116347))
    ' Slot 5 here uses id 4190, not the 4188 used in 562. Each variant gives slot 5 its own id.
    fields(2) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(867905), 960, 4189)
    ' Slot 2 in 563 uses label 1115686 and unit 867905, which no other branch uses. Slot 5 keeps
    ' the 89550 unit of 562.
    fields(5) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89550), 959, 4190)
    panel.AddPanel(185, 60)
    fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
    fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
    fields(28) = panel.AddNumberedCheckBox(144)
    panel.EndUpdate()
    fields(144) = panel.AddSeparator()
    panel.BeginUpdate()
    ' In 563, slot 3 is Nothing when ParseFieldValues runs, while slots 2 and 5 are filled.
    PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
    fields(161) = panel.AddFirstCheckBox()
    fields(90) = panel.AddThirdCheckBox()
    fields(341) = panel.AddExtraCheckBox()
    fields(47) = panel.AddSecondCheckBox()
    fields(300) = panel.AddSpacer()
    panel.SetSize(140, 60)
    fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
    fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
    fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
    ' Label 870509 on slot 307 is also used by option 314 and combo 151 in this branch. Nothing is
    ' written to slot 22.
    fields(307) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
    fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
    fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
    fields(331) = panel.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
    fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))
    fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
    ' The first argument 3017 appears only in this branch.
    PanelBuilder.AddPlainButtons(3017, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
    panel.AddPanel(170, 150, True)
    fields(290) = panel.AddGroupHeader()
    panel.SetSize(140, 60)
    fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
    fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
    fields(314) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
    fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
    fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
    fields(340) = panel.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
    fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
    panel.SaveCursor()
    panel.SetSize(70, 140)
    fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
    fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
    fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
    fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
    fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
    fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116445), StringTable.GetResourceString(247317), 3023, 1132)
    panel.RestoreCursor()
    panel.SetPosition(300, 60, 140)
    fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
    fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
    ' Combo 151 takes second label 1073082 in 563, 564 and 566, against 922648 in 562. Only its
    ' fourth argument, 3015 here, tells this branch apart.
    fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3015, 1132)
    fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
    fields(153) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
' 564 has the same slots filled as 563 and 566, a single report item at 307 and ratio boxes only
' in slots 2 and 5, but fills slot 2 with a Ratio_LT1 box.
Case 564
    ' 564 follows 563 except that slot 2 is Ratio_LT1, slot 5 uses unit resource 89543 with id
    ' 4192, the button argument is 3018, and combo 151 uses id 3016.
    title = StringTable.GetResourceString(878039)
    lastIndex = 342
    fields = New String(lastIndex) {}
    ' The first argument 210 is shared by 564, 565 and 566.
    panel.AddPanel(210, 270, True)
    text1 = StringTable.GetResourceString(1063430)
    text4 = StringTable.GetResourceString(1059829)
    text5 = StringTable.GetResourceString(1059872)
    text6 = StringTable.GetResourceString(1059915)
    listText = text5 & StringTable.GetResourceString(39637) & text6 & StringTable.GetResourceString(39637) & text1
    fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(listText, ""), 160)
    fields(88) = panel.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
    fields(89) = panel.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
    fields(303) = panel.AddCaption(StringTable.GetResourceString(277655))
    fields(304) = panel.AddCaption(StringTable.GetResourceString(247586))
    fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
    fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
    fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)
    fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
    text1 = StringTable.GetResourceString(919854)
    text2 = StringTable.GetResourceString(933600)
    text3 = StringTable.GetResourceString(933635)
    text4 = StringTable.GetResourceString(933672)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4
    fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, listText, 340)
    fields(6) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
    fields(317) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(117) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(118) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
    fields(329) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
    fields(330) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
    text1 = StringTable.GetResourceString(920022)
    text2 = StringTable.GetResourceString(920061)
    text3 = StringTable.GetResourceString(920090)
    text4 = StringTable.GetResourceString(920119)
    text5 = StringTable.GetResourceString(920148)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4 & StringTable.GetResourceString(39637) & text5
    fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, listText, 340)
    fields(320) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(321) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(322) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
    fields(328) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)
    fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
    fields(305) = panel.AddCaption(StringTable.GetResourceString(824698))
    fields(294) = panel.AddNote(StringTable.GetResourceString(1116347))
    ' Label 1115759 on slot 2 appears only in 564. Unit 990384 is also used by slot 2 in 566.
    fields(2) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(990384), 960, 4191)
    fields(5) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4192)
    panel.AddPanel(185, 60)
    fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
    fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
    fields(28) = panel.AddNumberedCheckBox(144)
    panel.EndUpdate()
    fields(144) = panel.AddSeparator()
    panel.BeginUpdate()
    ' As in 563, slot 3 is Nothing here and slots 2 and 5 are filled when ParseFieldValues runs.
    PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
    fields(161) = panel.AddFirstCheckBox()
    fields(90) = panel.AddThirdCheckBox()
    fields(341) = panel.AddExtraCheckBox()
    fields(47) = panel.AddSecondCheckBox()
    fields(300) = panel.AddSpacer()
    panel.SetSize(140, 60)
    fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
    fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
    fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
    fields(307) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
    fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
    fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
    fields(331) = panel.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
    fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))
    fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
    ' The first argument 3018 is also used by 566, unlike 3014, 3017 and 3019, which each appear
    ' in one branch.
    PanelBuilder.AddPlainButtons(3018, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
    panel.AddPanel(170, 150, True)
    fields(290) = panel.AddGroupHeader()
    panel.SetSize(140, 60)
    fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
    fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
    fields(314) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
    fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
    fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
    fields(340) = panel.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
    fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
    panel.SaveCursor()
    panel.SetSize(70, 140)
    fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
    fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
    fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
    fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
    fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
    fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116445), StringTable.GetResourceString(247317), 3023, 1132)
    panel.RestoreCursor()
    panel.SetPosition(300, 60, 140)
    fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
    fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
    ' The fourth argument 3016 matches 566. 563 passes 3015 for this combo.
    fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
    fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
    fields(153) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
' 565 leaves slots 2, 3, 22, 307, 311, 314, 151 and 152 as Nothing, more gaps than any other
' branch.
Case 565
    ' 565 differs the most. Alpha uses id 4194, slot 294 uses a different note resource, there are
    ' no slots 2, 3, 307, 314 or 151, the button argument is 3019, and combo 338 is labelled with
    ' resource 846694.
    title = StringTable.GetResourceString(878039)
    lastIndex = 342
    fields = New String(lastIndex) {}
    panel.AddPanel(210, 270, True)
    text1 = StringTable.GetResourceString(1063430)
    text4 = StringTable.GetResourceString(1059829)
    text5 = StringTable.GetResourceString(1059872)
    text6 = StringTable.GetResourceString(1059915)
    listText = text5 & StringTable.GetResourceString(39637) & text6 & StringTable.GetResourceString(39637) & text1
    fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(listText, ""), 160)
    fields(88) = panel.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
    fields(89) = panel.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
    fields(303) = panel.AddCaption(StringTable.GetResourceString(277655))
    fields(304) = panel.AddCaption(StringTable.GetResourceString(247586))
    fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
    fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
    ' Only the last argument, 4194, sets this alpha box apart from the other branches; label, unit
    ' and 311 match.
    fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4194)
    fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
    text1 = StringTable.GetResourceString(919854)
    text2 = StringTable.GetResourceString(933600)
    text3 = StringTable.GetResourceString(933635)
    text4 = StringTable.GetResourceString(933672)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4
    fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, listText, 340)
    fields(6) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
    fields(317) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(117) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(118) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
    fields(329) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
    fields(330) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
    text1 = StringTable.GetResourceString(920022)
    text2 = StringTable.GetResourceString(920061)
    text3 = StringTable.GetResourceString(920090)
    text4 = StringTable.GetResourceString(920119)
    text5 = StringTable.GetResourceString(920148)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4 & StringTable.GetResourceString(39637) & text5
    fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, listText, 340)
    fields(320) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(321) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(322) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
    fields(328) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)
    fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
    fields(305) = panel.AddCaption(StringTable.GetResourceString(824698))
    ' The note resource 1116462 is used only in this variant. The other four use 1116347.
    fields(294) = panel.AddNote(StringTable.GetResourceString(1116462))
    ' This is the only ratio box in 565. Ratio_GT0_NE1 is not used in any other variant.
    fields(5) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0_NE1, StringTable.GetResourceString(1115631), StringTable.GetResourceString(911985), 959, 4193)
    ' In 565, slot 5 is the only ratio slot filled before this panel call, so slots 2 and 3 stay
    ' Nothing for the rest of the method.
    panel.AddPanel(185, 60)
    fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
    fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
    fields(28) = panel.AddNumberedCheckBox(144)
    panel.EndUpdate()
    fields(144) = panel.AddSeparator()
    panel.BeginUpdate()
    ' 565 is the only branch where slot 2 is empty when ParseFieldValues runs, yet it receives the
    ' same TwoGroupN type as the other branches.
    PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
    fields(161) = panel.AddFirstCheckBox()
    fields(90) = panel.AddThirdCheckBox()
    fields(341) = panel.AddExtraCheckBox()
    fields(47) = panel.AddSecondCheckBox()
    fields(300) = panel.AddSpacer()
    panel.SetSize(140, 60)
    ' 565 builds six report items and five options. With no slot 307, there is also no option 314
    ' and no combo 151.
    fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
    fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
    fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
    fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
    fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
    fields(331) = panel.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
    fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))
    fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
    ' The first argument 3019 appears only in this branch.
    PanelBuilder.AddPlainButtons(3019, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
    panel.AddPanel(170, 150, True)
    fields(290) = panel.AddGroupHeader()
    panel.SetSize(140, 60)
    fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
    fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
    fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
    fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
    fields(340) = panel.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
    fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
    panel.SaveCursor()
    panel.SetSize(70, 140)
    fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
    fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
    fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
    fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
    fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
    ' 565 and 566 label combo 338 with resource 846694, while 562 to 564 use 1116445. The other
    ' arguments stay the same.
    fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
    panel.RestoreCursor()
    panel.SetPosition(300, 60, 140)
    fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
    fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
    ' Combo 160 follows 159 directly here, because neither 151 nor 152 is created in 565.
    fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
    fields(153) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
' 566 fills the same slots as 563 and 564, plus slots 302 and 14, which no other branch fills.
Case 566
    ' 566 is the only variant that adds caption 302 and list box 14 ahead of the power and alpha
    ' captions. It uses alpha id 4199 and Ratio_GT0 for both slot 2 and slot 5.
    title = StringTable.GetResourceString(878039)
    lastIndex = 342
    fields = New String(lastIndex) {}
    panel.AddPanel(210, 270, True)
    text1 = StringTable.GetResourceString(1063430)
    text4 = StringTable.GetResourceString(1059829)
    text5 = StringTable.GetResourceString(1059872)
    text6 = StringTable.GetResourceString(1059915)
    listText = text5 & StringTable.GetResourceString(39637) & text6 & StringTable.GetResourceString(39637) & text1
    fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(listText, ""), 160)
    fields(88) = panel.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
    fields(89) = panel.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
    ' Caption 302 uses resource 977105, which appears nowhere else. Slot 302 is Nothing in 562 to
    ' 565.
    fields(302) = panel.AddCaption(StringTable.GetResourceString(977105))
    ' List box 14 is given an empty list text and a last argument of 250, while the other list
    ' boxes use 340. None of its items are built in this method.
    fields(14) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3020, 4197, "", 250)
    ' Captions 303 and 304 follow list box 14 here, so in 566 they are created two controls later
    ' than in the other branches.
    fields(303) = panel.AddCaption(StringTable.GetResourceString(277655))
    fields(304) = panel.AddCaption(StringTable.GetResourceString(247586))
    fields(292) = panel.AddCaption(StringTable.GetResourceString(841678))
    fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
    fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
    fields(293) = panel.AddCaption(StringTable.GetResourceString(301357))
    text1 = StringTable.GetResourceString(919854)
    text2 = StringTable.GetResourceString(933600)
    text3 = StringTable.GetResourceString(933635)
    text4 = StringTable.GetResourceString(933672)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4
    fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, listText, 340)
    fields(6) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
    fields(317) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(117) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(118) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
    fields(329) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
    fields(330) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)
    text1 = StringTable.GetResourceString(920022)
    text2 = StringTable.GetResourceString(920061)
    text3 = StringTable.GetResourceString(920090)
    text4 = StringTable.GetResourceString(920119)
    text5 = StringTable.GetResourceString(920148)
    listText = text1 & StringTable.GetResourceString(39637) & text2 & StringTable.GetResourceString(39637) & text3 & StringTable.GetResourceString(39637) & text4 & StringTable.GetResourceString(39637) & text5
    fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, listText, 340)
    fields(320) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
    fields(321) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
    fields(322) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
    fields(328) = panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)
    fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)
    fields(305) = panel.AddCaption(StringTable.GetResourceString(824698))
    fields(294) = panel.AddNote(StringTable.GetResourceString(1116347))
    ' Slots 2 and 5 both use Ratio_GT0 here, but with different labels and ids (4195 and 4198).
    fields(2) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4195)
    ' Slot 5 here takes unit 89543, like 564, but its own id 4198.
    fields(5) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4198)
    panel.AddPanel(185, 60)
    fields(296) = panel.AddCaption(StringTable.GetResourceString(845779))
    fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
    fields(28) = panel.AddNumberedCheckBox(144)
    panel.EndUpdate()
    fields(144) = panel.AddSeparator()
    panel.BeginUpdate()
    ' In 566, ParseFieldValues also sees slots 14 and 302 filled, which no other branch has filled
    ' at this point.
    PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
    fields(161) = panel.AddFirstCheckBox()
    fields(90) = panel.AddThirdCheckBox()
    fields(341) = panel.AddExtraCheckBox()
    fields(47) = panel.AddSecondCheckBox()
    fields(300) = panel.AddSpacer()
    panel.SetSize(140, 60)
    fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
    fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
    fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
    fields(307) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
    fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
    fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
    fields(331) = panel.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
    fields(301) = panel.AddCaption(StringTable.GetResourceString(846160))
    fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
    ' The button argument 3018 is the same as in 564, so the two variants share whatever it
    ' selects.
    PanelBuilder.AddPlainButtons(3018, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
    panel.AddPanel(170, 150, True)
    fields(290) = panel.AddGroupHeader()
    panel.SetSize(140, 60)
    fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
    fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
    ' Option 314 keeps label 870509, matching report item 307 and combo 151 in this branch, as in
    ' 563 and 564.
    fields(314) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
    fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
    fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
    fields(340) = panel.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
    fields(19) = panel.AddCaption(StringTable.GetResourceString(846438))
    panel.SaveCursor()
    panel.SetSize(70, 140)
    fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
    fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
    fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
    fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
    fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
    fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
    panel.RestoreCursor()
    panel.SetPosition(300, 60, 140)
    fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
    fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
    ' Combo 151 here has fourth argument 3016 and second label 1073082, the same as in 564. Slot
    ' 152 stays Nothing.
    fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
    fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
    fields(153) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
End Select
End Sub
End Module
