''' <summary>
''' Builds the control layout for one of two screens, chosen by screenId. It does this by driving a
''' PanelBuilder.PanelContext through a long fixed sequence of calls and storing each returned
''' string in a numbered slot of the caller's controls array. Labels and help texts come from
''' StringTable.GetResourceString by numeric id. Several multi-item texts are joined with the id
''' 39637 string, and some are passed through panel.FormatList before use. The panel carries state
''' from one call to the next, so the order of the AddPanel, SaveCursor, RestoreCursor, SetSize,
''' CurrentIndex, EndUpdate and BeginUpdate calls matters as much as the builder calls themselves.
''' Screen 410 repeats most of screen 397 with the same slot numbers but leaves out several
''' sections.
''' </summary>
Module ScreenBuilder4
	''' <summary>
	''' The outputs are title, count and controls. screenId is only read, and panel is the builder
	''' whose state the calls advance. For any screenId other than 397 or 410 nothing is assigned
	''' and no call reaches panel, so title, count and controls keep whatever the caller passed in.
	''' </summary>
	Public Sub BuildScreen(ByRef screenId As Integer, ByRef title As String, ByRef count As Integer, ByRef controls() As String, ByRef panel As PanelBuilder.PanelContext)
		Dim text As String
		' part1 to part5 are scratch pieces for texts joined with the id 39637 string. They are
		' overwritten group by group and never cleared, so a part a join does not mention may
		' still hold an older value.
		Dim part1 As String
		Dim part2 As String
		Dim part3 As String
		Dim part4 As String
		Dim part5 As String
		' Only screen 397 uses offset. It is set to 250 before each scatter-plot row, and only the
		' second row adds per-control amounts to it.
		Dim offset As Integer
		' Only two ids have a branch and there is no Case Else. Both branches declare a local
		' named sectionWriter without a clash because each Case block is its own scope for Dim.
		Select Case screenId
			' Screen 397 makes eight AddPanel calls, in order: 244 by 270, 280 by 260, 235 by 130,
			' 140 by 235, 250 by 100, 115 by 60, 170 by 150 and 115 by 60. Each group of slots
			' below belongs to the most recent call.
			Case 397
				title = StringTable.GetResourceString(871417)
				' 650 is the highest slot written: AddOptionCheckBox fills controls(650). ReDim
				' controls(count) gives indices 0 to 650, 651 elements, so any smaller count would
				' make that assignment throw IndexOutOfRangeException. ReDim without Preserve
				' drops any earlier contents. Slots not assigned stay Nothing, and no line here
				' writes slot 0.
				count = 650
				ReDim controls(count)
				' The first panel uses 244 by 270 with the True flag, the same call that opens
				' screen 410.
				panel.AddPanel(244, 270, True)
				part1 = StringTable.GetResourceString(871609)
				part2 = StringTable.GetResourceString(871732)
				part3 = StringTable.GetResourceString(871849)
				' Worked join: with three parts the result is part1, sep, part2, sep, part3, where
				' sep is the id 39637 string. Three items therefore carry two separators, and
				' FormatList then receives this single string with an empty second argument.
				text = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
				text = panel.FormatList(text, "")
				' The summary goes into slot 1 with 1149 and 260. Screen 410 builds a two-item
				' summary here with 1160 and 120.
				controls(1) = panel.BuildSummary(1, 1149, text, 260)
				' The two labels share 550, 0 and 1 and differ only in the third argument, -3
				' against 17, a gap of 20.
				controls(42) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
				controls(43) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)
				controls(303) = panel.AddHeading(StringTable.GetResourceString(841401))
				' Help texts of this kind are the FormatList output of one resource string,
				' appended straight after a fixed prefix string with no separator in between.
				text = panel.FormatList(StringTable.GetResourceString(871936), "")
				controls(10) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(872100), StringTable.GetResourceString(872121) & text, 216)
				' This EndUpdate comes before any BeginUpdate in the method, so the code expects
				' panel to already be in the state BeginUpdate sets when BuildScreen is entered.
				' From here on, EndUpdate and BeginUpdate strictly alternate, and the case ends on
				' BeginUpdate, handing the panel back in that same state. The controls built
				' between an EndUpdate and the next BeginUpdate are the ones outside the bracket.
				panel.EndUpdate()
				' Slots 179 and 180 are built outside the bracket. Their trailing arguments are
				' 50, 500, 20 and 50, 575, 20, which differ only in the middle value, by 75.
				controls(179) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872144), StringTable.GetResourceString(872167), 50, 500, 20)
				controls(180) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872172), StringTable.GetResourceString(872195), 50, 575, 20)
				panel.BeginUpdate()
				controls(7) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(872200), StringTable.GetResourceString(841505), 216)
				controls(163) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)
				' BuildListedControl takes the two extra ids 3347 and 2371 ahead of the same 120
				' that slot 163 passes.
				controls(39) = panel.BuildListedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
				controls(38) = panel.AddHeading(StringTable.GetResourceString(247586))
				controls(292) = panel.AddHeading(StringTable.GetResourceString(841678))
				' The Power and Alpha range controls end in 239 and 241 here. Screen 410 builds
				' the same slots with 3715 and 3716 and keeps every other argument equal.
				controls(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 239)
				controls(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)
				controls(293) = panel.AddHeading(StringTable.GetResourceString(301357))
				' part1 to part4 are reloaded for a four-item join: part1, sep, part2, sep, part3,
				' sep, part4, which is three separators for four items. Unlike the summary text,
				' this join is not passed through FormatList before use.
				part1 = StringTable.GetResourceString(872221)
				part2 = StringTable.GetResourceString(872270)
				part3 = StringTable.GetResourceString(872309)
				part4 = StringTable.GetResourceString(872350)
				text = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
				' Slots 600 and 601 share the prefix string 841932 and the 325 argument. Slot 600
				' lists four joined items and slot 601 lists three.
				controls(600) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & text, 325)
				' The three NGroup range controls share the unit string 2701 and the number 1794
				' and differ only in their last id: 3282, 1064 and 3284. Slot 629 reuses 2701 and
				' 1794 with the N_GE3 range type instead.
				controls(606) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				controls(617) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				controls(597) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				controls(598) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
				controls(629) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
				controls(630) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
				part1 = StringTable.GetResourceString(872389)
				part2 = StringTable.GetResourceString(872408)
				part3 = StringTable.GetResourceString(872417)
				text = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
				controls(601) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(872426), StringTable.GetResourceString(841932) & text, 325)
				' Slots 622 and 628 repeat the label, unit and first number of slots 598 and 630
				' and change only the last id: 3283 becomes 3285, and 3289 becomes 3287.
				controls(622) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
				controls(628) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
				controls(294) = panel.AddHeading(StringTable.GetResourceString(824698))
				' The Survival tool button takes 583 alone. Each InputSpreadsheet button passes 0
				' and 2909, and that same call recurs for slots 534, 535, 536 and 537, one at the
				' head of each section.
				controls(168) = panel.BuildToolButton(Pass2023.Enums._ToolButton.Survival, 583)
				controls(534) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				' part1 still holds the 872389 string from the previous group, but this join does
				' not use it.
				part2 = StringTable.GetResourceString(872449)
				part3 = StringTable.GetResourceString(872538)
				part4 = StringTable.GetResourceString(872639)
				part5 = StringTable.GetResourceString(872750)
				' Each of the four entries leaves out one of part2 to part5 in turn: entry one is
				' part3 part4 part5, entry two part2 part4 part5, entry three part2 part3 part5,
				' and entry four part2 part3 part4. The id 39637 string separates the entries, and
				' the 872873 string closes the whole text with no separator before it.
				text = part3 & part4 & part5 & StringTable.GetResourceString(39637) & part2 & part4 & part5 & StringTable.GetResourceString(39637) & _
					part2 & part3 & part5 & StringTable.GetResourceString(39637) & part2 & part3 & part4 & StringTable.GetResourceString(872873)
				' BuildItemList receives the joined text unformatted, together with 0, 2374, 611
				' and 160.
				controls(31) = panel.BuildItemList(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2374, 611, text, 160)
				controls(200) = panel.BuildVertSpacer(10)
				' From here the slots come in groups of four. Inside the bracket come a var-select
				' combo, a ListBox2 and a second combo; one more combo follows outside the
				' bracket. The groups are 161, 2, 3, 4 with HR throughout; 211, 212, 213 with
				' Times and then 214 with HR; 221, 222, 223 with Prop01 and then 224 with HR; and
				' 231, 232, 233 with Prop01 and then 234 with Ratio_GT0.
				controls(161) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(872882), StringTable.GetResourceString(872909))
				controls(2) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(872978), StringTable.GetResourceString(873001))
				controls(3) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873066), StringTable.GetResourceString(873093))
				panel.EndUpdate()
				' Slots 4 and 224 share the description string 873195 but have different labels.
				controls(4) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873166), StringTable.GetResourceString(873195))
				panel.BeginUpdate()
				controls(211) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Times, StringTable.GetResourceString(873248), StringTable.GetResourceString(873275))
				controls(212) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(873346), StringTable.GetResourceString(873369))
				controls(213) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Times, StringTable.GetResourceString(873442), StringTable.GetResourceString(873465))
				panel.EndUpdate()
				controls(214) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873540), StringTable.GetResourceString(873569))
				panel.BeginUpdate()
				controls(221) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(873638), StringTable.GetResourceString(873665))
				controls(222) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(873736), StringTable.GetResourceString(873759))
				controls(223) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(873832), StringTable.GetResourceString(873859))
				panel.EndUpdate()
				controls(224) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873934), StringTable.GetResourceString(873195))
				panel.BeginUpdate()
				' Slots 225 and 235 are plain ComboBox2 controls with 120. Each is built inside
				' the bracket, right after a group's trailing combo.
				controls(225) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(873963), StringTable.GetResourceString(873990), 120)
				controls(231) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(874053), StringTable.GetResourceString(874080))
				controls(232) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(874145), StringTable.GetResourceString(874168))
				controls(233) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(874241), StringTable.GetResourceString(874268))
				panel.EndUpdate()
				controls(234) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(874337), StringTable.GetResourceString(874366))
				panel.BeginUpdate()
				controls(235) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(874425), StringTable.GetResourceString(874452), 120)
				' This spacer is 20, twice the 10 used before slot 161. It is followed by label
				' 533, the last control of the first panel.
				controls(40) = panel.BuildVertSpacer(20)
				controls(533) = panel.AddLabel(StringTable.GetResourceString(874493))
				' The second panel is 280 by 260 with True. Its slots fall into three headed
				' sections, and each section begins with an InputSpreadsheet tool button.
				panel.AddPanel(280, 260, True)
				controls(306) = panel.AddHeading(StringTable.GetResourceString(874663))
				controls(535) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				' The Prop_GE0_LT1 single var-select combos are 167 and 162 in the first section
				' and 312 and 313 in the second. In the second section each one starts a run of
				' NCHaz pairs.
				controls(167) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(874730), StringTable.GetResourceString(874753))
				controls(162) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(874782), StringTable.GetResourceString(874805))
				controls(528) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(874838), StringTable.GetResourceString(874861), 200)
				controls(310) = panel.AddHeading(StringTable.GetResourceString(874930))
				controls(536) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				controls(312) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(874993), StringTable.GetResourceString(875016))
				' These calls pass panel.BaseTop + 10 and panel.OffsetBase - 10, read afresh at
				' each call. If BaseTop were 100 and OffsetBase 40, the control would get 110 and
				' 30. The run pairs an NCHaz combo with a List_42 control: H2 with 530, T2 with
				' 216, S2 with 227 and M2 with 237.
				controls(323) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_H2, StringTable.GetResourceString(875087), StringTable.GetResourceString(875114), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(530) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875189), StringTable.GetResourceString(875212), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(215) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_T2, StringTable.GetResourceString(875293), StringTable.GetResourceString(875320), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(216) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875395), StringTable.GetResourceString(875418), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(226) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_S2, StringTable.GetResourceString(875499), StringTable.GetResourceString(875526), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(227) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875611), StringTable.GetResourceString(875634), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(236) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_M2, StringTable.GetResourceString(875715), StringTable.GetResourceString(875742), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(237) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875823), StringTable.GetResourceString(875846), panel.BaseTop + 10, panel.OffsetBase - 10)
				' Slot 313 starts a second run that mirrors the first with the 1 variants of the
				' NCHaz types: H1 with 531, T1 with 218, S1 with 229 and M1 with 239. Slot 529,
				' with the same offset pair, then closes the section.
				controls(313) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(875927), StringTable.GetResourceString(875950))
				controls(324) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_H1, StringTable.GetResourceString(876025), StringTable.GetResourceString(876052), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(531) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876131), StringTable.GetResourceString(876154), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(217) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_T1, StringTable.GetResourceString(876235), StringTable.GetResourceString(876262), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(218) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876341), StringTable.GetResourceString(876364), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(228) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_S1, StringTable.GetResourceString(876445), StringTable.GetResourceString(876472), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(229) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876549), StringTable.GetResourceString(876572), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(238) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_M1, StringTable.GetResourceString(876653), StringTable.GetResourceString(876680), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(239) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876765), StringTable.GetResourceString(876788), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(529) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876869), StringTable.GetResourceString(876892), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(305) = panel.AddHeading(StringTable.GetResourceString(876967))
				controls(537) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				' In the third section, range controls 164 and 165 share 339 and end in 2629 and
				' 2631. Between them sit item list 44 and listed control 169, which use the
				' neighbouring id pairs 2153/2855 and 2152/2857.
				controls(164) = panel.BuildRangeControl(Pass2023.Enums._RangeType.GE0_Accrual_Int, StringTable.GetResourceString(877034), StringTable.GetResourceString(21503), 339, 2629)
				controls(44) = panel.BuildItemList(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(877093), 0, 2153, 2855, StringTable.GetResourceString(877126), 260)
				controls(169) = panel.BuildListedControl(Pass2023.Enums._ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(877159), StringTable.GetResourceString(877212), 2152, 2857)
				controls(165) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Times_Total_Int, StringTable.GetResourceString(877219), StringTable.GetResourceString(9731), 339, 2631)
				' This AddPanel takes four arguments, with 0 before the True flag; every other
				' AddPanel here passes two or three.
				panel.AddPanel(235, 130, 0, True)
				controls(343) = panel.AddHeading(StringTable.GetResourceString(843459))
				text = panel.FormatList(StringTable.GetResourceString(843500), "")
				controls(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & text)
				' This SaveCursor pairs with the RestoreCursor just before subheading 346. The 346
				' part therefore starts again from the saved state, not from wherever slot 340
				' left the cursor.
				panel.SaveCursor()
				controls(345) = panel.AddSubHeading(StringTable.GetResourceString(843768))
				' Under subheading 345 there are two similar runs: a ComboBox2 with 60, a ListBox2
				' with 170, and then a ComboBox2 with 75, 455, 25 outside the bracket. The first
				' run fills slots 325, 332 and 333, the second 328, 339 and 340. Slots 333 and 340
				' share the description string 844040.
				controls(325) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
				controls(332) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
				panel.EndUpdate()
				controls(333) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
				panel.BeginUpdate()
				controls(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
				controls(328) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
				controls(339) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
				panel.EndUpdate()
				controls(340) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
				panel.BeginUpdate()
				panel.RestoreCursor()
				controls(346) = panel.AddSubHeading(StringTable.GetResourceString(844382))
				' Slots 349 and 432 are built the same way except for the source of the names,
				' DialogLayouts2.GetTableNames against GetTableNames2. Both name lists pass
				' through FormatList, follow the 844444 prefix and take 60, 0, 115.
				controls(349) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(DialogLayouts2.GetTableNames(), ""), 60, 0, 115)
				panel.EndUpdate()
				text = panel.FormatList(StringTable.GetResourceString(844477), "")
				' Checkbox 330 is built outside the bracket with 1, 256, the formatted text and a
				' last argument of 240. Its counterpart 433 on the next panel uses 230.
				controls(330) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, text, 240)
				panel.BeginUpdate()
				text = panel.FormatList(StringTable.GetResourceString(844686), "")
				controls(331) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & text, 170, 0, 170)
				' FillTextTable receives the whole controls array and the panel with 2 as its
				' first argument, after slot 331 is set. FillStrings is called the same way after
				' slot 435.
				DialogLayouts2.FillTextTable(2, controls, panel)
				' AddPanel 140 by 235 is followed by CurrentIndex -= 1, so heading 431 is built
				' with the panel's CurrentIndex one below the value AddPanel left. Heading 431
				' reuses string 843459 from heading 343.
				panel.AddPanel(140, 235)
				panel.CurrentIndex -= 1
				controls(431) = panel.AddHeading(StringTable.GetResourceString(843459))
				controls(432) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(DialogLayouts2.GetTableNames2(), ""), 60, 0, 115)
				panel.EndUpdate()
				text = panel.FormatList(StringTable.GetResourceString(844946), "")
				controls(433) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, text, 230)
				panel.BeginUpdate()
				text = panel.FormatList(StringTable.GetResourceString(845126), "")
				controls(435) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & text)
				DialogLayouts2.FillStrings(2, controls, panel)
				' This 250 by 100 panel holds three heading-and-combo pairs: 295 with 45, 304 with
				' 153, and 521 with 335. Screen 410 keeps only the first two.
				panel.AddPanel(250, 100)
				controls(295) = panel.AddHeading(StringTable.GetResourceString(845362))
				controls(45) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
				controls(304) = panel.AddHeading(StringTable.GetResourceString(845523))
				controls(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
				controls(521) = panel.AddHeading(StringTable.GetResourceString(845638))
				controls(335) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))
				panel.AddPanel(115, 60)
				controls(296) = panel.AddHeading(StringTable.GetResourceString(845779))
				' AddCheckBox appears here in several forms, all with 1 and an id: with a
				' description string, with panel.BaseTop + 20 read at the call, or with nothing
				' further.
				controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(877274))
				controls(538) = panel.AddCheckBox(StringTable.GetResourceString(877293), 1, 1032, panel.BaseTop + 20)
				controls(524) = panel.AddCheckBox(StringTable.GetResourceString(877330), 1, 1032, panel.BaseTop + 20)
				controls(112) = panel.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
				controls(307) = panel.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
				controls(178) = panel.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, panel.BaseTop + 20)
				' The first, third, option and second checkbox helpers fill slots 181, 90, 650 and
				' 47, and AddOptionControl fills slot 300. The write to slot 650 is the one that
				' ties count to 650.
				controls(181) = panel.AddFirstCheckBox()
				controls(90) = panel.AddThirdCheckBox()
				controls(650) = panel.AddOptionCheckBox()
				controls(47) = panel.AddSecondCheckBox()
				controls(300) = panel.AddOptionControl()
				' The six list items share 3361, 2331 and three zeros. Slots 20 and 22 pass 5 and
				' the other four pass 1; screen 410 passes 5 for 523 and 525 as well.
				controls(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
				controls(22) = panel.AddListItem(StringTable.GetResourceString(877426), 5, 3361, 2331, 0, 0, 0)
				controls(523) = panel.AddListItem(StringTable.GetResourceString(877439), 1, 3361, 2331, 0, 0, 0)
				controls(525) = panel.AddListItem(StringTable.GetResourceString(877458), 1, 3361, 2331, 0, 0, 0)
				controls(526) = panel.AddListItem(StringTable.GetResourceString(877471), 1, 3361, 2331, 0, 0, 0)
				controls(527) = panel.AddListItem(StringTable.GetResourceString(877500), 1, 3361, 2331, 0, 0, 0)
				controls(301) = panel.AddHeading(StringTable.GetResourceString(846160))
				controls(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
				' A new PassSectionWriter gets five caption ids, 56, 57, 65, 66 and 67, before
				' AddSmallButtons reads it. AddSmallButtons also receives 2378, controls, panel
				' and 200, and it runs after the slots above are filled and before the next
				' AddPanel.
				Dim sectionWriter As New PanelBuilder.PassSectionWriter
				sectionWriter.CaptionId15 = 56
				sectionWriter.CaptionId16 = 57
				sectionWriter.CaptionId28 = 65
				sectionWriter.CaptionId29 = 66
				sectionWriter.CaptionId30 = 67
				PanelBuilder.AddSmallButtons(2378, sectionWriter, controls, panel, 200)
				' The 170 by 150 panel holds checkbox 522 and then two scatter-plot rows. Each row
				' is a title label, a BuildScatterPlotGSButton and a checkbox with the 313414
				' string, 0 and 1045.
				panel.AddPanel(170, 150)
				controls(298) = panel.AddHeading(StringTable.GetResourceString(846215))
				controls(522) = panel.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)
				' offset is set to 250 here, but the first row passes literals instead: 58 to the
				' title, nothing to the button and 166 to the checkbox.
				offset = 250
				panel.SaveCursor()
				controls(49) = panel.AddTitleLabel(StringTable.GetResourceString(846283), 58)
				controls(50) = panel.BuildScatterPlotGSButton()
				' The row's checkbox sits outside the update bracket, as in the second row.
				panel.EndUpdate()
				controls(51) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
				panel.BeginUpdate()
				' Restoring the state saved before the first row makes the second row start from
				' that same point.
				panel.RestoreCursor()
				' offset is set to 250 again, so the second row gets 250 + 20 = 270 for the title,
				' 250 + 22 = 272 for the button and 250 + 129 = 379 for the checkbox.
				offset = 250
				controls(53) = panel.AddTitleLabel(StringTable.GetResourceString(846312), offset + 20)
				controls(54) = panel.BuildScatterPlotGSButton(offset + 22)
				panel.EndUpdate()
				controls(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, offset + 129)
				panel.BeginUpdate()
				' In the final 115 by 60 panel, defaults button 18 comes before SetSize(115, 60)
				' and list option 21.
				panel.AddPanel(115, 60)
				controls(18) = panel.AddDefaultsButton()
				panel.SetSize(115, 60)
				' AddListOption reuses string 877397 and the 5 and 3361 of list item 20, but
				' passes 2332 in place of 2331.
				controls(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
				controls(19) = panel.AddHeading(StringTable.GetResourceString(846438))
				panel.SaveCursor()
				' SetSize changes only the second value, from 60 to 140, and is called after
				' SaveCursor and before the grid of ComboBox2 controls.
				panel.SetSize(115, 140)
				' The combos alternate around the bracket: 150, 156, 154, 157, 158 and 159 inside
				' it; 259, 269 and 279 outside; 160 inside; 260, 270 and 280 outside; 285 inside;
				' 286 outside. The descriptions of slots 154 and 157 reuse the 841731 and 841709
				' strings that label the Alpha and Power range controls.
				controls(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877531), StringTable.GetResourceString(846552))
				controls(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(202540))
				controls(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
				controls(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
				controls(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(877581))
				controls(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877602), StringTable.GetResourceString(877627))
				panel.EndUpdate()
				controls(259) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877634), StringTable.GetResourceString(877659))
				controls(269) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877666), StringTable.GetResourceString(877691))
				controls(279) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877698), StringTable.GetResourceString(877723))
				panel.BeginUpdate()
				controls(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877730), StringTable.GetResourceString(877755))
				panel.EndUpdate()
				controls(260) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877762), StringTable.GetResourceString(877787))
				controls(270) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877794), StringTable.GetResourceString(877819))
				controls(280) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877826), StringTable.GetResourceString(877851))
				panel.BeginUpdate()
				controls(285) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877858), StringTable.GetResourceString(877883))
				panel.EndUpdate()
				controls(286) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877890), StringTable.GetResourceString(877915))
				' This BeginUpdate closes the alternation that the first EndUpdate of the case
				' opened.
				panel.BeginUpdate()
			' Screen 410 repeats the screen 397 calls in the same slots, with these differences: a
			' two-item summary with 1160 and 120; Power and Alpha ending in 3715 and 3716; no
			' panels for slots 343 to 435; no 521/335 pair; no checkboxes 307 and 178; list items
			' 523 and 525 passing 5; and no scatter-plot panel. A control present on both screens
			' therefore keeps one index in controls.
			Case 410
				title = StringTable.GetResourceString(877922)
				count = 650
				' As in screen 397, AddOptionCheckBox writes slot 650, so count must be at least
				' 650.
				ReDim controls(count)
				panel.AddPanel(244, 270, True)
				part1 = StringTable.GetResourceString(871609)
				part2 = StringTable.GetResourceString(871732)
				' Only part1 and part2 are joined, with one separator, so this summary lists two
				' items. part3 is not loaded until the four-item join further on.
				text = part1 & StringTable.GetResourceString(39637) & part2
				text = panel.FormatList(text, "")
				' The summary uses 1160 and 120 where screen 397 passes 1149 and 260 for its
				' three-item version.
				controls(1) = panel.BuildSummary(1, 1160, text, 120)
				controls(42) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
				controls(43) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)
				controls(303) = panel.AddHeading(StringTable.GetResourceString(841401))
				text = panel.FormatList(StringTable.GetResourceString(871936), "")
				controls(10) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(872100), StringTable.GetResourceString(872121) & text, 216)
				' As in screen 397, the case starts with EndUpdate and alternates with BeginUpdate
				' until its last line.
				panel.EndUpdate()
				controls(179) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872144), StringTable.GetResourceString(872167), 50, 500, 20)
				controls(180) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872172), StringTable.GetResourceString(872195), 50, 575, 20)
				panel.BeginUpdate()
				controls(7) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(872200), StringTable.GetResourceString(841505), 216)
				controls(163) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)
				controls(39) = panel.BuildListedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
				controls(38) = panel.AddHeading(StringTable.GetResourceString(247586))
				controls(292) = panel.AddHeading(StringTable.GetResourceString(841678))
				' Only the last ids differ from screen 397: 3715 and 3716 in place of 239 and 241.
				controls(9) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 3715)
				controls(8) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 3716)
				controls(293) = panel.AddHeading(StringTable.GetResourceString(301357))
				part1 = StringTable.GetResourceString(872221)
				part2 = StringTable.GetResourceString(872270)
				part3 = StringTable.GetResourceString(872309)
				part4 = StringTable.GetResourceString(872350)
				text = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
				controls(600) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & text, 325)
				controls(606) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				controls(617) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				controls(597) = panel.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				controls(598) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
				controls(629) = panel.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
				controls(630) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
				part1 = StringTable.GetResourceString(872389)
				part2 = StringTable.GetResourceString(872408)
				part3 = StringTable.GetResourceString(872417)
				text = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
				controls(601) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(872426), StringTable.GetResourceString(841932) & text, 325)
				controls(622) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
				controls(628) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
				controls(294) = panel.AddHeading(StringTable.GetResourceString(824698))
				controls(168) = panel.BuildToolButton(Pass2023.Enums._ToolButton.Survival, 583)
				controls(534) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				part2 = StringTable.GetResourceString(872449)
				part3 = StringTable.GetResourceString(872538)
				part4 = StringTable.GetResourceString(872639)
				part5 = StringTable.GetResourceString(872750)
				' This is the same four-entry text as screen 397: each entry leaves out one of
				' part2 to part5, and the 872873 string closes it.
				text = part3 & part4 & part5 & StringTable.GetResourceString(39637) & part2 & part4 & part5 & StringTable.GetResourceString(39637) & _
					part2 & part3 & part5 & StringTable.GetResourceString(39637) & part2 & part3 & part4 & StringTable.GetResourceString(872873)
				controls(31) = panel.BuildItemList(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2374, 611, text, 160)
				controls(200) = panel.BuildVertSpacer(10)
				controls(161) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(872882), StringTable.GetResourceString(872909))
				controls(2) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(872978), StringTable.GetResourceString(873001))
				controls(3) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873066), StringTable.GetResourceString(873093))
				panel.EndUpdate()
				controls(4) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873166), StringTable.GetResourceString(873195))
				panel.BeginUpdate()
				controls(211) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Times, StringTable.GetResourceString(873248), StringTable.GetResourceString(873275))
				controls(212) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(873346), StringTable.GetResourceString(873369))
				controls(213) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Times, StringTable.GetResourceString(873442), StringTable.GetResourceString(873465))
				panel.EndUpdate()
				controls(214) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873540), StringTable.GetResourceString(873569))
				panel.BeginUpdate()
				controls(221) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(873638), StringTable.GetResourceString(873665))
				controls(222) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(873736), StringTable.GetResourceString(873759))
				controls(223) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(873832), StringTable.GetResourceString(873859))
				panel.EndUpdate()
				controls(224) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(873934), StringTable.GetResourceString(873195))
				panel.BeginUpdate()
				controls(225) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(873963), StringTable.GetResourceString(873990), 120)
				controls(231) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(874053), StringTable.GetResourceString(874080))
				controls(232) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(874145), StringTable.GetResourceString(874168))
				controls(233) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(874241), StringTable.GetResourceString(874268))
				panel.EndUpdate()
				controls(234) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(874337), StringTable.GetResourceString(874366))
				panel.BeginUpdate()
				controls(235) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(874425), StringTable.GetResourceString(874452), 120)
				controls(40) = panel.BuildVertSpacer(20)
				controls(533) = panel.AddLabel(StringTable.GetResourceString(874493))
				panel.AddPanel(280, 260, True)
				controls(306) = panel.AddHeading(StringTable.GetResourceString(874663))
				controls(535) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				controls(167) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(874730), StringTable.GetResourceString(874753))
				controls(162) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(874782), StringTable.GetResourceString(874805))
				controls(528) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(874838), StringTable.GetResourceString(874861), 200)
				controls(310) = panel.AddHeading(StringTable.GetResourceString(874930))
				controls(536) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				controls(312) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(874993), StringTable.GetResourceString(875016))
				' Both NCHaz runs receive the same BaseTop + 10 and OffsetBase - 10 pair as on
				' screen 397.
				controls(323) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_H2, StringTable.GetResourceString(875087), StringTable.GetResourceString(875114), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(530) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875189), StringTable.GetResourceString(875212), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(215) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_T2, StringTable.GetResourceString(875293), StringTable.GetResourceString(875320), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(216) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875395), StringTable.GetResourceString(875418), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(226) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_S2, StringTable.GetResourceString(875499), StringTable.GetResourceString(875526), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(227) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875611), StringTable.GetResourceString(875634), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(236) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_M2, StringTable.GetResourceString(875715), StringTable.GetResourceString(875742), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(237) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(875823), StringTable.GetResourceString(875846), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(313) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(875927), StringTable.GetResourceString(875950))
				controls(324) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_H1, StringTable.GetResourceString(876025), StringTable.GetResourceString(876052), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(531) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876131), StringTable.GetResourceString(876154), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(217) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_T1, StringTable.GetResourceString(876235), StringTable.GetResourceString(876262), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(218) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876341), StringTable.GetResourceString(876364), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(228) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_S1, StringTable.GetResourceString(876445), StringTable.GetResourceString(876472), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(229) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876549), StringTable.GetResourceString(876572), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(238) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.NCHaz_M1, StringTable.GetResourceString(876653), StringTable.GetResourceString(876680), panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(239) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876765), StringTable.GetResourceString(876788), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(529) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(876869), StringTable.GetResourceString(876892), 200, panel.BaseTop + 10, panel.OffsetBase - 10)
				controls(305) = panel.AddHeading(StringTable.GetResourceString(876967))
				controls(537) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)
				controls(164) = panel.BuildRangeControl(Pass2023.Enums._RangeType.GE0_Accrual_Int, StringTable.GetResourceString(877034), StringTable.GetResourceString(21503), 339, 2629)
				controls(44) = panel.BuildItemList(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(877093), 0, 2153, 2855, StringTable.GetResourceString(877126), 260)
				controls(169) = panel.BuildListedControl(Pass2023.Enums._ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(877159), StringTable.GetResourceString(877212), 2152, 2857)
				controls(165) = panel.BuildRangeControl(Pass2023.Enums._RangeType.Times_Total_Int, StringTable.GetResourceString(877219), StringTable.GetResourceString(9731), 339, 2631)
				' After the second panel this case goes straight to the 250 by 100 panel, which
				' keeps only the 295/45 and 304/153 pairs.
				panel.AddPanel(250, 100)
				controls(295) = panel.AddHeading(StringTable.GetResourceString(845362))
				controls(45) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
				controls(304) = panel.AddHeading(StringTable.GetResourceString(845523))
				controls(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
				panel.AddPanel(115, 60)
				controls(296) = panel.AddHeading(StringTable.GetResourceString(845779))
				controls(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(877274))
				controls(538) = panel.AddCheckBox(StringTable.GetResourceString(877293), 1, 1032, panel.BaseTop + 20)
				controls(524) = panel.AddCheckBox(StringTable.GetResourceString(877330), 1, 1032, panel.BaseTop + 20)
				' Slot 112 is followed directly by the helper checkboxes; slots 307 and 178 are
				' never assigned on this screen and stay Nothing.
				controls(112) = panel.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
				controls(181) = panel.AddFirstCheckBox()
				controls(90) = panel.AddThirdCheckBox()
				controls(650) = panel.AddOptionCheckBox()
				controls(47) = panel.AddSecondCheckBox()
				controls(300) = panel.AddOptionControl()
				controls(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
				controls(22) = panel.AddListItem(StringTable.GetResourceString(877426), 5, 3361, 2331, 0, 0, 0)
				' List items 523 and 525 pass 5 here, where screen 397 passes 1. Slots 526 and 527
				' pass 1 on both screens.
				controls(523) = panel.AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)
				controls(525) = panel.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, 0, 0, 0)
				controls(526) = panel.AddListItem(StringTable.GetResourceString(877471), 1, 3361, 2331, 0, 0, 0)
				controls(527) = panel.AddListItem(StringTable.GetResourceString(877500), 1, 3361, 2331, 0, 0, 0)
				controls(301) = panel.AddHeading(StringTable.GetResourceString(846160))
				controls(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
				' The section writer gets the same five caption ids as on screen 397 before
				' AddSmallButtons reads it.
				Dim sectionWriter As New PanelBuilder.PassSectionWriter
				sectionWriter.CaptionId15 = 56
				sectionWriter.CaptionId16 = 57
				sectionWriter.CaptionId28 = 65
				sectionWriter.CaptionId29 = 66
				sectionWriter.CaptionId30 = 67
				PanelBuilder.AddSmallButtons(2378, sectionWriter, controls, panel, 200)
				' The final 115 by 60 panel follows AddSmallButtons directly, with no scatter-plot
				' panel before it, so offset is never assigned in this case.
				panel.AddPanel(115, 60)
				controls(18) = panel.AddDefaultsButton()
				panel.SetSize(115, 60)
				controls(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
				controls(19) = panel.AddHeading(StringTable.GetResourceString(846438))
				panel.SaveCursor()
				' From SaveCursor on, the combo grid and its EndUpdate/BeginUpdate pattern match
				' screen 397 slot for slot.
				panel.SetSize(115, 140)
				controls(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877531), StringTable.GetResourceString(846552))
				controls(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(202540))
				controls(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
				controls(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
				controls(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(877581))
				controls(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877602), StringTable.GetResourceString(877627))
				panel.EndUpdate()
				controls(259) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877634), StringTable.GetResourceString(877659))
				controls(269) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877666), StringTable.GetResourceString(877691))
				controls(279) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877698), StringTable.GetResourceString(877723))
				panel.BeginUpdate()
				controls(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877730), StringTable.GetResourceString(877755))
				panel.EndUpdate()
				controls(260) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877762), StringTable.GetResourceString(877787))
				controls(270) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877794), StringTable.GetResourceString(877819))
				controls(280) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877826), StringTable.GetResourceString(877851))
				panel.BeginUpdate()
				controls(285) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877858), StringTable.GetResourceString(877883))
				panel.EndUpdate()
				controls(286) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877890), StringTable.GetResourceString(877915))
				' The closing BeginUpdate leaves the panel in the same update state as at the end
				' of screen 397.
				panel.BeginUpdate()
		End Select
	End Sub
End Module
